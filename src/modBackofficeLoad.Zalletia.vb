' Loads a comma-separated back-office position file into the previous-day position table. Each row
' is sorted by its segment column into a cash or derivative instrument, and its code is resolved
' to a symbol through secHash or tableContracts. Its closing quantity is folded into buy or sell
' totals before positionAdd posts it. Dealers whose rows post are collected in affectedDealers.
' Symbols that fail to post can be remapped through a per-file rename table that later rows reuse.
Imports System.IO

Partial Module modBackofficeLoad


    ''' <summary>
    ''' Only rows whose resolved segment equals seg are posted, so each call loads one segment's
    ''' share of the file. affectedDealers receives a dealer once per successful post and can
    ''' therefore hold repeats.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_ZALLETIA(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim dtStartTime As Date = Now()

        ' Zero-based column positions in each comma-split row; the highest used is 15, which is
        ' why rows need at least 16 fields.
        Dim iDealerPos As Integer = 0, iSeg As Integer = 1, iCloseQtyPos As Integer = 8, iClosePricePos As Integer = 9, _
            iBuyQtyPos As Integer = 10, iBuyValuePos As Integer = 12, iSellQtyPos As Integer = 13, iSellValuePos As Integer = 15, _
            iScripCodePos As Integer = 2
        ' Points at the same column as iScripCodePos; derivative rows read their space-separated
        ' contract detail from it.
        Dim iStartPos As Integer = 2

        Dim sellQty As Long, buyQty As Long, sellValue As Double, buyValue As Double
        Dim dealerStr As String, sym As String, symDetail As String, putCall As String
        Dim secSeg As eSegment

        ' openTotalPrice is never assigned below, so positionAdd always receives 0 for it.
        Dim secID As Long = 0, expiry As Long = 0, strikePrice As Double = 0, openTotalPrice As Double = 0, closeTotalPrice As Double = 0
        Dim closeQty As Long = 0, closePrice As Double = 0

        Dim line As String = ""
        ' Comma-terminated list of symbols already reported, so each missing code raises only one
        ' message box per file.
        Dim symNotFound As String = ""
        Dim sErr As String = ""
        Dim lineNum As Integer = 0
        ' Pipe-separated list of original symbols that were remapped, written to the console once
        ' the file is done.
        Dim symChanged As String = ""
        ' Maps an original symbol to the contract symbol that replaced it; it lives only for this
        ' call.
        Dim renamed As New Hashtable
        Dim newSym As String


        Dim Fields() As String
        Dim lines() As String = System.IO.File.ReadAllLines(filename)
        Dim lineCount As Integer = lines.Length

        For i As Integer = 0 To lineCount - 1
            lineNum = i + 1
            line = lines(i)
            Dim f = Split(line, ",")
            ' Rows with fewer than 16 fields, such as short or header lines, are skipped, since
            ' index 15 would not exist.
            If f.Length >= 16 Then
                Dim segType As Object = Trim(UCase(f(iSeg)))
                ' The segment text is upper-cased first, so "Capital" and "equity derivative" both
                ' match; any other row is ignored.
                If segType = "CAPITAL" Or segType Like "*DERIVATIVE*" Then
                    ' Row values are cleared so nothing carries over from the previous row. secSeg
                    ' is not reset, but every branch that reaches posting sets it.
                    secID = 0 : symDetail = "" : expiry = 0 : strikePrice = 0 : putCall = "" : dealerStr = "" : sym = ""
                    buyQty = 0 : buyValue = 0 : sellValue = 0 : sellQty = 0 : closePrice = 0 : closeQty = 0

                    dealerStr = CStr(f(iDealerPos)).Trim
                    sym = CStr(f(iScripCodePos)).Trim
                    ' CLng and CDbl raise on non-numeric text, which ends the whole load rather
                    ' than skipping the row.
                    buyQty = CLng(CStr(f(iBuyQtyPos)).Trim)
                    buyValue = CDbl(CStr(f(iBuyValuePos)).Trim)
                    sellQty = CLng(CStr(f(iSellQtyPos)).Trim)
                    sellValue = CDbl(CStr(f(iSellValuePos)).Trim)
                    closeQty = CLng(CStr(f(iCloseQtyPos)).Trim)
                    closePrice = CDbl(CStr(f(iClosePricePos)).Trim)

                    ' A numeric scrip code in a cash row is treated as a BSE code and looked up in
                    ' secHash under the key "segment,code". A code not found there drops the row.
                    If segType = "CAPITAL" And seg = eSegment.eNCM Then
                        If IsNumeric(sym) Then
                            secID = sym
                            secSeg = eSegment.eBCM
                            Dim sec As security = secHash(secSeg & "," & CLng(sym))
                            If Not sec Is Nothing Then
                                sym = sec.Symbol
                            Else
                                If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                    ' Wrapping both the list and the symbol in commas avoids
                                    ' partial matches: with symNotFound "123,456," the search for
                                    ' ",456," in ",123,456," succeeds, while ",45," does not.
                                    If InStr("," & symNotFound, "," & sym & ",") <= 0 Then
                                        symNotFound &= sym & ","
                                        sErr = "BSE Symbol for Code " & secID & " " & sym & " Not Found!"
                                        Console.WriteLine(sErr)
                                        MsgBox(sErr, , "Can't Add")
                                    End If
                                End If
                                Continue For
                            End If
                        Else
                            ' A non-numeric code is split on spaces and its second token becomes
                            ' the symbol.
                            Fields = Split(sym, " ")
                            sym = Fields(1)
                            secSeg = eSegment.eNCM
                        End If

                    ElseIf segType Like "*DERIVATIVE*" And seg = eSegment.eNFO Then
                        ' A numeric derivative code is looked up first as a BSE derivative and
                        ' then as a BSE cash security; secSeg stays eBFO either way.
                        If IsNumeric(sym) Then
                            secID = CLng(sym)
                            secSeg = eSegment.eBFO
                            Dim sec As security = secHash(secSeg & "," & CLng(sym))
                            If Not sec Is Nothing Then
                                sym = sec.Symbol
                            Else
                                sec = secHash(eSegment.eBCM & "," & CLng(sym))
                                If Not sec Is Nothing Then
                                    sym = sec.Symbol
                                Else
                                    If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                        If InStr("," & symNotFound, "," & sym & ",") <= 0 Then
                                            symNotFound &= sym & ","
                                            sErr = "BSE Symbol for Code " & secID & " " & sym & " Not Found!"
                                            Console.WriteLine(sErr)
                                            MsgBox(sErr, , "Can't Add")
                                        End If
                                    End If
                                    Continue For
                                End If
                            End If
                        Else
                            secSeg = eSegment.eNFO
                        End If
                        ' Currency-derivative symbols move to the matching currency segment, so
                        ' the BSE derivative segment becomes eBCD and the NSE one becomes eNCD.
                        If isCDSymbol(sym) = True Then
                            If secSeg = eSegment.eBFO Then
                                secSeg = eSegment.eBCD
                            Else
                                secSeg = eSegment.eNCD
                            End If
                        End If

                        ' The detail is read as symbol, expiry date, option type and strike, each
                        ' token optional, from left to right.
                        symDetail = CStr(f(iStartPos)).Trim
                        Dim fields1() As String = Split(symDetail, " ")

                        If UBound(fields1) >= 0 Then
                            sym = fields1(0)
                        End If
                        If UBound(fields1) >= 1 Then
                            ' Expiry is stored as whole seconds from EPOCH_DATE to 14:30:00 on the
                            ' given date.
                            expiry = DateDiff("s", EPOCH_DATE, (fields1(1).Trim & " 14:30:00"))
                        End If
                        If UBound(fields1) >= 2 Then
                            putCall = fields1(2).Trim
                        End If
                        If UBound(fields1) >= 3 Then
                            If secSeg = eSegment.eNCD Or secSeg = eSegment.eBCD Then
                                ' Currency strikes are scaled by 10^7 and others by 100, so "72.5"
                                ' becomes 725000000 for a currency option and "18000" becomes
                                ' 1800000 otherwise.
                                strikePrice = CDbl(fields1(3).Trim) * 10 ^ 7
                            Else
                                strikePrice = CDbl(fields1(3).Trim) * 100
                            End If
                        End If

                    Else
                        Continue For
                    End If
                    ' NSE cash symbols must exist in tableContracts as non-expiring, zero-strike
                    ' contracts, or the row is dropped. Single quotes are doubled so the symbol is
                    ' safe inside the filter string.
                    If secSeg = eSegment.eNCM Then
                        If seg = eSegment.eNCM Then
                            ' A hyphenated symbol such as "ABC-XY" is split: "ABC" becomes the
                            ' symbol and "XY" goes into putCall, which must match the contract's
                            ' OptType.
                            If InStr(sym, "-") > 0 Then
                                Fields = Split(sym, "-")
                                sym = Fields(0)
                                putCall = Fields(1)
                                Dim rows() As DataRow = tableContracts.Select("Segment = " & secSeg & " AND Symbol = '" & sym.Replace("'", "''") & "' AND OptType = '" & putCall.Replace("'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then
                                    Continue For
                                End If
                            Else
                                Dim rows() As DataRow = tableContracts.Select("Segment = " & secSeg & " AND Symbol = '" & sym.Replace("'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then
                                    Continue For
                                End If
                            End If
                        Else
                            If seg = eSegment.eBCM AndAlso secID <= 0 Then
                                Dim rows() As DataRow = tableContracts.Select("Segment = " & secSeg & " AND Symbol = '" & sym.Replace("'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then
                                    secSeg = eSegment.eBCM
                                    Dim fields1() As String = Split(sym, " ")
                                    ' When the exact BSE cash symbol is absent, the first contract
                                    ' whose symbol starts with the first word is used, and its
                                    ' Token becomes secID.
                                    Dim rows1() As DataRow = tableContracts.Select("Segment = " & secSeg & " AND Symbol like '" & fields1(0).Replace("'", "''") & "%' AND Expiry <= 0 AND Strike <= 0")
                                    If rows1.Count <= 0 Then
                                        If InStr("," & symNotFound, "," & sym & ",") <= 0 Then
                                            symNotFound &= sym & ","
                                            sErr = "BSE Symbol for Code " & secID & " " & sym & " Not Found!"
                                            Console.WriteLine(sErr)
                                            MsgBox(sErr, , "Can't Add")
                                        End If
                                        Continue For
                                    End If
                                    secID = CLng(rows1(0)("Token"))
                                End If
                            End If
                        End If
                    End If


                    ' Closing quantity is added to the buy side when positive and to the sell side
                    ' when negative. For example, closeQty -50 at closePrice 200 adds 50 to
                    ' sellQty and 10000 to sellValue.
                    If secSeg = seg Then
                        If closeQty > 0 Then
                            buyQty += closeQty
                            buyValue += (closeQty * closePrice)
                        ElseIf closeQty < 0 Then
                            sellQty += Math.Abs(closeQty)
                            sellValue += (Math.Abs(closeQty) * closePrice)
                        End If
                        ' A symbol remapped on an earlier row is renamed before its first post, so
                        ' the failed-then-retry path is only taken once per symbol.
                        If renamed.Contains(sym) Then
                            sym = renamed(sym)
                        End If


                        ' A result above 0 counts as a successful post. Only then is the dealer
                        ' looked up in modFeeder.dealerHash and added when found.
                        Dim nRes As Integer = positionAdd(ePosTable.ePrev, dealerStr, secSeg, secID, sym, expiry, strikePrice, putCall, buyQty, buyValue, sellQty, sellValue, openTotalPrice, sErr)
                        If nRes > 0 Then
                            Dim newDealer As clsDealer = modFeeder.dealerHash(dealerStr)
                            If Not newDealer Is Nothing Then
                                affectedDealers.Add(newDealer)
                            End If
                        Else
                            ' If posting fails, symbols of 8 or more characters are retried
                            ' against the first contract whose symbol starts with them. The
                            ' mapping is kept in renamed, so later rows are renamed before their
                            ' first post.
                            newSym = sym
                            ' Shorter symbols get no retry, since matching by prefix would be too
                            ' loose for them.
                            If sym.Length >= 8 Then
                                ' The rename table is checked here as well as before posting, so a
                                ' symbol already mapped is not searched again.
                                If renamed.Contains(sym) Then
                                    sym = renamed(sym)
                                Else
                                    ' The lookup covers all non-option contracts in the resolved
                                    ' segment, taking the first row whose symbol starts with the
                                    ' failed one.
                                    Dim rowSM() As DataRow = tableContracts.Select("Segment = " & secSeg & " and Strike <= 0 AND Symbol like '" & sym.Replace("'", "''") & "%'")
                                    If rowSM.Length > 0 Then
                                        If sym <> rowSM(0)("Symbol") Then
                                            If Not renamed.Contains(sym) Then
                                                renamed.Add(sym, rowSM(0)("Symbol"))
                                            End If
                                            If Not symChanged.Contains(sym) Then
                                                symChanged &= sym & "|"
                                            End If
                                            sym = rowSM(0)("Symbol")
                                        End If
                                    End If
                                End If
                                ' The retry runs only when the symbol actually changed; a repeated
                                ' post under the same name would fail the same way.
                                If newSym <> sym Then
                                    Dim nRes1 As Integer = positionAdd(ePosTable.ePrev, dealerStr, secSeg, secID, sym, expiry, strikePrice, putCall, buyQty, buyValue, sellQty, sellValue, openTotalPrice, sErr)
                                    If nRes1 > 0 Then
                                        Dim newDealer As clsDealer = modFeeder.dealerHash(dealerStr)
                                        If Not newDealer Is Nothing Then
                                            affectedDealers.Add(newDealer)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End If
            ' Progress is written to the status label on every line. The strip is only repainted
            ' every 200 lines, which keeps redrawing from dominating large files.
            frmMDI.StatusLabelGneral.Text = lineNum & " / " & lineCount
            If lineNum Mod 200 = 0 Then
                frmMDI.StatusStrip.Refresh()
            End If
        Next
        ' Remapped symbols are logged together after the loop instead of once per row.
        If symChanged <> "" Then
            Console.WriteLine(symChanged)
        End If

        Dim fileEndTime As Date = Now()

        Dim ts As TimeSpan = fileEndTime.Subtract(dtStartTime)


        ' Elapsed time is logged as hours, minutes, seconds and milliseconds, followed by the raw
        ' tick count.
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & ts.Hours & ":" & ts.Minutes & ":" & ts.Seconds & ":" & ts.Milliseconds & ":[" & ts.Ticks & "]")
        ' The completion message box appears only when the mypc flag is set.
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If


    End Sub

End Module
