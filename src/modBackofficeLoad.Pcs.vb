' Loads a back-office CSV of positions into the previous-position table for one requested segment.
' Each line is split on commas and kept only if its segment column reads CAPITAL or contains
' DERIVATIVE. A kept line is then mapped to a segment, token, symbol, expiry, option type and
' strike using secHash, isCDSymbol and tableContracts. Only rows whose derived segment equals the
' requested one reach positionAdd, and the dealers of rows it accepts are appended to the caller's
' affectedDealers list. Unknown symbols are reported once each by console and message box, while
' positionAdd errors are gathered and shown together after the whole file is read.
Partial Module modBackofficeLoad
    ''' <summary>
    ''' Dealers are only ever appended to affectedDealers, so the caller must pass an existing list.
    ''' Numeric columns go through CLng and CDbl without checks, so text they cannot convert raises
    ''' an exception out of this method.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_PCS(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim timeBegin As DateTime
        Dim timeEnd As DateTime
        Dim timeSpan As TimeSpan

        timeBegin = Now
        Dim strLine As String

        Dim colPartyCode As Integer
        Dim colSegment As Integer
        Dim colAdjPrice As Integer
        Dim colAdjQty As Integer
        Dim colBuyQty As Integer
        Dim colBuyAmt As Integer
        Dim colSellQty As Integer
        Dim colSellAmt As Integer
        Dim colDescription As Integer
        Dim colRate As Integer
        Dim colBSERate As Integer
        Dim colScrip As Integer
        Dim strDescription As String
        Dim strPartyCode As String
        Dim rowFields As Object
        Dim Token As Long = 0
        Dim lineSeg As eSegment

        Dim dtExpDt As Date
        Dim bseExpDt As Date
        Dim newExpDt As Long
        Dim dblStrike As Double
        Dim strOptType As String
        Dim strsymbol As String
        Dim dblRate As Double
        Dim newBuyQty As Long
        Dim newSellQty As Long
        Dim newBuyAmt As Double
        Dim newSellAmt As Double
        Dim strMsg As String = ""
        Dim strResult As String()
        Dim dblBSERate As Double

        newExpDt = 0

        ' Column positions are zero-based indexes into the split line; the scrip column at 16 is
        ' the highest, which is why a line needs at least 17 fields.
        colPartyCode = 3
        colSegment = 5
        colAdjQty = 8
        colAdjPrice = 9
        colBuyQty = 10
        colBuyAmt = 12
        colSellQty = 13
        colSellAmt = 15
        colScrip = 16
        colDescription = 0
        colRate = 6
        colBSERate = 2

        Dim adjNotional As Long = 0
        Dim valueNotional As Double = 0
        dblStrike = 0
        dblBSERate = 0
        dblRate = 0

        Dim streamReader As New IO.StreamReader(filename)
        ' Holds the symbols already reported as missing, each followed by a comma, e.g.
        ' "500325,532540,", so each one is reported only once per file.
        Dim strSymbolBlank As String = ""
        Dim strErrs As String = ""
        Do While streamReader.EndOfStream <> True
            strLine = streamReader.ReadLine

            rowFields = Split(strLine, ",")
            ' Shorter lines, such as blank ones, are skipped silently. Split does not handle
            ' quotes, so a quoted field containing a comma would shift every later column.
            If rowFields.Length >= 17 Then
                Dim segStatus As Object = rowFields(colSegment)
                segStatus = Trim(UCase(segStatus))

                If segStatus = "CAPITAL" Or segStatus Like "*DERIVATIVE*" Then
                    ' Every per-row value is reset so nothing carries over from the previous line.
                    ' In particular, Token stays 0 for a non-numeric scrip, which the eBCM lookup
                    ' further down depends on.
                    Token = 0
                    strDescription = ""
                    newExpDt = 0
                    dblStrike = 0
                    strOptType = ""
                    strPartyCode = ""
                    strsymbol = ""
                    newBuyQty = 0
                    newBuyAmt = 0
                    newSellAmt = 0
                    newSellQty = 0
                    adjNotional = 0
                    valueNotional = 0

                    strPartyCode = CStr(rowFields(colPartyCode)).Trim
                    strsymbol = CStr(rowFields(colScrip)).Trim
                    adjNotional = CLng(CStr(rowFields(colAdjQty)).Trim)

                    ' The adjustment's value is its quantity times its price, e.g. 10 at 250.5
                    ' gives 2505; a negative quantity gives a negative value.
                    valueNotional = (adjNotional) * CDbl(CStr(rowFields(colAdjPrice)).Trim)

                    newBuyQty = CLng(CStr(rowFields(colBuyQty)).Trim)
                    newBuyAmt = CDbl(CStr(rowFields(colBuyAmt)).Trim)
                    newSellQty = CLng(CStr(rowFields(colSellQty)).Trim)
                    newSellAmt = CDbl(CStr(rowFields(colSellAmt)).Trim)
                    dblBSERate = CDbl(CStr(rowFields(colBSERate)).Trim)
                    dblRate = CDbl(CStr(rowFields(colRate)).Trim)
                    ' A numeric scrip is read as a BSE code and resolved to a symbol through
                    ' secHash. Any other text is taken as an NSE cash symbol.
                    If segStatus = "CAPITAL" Then
                        If IsNumeric(strsymbol) Then
                            Token = CLng(strsymbol)
                            lineSeg = eSegment.eBCM
                            ' secHash keys are the segment's numeric value and the code joined by
                            ' a comma.
                            Dim sec As security = secHash.Item(CStr(CInt(lineSeg)) & "," & CStr(CLng(strsymbol)))
                            If sec IsNot Nothing Then
                                strsymbol = sec.Symbol
                            Else
                                ' A code missing from secHash is reported only when a BSE segment
                                ' is being loaded, but the row is skipped in every case.
                                If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                    ' Wrapping both the list and the symbol in commas keeps
                                    ' partial matches out, so "532" is not found inside ",1532,".
                                    If InStr("," & strSymbolBlank, "," & strsymbol & ",") <= 0 Then
                                        strSymbolBlank = strSymbolBlank + strsymbol + ","
                                        strErrs = "BSE Symbol for Code " & Token & " " & strsymbol & " Not Found!"
                                        Console.WriteLine(strErrs)
                                        MsgBox(strErrs, MsgBoxStyle.OkOnly, "Can't Add")
                                    End If
                                End If
                                GoTo nextline
                            End If
                        Else
                            lineSeg = eSegment.eNCM
                        End If
                    ElseIf segStatus Like "*DERIVATIVE*" Then
                        If IsNumeric(strsymbol) Then
                            Token = CLng(strsymbol)
                            lineSeg = eSegment.eBFO
                            Dim sec As security = secHash.Item(CStr(CInt(lineSeg)) & "," & CStr(CLng(strsymbol)))
                            If sec IsNot Nothing Then
                                strsymbol = sec.Symbol
                            Else
                                ' A derivative code not found among BSE F&O securities falls back
                                ' to the BSE equity entry for the same code, keeping eBFO as the
                                ' segment.
                                Dim eqsec As security = secHash(CStr(eSegment.eBCM) & "," & CStr(CLng(strsymbol)))
                                If eqsec IsNot Nothing Then
                                    strsymbol = eqsec.Symbol
                                Else
                                    If seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO Then
                                        If InStr("," & strSymbolBlank, "," & strsymbol & ",") <= 0 Then
                                            strSymbolBlank = strSymbolBlank + strsymbol + ","
                                            strErrs = "BSE Symbol for Code " & Token & " " & strsymbol & " Not Found!"
                                            Console.WriteLine(strErrs)
                                            MsgBox(strErrs, MsgBoxStyle.OkOnly, "Can't Add")
                                        End If
                                    End If
                                    GoTo nextline
                                End If
                            End If
                        Else
                            lineSeg = eSegment.eNFO
                        End If
                        ' Currency-derivative symbols move the row to the matching currency
                        ' segment, so the expiry and strike rules below treat it as currency.
                        If isCDSymbol(strsymbol) Then
                            If lineSeg = eSegment.eBFO Then
                                lineSeg = eSegment.eBCD
                            Else
                                lineSeg = eSegment.eNCD
                            End If
                        End If
                        strDescription = CStr(rowFields(colDescription)).Trim
                        strResult = Split(strDescription, " ")
                        ' The description is split on spaces: word 1 is the expiry date, word 2
                        ' the option type, word 3 the strike. Missing words leave expiry and
                        ' strike at 0 and the option type empty.
                        If UBound(strResult) >= 1 Then
                            If lineSeg = eSegment.eNCD Then
                                bseExpDt = CDate(EPOCH_DATE)
                                dtExpDt = CDate(CStr(strResult(1)).Trim)
                                ' Expiry is stored as whole seconds from EPOCH_DATE to 14:30 on
                                ' the expiry day. The eNCD branch parses the date with CDate first
                                ' and measures from EPOCH_DATE as is, while the other branch
                                ' truncates EPOCH_DATE to its date and hands the raw text to
                                ' DateDiff.
                                newExpDt = DateDiff("s", bseExpDt, CStr(dtExpDt.Date) & " 14:30:00")
                            Else
                                dtExpDt = CDate(EPOCH_DATE)
                                newExpDt = DateDiff("s", (dtExpDt.Date), (CStr(strResult(1)).Trim & " 14:30:00"))
                            End If
                        End If
                        If UBound(strResult) >= 2 Then strOptType = CStr(strResult(2)).Trim
                        If UBound(strResult) >= 3 Then
                            If lineSeg = eSegment.eNCD Or lineSeg = eSegment.eBCD Then
                                ' Currency strikes are scaled by 10^7 and all others by 100, e.g.
                                ' 72.5 becomes 725000000 for currency and 7250 otherwise.
                                dblStrike = CDbl(CStr(strResult(3)).Trim) * 10000000
                            Else
                                dblStrike = CDbl(CStr(strResult(3)).Trim) * 100
                            End If
                        End If
                    Else
                        GoTo nextline
                    End If

                    If lineSeg = eSegment.eNCM Then
                        If seg = eSegment.eNCM Then
                            ' A hyphenated NSE symbol such as "ABC-EQ" is split into symbol "ABC"
                            ' and series "EQ". The series is stored in strOptType and must match
                            ' the contract's OptType.
                            If InStr(strsymbol, "-") > 0 Then
                                strResult = Split(strsymbol, "-")
                                strsymbol = strResult(0)
                                strOptType = strResult(1)
                                ' Single quotes are doubled to escape them inside the DataTable
                                ' filter, and Expiry <= 0 AND Strike <= 0 limits the match to cash
                                ' contracts. Rows with no matching contract are skipped.
                                Dim rows As DataRow() = tableContracts.Select("Segment = " & CStr(lineSeg) & " AND Symbol = '" & Replace(strsymbol, "'", "''") & "' AND OptType = '" & Replace(strOptType, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then GoTo nextline
                            Else
                                Dim rows As DataRow() = tableContracts.Select("Segment = " & CStr(lineSeg) & " AND Symbol = '" & Replace(strsymbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                If rows.Count <= 0 Then GoTo nextline
                            End If
                        ElseIf seg = eSegment.eBCM Then
                            If Token <= 0 Then
                                Dim rows As DataRow() = tableContracts.Select("Segment = " & CStr(lineSeg) & " AND Symbol = '" & Replace(strsymbol, "'", "''") & "' AND Expiry <= 0 AND Strike <= 0")
                                ' If an NSE cash contract does match, lineSeg stays eNCM, and the
                                ' row is then passed over by the segment check below because eBCM
                                ' is being loaded.
                                If rows.Count <= 0 Then
                                    lineSeg = eSegment.eBCM
                                    Dim strs As String() = Split(strsymbol, " ")
                                    ' The first word of the symbol is prefix-matched among BSE
                                    ' cash contracts, e.g. "ABC LTD" is searched as "ABC%". The
                                    ' first matching row supplies the token.
                                    rows = tableContracts.Select("Segment = " & CStr(lineSeg) & " AND Symbol like '" & Replace(strs(0), "'", "''") & "%' AND Expiry <= 0 AND Strike <= 0")
                                    If rows.Count <= 0 Then
                                        If InStr("," & strSymbolBlank, "," & strsymbol & ",") <= 0 Then
                                            strSymbolBlank = strSymbolBlank + strsymbol + ","
                                            strErrs = "BSE Symbol for Code " & Token & " " & strsymbol & " Not Found!"
                                            Console.WriteLine(strErrs)
                                            MsgBox(strErrs, MsgBoxStyle.OkOnly, "Can't Add")
                                        End If
                                        GoTo nextline
                                    Else
                                        Token = CLng(rows(0)("Token"))
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Rows derived for any other segment are read but not added.
                    If lineSeg = seg Then
                        ' When no rate is given but the net quantity is non-zero, the BSE rate
                        ' column is used instead.
                        If dblRate <= 0 AndAlso newBuyQty - newSellQty <> 0 Then
                            dblRate = dblBSERate
                        End If
                        ' A positive adjustment adds to the buy side. A negative one is negated
                        ' onto the sell side, e.g. -10 at 100 adds 10 qty and 1000 amount.
                        If adjNotional > 0 Then
                            newBuyQty = newBuyQty + adjNotional
                            newBuyAmt = newBuyAmt + valueNotional
                        ElseIf adjNotional < 0 Then
                            newSellQty = newSellQty - adjNotional
                            newSellAmt = newSellAmt - valueNotional
                        End If
                        ' Cleared so that an earlier symbol-not-found message is not mistaken for
                        ' an error from this positionAdd call.
                        strErrs = ""
                        ' A result above zero counts as success. Otherwise any error text left in
                        ' strErrs is collected and shown once the file has been read.
                        Dim r As Integer = positionAdd(ePosTable.ePrev, strPartyCode, lineSeg, CLng(Token), strsymbol, newExpDt, dblStrike, strOptType, newBuyQty, newBuyAmt, newSellQty, newSellAmt, dblRate, strErrs)
                        If r > 0 Then
                            ' Only dealers found in dealerHash are added, and the same dealer is
                            ' appended again for each of its rows that succeeds.
                            Dim dealer As Object = dealerHash.Item(strPartyCode)
                            If dealer IsNot Nothing Then affectedDealers.Add(dealer)
                        ElseIf strErrs <> "" Then
                            strMsg = strMsg + strErrs + vbNewLine
                        End If
                    End If
                End If
            End If
' Every skipped row jumps here, so reading simply continues with the next line.
nextline:
        Loop

        streamReader.Close()
        timeEnd = Now
        timeSpan = timeEnd.Subtract(timeBegin)
        ' Elapsed time is logged as hours:minutes:seconds:milliseconds, followed by the raw tick
        ' count.
        Console.WriteLine("ExcelBackoffice Load " & CStr(seg) & " Took : " & timeSpan.Hours & ":" & timeSpan.Minutes & ":" & timeSpan.Seconds & ":" & timeSpan.Milliseconds & ":[" & timeSpan.Ticks & "]")
        If mypc Then MsgBox("Backoffice file " + filename + " Loaded!")
        ' All positionAdd errors from the file are shown together in a single message box, one per
        ' line.
        If strMsg <> "" Then MsgBox(strMsg, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
    End Sub
End Module
