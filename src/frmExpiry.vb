''' <summary>
''' Filters tableExpiry by the symbol chosen in the combo box and shows the matching rows, sorted by
''' symbol, in the grid.
''' </summary>
Public Class frmExpiry
    Private Sub comboSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSymbol.SelectedIndexChanged

    End Sub

    Private Sub lblSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSymbol.Click

    End Sub

    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        Dim SQLstr As String = ""
        ' An empty choice or "(ALL)" leaves the filter empty, so Select returns every row.
        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            If SQLstr <> "" Then SQLstr &= " AND "
            ' Doubling quotes keeps a symbol like O'Neil inside the literal as 'O''Neil'.
            SQLstr &= "Symbol = '" & Replace(comboSymbol.Text, "'", "''") & "'"
        End If

        ' CopyToDataTable throws on zero rows, so with no match the grid keeps its previous
        ' contents.
        If tableExpiry.Select(SQLstr).Count > 0 Then
            DataGridView1.DataSource = tableExpiry.Select(SQLstr, "Symbol").CopyToDataTable()
        End If
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub
End Class
