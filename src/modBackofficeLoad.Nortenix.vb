Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Partial Module modBackofficeLoad
    '#######################################################################################
    '#######################################################################################
    '#######################################################################################
    Public Sub LoadBackOfficeCSV_NORTENIX(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim ArrWords As Object
        Dim acct As String
        Dim colSegment As Integer
        Dim colAccount As Integer
        Dim colVenue As Integer
        Dim colMaturity As Integer
        Dim colQty As Integer
        Dim colSymbol As Integer
        Dim colSide As Integer
        Dim colLtp As Integer
        Dim colBodQty As Integer
        Dim colBodAvg As Integer
        Dim dEnd As DateTime
        Dim msg As String
        Dim millsecs As Long
        Dim LineBuffer As String
        Dim err As String
        Dim statusMsg As String
        Dim symbol As String
        Dim segret As eSegment
        Dim bodQty As Long
        Dim bodAvg As Double
        Dim side As Long
        Dim ltp As Double
        Dim f2 As StreamReader
        Dim dStart As DateTime = Now
        Dim filepath As String = filename

        colSegment = 0
        colAccount = 1
        colVenue = 2
        colMaturity = 3
        colQty = 4
        colSymbol = 5
        colSide = 6
        colLtp = 7
        colBodQty = 8
        colBodAvg = 9
        acct = ""

        Dim qty As Double
        Dim venue As String
        Dim ts As TimeSpan
        Dim ex As Long = 0

        segret = eSegment.eNCM
        venue = ""
        millsecs = 0
        qty = 0
        symbol = ""
        side = 0
        bodQty = 0
        ltp = 0
        bodAvg = 0
        f2 = New StreamReader(filename)
        LineBuffer = ""
        statusMsg = ""
        msg = ""
        err = ""

        Dim segField As Object
        Dim maturity As String
        Dim row As Integer
        Dim c As Object

        While Not f2.EndOfStream
            LineBuffer = f2.ReadLine()
            ArrWords = Split(LineBuffer, ",")

            ' Only rows that split into exactly 11 comma fields are read; any other row, such as a
            ' header or a field containing a quoted comma, is skipped without notice.
            If ArrWords.Length = 11 Then
                segField = ArrWords(colSegment)
                segField = Trim(UCase(segField))

                ex = 0
                millsecs = 0
                qty = 0
                symbol = ""
                acct = ""
                venue = ""
                side = 0
                ltp = 0
                bodAvg = 0
                bodQty = 0

                acct = CStr(ArrWords(colAccount)).Trim
                venue = CStr(ArrWords(colVenue)).Trim
                maturity = CStr(ArrWords(colMaturity)).Trim
                ' Holds seconds, not milliseconds, from 01JAN1980 to 14:30 on the maturity date.
                ' For example, maturity 02JAN1980 gives 86400 + 52200 = 138600.
                millsecs = DateDiff("s", "01JAN1980", maturity & " 14:30:00")
                qty = CDbl(CStr(ArrWords(colQty)).Trim)
                symbol = CStr(ArrWords(colSymbol)).Trim
                side = CLng(CStr(ArrWords(colSide)).Trim)
                ltp = CDbl(CStr(ArrWords(colLtp)).Trim)
                bodQty = CLng(CStr(ArrWords(colBodQty)).Trim)
                bodAvg = CDbl(CStr(ArrWords(colBodAvg)).Trim)

                If (symbol = "CE" And venue = "ASHOKLEY") Then
                    acct = acct
                End If

                ' The segment column must hold the numeric enum value. Text that is not numeric
                ' throws here, and this method does not catch it.
                segret = CInt(segField)
                ' Cash segments NCM and BCM keep the quantity as given. NCD and BCD multiply it by
                ' 10000000, and every other segment by 100, so 2.5 becomes 250.
                If Not (segret = eSegment.eNCM) And Not (segret = eSegment.eBCM) Then
                    millsecs = DateDiff("s", "01JAN1980", maturity & " 14:30:00")
                    If segret = eSegment.eNCD Or segret = eSegment.eBCD Then
                        qty = qty * 10000000
                    Else
                        qty = qty * 100
                    End If
                End If

                If seg = eSegment.eNFO Then
                    segret = segret
                End If

                ' The file may hold several segments; rows for other segments are parsed but
                ' dropped.
                If segret = seg Then
                    msg = ""
                    ' CLng rounds half to even, so a scaled quantity of 2.5 becomes 2.
                    row = positionAdd(1, acct, segret, ex, venue, millsecs, CLng(qty), symbol, side, ltp, bodQty, bodAvg, 0, msg)
                    If row > 0 Then
                        c = dealerHash(acct)
                        ' A dealer is added once per accepted row, so the list can hold
                        ' duplicates.
                        If Not (c Is Nothing) Then affectedDealers.Add(c)
                    Else
                        ' A rejection with an empty message is not reported to the user.
                        If msg <> "" Then
                            err = err & msg & vbNewLine
                        End If
                    End If
                End If

            End If
        End While
        f2.Close()
        dEnd = Now
        ts = dEnd.Subtract(dStart)
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & ts.Hours & ":" & ts.Minutes & ":" & ts.Seconds & ":" & ts.Milliseconds & ":[" & ts.Ticks & "]")
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If
        If err <> "" Then
            MsgBox(err, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
        End If
    End Sub
End Module
