''' <summary>
''' Lets the user browse the shared tableRMS rows, filtered by dealer and symbol, and open one in
''' frmRMSAdd. On load it fills both combo boxes with the distinct Dealer and Symbol values and
''' shows the grid. The View button applies the filter again. Entering a grid row copies its Dealer
''' and Symbol into the combos. Add, Edit and a grid double-click pass those values to frmRMSAdd and
''' call its getValues. Closing the form writes tableRMS to RMS.txt through saveRMSFile.
''' </summary>
Public Class frmRMSSettings

    Sub view()
        ' exp becomes a DataTable.Select filter; it stays empty when both combos are blank or
        ' "(ALL)", and Select then returns every row.
        Dim exp As String = ""

        If comboDealer.Text <> "" And comboDealer.Text <> "(ALL)" Then
            If exp <> "" Then exp &= " AND "
            ' Doubling single quotes keeps a name containing an apostrophe a valid literal, so
            ' O'Neil becomes Dealer = 'O''Neil'.
            exp &= "Dealer = '" & comboDealer.Text.Replace("'", "''") & "'"
        End If

        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            If exp <> "" Then exp &= " AND "
            exp &= "Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        End If

        ' Unbinding first means an empty filter result leaves an empty grid instead of the
        ' previous rows.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()

        ' CopyToDataTable throws on an empty row set, hence the count check; the grid then shows a
        ' copy of the matching rows sorted by Dealer, then Symbol.
        If tableRMS.Select(exp, "Dealer,Symbol").Count > 0 Then
            DataGridView1.DataSource = tableRMS.Select(exp, "Dealer,Symbol").CopyToDataTable

            ' These column names must exist in tableRMS, otherwise Columns returns Nothing and
            ' setting Visible throws.
            DataGridView1.Columns("ThetaCheck").Visible = False

            DataGridView1.Columns("ThetaLong").Visible = False
            DataGridView1.Columns("ThetaShort").Visible = False

            DataGridView1.Columns("VegaCheck").Visible = False

            DataGridView1.Columns("VegaLong").Visible = False
            DataGridView1.Columns("VegaShort").Visible = False

            DataGridView1.Columns("RhoCheck").Visible = False

            DataGridView1.Columns("RhoLong").Visible = False
            DataGridView1.Columns("RhoShort").Visible = False

            DataGridView1.Columns("SymbolCheck").Visible = False

            DataGridView1.Columns("SymbolAllow").Visible = False
            DataGridView1.Columns("SymbolBlock").Visible = False

            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        End If

    End Sub 'view()
    
    
    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        view()
    End Sub

    Private Sub frmRMSSettings_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, including through Cancel, so the table is saved even when nothing
        ' changed.
        saveRMSFile("RMS.txt")
    End Sub

    Private Sub frmRMSSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim table As DataTable
        comboDealer.Items.Clear()
        comboSymbol.Items.Clear()
        ' ToTable with distinct set to True yields one row per Dealer value, so row(0) is that
        ' value.
        table = tableRMS.DefaultView.ToTable(True, "Dealer")
        For Each row As DataRow In table.Rows
            comboDealer.Items.Add(row(0))
        Next

        table = tableRMS.DefaultView.ToTable(True, "Symbol")
        For Each row As DataRow In table.Rows
            comboSymbol.Items.Add(row(0))
        Next

        ' The combo text is still empty here, so the first view lists every row.
        view()
    End Sub

    Private Sub buttonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAdd.Click
        frmRMSAdd.Show()
        frmRMSAdd.MdiParent = Me.ParentForm
        frmRMSAdd.comboDealer.Text = comboDealer.Text
        frmRMSAdd.comboSymbol.Text = comboSymbol.Text
        ' Called after the dealer and symbol are copied in, so it runs with those values.
        frmRMSAdd.getValues()
        frmRMSAdd.Focus()
        frmRMSAdd.comboSymbol.Focus()
    End Sub

    Private Sub buttonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonEdit.Click
        frmRMSAdd.Show()
        frmRMSAdd.MdiParent = Me.ParentForm
        frmRMSAdd.comboDealer.Text = comboDealer.Text
        frmRMSAdd.comboSymbol.Text = comboSymbol.Text
        frmRMSAdd.getValues()
        frmRMSAdd.Focus()
        frmRMSAdd.comboSymbol.Focus()
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If (DataGridView1.Rows.Count <= 0) Then Exit Sub

        If Not DataGridView1.CurrentRow Is Nothing Then
            frmRMSAdd.Show()
            frmRMSAdd.MdiParent = Me.ParentForm
            ' Takes the values from the double-clicked row itself, not from the filter combos.
            frmRMSAdd.comboDealer.Text = DataGridView1.Item("Dealer", DataGridView1.CurrentRow.Index).Value
            frmRMSAdd.comboSymbol.Text = DataGridView1.Item("Symbol", DataGridView1.CurrentRow.Index).Value
            frmRMSAdd.getValues()
            frmRMSAdd.Focus()
            frmRMSAdd.comboSymbol.Focus()
        End If
    End Sub

    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        ' Binding the grid also fires RowEnter, so the combos follow the selected row and a later
        ' View narrows to that dealer and symbol.
        comboDealer.Text = DataGridView1.Rows(e.RowIndex).Cells("Dealer").Value
        comboSymbol.Text = DataGridView1.Rows(e.RowIndex).Cells("Symbol").Value
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub combo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSymbol.GotFocus, comboDealer.GotFocus
        ' sender is typed Object, so this late-bound call needs Option Strict Off.
        sender.BackColor = Color.Yellow
    End Sub

    Private Sub combo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSymbol.LostFocus, comboDealer.LostFocus
        sender.BackColor = Color.White
    End Sub

End Class
