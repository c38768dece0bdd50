' Loads an exchange risk-parameter XML file into the span fields of securities held in secHash and
' into tableSpreadCharges, then works out dealer margins from the net positions.
' CalculateMarginfor runs CalculateSpanfor and then CalculateExposurefor while the blnSpanBuzy
' flag is set. The span step writes the net positions from tableNetPos to a position file and runs
' the external program named in My.Settings.SpanExe on a generated script. It then parses that
' program's output into tableMarginReport. The exposure step adds exposure, interest and peak
' figures to the same rows and pushes the totals to dealer objects through UpdateMarginForDealer.
' The module-level doc is filled by readspan and queried by getSpreadAndSOM, so that lookup needs
' a prior load.
Imports System.Timers
Imports System.Xml
Imports System.IO
Module modSpan
    ''' <summary>
    ''' Shared by readspan, which loads the parameter file into it, and getSpreadAndSOM, which
    ''' queries it afterwards; each readspan call replaces what the previous load left.
    ''' </summary>
    Public doc As New XmlDocument
    Public senerio(5) As Double  'since this span files provides 6 scenario values only, so array size is maintained to 5
    ''' <summary>
    ''' Finds the security whose key matches one parameter-file record and overwrites its span
    ''' fields with the values in spndata. If no security has that key, the record is dropped and
    ''' nothing is created in secHash. Values are copied field by field and element by element, so
    ''' readspan can reuse one spndata object and one risk-array buffer for every record.
    ''' </summary>
    Public Sub updatespanfor(ByVal seg As eSegment, ByVal symbol As String, ByVal expiry As Long, ByVal strike As Double, ByVal opttype As String, ByVal spndata As clsSpanArray)
        Dim tokenkey As String
        tokenkey = seg & "," & symbol
        ' Zero or negative expiry marks a record with no dated period, so the third key part is
        ' the option type. When the type is empty or "0", the series chosen by getBestSeries is
        ' used instead.
        If expiry <= 0 Then
            If opttype = "" Or opttype = "0" Then
                opttype = getBestSeries(seg, symbol, "")
            End If
            tokenkey = tokenkey & "," & opttype
        Else
            tokenkey = tokenkey & "," & expiry
            ' Only option records reach here with a positive strike; futures keys end at the
            ' expiry.
            If strike > 0 Then
                ' The strike is scaled before it goes into the key: eNCD and eBCD multiply by
                ' 10000000 and all other segments by 100. So 18500 becomes 1850000 and 82.5
                ' becomes 825000000. The suffix is the first letter of opttype plus E, so "C"
                ' gives "CE".
                If seg = eSegment.eNCD Or seg = eSegment.eBCD Then
                    strike = strike * 10000000
                Else
                    strike = strike * 100
                End If
                tokenkey = tokenkey & "," & strike & "," & Left(opttype, 1) & "E"
            End If
        End If
        Dim s As Object = secHash(tokenkey)
        If s IsNot Nothing Then
            Dim sec As security
            sec = CType(s, security)
            Dim i As Integer
            ' The loop runs over the length of the security's own risk array, so spndata.RiskArray
            ' must have at least that many elements; readspan passes its 17-element buffer.
            For i = 0 To sec.spandata.RiskArray.Length - 1
                sec.spandata.RiskArray(i) = spndata.RiskArray(i)
            Next
            sec.spandata.SOM = spndata.SOM
            sec.spandata.intrate = spndata.intrate
            sec.spandata.price = spndata.price
            sec.spandata.pricescan = spndata.pricescan
            sec.spandata.vol = spndata.vol
            sec.spandata.volscan = spndata.volscan
            sec.spandata.compdelta = spndata.compdelta
            sec.spandata.delta = spndata.delta
            sec.spandata.SpreadCharge = spndata.SpreadCharge
            sec.spandata.time = spndata.time
        End If
    End Sub
    ''' <summary>
    ''' Reads the first dSpread/rate/val text under n as the spread. A missing element or unparsable
    ''' text raises inside the Try and is swallowed, which leaves spread at whatever the caller set
    ''' beforehand. For that reason callers reset it to 0 first.
    ''' </summary>
    Public Sub getSpread(ByRef spread As Double, ByRef n As XmlNode)
        Try
            spread = CDbl(n.SelectNodes("dSpread")(0).SelectNodes("rate")(0).SelectNodes("val")(0).InnerText.Trim)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Takes only the first tier's first rate value under somTiers, and later tiers are ignored. As
    ''' in getSpread, any failure leaves som unchanged.
    ''' </summary>
    Public Sub getSOM(ByRef som As Double, ByRef n As XmlNode)
        Try
            som = CDbl(n.SelectNodes("somTiers")(0).SelectNodes("tier")(0).SelectNodes("rate")(0).SelectNodes("val")(0).InnerText.Trim)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Looks up spread and SOM for a symbol in the document last loaded by readspan, reading only
    ''' the first matching ccDef. The symbol is placed inside the XPath string literal. When nothing
    ''' matches, both values keep their inputs; a symbol that breaks the XPath expression is written
    ''' to the console instead.
    ''' </summary>
    Public Sub getSpreadAndSOM(ByVal symbol As String, ByRef spread As Double, ByRef som As Double)
        Try
            Dim n As XmlNodeList
            n = doc.SelectNodes("//ccDef[name='" & symbol & "']")
            getSOM(som, n(0))
            getSpread(spread, n(0))
        Catch ex As Exception
            Console.WriteLine(symbol)
        End Try
    End Sub
    ''' <summary>
    ''' Walks a caller-supplied document by hand rather than by fixed paths. It visits every ccDef
    ''' with the symbol's name in document order and every val under dSpread/rate and
    ''' somTiers/tier/rate, overwriting spread and som each time. It returns as soon as both are
    ''' positive; otherwise the last values read remain. Unlike getSpread and getSOM, a non-numeric
    ''' val raises out of this method.
    ''' </summary>
    Public Sub getSpreadAndSOM1(ByRef doc As XmlDocument, ByVal symbol As String, ByRef spread As Double, ByRef som As Double)
        Dim n As XmlNodeList

        n = doc.SelectNodes("descendant::ccDef[name='" & symbol & "']")
        For Each currentxmlDef As XmlNode In n
            For Each grandchild As XmlNode In currentxmlDef.ChildNodes
                Select Case grandchild.Name
                    Case "dSpread"
                        Dim nspread As XmlNode
                        For Each nspread In grandchild.ChildNodes
                            Select Case nspread.Name
                                Case "rate"
                                    Dim nspread1 As XmlNode
                                    For Each nspread1 In nspread.ChildNodes
                                        Select Case nspread1.Name
                                            Case "val"
                                                spread = CDbl(nspread1.InnerText)
                                                ' Both values must be positive to stop early, and
                                                ' som starts at the caller's value, so passing in a
                                                ' positive som lets the first positive spread end
                                                ' the search.
                                                If spread > 0 And som > 0 Then
                                                    Exit Sub
                                                End If
                                        End Select
                                    Next
                            End Select
                        Next
                    Case "somTiers"
                        Dim ntier As XmlNode
                        For Each ntier In grandchild.ChildNodes
                            Select Case ntier.Name
                                Case "tier"
                                    Dim ntiersom As XmlNode
                                    For Each ntiersom In ntier.ChildNodes
                                        Select Case ntiersom.Name
                                            Case "rate"
                                                Dim nsomrate As XmlNode
                                                For Each nsomrate In ntiersom.ChildNodes
                                                    Select Case nsomrate.Name
                                                        Case "val"
                                                            som = CDbl(nsomrate.InnerText)
                                                            If spread > 0 And som > 0 Then
                                                                Exit Sub
                                                            End If
                                                    End Select
                                                Next
                                        End Select
                                    Next
                            End Select
                        Next
                End Select
            Next
        Next
    End Sub
    ''' <summary>
    ''' Loads a parameter file into doc and distributes it in two passes. The first pass over each
    ''' ccDef builds SomHash and upserts charges between pairs of periods into tableSpreadCharges.
    ''' The second pass walks each portfolio under each exchange, collecting price, delta,
    ''' volatility, scan ranges, interest rate and the risk array for every future, physical or
    ''' option record, and hands each record to updatespanfor. A missing file returns silently; a
    ''' file that fails to parse raises to the caller.
    ''' </summary>
    Public Sub readspan(ByVal seg As eSegment, ByVal fullpath As String)
        If File.Exists(fullpath) = False Then
            Exit Sub
        End If

        Dim stime As Date = Now

        Dim RiskArray() As Double
        Dim etime As Date
        Dim exchange As String
        Dim curseg As eSegment
        Dim Symbol As String
        Dim Expiry As Long
        Dim Opt As String
        Dim SomToBeUsed As Double
        Dim SpreadToBeUsed As Double
        Dim SettleDate As String
        Dim SpanData As clsSpanArray
        Dim Strike As Double
        Dim i As Integer
        Dim PeriodArray As Long
        Dim PE1 As String
        Dim PE2 As String
        Dim sacSpread As String
        Dim sacSOM As String

        PeriodArray = 0
        Symbol = ""
        Expiry = 0
        SettleDate = ""
        PE1 = ""
        PE2 = ""
        Strike = 0
        Opt = ""
        SpanData = New clsSpanArray
        ' One shared 17-slot buffer serves all records. It is zeroed at the start of each
        ' portfolio, and each ra element refills it from index 0.
        ReDim RiskArray(0 To 16) '17
        i = 0
        curseg = eSegment.eNCM
        exchange = ""
        ' Maps symbol to the text "som,spread". Only the first ccDef for a symbol is stored, so
        ' later duplicates in the file do not change the values given to portfolios.
        Dim SomHash As New Hashtable

        ' With no resolver set, loading does not fetch external DTDs or entities that the file
        ' refers to.
        doc.XmlResolver = Nothing
        doc.Load(fullpath)
        Dim ccDefs As XmlNodeList
        ccDefs = doc.SelectNodes("//ccDef")

        For Each cc As XmlNode In ccDefs
            Symbol = ""
            SomToBeUsed = 0
            SpreadToBeUsed = 0

            ' SomHash receives the pair read by getSOM and getSpread, which come from the first
            ' tier and the first dSpread only. The child walk below then overwrites SomToBeUsed
            ' and SpreadToBeUsed in document order, but the stored pair does not change.
            Symbol = cc.SelectNodes("name")(0).InnerText.Trim
            getSOM(SomToBeUsed, cc)
            getSpread(SpreadToBeUsed, cc)
            If SomHash.ContainsKey(Symbol) = False Then
                SomHash.Add(Symbol, SomToBeUsed & "," & SpreadToBeUsed)
            End If

            For Each child As XmlNode In cc.ChildNodes
                Select Case child.Name
                    Case "name"
                        Symbol = child.InnerText.Trim
                    ' Every val under every tier is assigned in turn, so SomToBeUsed ends with the
                    ' last tier's value.
                    Case "somTiers"
                        For Each schild As XmlNode In child.ChildNodes
                            Select Case schild.Name
                                Case "tier"
                                    For Each gschild As XmlNode In schild.ChildNodes
                                        Select Case gschild.Name
                                            Case "rate"
                                                For Each gschildval As XmlNode In gschild.ChildNodes
                                                    Select Case gschildval.Name
                                                        Case "val"
                                                            SomToBeUsed = CDbl(gschildval.InnerText.Trim)
                                                    End Select
                                                Next
                                        End Select
                                    Next
                            End Select
                        Next
                    ' Each dSpread describes a charge between two periods, and PE1 and PE2 are
                    ' cleared so that legs from the previous spread are not reused. The spread and
                    ' rate children must come before the pLeg children. The row written on the
                    ' second leg takes PeriodArray and SpreadToBeUsed as they stand at that
                    ' moment.
                    Case "dSpread"
                        PE1 = ""
                        PE2 = ""
                        For Each schild As XmlNode In child.ChildNodes
                            Select Case schild.Name
                                Case "spread"
                                    sacSpread = schild.InnerText.Trim
                                    PeriodArray = CLng(sacSpread)
                                Case "rate"
                                    For Each gschild As XmlNode In schild.ChildNodes
                                        'InnerText contains value
                                        Select Case gschild.Name
                                            Case "val"
                                                sacSOM = gschild.InnerText.Trim
                                                SpreadToBeUsed = CDbl(sacSOM)
                                        End Select
                                    Next
                                Case "pLeg"
                                    For Each gschild As XmlNode In schild.ChildNodes
                                        'InnerText contains value
                                        Select Case gschild.Name
                                            Case "pe"
                                                ' The first pe seen fills PE1. The next one,
                                                ' normally from the second pLeg, fills PE2 and
                                                ' triggers the upsert. Exit For leaves only the
                                                ' current pLeg's child loop.
                                                If PE1 = "" Then
                                                    PE1 = gschild.InnerText.Trim
                                                Else
                                                    PE2 = gschild.InnerText.Trim
                                                    Dim foundspreadrows() As DataRow
                                                    ' Rows are matched on segment, symbol and both
                                                    ' periods. If none is found, a row is added whose
                                                    ' value order must follow the columns of
                                                    ' tableSpreadCharges. If exactly one is found, only
                                                    ' its SpreadCharge is updated; if there are several,
                                                    ' they are left untouched.
                                                    foundspreadrows = tableSpreadCharges.Select("Segment = " & seg & " AND Symbol = '" & Symbol & "' AND Expiry1 = '" & PE1 & "' AND Expiry2 = '" & PE2 & "'")
                                                    If foundspreadrows.Count <= 0 Then
                                                        Dim objErow As Object() = {seg, Symbol, PeriodArray, PE1, PE2, SpreadToBeUsed}
                                                        tableSpreadCharges.Rows.Add(objErow)
                                                    ElseIf foundspreadrows.Count = 1 Then
                                                        foundspreadrows(0).Item("SpreadCharge") = SpreadToBeUsed
                                                    End If
                                                    Exit For
                                                End If
                                        End Select
                                    Next
                            End Select
                        Next
                End Select
            Next
        Next

        Dim exchanges As XmlNodeList
        exchanges = doc.SelectNodes("//exchange")

        ' Second pass. An exchange's name must come before its portfolios, because curseg is
        ' chosen from the last name read. A name equal to the literal checked in the code selects
        ' the eB segments, and any other name selects the eN segments.
        For Each ex As XmlNode In exchanges
            For Each child As XmlNode In ex.ChildNodes
                Select Case child.Name
                    Case "name"
                        exchange = child.InnerText.Trim
                    ' futPf, phyPf and oopPf portfolios all share the block below through the
                    ' procportfolio label.
                    Case "futPf"
                        GoTo procportfolio

                    Case "phyPf"
                        GoTo procportfolio

                    Case "oopPf"
