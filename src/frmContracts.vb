''' <summary>
''' Lists contracts from tableContracts, optionally filtered by symbol, and lets the user overwrite
''' the close and last price of the matching security in secHash. Load fills the combo with distinct
''' symbols, and View filters and sorts rows into the grid. Entering a row looks the security up by
''' "Segment,Token" and shows its prices unscaled in the two numeric boxes. Edit scales those boxes
''' back up and writes them to the current row's security.
''' </summary>
Public Class frmContracts

    Public Sub view()
        Dim str As String = ""
        If ComboBox1.Text <> "" And ComboBox1.Text <> "(ALL)" Then
            ' Doubling quotes keeps a symbol containing an apostrophe from breaking the filter
            ' expression; an empty or "(ALL)" choice leaves the filter empty, selecting every row.
            str = str & "Symbol = '" & Replace(ComboBox1.Text, "'", "''") & "'"
        End If
        Me.DataGridView1.DataSource = Nothing
        Dim rows() As DataRow = tableContracts.Select(str, "Symbol,Expiry,Strike,OptType")
        ' CopyToDataTable throws on an empty array, so a search with no match leaves the grid
        ' cleared instead.
        If rows.Count > 0 Then
            Me.DataGridView1.DataSource = rows.CopyToDataTable()
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        view()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
    Private Sub frmContracts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ToTable with distinct set to True yields each symbol once.
        For Each rs As DataRow In tableContracts.DefaultView.ToTable(True, "Symbol").Rows
            Me.ComboBox1.Items.Add(rs(0))
        Next
    End Sub

    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        Me.ComboBox1.Text = DataGridView1.Rows(e.RowIndex).Cells("Symbol").Value

        Dim key As String = DataGridView1.Item("Segment", e.RowIndex).Value & "," & DataGridView1.Item("Token", e.RowIndex).Value
        ' The key joins segment and token with a comma, e.g. segment 1 and token 500 give "1,500".
        Dim sx As security = secHash.Item(key)
        If Not sx Is Nothing Then
            ' Prices are held multiplied by PriceMultiplierBcast, e.g. close 12345 with multiplier
            ' 100 shows 123.45.
            numClose.Value = sx.Close / sx.PriceMultiplierBcast
            numLTP.Value = sx.Price / sx.PriceMultiplierBcast

            Dim contract As String = DataGridView1.Item("Symbol", e.RowIndex).Value
            Dim opt As String = DataGridView1.Item("OptType", e.RowIndex).Value
            Dim expiry As Double = DataGridView1.Item("Expiry", e.RowIndex).Value
            Dim k As Double = DataGridView1.Item("Strike", e.RowIndex).Value
            ' Expiry holds seconds counted from EPOCH_DATE.
            Dim di_expiry As String = DateAdd("s", expiry, EPOCH_DATE)
            Dim kExact As String = k / sx.PriceMultiplierContract

            lblSymbol.Text = contract
            lblOpt.Text = opt
            lblExpiry.Text = expiry
            lblSExpiry.Text = di_expiry
            lblStrike.Text = k
            lblSStrike.Text = kExact

        End If
    End Sub

    Private Sub buttonCancel_Click(sender As System.Object, e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub buttonEdit_Click(sender As System.Object, e As System.EventArgs) Handles buttonEdit.Click
        ' Nothing is picked before View, or when it matched no contract.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim key As String = DataGridView1.Item("Segment", DataGridView1.CurrentRow.Index).Value & "," & DataGridView1.Item("Token", DataGridView1.CurrentRow.Index).Value
        Dim sx As security = secHash.Item(key)
        If Not sx Is Nothing Then
            If MsgBox("Sure To Update Price for Token = " & DataGridView1.Item("Token", DataGridView1.CurrentRow.Index).Value, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                ' The box value is rescaled before comparing, e.g. 123.45 times 100 gives 12345,
                ' so a field is written only when it differs.
                If numClose.Value * sx.PriceMultiplierBcast <> sx.Close Then
                    sx.Close = numClose.Value * sx.PriceMultiplierBcast
                End If
                If numLTP.Value * sx.PriceMultiplierBcast <> sx.Price Then
                    sx.Price = numLTP.Value * sx.PriceMultiplierBcast
                End If
            End If
        End If

    End Sub

    Private Sub combo_GotFocus(sender As Object, e As EventArgs) Handles ComboBox1.GotFocus, numClose.GotFocus, numLTP.GotFocus
        ' The handler serves three controls, so the color is set through late binding on sender.
        sender.BackColor = Color.Yellow
    End Sub

    Private Sub combo_LostFocus(sender As Object, e As EventArgs) Handles ComboBox1.LostFocus, numClose.LostFocus, numLTP.LostFocus
        sender.BackColor = Color.White
    End Sub
End Class
