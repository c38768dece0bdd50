''' <summary>
''' Maintains a mapping from a "from" dealer to a "to" dealer, held in the shared dealerMapHash and
''' keyed by the from-dealer. viewDealers rebuilds the grid from that hash, filtered by the two
''' combo boxes. Add, Edit and Delete change the hash and then call viewDealers to refresh. Choosing
''' a grid row fills the inputs, and each change of the from-dealer text decides whether Add or
''' Edit/Delete is offered. Closing the form passes "Dealers.txt" to saveDealers.
''' </summary>
Public Class frmDealerMapping


    ''' <summary>
    ''' Rebuilds the grid from scratch on every call. Columns are cleared before being added so that
    ''' repeated calls do not pile up duplicate columns.
    ''' </summary>
    Private Sub viewDealers()
        DataGridView1.DataSource = Nothing
        DataGridView1.Columns.Clear()
        DataGridView1.Rows.Clear()

        DataGridView1.Columns.Add("ToDealer", "ToDealer")
        DataGridView1.Columns("ToDealer").ValueType = GetType(String)

        DataGridView1.Columns.Add("FromDealer", "FromDealer")
        DataGridView1.Columns("FromDealer").ValueType = GetType(String)

        DataGridView1.Columns.Add("IntRate", "IntRate")
        DataGridView1.Columns("IntRate").ValueType = GetType(Double)

        ' The grid stays disabled while rows are added, because RowEnter copies rows into the
        ' combos only when the grid is enabled. Without this, adding rows would overwrite the
        ' filter text that this loop is reading.
        DataGridView1.Enabled = False
        For Each hash In dealerMapHash
            Dim cellvalue As Object = hash.value
            Dim row(2) As Object
            Dim matches As Boolean = True
            ' The from-dealer filter wins: the to-dealer text is used only when the from-dealer
            ' text is empty. Matching is a case-insensitive substring test, so "ab" matches the
            ' key "XABY". Characters that Like treats as pattern syntax, such as ? # [, keep that
            ' meaning here.
            If Not Me.comboFromDealer.Text = "" Then
                If Not UCase(hash.key) Like "*" & UCase(Me.comboFromDealer.Text) & "*" Then
                    matches = False
                End If
            ElseIf Not Me.comboToDealer.Text = "" Then
                If Not UCase(hash.value) Like "*" & UCase(Me.comboToDealer.Text) & "*" Then
                    matches = False
                End If
            End If

            If matches Then
                ' The hash value goes in the ToDealer column and the key in the FromDealer column.
                ' IntRate is always 0.
                row(0) = hash.value
                row(1) = hash.key
                row(2) = 0

                DataGridView1.Rows.Add(row)
            End If
        Next
        'hide intrerste
        DataGridView1.Columns("IntRate").Visible = False

        ' Sorting by ToDealer puts equal to-dealers next to each other, which the merged look in
        ' CellPainting depends on.
        DataGridView1.Sort(DataGridView1.Columns("ToDealer"), System.ComponentModel.ListSortDirection.Ascending)
        DataGridView1.Enabled = True
    End Sub


    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        viewDealers()
    End Sub

    ''' <summary>
    ''' Draws each run of equal ToDealer cells as one block. The bottom border is dropped when the
    ''' next row has the same value, and cells that repeat the previous row get background only,
    ''' with no text. For the rows A, A, B, the first A shows its text and the second A is blank.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If e.ColumnIndex <> DataGridView1.Columns("ToDealer").Index Then
            Exit Sub
        End If

        If e.RowIndex + 1 < DataGridView1.Rows.Count Then
            If e.Value = DataGridView1.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value Then
                e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
            End If
        End If

        If e.RowIndex >= 1 Then
            If e.Value = DataGridView1.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value Then
                Using brush As New SolidBrush(e.CellStyle.BackColor)
                    e.Graphics.FillRectangle(brush, e.CellBounds)
                End Using
                e.PaintBackground(e.CellBounds, False)
                e.Handled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Skipped while viewDealers is filling the grid. Because the IntRate column is always 0,
    ''' numIntRate is set to 0.
    ''' </summary>
    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If DataGridView1.Enabled Then
            Me.comboFromDealer.Text = DataGridView1.Rows(e.RowIndex).Cells("FromDealer").Value
            Me.comboToDealer.Text = DataGridView1.Rows(e.RowIndex).Cells("ToDealer").Value
            Me.numIntRate.Value = DataGridView1.Rows(e.RowIndex).Cells("IntRate").Value

        End If
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub buttonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAdd.Click
        ' Adds only when both inputs are non-empty, not "(ALL)" and not defaultMapid, and only if
        ' the trimmed from-dealer has no entry yet.
        If Not Me.comboFromDealer.Text.Trim = "" And Not Me.comboFromDealer.Text.Trim = "(ALL)" And Not Me.comboFromDealer.Text.Trim = defaultMapid Then
            If Not Me.comboToDealer.Text.Trim = "" And Not Me.comboToDealer.Text.Trim = "(ALL)" And Not Me.comboToDealer.Text.Trim = defaultMapid Then
                Dim mappedTo As Object = dealerMapHash.Item(Me.comboFromDealer.Text.Trim)
                If mappedTo Is Nothing Then
                    dealerMapHash.Add(Me.comboFromDealer.Text, Me.comboToDealer.Text)
                    MsgBox("Added")
                    viewDealers()
                Else
                    MsgBox("Alrady Exists")
                End If

            End If
        End If
    End Sub

    Private Sub txtFromDealer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboFromDealer.TextChanged
        ' Add appears only for a from-dealer with no entry, and Edit and Delete only for one that
        ' has an entry.
        Me.comboFromDealer.Text = Me.comboFromDealer.Text.Trim
        Dim mapping As Object = dealerMapHash.Item(Me.comboFromDealer.Text)
        If mapping Is Nothing Then
            Me.buttonAdd.Visible = True
            Me.buttonDelete.Visible = False
            Me.buttonEdit.Visible = False
        Else
            Me.buttonAdd.Visible = False
            Me.buttonDelete.Visible = True
            Me.buttonEdit.Visible = True
        End If
    End Sub


    Private Sub buttonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonEdit.Click
        ' Writes only when the to-dealer differs from the stored one, so changing just the rate
        ' does nothing. The matching dealerHash entry, if any, gets the new MapDealer and IntRate
        ' between setting Enable to False and back to True.
        If Not Me.comboFromDealer.Text = "" And Not Me.comboFromDealer.Text = "(ALL)" Then
            Dim mappedTo As Object = dealerMapHash.Item(Me.comboFromDealer.Text)
            If mappedTo Is Nothing Then
                Exit Sub
            End If

            If mappedTo <> Me.comboToDealer.Text.Trim Then
                dealerMapHash(Me.comboFromDealer.Text) = Me.comboToDealer.Text.Trim
                Dim dealer As clsDealer = dealerHash.Item(Me.comboFromDealer.Text)
                If dealer IsNot Nothing Then
                    dealer.Enable = False
                    dealer.MapDealer = Me.comboToDealer.Text.Trim
                    dealer.IntRate = Me.numIntRate.Value
                    dealer.Enable = True
                End If
                MsgBox("Edited/Updated")
                viewDealers()
            End If
        End If
    End Sub

    Private Sub buttonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonDelete.Click
        ' Removes the entry from dealerMapHash only; dealerHash is left unchanged.
        If Not Me.comboFromDealer.Text = "" And Not Me.comboFromDealer.Text = "(ALL)" Then
            Dim mappedTo As Object = dealerMapHash.Item(Me.comboFromDealer.Text)
            If mappedTo Is Nothing Then
                Exit Sub
            End If
            dealerMapHash.Remove(Me.comboFromDealer.Text)
            MsgBox("Deleted")
            viewDealers()
        End If
    End Sub

    Private Sub frmDealerMapping_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        saveDealers("Dealers.txt")
    End Sub
    '--------------
    Private Sub combo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numIntRate.GotFocus, comboToDealer.GotFocus, comboFromDealer.GotFocus
        ' Shared by the three inputs; the late-bound sender turns yellow on focus and back to
        ' white in combo_LostFocus.
        sender.BackColor = Drawing.Color.Yellow
    End Sub

    Private Sub combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numIntRate.LostFocus, comboToDealer.LostFocus, comboFromDealer.LostFocus
        sender.BackColor = Drawing.Color.White
    End Sub


    Private Sub frmDealerMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
