''' <summary>
''' Shows alerts in a grid with the newest at the top. Each alert is a comma-joined record of time,
''' rule dealer, rule symbol, dealer, symbol, type and two values. On load and on View, lines from
''' Alerts.txt in the application folder pass through Alert, which drops records outside the dealer
''' and symbol filters and rounds numeric values. addrow then splits the record back into cells.
''' Double-clicking a cell opens either frmRMSAdd or frmDeltaView, chosen by the clicked column.
''' </summary>
Public Class frmAlerts
    Private Sub frmAlerts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starting both filters at "(ALL)" lets every file line through on the first load.
        comboDealer.Text = "(ALL)"
        comboSymbol.Text = "(ALL)"
        DataGridView1.Columns.Add("Time", "Time")
        DataGridView1.Columns.Add("RuleDealer", "RuleDealer")
        DataGridView1.Columns.Add("RuleSymbol", "RuleSymbol")
        DataGridView1.Columns.Add("Dealer", "Dealer")
        DataGridView1.Columns.Add("Symbol", "Symbol")
        DataGridView1.Columns.Add("Type", "Type")
        DataGridView1.Columns.Add("UsedValue", "UsedValue")
        DataGridView1.Columns.Add("SetValue", "SetValue")
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        ' The columns must exist before loading, because addrow fills cells by position in this
        ' column order.
        loadAlertsFile("Alerts.txt")
    End Sub
    Public Sub Alert(ByVal ruledealer As String, ByVal ruleSymbol As String, ByVal type As String, ByVal dealer As String, ByVal Symbol As String, ByVal UsedValue As String, ByVal RMSValue As String, Optional ByVal time As String = "")
        ' An empty filter or "(ALL)" matches anything; any other text needs an exact match.
        If comboDealer.Text <> "(ALL)" And comboDealer.Text <> "" Then
            If dealer <> comboDealer.Text Then
                Exit Sub
            End If
        End If
        If comboSymbol.Text <> "(ALL)" And comboSymbol.Text <> "" Then
            If Symbol <> comboSymbol.Text Then
                Exit Sub
            End If
        End If
        ' File lines carry their own time, while callers that pass no time get the current clock
        ' time.
        If time = "" Then
            time = Format(Now, "HH:mm:ss")
        End If
        ' No field may contain a comma, since addrow splits on commas and extra pieces would shift
        ' values into the wrong columns.
        Dim alertString As String = time & "," & ruledealer & "," & ruleSymbol & "," & dealer & "," & Symbol & "," & type
        If IsNumeric(UsedValue) Then
            ' Numeric values, given and shown with a point, are rounded to four places, so
            ' 12.345678 shows as 12.3457.
            alertString &= "," & Math.Round(Val(UsedValue), 4).ToString(Globalization.CultureInfo.InvariantCulture)
        Else
            alertString &= "," & UsedValue
        End If
        If IsNumeric(RMSValue) Then
            alertString &= "," & Math.Round(Val(RMSValue), 4).ToString(Globalization.CultureInfo.InvariantCulture)
        Else
            alertString &= "," & RMSValue
        End If
        ' Each row goes in at the top, so after a file load the file's last line is the first row.
        addrow(alertString)

    End Sub
    Private Sub loadAlertsFile(ByVal fullpath As String)
        ' A name with no backslash counts as a bare file name.
        If InStr(fullpath, "\") <= 0 Then
            'didn't give a path, prepend the application's path
            fullpath = globApplicationPath & "\" & fullpath
        End If
        ' A missing file leaves the grid as it is.
        If Not IO.File.Exists(fullpath) Then
            Exit Sub
        End If
        Dim r As New IO.StreamReader(fullpath)
        While r.EndOfStream = False
            Dim sline As String = r.ReadLine
            Dim data() As String = Split(sline, ",")
            ' Lines with any other field count, blank lines included, are skipped without notice.
            If data.Length = 8 Then
                Dim time As String = data(0).Trim
                Dim ruledealer As String = data(1).Trim
                Dim ruleSymbol As String = data(2).Trim
                Dim dealer As String = data(3).Trim
                Dim Symbol As String = data(4).Trim
                Dim type As String = data(5).Trim
                Dim UsedValue As String = data(6).Trim
                Dim RMSValue As String = data(7).Trim
                ' Alert only shows the row and does not write it back to the file.
                Alert(ruledealer, ruleSymbol, type, dealer, Symbol, UsedValue, RMSValue, time)
            End If
        End While
        r.Close()
    End Sub
    Private Sub addrow(ByVal salert As String)
        Dim values() As String = Split(salert, ",")
        DataGridView1.Rows.Insert(0, values)
    End Sub
    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        ' The grid is cleared first so a reload does not duplicate rows, and this is how changed
        ' filters take effect.
        DataGridView1.Rows.Clear()
        loadAlertsFile("Alerts.txt")
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.Rows.Count <= 0 Then
            Exit Sub
        End If
        ' Clicks on Time, RuleDealer or RuleSymbol open the rule editor, and clicks on any later
        ' column open the delta view.
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        'ruleSymbol is 2
        If DataGridView1.CurrentCell.ColumnIndex <= DataGridView1.Columns("RuleSymbol").Index Then
            'rms rule
            frmRMSAdd.Show()
            frmRMSAdd.MdiParent = Me.ParentForm
            ' The dealer and symbol are filled in before getValues so that it loads values for
            ' this row's rule.
            frmRMSAdd.comboDealer.Text = DataGridView1.Item("RuleDealer", DataGridView1.CurrentRow.Index).Value
            frmRMSAdd.comboSymbol.Text = DataGridView1.Item("RuleSymbol", DataGridView1.CurrentRow.Index).Value
            frmRMSAdd.getValues()
            frmRMSAdd.Focus()
            frmRMSAdd.comboSymbol.Focus()
        Else
            'nortenix rule
            frmDeltaView.Show()
            frmDeltaView.MdiParent = Me.ParentForm
            ' This form uses the row's own dealer and symbol, not the rule's, before View runs.
            frmDeltaView.comboDealer.Text = DataGridView1.Item("Dealer", DataGridView1.CurrentRow.Index).Value
            frmDeltaView.comboSymbol.Text = DataGridView1.Item("Symbol", DataGridView1.CurrentRow.Index).Value
            frmDeltaView.View()
            frmDeltaView.Focus()
            frmDeltaView.comboSymbol.Focus()
        End If

    End Sub

    Private Sub combo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboSymbol.GotFocus, comboDealer.GotFocus
        ' The focused filter box is shown in yellow, and combo_LostFocus sets it back to white.
        sender.BackColor = Color.Yellow
    End Sub

    Private Sub combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboSymbol.LostFocus, comboDealer.LostFocus
        sender.BackColor = Color.White
    End Sub

End Class
