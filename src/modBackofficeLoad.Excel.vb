' Reads a back-office position workbook through hidden Excel automation and posts each usable row
' of its first worksheet as a previous-day position. A row is kept when its second column reads
' "CAPITAL" or contains "DERIVATIVE". Its scrip cell is then resolved to a segment, token and
' symbol through secHash and tableContracts. Only rows whose resolved segment equals the requested
' one reach positionAdd. Dealers with a posted row are appended to the caller's list, and failures
' are gathered into one message shown at the end. LoadExcelBackOffice picks this Excel path or the
' CSV loader by file extension.
Imports System.IO
Imports System.Linq.Enumerable
Imports Microsoft.Office.Interop
Partial Module modBackofficeLoad
    ''' <summary>
    ''' A dealer is appended to affectedDealers once per successful row, so the same dealer can
    ''' appear several times.
    ''' </summary>
    Public Sub LoadExcelBackOfficeZalletia(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim tStart As Date = Now, tEnd As Date, tElapse As TimeSpan, iRow As Integer = 0
        ' Excel runs hidden with screen updating and alerts off, so opening and closing the
        ' workbook raise no dialogs.
        Dim exlsApp As New Excel.ApplicationClass
        exlsApp.Visible = False
        exlsApp.ScreenUpdating = False
        exlsApp.DisplayAlerts = False
        exlsApp.Workbooks.Open(filename)
        Dim ws As Excel.Worksheet = exlsApp.Sheets(1)
        Dim ncols, nrows As Integer
        ' The column layout is fixed: 1 dealer, 2 segment label, 3 scrip, 11 buy quantity, 13 buy
        ' value, 14 sell quantity, 16 sell value.
        Dim dealerCol As Integer = 1
        Dim segCol As Integer = 2
        Dim buyQtyCol As Integer = 11
        Dim buyValueCol As Integer = 13
        Dim sellQtyCol As Integer = 14
        Dim sellValueCol As Integer = 16
        Dim scripCol As Integer = 3
        nrows = ws.UsedRange.Rows.Count
        ncols = ws.UsedRange.Columns.Count
        Dim iToken As Long = 0
        Dim sErrC As String = ""
        Try
            ' Rows are read from row 1, so header rows are dropped by the label filter below
            ' rather than skipped by position.
            For iRow = 1 To nrows
                Dim sScrips As Object = ws.Cells(iRow, segCol).value2
                ' An empty label cell gives Nothing, so the row is ignored.
                If sScrips IsNot Nothing Then
                    sScrips = Trim(UCase(sScrips))
                    If sScrips = "CAPITAL" _
                    Or sScrips Like "*DERIVATIVE*" Then
                    Else
                        Continue For
                    End If
                    ' iToken is reset for each row and stays 0 when the scrip cell is not numeric,
                    ' which the eBCM branch below tests.
                    iToken = 0
                    Dim sScreenExpiry As String = ""
                    Dim iExpSrt As Long = 0, iStrike As Long = 0
                    Dim sOptType As String = ""
                    Dim sDealer As String = "", sExchTok As String = ""
                    Dim buyQty As Long = 0, buyValue As Double = 0, sellValue As Double = 0
                    Dim sellQty As Double = 0

                    sDealer = CStr(ws.Cells(iRow, dealerCol).value2).Trim
                    sExchTok = CStr(ws.Cells(iRow, scripCol).value2).Trim
                    ' The quantity and value cells must hold numbers, because an empty or text
                    ' cell raises a conversion error out of this sub.
                    buyQty = CStr(ws.Cells(iRow, buyQtyCol).value2).Trim
                    buyValue = CStr(ws.Cells(iRow, buyValueCol).value2).Trim
                    sellQty = CStr(ws.Cells(iRow, sellQtyCol).value2).Trim
                    sellValue = CStr(ws.Cells(iRow, sellValueCol).value2).Trim
                    Dim eSeg As eSegment
                    ' For CAPITAL rows, a numeric scrip is a token in eBCM and is swapped for that
                    ' security's symbol. An unknown token drops the row, with a message only when
                    ' a BSE segment was requested. A non-numeric scrip is taken as eNCM.
                    If sScrips = "CAPITAL" Then
                        If IsNumeric(sExchTok) Then
                            iToken = sExchTok
                            eSeg = eSegment.eBCM

                            ' secHash keys are the segment, a comma and the token.
                            Dim vSec As Object = secHash(eSeg & "," & CLng(sExchTok))
                            If vSec IsNot Nothing Then
                                Dim sSec As security = CType(vSec, security)
                                sExchTok = sSec.Symbol
                            Else
                                If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                    MsgBox("BSE Symbol for Code " & sExchTok & vbCrLf & "Not Found!", , "Can't Add")
                                End If
                                Continue For
                            End If
                        Else
                            eSeg = eSegment.eNCM
                        End If

                    ElseIf sScrips Like "*DERIVATIVE*" Then
                        ' A numeric derivative token is looked up in eBFO first and then in eBCD.
                        ' On an eBCD hit, eSeg still stays eBFO until the currency check below.
                        If IsNumeric(sExchTok) Then
                            iToken = sExchTok
                            eSeg = eSegment.eBFO
                            Dim vSec As Object = secHash(eSeg & "," & CLng(sExchTok))
                            If vSec IsNot Nothing Then
                                Dim sSec As security = CType(vSec, security)
                                sExchTok = sSec.Symbol
                            Else
                                vSec = secHash(eSegment.eBCD & "," & CLng(sExchTok))
                                If vSec IsNot Nothing Then
                                    sExchTok = CType(vSec, security).Symbol
                                Else
                                    If (seg = eSegment.eBCD Or seg = eSegment.eBCM Or seg = eSegment.eBFO) Then
                                        MsgBox("BSE Symbol for Code " & sExchTok & vbCrLf & "Not Found!", , "Can't Add")
                                    End If

                                    Continue For
                                End If
                            End If
                        Else
                            eSeg = eSegment.eNFO
                        End If
                        ' Currency symbols move the row to the currency segment of the same
                        ' exchange: eBFO becomes eBCD, and eNFO becomes eNCD.
                        If isCDSymbol(sExchTok) Then
                            If eSeg = eSegment.eBFO Then
                                eSeg = eSegment.eBCD
                            Else
                                eSeg = eSegment.eNCD
                            End If
                        End If
                        ' The scrip cell is split on spaces into symbol, expiry date, option type
                        ' and strike. Its first word replaces any symbol found through secHash.
                        sScreenExpiry = CStr(ws.Cells(iRow, scripCol).value).Trim
                        Dim a() As String = Split(sScreenExpiry, " ")
                        If UBound(a) >= 0 Then
                            sExchTok = a(0).Trim
                        End If
                        If UBound(a) >= 1 Then
                            ' Expiry is stored as seconds from EPOCH_DATE to 14:30:00 on the given
                            ' date.
                            iExpSrt = DateDiff("s", EPOCH_DATE, a(1).Trim & " 14:30:00")
                        End If
                        If UBound(a) >= 2 Then sOptType = a(2).Trim
                        ' The strike is scaled to match the price multiplier used by security:
                        ' "6500" becomes 650000, and a currency "62.5" becomes 625000000.
                        If UBound(a) >= 3 Then
                            If eSeg = eSegment.eNCD Or eSeg = eSegment.eBCD Then
                                iStrike = a(3).Trim * 10000000
                            Else
                                iStrike = a(3).Trim * 100
                            End If
                        End If
                    End If
                    ' When eNCM is requested, the symbol is the second word of the scrip. The row
                    ' survives only if tableContracts holds an eNCM cash contract, with no expiry
                    ' and no strike, under that symbol.
                    If eSeg = eSegment.eNCM Then
                        If seg = eSegment.eNCM Then
                            Dim sSplit() As String = Split(sExchTok)
                            sExchTok = sSplit(1)
                            If Count(tableContracts.Select("Segment = " & CInt(eSeg) & " AND Symbol = '" & sExchTok & "' AND Expiry <= 0 AND Strike <= 0")) <= 0 Then
                                Continue For
                            End If
                        ElseIf seg = eSegment.eBCM Then
                            If iToken <= 0 Then
                                If Count(tableContracts.Select("Segment = " & CInt(eSeg) & " AND Symbol = '" & sExchTok & "' AND Expiry <= 0 AND Strike <= 0")) <= 0 Then
                                    eSeg = eSegment.eBCM
                                    Dim aSym() As String = Split(sExchTok, " ")
                                    Dim cSMs() As DataRow = tableContracts.Select("Segment = " & CInt(eSeg) & " AND Symbol like '" & aSym(0) & "%' AND Expiry <= 0 AND Strike <= 0")
                                    If Count(cSMs) <= 0 Then
                                        MsgBox("BSE Token for Symbol " & sExchTok & vbCrLf & "Not Found!", , "Can't Add")
                                        Continue For
                                    Else
                                        iToken = cSMs(0).Item("Token")
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Rows resolved to any other segment are skipped without a message.
                    If eSeg = seg Then
                        Dim sErr As String = ""
                        ' A positive result means the position was stored. Otherwise, a non-empty
                        ' sErr is collected for the summary message.
                        Dim ret As Integer = positionAdd(ePosTable.ePrev, sDealer, eSeg, iToken, sExchTok, iExpSrt, iStrike, sOptType, buyQty, buyValue, sellQty, sellValue, 0, sErr)
                        If ret > 0 Then
                            Dim oDlr As Object = dealerHash(sDealer)
                            If oDlr IsNot Nothing Then
                                affectedDealers.Add(CType(oDlr, clsDealer))
                            End If
                        ElseIf sErr <> "" Then
                            sErrC &= sErr & vbCrLf
                        End If
                    End If
                End If
                ' The status label refreshes every 500 rows. Rows left by Continue For do not
                ' reach this check.
                If iRow Mod 500 = 0 Then
                    frmMDI.StatusLabelGneral.Text = iRow & " / " & nrows
                End If
            Next
            ' After the loop, iRow is nrows + 1, so for 1200 rows this shows "1200 / 1200".
            frmMDI.StatusLabelGneral.Text = iRow - 1 & " / " & nrows
        Finally
            ' The workbook is closed unsaved, also after a row's conversion error, and, where Excel is
            ' a COM object, that object is released so the hidden Excel instance can exit.
            exlsApp.ActiveWorkbook.Close(False)
            exlsApp.Workbooks.Close()
            exlsApp.Quit()
            If System.Runtime.InteropServices.Marshal.IsComObject(exlsApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(exlsApp)
            exlsApp = Nothing
        End Try
        tEnd = Date.Now
        tElapse = tEnd.Subtract(tStart)
        ' The elapsed time goes to the console only, as hours, minutes, seconds, milliseconds and
        ' ticks.
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & tElapse.Hours & ":" & tElapse.Minutes & ":" & tElapse.Seconds & ":" & tElapse.Milliseconds & ":[" & tElapse.Ticks & "]")

        If mypc Then MsgBox("Backoffice file " & filename & " Loaded!")

        ' All collected positionAdd errors are shown together in one box.
        If sErrC <> "" Then
            MsgBox(sErrC, , "Cant Add/Update Position")
        End If
    End Sub
    Public Sub LoadExcelBackOffice(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        ' A missing file returns quietly and leaves affectedDealers unchanged.
        If Not File.Exists(filename) Then Exit Sub
        Dim fExt As String = System.IO.Path.GetExtension(filename)
        ' The extension is compared in lower case, so ".CSV" and ".TXT" also take the CSV loader.
        If LCase(fExt) = ".csv" Or LCase(fExt) = ".txt" Then
            LoadBackOfficeCSV(seg, filename, affectedDealers)
        Else
            LoadExcelBackOfficeZalletia(seg, filename, affectedDealers)
        End If
    End Sub
End Module
