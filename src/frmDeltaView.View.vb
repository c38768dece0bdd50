' Builds the dealer summary grid of the delta view from the net position table and the margin
' report. buttonView_Click can first refill the net position table from each dealer's portfolios
' through copydatatotable, then calls View. View gets its filter strings from setWhrStrDealer,
' clears the grids, groups the filtered positions per dealer with SumsByDealer and matches each
' dealer with its margins from MarginsByDealer. An optional group total row comes first, then one
' row per dealer that passes the quantity filter. Peak margins are running maxima stored on the
' clsGroup and clsDealer objects, so they carry over from one refresh to the next.
Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Builds whrstrPosDealers for the net position table and whrstrMargin for the margin report by
    ''' joining the non-empty whrstr pieces with AND. The position filter uses exchange, segment,
    ''' FO, symbol and expiry. The margin filter leaves out FO and expiry. With only exchange and
    ''' dealer pieces set, the position filter is the exchange piece AND the dealer piece.
    ''' </summary>
    Private Sub setWhrStrDealer()
        Dim atmp As String = ""


        ' A piece gets a leading AND only when the string already holds something. If no piece is
        ' set the string stays empty, and DataTable.Select with an empty filter matches every row.
        If whrstrExchange <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += whrstrSegment
        End If
        If whrstrFO <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += whrstrFO
        End If
        If whrstrSymbol <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += whrstrSymbol
        End If
        If whrstrExpiry <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += whrstrExpiry
        End If

        ' The dealer piece wins over the group piece. When both are set, only the dealer piece is
        ' added.
        If Me.whrstrDealer <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += Me.whrstrDealer
        ElseIf Me.whrstrGroup <> "" Then
            If atmp <> "" Then atmp += " AND "
            atmp += Me.whrstrGroup
        End If


        Me.whrstrPosDealers = atmp

        Dim atmp2 As String = ""
        ' The margin filter always starts with the non-zero TotalMargin test, so margin rows with
        ' a zero total never reach the summary. Each later piece is therefore joined with AND.
        atmp2 += "(TotalMargin <> 0)"



        If whrstrExchange <> "" Then
            If atmp2 <> "" Then atmp2 += " AND "
            atmp2 += whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If atmp2 <> "" Then atmp2 += " AND "
            atmp2 += whrstrSegment
        End If

        If whrstrSymbol <> "" Then
            If atmp2 <> "" Then atmp2 += " AND "
            atmp2 += whrstrSymbol
        End If

        If Me.whrstrDealer <> "" Then
            If atmp2 <> "" Then atmp2 += " AND "
            atmp2 += Me.whrstrDealer
        ElseIf Me.whrstrGroup <> "" Then
            If atmp2 <> "" Then atmp2 += " AND "
            atmp2 += Me.whrstrGroup
        End If

        Me.whrstrMargin = atmp2

    End Sub
    ''' <summary>
    ''' Rebuilds dgvDealers from the filtered net positions and margins. The position, portfolio and
    ''' fourth grids are only emptied here, not refilled.
    ''' </summary>
    Public Sub View()



        ' A runtime error skips the failing line and goes on with the next one. A failed step
        ' therefore does not stop the refresh, and buttonView is still enabled again near the end.
        On Error Resume Next
        ' With no exchanges loaded, nothing is cleared or rebuilt, and the grids keep their old
        ' contents.
        If comboExchange.Items.Count <= 0 Then Exit Sub

        oLog.Log(eLogCategory.eLogCategoryDeltaViewRefresh, "In DeltaView")
        refreshSelectedDealer()
        Console.WriteLine("DeltaView View called")
        ' This must run before the two Select calls below, because they read the filter strings it
        ' sets.
        setWhrStrDealer()
        Dim chkstr As String = Me.whrstrPosDealers

        With Me.dgvDealers
            .DataSource = Nothing
            .Rows.Clear()
        End With

        With Me.dgvPortfolio
            .DataSource = Nothing
            .Rows.Clear()
        End With

        With Me.dgvPosition
            .DataSource = Nothing
            .Rows.Clear()
        End With


        With Me.DataGridView4
            .DataSource = Nothing
            .Rows.Clear()
        End With


        Dim arrdrsm As DataRow()
        ' The rows are sorted by Dealer first, so the groups built from them come out in dealer
        ' order. This also sets the row order of the grid.
        arrdrsm = tableNetPos(table).Select(chkstr, "Dealer,Symbol,Expiry,Strike,Opt")
        If arrdrsm.Count > 0 Then
            ' CopyToDataTable throws on an empty row array, so the count checks before it and
            ' before the margin copy are needed.
            Dim tableNetSummary As DataTable = arrdrsm.CopyToDataTable()
            Dim listgrp = SumsByDealer(tableNetSummary)

            If listgrp.Count > 0 Then
                ' The button stays disabled while the grid is rebuilt and is enabled again after
                ' the With block.
                Me.buttonView.Enabled = False
                Console.WriteLine("View " & Me.buttonView.Enabled)

                Dim blnMargin As Boolean = False
                Dim strMarginFlt As String = whrstrMargin
                Dim tableMarginSummary As DataTable

                Dim arrMarginSm As DataRow()
                ' The margin rows are fetched once here. tableMarginSummary is set only when some
                ' row matches, and blnMargin guards every use of it.
                arrMarginSm = tableMarginReport.Select(strMarginFlt, "Dealer,Symbol")
                If arrMarginSm.Count > 0 Then
                    blnMargin = True
                    tableMarginSummary = arrMarginSm.CopyToDataTable()
                End If

                With Me.dgvDealers
                    .Tag = "FALSE"
                    .Columns.Clear()
                    .Columns.Add("Dealer", "Dealer")
                    .Columns.Add("Margin", "Margin")
                    .Columns.Add("Peak", "Peak")
                    .Columns.Add("NetQty", "NetQty")
                    .Columns.Add("NetVal", "NetVal")
                    .Columns.Add("MTM", "MTM")
                    .Columns.Add("TodayMTM", "TodayMTM")
                    .Columns.Add("MTMVal", "MTMVal")
                    .Columns.Add("DN", "DN")
                    .Columns.Add("DValue", "DValue")
                    .Columns.Add("Gamma", "Gamma")
                    .Columns.Add("Theta", "Theta")
                    .Columns.Add("Vega", "Vega")
                    ' Each scenario header shows its value from senerio; for example, it reads S1
                    ' (5) when senerio(1) is 5. Scenarios equal to 0 are hidden further down.
                    .Columns.Add("Scene1", "S1 (" & senerio(1) & ")")
                    .Columns.Add("Scene2", "S2 (" & senerio(2) & ")")
                    .Columns.Add("Scene3", "S3 (" & senerio(3) & ")")
                    .Columns.Add("Scene4", "S4 (" & senerio(4) & ")")


                    ' A group total row is added only when grouping is on and at least two dealers
                    ' remain. It sums every dealer in listgrp before the quantity filter is
                    ' applied, and its four scenario cells are 0.
                    If Me.boolGroup = True And listgrp.Count > 1 Then
                        Dim gpdealerMargin As Double = 0
                        Dim gpnetQty As Long = 0
                        Dim gpnetvalue As Double = 0
                        Dim gptotalMtm As Double = 0
                        Dim gptodayMtm As Double = 0
                        Dim gptotalMtmValue As Double = 0
                        Dim gpnetDelta As Double = 0
                        Dim gpnetDValue As Double = 0
                        Dim gpnetGamma As Double = 0
                        Dim gpnetTheta As Double = 0
                        Dim gpnetVega As Double = 0
                        For Each tdealer In listgrp
                            gpnetQty += tdealer.SumNetQty
                            gpnetvalue += tdealer.SumNetValue
                            gptotalMtm += tdealer.SumMtm
                            gptodayMtm += tdealer.SumToday
                            gptotalMtmValue += tdealer.SumMtmValue
                            gpnetDelta += tdealer.SumDelta
                            gpnetDValue += tdealer.SumDValue
                            gpnetGamma += tdealer.SumGamma
                            gpnetTheta += tdealer.SumTheta
                            gpnetVega += tdealer.SumVega
                        Next
                        If blnMargin Then
                            ' Passing Nothing sums TotalMargin over every row of
                            ' tableMarginSummary, across all dealers.
                            Dim gpMargin = MarginsByDealer(tableMarginSummary, Nothing)
                            For Each gptdealer In gpMargin
                                gpdealerMargin += gptdealer.SumMargin
                            Next
                        End If

                        Dim groupPeakMargin As Double = 0

                        Dim selectedGroup As clsGroup
                        ' The group peak is a running maximum kept on the clsGroup named in
                        ' comboGroup. With a stored peak of 100, a margin of 120 raises it to 120,
                        ' and a later margin of 90 still shows 120. If no group object is found,
                        ' the peak shows 0.
                        selectedGroup = hashGroup.Item(Me.comboGroup.Text)


                        If Not selectedGroup Is Nothing Then
                            If selectedGroup.PeakMargin < gpdealerMargin Then selectedGroup.PeakMargin = gpdealerMargin
                            groupPeakMargin = selectedGroup.PeakMargin
                        End If
                        Dim todayMtm As Double = Math.Round(gptodayMtm, 0)

                        ' Delta and DValue are shown with their sign flipped, so a summed delta of
                        ' 12.4 shows as -12. Gamma, theta and vega keep two decimals.
                        .Rows.Add(Me.comboGroup.Text, Math.Round(gpdealerMargin, 0), Math.Round(groupPeakMargin, 0), gpnetQty, Math.Round(gpnetvalue, 0), Math.Round(gptotalMtm, 0), todayMtm, Math.Round(gptotalMtmValue, 0), Math.Round(-1 * gpnetDelta, 0), Math.Round(-1 * gpnetDValue, 0), Math.Round(gpnetGamma, 2), Math.Round(gpnetTheta, 2), Math.Round(gpnetVega, 2), 0, 0, 0, 0)
                        oLog.Log(eLogCategory.eLogCategoryDeltaViewRefresh, "Group Finish")
                    End If
                    For Each tdealer In listgrp

                        ' This filter applies only to dealer rows; the group total above is
                        ' already added. OUT keeps outstanding (non-zero) net quantity, LONG keeps
                        ' more than 0 and SHORT keeps less than 0. Any other non-empty text that
                        ' is not (ALL), such as ZERO, keeps zero net quantity.
                        If Me.comboQty.Text <> "" And Me.comboQty.Text <> "(ALL)" Then
                            If Me.comboQty.Text = "OUT" Then
                                If tdealer.SumNetQty = 0 Then Continue For
                            ElseIf Me.comboQty.Text = "LONG" Then
                                If tdealer.SumNetQty <= 0 Then Continue For
                            ElseIf Me.comboQty.Text = "SHORT" Then
                                If tdealer.SumNetQty >= 0 Then Continue For
                            Else
                                If tdealer.SumNetQty <> 0 Then Continue For
                            End If

                        End If
                        Dim dealerMargin As Double = 0
                        Dim dealerMarginPre As Double = 0
                        Dim dealerMarginCurr As Double = 0
                        ' The margin shown depends on table. eNet shows the current TotalMargin,
                        ' ePrev shows PrevMargin, and any other table shows current minus
                        ' previous; for example, 150 - 100 gives 50. dealerMarginCurr is filled
                        ' only for eNet, so the dealer's stored peak can rise only from a net
                        ' view.
                        If blnMargin Then

                            Dim MarginList = MarginsByDealer(tableMarginSummary, tdealer.grpby.dealer)

                            If MarginList.Count > 0 Then
                                ' MarginList is limited to this one dealer, so it holds at most
                                ' one group. The assignments here replace the values rather than
                                ' adding to them.
                                For Each mlist In MarginList
                                    If table = ePosTable.eNet Then
                                        dealerMargin = mlist.SumMarginCurr
                                        dealerMarginCurr = mlist.SumMarginCurr

                                    ElseIf table = ePosTable.ePrev Then
                                        dealerMargin = mlist.SumMarginPre
                                        dealerMarginPre = mlist.SumMarginPre
                                    Else
                                        dealerMargin = mlist.SumMarginCurr - mlist.SumMarginPre
                                    End If
                                Next
                            End If
                        End If
                        Dim PeakMargin As Double = 0
                        ' Only indexes 1 to 4 are filled. A dealer missing from dealerHash shows a
                        ' peak of 0 and all four scenarios as 0.
                        Dim sceneVal(5) As Double

                        Dim thisDealer As clsDealer
                        thisDealer = dealerHash.Item(tdealer.grpby.dealer)
                        If Not thisDealer Is Nothing Then
                            If thisDealer.PeakMargin < dealerMarginCurr Then thisDealer.PeakMargin = dealerMarginCurr
                            PeakMargin = thisDealer.PeakMargin
                            sceneVal(1) = thisDealer.dSimScene(1)
                            sceneVal(2) = thisDealer.dSimScene(2)
                            sceneVal(3) = thisDealer.dSimScene(3)
                            sceneVal(4) = thisDealer.dSimScene(4)
                        End If

                        Dim todayMtm As Double = Math.Round(tdealer.SumToday, 0)

                        ' The values follow the column order added above, so adding or moving a
                        ' column means changing both Rows.Add calls.
                        .Rows.Add(tdealer.grpby.dealer, Math.Round(dealerMargin, 0), Math.Round(PeakMargin, 0), tdealer.SumNetQty, Math.Round(tdealer.SumNetValue, 0), Math.Round(tdealer.SumMtm, 0), todayMtm, Math.Round(tdealer.SumMtmValue, 0), Math.Round(-1 * tdealer.SumDelta, 0), Math.Round(-1 * tdealer.SumDValue, 0), Math.Round(tdealer.SumGamma, 2), Math.Round(tdealer.SumTheta, 2), Math.Round(tdealer.SumVega, 2), sceneVal(1), sceneVal(2), sceneVal(3), sceneVal(4))


                    Next
                    oLog.Log(eLogCategory.eLogCategoryDeltaViewRefresh, "Dealers Finish")
                    ' Each column is measured with DisplayedCells sizing and then fixed at that
                    ' width with sizing turned off. The width then stays put when cell values
                    ' change later.
                    For Each lstcolumn As DataGridViewColumn In .Columns
                        .Columns(lstcolumn.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                        Dim tlngth As Integer = .Columns(lstcolumn.Index).Width
                        .Columns(lstcolumn.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        .Columns(lstcolumn.Index).Width = tlngth
                    Next

                    ' Colouring runs after all rows are in and before columns are hidden.
                    ColorCells(dgvDealers)

                    ' The delta, gamma, theta and vega columns are hidden for the CM segment or
                    ' when FO is F.
                    If Me.comboSegment.Text = "CM" Or Me.comboFO.Text = "F" Then
                        .Columns("DN").Visible = False
                        .Columns("DValue").Visible = False
                        .Columns("Gamma").Visible = False
                        .Columns("Theta").Visible = False
                        .Columns("Vega").Visible = False
                    End If

                    If senerio(1) = 0 Then
                        .Columns("Scene1").Visible = False
                    End If
                    If senerio(2) = 0 Then
                        .Columns("Scene2").Visible = False
                    End If
                    If senerio(3) = 0 Then
                        .Columns("Scene3").Visible = False
                    End If
                    If senerio(4) = 0 Then
                        .Columns("Scene4").Visible = False
                    End If
                    .Tag = ""
                    Select Case Me.dgvSortAscDescDealer
                        Case System.Windows.Forms.SortOrder.Ascending

                        Case System.Windows.Forms.SortOrder.Descending

                    End Select
                    Dim blnSet As Boolean
                    blnSet = False
                    ' The earlier selection is restored only when lastr1 and lastc1 still fall
                    ' inside the rebuilt grid and that cell is visible. The current cell then
                    ' moves to the Dealer column of the same row.
                    If .Rows.Count > Me.lastr1 And Me.lastr1 >= 0 Then
                        If .Columns.Count > Me.lastc1 And Me.lastc1 >= 0 Then

                            If .Item(Me.lastc1, Me.lastr1).Visible Then
                                .CurrentCell = Nothing
                                .CurrentCell = .Item(.Columns("Dealer").Index, Me.lastr1)
                                blnSet = True
                            End If
                        End If
                    End If
                    ' Otherwise the Dealer cell of the first row becomes current, provided the
                    ' grid has any rows.
                    If Not blnSet And .Rows.Count > 0 And .Columns.Count > 0 Then
                        .CurrentCell = .Item(.Columns("Dealer").Index, 0)
                    End If
                End With
                Me.buttonView.Enabled = True
                Console.WriteLine("View " & Me.buttonView.Enabled)
                Me.dgvPosition.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
            End If
        End If
        oLog.Log(eLogCategory.eLogCategoryDeltaViewRefresh, "Out DeltaView")
    End Sub
    ''' <summary>
    ''' View's sums per dealer of the net position rows. They stand outside View, whose On Error
    ''' Resume Next can't share a method with lambdas.
    ''' </summary>
    Private Function SumsByDealer(ByVal t As DataTable) As Object
        ' Groups rows by their Dealer text and sums each numeric column. For example, two rows for
        ' one dealer with NetQty 5 and -3 give a SumNetQty of 2. The list of anonymous items is
        ' returned as Object, so View reads members such as grpby.dealer and SumDelta late bound
        ' by name.
        Return (From nrow In t _
                Group nrow By grpby = New With {Key .dealer = nrow.Field(Of String)("Dealer")} Into grp = Group _
                Select grpby, SumNetQty = grp.Sum(Function(r) CType(r("NetQty"), Long)), _
                SumNetValue = grp.Sum(Function(r) CType(r("NetVal"), Double)), _
                SumMtm = grp.Sum(Function(r) CType(r("MTM"), Double)), _
                SumToday = grp.Sum(Function(r) CType(r("TodayMTM"), Double)), _
                SumMtmValue = grp.Sum(Function(r) CType(r("MTMVal"), Double)), _
                SumDelta = grp.Sum(Function(r) CType(r("Delta"), Double)), _
                SumDValue = grp.Sum(Function(r) CType(r("DValue"), Double)), _
                SumGamma = grp.Sum(Function(r) CType(r("Gamma"), Double)), _
                SumTheta = grp.Sum(Function(r) CType(r("Theta"), Double)), _
                SumVega = grp.Sum(Function(r) CType(r("Vega"), Double))).ToList
    End Function
    ''' <summary>
    ''' View's margin sums per dealer of the margin report rows, for one dealer or, with Nothing,
    ''' for all.
    ''' </summary>
    Private Function MarginsByDealer(ByVal t As DataTable, ByVal dealer As String) As Object
        ' SumMargin and SumMarginCurr both sum TotalMargin, and SumMarginPre sums PrevMargin.
        ' Given a dealer name, only that dealer's rows pass the Where, which yields zero or one
        ' group.
        Return (From mrow In t _
                Where dealer Is Nothing OrElse mrow.Field(Of String)("Dealer") = dealer _
                Group mrow By Key = mrow.Field(Of String)("Dealer") Into grp = Group _
                Select Key, SumMargin = grp.Sum(Function(r) CType(r("TotalMargin"), Double)), SumMarginPre = grp.Sum(Function(r) CType(r("PrevMargin"), Double)), _
                SumMarginCurr = grp.Sum(Function(r) CType(r("TotalMargin"), Double))).ToList
    End Function
    ''' <summary>
    ''' Walks every dealer's portfolios for the current table and passes each kept position to
    ''' UpdateNetPosTable. This fills the table that View later selects from. The dealer and symbol
    ''' combos act as filters here, on top of the filter strings View applies.
    ''' </summary>
    Private Sub copydatatotable()
        ' An error skips only the failing line, so the walk carries on with the remaining dealers
        ' and positions.
        On Error Resume Next

        Dim entry As DictionaryEntry
        Dim dealer As clsDealer
        For Each entry In dealerHash
            dealer = entry.Value
            ' When blnSkipNumericDealers is set, dealers with numeric ids are left out, but for those
            ' that roll up to the head office.
            If blnSkipNumericDealers Then
                If IsNumeric(dealer.id) And dealer.MapDealer <> defaultMapid Then Continue For
            End If

            ' When a dealer is chosen in comboDealer, only that id is walked. An empty choice or
            ' (ALL) keeps every dealer.
            If Me.comboDealer.Text <> "" And Me.comboDealer.Text <> "(ALL)" Then
                If dealer.id <> Me.comboDealer.Text Then Continue For
                dealer.Enable = False
                dealer.Enable = True
            End If
            Dim np As DictionaryEntry

            Dim portfolio As clsPortfolio

            ' Only portfolios whose TableType equals the current table are used, even inside the
            ' hash fetched for that table.
            For Each np In dealer.PortfolioHash(table)
                portfolio = np.Value
                If portfolio.TableType <> table Then Continue For
                If Me.comboSymbol.Text <> "" And Me.comboSymbol.Text <> "(ALL)" Then
                    If portfolio.Symbol <> Me.comboSymbol.Text Then Continue For
                End If
                Dim np2 As DictionaryEntry
                Dim Pos As position
                For Each np2 In portfolio.positionsHash

                    Pos = np2.Value

                    ' A position with zero net quantity is dropped only when its strike is above
                    ' 0. A zero quantity with a strike of 0 is still passed on.
                    If Pos.NetQty = 0 And Pos.Security.Strike > 0 Then Continue For
                    If blnSkipNumericDealers Then
                        If (Not IsNumeric(dealer.id)) Or (IsNumeric(dealer.id) And dealer.MapDealer = defaultMapid) Then
                            Call UpdateNetPosTable(table, dealer.id, Pos)
                        End If

                    Else
                        Call UpdateNetPosTable(table, dealer.id, Pos)
                    End If

                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Runs the manual refresh with otimer stopped. The timer is started again only when auto
    ''' refresh is checked, so with the box unchecked it stays stopped afterwards.
    ''' </summary>
    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        otimer.Stop()
        ' When updateDataView is set, the net position table is not refilled, and View works on
        ' the rows already in it.
        If Not updateDataView Then
            Call copydatatotable()
        End If
        Call View()
        If Me.chkAutoRefresh.CheckState = CheckState.Checked Then
            otimer.Start()
        End If
    End Sub
    ''' <summary>
    ''' Applies ColorCells to the position, portfolio and dealer grids in turn.
    ''' </summary>
    Private Sub ColorCellsALL()
        Call ColorCells(dgvPosition)
        Call ColorCells(dgvPortfolio)
        Call ColorCells(dgvDealers)
    End Sub

End Class
