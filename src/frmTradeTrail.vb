''' <summary>
''' The trades the live readers recorded (tableTrades) behind a position: exchange, segment,
''' futures or options, symbol, expiry, strike, option type and dealer, "(ALL)" or blank meaning
''' no filter on that field.
''' </summary>
Public Class frmTradeTrail
    Private Sub frmTradeTrail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each c As ComboBox In {comboExchange, comboSegment, comboFO, comboSymbol, comboExpiry, comboStrike, comboOpt, comboDealer}
            c.Items.Clear()
            c.Items.Add("(ALL)")
        Next
        comboExchange.Items.AddRange({"NSE", "BSE"})
        comboSegment.Items.AddRange({"CM", "FO", "CD"})
        comboFO.Items.AddRange({"F", "O"})
        For Each pair In {New With {.Combo = comboSymbol, .Column = "Symbol"}, New With {.Combo = comboDealer, .Column = "Dealer"}}
            For Each dr As DataRow In tableTrades.DefaultView.ToTable(True, pair.Column).Rows
                pair.Combo.Items.Add(dr(0))
            Next
        Next
    End Sub

    Private Function Chosen(ByVal c As ComboBox) As Boolean
        Return c.Text <> "" And c.Text <> "(ALL)"
    End Function
    Private Function Matches(ByVal r As DataRow) As Boolean
        Dim seg As Integer = r("Segment")
        If Chosen(comboExchange) AndAlso (comboExchange.Text = "NSE") <> (seg <= eSegment.eNCD) Then Return False
        ' Segments 1 to 3 are NSE's and 4 to 6 BSE's, each in the order CM, FO, CD.
        If Chosen(comboSegment) AndAlso {"CM", "FO", "CD"}((seg - 1) Mod 3) <> comboSegment.Text Then Return False
        Dim isOption As Boolean = Val(r("Strike")) > 0 And (UCase(r("Opt")) Like "C*" Or UCase(r("Opt")) Like "P*")
        If Chosen(comboFO) AndAlso (comboFO.Text = "O") <> isOption Then Return False
        If Chosen(comboSymbol) AndAlso r("Symbol") <> comboSymbol.Text Then Return False
        ' Expiries are compared as dates, whatever form the trade file and the screen give them.
        If Chosen(comboExpiry) Then
            If Not (IsDate(r("Expiry")) AndAlso IsDate(comboExpiry.Text) AndAlso CDate(r("Expiry")).Date = CDate(comboExpiry.Text).Date) Then Return False
        End If
        If Chosen(comboStrike) AndAlso Val(r("Strike")) <> Val(comboStrike.Text) Then Return False
        If Chosen(comboOpt) AndAlso r("Opt") <> comboOpt.Text Then Return False
        If Chosen(comboDealer) AndAlso r("Dealer") <> comboDealer.Text Then Return False
        Return True
    End Function

    Public Sub View()
        Dim rows As List(Of DataRow)
        SyncLock tableTrades
            rows = tableTrades.Select("", "Time").Where(AddressOf Matches).ToList
        End SyncLock
        DataGridView1.DataSource = Nothing
        If rows.Count > 0 Then DataGridView1.DataSource = rows.CopyToDataTable
    End Sub

    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        View()
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub
End Class
