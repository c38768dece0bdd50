''' <summary>
''' Shows the rows of the shared futures table for the symbol chosen in the combo box, sorted by
''' symbol, in the grid, and the cancel button closes the form.
''' </summary>
Public Class frmFutures

    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        Dim myFilter As String
        Dim mySort As String

        myFilter = ""
        mySort = ""

        ' An empty choice or (ALL) leaves the filter empty, so Select matches every row.
        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            If myFilter <> "" Then
                myFilter = myFilter & " AND "
            End If
            myFilter = myFilter & "Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        End If

        ' With no match the grid keeps its previous rows, and CopyToDataTable, which throws on an
        ' empty sequence, is never reached.
        If modFeeder.tableFutures.Select(myFilter).Count > 0 Then
            DataGridView1.DataSource = modFeeder.tableFutures.Select(myFilter, "Symbol").CopyToDataTable
        End If
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub
End Class
