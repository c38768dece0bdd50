''' <summary>
''' Margin report form that shows rows of tableMarginReport in a grid, filtered by dealer and
''' symbol. Load fills both combo boxes with the distinct dealers and symbols in that table. View
''' builds a DataTable.Select filter from the combos, binds a copy of the matching rows sorted by
''' Dealer, Segment and Symbol, hides the interest columns and fixes each column's width.
''' Double-clicking a row opens frmExposureMargin or frmDeltaView, depending on the clicked column,
''' preset to that row's values.
''' </summary>
Public Class frmMarginReport


    Private Sub buttonView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonView.Click
        ' An empty filter makes Select return every row; a blank or "(ALL)" combo adds no
        ' condition. Single quotes are doubled, so a dealer typed as O'Neil becomes 'O''Neil'.
        Dim myfilter As String = ""
        If comboDealer.Text <> "" And comboDealer.Text <> "(ALL)" Then
            ' " AND " is added only when an earlier condition already exists.
            If myfilter <> "" Then myfilter = myfilter & " AND "
            myfilter = myfilter & "Dealer = '" & comboDealer.Text.Replace("'", "''") & "'"
        End If
        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            If myfilter <> "" Then myfilter = myfilter & " AND "
            myfilter = myfilter & "Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        End If


        ' Rows.Clear is only allowed on an unbound grid, so the data source is removed first.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        ' CopyToDataTable throws on an empty row set, hence the count check; with no match the
        ' grid stays empty.
        If tableMarginReport.Select(myfilter, "Dealer,Segment,Symbol").Count > 0 Then
            DataGridView1.DataSource = tableMarginReport.Select(myfilter, "Dealer,Segment,Symbol").CopyToDataTable
            DataGridView1.Columns("BasicInterest").Visible = False
            DataGridView1.Columns("ExtraInterest").Visible = False
            DataGridView1.Columns("TotalInterest").Visible = False
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        End If

        With DataGridView1
            ' Each column is measured once by its displayed cells, then AutoSizeMode is set to
            ' None so that width stays fixed and the user can resize it.
            For Each dgvc As DataGridViewColumn In .Columns
                .Columns(dgvc.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                Dim Width As Integer = .Columns(dgvc.Index).Width
                .Columns(dgvc.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Columns(dgvc.Index).Width = Width
            Next
        End With

    End Sub

    Private Sub frmMarginReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        comboDealer.Items.Clear()
        comboSymbol.Items.Clear()

        ' ToTable(True, ...) returns only distinct values of the one column.
        For Each dr As DataRow In tableMarginReport.DefaultView.ToTable(True, "Dealer").Rows
            comboDealer.Items.Add(dr(0))
        Next
        For Each dr As DataRow In tableMarginReport.DefaultView.ToTable(True, "Symbol").Rows
            comboSymbol.Items.Add(dr(0))
        Next
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        dgvCopy(DataGridView1)
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        With DataGridView1
            ' Guards against an empty grid or no selected row before reading cells.
            If .Rows.Count <= 0 Then Exit Sub
            If .CurrentRow Is Nothing Then Exit Sub

            ' Exposure and ExpMargin cells open the exposure margin view for the row's symbol; any
            ' other column opens the delta view.
            If .Columns(.CurrentCell.ColumnIndex).Name = "Exposure" Or .Columns(.CurrentCell.ColumnIndex).Name = "ExpMargin" Then
                frmExposureMargin.Show()
                frmExposureMargin.MdiParent = Me.ParentForm
                frmExposureMargin.comboExchange.Text = "NSE"
                ' Segments "1" to "3" select NSE and "4" to "6" select BSE; any other segment
                ' keeps the NSE set just before.
                Select Case .Item("Segment", .CurrentRow.Index).Value
                    Case "1", "2", "3"
                        frmExposureMargin.comboExchange.Text = "NSE"
                    Case "4", "5", "6"
                        frmExposureMargin.comboExchange.Text = "BSE"
                End Select
                frmExposureMargin.comboSymbol.Text = .Item("Symbol", .CurrentRow.Index).Value
                frmExposureMargin.view()
                frmExposureMargin.Focus()
                frmExposureMargin.comboSymbol.Focus()
            Else
                frmDeltaView.Show()
                frmDeltaView.MdiParent = Me.ParentForm
                ' The delta view is reset to all exchanges, segments and types on the net table,
                ' then narrowed to this row's dealer and symbol.
                frmDeltaView.comboExchange.Text = "(ALL)"
                frmDeltaView.comboSegment.Text = "(ALL)"
                frmDeltaView.comboFO.Text = "(ALL)"
                frmDeltaView.comboTable.Text = "Net"
                frmDeltaView.comboDealer.Text = .Item("Dealer", .CurrentRow.Index).Value
                frmDeltaView.comboSymbol.Text = .Item("Symbol", .CurrentRow.Index).Value
                frmDeltaView.View()
                frmDeltaView.Focus()
                frmDeltaView.comboSymbol.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' sender is used late-bound; the focused combo turns yellow and goes back to white on losing
    ''' focus.
    ''' </summary>
    Private Sub combo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboSymbol.GotFocus, comboDealer.GotFocus
        sender.BackColor = Color.Yellow
    End Sub
    Private Sub combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboSymbol.LostFocus, comboDealer.LostFocus
        sender.BackColor = Color.White
    End Sub
End Class
