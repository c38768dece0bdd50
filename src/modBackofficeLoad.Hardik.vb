' Loads a comma-separated back-office positions file and turns each qualifying row into a
' previous-day position for the requested segment through positionAdd. Rows are kept by their
' scrip-type column and resolved in one of two ways: numeric codes are looked up as tokens in
' secHash, and text symbols are checked against tableContracts. Derivative rows have their
' contract text split into symbol, expiry, option type and strike. The previous quantity is folded
' into today's buy or sell side before posting. Symbols that positionAdd rejects may be retried
' under a longer matching contract symbol, and that mapping is reused for later rows in the same
' call.
Imports System.IO

Partial Module modBackofficeLoad

    ''' <summary>
    ''' seg decides which rows are used: capital rows are handled only when seg is eNCM, and
    ''' derivative or expense rows only when seg is eNFO. affectedDealers gets one Add for every row
    ''' that posts, with no duplicate check, so the same dealer can appear more than once.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_HARDIK_890(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))

        Dim nowTime As DateTime = Now
        Dim i As Integer

        ' Indexes are zero-based positions in the comma-split row. codeIndex and contractIndex
        ' both point at column 7, so one field is read as the code for capital rows and as the
        ' contract text for derivative rows.
        Dim clientCodeIndex As Integer = 0
        Dim scripIndex As Integer = 5
        Dim prevQtyIndex As Integer = 13
        Dim prevPriceIndex As Integer = 14
        Dim buyQtyIndex As Integer = 15
        Dim buyAmtIndex As Integer = 17
        Dim sellQtyIndex As Integer = 18
        Dim sellAmtIndex As Integer = 20
        Dim codeIndex As Integer = 7
        Dim contractIndex As Integer = 7

        Dim token As Long = 0
        Dim expiry As Long = 0
        Dim strike As Double = 0.0
        ' buyRate is never assigned again, so positionAdd always receives 0 for it here.
        Dim buyRate As Double = 0.0
        ' addPrevious is never changed, so the previous quantity and price columns (13 and 14) are
        ' always read and folded in.
        Dim addPrevious As Boolean = True

        Dim prevQty As Long = 0
        Dim prevPrice As Double = 0.0

        Dim currentSeg As eSegment

        Dim rowFields As Object
        Dim scripType As Object

        Dim line As String = ""
        ' Holds a comma-terminated list of codes already reported, so each missing code raises at
        ' most one message box per call.
        Dim notFoundStr As String = ""
        Dim msg As String = ""
        Dim currentrow As Integer = 0
        Dim renamedstr As String = ""
        ' Maps a symbol that positionAdd rejected to the first tableContracts symbol that begins
        ' with it. It lives only for this call.
        Dim renamed As New Hashtable

        Dim clientCode As String
        Dim contractText As String
        Dim lines() As String
        Dim optiontype As String
        Dim buyQty As Long
        Dim buyValue As Double
        Dim sellQty As Long
        Dim sellValue As Double
        Dim code As String

        Dim fields1() As String

        lines = System.IO.File.ReadAllLines(filename)
        Dim lineCount As Integer = lines.Length
        For i = 0 To lineCount - 1
            currentrow = i + 1
            line = lines(i)
            rowFields = Split(line, ",")
            ' Rows with fewer than 16 fields are skipped without a message, but the status label
            ' is still updated.
            If rowFields.Length >= 16 Then
                scripType = rowFields(scripIndex)
                scripType = Trim(UCase(scripType))
                ' After trimming and upper-casing, a row is kept only if the type is exactly
                ' CAPITAL, contains DERIVATIVE, or starts with EXPENSES.
                If Not CBool(scripType = "CAPITAL" Or scripType Like "*DERIVATIVE*" Or scripType Like "EXPENSES*") Then
                    Continue For
                End If

                ' Every per-row value is reset so a field left unset on this row cannot carry over
                ' from the previous one.
                token = 0
                contractText = ""
                expiry = 0
                strike = 0.0
                optiontype = ""
                clientCode = ""
                code = ""
                buyQty = 0
                buyValue = 0.0
                sellValue = 0.0
                sellQty = 0
                prevPrice = 0.0
                prevQty = 0

                clientCode = rowFields(clientCodeIndex).Trim
                code = rowFields(codeIndex).Trim

                ' rowFields is an Object, so these are late-bound conversions from the trimmed
                ' text into Long and Double.
                buyQty = rowFields(buyQtyIndex).Trim
                buyValue = rowFields(buyAmtIndex).Trim
                sellQty = rowFields(sellQtyIndex).Trim
                sellValue = rowFields(sellAmtIndex).Trim

                If addPrevious Then
                    prevQty = rowFields(prevQtyIndex).Trim
                    prevPrice = rowFields(prevPriceIndex).Trim
                End If

                ' A numeric capital code is treated as a BSE cash token and looked up in secHash
                ' under the key "segment,token". A hit replaces the code with that security's
                ' symbol.
                If scripType = "CAPITAL" And seg = eSegment.eNCM Then
                    If (IsNumeric(code)) Then
                        token = CLng(code)
                        currentSeg = eSegment.eBCM
                        Dim sec As Object = secHash(currentSeg & "," & CLng(code))
                        If sec IsNot Nothing Then
                            code = CType(sec, security).Symbol
                        Else
                            If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                If InStr("," & notFoundStr, "," & code & ",") <= 0 Then
                                    notFoundStr = notFoundStr & code & ","
                                    msg = "BSE Symbol for Code " & token & " " & code & " Not Found!"
                                    Console.WriteLine(msg)
                                    MsgBox(msg, MsgBoxStyle.OkOnly, "Can't Add")
                                End If
                            End If
                            Continue For
                        End If
                    Else
                        currentSeg = eSegment.eNCM
                        ' A text code containing a space is tried first by its second word as an
                        ' NSE cash symbol, falling back to the first word. For example, "ABC XYZ"
                        ' becomes XYZ if that contract exists, otherwise ABC.
                        fields1 = Split(code, " ")
                        If fields1.Length > 1 Then
                            code = fields1(1)
                            Dim rows() As DataRow = tableContracts.Select("Segment = " & currentSeg & " AND Symbol = '" & code & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                code = fields1(0)
                            End If
                        Else
                            code = fields1(0)
                        End If
                    End If
                ElseIf scripType Like "*DERIVATIVE*" And seg = eSegment.eNFO Then
                    ' A numeric derivative code is looked up as a BSE F&O token first and then as
                    ' a BSE currency token. If neither is found, the row is skipped.
                    If (IsNumeric(code)) Then
                        token = CLng(code)
                        currentSeg = eSegment.eBFO

                        Dim sec As Object = secHash(currentSeg & "," & CLng(code))
                        If sec IsNot Nothing Then
                            code = CType(sec, security).Symbol
                        Else
                            sec = secHash(eSegment.eBCD & "," & CLng(code))
                            If sec IsNot Nothing Then
                                code = CType(sec, security).Symbol
                            Else
                                If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                    If InStr("," & notFoundStr, "," & code & ",") <= 0 Then
                                        notFoundStr = notFoundStr & code & ","
                                        msg = "BSE Symbol for Code " & token & " " & code & " Not Found!"
                                        Console.WriteLine(msg)
                                        MsgBox(msg, MsgBoxStyle.OkOnly, "Can't Add")
                                    End If
                                End If
                                Continue For
                            End If
                        End If

                    Else
                        currentSeg = eSegment.eNFO

                    End If
                    ' Currency symbols are moved to the currency-derivative segment on the same
                    ' exchange that was resolved above.
                    If isCDSymbol(code) Then
                        If currentSeg = eSegment.eBFO Then
                            currentSeg = eSegment.eBCD
                        Else
                            currentSeg = eSegment.eNCD
                        End If
                    End If

                    ' The contract text is split on spaces as symbol, expiry date, option type and
                    ' strike. The first word replaces any symbol resolved above. The expiry
                    ' becomes the number of seconds from EPOCH_DATE to that date at 14:30.
                    contractText = rowFields(contractIndex).Trim
                    fields1 = Split(contractText, " ")
                    If UBound(fields1) >= 0 Then
                        code = fields1(0)
                    End If
                    If UBound(fields1) >= 1 Then
                        expiry = DateDiff("s", EPOCH_DATE, fields1(1).Trim() & " 14:30:00")
                    End If
                    If UBound(fields1) >= 2 Then
                        optiontype = fields1(2).Trim()
                    End If
                    ' Currency strikes are scaled by 10^7 and others by 100. For example, 250.5
                    ' becomes 25050, and a currency strike of 82.25 becomes 822500000.
                    If UBound(fields1) >= 3 Then
                        If currentSeg = eSegment.eNCD Or currentSeg = eSegment.eBCD Then
                            strike = CDbl(fields1(3).Trim()) * (10 ^ 7)
                        Else
                            strike = CDbl(fields1(3).Trim()) * 100
                        End If
                    End If
                ElseIf scripType Like "EXPENSES*" And seg = eSegment.eNFO Then
                    ' Expense rows are booked against NIFTY with an EPOCH_DATE expiry and no
                    ' strike. Both quantities are forced to 1 while the row's amounts are kept.
                    currentSeg = eSegment.eNFO
                    code = "NIFTY"
                    expiry = DateDiff("s", EPOCH_DATE, EPOCH_DATE & " 14:30:00")
                    strike = 0
                    optiontype = ""
                    buyQty = 1
                    sellQty = 1
                Else
                    Continue For
                End If

                ' An NSE cash symbol is posted only if tableContracts holds a matching contract
                ' with no expiry or strike. A hyphenated code such as "ABC-EQ" is matched on both
                ' parts, ABC as the symbol and EQ as OptType.
                If currentSeg = eSegment.eNCM Then
                    If (seg = eSegment.eNCM) Then


                        If (InStr(code, "-") > 0) Then
                            Dim tmpstocks() As String = Split(code, "-")
                            code = tmpstocks(0)
                            optiontype = tmpstocks(1)
                            Dim rows() As DataRow = tableContracts.Select("Segment = " & currentSeg & " AND Symbol = '" & code & "' AND OptType = '" & optiontype & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                Continue For
                            End If
                        Else
                            Dim rows() As DataRow = tableContracts.Select("Segment = " & currentSeg & " AND Symbol = '" & code & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                Continue For
                            End If
                        End If


                    ElseIf seg = eSegment.eBCM Then
                        If token <= 0 Then
                            Dim rows() As DataRow = tableContracts.Select("Segment = " & currentSeg & " AND Symbol = '" & code & "' AND Expiry <= 0 AND Strike <= 0")
                            If rows.Count <= 0 Then
                                currentSeg = eSegment.eBCM
                                Dim tmpstocks() As String
                                tmpstocks = Split(code, " ")
                                rows = tableContracts.Select("Segment = " & currentSeg & " AND " & "Symbol like '" & tmpstocks(0) & "%' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then
                                    If InStr("," & notFoundStr, "," & code & ",") <= 0 Then
                                        notFoundStr = notFoundStr & code & ","
                                        msg = "BSE Symbol for Code " & token & " " & code & " Not Found!"
                                        Console.WriteLine(msg)
                                        MsgBox(msg, MsgBoxStyle.OkOnly, "Can't Add")
                                    End If
                                    Continue For
                                Else
                                    token = rows(0)("Token")
                                End If
                            End If
                        End If
                    End If
                End If

                ' Only rows whose resolved segment equals seg are posted. For instance, a capital
                ' row resolved to eBCM while seg is eNCM is dropped here, as are derivative rows
                ' moved to eBFO, eBCD or eNCD while seg is eNFO.
                If currentSeg = seg Then
                    ' The previous-day quantity is folded into today's side at the previous price.
                    ' Example: prevQty 100 at 50 adds 100 to buyQty and 5000 to buyValue; prevQty
                    ' -40 at 25 adds 40 to sellQty and 1000 to sellValue.
                    If (addPrevious) Then
                        If prevQty > 0 Then
                            buyQty = buyQty + prevQty
                            buyValue = buyValue + (prevQty * prevPrice)
                        ElseIf prevQty < 0 Then
                            sellQty = sellQty + Math.Abs(prevQty)
                            sellValue = sellValue + (Math.Abs(prevQty) * prevPrice)
                        End If
                    End If
                    ' A rename learned on an earlier row is applied before the first positionAdd
                    ' attempt, so the retry below is not needed again for that symbol.
                    If renamed.Contains(code) Then ' changedsymbol
                        code = CType(renamed(code), String)
                    End If
                    ' A result above 0 counts as posted, and the dealer is then found by client
                    ' code in dealerHash.
                    Dim pa As Integer = positionAdd(ePosTable.ePrev, clientCode, currentSeg, token, code, expiry, strike, optiontype, buyQty, buyValue, sellQty, sellValue, buyRate, msg)
                    If pa > 0 Then
                        Dim dealerObj As Object = dealerHash(clientCode)
                        If dealerObj IsNot Nothing Then
                            affectedDealers.Add(CType(dealerObj, clsDealer))
                        End If
                    Else
                        ' The retry applies only to codes of 8 or more characters. The first
                        ' contract in the segment with no strike whose symbol starts with the code
                        ' is taken. For example, a rejected "ABCDEFGH" matching "ABCDEFGHIJ" is
                        ' recorded in renamed and posted again under the longer symbol.
                        Dim tmpstr = code
                        If code.Length >= 8 Then
                            If (renamed.Contains(code)) Then
                                code = CStr(renamed(code))
                            Else
                                Dim rows() As DataRow = tableContracts.Select("Segment = " & currentSeg & " and Strike <= 0 AND Symbol like '" & code & "%'")
                                If (rows.Length > 0) Then
                                    If code <> rows(0)("Symbol") Then
                                        If (Not renamed.Contains(code)) Then
                                            renamed.Add(code, rows(0)("Symbol"))
                                        End If
                                        If Not renamedstr.Contains(code) Then
                                            renamedstr = renamedstr & code & "|"
                                        End If
                                        code = CStr(rows(0)("Symbol"))
                                    End If
                                End If
                            End If
                            ' A second positionAdd is made only when the symbol actually changed,
                            ' so an unmatched code is not posted twice.
                            If tmpstr <> code Then
                                Dim pa2 As Integer = positionAdd(ePosTable.ePrev, clientCode, currentSeg, token, code, expiry, strike, optiontype, buyQty, buyValue, sellQty, sellValue, buyRate, msg)
                                If pa2 > 0 Then
                                    Dim dealerObj2 As Object = dealerHash(clientCode)
                                    If dealerObj2 IsNot Nothing Then
                                        affectedDealers.Add(CType(dealerObj2, clsDealer))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The label is updated for every line, but the strip is repainted only every 200
            ' lines, such as rows 200 and 400.
            frmMDI.StatusLabelGneral.Text = currentrow & " / " & lineCount
            If currentrow Mod 200 = 0 Then
                frmMDI.StatusStrip.Refresh()
            End If
        Next i

        ' Lists, separated by pipes, each original symbol that was remapped during this load.
        If renamedstr <> "" Then
            Console.WriteLine(renamedstr)
        End If

        Dim tf As DateTime = Now()
        Dim tempts As TimeSpan = tf.Subtract(nowTime)

        ' Logs the elapsed load time as hours:minutes:seconds:milliseconds, followed by the raw
        ' tick count.
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & tempts.Hours & ":" & tempts.Minutes & ":" & tempts.Seconds & ":" & tempts.Milliseconds & ":[" & tempts.Ticks & "]")

        ' The completion message box appears only when the mypc flag is set.
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If

    End Sub

End Module
