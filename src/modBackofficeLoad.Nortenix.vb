' Loads a comma-separated back-office position file into the previous-positions table for one
' segment. Each line with exactly eleven fields is parsed into account, symbol, maturity, strike,
' option type and buy and sell quantities and values, and the strike is scaled by segment. Rows
' whose segment code matches the requested segment go to positionAdd. For each row that
' positionAdd accepts, the dealer found in dealerHash is appended to the caller's list. Messages
' from rejected rows are collected and shown together after the load time is written to the
' console.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Module modBackofficeLoad
    '#######################################################################################
    '#######################################################################################
    '#######################################################################################
    Public Sub LoadBackOfficeCSV_NORTENIX(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim ArrWords As Object
        Dim acct As String
        Dim colSegment As Integer
        Dim colAccount As Integer
        Dim colSymbol As Integer
        Dim colMaturity As Integer
        Dim colStrike As Integer
        Dim colOptType As Integer
        Dim colBuyQty As Integer
        Dim colBuyValue As Integer
        Dim colSellQty As Integer
        Dim colSellValue As Integer
        Dim dEnd As DateTime
        Dim msg As String
        Dim expiry As Long
        Dim LineBuffer As String
        Dim err As String
        Dim statusMsg As String
        Dim optType As String
        Dim segret As eSegment
        Dim sellQty As Long
        Dim sellValue As Double
        Dim buyQty As Long
        Dim buyValue As Double
        Dim f2 As StreamReader
        Dim dStart As DateTime = Now

        ' These are fixed column positions: fields 0 through 9 are read, and the eleventh field is
        ' never used.
        colSegment = 0
        colAccount = 1
        colSymbol = 2
        colMaturity = 3
        colStrike = 4
        colOptType = 5
        colBuyQty = 6
        colBuyValue = 7
        colSellQty = 8
        colSellValue = 9
        acct = ""

        Dim strike As Double
        Dim symbol As String
        Dim ts As TimeSpan
        Dim token As Long = 0

        segret = eSegment.eNCM
        symbol = ""
        expiry = 0
        strike = 0
        optType = ""
        buyQty = 0
        sellQty = 0
        buyValue = 0
        sellValue = 0
        ' The reader is opened once here and closed only after the loop ends.
        f2 = New StreamReader(filename)
        LineBuffer = ""
        statusMsg = ""
        msg = ""
        err = ""

        Dim segField As Object
        Dim maturity As String
        Dim row As Integer
        Dim dealer As Object

        While Not f2.EndOfStream
            LineBuffer = f2.ReadLine()
            ArrWords = Split(LineBuffer, ",")

            ' Lines with any other field count, such as blank lines, are skipped silently.
            If ArrWords.Length = 11 Then
                segField = ArrWords(colSegment)
                segField = Trim(UCase(segField))

                ' Every per-row value is cleared so nothing from the previous line carries into
                ' this one.
                token = 0
                expiry = 0
                strike = 0
                optType = ""
                acct = ""
                symbol = ""
                buyQty = 0
                buyValue = 0
                sellValue = 0
                sellQty = 0

                ' Fields are trimmed and then converted with CStr, CDbl and CLng, and a field that
                ' cannot be converted raises an exception out of this sub.
                acct = CStr(ArrWords(colAccount)).Trim
                symbol = CStr(ArrWords(colSymbol)).Trim
                maturity = CStr(ArrWords(colMaturity)).Trim
                ' Seconds from 01JAN1980 to 14:30 on the maturity date. For example, maturity
                ' 02JAN1980 gives 86400 + 52200 = 138600.
                expiry = DateDiff("s", EPOCH_DATE, maturity & " 14:30:00")
                strike = CDbl(CStr(ArrWords(colStrike)).Trim)
                optType = CStr(ArrWords(colOptType)).Trim
                buyQty = CLng(CStr(ArrWords(colBuyQty)).Trim)
                buyValue = CDbl(CStr(ArrWords(colBuyValue)).Trim)
                sellQty = CLng(CStr(ArrWords(colSellQty)).Trim)
                sellValue = CDbl(CStr(ArrWords(colSellValue)).Trim)

                ' The first column must hold a numeric segment code, which CInt turns into the
                ' eSegment value compared below.
                segret = CInt(segField)
                ' Cash segments NCM and BCM keep the strike as given. NCD and BCD multiply it by
                ' 10000000, and every other segment by 100, so 2.5 becomes 250.
                If Not (segret = eSegment.eNCM) And Not (segret = eSegment.eBCM) Then
                    expiry = DateDiff("s", EPOCH_DATE, maturity & " 14:30:00")
                    If segret = eSegment.eNCD Or segret = eSegment.eBCD Then
                        strike = strike * 10000000
                    Else
                        strike = strike * 100
                    End If
                End If

                ' Only rows of the requested segment reach positionAdd. They always go to ePrev
                ' with token 0.
                If segret = seg Then
                    msg = ""
                    ' CLng rounds half to even, so a scaled strike of 2.5 becomes 2.
                    row = positionAdd(ePosTable.ePrev, acct, segret, token, symbol, expiry, CLng(strike), optType, buyQty, buyValue, sellQty, sellValue, 0, msg)
                    ' A positive row counts as success. The dealer is then added without a
                    ' duplicate check, so an account that appears on several rows is added several
                    ' times.
                    If row > 0 Then
                        dealer = dealerHash(acct)
                        If Not (dealer Is Nothing) Then affectedDealers.Add(dealer)
                    Else
                        ' A failure with an empty message is dropped. Any other failure message is
                        ' appended to err on its own line.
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
        ' Elapsed time prints as hours:minutes:seconds:milliseconds followed by raw ticks. For
        ' example, 1.25 seconds prints 0:0:1:250:[12500000].
        Console.WriteLine("ExcelBackoffice Load " & seg & " Took : " & ts.Hours & ":" & ts.Minutes & ":" & ts.Seconds & ":" & ts.Milliseconds & ":[" & ts.Ticks & "]")
        If mypc Then
            MsgBox("Backoffice file " & filename & " Loaded!")
        End If
        ' All collected failures appear in one box at the end rather than one box per row.
        If err <> "" Then
            MsgBox(err, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
        End If
    End Sub
End Module