procportfolio:

                        'MATCH CAL DAILY
                        curseg = eSegment.eNCM
                        ' The default segment is the cash segment of the exchange. It is changed
                        ' below to F&O or currency once a positive period or a currency symbol is
                        ' seen.
                        If exchange = "BSE" Then
                            curseg = eSegment.eBCM
                        End If

                        ' Every portfolio starts from zeroed state, so a record that omits an
                        ' element cannot inherit the previous portfolio's value.
                        Symbol = ""
                        Expiry = 0
                        SettleDate = ""
                        Strike = 0
                        Opt = ""
                        SpreadToBeUsed = 0
                        SomToBeUsed = 0

                        SpanData.delta = 0
                        SpanData.vol = 0
                        SpanData.volscan = 0
                        SpanData.pricescan = 0
                        SpanData.price = 0
                        SpanData.compdelta = 0
                        SpanData.intrate = 0
                        SpanData.SOM = 0
                        SpanData.SpreadCharge = 0
                        SpanData.time = 0

                        For i = 0 To RiskArray.Length - 1
                            RiskArray(i) = 0
                        Next

                        For Each dchild As XmlNode In child.ChildNodes
                            Select Case dchild.Name
                                Case "name"
                                    Symbol = dchild.InnerText.Trim

                                    ' SOM and spread come from SomHash built in the first pass, so
                                    ' a portfolio name must match a ccDef name exactly. Otherwise
                                    ' both stay 0 and a console message is written.
                                    Dim FutDataIfPresent As Object = SomHash(Symbol)

                                    If FutDataIfPresent IsNot Nothing Then
                                        Dim dataarray() As String
                                        ' The stored text is "som,spread", so index 0 is SOM and
                                        ' index 1 is spread; for example, "12.5,300" gives 12.5
                                        ' and 300.
                                        dataarray = Split(FutDataIfPresent, ",")
                                        SomToBeUsed = CDbl(dataarray(0))
                                        SpreadToBeUsed = CDbl(dataarray(1))
                                    Else
                                        Console.WriteLine("span som not found for " & Symbol)
                                    End If
                                    SpanData.SpreadCharge = SpreadToBeUsed
                                    SpanData.SOM = SomToBeUsed
                                    ' A currency symbol moves the record to eNCD or eBCD even
                                    ' before any period has been read.
                                    If isCDSymbol(Symbol) Then
                                        curseg = eSegment.eNCD
                                        If exchange = "BSE" Then
                                            curseg = eSegment.eBCD
                                        End If
                                    End If
                                ' fut, series and phy records share the futopt block. Options sit
                                ' inside a series, so the period read at series level applies to
                                ' each opt under it.
                                Case "fut"
                                    GoTo futopt
                                Case "series"
                                    GoTo futopt
                                Case "phy"
