''' <summary>
''' A test form that simulates a live margin check on NFO contracts. The user picks a contract
''' through the symbol, expiry, strike and option boxes, which resolve a token and show its price,
''' delta and risk array. Trade, New, Modify and Cancel then add or adjust that contract's row in
''' the position table. Any change to a position row raises RowChanged, and rowchange totals the
''' span, spread, premium and exposure figures into lblMargin. NewOrder reads lblMargin straight
''' after adding the quantity and compares it with the numMargin limit, so it depends on that
''' handler running synchronously.
''' </summary>
Public Class frmTestLiveMargin

    ''' <summary>
    ''' One row per contract token. NQ is the net quantity and NV, ND and NEx are its value, delta
    ''' and exposure. PBQ, PSQ, PQ and PD hold pending order figures, and N1..N16 are NQ times each
    ''' risk array scenario.
    ''' </summary>
    Dim dtTestPosition As DataTable = New DataTable
    ''' <summary>
    ''' One row per symbol and expiry, holding the summed ND of its positions; rowchange splits
    ''' these into long and short delta.
    ''' </summary>
    Dim dtTestSeries As DataTable = New DataTable
    ''' <summary>
    ''' Display-only rows Price, Delta and R1..R16, filled by GetToken for the contract currently
    ''' selected.
    ''' </summary>
    Dim dtSpanParameters As DataTable = New DataTable
    Dim dtOrders As DataTable = New DataTable
    ''' <summary>
    ''' A 3% rate applied to notional value to get the exposure margin.
    ''' </summary>
    Const ExposurePercent As Double = 0.03

    ''' <summary>
    ''' Builds all three table schemas before the grids bind, so the grids show the columns even
    ''' while the tables are empty.
    ''' </summary>
    Private Sub frmTestLIveMargin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With dtTestPosition
            .Rows.Clear()
            .Clear()
            .Columns.Add("Token", GetType(Integer))
            .Columns.Add("Symbol", GetType(String))
            .Columns.Add("Expiry", GetType(String))
            .Columns.Add("Strike", GetType(Double))
            .Columns.Add("Opt", GetType(String))
            .Columns.Add("NQ", GetType(Double))
            .Columns.Add("NV", GetType(Double))
            .Columns.Add("ND", GetType(Double))
            .Columns.Add("NEx", GetType(Double))
            .Columns.Add("PBQ", GetType(Double))
            .Columns.Add("PBV", GetType(Double))
            .Columns.Add("PSQ", GetType(Double))
            .Columns.Add("PSV", GetType(Double))
            .Columns.Add("PQ", GetType(Double))
            .Columns.Add("PD", GetType(Double))
            .Columns.Add("N1", GetType(Double))
            .Columns.Add("N2", GetType(Double))
            .Columns.Add("N3", GetType(Double))
            .Columns.Add("N4", GetType(Double))
            .Columns.Add("N5", GetType(Double))
            .Columns.Add("N6", GetType(Double))
            .Columns.Add("N7", GetType(Double))
            .Columns.Add("N8", GetType(Double))
            .Columns.Add("N9", GetType(Double))
            .Columns.Add("N10", GetType(Double))
            .Columns.Add("N11", GetType(Double))
            .Columns.Add("N12", GetType(Double))
            .Columns.Add("N13", GetType(Double))
            .Columns.Add("N14", GetType(Double))
            .Columns.Add("N15", GetType(Double))
            .Columns.Add("N16", GetType(Double))
        End With
        With dtTestSeries
            .Rows.Clear()
            .Clear()
            .Columns.Add("Symbol", GetType(String))
            .Columns.Add("Expiry", GetType(String))
            .Columns.Add("Delta", GetType(Double))
        End With
        With dtSpanParameters
            .Rows.Clear()
            .Clear()
            .Columns.Add("Prop", GetType(String))
            .Columns.Add("Val", GetType(Double))
            Dim dr As DataRow
            dr = .NewRow
            dr.Item(0) = "Price"
            dr.Item(1) = 0
            .Rows.Add(dr)
            dr = .NewRow
            dr.Item(0) = "Delta"
            dr.Item(1) = 0
            .Rows.Add(dr)
            For i As Integer = 1 To 16
                dr = .NewRow
                dr.Item(0) = "R" & i
                dr.Item(1) = 0
                .Rows.Add(dr)
            Next
        End With
        DataGridView1.DataSource = dtTestPosition
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        DataGridView1.AutoResizeColumns()
        DataGridView2.DataSource = dtSpanParameters
        DataGridView2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        DataGridView2.AutoResizeColumns()

        dgvSeries.DataSource = dtTestSeries
        dgvSeries.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgvSeries.AutoResizeColumns()

        ' Negative quantities mean sells, so the boxes allow either sign.
        numQty.Minimum = -100000
        numQty.Maximum = 100000
        numPrevQty.Minimum = -100000
        numPrevQty.Maximum = 100000

        numMargin.Maximum = 10000000

        ' The handler is attached after setup, so the margin labels are recomputed on every later
        ' add or cell write to a position row.
        AddHandler dtTestPosition.RowChanged, AddressOf rowchange
    End Sub


    ''' <summary>
    ''' Recomputes every margin label from the current tables. Any exception is swallowed, which
    ''' leaves the remaining labels at their last values.
    ''' </summary>
    Private Sub rowchange(sender As Object, e As DataRowChangeEventArgs)
        Try
            Dim longdelta As Double = 0
            If dtTestSeries.Select("Delta > 0").Count > 0 Then
                longdelta = Math.Round(Convert.ToDouble(dtTestSeries.Compute("SUM(Delta)", "Delta > 0")), 4)
            End If
            lblLong.Text = longdelta

            Dim shortdelta As Double = 0

            If dtTestSeries.Select("Delta < 0").Count > 0 Then
                shortdelta = Math.Round(Convert.ToDouble(dtTestSeries.Compute("SUM(Delta)", "Delta < 0")), 4)
            End If
            lblShort.Text = shortdelta

            ' Only offsetting delta earns a spread charge. For example, long 1.5 and short -0.8
            ' give a spread of 0.8, and with a rate of 250 in column 5 the charge is ceiling(200)
            ' = 200.
            Dim spread As Double = Math.Min(Math.Abs(longdelta), Math.Abs(shortdelta))
            lblSpread.Text = spread

            lblSpdChg.Text = 0
            ' Looks up the spread rate for the symbol in the selector, not for the row that
            ' changed.
            Dim drsc() As DataRow = tableSpreadCharges.Select("Symbol = '" & comSymbol.Text & "'")
            If drsc.Length > 0 Then
                lblSpdChg.Text = spread * drsc(0).Item(5)
                lblSpdChg.Text = Math.Ceiling(spread * drsc(0).Item(5))
            End If


            lblNetOpt.Text = 0
            ' A positive strike marks option rows, so this is the net option value and short
            ' options make it negative.
            If dtTestPosition.Select("Strike > 0").Count > 0 Then
                lblNetOpt.Text = Math.Round(Convert.ToDouble(dtTestPosition.Compute("SUM(NV)", "Strike > 0")), 2)
            End If

            lblPremium.Text = 0
            ' The premium counts only long option value, that is, option rows with positive NV.
            If dtTestPosition.Select("Strike > 0 and NV >0").Count > 0 Then
                lblPremium.Text = Math.Round(Convert.ToDouble(dtTestPosition.Compute("SUM(NV)", "Strike > 0 and NV >0")), 2)
            End If

            ' The span is the worst of the 16 scenarios, each summed across all positions.
            Dim N(16) As Double
            Dim maxN As Double = 0
            For i As Integer = 1 To 16
                N(i - 1) = 0
                N(i - 1) = Convert.ToDouble(dtTestPosition.Compute("SUM(N" & i & ")", ""))
                If maxN < N(i - 1) Then maxN = N(i - 1)
            Next
            maxN = Math.Round(maxN, 0)
            lblSpan.Text = maxN

            ' Net option value is subtracted, so short premium raises the total. For example, span
            ' 50000, net option -2000 and spread charge 300 give 52300.
            lblTotSpan.Text = Math.Round(maxN - CDbl(lblNetOpt.Text) + CDbl(lblSpdChg.Text), 2)

            lblExposure.Text = 0
            If dtTestPosition.Select("NEx > 0").Count > 0 Then
                lblExposure.Text = Convert.ToDouble(dtTestPosition.Compute("SUM(NEx)", ""))
            End If

            ' The total margin is the span total, plus long premium, plus exposure.
            lblMargin.Text = CDbl(lblTotSpan.Text) + CDbl(lblPremium.Text) + CDbl(lblExposure.Text)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each button rebuilds the secHash key from lblToken, which GetToken set, and does nothing if
    ''' the token is not found.
    ''' </summary>
    Private Sub butTrade_Click(sender As Object, e As EventArgs) Handles butTrade.Click
        Dim secCode As String = eSegment.eNFO & "," & lblToken.Text
        Dim o As Object = secHash.Item(secCode)
        If o Is Nothing = False Then
            Dim sec1 As security
            sec1 = CType(o, security)
            AddRow(sec1)
            Trade(sec1)
        End If
    End Sub
    Private Sub butNew_Click(sender As Object, e As EventArgs) Handles butNew.Click
        Dim secCode As String = eSegment.eNFO & "," & lblToken.Text
        Dim o As Object = secHash.Item(secCode)
        If o Is Nothing = False Then
            Dim sec1 As security
            sec1 = CType(o, security)
            AddRow(sec1)
            NewOrder(sec1)
        End If
    End Sub

    ''' <summary>
    ''' Modify and Cancel share one handler, and sender picks the action.
    ''' </summary>
    Private Sub butModify_Click(sender As Object, e As EventArgs) Handles butModify.Click, butCancel.Click
        Dim secCode As String = eSegment.eNFO & "," & lblToken.Text
        Dim o As Object = secHash.Item(secCode)
        If o Is Nothing = False Then
            Dim sec1 As security
            sec1 = CType(o, security)
            AddRow(sec1)
            If sender Is butModify Then ModifyOrder(sec1) Else CancelOrder(sec1)
        End If
    End Sub

    ''''''''''' Add new postion row in datatable and set initial parameters
    ''''''''''' and add new row in series table for margin calculation
    Private Sub AddRow(ByRef sec1 As security)
        ' Rows are unique by token, so a second click on the same contract reuses the existing
        ' row.
        Dim dr As DataRow() = dtTestPosition.Select("Token = " & sec1.Token)
        If dr.Length > 0 Then Exit Sub
        sec1.Subscribe(False)
        Dim drNew As DataRow = dtTestPosition.NewRow
        ' Zeroing every column first keeps later arithmetic and the SUM computations away from
        ' DBNull.
        For i As Integer = 0 To dtTestPosition.Columns.Count - 1
            drNew(i) = 0
        Next
        drNew.Item("Token") = sec1.Token
        drNew.Item("Symbol") = sec1.Symbol
        drNew.Item("Expiry") = sec1.Expiry
        drNew.Item("Strike") = sec1.Strike
        drNew.Item("Opt") = sec1.OptType
        dtTestPosition.Rows.Add(drNew)
        addSeries(sec1)
    End Sub
    ''''''''''' add new row in series table for margin calculation
    Private Sub addSeries(ByRef sec1 As security)
        ' The series row is keyed by symbol and expiry, so all strikes and options of one expiry
        ' share one net delta.
        Dim dr As DataRow() = dtTestSeries.Select("Symbol = '" & sec1.Symbol & "' and Expiry = '" & sec1.Expiry & "'")
        If dr.Length > 0 Then Exit Sub
        Dim drNew As DataRow = dtTestSeries.NewRow
        For i As Integer = 0 To dtTestSeries.Columns.Count - 1
            drNew(i) = 0
        Next
        drNew.Item("Symbol") = sec1.Symbol
        drNew.Item("Expiry") = sec1.Expiry
        drNew.Item("Delta") = 0
        dtTestSeries.Rows.Add(drNew)
    End Sub
    ''''''''''' Recalculate position margin figures ( use initial parameters). 
    Private Sub Calculate(ByRef sec1 As security)
        ' Rewrites the derived columns of the contract's row from its current NQ and the
        ' security's span data.
        Dim dr1() As DataRow = dtTestPosition.Select("Token = " & sec1.Token)
        If dr1.Length <= 0 Then
            Exit Sub
        End If
        dr1(0).Item("NV") = dr1(0).Item("NQ") * sec1.spandata.price
        dr1(0).Item("ND") = dr1(0).Item("NQ") * sec1.spandata.compdelta
        ' A positive strike marks an option. Only a short option pays exposure, and it is charged
        ' on the underlying price. For example, NQ -50 with underlying 18000 gives 50 × 18000 ×
        ' 0.03 = 27000.
        If sec1.Strike > 0 Then
            If dr1(0).Item("NQ") < 0 Then
                dr1(0).Item("NEx") = Math.Round(Math.Abs(dr1(0).Item("NQ")) * sec1.greeks.Underlying.spandata.price * ExposurePercent, 0)
            Else
                dr1(0).Item("NEx") = 0
            End If
        ElseIf sec1.Expiry > 0 Then
            dr1(0).Item("NEx") = Math.Round(Math.Abs(dr1(0).Item("NQ")) * sec1.spandata.price * ExposurePercent, 0)
        Else
            dr1(0).Item("NEx") = 0
        End If
        Dim dnetdelta As Double = 0
        ' The series delta is re-summed over every position in the same symbol and expiry, so an
        ' update to one row corrects the whole series.
        dnetdelta = Convert.ToDouble(dtTestPosition.Compute("SUM(ND)", "Symbol = '" & sec1.Symbol & "' and Expiry = " & sec1.Expiry & ""))

        Dim drSr1() = dtTestSeries.Select("Symbol = '" & sec1.Symbol & "' and Expiry = " & sec1.Expiry & "")
        If drSr1.Length > 0 Then
            drSr1(0).Item("Delta") = dnetdelta
        End If

        Dim NR() As Double
        NR = sec1.spandata.RiskArray
        ' Only the first Length - 1 risk array entries fill N1 onward.
        For r1 As Integer = 0 To NR.Length - 2
            dr1(0).Item("N" & (r1 + 1)) = dr1(0).Item("NQ") * NR(r1)
        Next
    End Sub
    ''' <summary>
    ''' Adds qty to the row's net quantity and recalculates. Each cell write fires rowchange, so the
    ''' labels are current when this returns.
    ''' </summary>
    Private Sub AddQty(ByRef sec1 As security, qty As Integer)
        Dim dr1() As DataRow = dtTestPosition.Select("Token = " & sec1.Token)
        If dr1.Length <= 0 Then
            Exit Sub
        End If
        If IsDBNull(dr1(0).Item("NQ")) = False Then
            dr1(0).Item("NQ") += qty
        Else
            dr1(0).Item("NQ") = qty
        End If

        ' The block after this call repeats the writes that Calculate makes, which raises
        ' RowChanged again with the same values.
        Calculate(sec1)

        dr1(0).Item("NV") = dr1(0).Item("NQ") * sec1.spandata.price
        dr1(0).Item("ND") = dr1(0).Item("NQ") * sec1.spandata.compdelta
        If sec1.Strike > 0 Then
            If dr1(0).Item("NQ") < 0 Then
                dr1(0).Item("NEx") = Math.Round(Math.Abs(dr1(0).Item("NQ")) * sec1.greeks.Underlying.spandata.price * ExposurePercent, 0)
            Else
                dr1(0).Item("NEx") = 0
            End If
        ElseIf sec1.Expiry > 0 Then
            dr1(0).Item("NEx") = Math.Round(Math.Abs(dr1(0).Item("NQ")) * sec1.spandata.price * ExposurePercent, 0)
        Else
            dr1(0).Item("NEx") = 0
        End If
        Dim dnetdelta As Double = 0
        dnetdelta = Convert.ToDouble(dtTestPosition.Compute("SUM(ND)", "Symbol = '" & sec1.Symbol & "' and Expiry = " & sec1.Expiry & ""))

        Dim drSr1() = dtTestSeries.Select("Symbol = '" & sec1.Symbol & "' and Expiry = " & sec1.Expiry & "")
        If drSr1.Length > 0 Then
            drSr1(0).Item("Delta") = dnetdelta
        End If

        Dim NR() As Double
        NR = sec1.spandata.RiskArray
        For r1 As Integer = 0 To NR.Length - 2
            dr1(0).Item("N" & (r1 + 1)) = dr1(0).Item("NQ") * NR(r1)
        Next
    End Sub
    Private Sub Trade(ByRef sec1 As security)
        AddQty(sec1, numQty.Value)

    End Sub
    ''' <summary>
    ''' Applies the order tentatively, then rejects it by applying the negated quantity when the
    ''' recomputed margin goes over the numMargin limit.
    ''' </summary>
    Private Sub NewOrder(ByRef sec1 As security)
        Dim mar As Double = lblMargin.Text
        AddQty(sec1, numQty.Value)
        ' lblMargin already holds the margin including the new quantity, because AddQty's writes
        ' fired rowchange.
        If lblMargin.Text > numMargin.Value Then
            lblError.Text = "Reject New " & numQty.Value & " Req. " & lblMargin.Text & " Shortfall. " & lblMargin.Text - numMargin.Value
            AddQty(sec1, -1.0 * numQty.Value)
        Else
            lblError.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Shifts the pending quantity by the change from the previous order quantity to the new one,
    ''' and rederives the pending delta. The net position is left alone.
    ''' </summary>
    Private Sub ModifyOrder(ByRef sec1 As security)
        Dim dr1() As DataRow = dtTestPosition.Select("Token = " & sec1.Token)
        If dr1.Length <= 0 Then
            Exit Sub
        End If
        If IsDBNull(dr1(0).Item("PQ")) Then
            Exit Sub
        End If

        dr1(0).Item("PQ") = dr1(0).Item("PQ") + numQty.Value - numPrevQty.Value
        dr1(0).Item("PD") = dr1(0).Item("PQ") * sec1.spandata.compdelta
    End Sub
    Private Sub CancelOrder(ByRef sec1 As security)
        Dim dr1() As DataRow = dtTestPosition.Select("Token = " & sec1.Token)
        If dr1.Length <= 0 Then
            Exit Sub
        End If
        ' The sign of the previous quantity chooses the column: positive values go to the pending
        ' buy column and negative values to the pending sell column. A zero quantity changes
        ' nothing.
        If numPrevQty.Value > 0 Then
            dr1(0).Item("PBQ") = dr1(0).Item("PBQ") - numPrevQty.Value
        ElseIf numPrevQty.Value < 0 Then
            dr1(0).Item("PSQ") = dr1(0).Item("PSQ") - numPrevQty.Value
        End If
    End Sub
    ''' <summary>
    ''' Builds the secHash key as the NFO segment, then symbol, expiry, strike * 100 and option
    ''' type, adding each part only when given.
    ''' </summary>
    Private Sub GetToken()
        Dim secCode As String = CInt(eSegment.eNFO)
        If comSymbol.Text <> "" Then
            secCode = secCode & "," & comSymbol.Text
        End If
        If comExpiry.Text <> "" Then
            ' Expiry is accepted either as a date, which is turned into seconds from EPOCH_DATE at
            ' 14:30, or as a number already in that form.
            If IsDate(comExpiry.Text) Then
                'Convert date into long then
                secCode = secCode & "," & DateDiff("s", EPOCH_DATE, CDate(comExpiry.Text) & " 14:30:00")
            ElseIf IsNumeric(comExpiry.Text) Then
                secCode = secCode & "," & comExpiry.Text
            End If
        End If
        If comStrike.Text <> "" Then
            If IsNumeric(comStrike.Text) AndAlso comStrike.Text > 0 Then
                ' The strike is keyed in hundredths, so 175.5 becomes 17550. The option type is
                ' appended only when a strike is given.
                secCode = secCode & "," & comStrike.Text * 100
                If comOpt.Text <> "" Then
                    secCode = secCode & "," & comOpt.Text
                End If
            End If
        End If
        ' TextChanged can fire before Load has added the columns, and this check skips the lookup
        ' in that case.
        If dtSpanParameters.Columns.Contains("Prop") = False Then Exit Sub
        Dim o As Object = secHash.Item(secCode)
        If o Is Nothing = False Then
            Dim sec1 As security
            sec1 = CType(o, security)
            lblToken.Text = sec1.Token
            Dim drp As DataRow() = dtSpanParameters.Select("Prop = 'Price'")
            If drp.Length = 1 Then
                drp(0).Item(1) = sec1.spandata.price
            End If
            Dim drd As DataRow() = dtSpanParameters.Select("Prop = 'Delta'")
            If drd.Length = 1 Then
                drd(0).Item(1) = sec1.spandata.compdelta
            End If
            Dim NR() As Double
            NR = sec1.spandata.RiskArray
            ' Fills R1 onward from the risk array, stopping one short of its end in the same way
            ' as Calculate.
            For r1 As Integer = 0 To NR.Length - 2
                Dim drR1() As DataRow = dtSpanParameters.Select("Prop = 'R" & (r1 + 1) & "'")
                If drR1.Length = 1 Then
                    drR1(0).Item(1) = NR(r1)
                End If
            Next
        Else
            ' A token of 0 stands for no match, and the buttons then find nothing in secHash under
            ' that key.
            lblToken.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Every selector edit re-resolves the token and refreshes the parameter grid, so partial input
    ''' just yields no match.
    ''' </summary>
    Private Sub comSymbol_TextChanged(sender As Object, e As EventArgs) Handles comSymbol.TextChanged
        GetToken()
    End Sub

    Private Sub comExpiry_TextChanged(sender As Object, e As EventArgs) Handles comExpiry.TextChanged
        GetToken()
    End Sub

    Private Sub comStrike_TextChanged(sender As Object, e As EventArgs) Handles comStrike.TextChanged
        GetToken()
    End Sub

    Private Sub comOpt_TextChanged(sender As Object, e As EventArgs) Handles comOpt.TextChanged
        GetToken()
    End Sub
End Class
