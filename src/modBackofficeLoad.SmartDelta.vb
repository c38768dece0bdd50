' Loads a comma-separated back-office position file into the previous-day position table and
' records which dealers gained positions. Each line passes a field-count and exchange filter. Its
' segment is then derived from the row itself: whether an expiry is present, whether the scrip
' column is a numeric code to resolve through secHash, and whether isCDSymbol marks it as
' currency. Only rows whose derived segment equals the requested one reach positionAdd. Codes that
' cannot be resolved are reported once per name through the shared NotFound list, and progress is
' shown on frmMDI's status label.
Partial Module modBackofficeLoad

    ''' <summary>
    ''' affectedDealers gets the dealerHash entry each time positionAdd returns a positive result,
    ''' so a dealer with several rows can appear more than once because nothing checks for
    ''' duplicates.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_SMARTDELTA(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim t As Date = Now
        ' Zero-based indexes into the split line: dealer, exchange segment, scrip name or code,
        ' expiry/option spec, net quantity and price.
        Dim DealerColIndex As Integer = 1
        Dim ExchSegmentColIndex As Integer = 3
        Dim ScripNameColIndex As Integer = 5
        Dim ExpiryColIndex As Integer = 6
        Dim NetQtyCol As Integer = 7
        Dim PriceCol As Integer = 9
        Dim j As Integer
        Dim ScripName As String
        Dim Expiry, strExp As String
        Dim optType As String
        Dim strike As Long
        Dim expirySecs As Long
        Dim blQty As Long
        Dim blPrice As Double
        Dim slQty As Long
        Dim scripCode As Long
        Dim strikePrice As Double
        Dim dealerCode As String
        Dim sMsg As String
        Dim avgPrice As Double
        Dim NotFound As String
        Dim SplitArray() As String
        Dim Yearstr As String
        Dim MonthStr As String
        Dim Daystr As String
        Dim ExchSegment As String
        Dim ScripSegment As eSegment
        Dim total As Integer
        Dim lines() As String
        Dim line As String
        Dim fields As Object
        Dim drf() As DataRow
        Dim dr() As DataRow
        Dim de As Object
        scripCode = 0
        expirySecs = 0
        strikePrice = 0
        strike = 0
        line = ""
        NotFound = ""
        sMsg = ""


        ' The whole file is read at once and no header line is skipped, so a header is dropped
        ' only if it fails the field-count or exchange filter below.
        lines = System.IO.File.ReadAllLines(filename)


        If lines.Length > 0 Then
            total = lines.Length
            For j = 0 To lines.Length - 1
                line = lines(j)

                ' The split is a plain comma split with no quote handling, so a quoted field that
                ' contains a comma changes the field count and the line is silently ignored.
                fields = Split(line, ",")

                If fields.Length = 14 Or fields.Length = 16 Or fields.Length = 20 Then

                    ' Every per-row value is reset here so that expiry, strike, option type or
                    ' quantities from the previous row cannot carry into this one.
                    scripCode = 0
                    Expiry = ""
                    strExp = ""
                    expirySecs = 0
                    strikePrice = 0
                    strike = 0
                    optType = ""
                    dealerCode = ""
                    ScripName = ""
                    blQty = 0
                    blPrice = 0
                    avgPrice = 0
                    slQty = 0

                    ExchSegment = CStr(fields(ExchSegmentColIndex)).Trim
                    If Not (ExchSegment = "NSE_CASH" Or ExchSegment = "NSE_FNO") Then
                        Continue For
                    End If
                    If ExchSegment = "NSE_CASH" Or ExchSegment = "NSE_FNO" Then
                        dealerCode = CStr(fields(DealerColIndex)).Trim
                        ScripName = CStr(fields(ScripNameColIndex)).Trim
                        strExp = CStr(fields(ExpiryColIndex)).Trim

                        ' A non-empty expiry column has the form yyyyMMdd, optionally followed by
                        ' -type-strike. The first eight characters are rearranged into dd/MM/yyyy.
                        ' For a spec ending "-PE-1500.5", optType becomes "PE" and strikePrice
                        ' becomes 1500.5, and a non-numeric strike gives 0.
                        If strExp <> "" Then
                            SplitArray = strExp.Split("-")
                            Expiry = SplitArray(0).Trim
                            Yearstr = Expiry.Substring(0, 4)
                            MonthStr = Expiry.Substring(4, 2)
                            Daystr = Expiry.Substring(6, 2)
                            Expiry = Daystr & "/" & MonthStr & "/" & Yearstr

                            If SplitArray.Length > 1 Then
                                optType = SplitArray(1).Trim
                                If IsNumeric(SplitArray(2).Trim) Then
                                    strikePrice = SplitArray(2).Trim
                                Else
                                    strikePrice = 0
                                End If
                            End If
                        Else
                            optType = CStr(fields(ExpiryColIndex)).Trim
                        End If
                    End If
                    ' Quantity and price rely on implicit string-to-number conversion, so a
                    ' non-numeric value in either column raises an error instead of skipping the
                    ' row.
                    blQty = CStr(fields(NetQtyCol)).Trim
                    blPrice = CStr(fields(PriceCol)).Trim


                    ' A positive net quantity is a buy stored with a negated price. Quantity 10 at
                    ' 250 gives buy value 10 * -250 = -2500 and no sell side. A zero quantity
                    ' becomes one unit bought and one sold at price 0, because avgPrice is copied
                    ' after blPrice is zeroed. Quantity -5 at 100 gives sell quantity 5 and sell
                    ' value 500 with both buy fields 0.
                    If blQty > 0 Then
                        blPrice = -1 * blPrice


                    ElseIf blQty = 0 Then
                        blQty = 1
                        blPrice = 0
                        slQty = 1
                        avgPrice = blPrice
                    ElseIf blQty < 0 Then
                        slQty = Math.Abs(blQty)
                        avgPrice = blPrice
                        blQty = 0
                        blPrice = 0
                    End If

                    ' Without an expiry the row is cash. A numeric scrip column is treated as a
                    ' BSE cash code and replaced by the symbol stored in secHash under
                    ' "segment,code". An unresolved code skips the row, and the popup appears only
                    ' while a BSE segment is being loaded. A non-numeric name is treated as NSE
                    ' cash.
                    If strExp = "" Then
                        If IsNumeric(ScripName) Then
                            scripCode = CLng(ScripName)
                            ScripSegment = eSegment.eBCM

                            Dim secObj As Object = secHash(ScripSegment & "," & CLng(ScripName))

                            If Not secObj Is Nothing Then
                                Dim secrec As security = secObj
                                ScripName = secrec.Symbol
                            Else
                                If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                    ' NotFound is a comma-terminated list, and wrapping both sides
                                    ' in commas matches whole names only. With NotFound "500,",
                                    ' checking "500" searches ",500," and finds it, so each
                                    ' missing name is reported once per load.
                                    If InStr("," & NotFound, "," & ScripName & ",") <= 0 Then
                                        NotFound = NotFound & ScripName & ","
                                        sMsg = "BSE Symbol for Code " & scripCode & " " & ScripName & " Not Found!"
                                        Console.WriteLine(sMsg)
                                        MsgBox(sMsg, MsgBoxStyle.OkOnly, "Can't Add")
                                    End If
                                End If

                                Continue For
                            End If
                        Else
                            ScripSegment = eSegment.eNCM
                        End If

                    Else
                        If Expiry <> "" Then

                            ' A numeric code with an expiry is taken as BSE derivatives. If it is
                            ' missing there, the NSE cash entry is used only to obtain a symbol,
                            ' and the segment stays eBFO.
                            If IsNumeric(ScripName) Then
                                scripCode = CLng(ScripName)
                                ScripSegment = eSegment.eBFO


                                Dim secObj As Object = secHash(ScripSegment & "," & CLng(ScripName))

                                If Not secObj Is Nothing Then
                                    Dim secrec As security = secObj
                                    ScripName = secrec.Symbol
                                Else
                                    secObj = secHash(eSegment.eNCM & "," & CLng(ScripName))

                                    If Not secObj Is Nothing Then
                                        ScripName = CType(secObj, security).Symbol
                                    Else
                                        If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                            If InStr("," & NotFound, "," & ScripName & ",") <= 0 Then
                                                NotFound = NotFound & ScripName & ","
                                                sMsg = "BSE Symbol for Code " & scripCode & " " & ScripName & " Not Found!"
                                                Console.WriteLine(sMsg)
                                                MsgBox(sMsg, MsgBoxStyle.OkOnly, "Can't Add")
                                            End If
                                        End If

                                        Continue For
                                    End If
                                End If
                            Else
                                ScripSegment = eSegment.eNFO
                            End If

                            ' Currency symbols move to the currency segment of the same exchange:
                            ' BSE derivatives become eBCD and everything else becomes eNCD.
                            If isCDSymbol(ScripName) Then
                                If ScripSegment = eSegment.eBFO Then
                                    ScripSegment = eSegment.eBCD
                                Else
                                    ScripSegment = eSegment.eNCD
                                End If
                            End If

                            ' Expiry is converted to seconds from EPOCH_DATE at 14:30 on the
                            ' expiry day. The dd/MM/yyyy text is parsed by DateDiff, so the result
                            ' depends on the current culture's date order. A non-positive value
                            ' skips the row.
                            expirySecs = DateDiff("s", EPOCH_DATE, Expiry & " 14:30:00")
                            If expirySecs <= 0 Then
                                Continue For
                            End If


                            ' Strikes are scaled to whole numbers: currency by 10^7 and others by
                            ' 100. For example, 1500.5 becomes 150050, and 82.5 in currency
                            ' becomes 825000000.
                            If ScripSegment = eSegment.eNCD Or ScripSegment = eSegment.eBCD Then
                                strike = strikePrice * 10000000
                            Else
                                strike = strikePrice * 100
                            End If
                        Else
                            Continue For
                        End If
                    End If


                    If ScripSegment = eSegment.eNCM Then
                        'NCM options without expiry?
                        If seg = eSegment.eNCM Then

                            optType = getBestSeries(eSegment.eNCM, ScripName, "")

                            drf = tableContracts.Select("Segment = " & ScripSegment & " AND Symbol = '" & Replace(ScripName, "'", "''") & "' AND OptType = '" & Replace(optType, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                            If drf.Count <= 0 Then
                                Continue For
                            End If

                        ElseIf seg = eSegment.eBCM Then
                            ' When loading BSE cash, a non-numeric name (scripCode 0) is first
                            ' looked up as NSE cash. If found there, the segment stays eNCM and
                            ' the row is dropped by the segment check below. Only when that lookup
                            ' fails is the row moved to eBCM and given the Token of the matching
                            ' BSE contract, or reported and skipped if there is none.
                            If scripCode <= 0 Then
                                dr = tableContracts.Select("Segment = " & ScripSegment & " AND Symbol = '" & Replace(ScripName, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If dr.Count <= 0 Then
                                    ScripSegment = eSegment.eBCM
                                    dr = tableContracts.Select("Segment = " & ScripSegment & " AND Symbol = '" & Replace(ScripName, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                    If dr.Count <= 0 Then
                                        If InStr("," & NotFound, "," & ScripName & ",") <= 0 Then
                                            NotFound = NotFound & ScripName & ","
                                            sMsg = "BSE Symbol for Code " & scripCode & " " & ScripName & " Not Found!"
                                            Console.WriteLine(sMsg)
                                            MsgBox(sMsg, MsgBoxStyle.OkOnly, "Can't Add")
                                        End If
                                        Continue For
                                    End If
                                    scripCode = dr(0).Item("Token")
                                End If
                            End If
                        End If
                    End If

                    ' Rows derived for any other segment are ignored, so each call stores only the
                    ' requested segment's rows from the file.
                    If ScripSegment = seg Then

                        ' The row is stored as a previous-day position holding buy quantity, buy
                        ' value, sell quantity and sell value, with the price signs set above.
                        Dim ret As Integer = positionAdd(ePosTable.ePrev, dealerCode, ScripSegment, scripCode, ScripName, expirySecs, strike, optType, blQty, blQty * blPrice, slQty, slQty * avgPrice, 0, "")

                        If ret > 0 Then
                            de = dealerHash(dealerCode)

                            If Not de Is Nothing Then
                                affectedDealers.Add(de)
                            End If
                        End If

                    End If


                    ' The form is refreshed only every 500 rows, which limits redraw cost. The
                    ' label text itself is updated on every line after the filter block.
                    If (j + 1) Mod 500 = 0 Then
                        frmMDI.StatusLabelGneral.Text = j + 1 & "/" & total
                        frmMDI.Refresh()
                    End If


                End If

                frmMDI.StatusLabelGneral.Text = j + 1 & "/" & total
            Next

        End If



        ' The elapsed load time is written to the console, and the completion popup appears only
        ' when mypc is set.
        Dim t2a As Date = Now
        Dim ts2 As TimeSpan = t2a.Subtract(t)
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & ts2.Hours & ":" & ts2.Minutes & ":" & ts2.Seconds & ":" & ts2.Milliseconds & ":[" & ts2.Ticks & "]")
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If
    End Sub


End Module