futopt:
                                    For Each schild As XmlNode In dchild.ChildNodes
                                        Select Case schild.Name
                                            ' A positive period first selects the F&O segment, or
                                            ' the currency segment when the symbol is a currency
                                            ' symbol.
                                            Case "pe", "setlDate"
                                                SettleDate = schild.InnerText.Trim
                                                Expiry = CLng(SettleDate)
                                                If Expiry > 0 Then
                                                    curseg = eSegment.eNFO
                                                    If exchange = "BSE" Then
                                                        curseg = eSegment.eBFO
                                                    End If


                                                    If isCDSymbol(Symbol) Then
                                                        curseg = eSegment.eNCD
                                                        If exchange = "BSE" Then
                                                            curseg = eSegment.eBCD
                                                        End If
                                                    End If

                                                    'Handle Bad VIX
                                                    If SettleDate.Length = 8 Then
                                                        ' An eight-character period in yyyyMMdd form is
                                                        ' rebuilt with dashes. It is then turned into the
                                                        ' seconds from EPOCH_DATE to 14:30:00 on that day,
                                                        ' and this replaces the raw number as the expiry
                                                        ' used in the key. Periods of any other length keep
                                                        ' the raw number.
                                                        SettleDate = SettleDate.Substring(0, 4) & "-" & SettleDate.Substring(4, 2) & "-" & SettleDate.Substring(6)
                                                        Expiry = DateDiff("s", EPOCH_DATE, SettleDate & " 14:30:00")
                                                    End If
                                                End If

                                            Case "p"
                                                ' Price, delta and volatility may appear at series
                                                ' level and again inside each opt; the later value
                                                ' overwrites the earlier one.
                                                SpanData.price = CDbl(schild.InnerText.Trim)
                                            Case "d"
                                                SpanData.delta = CDbl(schild.InnerText.Trim)
                                            Case "v"
                                                SpanData.vol = CDbl(schild.InnerText.Trim)
                                            Case "t"
                                                SpanData.time = CDbl(schild.InnerText.Trim)
                                            ' Only the val child of intrRate is used.
                                            Case "intrRate"
                                                'intRate
                                                For Each ggchild As XmlNode In schild.ChildNodes
                                                    Select Case ggchild.Name
                                                        Case "val"
                                                            SpanData.intrate = CDbl(ggchild.InnerText.Trim)
                                                    End Select
                                                Next
                                            Case "scanRate"
                                                For Each ggchild As XmlNode In schild.ChildNodes
                                                    Select Case ggchild.Name
                                                        Case "priceScan"
                                                            SpanData.pricescan = CDbl(ggchild.InnerText.Trim)
                                                        Case "volScan"
                                                            SpanData.volscan = CDbl(ggchild.InnerText.Trim)
                                                    End Select
                                                Next
                                            ' Option type and strike stay set across opt elements
                                            ' in the same portfolio until the next o or k replaces
                                            ' them.
                                            Case "opt"
                                                For Each gschild As XmlNode In schild.ChildNodes
                                                    Select Case gschild.Name
                                                        Case "o"
                                                            Opt = gschild.InnerText.Trim
                                                        Case "k"
                                                            Strike = CDbl(gschild.InnerText.Trim)
                                                        Case "p"
                                                            SpanData.price = CDbl(gschild.InnerText.Trim)
                                                        Case "d"
                                                            SpanData.delta = CDbl(gschild.InnerText.Trim)
                                                        Case "v"
                                                            SpanData.vol = CDbl(gschild.InnerText.Trim)
                                                        Case "ra"
                                                            'Risk elements
                                                            i = 0
                                                            For Each ggchild As XmlNode In gschild.ChildNodes
                                                                Select Case ggchild.Name
                                                                    Case "a"
                                                                        RiskArray(i) = CDbl(ggchild.InnerText.Trim)
                                                                        i = i + 1
                                                                    Case "d"
                                                                        'compDelta
                                                                        SpanData.compdelta = CDbl(ggchild.InnerText.Trim)
                                                                End Select
                                                            Next
                                                            SpanData.RiskArray = RiskArray
                                                            Call updatespanfor(curseg, Symbol, Expiry, Strike, Opt, SpanData)
                                                            ' Jumps to exitloop1 at the end of the schild loop
                                                            ' body. This skips the rest of this opt's children
                                                            ' and moves on to the series' next child, such as
                                                            ' the next opt.
                                                            GoTo exitloop1
                                                    End Select
                                                Next
                                            ' For futures and physical records, the risk array
                                            ' sits directly under the record rather than inside an
                                            ' opt.
                                            Case "ra"
                                                'Risk elements
                                                i = 0
                                                For Each ggchild As XmlNode In schild.ChildNodes
                                                    Select Case ggchild.Name
                                                        Case "a"
                                                            RiskArray(i) = CDbl(ggchild.InnerText.Trim)
                                                            i = i + 1
                                                        Case "d"
                                                            'compDelta
                                                            SpanData.compdelta = CDbl(ggchild.InnerText.Trim)
                                                    End Select
                                                Next
                                                SpanData.RiskArray = RiskArray
                                                Call updatespanfor(curseg, Symbol, Expiry, Strike, Opt, SpanData)
                                                ' Jumps past the record's whole child loop, so
                                                ' anything after its ra element is ignored and the
                                                ' walk resumes at the portfolio's next child.
                                                GoTo exitloop2
                                        End Select
exitloop1:
                                    Next
