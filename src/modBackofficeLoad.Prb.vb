' Loads a comma-separated back-office position file into the previous-position table for one
' segment, collecting the dealers whose positions were added. Each 18-field line is parsed by
' fixed column positions and sorted by its series column: a non-empty series marks a cash row, an
' empty one a derivative row. A numeric symbol is looked up as a BSE code in secHash, and any
' other symbol is taken as NSE. Derivative rows get an expiry in seconds since EPOCH_DATE and a
' scaled strike, while cash rows may be checked against tableContracts. Only rows whose resolved
' segment equals seg reach positionAdd, and notFoundCodes is shared across all lines so each
' missing code is reported once.
Imports System.IO

Partial Module modBackofficeLoad
    ''' <summary>
    ''' seg picks which rows are kept, since rows from other segments are parsed but not stored.
    ''' affectedDealers gets one entry for each added line, so the same dealer can appear more than
    ''' once.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_PRB(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim t0 As DateTime = Now()

        ' Column positions are zero-based indexes into the split line.
        Dim dealerCodeI As Integer
        dealerCodeI = 4

        Dim symbolI As Integer
        symbolI = 7

        Dim seriesI As Integer
        seriesI = 8

        Dim expiryDateI As Integer
        expiryDateI = 9

        Dim strikeI As Integer
        strikeI = 10

        Dim optTypeI As Integer
        optTypeI = 11

        Dim buyQtyI As Integer
        buyQtyI = 12

        Dim buyValueI As Integer
        buyValueI = 13

        Dim sellQtyI As Integer
        sellQtyI = 14

        Dim sellValueI As Integer
        sellValueI = 15

        Dim strikeValue As Long


        Dim expiryDate As String
        Dim expiry As Long


        Dim segCode As eSegment
        Dim symbol As String

        Dim token As Long
        Dim strike As Double
        Dim buyQty As Long
        Dim buyValue As Double

        Dim Line As String
        Dim Lines() As String
        Dim fields As Object

        Dim dealercode As String
        Dim optType As String

        Dim bseSecurityObj As Object
        Dim bseSecurity As security
        Dim bfoSecurityObj As Object
        Dim bfoSecurity As security
        Dim series As String
        Dim count As Integer

        Dim notFoundCodes As String
        Dim oneLineLog As String

        Dim linenum As Integer

        Dim sellQty As Long
        Dim sellValue As Double

        token = 0
        expiry = 0
        strike = 0
        strikeValue = 0
        buyQty = 0
        sellQty = 0
        buyValue = 0
        sellValue = 0

        Line = ""
        notFoundCodes = ""
        oneLineLog = ""
        ' An empty file skips the loop, and only the timing log and the closing message run.
        Lines = File.ReadAllLines(filename)
        If Lines.Length > 0 Then
            count = Lines.Length

            For linenum = 0 To Lines.Length - 1
                Line = Lines(linenum)
                fields = Split(Line, ",")

                ' Lines with any other field count, such as blank or short lines, are skipped but
                ' still update the status label below.
                If fields.Length = 18 Then
                    ' segCode is not reset here, but every path that reaches its use sets it
                    ' first.
                    token = 0
                    expiryDate = ""
                    series = ""
                    expiry = 0
                    strike = 0
                    strikeValue = 0
                    optType = ""
                    dealercode = ""
                    symbol = ""
                    buyQty = 0
                    buyValue = 0
                    sellValue = 0
                    sellQty = 0

                    dealercode = CStr(fields(dealerCodeI)).Trim()
                    symbol = Trim(fields(symbolI))
                    optType = Trim(fields(optTypeI))
                    series = Trim(fields(seriesI))

                    ' A non-numeric strike stays 0, which later scales to a strikeValue of 0.
                    If IsNumeric(fields(strikeI)) Then
                        strike = fields(strikeI)
                    End If

                    ' An expiry that is not a valid date leaves expiryDate empty, so a derivative
                    ' row is dropped at the expiryDate check below.
                    If IsDate(fields(expiryDateI)) Then
                        expiryDate = CStr(fields(expiryDateI))
                    End If
                    ' Columns 12 and 13 are read only when both are numeric. Otherwise both stay 0,
                    ' and so do columns 14 and 15 below.
                    If IsNumeric(CStr(fields(buyQtyI)).Trim()) And IsNumeric(CStr(fields(buyValueI)).Trim()) Then
                        buyQty = CStr(fields(buyQtyI)).Trim()
                        buyValue = CStr(fields(buyValueI)).Trim()
                    End If

                    If IsNumeric(CStr(fields(sellQtyI)).Trim()) And IsNumeric(CStr(fields(sellValueI)).Trim()) Then
                        sellQty = CStr(fields(sellQtyI)).Trim()
                        sellValue = CStr(fields(sellValueI)).Trim()
                    End If

                    If series <> "" Then
                        If IsNumeric(symbol) Then
                            ' A numeric column 7 is taken as a BSE scrip code, and token keeps
                            ' that code for positionAdd.
                            token = symbol
                            segCode = eSegment.eBCM
                            ' CLng strips leading zeros, so "0500325" and "500325" give the same
                            ' key.
                            bseSecurityObj = secHash(segCode & "," & CLng(symbol))
                            If Not bseSecurityObj Is Nothing Then
                                bseSecurity = bseSecurityObj
                                symbol = bseSecurity.Symbol
                                ' A resolved BSE cash row skips the NSE cash checks, keeping
                                ' segCode eBCM, expiry 0 and strikeValue 0.
                                GoTo skipit
                            End If
                            ' When loading any other segment, a missing BSE code is dropped
                            ' without a message.
                            If Not (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                Continue For
                            End If
                            ' notFoundCodes is a comma-terminated list, so each code is shown
                            ' only once per load.
                            If InStr("," & notFoundCodes, "," & symbol & ",") <= 0 Then
                                notFoundCodes = notFoundCodes & symbol & ","

                                oneLineLog = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"

                                Console.WriteLine(oneLineLog)
                                MsgBox(oneLineLog, , "Can't Add")
                            End If
                            Continue For
                        End If
                        ' A non-numeric cash symbol is treated as NSE cash and checked against
                        ' tableContracts after skipit.
                        segCode = eSegment.eNCM

                    Else
                        ' Derivative rows need a valid expiry, so rows without one are dropped
                        ' here.
                        If expiryDate = "" Then
                            Continue For
                        End If

                        If IsNumeric(symbol) Then
                            token = symbol
                            segCode = eSegment.eBFO
                            ' The BSE derivative lookup tries the eBFO key first and then the
                            ' eBSE_FUT key. A hit on either keeps segCode eBFO and only replaces
                            ' symbol.
                            bfoSecurityObj = secHash(segCode & "," & CLng(symbol))
                            If Not bfoSecurityObj Is Nothing Then
                                bfoSecurity = bfoSecurityObj
                                symbol = bfoSecurity.Symbol
                            Else
                                bfoSecurityObj = secHash(CInt(eSegment.eBSE_FUT) & "," & CLng(symbol))
                                If Not bfoSecurityObj Is Nothing Then
                                    symbol = CType(bfoSecurityObj, security).Symbol
                                Else
                                    If Not (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                        Continue For
                                    End If
                                    If InStr("," & notFoundCodes, "," & symbol & ",") <= 0 Then
                                        notFoundCodes = notFoundCodes & symbol & ","

                                        oneLineLog = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"

                                        Console.WriteLine(oneLineLog)
                                        MsgBox(oneLineLog, , "Can't Add")
                                    End If
                                    Continue For
                                End If
                            End If
                        Else
                            segCode = eSegment.eNFO
                        End If
                        ' Uses the resolved symbol. A currency symbol moves eBFO to eBCD, and eNFO
                        ' to eNCD.
                        If modPublic.isCDSymbol(symbol) Then
                            If segCode = eSegment.eBFO Then

                                segCode = eSegment.eBCD
                            Else
                                segCode = eSegment.eNCD
                            End If

                        End If

                        ' Repeats the date check because expiryDate gets the fixed time appended
                        ' in the next step.
                        If Not IsDate(expiryDate) Then
                            Continue For
                        End If
                        ' expiry is the number of seconds from EPOCH_DATE to 14:30 on the expiry
                        ' day. A date at or before the epoch gives 0 or less, and the row is
                        ' dropped.
                        expiry = DateDiff("s", EPOCH_DATE, expiryDate & " 14:30:00")
                        If expiry <= 0 Then
                            Continue For
                        Else
                            ' Strike becomes a whole number. For example, a currency strike of
                            ' 82.5 gives 825000000, and an NFO strike of 18000 gives 1800000.
                            If segCode = eSegment.eNCD Or segCode = eSegment.eBCD Then
                                strikeValue = CLng(strike * CDbl(10 ^ 7))
                            Else
                                strikeValue = CLng(strike * CDbl(10 ^ 2))
                            End If
                        End If
                    End If

skipit:
                    ' Only non-numeric cash symbols reach this branch, since resolved BSE rows
                    ' arrive here with segCode eBCM.
                    If segCode = eSegment.eNCM Then
                        If seg = eSegment.eNCM Then
                            ' optType is replaced with the series that getBestSeries picks, so the
                            ' series from column 8 is not used for NSE cash.
                            optType = modPublic.getBestSeries(eSegment.eNCM, symbol, "")
                            Dim candidateRows() As DataRow
                            ' Single quotes are doubled so the symbol and series can sit inside
                            ' the DataTable filter literals. Cash contracts are matched by Expiry
                            ' and Strike at or below 0.
                            candidateRows = tableContracts.Select("Segment = " & segCode & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND OptType = '" & Replace(optType, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                            If candidateRows.Count <= 0 Then
                                Continue For
                            End If
                        ElseIf seg = eSegment.eBCM Then
                            ' token is 0 here only when column 7 was not numeric. Such a symbol
                            ' is tried as eNCM first, then as eBCM.
                            If token <= 0 Then
                                Dim candidateRows() As DataRow
                                ' If this eNCM query matches, segCode stays eNCM, so the row is
                                ' not added when seg is eBCM.
                                candidateRows = tableContracts.Select("Segment = " & segCode & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If candidateRows.Count <= 0 Then
                                    ' With no NSE match, the symbol is tried as a BSE cash name,
                                    ' and on success segCode becomes eBCM.
                                    segCode = eSegment.eBCM
                                    candidateRows = tableContracts.Select("Segment = " & segCode & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")

                                    If candidateRows.Count <= 0 Then

                                        If InStr("," & notFoundCodes, "," & symbol & ",") <= 0 Then
                                            notFoundCodes = notFoundCodes & symbol & ","

                                            oneLineLog = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"

                                            Console.WriteLine(oneLineLog)
                                            MsgBox(oneLineLog, , "Can't Add")
                                        End If
                                        Continue For

                                    End If
                                    ' The token of the first matching contract is passed to
                                    ' positionAdd.
                                    token = candidateRows(0)("Token")
                                End If
                            End If
                        End If

                    End If


                    ' All rows parsed for other segments are dropped here, so one file can be
                    ' loaded once per segment.
                    If segCode = seg Then
                        Dim dealerObj As Object
                        Dim status As Integer
                        ' Goes into the ePrev table. Cash rows pass expiry and strikeValue as 0.
                        status = positionAdd(ePosTable.ePrev, dealercode, segCode, token, symbol, expiry, strikeValue, optType, buyQty, buyValue, sellQty, _
                        sellValue, 0, "")
                        If status > 0 Then
                            ' A positive status adds the dealer only if dealerHash knows its code.
                            ' Unknown codes are skipped silently.
                            dealerObj = dealerHash(dealercode)
                            If Not dealerObj Is Nothing Then
                                affectedDealers.Add(dealerObj)
                            End If
                        End If
                    End If

                    If (linenum + 1) Mod 500 = 0 Then
                        frmMDI.StatusLabelGneral.Text = CStr(linenum + 1) & "/" & count
                        frmMDI.Refresh()
                    End If
                End If
                ' Rows that hit Continue For skip this update, so the label can lag behind until a
                ' later line sets it.
                frmMDI.StatusLabelGneral.Text = CStr(linenum + 1) & "/" & count
            Next
        End If


        ' The elapsed time is logged to the console as hours, minutes, seconds, milliseconds and
        ' total ticks.
        Dim t1 As DateTime = Now()
        Dim time As TimeSpan = t1.Subtract(t0)
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & time.Hours & ":" & time.Minutes & ":" & time.Seconds & ":" & time.Milliseconds & ":" & "[" & time.Ticks & "]")
        ' The completion message appears only when mypc is set. The console log above is always
        ' written.
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If

    End Sub


End Module
