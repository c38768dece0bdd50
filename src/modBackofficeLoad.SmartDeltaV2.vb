' Loads a back-office position CSV into the previous-day position table for one segment, and adds
' each dealer whose position is added to affectedDealers. Each 20-field line is filtered by market
' segment, and its instrument text is split into symbol, expiry, strike and option type.
' Quantities and prices are then folded together, and numeric exchange codes are resolved to
' symbols through secHash. Each row is classed as cash, futures/options or currency, and cash
' symbols are checked against tableContracts. Only rows whose final segment equals seg reach
' positionAdd. Progress goes to the main form's status label, and codes that cannot be resolved
' are reported once each per load.
Imports RMS.modFeeder
Imports RMS.modPublic
Imports System.IO

Partial Module modBackofficeLoad
    Public Sub LoadBackOfficeCSV_SMARTDELTAv2(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))

        ' Holds the security found in secHash for a numeric exchange code; its Symbol replaces the
        ' code.
        Dim a As Security

        ' Start and end times, used only for the elapsed-time line written to the console at the
        ' end.
        Dim t1, t2 As DateTime
        Dim dtrow() As DataRow

        Dim dealercode As String
        Dim instrumentName As String
        Dim symbol As String
        Dim scName As String
        Dim MktSeg As String
        Dim sg As eSegment
        Dim strike As Double
        Dim lngStrike As Long
        Dim expiryText As String
        Dim buyQty As Long
        Dim buyPrice As Double
        Dim sellQty As Long
        Dim sellPrice As Double
        Dim netQty As Long
        Dim netPrice As Double
        Dim fields() As String

        t1 = Now

        'Load the Headers
        Dim dealerCol, mktSegCol, instrumentCol As Integer
        Dim netQtyCol, netPriceCol, buyQtyCol, buyPriceCol, sellQtyCol, sellPriceCol As Integer
        ' These are zero-based column indexes into the split row.
        dealerCol = 1
        mktSegCol = 2
        instrumentCol = 3
        netQtyCol = 4
        ' Each price sits two columns after its quantity; the columns in between are not read.
        netPriceCol = 6
        buyQtyCol = 7
        buyPriceCol = 9
        sellQtyCol = 10
        sellPriceCol = 12

        'Variables        
        Dim scrpid As Long
        Dim optType As String
        Dim expiry As Long
        ' Total line count, shown as the denominator of the progress label.
        Dim Lngrw_Cnt As Integer

        scrpid = 0
        expiry = 0
        strike = 0
        lngStrike = 0
        buyQty = 0
        sellQty = 0
        buyPrice = 0
        sellPrice = 0
        netQty = 0
        netPrice = 0

        Dim rowVal As String = ""
        Dim errstr As String = ""
        Dim cline As String = ""

        ' The whole file is read at once. A header line is dropped by the segment filter below
        ' unless its segment column holds one of the accepted names.
        Dim contents() As String = IO.File.ReadAllLines(filename)

        If contents.Length > 0 Then

            Lngrw_Cnt = contents.Length
            For r As Integer = 0 To contents.Length - 1
                rowVal = contents(r)
                fields = Split(rowVal, ",")

                ' Lines with any other field count are skipped silently but still advance the
                ' progress label. Twenty fields also cover the highest column read, sellQtyCol + 5
                ' = 15.
                If fields.Length = 20 Then
                    ' The row variables are declared outside the loop, so they are reset here.
                    ' Without this, a one-token cash name would inherit scName or expiry from the
                    ' previous row and be routed as a derivative.
                    scrpid = 0
                    expiryText = ""
                    scName = ""
                    expiry = 0
                    strike = 0
                    lngStrike = 0
                    optType = ""
                    dealercode = ""
                    symbol = ""
                    buyQty = 0
                    buyPrice = 0
                    sellPrice = 0
                    sellQty = 0

                    MktSeg = fields(mktSegCol).Trim
                    ' Only these three segment names pass. Every other line is skipped before any
                    ' parsing.
                    If MktSeg <> "NSE_CASH" And MktSeg <> "BSE_CASH" And MktSeg <> "NSE_FNO" Then
                        Continue For
                    End If

                    dealercode = fields(dealerCol).Trim
                    'Exchange Code
                    instrumentName = fields(instrumentCol).Trim

                    ' Splitting is on single spaces, so doubled spaces change the token count. One
                    ' token is a cash symbol or code. With three tokens the first is ignored, the
                    ' second is the symbol and the third the expiry. With five tokens they are
                    ' option type, symbol, expiry and strike. Any other count is skipped.
                    Dim iNames() As String = instrumentName.Split(" ")
                    If iNames.Length = 1 Then
                        symbol = iNames(0)
                    ElseIf iNames.Length = 2 Then
                        symbol = iNames(0)
                        ' A two-token name sets scName but no expiry, so the row is later dropped
                        ' at the expiry check unless the no-quantity case below rewrites it.
                        scName = iNames(1)
                    ElseIf iNames.Length = 3 Then
                        symbol = iNames(1)
                        scName = symbol
                        expiryText = iNames(2)
                    ElseIf iNames.Length = 5 Then
                        symbol = iNames(2)
                        scName = symbol
                        expiryText = iNames(3)
                        strike = iNames(4)
                        optType = iNames(1)
                    Else
                        Continue For
                    End If

                    ' A non-numeric buy quantity leaves buyQty and buyPrice at zero. The sell side
                    ' below works the same way.
                    If IsNumeric(fields(buyQtyCol).Trim) Then
                        buyQty = fields(buyQtyCol).Trim
                        buyPrice = fields(buyPriceCol).Trim

                    End If

                    If IsNumeric(fields(sellQtyCol).Trim) Then
                        sellQty = fields(sellQtyCol).Trim
                        sellPrice = fields(sellPriceCol).Trim

                    End If
                    netQty = fields(netQtyCol).Trim
                    netPrice = fields(netPriceCol).Trim

                    ' The net position is added to the side its sign points to. A net quantity of
                    ' -50 with net price P adds 50 to sellQty and -P to sellPrice, and a net of
                    ' +50 adds 50 to buyQty and P to buyPrice.
                    If netQty < 0 Then
                        sellQty += (-1.0 * netQty)
                        sellPrice += (-1 * netPrice)
                    ElseIf netQty > 0 Then
                        buyQty += netQty
                        buyPrice += netPrice
                    End If
                    ' A row with neither a numeric buy quantity nor a numeric sell quantity is
                    ' booked as NIFTY, with today as the expiry so the date check below passes. It
                    ' gets one lot on each side and the absolute value of the column five after the
                    ' sell quantity as the buy price.
                    If Not IsNumeric(fields(buyQtyCol).Trim) And Not IsNumeric(fields(sellQtyCol).Trim) Then
                        'This is running OUR id without qty
                        symbol = "NIFTY"
                        scName = symbol
                        expiryText = Today
                        buyQty = 1
                        sellQty = 1
                        buyPrice = fields(sellQtyCol + 5)
                        buyPrice = Math.Abs(buyPrice)
                        sellPrice = 0
                    End If
                    ' An empty scName means a cash row. A set scName with no expiry is skipped.
                    ' Everything else is treated as a derivative.
                    If scName = "" Then
                        'Cash
                        If IsNumeric(symbol) Then
                            scrpid = symbol
                            sg = eSegment.eBCM
                            ' secHash keys are the segment value and the numeric code joined by a
                            ' comma.
                            a = secHash(sg & "," & CLng(symbol))
                            If a IsNot Nothing Then
                                symbol = a.Symbol
                            Else
                                ' A missing code is reported only when loading a BSE segment, but
                                ' the row is skipped in every case.
                                If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                    ' errstr is a comma-terminated list of codes already reported.
                                    ' With errstr "500325," the search for ",500325," in
                                    ' ",500325," matches, so each code raises one message per
                                    ' load.
                                    If InStr("," & errstr, "," & symbol & ",") <= 0 Then
                                        errstr += symbol & ","
                                        cline = "BSE Symbol for Code " & scrpid & " " & symbol & " Not Found!"
                                        Console.WriteLine(cline)
                                        MsgBox(cline, , "Can't Add")

                                    End If
                                End If
                                Continue For
                            End If
                        Else
                            sg = eSegment.eNCM
                        End If
                    ElseIf expiryText = "" Then
                        Continue For
                    Else
                        'FNO
                        If IsNumeric(symbol) Then
                            ' A numeric derivative code is looked up as BSE first and then as NSE.
                            ' The segment stays eBFO even when only the NSE entry is found.
                            scrpid = symbol
                            sg = eSegment.eBFO
                            a = secHash(sg & "," & CLng(symbol))
                            If a IsNot Nothing Then
                                symbol = a.Symbol
                            Else
                                a = secHash(eSegment.eNFO & "," & CLng(symbol))
                                If a IsNot Nothing Then
                                    symbol = a.Symbol
                                Else
                                    If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                        If InStr("," & errstr, "," & symbol & ",") <= 0 Then
                                            errstr += symbol & ","
                                            cline = "BSE Symbol for Code " & scrpid & " " & symbol & " Not Found!"
                                            Console.WriteLine(cline)
                                            MsgBox(cline, , "Can't Add")

                                        End If
                                    End If
                                    Continue For
                                End If
                            End If
                        Else
                            sg = eSegment.eNFO
                        End If
                        ' Currency symbols move from the equity derivative segment to the matching
                        ' currency segment of the same exchange.
                        If modPublic.isCDSymbol(symbol) Then 'This is OK
                            If sg = RMS.eSegment.eBFO Then
                                sg = eSegment.eBCD
                            Else
                                sg = eSegment.eNCD
                            End If
                        End If

                        'Expiry
                        If Not IsDate(expiryText) Then
                            Continue For
                        End If
                        ' Expiry is stored as seconds from EPOCH_DATE to 14:30 on the expiry day.
                        ' A result of zero or less skips the row.
                        expiry = DateDiff("s", EPOCH_DATE, expiryText & " 14:30:00")
                        If expiry <= 0 Then
                            Continue For
                        End If
                        If sg = eSegment.eNCD Or sg = eSegment.eBCD Then
                            ' Currency strikes are scaled by 10,000,000 and others by 100, so 82.5
                            ' becomes 825000000 and 17500 becomes 1750000.
                            lngStrike = strike * 10000000
                        Else
                            lngStrike = strike * 100
                        End If
                    End If
                    ' Cash rows are only checked against the contract table; lngStrike and expiry
                    ' stay zero.
                    If sg = eSegment.eNCM Then
                        If seg = eSegment.eNCM Then
                            ' For NSE cash, the option-type column holds the series returned by
                            ' getBestSeries, and a contract with that series must exist, or the
                            ' row is skipped.
                            optType = modPublic.getBestSeries(eSegment.eNCM, symbol, "")
                            dtrow = tableContracts.Select("Segment = " & sg & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND OptType = '" & Replace(optType, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                            If dtrow.Count <= 0 Then
                                Continue For
                            End If
                        ElseIf seg = eSegment.eBCM Then
                            ' A BSE cash row given by name is looked up as NSE first. If it is
                            ' found there, sg stays eNCM and the segment test below drops the row.
                            ' Only a BSE match switches sg to eBCM and takes its Token as scrpid.
                            If scrpid <= 0 Then
                                dtrow = tableContracts.Select("Segment = " & sg & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If dtrow.Count <= 0 Then
                                    sg = eSegment.eBCM
                                    dtrow = tableContracts.Select("Segment = " & sg & " AND Symbol = '" & Replace(symbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                    If dtrow.Count <= 0 Then
                                        If InStr("," & errstr, "," & symbol & ",") <= 0 Then
                                            errstr += symbol & ","
                                            cline = "BSE Symbol for Code " & scrpid & " " & symbol & " Not Found!"
                                            Console.WriteLine(cline)
                                            MsgBox(cline, , "Can't Add")
                                        End If
                                        Continue For
                                    End If
                                    scrpid = dtrow(0)("Token")
                                End If
                            End If
                        End If
                    End If
                    ' Rows resolved to any segment other than the one being loaded are discarded
                    ' here. The dealer is appended once for each added row, so the list can repeat
                    ' a dealer.
                    If sg = seg Then
                        If modPublic.positionAdd(ePosTable.ePrev, dealercode, sg, scrpid, symbol, expiry, lngStrike, optType, buyQty, buyPrice, sellQty, sellPrice, 0, "") > 0 Then
                            Dim d As clsDealer = dealerHash.Item(dealercode)
                            If d IsNot Nothing Then
                                affectedDealers.Add(d)
                            End If

                        End If
                    End If

                    ' Together with the update after every line below, the label shows the count
                    ' of lines processed out of the file's total.
                    If (r + 1) Mod 500 = 0 Then
                        frmMDI.StatusLabelGneral.Text = r + 1 & "/" & Lngrw_Cnt
                        frmMDI.Refresh()
                    End If

                End If
                frmMDI.StatusLabelGneral.Text = r + 1 & "/" & Lngrw_Cnt
                frmMDI.Refresh()
            Next


        End If
        t2 = Now
        Dim ss As TimeSpan = t2.Subtract(t1)
        ' Elapsed time is written as hours, minutes, seconds, milliseconds and raw ticks.
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & ss.Hours & ":" & ss.Minutes & ":" & ss.Seconds & ":" & ss.Milliseconds & ":[" & ss.Ticks & "]")
        ' The completion message box appears only when mypc is set.
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If

    End Sub
End Module