exitloop2:
                            End Select
                        Next

                End Select
            Next
        Next
        ' The message box blocks until it is dismissed, and etime is taken afterwards, so the
        ' logged duration includes the time the box stayed open.
        MsgBox("Done Span Load")
        etime = Now
        Dim tsWholeMargin1 As TimeSpan = etime.Subtract(stime)
        ' The duration is printed as hours, minutes, seconds and milliseconds without zero
        ' padding, for example 0:0:3:45, followed by the raw ticks in brackets.
        Dim msg1 As String = "Span Load " & seg & " Took : " & tsWholeMargin1.Hours & ":" & tsWholeMargin1.Minutes & ":" & tsWholeMargin1.Seconds & ":" & tsWholeMargin1.Milliseconds & ":[" & tsWholeMargin1.Ticks & "]"
        Console.WriteLine(msg1)

    End Sub

    ''' <summary>
    ''' Computes span margin for one segment by running the external program. Net positions are
    ''' written to a position file, and a script tells the program to load the parameter file and
    ''' the positions, calculate, and save an output file. GetSPANParametersNew turns that output
    ''' into dealer and symbol entries that update tableMarginReport. The method returns early for
    ''' eNCM and eBCM, for a missing parameter file or program, and for an empty position set.
    ''' </summary>
    Sub CalculateSpanfor(ByVal seg As eSegment)

        Dim recalculate As Boolean
        recalculate = True

        If seg = eSegment.eNCM Or seg = eSegment.eBCM Then
            Exit Sub
        End If

        Dim pgm As String
        Dim param1 As String
        Dim res As String = ""
        Dim spanFile As String = ""
        Dim SpanExe As String

        ' eNFO and eBFO each use their own parameter file, and each currency segment has its own
        ' file too.
        Select Case seg
            Case eSegment.eNCM, eSegment.eNFO
                spanFile = spanfilefullpath(eSegment.eNFO)
            Case eSegment.eBCM, eSegment.eBFO
                spanFile = spanfilefullpath(eSegment.eBFO)
            Case eSegment.eNCD
                spanFile = spanfilefullpath(eSegment.eNCD)
            Case eSegment.eBCD
                spanFile = spanfilefullpath(eSegment.eBCD)
        End Select

        If File.Exists(spanFile) = False Then
            Exit Sub
        End If

        ' The program path comes from application settings; a missing program is reported in a
        ' message box.
        SpanExe = My.Settings.SpanExe
        If File.Exists(SpanExe) = False Then
            MsgBox("SPAN Exe Not Found! at " & SpanExe)
            Exit Sub
        End If

        Dim DefFirm As String
        Dim dtSource As DataTable

        If recalculate = True Then
            frmMDI.StatusLabelGneral.Text = "Calculating Span for " & seg.ToString
            frmMDI.StatusStrip.Refresh()

            Dim RowFilter As String = ""
            Dim DefExch As String
            Dim foundrows() As DataRow
            Dim OldDealer, OldSymbol, foundrowsdealer, foundrowssymbol As String
            Dim objrow As DataRow

            ' For eBFO the filter also takes eBCM positions, so both go through one run; other
            ' segments take only their own rows.
            Select Case seg
                Case eSegment.eBCM, eSegment.eBFO
                    RowFilter = "(Segment = " & eSegment.eBCM & " OR Segment = " & eSegment.eBFO & ")"
                Case Else
                    RowFilter = "(Segment = " & seg & ")"
            End Select

            ' The firm and exchange codes written into the position file follow the exchange side
            ' of the segment.
            DefFirm = "NSCCL"
            DefExch = "NSE"
            Select Case seg
                Case eSegment.eNCM, eSegment.eNFO, eSegment.eNCD
                    DefFirm = "NSCCL"
                    DefExch = "NSE"
                Case eSegment.eBCM, eSegment.eBFO, eSegment.eBCD
                    DefFirm = "BSECH"
                    DefExch = "BSE"
            End Select

            RowFilter = RowFilter & " AND NetQty <> 0"

            Dim periodFormat As String = "yyyyMMdd"
            Dim noPeriod As String = "00000000"
            OldDealer = ""
            OldSymbol = ""
            dtSource = Nothing
            Dim pos As New System.Text.StringBuilder
            ' The net table is read under its mutex, and the matching rows are copied out so that
            ' the slow file and process work below runs after the mutex is released. Select runs
            ' once just to test for rows, because CopyToDataTable cannot build a table from an
            ' empty set.
            mtx(ePosTable.eNet).WaitOne()
            If tableNetPos(ePosTable.eNet).Select(RowFilter, "Dealer,Segment,Symbol,Expiry,Strike,Opt").Length > 0 Then
                dtSource = tableNetPos(ePosTable.eNet).Select(RowFilter, "Dealer,Segment,Symbol,Expiry,Strike,Opt").CopyToDataTable()
            End If
            mtx(ePosTable.eNet).ReleaseMutex()
            If dtSource Is Nothing Then
                Exit Sub
            End If


            ' Sorting by Dealer and then Symbol lets the loop below open and close portfolio and
            ' ccPort blocks by watching for a change in either value.
            foundrows = dtSource.Select("", "Dealer,Segment,Symbol,Expiry,Strike,Opt")
            If foundrows.Count <= 0 Then
                Exit Sub
            End If

            Dim posFile As String = ""
            ' Files are named by today's date under globApplicationPath. A position file left by
            ' an earlier run the same day is deleted first, because the writes below append to it.
            posFile = globApplicationPath & "\nsccl." & Format(Now, "yyyyMMdd") & ".pos"

            If Dir(posFile, FileAttribute.Normal) <> "" Then
                Kill(posFile)
            End If

            ' The header and the opening of pointInTime stay in the builder until the first
            ' dealer's portfolio is flushed with them.
            pos.Append("<?xml version=" & """" & "1.0" & """" & "?>" & vbCrLf)
            pos.Append(vbCrLf)
            pos.Append("<posFile>" & vbCrLf)
            pos.Append("<fileFormat>4.00</fileFormat>" & vbCrLf)
            pos.Append("<created>" & Format(Now, "yyyyMMdd") & "</created>" & vbCrLf)
            pos.Append(vbCrLf)
            pos.Append("<pointInTime>" & vbCrLf)
            pos.Append("<date>" & Format(Now, "yyyyMMdd") & "</date>" & vbCrLf)
            pos.Append("<isSetl>0</isSetl>" & vbCrLf)
            pos.Append("<time>:</time>" & vbCrLf)
            pos.Append("<run>0</run>" & vbCrLf)

            Dim foundrowsdealerxml As String = ""
            Dim foundrowssymbolxml As String = ""
            Dim foundrowssymbolcc As String = ""
            For Each objrow In foundrows
                ' Dealers whose id is numeric and longer than 10 characters are left out of the
                ' file; the exposure pass applies the same rule.
                If IsNumeric(objrow.Item("Dealer")) And CStr(objrow.Item("Dealer")).Length > 10 Then
                    Continue For
                End If


                ' A new dealer first closes any open ccPort. If a dealer was open, it also closes
                ' that dealer's ecPort and portfolio and appends the builder to disk, so memory
                ' holds one dealer's portfolio at a time. Clearing foundrowssymbolxml makes the
                ' next row open a fresh ccPort even when it has the same symbol as the previous
                ' dealer's last row.
                If foundrowsdealerxml <> objrow.Item("Dealer") Then
                    If foundrowssymbolxml <> "" Then
                        pos.Append("</ccPort>" & vbCrLf)
                        foundrowssymbolxml = ""
                    End If

                    If foundrowsdealerxml <> "" Then
                        pos.Append("</ecPort>" & vbCrLf)
                        pos.Append("</portfolio>" & vbCrLf)
                        File.AppendAllText(posFile, pos.ToString)
                        pos.Clear()
                        pos.Length = 0
                    End If

                    foundrowsdealerxml = objrow.Item("Dealer")
                    pos.Append(vbCrLf)
                    pos.Append("<portfolio>" & vbCrLf)
                    pos.Append("<firm>" & DefFirm & "</firm>" & vbCrLf)
                    pos.Append("<acctId>" & foundrowsdealerxml & "</acctId>" & vbCrLf)
                    pos.Append("<acctType>S</acctType>" & vbCrLf)
                    pos.Append("<isCust>1</isCust>" & vbCrLf)
                    pos.Append("<seg>N/A</seg>" & vbCrLf)
                    pos.Append("<isNew>1</isNew>" & vbCrLf)
                    pos.Append("<pclient>0</pclient>" & vbCrLf)
                    pos.Append("<currency>INR</currency>" & vbCrLf)
                    pos.Append("<ledgerBal>0.00</ledgerBal>" & vbCrLf)
                    pos.Append("<ote>0.00</ote>" & vbCrLf)
                    pos.Append("<securities>0.00</securities>" & vbCrLf)
                    pos.Append(vbCrLf)
                    pos.Append("<ecPort>" & vbCrLf)
                    pos.Append("<ec>" & DefFirm & "</ec>" & vbCrLf)
                End If

                ' A new symbol within the same dealer closes the previous ccPort and opens
                ' another. The escaped symbol is also used as pfCode for every position under it.
                If foundrowssymbolxml <> objrow.Item("Symbol") Then
                    If foundrowssymbolxml <> "" Then
                        pos.Append("</ccPort>" & vbCrLf)
                    End If
                    foundrowssymbolxml = objrow.Item("Symbol")
                    foundrowssymbolcc = foundrowssymbolxml

                    ' Only & is escaped in the symbol. The reader turns &amp; back into & when it
                    ' parses the output.
                    foundrowssymbolcc = Replace(foundrowssymbolcc, "&", "&amp;")
                    pos.Append(vbCrLf)
                    pos.Append("<ccPort>" & vbCrLf)
                    pos.Append("<cc>" & foundrowssymbolcc & "</cc>" & vbCrLf)
                    pos.Append("<r>1</r>" & vbCrLf)
                    pos.Append("<currency>INR</currency>" & vbCrLf)
                    pos.Append("<pss>0</pss>" & vbCrLf)
                End If

                pos.Append(vbCrLf)
                pos.Append("<np>" & vbCrLf)
                pos.Append("<exch>" & DefExch & "</exch>" & vbCrLf)
                pos.Append("<pfCode>" & foundrowssymbolcc & "</pfCode>" & vbCrLf)
                ' The position type follows the row. With no valid SExpiry, the row is a physical
                ' position with noPeriod as its period. A dated row with strike 0 or less is a
                ' future, and anything else is an option. Currency strikes keep four decimals and
                ' others two, so 82.5 is written as 82.5000 or 82.50.
                If IsDate(objrow.Item("SExpiry")) = False Then
                    pos.Append("<pfType>PHY</pfType>" & vbCrLf)
                    pos.Append("<pe>" & noPeriod & "</pe>" & vbCrLf)
                ElseIf objrow.Item("Strike") <= 0 Then
                    pos.Append("<pfType>FUT</pfType>" & vbCrLf)
                    pos.Append("<pe>" & Format(CDate(objrow.Item("SExpiry")), periodFormat) & "</pe>" & vbCrLf)
                Else
                    pos.Append("<pfType>OOP</pfType>" & vbCrLf)
                    pos.Append("<pe>" & Format(CDate(objrow.Item("SExpiry")), periodFormat) & "</pe>" & vbCrLf)
                    pos.Append("<undPe>" & noPeriod & "</undPe>" & vbCrLf)
                    ' Only the first letter of Opt is written; for example, "CE" gives C.
                    pos.Append("<o>" & Left(objrow.Item("Opt"), 1) & "</o>" & vbCrLf)
                    If seg = eSegment.eNCD Or seg = eSegment.eBCD Then
                        pos.Append("<k>" & Format(objrow.Item("Strike"), "#0.0000") & "</k>" & vbCrLf)
                    Else
                        pos.Append("<k>" & Format(objrow.Item("Strike"), "#0.00") & "</k>" & vbCrLf)
                    End If
                End If
                pos.Append("<net>" & objrow.Item("NetQty") & "</net>" & vbCrLf)
                pos.Append("</np>" & vbCrLf)
            Next

            ' After the last row, the open ccPort and portfolio are closed and the tail of the
            ' document is appended to the same file.
            If foundrowssymbolxml <> "" Then
                pos.Append("</ccPort>" & vbCrLf)
            End If

            If foundrowsdealerxml <> "" Then
                pos.Append("</ecPort>" & vbCrLf)
                pos.Append("</portfolio>" & vbCrLf)
            End If
            pos.Append("</pointInTime>" & vbCrLf)
            pos.Append("</posFile>")
            If pos.ToString <> "" Then
                Dim outFile As String = ""
                outFile = globApplicationPath & "\nsccl." & Format(Now, "yyyyMMdd") & ".oun"
                Dim scriptFile As String = ""
                File.AppendAllText(posFile, pos.ToString)

                ' The script runs, in order: Delete, Load of the parameter file, Load of the
                ' position file, calc, and save to outFile. An earlier script file is removed
                ' first, and the paths are written without quotes.
                scriptFile = globApplicationPath & "\CalSpan.txt"

                If Dir(scriptFile, FileAttribute.Normal) <> "" Then
                    Kill(scriptFile)
                End If

                pos.Clear()
                pos.Append("Delete" & vbCrLf)
                pos.Append("Load " & spanFile & vbCrLf)
                pos.Append("Load " & posFile & vbCrLf)
                pos.Append("calc" & vbCrLf)
                pos.Append("save " & outFile & vbCrLf)
                File.WriteAllText(scriptFile, pos.ToString)

                pgm = SpanExe
                param1 = """" & scriptFile & """"

                Dim spanretv As Long
                ' With Wait set, Shell returns once the hidden program ends. A non-zero return is
                ' treated as a process id and waited on, so the output file is complete before it
                ' is read.
                spanretv = Shell(pgm & " " & param1, AppWinStyle.Hide, True)
                If spanretv <> 0 Then
                    Dim myprocess As Process
                    myprocess = System.Diagnostics.Process.GetProcessById(CInt(spanretv))
                    myprocess.WaitForExit()
                End If

                ' Intermediate files are removed only when the output file exists. If the program
                ' produced none, the script and position file stay on disk and tableMarginReport
                ' is not touched.
                If Dir(outFile, FileAttribute.Normal) <> "" Then
                    If Dir(scriptFile, FileAttribute.Normal) <> "" Then
                        Kill(scriptFile)
                    End If
                    If Dir(posFile, FileAttribute.Normal) <> "" Then
                        Kill(posFile)
                    End If
                    res = GetSPANParametersNew(outFile)
                    If Dir(outFile, FileAttribute.Normal) <> "" Then
                        Kill(outFile)
                    End If
                    ' Span figures for every report row of this segment are zeroed before new
                    ' results are written. A dealer and symbol with no result line therefore ends
                    ' with zero span rather than the previous figure.
                    foundrows = tableMarginReport.Select("Segment = " & seg)
                    For Each objrow In foundrows
                        objrow.Item("SpanPrim") = 0
                        objrow.Item("SpanMargin") = 0
                        objrow.Item("TotalMargin") = 0
                    Next
                    Dim arrayname() As String
                    Dim stockname As String
                    Dim dealerid As String
                    Dim SPANPrime As Double
                    Dim SPANMargin As Double
                    Dim PrevSPANPrime As Double

                    ' Each entry is dealer, symbol, spanReq minus anov, spanReq and anov,
                    ' separated by commas. SpanMargin takes the third field and SpanPrim the
                    ' fifth; for example, "D1,ABC,42000,50000,8000" stores 42000 and 8000.
                    arrayname = Split(res, "|")
                    foundrowsdealer = ""
                    foundrowssymbol = ""
                    SPANMargin = 0
                    SPANPrime = 0
                    PrevSPANPrime = 0

                    If seg = eSegment.eNCM Then
                        seg = eSegment.eNFO
                    ElseIf seg = eSegment.eBCM Then
                        seg = eSegment.eBFO
                    End If

                    For Each stockname In arrayname
                        If stockname.Trim <> "" Then
                            dealerid = Split(stockname, ",")(0)
                            foundrowssymbol = Split(stockname, ",")(1)
                            SPANMargin = CDbl(Split(stockname, ",")(2))
                            SPANPrime = CDbl(Split(stockname, ",")(3))
                            PrevSPANPrime = CDbl(Split(stockname, ",")(4))

                            ' Unless blnAllowCreditSpan is set, a negative requirement is stored
                            ' as 0.
                            If blnAllowCreditSpan = False Then
                                If SPANMargin < 0 Then
                                    SPANMargin = 0
                                End If
                            End If

                            ' Rows are matched on dealer, segment and symbol. One match is
                            ' updated; if there is none, a row is added with values in the column
                            ' order of tableMarginReport; several matches are left as they are.
                            foundrows = tableMarginReport.Select("Dealer = '" & dealerid & "' AND Segment = " & seg & " AND Symbol = '" & foundrowssymbol & "'")
                            If foundrows.Count = 1 Then
                                foundrows(0).Item("SpanPrim") = PrevSPANPrime
                                foundrows(0).Item("SpanMargin") = SPANMargin
                            ElseIf foundrows.Count <= 0 Then
                                Dim objErow As Object() = {dealerid, seg, foundrowssymbol, 0, PrevSPANPrime, 0, 0, SPANMargin, 0, SPANMargin, 0, 0, 0}
                                tableMarginReport.Rows.Add(objErow)
                            End If
                        End If
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the span step and then the exposure step for a segment. The order matters, because the
    ''' exposure totals add ExpMargin to the SpanMargin the span step has just written. While
    ''' blnSpanBuzy is set, another call returns at once with nothing done. Finally clears the flag
    ''' even when a step throws, and the exception still reaches the caller. The return value is
    ''' always an empty string.
    ''' </summary>
    Public Function CalculateMarginfor(ByVal seg As eSegment) As String
        'Span + Exposure
        If blnSpanBuzy = False Then
            blnSpanBuzy = True
            Try
                CalculateSpanfor(seg)
                CalculateExposurefor(seg)
            Finally
                blnSpanBuzy = False
            End Try
        End If

        Return ""

    End Function
    ''' <summary>
    ''' Parses the program's output file line by line rather than as XML, so each value tag must sit
    ''' on its own line. It finds the last &lt;/clearingOrg&gt; line and reads only the portfolio
    ''' blocks after it. Each ccPort in a portfolio adds one entry: dealer, symbol, spanReq minus
    ''' anov, spanReq and anov, followed by a pipe. A missing file shows a message box and returns
    ''' an empty string.
    ''' </summary>
    Private Function GetSPANParametersNew(ByVal OUN_File As String) As String
        Dim AccountM1 As String
        Dim POSAcct As String = ""
        Dim Cntr As Long
        Dim ret As String = ""
        Dim retstr As String
        Dim SpanValues(13, 2) As String
        Dim tmpArr(13) As Double
        Cntr = 1
        Dim SpanValue1 As Double
        Dim SpanValue2 As Double
        Dim ExposureAmount As Double
        Dim j As Long
        Dim k As Long
        Dim tmpStr As String = ""

        AccountM1 = ""

        ' Opening and closing tag pairs for the thirteen values read from a ccPort block. tmpArr
        ' keeps each value at the same index, so spanReq lands at 4 and anov at 5.
        SpanValues(0, 0) = "<lfv>"
        SpanValues(0, 1) = "</lfv>"
        SpanValues(1, 0) = "<sfv>"
        SpanValues(1, 1) = "</sfv>"
        SpanValues(2, 0) = "<lov>"
        SpanValues(2, 1) = "</lov>"
        SpanValues(3, 0) = "<sov>"
        SpanValues(3, 1) = "</sov>"
        SpanValues(4, 0) = "<spanReq>"
        SpanValues(4, 1) = "</spanReq>"
        SpanValues(5, 0) = "<anov>"
        SpanValues(5, 1) = "</anov>"
        'NEW GET INITIAL MARGIN HERE
        SpanValues(6, 0) = "<sr>"
        SpanValues(6, 1) = "</sr>"
        SpanValues(7, 0) = "<ia>"
        SpanValues(7, 1) = "</ia>"
        SpanValues(8, 0) = "<basis>"
        SpanValues(8, 1) = "</basis>"
        SpanValues(9, 0) = "<dr>"
        SpanValues(9, 1) = "</dr>"
        SpanValues(10, 0) = "<ie>"
        SpanValues(10, 1) = "</ie>"
        SpanValues(11, 0) = "<iex>"
        SpanValues(11, 1) = "</iex>"
        SpanValues(12, 0) = "<som>"
        SpanValues(12, 1) = "</som>"

        If Dir(OUN_File, FileAttribute.Normal) = "" Then
            MsgBox("File Not Found : " & OUN_File)
            Return ret
        End If
        Dim allLines() As String
        allLines = File.ReadAllLines(OUN_File)
        Dim line1 As String = ""
        Dim j1 As Integer
        Dim j2 As Integer
        j1 = allLines.Length

        ' The scan runs backward to find the last </clearingOrg>. If there is none, j2 ends at -1
        ' and the parse is skipped.
        For j2 = j1 - 1 To 0 Step -1
            line1 = allLines(j2)
            If UCase(Trim(line1)) = UCase(Trim("</clearingOrg>")) Then
                Exit For
            End If
        Next

        If j2 >= 0 Then
            For j3 As Integer = j2 To j1 - 1
                line1 = allLines(j3)
                If UCase(Trim(line1)) = UCase(Trim("<portfolio>")) Then
                    ' Inside a portfolio j3 is advanced by hand, so the outer For continues from
                    ' the line after </portfolio>.
                    Do While UCase(Trim(line1)) <> UCase(Trim("</portfolio>"))
                        j3 = j3 + 1
                        line1 = allLines(j3)
                        ' Text between tags is cut out by position. For "<acctId>D1</acctId>", j
                        ' becomes 9 after the tag and k is 11 where the closing tag starts. Left
                        ' keeps the first 10 characters and Right keeps the last k - j = 2, giving
                        ' D1. The account id then applies to every ccPort that follows in this
                        ' portfolio.
                        If UCase(Left(Trim(line1), 8)) = UCase(Trim("<acctId>")) Then
                            j = 1
                            j = InStr(j, line1, "<acctId>", CompareMethod.Text)
                            j = j + Len("<acctId>")
                            k = InStr(j, line1, "</acctId>", CompareMethod.Text)
                            tmpStr = Right(Left(line1, k - 1), k - j)
                            AccountM1 = tmpStr
                        ElseIf UCase(Trim(line1)) = UCase(Trim("<ccPort>")) Then
                            ' Values are reset for each ccPort, so a tag missing from one block
                            ' reads as 0 rather than as the previous block's value.
                            For Cntr = 0 To UBound(tmpArr) - 1
                                tmpArr(Cntr) = 0
                            Next

                            Do While UCase(Trim(line1)) <> UCase(Trim("</ccPort>"))
                                j3 = j3 + 1
                                line1 = allLines(j3)
                                If UCase(Trim(Left(line1, Len("<cc>")))) = UCase(Trim("<cc>")) Then
                                    j = 1
                                    j = InStr(j, line1, "<cc>", CompareMethod.Text)
                                    j = j + Len("<cc>")
                                    k = InStr(j, line1, "</cc>", CompareMethod.Text)
                                    tmpStr = Right(Left(line1, k - 1), k - j)
                                    POSAcct = tmpStr
                                    ' Restoring & lets the symbol match the Symbol column of
                                    ' tableMarginReport when CalculateSpanfor looks rows up.
                                    POSAcct = Replace(POSAcct, "&amp;", "&")
                                Else
                                    For Cntr = 0 To UBound(SpanValues) - 1
                                        ' A line matches when its first characters, taken before
                                        ' trimming, equal one of the opening tags, compared
                                        ' without regard to case. A non-numeric value raises at
                                        ' CDbl and ends the parse.
                                        If UCase(Trim(Left(line1, Len(SpanValues(Cntr, 0))))) = UCase(Trim(SpanValues(Cntr, 0))) Then
                                            j = 1
                                            j = InStr(j, line1, SpanValues(Cntr, 0), CompareMethod.Text)
                                            j = j + Len(SpanValues(Cntr, 0))
                                            k = InStr(j, line1, SpanValues(Cntr, 1), CompareMethod.Text)
                                            tmpStr = Right(Left(line1, k - 1), k - j)
                                            tmpArr(Cntr) = CDbl(tmpStr)
                                        End If
                                    Next
                                End If

                            Loop
                            ' The third field is spanReq minus anov; for example, 50000 and 8000
                            ' give 42000.
                            SpanValue1 = tmpArr(4)
                            SpanValue2 = tmpArr(5)
                            ExposureAmount = SpanValue1 - SpanValue2

                            ret = ret & AccountM1 & "," & POSAcct & "," & ExposureAmount & "," & SpanValue1 & "," & SpanValue2 & "|"
                        End If
                    Loop
                End If

            Next
            ' Results are returned only when a </clearingOrg> line was found.
            Return ret
        End If
        Return retstr

    End Function
    ''' <summary>
    ''' Works out exposure for the segment's net positions, then rates, interest and peaks for every
    ''' row in tableMarginReport. Positions are read in Dealer, Segment and Symbol order and summed
    ''' per dealer and symbol, and UpdateExposurefor is called whenever either value changes and
    ''' once at the end. Short physical positions feed the Stock figure, while futures and short
    ''' options feed Exposure. The optional dealer and symbol narrow only the position pass, and
    ''' blank or "(ALL)" means no narrowing.
    ''' </summary>
    Public Function CalculateExposurefor(ByVal seg As eSegment, Optional ByVal dealer As String = "", Optional ByVal symbol As String = "") As String

        Dim rowfilter As String
        Dim foundrowsdealer, foundrowssymbol As String
        Dim objrow As DataRow
        Dim foundrows() As DataRow
        Dim CurrentExposureCalc As Double
        Dim underlyingprice As Double
        Dim ExposureFortheSymbol As Double
        Dim CDDivideConstant As Double
        Dim foundrowssymbolarray As String
        Dim DefFirm As String
        Dim DefExch As String
        Dim postbl As ePosTable


        frmMDI.StatusLabelGneral.Text = "Calculating Exposure for " & seg.ToString
        frmMDI.StatusStrip.Refresh()

        Dim Exposurefoundrows() As DataRow
        ' Stock, Exposure and ExpMargin are cleared first for this segment's rows. Rows with no
        ' open position therefore end with zero exposure and TotalMargin equal to SpanMargin.
        Exposurefoundrows = tableMarginReport.Select("Segment = " & seg)
        For Each objrow In Exposurefoundrows
            objrow.Item("Stock") = 0
            objrow.Item("Exposure") = 0
            objrow.Item("ExpMargin") = 0
            'total margin to be displayed
            objrow.Item("TotalMargin") = objrow.Item("SpanMargin") + objrow.Item("ExpMargin")
        Next

        DefFirm = "NSCCL"
        DefExch = "NSE"
        Select Case seg
            Case eSegment.eNCM, eSegment.eNFO, eSegment.eNCD
                DefFirm = "NSCCL"
                DefExch = "NSE"
            Case eSegment.eBCM, eSegment.eBFO, eSegment.eBCD
                DefFirm = "BSECH"
                DefExch = "BSE"
        End Select

        rowfilter = ""
        ' Cash and F&O positions of one exchange are taken together for eNFO/eNCM and for
        ' eBFO/eBCM, and UpdateExposurefor files their results under the F&O segment.
        Select Case seg
            Case eSegment.eNFO, eSegment.eNCM
                rowfilter = "(Segment = " & eSegment.eNCM & " OR Segment = " & eSegment.eNFO & ")"
            Case eSegment.eBFO, eSegment.eBCM
                rowfilter = "(Segment = " & eSegment.eBCM & " OR Segment = " & eSegment.eBFO & ")"
            Case Else
                rowfilter = "(Segment = " & seg & ")"
        End Select
        rowfilter = rowfilter + " AND NetQty <> 0"

        If (dealer <> "" And dealer <> "(ALL)") Then
            rowfilter = rowfilter & " AND Dealer = '" & dealer & "'"
        End If
        If (symbol <> "" And symbol <> "(ALL)") Then
            rowfilter = rowfilter & " AND Symbol = '" & symbol & "'"
        End If

        Dim fnd() As DataRow
        Dim sgmnt As eSegment

        postbl = ePosTable.eNet
        ' The mutex is held until the whole position pass ends, because the futures branch queries
        ' tableNetPos again for each dealer and symbol.
        mtx(postbl).WaitOne()

        fnd = tableNetPos(postbl).Select(rowfilter, "Dealer,Segment,Symbol,Expiry,Strike,Opt")

        If fnd.Count > 0 Then
            CurrentExposureCalc = 0
            ExposureFortheSymbol = 0
            underlyingprice = 0
            CDDivideConstant = 1
            foundrowssymbolarray = ""
            foundrowsdealer = ""
            foundrowssymbol = ""
            sgmnt = eSegment.eNFO
            Dim r As DataRow
            For Each r In fnd
                If IsNumeric(r.Item("Dealer")) And CStr(r.Item("Dealer")).Length > 10 Then
                    Continue For
                End If
                ' Totals are kept per dealer and symbol by comparing each row with the previous
                ' one. When either changes, the running totals of the previous pair are written
                ' and reset before the new pair starts.
                If foundrowsdealer <> r.Item("Dealer") Then
                    If foundrowsdealer <> "" Then
                        UpdateExposurefor(foundrowsdealer, sgmnt, foundrowssymbol, ExposureFortheSymbol, CurrentExposureCalc)
                        CurrentExposureCalc = 0#
                        ExposureFortheSymbol = 0#
                        foundrowssymbol = ""
                    End If
                    foundrowsdealer = r.Item("Dealer")
                End If

                If foundrowssymbol <> r.Item("Symbol") Then
                    If foundrowssymbol <> "" Then
                        UpdateExposurefor(foundrowsdealer, sgmnt, foundrowssymbol, ExposureFortheSymbol, CurrentExposureCalc)
                        CurrentExposureCalc = 0#
                        ExposureFortheSymbol = 0#
                    End If
                    foundrowssymbol = r.Item("Symbol")
                    sgmnt = r.Item("Segment")
                    ' The underlying price is taken once per symbol, from getUndPrice for the
                    ' row's segment. If that gives 0 or less, the price of the series whose token
                    ' is in the first tableFutures row's M1 column is used, divided by
                    ' PriceMultiplierBcast. If neither is found it stays 0, and every contribution
                    ' for the symbol is then 0.
                    underlyingprice = getUndPrice(sgmnt, foundrowssymbol)

                    If underlyingprice <= 0 Then
                        Dim seg1 As eSegment = sgmnt
                        If sgmnt = eSegment.eNCM Then
                            seg1 = eSegment.eNFO
                        ElseIf sgmnt = eSegment.eBCM Then
                            seg1 = eSegment.eBFO
                        End If
                        foundrows = tableFutures.Select("Segment = " & seg1 & " AND Symbol = '" & foundrowssymbol & "'")
                        If foundrows.Count > 0 Then
                            Dim s As Object = secHash(foundrows(0).Item("Segment") & "," & foundrows(0).Item("M1"))
                            If s IsNot Nothing Then
                                underlyingprice = CType(s, security).Price / CType(s, security).PriceMultiplierBcast
                            End If
                        End If
                    End If
                End If


                CDDivideConstant = 1
                ' Each row's quantity is scaled by its security's LotMultiplier, which defaults to
                ' 1 when the token is not in secHash.
                Dim mysecurity As Object = secHash(sgmnt & "," & r.Item("Token"))
                If mysecurity IsNot Nothing Then
                    CDDivideConstant = (CType(mysecurity, security).LotMultiplier)
                End If
                ' Rows with no valid expiry count as physical, and only a short quantity adds to
                ' Stock, as a negative amount. For example, -100 times 1 times 250 gives -25000,
                ' while long holdings add nothing.
                If r.Item("Expiry") <= 0 Or Not IsDate(r.Item("SExpiry")) Then
                    If (r.Item("NetQty") < 0) Then
                        ExposureFortheSymbol = ExposureFortheSymbol + (r.Item("NetQty") * CDDivideConstant * underlyingprice)
                    End If
                ElseIf r.Item("Strike") <= 0 Then
                    Dim mykey As String = foundrowsdealer & "," & foundrowssymbol & ","
                    If InStr(foundrowssymbolarray, mykey) <= 0 Then
                        Dim posfound() As DataRow
                        ' A copy of the legs, so the matching below does not change the positions.
                        posfound = tableNetPos(postbl).Select("Dealer = '" & r.Item("Dealer") & "' AND Segment = " & r.Item("Segment") & " AND Symbol = '" & r.Item("Symbol") & "' AND Expiry > 0 AND Strike <= 0 AND NetQty <> 0", "Expiry").CopyToDataTable.Select("", "Expiry")
                        Dim m As Integer
                        Dim n As Integer
                        Dim tmpmin As Double
                        ' Legs are taken in expiry order, and each is netted against every later
                        ' leg of opposite sign; the matched quantity counts at one third and
                        ' whatever is left on a leg counts in full. For example, +50 near and -30
                        ' far at price 100 with multiplier 1 match 30 for 30/3*100 = 1000. The
                        ' near leg keeps 20 for 2000, giving 3000 in all. The current row's
                        ' multiplier applies to every leg.
                        For m = 0 To posfound.Count - 1
                            For n = m + 1 To posfound.Count - 1
                                If (posfound(m).Item("NetQty") > 0 And posfound(n).Item("NetQty") < 0) Or _
                                   (posfound(m).Item("NetQty") < 0 And posfound(n).Item("NetQty") > 0) Then
                                    tmpmin = Math.Min(Math.Abs(posfound(m).Item("NetQty")), Math.Abs(posfound(n).Item("NetQty")))
                                    CurrentExposureCalc = CurrentExposureCalc + (tmpmin * CDDivideConstant / 3) * underlyingprice
                                    If posfound(m).Item("NetQty") < 0 Then
                                        posfound(m).Item("NetQty") = posfound(m).Item("NetQty") + tmpmin
                                    Else
                                        posfound(m).Item("NetQty") = posfound(m).Item("NetQty") - tmpmin
                                    End If
                                    If posfound(n).Item("NetQty") < 0 Then
                                        posfound(n).Item("NetQty") = posfound(n).Item("NetQty") + tmpmin
                                    Else
                                        posfound(n).Item("NetQty") = posfound(n).Item("NetQty") - tmpmin
                                    End If
                                End If
                            Next
                            CurrentExposureCalc = CurrentExposureCalc + (Math.Abs(posfound(m).Item("NetQty")) * CDDivideConstant) * underlyingprice
                        Next
                        foundrowssymbolarray = foundrowssymbolarray & mykey
                    End If
                ElseIf r.Item("NetQty") < 0 Then
                    If seg = eSegment.eNCD Then
                        CurrentExposureCalc = CurrentExposureCalc + (CDbl(Math.Abs(r.Item("NetQty"))) * CDDivideConstant * 1.5) * underlyingprice
                    ElseIf (r.Item("Opt") Like ("C*") And _
                            (r.Item("Strike") < (underlyingprice - ((underlyingprice * ITMExtraMarginPercent) / 100)))) Then
                        ' A call is deep in the money when its strike is below the underlying
                        ' price less ITMExtraMarginPercent of it. With price 100 and 10 percent,
                        ' call strikes under 90 qualify, and put strikes over 110 qualify in the
                        ' branch below.
                        CurrentExposureCalc = CurrentExposureCalc + (Math.Abs(r.Item("NetQty")) * ITMExtraMarginMultiplier * CDDivideConstant) * underlyingprice
                    ElseIf (r.Item("Opt") Like ("P*") And _
                            (r.Item("Strike") > (underlyingprice + ((underlyingprice * ITMExtraMarginPercent) / 100)))) Then
                        CurrentExposureCalc = CurrentExposureCalc + (Math.Abs(r.Item("NetQty")) * ITMExtraMarginMultiplier * CDDivideConstant) * underlyingprice
                    Else
                        CurrentExposureCalc = CurrentExposureCalc + (Math.Abs(r.Item("NetQty")) * CDDivideConstant) * underlyingprice
                    End If
                End If

            Next

            ' The last dealer and symbol pair is written after the loop.
            If foundrowssymbol <> "" Then
                UpdateExposurefor(foundrowsdealer, sgmnt, foundrowssymbol, ExposureFortheSymbol, CurrentExposureCalc)
                CurrentExposureCalc = 0#
                ExposureFortheSymbol = 0#
            End If
        End If

        mtx(postbl).ReleaseMutex()

        Dim ExtraMargin As Double
        Dim rowsdealermargin() As DataRow
        Dim filterstock() As DataRow
        Dim InterestRate_ID As Double
        Dim PreviousDealer As String
        Dim thisdealer As clsDealer
        Dim thisportfolio As clsPortfolio

        Dim myexprow As DataRow

        ExtraMargin = 0
        InterestRate_ID = 10
        ' This pass covers every row of tableMarginReport, whatever segment was asked for. Rows
        ' are sorted by dealer, so a change of dealer can trigger UpdateMarginForDealer for the
        ' dealer just finished.
        rowsdealermargin = tableMarginReport.Select("", "Dealer,Segment,Symbol")

        PreviousDealer = ""
        For Each myexprow In rowsdealermargin

            ExtraMargin = 0
            ' Each row takes the rates of its own exchange.
            DefExch = IIf(myexprow.Item("Segment") <= eSegment.eNCD, "NSE", "BSE")
            ' The default rate is 3 percent for the three index symbols listed and 5 for all
            ' others. A tableExposureMargin row for the row's exchange and symbol replaces either,
            ' and the exchange comes from where the row's segment falls in eSegment relative to
            ' eNCD.
            If (myexprow.Item("Symbol") = "NIFTY") Or (myexprow.Item("Symbol") = "BANKNIFTY") Or (myexprow.Item("Symbol") = "FINNIFTY") Then
                ExtraMargin = 3
            Else
                ExtraMargin = 5   '10th JAN 2011 EXTRA 2 PERCENT EXPOSURE WAS IMPOSED...Initialized-ExtraMargin = 0
            End If

            InterestRate_ID = 10
            filterstock = tableExposureMargin.Select("Exchange = '" & DefExch & "' AND Symbol = '" & myexprow.Item("Symbol") & "'")
            If filterstock.Count > 0 Then
                ExtraMargin = filterstock(0).Item("Rate")
            End If

            ' For example, Exposure 200000 at rate 5 gives ExpMargin 10000.00, and with SpanMargin
            ' 42000 TotalMargin is 52000.00.
            myexprow.Item("ExpMargin") = Math.Round((myexprow.Item("Exposure") * ExtraMargin) / 100, 2)
            myexprow.Item("TotalMargin") = Math.Round(myexprow.Item("ExpMargin") + myexprow.Item("SpanMargin"), 2)
            ' PrevMargin follows TotalMargin until doneBOD is set and then stays fixed; PeakMargin
            ' only ever rises.
            If doneBOD = False Then
                myexprow.Item("PrevMargin") = myexprow.Item("TotalMargin")
            End If
            If myexprow.Item("PeakMargin") < myexprow.Item("TotalMargin") Then
                myexprow.Item("PeakMargin") = myexprow.Item("TotalMargin")
            End If

            ' When both the dealer and its net portfolio for this segment and symbol exist, the
            ' portfolio's span data is cleared. Its SOM then takes the report's SpanMargin and its
            ' Exposure takes the report's exposure.
            thisdealer = dealerHash(myexprow.Item("Dealer"))
            If Not (thisdealer Is Nothing) Then
                InterestRate_ID = thisdealer.IntRate
                thisportfolio = thisdealer.Portfolio(ePosTable.eNet, myexprow.Item("Segment"), myexprow.Item("Symbol"))
                If Not thisportfolio Is Nothing Then
                    With thisportfolio
                        .span.RiskArrayReset()
                        .span.netOpt = 0
                        .span.SpreadCharge = 0
                        .span.SOM = myexprow.Item("SpanMargin")
                        .Exposure = myexprow.Item("Exposure")
                    End With
                End If
            End If

            ' Interest is TotalMargin times the dealer's IntRate over 1200, rounded to 2 places,
            ' with 10 used when the dealer is unknown; for example, 120000 at 12 gives 1200.00.
            ' The stored ExtraInterest is added to give TotalInterest.
            myexprow.Item("BasicInterest") = Math.Round((myexprow.Item("TotalMargin") * InterestRate_ID) / 1200, 2)
            myexprow.Item("TotalInterest") = Math.Round(myexprow.Item("BasicInterest") + myexprow.Item("ExtraInterest"), 2)
            ' UpdateMarginForDealer runs for a dealer only after the first row of the next dealer
            ' has been processed, and once more after the loop for the last dealer.
            If PreviousDealer <> myexprow.Item("Dealer") And PreviousDealer <> "" Then
                Console.WriteLine("Try UpdateMarginFor " & PreviousDealer)
                UpdateMarginForDealer(PreviousDealer, seg)
            End If
            PreviousDealer = myexprow.Item("Dealer")
        Next
        If PreviousDealer <> "" Then
            Console.WriteLine("Try UpdateMarginFor " & PreviousDealer)
            UpdateMarginForDealer(PreviousDealer, seg)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Returns the price of the symbol's best series in seg divided by PriceMultiplierBcast; for
    ''' example, 1850025 over 100 gives 18500.25. If that series is missing and seg is eNFO or eBFO,
    ''' the cash segment's best series is tried. A result of 0 means no price was found, and
    ''' CalculateExposurefor then falls back to tableFutures.
    ''' </summary>
    Public Function getUndPrice(ByVal seg As eSegment, ByVal symbol As String) As Double
        'seg here will be only the accounting segments(NFO,BFO,NCM,BCM not 1,2,3,4,5,6)
        Dim s As Object
        Dim token As Long
        token = getBestSeriesToken(seg, symbol)
        s = secHash(seg & "," & token)
        If s IsNot Nothing Then
            getUndPrice = CType(s, security).Price / CType(s, security).PriceMultiplierBcast
            Exit Function
        End If
        Dim seg1 As eSegment = seg
        If seg = eSegment.eNFO Then
            seg = eSegment.eNCM
        ElseIf seg = eSegment.eBFO Then
            seg = eSegment.eBCM
        End If
        If seg1 <> seg Then
            s = secHash(seg & "," & getBestSeriesToken(seg, symbol))
            If s IsNot Nothing Then
                getUndPrice = CType(s, security).Price / CType(s, security).PriceMultiplierBcast
                Exit Function
            End If
        End If
        getUndPrice = 0
    End Function
    ''' <summary>
    ''' Stores one dealer and symbol result in tableMarginReport. Stock is rounded to 2 places and
    ''' exposure to a whole number; Math.Round rounds halves to even, so 2500.5 gives 2500 and
    ''' 2501.5 gives 2502. Cash segments map to their F&amp;O segment, so cash and F&amp;O results
    ''' for a symbol share a row. One match is updated; if there is none, a row is added whose
    ''' fourteen values follow the table's column order; several matches are left unchanged.
    ''' </summary>
    Public Sub UpdateExposurefor(ByVal dealer As String, ByVal seg As eSegment, ByVal symbol As String, ByVal stock As Double, ByVal exposure As Double)
        stock = Math.Round(stock, 2)
        exposure = Math.Round(exposure, 0)
        If seg = eSegment.eNCM Then
            seg = eSegment.eNFO
        ElseIf seg = eSegment.eBCM Then
            seg = eSegment.eBFO
        End If
        Dim foundrows() As DataRow = tableMarginReport.Select("Dealer = '" & dealer & "' AND Segment = " & seg & " AND Symbol = '" & symbol & "'")
        If foundrows.Count = 1 Then
            foundrows(0).Item("Stock") = stock
            foundrows(0).Item("Exposure") = exposure
        ElseIf foundrows.Count <= 0 Then
            Dim objErow As Object() = {dealer, seg, symbol, stock, 0, exposure, 0, 0, 0, 0, 0, 0, 0, 0}
            tableMarginReport.Rows.Add(objErow)
        End If
    End Sub

    ''' <summary>
    ''' Sums TotalMargin over the dealer's report rows for the F&amp;O or currency segment that
    ''' matches seg. It raises the dealer object's PeakMargin to that sum when the sum is higher,
    ''' then calls CalcScenerio with two empty strings. Cash segments map to F&amp;O as in
    ''' UpdateExposurefor, and an unknown segment falls back to eNFO. With a blank or "(ALL)" dealer
    ''' the filter covers every dealer, but the dealer object is still looked up by the argument.
    ''' </summary>
    Public Sub UpdateMarginForDealer(ByVal dealer As String, ByVal seg As eSegment)

        Dim rowfilter As String
        Dim CurrentTotalMargin As Double
        Dim dtSource As DataTable
        rowfilter = ""
        If (dealer <> "" And dealer <> "(ALL)") Then
            rowfilter = rowfilter & "Dealer = '" & dealer & "'"
        End If

        If rowfilter <> "" Then
            rowfilter = rowfilter & " AND "
        End If

        Select Case seg
            Case eSegment.eNFO, eSegment.eNCM
                rowfilter = rowfilter & "Segment = " & eSegment.eNFO
            Case eSegment.eBFO, eSegment.eBCM
                rowfilter = rowfilter & "Segment = " & eSegment.eBFO
            Case eSegment.eNCD
                rowfilter = rowfilter & "Segment = " & eSegment.eNCD
            Case eSegment.eBCD
                rowfilter = rowfilter & "Segment = " & eSegment.eBCD
            Case Else
                rowfilter = rowfilter & "Segment = " & eSegment.eNFO
        End Select

        Dim thisdealer As clsDealer
        Dim AddCol1 As Boolean
        AddCol1 = False
        ' Select runs once just to test for rows, because CopyToDataTable cannot build a table
        ' from an empty set.
        If tableMarginReport.Select(rowfilter).Count > 0 Then
            AddCol1 = True
            dtSource = tableMarginReport.Select(rowfilter, "Dealer,Symbol").CopyToDataTable

            ' Rows are grouped by dealer. For each group the inner query filters the same rows
            ' again, and marginCurr ends as that group's TotalMargin sum; for example, rows of
            ' 52000 and 18000 give 70000.
            Dim grouped = From row In dtSource.AsEnumerable() Group By dataGroup = New With {Key .dealer = row.Field(Of String)("Dealer")} Into Group Select New With {Key .grpby = dataGroup, _
                                                                                                                                              Key .SumMargin = Group.Sum(Function(x) x.Field(Of Double)("TotalMargin"))}
            If AddCol1 = True Then
                For Each grp In grouped
                    Dim marginCurr As Double = 0
                    Dim grouped1 = From row In dtSource Where row("Dealer") = grp.grpby.dealer Group By dataGroup = New With {Key .dealer = row.Field(Of String)("Dealer")} Into Group Select New With {Key .grpby = _
                                  dataGroup, Key .SumMarginCurr = Group.Sum(Function(x) x.Field(Of Double)("TotalMargin")), Key .SumMarginPre = Group.Sum(Function(x) x.Field(Of Double)("PrevMargin"))}
                    If grouped1.Count > 0 Then
                        For Each grp1 In grouped1
                            marginCurr = grp1.SumMarginCurr
                        Next
                    End If

                    CurrentTotalMargin = 0
                    thisdealer = dealerHash(dealer)
                    If Not thisdealer Is Nothing Then
                        ' PeakMargin on the dealer only rises; a lower sum leaves it as it was.
                        If thisdealer.PeakMargin < marginCurr Then
                            thisdealer.PeakMargin = marginCurr
                        End If
                        CurrentTotalMargin = thisdealer.PeakMargin
                        thisdealer.CalcScenerio("", "")
                    End If
                Next
            End If
        End If

    End Sub
End Module
