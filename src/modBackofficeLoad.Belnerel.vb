' Reads a comma-separated back-office file and adds each usable row as a position in the segment
' passed as seg. Each 15-field row yields a dealer, symbol, series, expiry, strike, option type
' and buy/sell quantities and values. Rows with a series take the cash path and rows with only an
' expiry take the derivative path. Numeric symbols are turned into names through secHash, and
' derivative rows get an expiry in seconds and an integer strike. Rows whose resolved segment
' equals seg go to positionAdd, and the dealers of added rows are appended to affectedDealers.
Option Strict Off
Option Explicit On

Partial Module modBackofficeLoad

    ''' <summary>
    ''' affectedDealers must already exist; it gains one entry per added row whose dealer is in
    ''' dealerHash, so the same dealer can be appended more than once.
    ''' </summary>
    Sub LoadBackOfficeCSV_BELNEREL(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim st As Date = Now


        ' Zero-based indexes into the split line; only rows with exactly 15 fields (indexes 0 to
        ' 14) are read.
        Dim colDealer As Integer = 2
        Dim colSymbol As Integer = 6
        Dim colSeriesStr As Integer = 7
        Dim colExpiry As Integer = 8
        Dim colStrike As Integer = 9
        Dim colOptType As Integer = 10
        Dim colBuyQty As Integer = 11
        Dim colBuyValue As Integer = 12
        Dim colSellQty As Integer = 13
        Dim colSellValue As Integer = 14
        Dim token As Long = 0
        Dim exptime As Long = 0
        Dim strike As Double = 0.0
        Dim strikeValue As Long = 0

        Dim fields As Object
        Dim line As String
        line = ""
        Dim notFoundCodes As String
        notFoundCodes = ""
        Dim errorstr As String = ""
        Dim symbol As String
        Dim seriesStr As String
        Dim expiry As String
        Dim optType As String
        Dim dealer As String
        Dim buyQty As Long
        Dim buyValue As Double
        Dim sellQty As Long
        Dim sellValue As Double
        Dim seg2 As eSegment
        Dim sec As security
        Dim obj As Object

        Dim lines() As String = System.IO.File.ReadAllLines(filename)
        If (lines.Length > 0) Then
            Dim rowcountmax = lines.Length
            For rowcount As Integer = 0 To lines.Length - 1
                line = lines(rowcount)
                ' A plain Split, so a quoted field holding a comma changes the field count and the
                ' row fails the 15-field test.
                fields = Split(line, ",")

                If fields.Length = 15 Then

                    ' Reset for every row so nothing carries over; cash rows keep exptime and
                    ' strikeValue at 0.
                    token = 0
                    expiry = ""
                    seriesStr = ""
                    exptime = 0
                    strike = 0.0
                    strikeValue = 0
                    optType = ""
                    dealer = ""
                    symbol = ""
                    buyQty = 0
                    buyValue = 0.0
                    sellValue = 0
                    sellQty = 0

                    dealer = fields(colDealer).ToString.Trim
                    If (dealer = "") Then
                        Continue For
                    End If
                    symbol = fields(colSymbol).ToString.Trim
                    seriesStr = fields(colSeriesStr).ToString.Trim
                    expiry = fields(colExpiry).ToString.Trim
                    optType = fields(colOptType).ToString.Trim


                    ' Read as (Not expiry = "") And (seriesStr = ""), a derivative row, where a
                    ' non-numeric strike becomes 0. In every other case the series column is used
                    ' as the option type.
                    If Not expiry = "" And seriesStr = "" Then
                        If IsNumeric(fields(colStrike).ToString.Trim) Then
                            strike = CDbl(fields(colStrike).ToString.Trim)
                        Else
                            strike = 0.0
                        End If
                    Else
                        optType = fields(colSeriesStr).ToString.Trim
                    End If

                    ' A row with a blank or non-numeric quantity or value is skipped.
                    If Not (IsNumeric(fields(colBuyQty)) And IsNumeric(fields(colBuyValue)) And IsNumeric(fields(colSellQty)) And IsNumeric(fields(colSellValue))) Then Continue For
                    buyQty = CLng(fields(colBuyQty).ToString.Trim)
                    buyValue = CDbl(fields(colBuyValue).ToString.Trim)
                    sellQty = CLng(fields(colSellQty).ToString.Trim)
                    sellValue = CDbl(fields(colSellValue).ToString.Trim)


                    ' A non-empty series marks a cash row. A numeric symbol is a code looked up
                    ' under eBCM, and any other symbol is taken as a name under eNCM.
                    If seriesStr <> "" Then
                        If IsNumeric(symbol) Then
                            token = CLng(symbol)

                            seg2 = eSegment.eBCM

                            ' secHash keys are the segment value, a comma and the code, so code
                            ' 123 is looked up as eBCM's value followed by ",123".
                            obj = secHash(seg2 & "," & CLng(symbol))

                            If Not obj Is Nothing Then
                                sec = obj
                                symbol = sec.Symbol
                                ' seg2 is eBCM here, so the eNCM check after the label is passed
                                ' over and the row goes straight to the segment test.
                                GoTo doneWithSec
                            Else
                                If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                    ' notFoundCodes lists symbols already reported, so each unknown
                                    ' code raises one message per file rather than one per row.
                                    If InStr("," & notFoundCodes, "," & symbol & ",") <= 0 Then
                                        notFoundCodes += symbol + ","
                                        errorstr = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"
                                        Console.WriteLine(errorstr)

                                        MsgBox(errorstr, , "Can't Add")
                                    End If
                                End If
                                ' An unknown code always drops the row; the message appears only
                                ' when loading eBCD, eBCM or eBFO.
                                Continue For
                            End If
                        Else
                            seg2 = eSegment.eNCM
                        End If
                    Else

                        ' A row with neither series nor expiry has no segment and is dropped.
                        If expiry = "" Then
                            Continue For
                        End If

                        If IsNumeric(symbol) Then
                            token = CLng(symbol)
                            seg2 = eSegment.eBFO

                            ' The eBFO lookup comes first. On the cash-segment fallback only the
                            ' name is taken, so seg2 stays eBFO.
                            obj = secHash(seg2 & "," & CLng(symbol))

                            If Not obj Is Nothing Then
                                sec = obj
                                symbol = sec.Symbol
                            Else
                                'In case of a new listing the code may only be known in the cash segment
                                obj = secHash(eSegment.eBCM & "," & CLng(symbol))

                                If Not obj Is Nothing Then
                                    symbol = CType(obj, security).Symbol
                                Else
                                    If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                        If InStr("," & notFoundCodes, "," & symbol & ",") <= 0 Then
                                            notFoundCodes += symbol + ","
                                            errorstr = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"
                                            Console.WriteLine(errorstr)

                                            MsgBox(errorstr, , "Can't Add")
                                        End If
                                    End If
                                    Continue For
                                End If
                            End If
                        Else
                            seg2 = eSegment.eNFO
                        End If

                        ' A symbol accepted by isCDSymbol moves to the currency segment: eBFO
                        ' becomes eBCD, and eNFO becomes eNCD.
                        If isCDSymbol(symbol) Then
                            If seg2 = eSegment.eBFO Then
                                seg2 = eSegment.eBCD
                            Else
                                seg2 = eSegment.eNCD
                            End If
                        End If

                        ' Seconds from EPOCH_DATE to 14:30:00 on the expiry day; rows giving a
                        ' result of zero or less are dropped.
                        exptime = DateDiff("s", EPOCH_DATE, (expiry & " 14:30:00"))
                        If exptime <= 0 Then
                            Continue For
                        End If

                        ' The strike is carried as an integer. Currency is scaled by 10^7 (82.5
                        ' gives 825000000) and everything else by 100 (1500.5 gives 150050).
                        If seg2 = eSegment.eNCD Or seg2 = eSegment.eBCD Then
                            strikeValue = strike * 10000000.0
                        Else
                            strikeValue = strike * 100
                        End If
                    End If

doneWithSec:
                    ' Name-based cash rows are checked against tableContracts only when loading
                    ' eNCM or eBCM. Quotes are doubled so a name with an apostrophe keeps the
                    ' filter valid.
                    If seg2 = eSegment.eNCM Then

                        ' When loading eNCM, the row is kept only if a contract with that name and
                        ' option type has no expiry and no strike.
                        If seg = eSegment.eNCM Then
                            Dim rows() As DataRow
                            rows = tableContracts.Select("Segment = " & seg2 & " AND Symbol = '" & symbol.Replace("'", "''") & "' AND OptType = '" & optType.Replace("'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                Continue For
                            End If
                        ElseIf (seg = eSegment.eBCM AndAlso token <= 0) Then
                            Dim rows() As DataRow
                            rows = tableContracts.Select("Segment = " & seg2 & " AND Symbol = '" & symbol.Replace("'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                seg2 = eSegment.eBCM
                                rows = tableContracts.Select("Segment = " & seg2 & " AND Symbol = '" & symbol.Replace("'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then
                                    If InStr("," & notFoundCodes, "," & symbol & ",") <= 0 Then
                                        notFoundCodes += symbol + ","
                                        errorstr = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"
                                        Console.WriteLine(errorstr)

                                        MsgBox(errorstr, , "Can't Add")
                                    End If
                                    Continue For
                                Else

                                    token = rows(0).Item("Token")
                                End If
                            End If
                        End If

                    End If

                    ' The only point where rows are added; rows resolved to another segment are
                    ' passed over. A dealer is listed only when positionAdd returns more than
                    ' zero.
                    If seg2 = seg Then
                        If positionAdd(ePosTable.ePrev, dealer, seg2, token, symbol, exptime, strikeValue, optType, buyQty, buyValue, sellQty, sellValue, 0, "") > 0 Then
                            obj = dealerHash(dealer)
                            If Not obj Is Nothing Then
                                affectedDealers.Add(obj)
                            End If
                        End If
                    End If

                    ' Forces a redraw every 500 rows: index 499, the 500th row, is the first.
                    If (rowcount + 1) Mod 500 = 0 Then
                        frmMDI.StatusLabelGneral.Text = CStr(rowcount + 1) & "/" & CStr(rowcountmax)
                        frmMDI.Refresh()
                    End If

                End If

                ' Rows that leave through Continue For never reach this, so the label can lag
                ' behind the true position.
                frmMDI.StatusLabelGneral.Text = CStr(rowcount + 1) & "/" & CStr(rowcountmax)
            Next rowcount
        End If


        Dim et As Date = Now
        Dim span As TimeSpan
        span = et.Subtract(st)
        ' Logs the elapsed load time with hours, minutes, seconds, milliseconds and total ticks.
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & span.Hours & ":" & span.Minutes & ":" & span.Seconds & ":" & span.Milliseconds & ":[" & span.Ticks & "]")

        ' The completion message box appears only when mypc is set.
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If


    End Sub

End Module
