' Reads back-office CSV files in two broker layouts, cash and derivatives, and posts each
' qualifying row as a previous-table position through modPublic.positionAdd. Each loader reads the
' file line by line, splits it on commas, keeps only rows with the expected column count, parses
' the fields, and splits the signed quantity into a buy or a sell leg before posting. A row is
' posted only when the caller's seg equals the loader's own fixed segment: eNCM for cash and eNFO
' for derivatives. After a successful post, the dealer is looked up in dealerHash and appended to
' the caller's affectedDealers. Position errors are gathered into one message box at the end, and
' the elapsed time is written to the console.
Partial Module modBackofficeLoad
#Region "ADROIT"
    ''' <summary>
    ''' Posts an ADROIT cash file. affectedDealers only grows, by one entry per successfully posted
    ''' row, so a dealer with several rows appears several times. The quantity and price have no
    ''' numeric check, so a five-column header row or a bad number makes CLng or CDbl throw, and
    ''' that exception leaves this method with the rest of the file unread.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_ADROIT_CM(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim mystartTime As DateTime = Now

        Dim linevals As Object
        Dim sr As IO.StreamReader
        Dim rowstr As String = ""
        Dim pos_code As Integer = 0
        Dim pos_symbol As Integer = 1
        Dim pos_series As Integer = 2
        Dim pos_cumulative_quantity As Integer = 3
        Dim pos_price As Integer = 4

        Dim dealer_code As String = ""
        Dim symbol As String = ""
        Dim quantity As Long = 0
        Dim price As Double = 0

        Dim series As String = ""
        Dim token As Long = 0
        Dim value As Double = 0
        ' The local segment never changes. The cash check below therefore always passes, and rows
        ' post only when the caller passes seg = eNCM; any other seg reads the whole file and
        ' posts nothing.
        Dim segment As eSegment = eSegment.eNCM
        Dim strallerr As String = ""
        sr = New IO.StreamReader(filename)
        Do While (Not sr.EndOfStream)
            rowstr = sr.ReadLine
            linevals = Split(rowstr, ",")
            ' Fields are split on a plain comma. An empty line gives one field, and a quoted field
            ' holding a comma shifts the count; either way the row is skipped without any message.
            If linevals.Length = 5 Then

                token = 0
                series = ""
                dealer_code = ""
                symbol = ""

                quantity = 0
                value = 0

                ' Columns are 0 dealer, 1 symbol, 2 series, 3 signed quantity and 4 price.
                dealer_code = CStr(linevals(pos_code)).Trim
                symbol = CStr(linevals(pos_symbol)).Trim
                series = CStr(linevals(pos_series)).Trim
                quantity = CLng(CStr(linevals(pos_cumulative_quantity)).Trim)
                price = CDbl(CStr(linevals(pos_price)).Trim)
                ' value keeps the sign of the quantity: -50 at 20.5 gives -1025.
                value = quantity * price

                If (segment = eSegment.eNCM Or segment = eSegment.eBCM) Then
                    If (segment = seg) Then
                        Dim buyQty As Long = 0
                        Dim buyValue As Double = 0
                        Dim sellQty As Long = 0
                        Dim sellValue As Double = 0
                        ' The sign of the quantity picks the leg. A sell keeps the negative
                        ' quantity from the file while its value is made positive, so -50 at 20
                        ' posts sellQty -50 and sellValue 1000. A zero quantity posts both legs as
                        ' zero.
                        If (quantity > 0) Then
                            buyQty = quantity
                            buyValue = value
                        ElseIf (quantity < 0) Then
                            sellQty = quantity
                            sellValue = Math.Abs(value)
                        End If
                        Dim strerr As String = ""
                        ' Cash rows pass 0 for token, expiry and strike, and they send the series
                        ' in the argument slot that the derivatives loaders fill with the option
                        ' type.
                        Dim rv As Integer = modPublic.positionAdd(ePosTable.ePrev, dealer_code, segment, token, symbol, 0, 0, series, buyQty, buyValue, sellQty, sellValue, 0, strerr)
                        ' A positive result counts as posted. A result of zero or less with an
                        ' empty strerr is dropped without any message.
                        If (rv > 0) Then
                            Dim d As Object
                            ' dealerHash is indexed by the trimmed dealer code. A code with no
                            ' entry yields Nothing, so the row stays posted but no dealer is added
                            ' to the list.
                            d = dealerHash(dealer_code)
                            If Not IsNothing(d) Then affectedDealers.Add(CType(d, clsDealer))
                        ElseIf (strerr <> "") Then
                            strallerr = strallerr + strerr + vbNewLine
                        End If

                    End If
                End If

            End If
        Loop
        sr.Close()
        Dim myfinishTime As DateTime = Now
        Dim mytimediff As TimeSpan = myfinishTime.Subtract(mystartTime)
        ' Logs the elapsed time as hours:minutes:seconds:milliseconds followed by the total ticks;
        ' a 1.25 second load prints 0:0:1:250:[12500000].
        Console.WriteLine("ExcelBackoffice Load " + CStr(seg) + " Took : " + CStr(mytimediff.Hours) + ":" + CStr(mytimediff.Minutes) + ":" + CStr(mytimediff.Seconds) + ":" + CStr(mytimediff.Milliseconds) + ":[" + CStr(mytimediff.Ticks) + "]")
        ' The success box appears only when the global mypc flag is set. The error box below
        ' appears whenever any row failed with a message, and it shows one message per line.
        If mypc = True Then MsgBox("Backoffice file " + filename + " Loaded!")
        If (strallerr <> "") Then MsgBox(strallerr, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
    End Sub
    ''' <summary>
    ''' Posts an ADROIT derivatives file, using the same posting, dealer and error rules as the cash
    ''' loader. It also reads the option fields, converts the expiry to seconds and scales the
    ''' strike to an integer before posting. A non-numeric strike, quantity or price, or an
    ''' unreadable date, throws and ends the load.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_ADROIT_FO(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim mystartTime As DateTime = Now
        Dim linevals As Object
        Dim sr As IO.StreamReader
        Dim rowstr As String = ""
        Dim pos_code As Integer = 0
        Dim pos_symbol As Integer = 2
        Dim pos_expiry As Integer = 4
        Dim pos_strike As Integer = 6
        Dim pos_optiontype As Integer = 5
        Dim pos_quantity As Integer = 8
        Dim pos_price As Integer = 7

        Dim dealer_code As String = ""
        Dim expiry_date As String = ""
        Dim symbol As String = ""
        Dim optiontype As String = ""
        Dim quantity As Long = 0
        Dim price As Double = 0

        Dim token As Long = 0
        Dim value As Double = 0

        ' Fixed at eNFO. As a result, the cash skip below never fires, the strike always takes the
        ' x100 branch, and rows post only when seg = eNFO.
        Dim segment As eSegment = eSegment.eNFO
        Dim expiry As Long = 0
        Dim strike As Double = 0

        Dim rv As Integer = 0
        Dim strerr As String = ""
        Dim strallerr As String = ""
        sr = New IO.StreamReader(filename)
        Do While (Not sr.EndOfStream)
            rowstr = sr.ReadLine
            linevals = Split(rowstr, ",")
            ' Only ten-column rows are read; columns 1, 3 and 9 are never used.
            If linevals.Length = 10 Then

                token = 0
                expiry = 0
                strike = 0
                optiontype = ""
                dealer_code = ""
                symbol = ""
                quantity = 0
                value = 0
                price = 0

                ' Columns are 0 dealer, 2 symbol, 4 expiry, 5 option type, 6 strike, 7 price and
                ' 8 signed quantity.
                dealer_code = CStr(linevals(pos_code)).Trim
                symbol = CStr(linevals(pos_symbol)).Trim
                expiry_date = CStr(linevals(pos_expiry)).Trim
                ' expiry is the whole number of seconds from EPOCH_DATE to 14:30 on the expiry
                ' date in column 4. The same value is computed again after the segment check.
                expiry = DateDiff("s", EPOCH_DATE, (expiry_date + " 14:30:00"))
                strike = CDbl(CStr(linevals(pos_strike)).Trim)
                optiontype = CStr(linevals(pos_optiontype)).Trim
                quantity = CLng(CStr(linevals(pos_quantity)).Trim)
                price = CDbl(CStr(linevals(pos_price)).Trim)
                value = quantity * price

                If (segment = eSegment.eNCM Or segment = eSegment.eBCM) Then
                    Continue Do
                End If
                expiry = DateDiff("s", EPOCH_DATE, (expiry_date + " 14:30:00"))
                If segment = eSegment.eNCD Or segment = eSegment.eBCD Then
                    ' The strike is scaled to an integer for positionAdd: by 10000000 for eNCD or
                    ' eBCD, otherwise by 100. A strike of 1450.25 becomes 145025, and CLng rounds
                    ' any fraction left after scaling to a whole number.
                    strike = strike * 10000000
                Else
                    strike = strike * 100
                End If
                ' A zero or negative strike posts the row with an empty option type.
                If strike <= 0 Then
                    optiontype = ""
                End If
                'order style:
                If (segment = seg) Then
                    Dim buyQty As Long = 0
                    Dim buyValue As Double = 0
                    Dim sellQty As Long = 0
                    Dim sellValue As Double = 0
                    ' Unlike the cash loaders, the sell quantity is made positive, and both values
                    ' are recomputed from the unsigned quantity. So -50 at 20 posts sellQty 50 and
                    ' sellValue 1000, while 30 at 12.5 posts buyQty 30 and buyValue 375.
                    If (quantity > 0) Then
                        buyQty = quantity
                        buyValue = buyQty * price
                    ElseIf (quantity < 0) Then
                        sellQty = Math.Abs(quantity)
                        sellValue = sellQty * price
                    End If
                    strerr = ""
                    ' token is always 0 here.
                    rv = modPublic.positionAdd(ePosTable.ePrev, dealer_code, segment, token, symbol, expiry, CLng(strike), optiontype, buyQty, buyValue, sellQty, sellValue, 0, strerr)
                    ' Same result handling as the cash loader: a positive rv adds the dealer when
                    ' dealerHash has the code, otherwise a non-empty strerr joins the error text.
                    If (rv > 0) Then
                        Dim d As Object
                        d = dealerHash(dealer_code)
                        If Not IsNothing(d) Then affectedDealers.Add(CType(d, clsDealer))
                    ElseIf (strerr <> "") Then
                        strallerr = strallerr + strerr + vbNewLine
                    End If

                End If

            End If
        Loop
        sr.Close()
        Dim myfinishTime As DateTime = Now
        Dim mytimediff As TimeSpan = myfinishTime.Subtract(mystartTime)
        Console.WriteLine("ExcelBackoffice Load " + CStr(seg) + " Took : " + CStr(mytimediff.Hours) + ":" + CStr(mytimediff.Minutes) + ":" + CStr(mytimediff.Seconds) + ":" + CStr(mytimediff.Milliseconds) + ":[" + CStr(mytimediff.Ticks) + "]")
        If mypc = True Then MsgBox("Backoffice file " + filename + " Loaded!")
        If (strallerr <> "") Then MsgBox(strallerr, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
    End Sub
#End Region


#Region "ZENDETIA"

    ''' <summary>
    ''' ZENDETIA cash layout: dealer in column 1 and column 0 ignored, symbol from column 2,
    ''' quantity from 3 and price from 4. No series is read, so series is always passed empty.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_ZENDETIA_CM(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        ' Follows the same flow and rules as the ADROIT cash loader. The dealer is read from
        ' column 1, and the quantity is checked before conversion, which lets header or text rows
        ' pass without an exception.
        Dim mystartTime As DateTime = Now
        Dim linevals As Object
        Dim sr As IO.StreamReader
        Dim rowstr As String = ""
        Dim pos_code As Integer = 1
        Dim pos_symbol As Integer = 2
        Dim pos_cumulative_quantity As Integer = 3
        Dim pos_price As Integer = 4

        Dim dealer_code As String = ""
        Dim symbol As String = ""
        Dim quantity As Long = 0
        Dim price As Double = 0

        Dim series As String = ""
        Dim token As Long = 0
        Dim value As Double = 0
        ' Fixed at eNCM, so rows post only when the caller passes seg = eNCM.
        Dim segment As eSegment = eSegment.eNCM
        Dim strallerr As String = ""
        sr = New IO.StreamReader(filename)
        Do While (Not sr.EndOfStream)
            rowstr = sr.ReadLine
            linevals = Split(rowstr, ",")
            If linevals.Length = 5 Then

                token = 0
                series = ""
                dealer_code = ""
                symbol = ""

                quantity = 0
                value = 0

                dealer_code = CStr(linevals(pos_code)).Trim
                symbol = CStr(linevals(pos_symbol)).Trim
                ' A row whose quantity text is not numeric, such as a header, is skipped. The
                ' price has no such check, so a non-numeric price in a numeric-quantity row still
                ' makes CDbl throw.
                If (Not IsNumeric(CStr(linevals(pos_cumulative_quantity)).Trim)) Then Continue Do
                quantity = CLng(CStr(linevals(pos_cumulative_quantity)).Trim)
                price = CDbl(CStr(linevals(pos_price)).Trim)
                value = quantity * price

                If (segment = eSegment.eNCM Or segment = eSegment.eBCM) Then
                    If (segment = seg) Then
                        Dim buyQty As Long = 0
                        Dim buyValue As Double = 0
                        Dim sellQty As Long = 0
                        Dim sellValue As Double = 0
                        If (quantity > 0) Then
                            buyQty = quantity
                            buyValue = value
                        ElseIf (quantity < 0) Then
                            ' As in the ADROIT cash loader, a sell keeps its negative quantity
                            ' while the value is made positive: -50 at 20 posts sellQty -50 and
                            ' sellValue 1000.
                            sellQty = quantity
                            sellValue = Math.Abs(value)
                        End If
                        Dim strerr As String = ""
                        ' series stays empty for every row, so positionAdd always receives an
                        ' empty text in the series slot.
                        Dim rv As Integer = modPublic.positionAdd(ePosTable.ePrev, dealer_code, segment, token, symbol, 0, 0, series, buyQty, buyValue, sellQty, sellValue, 0, strerr)
                        If (rv > 0) Then
                            Dim d As Object
                            d = dealerHash(dealer_code)
                            If Not IsNothing(d) Then affectedDealers.Add(CType(d, clsDealer))
                        ElseIf (strerr <> "") Then
                            strallerr = strallerr + strerr + vbNewLine
                        End If

                    End If
                End If

            End If
        Loop
        sr.Close()
        Dim myfinishTime As DateTime = Now
        Dim mytimediff As TimeSpan = myfinishTime.Subtract(mystartTime)
        Console.WriteLine("ExcelBackoffice Load " + CStr(seg) + " Took : " + CStr(mytimediff.Hours) + ":" + CStr(mytimediff.Minutes) + ":" + CStr(mytimediff.Seconds) + ":" + CStr(mytimediff.Milliseconds) + ":[" + CStr(mytimediff.Ticks) + "]")
        If mypc = True Then MsgBox("Backoffice file " + filename + " Loaded!")
        If (strallerr <> "") Then MsgBox(strallerr, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
    End Sub
    ''' <summary>
    ''' Posts one ZENDETIA derivatives file, reading only rows with exactly 10 columns. The segment,
    ''' scaling and affectedDealers rules are the same as in the ADROIT derivatives loader.
    ''' </summary>
    Public Sub LoadBackOfficeCSV_ZENDETIA_FO(ByVal seg As eSegment, ByVal filename As String, ByRef affectedDealers As List(Of clsDealer))
        Dim mystartTime As DateTime = Now
        Dim linevals As Object
        Dim sr As IO.StreamReader
        Dim rowstr As String = ""
        ' In this layout the option type comes before the strike and the price comes after the
        ' quantity, which is the reverse of the ADROIT derivatives order for both pairs.
        Dim pos_code As Integer = 1
        Dim pos_symbol As Integer = 4
        Dim pos_expiry As Integer = 5
        Dim pos_optiontype As Integer = 6
        Dim pos_strike As Integer = 7
        Dim pos_quantity As Integer = 8
        Dim pos_price As Integer = 9

        Dim dealer_code As String = ""
        Dim expiry_date As String = ""
        Dim symbol As String = ""
        Dim optiontype As String = ""
        Dim quantity As Long = 0
        Dim price As Double = 0

        Dim token As Long = 0
        Dim value As Double = 0

        Dim segment As eSegment = eSegment.eNFO
        Dim expiry As Long = 0
        Dim strike As Double = 0

        Dim rv As Integer = 0
        Dim strerr As String = ""
        Dim strallerr As String = ""
        sr = New IO.StreamReader(filename)
        Do While (Not sr.EndOfStream)
            rowstr = sr.ReadLine
            linevals = Split(rowstr, ",")
            ' Only ten-column rows are read; columns 0, 2 and 3 are never used.
            If linevals.Length = 10 Then

                token = 0
                expiry = 0
                strike = 0
                optiontype = ""
                dealer_code = ""
                symbol = ""
                quantity = 0
                value = 0
                price = 0

                ' Columns are 1 dealer, 4 symbol, 5 expiry, 6 option type, 7 strike, 8 signed
                ' quantity and 9 price. Rows with a blank dealer are skipped.
                dealer_code = CStr(linevals(pos_code)).Trim
                If dealer_code = "" Then Continue Do
                symbol = CStr(linevals(pos_symbol)).Trim
                expiry_date = CStr(linevals(pos_expiry)).Trim
                ' Same conversion as the ADROIT derivatives loader: seconds from EPOCH_DATE to
                ' 14:30 on the expiry date, repeated after the segment check.
                expiry = DateDiff("s", EPOCH_DATE, (expiry_date + " 14:30:00"))
                strike = CDbl(CStr(linevals(pos_strike)).Trim)
                optiontype = CStr(linevals(pos_optiontype)).Trim
                quantity = CLng(CStr(linevals(pos_quantity)).Trim)
                price = CDbl(CStr(linevals(pos_price)).Trim)
                value = quantity * price

                If (segment = eSegment.eNCM Or segment = eSegment.eBCM) Then
                    Continue Do
                End If
                expiry = DateDiff("s", EPOCH_DATE, (expiry_date + " 14:30:00"))
                If segment = eSegment.eNCD Or segment = eSegment.eBCD Then
                    ' With segment fixed at eNFO, only the x100 branch runs here; a strike of
                    ' 17500 becomes 1750000 before CLng.
                    strike = strike * 10000000
                Else
                    strike = strike * 100
                End If
                ' A zero or negative strike stays zero or negative after scaling, so the check
                ' still catches it and the row is posted with an empty option type.
                If strike <= 0 Then
                    optiontype = ""
                End If
                'order style:
                If (segment = seg) Then
                    Dim buyQty As Long = 0
                    Dim buyValue As Double = 0
                    Dim sellQty As Long = 0
                    Dim sellValue As Double = 0
                    ' The buy and sell values come from the unsigned quantity times the price: 30
                    ' at 12.5 posts buyQty 30 and buyValue 375, and -30 posts sellQty 30 and
                    ' sellValue 375.
                    If (quantity > 0) Then
                        buyQty = quantity
                        buyValue = buyQty * price
                    ElseIf (quantity < 0) Then
                        sellQty = Math.Abs(quantity)
                        sellValue = sellQty * price
                    End If
                    strerr = ""
                    ' token is 0 here as in the other loaders. The expiry seconds and the scaled
                    ' strike go in as Long, and a zero quantity still posts with both legs zero.
                    rv = modPublic.positionAdd(ePosTable.ePrev, dealer_code, segment, token, symbol, expiry, CLng(strike), optiontype, buyQty, buyValue, sellQty, sellValue, 0, strerr)
                    ' Same result handling as the other loaders. A positive rv adds the dealer
                    ' when dealerHash has the code; otherwise a non-empty strerr is appended to
                    ' the error text.
                    If (rv > 0) Then
                        Dim d As Object
                        d = dealerHash(dealer_code)
                        If Not IsNothing(d) Then affectedDealers.Add(CType(d, clsDealer))
                    ElseIf (strerr <> "") Then
                        strallerr = strallerr + strerr + vbNewLine
                    End If

                End If

            End If
        Loop
        ' The reader is closed only once the loop finishes, and the timing line and message boxes
        ' follow the same rules as in the other loaders.
        sr.Close()
        Dim myfinishTime As DateTime = Now
        Dim mytimediff As TimeSpan = myfinishTime.Subtract(mystartTime)
        Console.WriteLine("ExcelBackoffice Load " + CStr(seg) + " Took : " + CStr(mytimediff.Hours) + ":" + CStr(mytimediff.Minutes) + ":" + CStr(mytimediff.Seconds) + ":" + CStr(mytimediff.Milliseconds) + ":[" + CStr(mytimediff.Ticks) + "]")
        If mypc = True Then MsgBox("Backoffice file " + filename + " Loaded!")
        If (strallerr <> "") Then MsgBox(strallerr, MsgBoxStyle.OkOnly, "Cant Add/Update Position")
    End Sub
#End Region

End Module
