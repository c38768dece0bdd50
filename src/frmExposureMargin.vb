''' <summary>
''' The exposure margin rates by exchange and symbol (tableExposureMargin).
''' </summary>
Public Class frmExposureMargin
    ''' <summary>
    ''' Fills each combo with the distinct exchanges or symbols of tableExposureMargin's default
    ''' view, without an "(ALL)" entry; a blank box already means no filter.
    ''' </summary>
    Private Sub frmExposureMargin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        comboExchange.Items.Clear()
        comboSymbol.Items.Clear()
        For Each dr As DataRow In tableExposureMargin.DefaultView.ToTable(True, "Exchange").Rows
            comboExchange.Items.Add(dr(0))
        Next
        For Each dr As DataRow In tableExposureMargin.DefaultView.ToTable(True, "Symbol").Rows
            comboSymbol.Items.Add(dr(0))
        Next
    End Sub
    Public Sub view()
        Dim myfilter As String = ""
        ' A blank or "(ALL)" box adds no condition; quotes are doubled so a name such as M'S stays
        ' one literal in the filter.
        If comboExchange.Text <> "" And comboExchange.Text <> "(ALL)" Then
            myfilter = "Exchange = '" & comboExchange.Text.Replace("'", "''") & "'"
        End If
        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            ' " AND " is inserted only when an exchange condition is already there.
            If myfilter <> "" Then myfilter &= " AND "
            myfilter &= "Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        End If
        ' An empty filter selects every row, sorted by exchange then symbol.
        Dim rows As DataRow() = tableExposureMargin.Select(myfilter, "Exchange,Symbol")
        DataGridView1.DataSource = Nothing
        ' CopyToDataTable throws on an empty array, so the grid stays unbound when nothing
        ' matches.
        If rows.Length > 0 Then DataGridView1.DataSource = rows.CopyToDataTable
    End Sub

    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        view()
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub
End Class
