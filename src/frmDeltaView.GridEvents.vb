' Drives a three-level drill-down across three grids in response to row entry, sorting,
' double-clicks and menu choices. Entering a dealer row rebuilds dgvPortfolio with per-symbol
' totals from tableNetPos, and entering a portfolio row fills dgvPosition with the matching raw
' rows. Each handler builds a DataTable filter by joining the form-level whrstr fragments with the
' selected row's own keys. A grid's Tag is set to "FALSE" while it is rebuilt so that its RowEnter
' handler ignores the events the rebuild raises. The lastr/lastc pairs remember each grid's
' position so a rebuild can reselect the same row, and the menu handlers copy font and colour
' choices from dgvPosition to the other two grids.
Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when a dealer row gets focus and rebuilds dgvPortfolio for that dealer, with one row
    ''' per symbol. The guards skip the work when the portfolio pane is collapsed or hidden, for
    ''' header rows (RowIndex -1), and while dgvDealers itself is being repopulated (Tag "FALSE").
    ''' </summary>
    Private Sub dgvDealers_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDealers.RowEnter
        If dgvDealers.Rows.Count <= 0 Then Exit Sub
        If SplitContainer4.Panel2Collapsed = True Then Exit Sub
        If dgvPortfolio.Visible = False Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If dgvDealers.Tag = "FALSE" Then Exit Sub

        ' Remembers the dealer grid's position; lastr1 is read again below to copy this dealer's
        ' totals into the portfolio's leading summary row.
        lastr1 = e.RowIndex
        lastc1 = e.ColumnIndex
        Console.WriteLine("dgvDealers rowenter called R=" & lastr1)
        ' The Dealer cell may hold "(ALL)" or be empty, in which case no dealer or group condition
        ' is added to the filter.
        Dim dlr As String = dgvDealers.Item(dgvDealers.Columns("Dealer").Index, e.RowIndex).Value
        Dim rows() As DataRow
        Dim whrstr As String = ""

        ' Each non-empty fragment is preceded by " AND " only when whrstr already has content, so
        ' fragments A and B give "A AND B" with no leading AND. The order is exchange, segment,
        ' FO, symbol, then expiry.
        If whrstrExchange <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrSegment
        End If
        If whrstrFO <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrFO
        End If
        If whrstrSymbol <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrSymbol
        End If
        If whrstrExpiry <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrExpiry
        End If

        Dim dealer As clsDealer
        ' A dealer found in dealerHash adds an exact Dealer = '...' test, while any other non-ALL
        ' name falls back to the whrstrGroup fragment instead.
        If dlr <> "" And dlr <> "(ALL)" Then
            If dealerHash.Contains(dlr) = True Then
                dealer = dealerHash(dlr)
                If whrstr <> "" Then
                    whrstr = whrstr & " AND "
                End If
                whrstr = whrstr & "Dealer = '" & dlr & "'"
            Else
                If whrstrGroup <> "" Then
                    If whrstr <> "" Then
                        whrstr = whrstr & " AND "
                    End If
                    whrstr = whrstr & whrstrGroup
                End If
            End If
        End If

        ' All three downstream grids are cleared before the query, so nothing stale remains when
        ' the Select below matches no rows and the method exits early.
        dgvPortfolio.DataSource = Nothing
        dgvPortfolio.Rows.Clear()
        dgvPosition.DataSource = Nothing
        dgvPosition.Rows.Clear()
        DataGridView4.DataSource = Nothing
        DataGridView4.Rows.Clear()

        ' An empty filter string selects every row. The sort string orders the rows by Dealer,
        ' Symbol, Expiry, Strike and Opt before they are grouped.
        rows = tableNetPos(table).Select(whrstr, "Dealer,Symbol,Expiry,Strike,Opt")
        If rows.Count <= 0 Then Exit Sub
        ' CopyToDataTable needs at least one row, which is why the empty check comes first.
        Dim tblPortfolio As DataTable = rows.CopyToDataTable

        Dim bGroupBy As Boolean = True
        If bGroupBy = True Then


            ' Groups the copied rows by symbol and sums each numeric column. Val turns blank or
            ' non-numeric text into 0, and NetQty is summed as Long. For example, two rows for one
            ' symbol with NetQty 50 and -20 give SumNetQty 30.
            Dim qry = From row In tblPortfolio _
                      Group By grpby = New With {Key .symbol = CStr(row.Item("Symbol"))} _
                      Into SumNetQty = Sum(CLng(Val(row.Item("NetQty")))), SumNetValue = Sum(Val(row.Item("NetVal"))), _
                          SumToday = Sum(Val(row.Item("TodayMtm"))), SumMtmValue = Sum(Val(row.Item("MTMVal"))), SumMtm = Sum(Val(row.Item("Mtm"))), _
                          SumDelta = Sum(Val(row.Item("Delta"))), SumDValue = Sum(Val(row.Item("DValue"))), SumGamma = Sum(Val(row.Item("Gamma"))), _
                          SumTheta = Sum(Val(row.Item("Theta"))), SumVega = Sum(Val(row.Item("Vega")))


            Dim i As Long = 0
            ' qry is a deferred LINQ query, so each Count call re-runs the grouping.
            If qry.Count <= 0 Then Exit Sub
            With dgvPortfolio
                ' While Tag is "FALSE", dgvPortfolio_RowEnter ignores the RowEnter events raised
                ' as columns and rows are added. Tag is reset to "" once the grid is complete.
                .Tag = "FALSE"
                .Columns.Clear()
                .Columns.Add("Dealer", "Dealer")
                .Columns.Add("Symbol", "Symbol")
                .Columns.Add("Expiry", "Expiry")

                .Columns.Add("Margin", "Margin")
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

                ' Each scenario header shows its senerio value, and any column whose senerio is 0
                ' is hidden further down.
                .Columns.Add("Scene1", "S1 (" & senerio(1) & ")")
                .Columns.Add("Scene2", "S2 (" & senerio(2) & ")")
                .Columns.Add("Scene3", "S3 (" & senerio(3) & ")")
                .Columns.Add("Scene4", "S4 (" & senerio(4) & ")")

                For Each row In qry
                    ' Applies the comboQty filter. "OUT" keeps non-zero net quantity, "LONG" keeps
                    ' positive, "SHORT" keeps negative, and any other text keeps only zero; blank
                    ' or "(ALL)" keeps everything. For example, SumNetQty 30 is shown under OUT
                    ' and LONG but skipped under SHORT.
                    Select Case comboQty.Text
                        Case "", "(ALL)"
                        Case "OUT"
                            If row.SumNetQty = 0 Then
                                Continue For
                            End If
                        Case "LONG"
                            If row.SumNetQty <= 0 Then
                                Continue For
                            End If
                        Case "SHORT"
                            If row.SumNetQty >= 0 Then
                                Continue For
                            End If
                        Case Else
                            If row.SumNetQty <> 0 Then
                                Continue For
                            End If
                    End Select
                    ' i counts only the groups that pass the quantity filter, so the summary row
                    ' is inserted just before the first shown symbol.
                    i = i + 1

                    Dim dblMargin As Double = 0
                    ' Margin is taken from the first margin-report row matching this dealer and
                    ' symbol, and stays 0 when none matches.
                    Dim arr() As DataRow = tableMarginReport.Select("Dealer = '" & dlr & "' AND Symbol = '" & row.grpby.symbol & "'")
                    If arr.Count > 0 Then
                        dblMargin = arr(0).Item("TotalMargin")
                        Dim dblPeakMargin As Double = arr(0).Item("PeakMargin")
                    End If

                    Dim dblToday As Double = Math.Round(row.SumToday, 0)
                    ' When there is more than one symbol group (qry.Count counts every group,
                    ' including skipped ones), the first row added is a summary copied cell by
                    ' cell from the selected dealer row. Symbol and Expiry are filled from the
                    ' combo texts. The array must follow the column order added above.
                    If i = 1 And qry.Count > 1 Then
                        Dim rwDealer As Object() = New Object() {dlr, comboSymbol.Text, comboExpiry.Text, _
                                                                 dgvDealers(dgvDealers.Columns("Margin").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("NetQty").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("NetVal").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("MTM").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("TodayMTM").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("MTMVal").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("DN").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("DValue").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Gamma").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Theta").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Vega").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Scene1").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Scene2").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Scene3").Index, lastr1).Value, _
                                                                 dgvDealers(dgvDealers.Columns("Scene4").Index, lastr1).Value}
                        .Rows.Add(rwDealer)
                    End If
                    ' dblArr has indexes 0 to 5, but only 1 to 4 feed the four scenario columns.
                    ' These stay 0 when the dealer or its portfolio is Nothing.
                    Dim dblArr(5) As Double
                    dealer = dealerHash(dlr)
                    If dealer IsNot Nothing Then
                        ' The simulated scenario values come from the dealer's portfolio for this
                        ' symbol in the NFO segment.
                        Dim portfolio As clsPortfolio = dealer.Portfolio(table, eSegment.eNFO, row.grpby.symbol)
                        If portfolio IsNot Nothing Then
                            dblArr(1) = portfolio.dSimScene(1)
                            dblArr(2) = portfolio.dSimScene(2)
                            dblArr(3) = portfolio.dSimScene(3)
                            dblArr(4) = portfolio.dSimScene(4)
                        End If
                    End If
                    ' Delta and DValue are sign-flipped for display. Money columns are rounded to
                    ' whole numbers and the other greeks to 2 decimals, so SumDelta 12.6 is shown
                    ' as -13 in DN.
                    Dim rwToAdd As Object() = New Object() {dlr, row.grpby.symbol, comboExpiry.Text, _
                                                            Math.Round(dblMargin, 0), row.SumNetQty, Math.Round(row.SumNetValue, 0), Math.Round(row.SumMtm, 0), dblToday, Math.Round(row.SumMtmValue, 0), _
                                                            Math.Round(-1 * row.SumDelta, 0), Math.Round(-1 * row.SumDValue, 0), Math.Round(row.SumGamma, 2), Math.Round(row.SumTheta, 2), Math.Round(row.SumVega, 2), _
                                                            dblArr(1), dblArr(2), dblArr(3), dblArr(4)}
                    .Rows.Add(rwToAdd)

                Next

                ' The greek columns are hidden for the CM segment or when only futures (F) are
                ' selected.
                If comboSegment.Text = "CM" Or comboFO.Text = "F" Then
                    .Columns("DN").Visible = False
                    .Columns("DValue").Visible = False
                    .Columns("Gamma").Visible = False
                    .Columns("Theta").Visible = False
                    .Columns("Vega").Visible = False
                End If
                If senerio(1) = 0 Then .Columns("Scene1").Visible = False
                If senerio(2) = 0 Then .Columns("Scene2").Visible = False
                If senerio(3) = 0 Then .Columns("Scene3").Visible = False
                If senerio(4) = 0 Then .Columns("Scene4").Visible = False

                ' Sizes each visible column once to fit its displayed cells, then switches
                ' AutoSizeMode back to None while keeping that width, so later cell changes do not
                ' resize it.
                For Each col As DataGridViewColumn In .Columns
                    If col.Visible = True Then
                        .Columns(col.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                        Dim wdth As Integer = .Columns(col.Index).Width
                        .Columns(col.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        .Columns(col.Index).Width = wdth
                    End If
                Next

                ' Tag is cleared only after the grid is complete, so the selection set below
                ' reaches dgvPortfolio_RowEnter, which then fills dgvPosition.
                Call ColorCells(dgvPortfolio)
                .Tag = ""


                Dim bRowSet As Boolean = False
                ' Reselects the previously entered row when lastr2/lastc2 still fall inside the
                ' rebuilt grid and that cell is visible; otherwise the first row is selected.
                ' CurrentCell is set to Nothing first so the assignment raises a fresh row entry
                ' even for the same row.
                If lastr2 > -1 And lastr2 < .Rows.Count And lastc2 > -1 And lastc2 < .Columns.Count Then
                    If .Item(lastc2, lastr2).Visible Then
                        .CurrentCell = Nothing
                        .CurrentCell = .Item(.Columns("Dealer").Index, lastr2)
                        bRowSet = True
                    End If
                End If
                If Not bRowSet And .Rows.Count > 0 And .Columns.Count > 0 Then
                    .CurrentCell = .Item(.Columns("Dealer").Index, 0)
                End If
            End With

        End If
    End Sub

    ''' <summary>
    ''' Runs when a portfolio row gets focus and fills dgvPosition with the net-position rows for
    ''' that row's dealer, symbol and expiry. It does nothing while dgvPosition is hidden or while
    ''' dgvPortfolio is being rebuilt.
    ''' </summary>
    Private Sub dgvPortfolio_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPortfolio.RowEnter
        If dgvPortfolio.Rows.Count <= 0 Then Exit Sub
        If dgvPosition.Visible = False Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If dgvPortfolio.Tag = "FALSE" Then Exit Sub

        lastr2 = e.RowIndex
        lastc2 = e.ColumnIndex
        Console.WriteLine("dgvPortfolio rowenter called R=" & lastr2)
        ' On the summary row, Symbol and Expiry hold the combo texts, so "(ALL)" or empty values
        ' there add no condition.
        Dim dlr As String = dgvPortfolio.Item(dgvPortfolio.Columns("Dealer").Index, e.RowIndex).Value
        Dim rows() As DataRow
        Dim sym As String = dgvPortfolio.Item(dgvPortfolio.Columns("Symbol").Index, e.RowIndex).Value
        Dim exp As String = "(ALL)"
        ' Expiry defaults to "(ALL)", which means no expiry condition, when the grid has no Expiry
        ' column.
        If dgvPortfolio.Columns.Contains("Expiry") Then
            exp = dgvPortfolio.Item(dgvPortfolio.Columns("Expiry").Index, e.RowIndex).Value
        End If
        Dim whrstr As String = ""

        If whrstrExchange <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrSegment
        End If
        If whrstrFO <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrFO
        End If
        If whrstrSymbol <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrSymbol
        End If
        If whrstrExpiry <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrExpiry
        End If
        ' Unlike the dealer handler, this filter also uses the form-level dealer and quantity
        ' fragments. The group fragment applies only when there is no dealer fragment.
        If whrstrDealer <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrDealer
        Else
            If whrstrGroup <> "" Then
                If whrstr <> "" Then
                    whrstr = whrstr & " AND "
                End If
                whrstr = whrstr & whrstrGroup
            End If
        End If
        If whrstrQty <> "" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & whrstrQty
        End If

        If sym <> "" And sym <> "(ALL)" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            whrstr = whrstr & "Symbol = '" & sym & "'"
        End If

        If exp <> "" And exp <> "(ALL)" Then
            If whrstr <> "" Then
                whrstr = whrstr & " AND "
            End If
            ' The expiry shown in the portfolio grid is matched against the SExpiry column, not
            ' Expiry.
            whrstr = whrstr & "SExpiry = '" & exp & "'"
        End If

        Dim dealer As clsDealer
        ' A dealer condition is added only for names found in dealerHash; any other name adds
        ' nothing.
        If dlr <> "" And dlr <> "(ALL)" Then
            If dealerHash.Contains(dlr) = True Then
                If whrstr <> "" Then
                    whrstr = whrstr & " AND "
                End If
                whrstr = whrstr & "Dealer = '" & dlr & "'"
            End If
        End If

        dgvPosition.DataSource = Nothing
        dgvPosition.Rows.Clear()

        rows = tableNetPos(table).Select(whrstr, "Dealer,Symbol,Expiry,Strike,Opt")
        If rows.Count <= 0 Then Exit Sub
        Dim tblPosition As DataTable = rows.CopyToDataTable

        With dgvPosition
            .Tag = "FALSE"
            ' Binding the filtered copy makes its columns follow tableNetPos's schema. Every
            ' column named below must exist there, because Columns(name) returns Nothing for an
            ' unknown name.
            .DataSource = tblPosition
            .Columns("Token").Visible = False
            .Columns("Segment").Visible = False
            .Columns("Expiry").Visible = False
            .Columns("Rho").Visible = False
            .Columns("BuyQty").Visible = False
            .Columns("BuyVal").Visible = False
            .Columns("SellQty").Visible = False
            .Columns("SellVal").Visible = False
            If comboSegment.Text = "CM" Then
                .Columns("SExpiry").Visible = False
                .Columns("Strike").Visible = False
            End If
            ' %Change is shown only for CM or futures, which is exactly when the greek columns are
            ' hidden.
            If comboSegment.Text = "CM" Or comboFO.Text = "F" Then
                .Columns("Delta").Visible = False
                .Columns("Gamma").Visible = False
                .Columns("Theta").Visible = False
                .Columns("Vega").Visible = False
            Else
                .Columns("%Change").Visible = False
            End If
            For Each col As DataGridViewColumn In .Columns
                If col.Visible = True Then
                    .Columns(col.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                    Dim wdth As Integer = .Columns(col.Index).Width
                    .Columns(col.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .Columns(col.Index).Width = wdth
                End If
            Next

            Call ColorCells(dgvPosition)
            .Tag = ""

            Dim bRowSet As Boolean = False
            ' Uses the same reselection rule as the portfolio grid, with lastr3/lastc3 as recorded
            ' by dgvPosition_RowEnter.
            If lastr3 > -1 And lastr3 < .Rows.Count And lastc3 > -1 And lastc3 < .Columns.Count Then
                If .Item(lastc3, lastr3).Visible Then
                    .CurrentCell = Nothing
                    .CurrentCell = .Item(.Columns("Dealer").Index, lastr3)
                    bRowSet = True
                End If
            End If
            If Not bRowSet And .Rows.Count > 0 And .Columns.Count > 0 Then
                .CurrentCell = .Item(.Columns("Dealer").Index, 0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only records dgvPosition's position so a rebuild from dgvPortfolio_RowEnter can return to
    ''' it. Events raised while Tag is "FALSE" are ignored.
    ''' </summary>
    Private Sub dgvPosition_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPosition.RowEnter
        If dgvPosition.Rows.Count <= 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If dgvPosition.Tag = "FALSE" Then Exit Sub

        lastr3 = e.RowIndex
        lastc3 = e.ColumnIndex
        Console.WriteLine("dgvPosition rowenter called R=" & lastr3)
    End Sub

    ''' <summary>
    ''' Keeps each grid's sort column and direction in form-level fields. The portfolio and position
    ''' handlers also rerun ColorCells after sorting reorders their rows.
    ''' </summary>
    Private Sub DgvDealers_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDealers.Sorted
        dgvSortColDealer = dgvDealers.SortedColumn
        dgvSortAscDescDealer = dgvDealers.SortOrder
    End Sub

    Private Sub DgvPortfolio_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPortfolio.Sorted
        dgvSortColPortfolio = dgvPortfolio.SortedColumn
        dgvSortAscDescPortfolio = dgvPortfolio.SortOrder
        Call ColorCells(dgvPortfolio)
    End Sub

    Private Sub DgvPosition_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPosition.Sorted
        dgvSortColPosition = dgvPosition.SortedColumn
        dgvSortAscDescPosition = dgvPosition.SortOrder
        Call ColorCells(dgvPosition)
    End Sub

    ''' <summary>
    ''' The font chosen for dgvPosition is copied to the other two grids so all three match.
    ''' </summary>
    Private Sub FontToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontToolStripMenuItem.Click
        dgvPosition.Font = SetNewFont(dgvPosition.Font)
        dgvPortfolio.Font = dgvPosition.Font
        dgvDealers.Font = dgvPosition.Font
    End Sub

    ''' <summary>
    ''' Upcolor and Downcolor take SetNewColor's result, and ColorCellsALL is then called for all
    ''' grids.
    ''' </summary>
    Private Sub UpColorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpColorToolStripMenuItem.Click
        Upcolor = SetNewColor(Upcolor)
        Call ColorCellsALL()
    End Sub

    Private Sub DownColorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownColorToolStripMenuItem.Click
        Downcolor = SetNewColor(Downcolor)
        Call ColorCellsALL()
    End Sub

    ''' <summary>
    ''' The fore and back colour choices are made on dgvPosition's default style and then copied to
    ''' dgvPortfolio and dgvDealers.
    ''' </summary>
    Private Sub ForeColorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForeColorToolStripMenuItem.Click
        dgvPosition.DefaultCellStyle.ForeColor = SetNewColor(dgvPosition.DefaultCellStyle.ForeColor)
        dgvPortfolio.DefaultCellStyle.ForeColor = dgvPosition.DefaultCellStyle.ForeColor
        dgvDealers.DefaultCellStyle.ForeColor = dgvPosition.DefaultCellStyle.ForeColor
        Call ColorCellsALL()
    End Sub

    Private Sub BackColorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackColorToolStripMenuItem.Click
        dgvPosition.DefaultCellStyle.BackColor = SetNewColor(dgvPosition.DefaultCellStyle.BackColor)
        dgvPortfolio.DefaultCellStyle.BackColor = dgvPosition.DefaultCellStyle.BackColor
        dgvDealers.DefaultCellStyle.BackColor = dgvPosition.DefaultCellStyle.BackColor
        Call ColorCellsALL()
    End Sub

    ''' <summary>
    ''' The interval is entered in seconds, but the timer counts milliseconds, so 5 becomes 5000.
    ''' Enabled follows the checkbox, and Start/Stop are called to match it.
    ''' </summary>
    Private Sub chkAutoRefresh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoRefresh.CheckedChanged
        intervalAutoRefresh = Convert.ToInt32(numAutoRefreshInterval.Value)
        otimer.Interval = intervalAutoRefresh * 1000
        otimer.Enabled = chkAutoRefresh.Checked
        If chkAutoRefresh.CheckState = CheckState.Checked Then
            otimer.Start()
        Else
            otimer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' A double-click on a grid calls the matching Show routine for the next level down.
    ''' </summary>
    Private Sub dgvDealers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDealers.DoubleClick
        Call ShowDataPortfolio()
    End Sub

    Private Sub dgvPortfolio_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPortfolio.DoubleClick
        Call ShowDataPosition()
    End Sub
End Class
