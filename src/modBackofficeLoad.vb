' Reads only the first line of a CSV file, splits it on commas and picks one of several
' format-specific loaders. The choice rests on the field count plus the text in a few fixed
' columns. The segment, file name and dealer list are passed through to the chosen loader
' unchanged. The reader is closed before dispatch, so the loader gets only the file name. When no
' rule matches, a message box shows the first line with the file name as its title, and no loader
' is called.
Partial Module modBackofficeLoad

    ''' <summary>
    ''' affectedDealers is not touched here; it is only handed by reference to whichever loader is
    ''' chosen.
    ''' </summary>
    Public Sub LoadBackOfficeCSV(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        ' Refresh forces the status strip to repaint at once, so the "Loading..." text is visible
        ' before the load runs on the UI thread.
        frmMDI.StatusLabelGneral.Text = "Loading..." & filename
        frmMDI.StatusStrip.Refresh()


        ' This reader is opened only to sample the first line; each loader receives just the path.
        Dim fileStreamReader As New IO.StreamReader(filename)
        Dim firstline As String = ""
        ' The loop exits after one ReadLine, so it reads the first line if there is one; on an
        ' empty file firstline stays "".
        While Not fileStreamReader.EndOfStream
            firstline = fileStreamReader.ReadLine()
            Exit While
        End While
        ' Closing before dispatch keeps this routine from holding the file open while a loader
        ' works on it.
        fileStreamReader.Close()
        ' An empty file or a blank first line leaves silently, with no message and no loader call.
        If firstline = "" Then
            Exit Sub
        Else
            ' A plain comma split with no quote handling, so a quoted field containing a comma
            ' raises the count and sends the file to a different branch or to the mismatch
            ' message. Indexes below are zero-based.
            Dim stringsplit = Split(firstline, ",")

            ' 18 fields: index 2 is compared with "A", index 4 with "HO", and index 4 with index
            ' 5.
            If stringsplit.Length = 18 Then
                Dim srnoColNo, baseColno As Integer
                Dim srnoVal, baseCol, rbVal As Object
                srnoColNo = 2
                baseColno = 4
                srnoVal = stringsplit(srnoColNo)
                srnoVal = Trim(UCase(srnoVal))
                baseCol = stringsplit(baseColno)
                baseCol = Trim(UCase(baseCol))
                rbVal = stringsplit(baseColno + 1)
                rbVal = Trim(UCase(rbVal))
                ' Example: a line like ",,A,,HO,..." goes to SURAT_TALMENO. Otherwise, equal text
                ' at indexes 4 and 5 (both empty included) goes to PRB. Anything else falls to
                ' PCS, so an 18-field file never reaches the mismatch message.
                If srnoVal = "A" And baseCol = "HO" Then
                    LoadBackOfficeCSV_SURAT_TALMENO(seg, filename, affectedDealers)
                ElseIf baseCol = rbVal Then
                    LoadBackOfficeCSV_PRB(seg, filename, affectedDealers)
                Else
                    LoadBackOfficeCSV_PCS(seg, filename, affectedDealers)
                End If


            ElseIf stringsplit.Length = 17 Then

                ' 17 fields: index 5 is tried first and index 1 second; a match in either sends
                ' the file to PCS.
                Dim ColNo17 As Integer
                Dim Col17 As Object
                ColNo17 = 5
                Col17 = stringsplit(ColNo17)
                Col17 = Trim(UCase(Col17))
                ' The values are upper-cased first, so "Equity Derivatives" also matches the
                ' "*DERIVATIVE*" pattern.
                If Col17 = "CAPITAL" Or Col17 Like "*DERIVATIVE*" Then
                    LoadBackOfficeCSV_PCS(seg, filename, affectedDealers)
                Else
                    ColNo17 = 1
                    Col17 = stringsplit(ColNo17)
                    Col17 = Trim(UCase(Col17))
                    If Col17 = "CAPITAL" Or Col17 Like "*DERIVATIVE*" Then
                        LoadBackOfficeCSV_PCS(seg, filename, affectedDealers)
                    Else
                        MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                    End If
                End If

            ElseIf stringsplit.Length = 14 Then
                ' 14 fields: accepted only when index 1 holds the header text CLIENTID.
                Dim clientIdColNoX As Integer
                Dim clientIdValX As Object
                clientIdColNoX = 1
                clientIdValX = stringsplit(clientIdColNoX)
                clientIdValX = Trim(UCase(clientIdValX))
                If clientIdValX = "CLIENTID" Then
                    LoadBackOfficeCSV_SMARTDELTA(seg, filename, affectedDealers)
                Else
                    MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                End If
            ElseIf stringsplit.Length = 20 Then
                Dim clientIdColNo, scripNameColNo As Integer
                Dim clientIdVal, scripNameVal As Object
                clientIdColNo = 1
                scripNameColNo = 3
                clientIdVal = stringsplit(clientIdColNo)
                clientIdVal = Trim(UCase(clientIdVal))
                scripNameVal = stringsplit(scripNameColNo)
                scripNameVal = Trim(UCase(scripNameVal))
                ' 20 fields: both the SCRIPNAME and SCRIPTNAME spellings are accepted at index 3,
                ' with CLIENTID at index 1.
                If clientIdVal = "CLIENTID" And (scripNameVal = "SCRIPNAME" Or scripNameVal = "SCRIPTNAME") Then
                    LoadBackOfficeCSV_SMARTDELTAv2(seg, filename, affectedDealers)
                Else
                    MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                End If
            ElseIf stringsplit.Length = 15 Then
                Dim colClientNameA, colbranchnp As Integer
                Dim ValClientNameA, Valbranchnp As Object
                colClientNameA = 1
                colbranchnp = 3
                ValClientNameA = stringsplit(colClientNameA)
                ValClientNameA = Trim(UCase(ValClientNameA))
                Valbranchnp = stringsplit(colbranchnp)
                Valbranchnp = Trim(UCase(Valbranchnp))
                ' 15 fields: index 1 must be "A" and index 3 either "HO" or "SUR".
                If ValClientNameA = "A" And (Valbranchnp = "HO" Or Valbranchnp = "SUR") Then
                    LoadBackOfficeCSV_BELNEREL(seg, filename, affectedDealers)
                Else
                    MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                End If
            ElseIf stringsplit.Length = 16 Then
                Dim seriesCol16, baseColno16 As Integer
                Dim seriesValue16 As Object
                seriesCol16 = 1
                seriesValue16 = stringsplit(seriesCol16)
                seriesValue16 = Trim(UCase(seriesValue16))

                ' 16 fields: a series value at index 1 selects ZALLETIA. Otherwise, "A" at index 2
                ' with "HO" or "SUR" at index 4 selects SURAT_TALMENO, which also accepts "SUR"
                ' here, unlike the 18-field test.
                If seriesValue16 = "CAPITAL" Or seriesValue16 Like "*DERIVATIVE*" Then
                    LoadBackOfficeCSV_ZALLETIA(seg, filename, affectedDealers)
                Else
                    baseColno16 = 2
                    Dim RBColNo16 As Integer = 4
                    Dim rbVal16 As Object
                    seriesValue16 = stringsplit(baseColno16)
                    seriesValue16 = Trim(UCase(seriesValue16))
                    rbVal16 = stringsplit(RBColNo16)
                    rbVal16 = Trim(UCase(rbVal16))
                    If seriesValue16 = "A" And (rbVal16 = "HO" Or rbVal16 = "SUR") Then
                        LoadBackOfficeCSV_SURAT_TALMENO(seg, filename, affectedDealers)
                    Else
                        MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                    End If
                End If
            ElseIf stringsplit.Length = 21 Or stringsplit.Length = 23 Then
                Dim seriesColA, baseColno21 As Integer
                Dim seriesValueA As Object
                seriesColA = 5
                seriesValueA = stringsplit(seriesColA)
                seriesValueA = Trim(UCase(seriesValueA))

                If seriesValueA = "CAPITAL" Or seriesValueA Like "*DERIVATIVE*" Then
                    LoadBackOfficeCSV_HARDIK_890(seg, filename, affectedDealers)
                Else
                    baseColno21 = 2
                    Dim RBColNo21 As Integer = 4
                    Dim rbValA As Object
                    seriesValueA = stringsplit(baseColno21)
                    seriesValueA = Trim(UCase(seriesValueA))
                    rbValA = stringsplit(RBColNo21)
                    rbValA = Trim(UCase(rbValA))
                    If seriesValueA = "A" And (rbValA = "HO" Or rbValA = "SUR") Then
                        LoadBackOfficeCSV_SURAT_TALMENO(seg, filename, affectedDealers)
                    Else
                        MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                    End If
                End If
            ElseIf stringsplit.Length = 11 Then
                Dim exchangeCol As Integer
                Dim exchangeValnp As Object
                exchangeCol = 0
                exchangeValnp = stringsplit(exchangeCol)
                exchangeValnp = Trim(UCase(exchangeValnp))
                ' 11 fields: index 0 is compared as text, so only the single characters 1 to 6
                ' pass; "01" or "7" give the mismatch message.
                If exchangeValnp = "1" Or exchangeValnp = "2" Or exchangeValnp = "3" Or exchangeValnp = "4" Or exchangeValnp = "5" Or exchangeValnp = "6" Then

                    LoadBackOfficeCSV_NORTENIX(seg, filename, affectedDealers)
                Else
                    MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                End If


            ElseIf stringsplit.Length = 10 Then
                Dim baseColno10 As Integer
                Dim baseColvalue10 As Object
                baseColno10 = 1
                baseColvalue10 = stringsplit(baseColno10)
                baseColvalue10 = Trim(UCase(baseColvalue10))
                ' 10 fields: an OPT or FUT prefix at index 1 selects ADROIT_FO, and the same
                ' prefix at index 3 selects ZENDETIA_FO. Index 1 is checked first.
                If baseColvalue10 Like "OPT*" Or baseColvalue10 Like "FUT*" Then
                    LoadBackOfficeCSV_ADROIT_FO(seg, filename, affectedDealers)
                Else
                    Const sertCol10 As Integer = 3
                    baseColvalue10 = stringsplit(sertCol10)
                    baseColvalue10 = Trim(UCase(baseColvalue10))
                    If baseColvalue10 Like "OPT*" Or baseColvalue10 Like "FUT*" Then
                        LoadBackOfficeCSV_ZENDETIA_FO(seg, filename, affectedDealers)
                    Else
                        MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                    End If
                End If
            ElseIf stringsplit.Length = 5 Then
                Dim seriesCol As Integer
                Dim exchVal As Object
                seriesCol = 2
                exchVal = stringsplit(seriesCol)
                exchVal = Trim(UCase(exchVal))
                ' 5 fields: "EQ" at index 2 selects ADROIT_CM. Otherwise index 0 must read SEGMENT
                ' or NSE for ZENDETIA_CM.
                If exchVal = "EQ" Then
                    LoadBackOfficeCSV_ADROIT_CM(seg, filename, affectedDealers)
                Else
                    Const segCol5 As Integer = 0
                    exchVal = stringsplit(segCol5)
                    exchVal = Trim(UCase(exchVal))
                    If exchVal = "SEGMENT" Or exchVal = "NSE" Then
                        LoadBackOfficeCSV_ZENDETIA_CM(seg, filename, affectedDealers)
                    Else
                        MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
                    End If
                End If

            Else
                ' Any other field count, including a line with no comma (one field), ends here
                ' without loading.
                MsgBox("Column Not Matching " & vbNewLine & firstline, MsgBoxStyle.OkOnly, filename)
            End If
        End If
    End Sub
End Module
