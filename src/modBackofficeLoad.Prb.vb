Imports System.IO

Partial Module modBackofficeLoad
    ''' <summary>
    ''' Loads one back-office CSV for the segment seg. Each accepted line adds its dealer to
    ''' affectedDealers, so a dealer can appear once per line. Other segments' rows are parsed but
    ''' not added.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_PRB(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim t0 As DateTime = Now()

        Dim filenameI As String
        filenameI = filename

        Dim segCodeI As Integer
        segCodeI = 4

        Dim expiryI As Integer
        expiryI = 6

        Dim premiumI As Integer
        premiumI = 7

        Dim newcloseI As Integer
        newcloseI = 8

        Dim exptradedateI As Integer
        exptradedateI = 9

        Dim contractOIClosestrIndex As Integer
        contractOIClosestrIndex = 10

        Dim optTypeI As Integer
        optTypeI = 11

        Dim oiQuantityBuyI As Integer
        oiQuantityBuyI = 4

        Dim stpriceBuyI As Integer
        stpriceBuyI = 6

        Dim oiQuantitySellI As Integer
        oiQuantitySellI = 12

        Dim stpriceSellI As Integer
        stpriceSellI = 13

        Dim contractOIClosetQuantityBuyIndex As Integer
        contractOIClosetQuantityBuyIndex = 14

        Dim contractOIClosetQuantitySellIndex As Integer
        contractOIClosetQuantitySellIndex = 15


        Dim dealerI As Integer
        dealerI = 16

        Dim newclosestExpiryS As Long


        Dim exptradedate As String
        Dim exptradedateS As Long


        Dim segCode As eSegment
        Dim symbol As String

        Dim expiry As Long
        Dim strike As Double
        Dim oiQuantitySell As Long
        Dim stpriceSell As Double
        Dim lastDoneQty As Long
        Dim lastDonePrice As Double

        Dim Line As String
        Dim Lines() As String
        Dim iqfeed As Object

        Dim dealercode As String
        Dim strExpiry As String
        Dim optType As String

        Dim securitySymbol As String
        Dim bseSecurityObj As Object
        Dim bseSecurity As security
        Dim bfoSecurityObj As Object
        Dim bfoSecurity As security
        Dim dealerOrderCode As String
        Dim count As Integer

        Dim failedMatcheCode As String
        Dim oneLineLog As String

        Dim linenum As Integer
        Dim sr As StreamReader

        Dim contractOIClosestQuantityBuy As Long
        Dim contractOIClosestQuantitySell As Double

        expiry = 0
        exptradedateS = 0
        strike = 0
        newclosestExpiryS = 0
        oiQuantitySell = 0
        contractOIClosestQuantityBuy = 0
        stpriceSell = 0
        contractOIClosestQuantitySell = 0
        lastDoneQty = 0
        lastDonePrice = 0

        sr = New StreamReader(filename)
        Line = ""
        failedMatcheCode = ""
        oneLineLog = ""
        Lines = File.ReadAllLines(filename)
        sr.Close()
        If Lines.Length > 0 Then
            count = Lines.Length

            For linenum = 0 To Lines.Length - 1
                Line = Lines(linenum)
                iqfeed = Split(Line, ",")

                ' Only rows with exactly 18 comma-separated fields are used. Headers, short rows
                ' and rows with commas inside quotes are skipped silently.
                If iqfeed.Length = 18 Then
                    ' Reset per row so values from the previous row cannot carry into this one.
                    expiry = 0
                    strExpiry = ""
                    exptradedate = ""
                    dealerOrderCode = ""
                    exptradedateS = 0
                    strike = 0
                    newclosestExpiryS = 0
                    optType = ""
                    dealercode = ""
                    symbol = ""
                    oiQuantitySell = 0
                    stpriceSell = 0
                    contractOIClosestQuantitySell = 0
                    contractOIClosestQuantityBuy = 0

                    securitySymbol = CStr(iqfeed(expiryI)).Trim()
                    dealercode = CStr(iqfeed(segCodeI)).Trim()
                    securitySymbol = Trim(iqfeed(expiryI))
                    symbol = Trim(iqfeed(premiumI))
                    optType = Trim(iqfeed(optTypeI))
                    dealerOrderCode = Trim(iqfeed(newcloseI))

                    If IsNumeric(iqfeed(contractOIClosestrIndex)) Then
                        ' Column 10 is the strike. A non-numeric value leaves it at 0.
                        strike = iqfeed(contractOIClosestrIndex)
                    End If

                    If IsDate(iqfeed(exptradedateI)) Then
                        exptradedate = CStr(iqfeed(exptradedateI))
                    End If
                    ' Columns 12 and 13 are read only when both are numeric. Otherwise both stay 0,
                    ' and so do columns 14 and 15 below.
                    If IsNumeric(CStr(iqfeed(oiQuantitySellI)).Trim()) And IsNumeric(CStr(iqfeed(stpriceSellI)).Trim()) Then
                        oiQuantitySell = CStr(iqfeed(oiQuantitySellI)).Trim()
                        stpriceSell = CStr(iqfeed(stpriceSellI)).Trim()
                    End If

                    If IsNumeric(CStr(iqfeed(contractOIClosetQuantityBuyIndex)).Trim()) And IsNumeric(CStr(iqfeed(contractOIClosetQuantitySellIndex)).Trim()) Then
                        contractOIClosestQuantityBuy = CStr(iqfeed(contractOIClosetQuantityBuyIndex)).Trim()
                        contractOIClosestQuantitySell = CStr(iqfeed(contractOIClosetQuantitySellIndex)).Trim()
                    End If

                    ' A non-empty column 8 marks a cash row. An empty one marks a derivatives row.
                    If dealerOrderCode <> "" Then
                        ' A numeric column 7 is a BSE code. It is looked up in secHash under the
                        ' key "segment,code".
                        If IsNumeric(symbol) Then
                            expiry = symbol
                            segCode = eSegment.eBCM
                            bseSecurityObj = secHash(segCode & "," & CLng(symbol))
                            If Not bseSecurityObj Is Nothing Then
                                bseSecurity = bseSecurityObj
                                symbol = bseSecurity.Symbol
                                GoTo skipit
                            End If
                            ' Unresolved codes are reported only when a BSE segment is being
                            ' loaded. For other segments the row is dropped quietly.
                            If Not (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                Continue For
                            End If
                            ' failedMatcheCode is a comma-terminated list, so each code is shown
                            ' only once per load.
                            If InStr("," & failedMatcheCode, "," & symbol & ",") <= 0 Then
                                failedMatcheCode = failedMatcheCode & symbol & ","

                                oneLineLog = "BSE Symbol for Code " & expiry & " " & symbol & " Not Found!"

                                Console.WriteLine(oneLineLog)
                                MsgBox(oneLineLog, , "Can't Add")
                            End If
                            Continue For
                        End If
                        segCode = eSegment.eNCM

                    Else
                        ' Derivatives rows need a date in column 9.
                        If exptradedate = "" Then
                            Continue For
                        End If

                        If IsNumeric(symbol) Then
                            expiry = symbol
                            segCode = eSegment.eBFO
                            bfoSecurityObj = secHash(segCode & "," & CLng(symbol))
                            If Not bfoSecurityObj Is Nothing Then
                                bfoSecurity = bfoSecurityObj
                                symbol = bfoSecurity.Symbol
                            Else
                                ' If the eBFO key is missing, the eBSE_FUT key is tried. segCode
                                ' stays eBFO either way.
                                bfoSecurityObj = secHash(CInt(eSegment.eBSE_FUT) & "," & CLng(symbol))
                                If Not bfoSecurityObj Is Nothing Then
                                    symbol = CType(bfoSecurityObj, security).Symbol
                                Else
                                    If Not (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                        Continue For
                                    End If
                                    If InStr("," & failedMatcheCode, "," & symbol & ",") <= 0 Then
                                        failedMatcheCode = failedMatcheCode & symbol & ","

                                        oneLineLog = "BSE Symbol for Code " & expiry & " " & symbol & " Not Found!"

                                        Console.WriteLine(oneLineLog)
                                        MsgBox(oneLineLog, , "Can't Add")
                                    End If
                                    Continue For
                                End If
                            End If
                        Else
                            segCode = eSegment.eNFO
                        End If
                        ' Currency symbols move BSE rows to eBCD and NSE rows to eNCD.
                        If modPublic.isCDSymbol(symbol) Then
                            If segCode = eSegment.eBFO Then

                                segCode = eSegment.eBCD
                            Else
                                segCode = eSegment.eNCD
                            End If

                        End If

                        If Not IsDate(exptradedate) Then
                            Continue For
                        End If
                        ' The expiry becomes seconds since 1 Jan 1980 at 14:30 local time. For
                        ' example, 02JAN1980 gives 86400 + 52200 = 138600.
                        exptradedateS = DateDiff("s", "01JAN1980", exptradedate & " 14:30:00")
                        If exptradedateS <= 0 Then
                            Continue For
                        Else
                            If segCode = eSegment.eNCD Or segCode = eSegment.eBCD Then
                                ' Currency strikes are scaled by 10^7, so 82.5 becomes 825000000.
                                ' Others are scaled by 100, so 1500.25 becomes 150025. CLng rounds
                                ' to the nearest whole number.
                                newclosestExpiryS = CLng(strike * CDbl(10 ^ 7))
                            Else
                                newclosestExpiryS = CLng(strike * CDbl(10 ^ 2))
                            End If
                        End If
                    End If

skipit:
                    ' Cash rows must match a contract row with no expiry and no strike.
                    If segCode = eSegment.eNCM Then
                        If seg = eSegment.eNCM Then
                            ' For NSE cash, the series comes from getBestSeries rather than the
                            ' file.
                            optType = modPublic.getBestSeries(eSegment.eNCM, symbol, "")
                            Dim candidateRows() As DataRow
                            ' Single quotes are doubled so the symbol cannot break the
                            ' DataTable.Select filter.
                            candidateRows = tableContracts.Select("Segment = " & segCode & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND OptType = '" & Replace(optType, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                            If candidateRows.Count <= 0 Then
                                Continue For
                            End If
                        ElseIf seg = eSegment.eBCM Then
                            ' expiry is 0 here only when column 7 was not numeric. Such a symbol
                            ' is tried as eNCM first, then as eBCM.
                            If expiry <= 0 Then
                                Dim candidateRows() As DataRow
                                candidateRows = tableContracts.Select("Segment = " & segCode & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If candidateRows.Count <= 0 Then
                                    segCode = eSegment.eBCM
                                    candidateRows = tableContracts.Select("Segment = " & segCode & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")

                                    If candidateRows.Count <= 0 Then

                                        If InStr("," & failedMatcheCode, "," & symbol & ",") <= 0 Then
                                            failedMatcheCode = failedMatcheCode & symbol & ","

                                            oneLineLog = "BSE Symbol for Code " & expiry & " " & symbol & " Not Found!"

                                            Console.WriteLine(oneLineLog)
                                            MsgBox(oneLineLog, , "Can't Add")
                                        End If
                                        Continue For

                                    End If
                                    ' The token of the first matching contract is used as the
                                    ' expiry value passed to positionAdd.
                                    expiry = candidateRows(0)("Token")
                                End If
                            End If
                        End If

                    End If


                    ' Only rows that resolved to the requested segment are recorded.
                    If segCode = seg Then
                        Dim dealerObj As Object
                        Dim status As Integer
                        status = positionAdd(1, dealercode, segCode, expiry, symbol, exptradedateS, newclosestExpiryS, optType, oiQuantitySell, stpriceSell, contractOIClosestQuantityBuy, _
                        contractOIClosestQuantitySell, 0, "")
                        ' The dealer is collected only when positionAdd returns a positive status
                        ' and the dealer code is in dealerHash.
                        If status > 0 Then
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
                frmMDI.StatusLabelGneral.Text = CStr(linenum + 1) & "/" & count
            Next
        End If


        Dim t1 As DateTime = Now()
        Dim time As TimeSpan = t1.Subtract(t0)
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & time.Hours & ":" & time.Minutes & ":" & time.Seconds & ":" & time.Milliseconds & ":" & "[" & time.Ticks & "]")
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If

    End Sub


End Module
