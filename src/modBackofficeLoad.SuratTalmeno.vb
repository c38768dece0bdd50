' Reads a comma-separated back-office file one line at a time and records a previous-day position
' for each row whose resolved segment matches the requested one. Rows with a series value resolve
' to eBCM or eNCM. Rows without a series need an expiry and resolve to eBFO, eNFO, eBCD or eNCD.
' Numeric symbols are codes, and they are turned into names through secHash, keyed by segment and
' code. Codes that cannot be found are reported once per load, tracked in notFoundCodes. Dealers
' whose positions are added go into the caller's affectedDealers, and frmMDI's status label shows
' progress.
Partial Module modBackofficeLoad
    Public Sub LoadBackOfficeCSV_SURAT_TALMENO(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim LoadStart As Date = Now

        Dim contractNotFound As String

        Dim DealerCodeColNo As Integer = 3
        Dim SymbolColNo As Integer = 7
        Dim SeriesColNo As Integer = 8
        Dim ExpColNo As Integer = 9
        Dim StrikeColNo As Integer = 10
        Dim OptTypeColNo As Integer = 11
        Dim BuyQtyColNo As Integer = 12
        Dim BuyRateColNo As Integer = 13
        Dim SellQtyColNo As Integer = 14
        Dim SellRateColNo As Integer = 15

        Dim series, optiontype, symbol, expiryText, dealercode As String
        Dim expiry As Long
        Dim strike As Double
        Dim strikeValue, token As Long
        Dim buyQty, sellQty As Long
        Dim buyRate, sellRate As Double

        token = 0
        expiry = 0
        strike = 0.0
        strikeValue = 0

        Dim fileRow As String
        Dim fileCols As Object
        Dim affectedDealer As Object

        Dim secobj As Object
        Dim sec As security
        Dim secobj2 As Object
        Dim sec2 As security

        Dim rows() As DataRow
        Dim rowa() As DataRow
        Dim loadSegment As eSegment
        Dim notFoundCodes As String

        fileRow = ""
        notFoundCodes = ""
        contractNotFound = ""
        Dim lines As String()
        Dim maxline As Integer
        Dim x1 As Integer
        ' The whole file is read into memory. An empty file skips the loop, but its load time is
        ' still logged.
        lines = IO.File.ReadAllLines(filename)
        If lines.Length > 0 Then
            maxline = lines.Length
            For x1 = 0 To lines.Length - 1
                fileRow = lines(x1)
                fileCols = Split(fileRow, ",")
                If (fileCols.Length = 18 Or fileCols.Length = 16) Then
                    ' Every per-row value is reset so nothing carries over from the previous row.
                    ' loadSegment is not reset, but every path below either assigns it or skips
                    ' the row.
                    token = 0
                    expiryText = ""
                    series = ""
                    expiry = 0
                    strike = 0.0
                    strikeValue = 0
                    optiontype = ""
                    dealercode = ""
                    symbol = ""
                    buyQty = 0
                    buyRate = 0.0
                    sellRate = 0.0
                    sellQty = 0

                    dealercode = fileCols(DealerCodeColNo).ToString.Trim
                    symbol = fileCols(SymbolColNo).ToString.Trim
                    series = fileCols(SeriesColNo).ToString.Trim
                    expiryText = fileCols(ExpColNo).ToString.Trim
                    optiontype = fileCols(OptTypeColNo).ToString.Trim

                    ' The strike is parsed only for rows with an expiry and no series, and
                    ' non-numeric text gives 0. Every other row takes its option type from the
                    ' series column, so for a row with a series, optiontype holds the series text.
                    If (expiryText <> "" And series = "") Then

                        If (IsNumeric(fileCols(StrikeColNo).ToString.Trim)) Then
                            strike = fileCols(StrikeColNo).ToString.Trim
                        Else
                            strike = 0
                        End If

                    Else
                        optiontype = fileCols(SeriesColNo).ToString.Trim
                    End If
                    ' These assignments convert text to numbers implicitly. Text that cannot
                    ' convert raises an exception and ends the whole load.
                    buyQty = fileCols(BuyQtyColNo).ToString.Trim
                    buyRate = fileCols(BuyRateColNo).ToString.Trim
                    sellQty = fileCols(SellQtyColNo).ToString.Trim
                    sellRate = fileCols(SellRateColNo).ToString.Trim

                    If (series <> "") Then
                        If (IsNumeric(symbol)) Then
                            ' The key is the enum's numeric value, then a comma, then the code. A
                            ' hit replaces the numeric symbol with the stored name, and token
                            ' keeps the code.
                            token = CLng(symbol)
                            loadSegment = eSegment.eBCM
                            secobj = secHash.Item(loadSegment & "," & CLng(symbol))
                            If (Not secobj Is Nothing) Then
                                sec = secobj
                                symbol = sec.Symbol
                            Else
                                ' An unknown code is reported only when a BSE segment is being
                                ' loaded. notFoundCodes keeps the reported codes so each
                                ' one raises a single message per load. The row is skipped either
                                ' way.
                                If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                    ' notFoundCodes has the form "A,B,". Adding a leading comma to
                                    ' both sides makes only whole entries match. For example, code
                                    ' 34 searches for ",34," in ",12,345," and finds nothing.
                                    If (InStr("," & notFoundCodes, "," & symbol & ",") > 0) Then
                                        Continue For
                                    Else
                                        notFoundCodes = notFoundCodes & symbol & ","
                                        contractNotFound = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"
                                        Console.WriteLine(contractNotFound)
                                        MsgBox(contractNotFound, , "Can't Add")
                                    End If
                                End If
                                ' A row with an unresolved code is skipped, whether or not a
                                ' message was shown.
                                Continue For
                            End If
                        Else
                            loadSegment = eSegment.eNCM

                        End If

                    Else
                        ' A row with neither a series nor an expiry cannot be placed, so it is
                        ' skipped.
                        If (expiryText = "") Then Continue For
                        If (IsNumeric(symbol)) Then
                            token = CLng(symbol)
                            loadSegment = eSegment.eBFO
                            secobj2 = secHash.Item(loadSegment & "," & CLng(symbol))

                            If (Not secobj2 Is Nothing) Then
                                sec2 = secobj2
                                symbol = sec2.Symbol
                            Else
                                ' If there is no eBFO entry, the eBCD key is tried before the code
                                ' is treated as unknown.
                                secobj2 = secHash.Item(eSegment.eBCD & "," & CLng(symbol))
                                If (Not secobj2 Is Nothing) Then
                                    symbol = CType(secobj2, security).Symbol
                                Else
                                    If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                        If (InStr("," & notFoundCodes, "," & symbol & ",") > 0) Then
                                            Continue For
                                        Else
                                            notFoundCodes = notFoundCodes & symbol & ","
                                            contractNotFound = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"
                                            Console.WriteLine(contractNotFound)
                                            MsgBox(contractNotFound, , "Can't Add")
                                        End If
                                    End If
                                    Continue For
                                End If
                            End If

                        Else
                            loadSegment = eSegment.eNFO

                        End If
                        ' isCDSymbol moves the row to a different segment. Codes that resolved
                        ' under eBFO go to eBCD, and named symbols go to eNCD.
                        If (isCDSymbol(symbol)) Then
                            If (loadSegment = eSegment.eBFO) Then
                                loadSegment = eSegment.eBCD
                            Else
                                loadSegment = eSegment.eNCD
                            End If
                        End If
                        ' The expiry is stored as seconds from EPOCH_DATE to 14:30 on the expiry
                        ' date. Rows whose result is not after the epoch are skipped. Date text
                        ' that cannot be parsed raises an exception.
                        expiry = DateDiff("s", EPOCH_DATE, expiryText & " 14:30:00")
                        If (expiry <= 0) Then
                            Continue For
                        Else
                            If (loadSegment = eSegment.eNCD Or loadSegment = eSegment.eBCD) Then
                                ' The strike scale depends on the segment. eNCD and eBCD multiply
                                ' by 10,000,000, so 1.25 becomes 12,500,000. Other segments
                                ' multiply by 100, so 82.5 becomes 8,250. The Double result is
                                ' rounded into a Long.
                                strikeValue = strike * 10000000.0
                            Else
                                strikeValue = strike * 100.0
                            End If
                        End If

                    End If
                    If (loadSegment = eSegment.eNCM) Then
                        If seg = eSegment.eNCM Then
                            ' For an eNCM load, a row is kept only if tableContracts has a
                            ' matching entry with no expiry and no strike.
                            rows = tableContracts.Select("Segment = " & loadSegment & " AND Symbol = '" & symbol & "' AND OptType = '" & optiontype & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                Continue For
                            End If
                        ElseIf (seg = eSegment.eBCM) Then
                            If (token <= 0L) Then
                                rowa = tableContracts.Select("Segment = " & loadSegment & " AND Symbol = '" & symbol & "' AND Expiry <= 0 AND Strike <= 0")
                                If (rowa.Count <= 0) Then
                                    loadSegment = eSegment.eBCM
                                    rowa = tableContracts.Select("Segment = " & loadSegment & " AND Symbol = '" & symbol & "' AND Expiry <= 0 AND Strike <= 0")
                                    If (rowa.Count <= 0) Then
                                        If InStr("," & notFoundCodes, "," & symbol & ",") > 0 Then
                                            Continue For
                                        End If
                                        notFoundCodes = notFoundCodes & symbol & ","
                                        contractNotFound = "BSE Symbol for Code " & token & " " & symbol & " Not Found!"
                                        Console.WriteLine(contractNotFound)
                                        MsgBox(contractNotFound, , "Can't Add")
                                        Continue For
                                    Else
                                        ' The token comes from the first matching contract row.
                                        token = rowa(0)("Token")
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Only rows resolved to the requested segment are added. The amounts passed
                    ' are quantity times rate for each side, and a positive return from
                    ' positionAdd counts as an addition. The same dealer is appended again for
                    ' every row added, because there is no duplicate check.
                    If (loadSegment = seg) Then
                        If (positionAdd(ePosTable.ePrev, dealercode, loadSegment, token, symbol, expiry, strikeValue, optiontype, buyQty, buyQty * buyRate, sellQty, sellQty * sellRate, 0.0, "") > 0) Then
                            affectedDealer = dealerHash.Item(dealercode)
                            If (Not affectedDealer Is Nothing) Then
                                affectedDealers.Add(affectedDealer)
                            End If
                        End If

                    End If
                    ' Every 500th line, the label shows the file name and progress, and the form
                    ' is repainted so the update is visible.
                    If (x1 + 1) Mod 500 = 0 Then
                        frmMDI.StatusLabelGneral.Text = filename & " " & x1 + 1 & "/" & maxline
                        frmMDI.Refresh()
                    End If
                End If
                ' This runs for every line that does not hit Continue For, but it is not repainted
                ' here.
                frmMDI.StatusLabelGneral.Text = x1 + 1 & "/" & maxline
            Next
        End If

        Dim LoadEnd As Date = Now
        Dim loadTime As TimeSpan = LoadEnd.Subtract(LoadStart)
        ' The elapsed time is printed as hours, minutes, seconds and milliseconds, followed by the
        ' raw ticks.
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & loadTime.Hours & ":" & loadTime.Minutes & ":" & loadTime.Seconds & ":" & loadTime.Milliseconds & ":[" & loadTime.Ticks & "]")
        ' The completion message box appears only when mypc is set.
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If
    End Sub
End Module
