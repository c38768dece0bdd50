''' <summary>
''' Shows the spread-charges table in a grid when View is clicked, as a copy sorted by Segment,
''' Symbol and SerNo, and closes the form on Cancel.
''' </summary>
Public Class frmSpreadCharges
    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        ' CopyToDataTable throws on zero rows, so an empty table is bound as it is instead of a
        ' sorted copy.
        If tableSpreadCharges.Select("").Count > 0 Then
            Me.DataGridView1.DataSource = tableSpreadCharges.Select("", "Segment,Symbol,SerNo").CopyToDataTable
        Else
            Me.DataGridView1.DataSource = tableSpreadCharges
        End If
        Me.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub
End Class
