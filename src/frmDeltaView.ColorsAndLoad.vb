' Styles the form's three position grids and handles the form's load, close, copy and focus
' events. Load restores saved layout, font and colours through clsPostSave and copies
' dgvPosition's look onto the other two grids. It then fills the exchange list from the allowed
' segments and leaves the refresh timer stopped, with its Tick handler attached. Closing stops and
' detaches that timer and saves the same settings back under the same caption key. ColorCells
' makes one pass over a grid's rows, shading signed columns with Upcolor or Downcolor and rounding
' or formatting numeric columns.
Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each column is looked up once before the row loop, so a grid can carry any subset of these
    ''' columns and missing ones are skipped rather than raising an error.
    ''' </summary>
    Private Sub ColorCells(ByRef datagrid As DataGridView)
        Dim MyGrid = datagrid
        Dim i As Long, row
        Dim hDealer As Boolean, hMTM As Boolean, hTodayMTM As Boolean
        Dim hNetQty As Boolean, hNetAvg As Boolean, hMktPrice As Boolean
        Dim hPerChg As Boolean, hDN As Boolean, hSymbol As Boolean
        Dim hDelta As Boolean, hGamma As Boolean, hTheta As Boolean, hVega As Boolean
        Dim hSExpiry As Boolean, hIv As Boolean, hOpt As Boolean
        ' These text columns are set to left alignment at column level, which overrides the
        ' grid-wide right alignment that Load applies.
        hDealer = MyGrid.Columns.Contains("Dealer")
        hSymbol = MyGrid.Columns.Contains("Symbol")
        hSExpiry = MyGrid.Columns.Contains("SExpiry")
        hOpt = MyGrid.Columns.Contains("Opt")
        If hDealer = True Then MyGrid.Columns("Dealer").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        If hSymbol = True Then MyGrid.Columns("Symbol").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        If hSExpiry = True Then MyGrid.Columns("SExpiry").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        If hOpt = True Then MyGrid.Columns("Opt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        hMTM = MyGrid.Columns.Contains("MTM")
        hTodayMTM = MyGrid.Columns.Contains("TodayMTM")
        hNetAvg = MyGrid.Columns.Contains("NetAvg")
        hNetQty = MyGrid.Columns.Contains("NetQty")
        hMktPrice = MyGrid.Columns.Contains("MktPrice")
        hPerChg = MyGrid.Columns.Contains("%Change")
        hDelta = MyGrid.Columns.Contains("Delta")
        hGamma = MyGrid.Columns.Contains("Gamma")
        hTheta = MyGrid.Columns.Contains("Theta")
        hVega = MyGrid.Columns.Contains("Vega")
        hIv = MyGrid.Columns.Contains("IV")
        hDN = MyGrid.Columns.Contains("DN")
        ' The variable row actually holds one cell and is late-bound, so comparisons such as
        ' row.Value > 0 convert the cell value at run time.
        For i = 0 To MyGrid.Rows.Count - 1
            If hDN Then
                row = MyGrid.Rows(i).Cells("DN")
                If IsNumeric(row.Value) Then
                    ' Positive values get Upcolor and negative values get Downcolor; zero leaves
                    ' BackColor as it was. For example, -5 turns the cell Downcolor.
                    If row.Value > 0 Then
                        row.Style.BackColor = Upcolor
                    ElseIf row.Value < 0 Then
                        row.Style.BackColor = Downcolor
                    End If
                End If
            End If
            If hGamma = True Then
                row = MyGrid.Rows(i).Cells("Gamma")
                If IsNumeric(row.Value) Then
                    If row.Value > 0 Then
                        row.Style.BackColor = Upcolor
                    ElseIf row.Value < 0 Then
                        row.Style.BackColor = Downcolor
                    End If
                End If
            End If
            If hMTM Then
                row = MyGrid.Rows(i).Cells("MTM")
                If IsNumeric(row.Value) Then
                    If row.Value > 0 Then
                        row.Style.BackColor = Upcolor
                    ElseIf row.Value < 0 Then
                        row.Style.BackColor = Downcolor
                    End If
                End If
            End If

            If hTodayMTM Then
                row = MyGrid.Rows(i).Cells("TodayMTM")
                If IsNumeric(row.Value) Then
                    If row.Value > 0 Then
                        row.Style.BackColor = Upcolor
                    ElseIf row.Value < 0 Then
                        row.Style.BackColor = Downcolor
                    End If
                End If
            End If

            If hNetQty Then
                row = MyGrid.Rows(i).Cells("NetQty")
                If IsNumeric(row.Value) Then
                    If row.Value > 0 Then
                        row.Style.BackColor = Upcolor
                    ElseIf row.Value < 0 Then
                        row.Style.BackColor = Downcolor
                    End If
                End If

            End If
            If hNetAvg Then
                row = MyGrid.Rows(i).Cells("NetAvg")
                If IsNumeric(row.Value) Then
                    ' NetAvg stays a number and is rounded to two places, so 101.456 becomes
                    ' 101.46.
                    row.Value = Math.Round(row.value, 2)
                End If
            End If
            If hPerChg Then
                row = MyGrid.Rows(i).Cells("%Change")
                If IsNumeric(row.Value) Then
                    ' Format returns text, so the cell now holds a string; 0.5 becomes "0.50"
                    ' because the leading 0 forces an integer digit. That text still passes
                    ' IsNumeric, so a later pass reformats it to the same result.
                    row.Value = Format(row.value, "#0.00")
                End If
            End If


            If hMktPrice Then
                row = MyGrid.Rows(i).Cells("MktPrice")
                If IsNumeric(row.Value) Then
                    row.Value = Format(row.value, "#0.00")
                End If
            End If

            If hIv Then
                row = MyGrid.Rows(i).Cells("IV")
                If IsNumeric(row.Value) Then
                    row.Value = Format(row.value, "#0.00")
                End If
            End If

            If hDelta Then
                row = MyGrid.Rows(i).Cells("Delta")
                If IsNumeric(row.Value) Then
                    ' Delta, Theta and Vega are rounded to whole numbers, so 12.6 becomes 13.
                    row.Value = Math.Round(row.value, 0)
                End If
            End If
            If htheta Then
                row = MyGrid.Rows(i).Cells("Theta")
                If IsNumeric(row.Value) Then
                    row.Value = Math.Round(row.value, 0)
                End If
            End If
            If hvega Then
                row = MyGrid.Rows(i).Cells("Vega")
                If IsNumeric(row.Value) Then
                    row.Value = Math.Round(row.value, 0)
                End If
            End If
        Next

        ' This clears only the local reference; the grid passed in is not affected.
        MyGrid = Nothing
    End Sub

    Private Sub frmDeltaView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The timer is disabled and its handler removed before saving, so no refresh tick runs
        ' while the form is closing.
        otimer.Enabled = False
        RemoveHandler otimer.Tick, AddressOf Timer_Tick
        Dim sv As New clsPostSave
        sv.Save(Me)
        ' The settings are keyed by the form caption Me.Text, the same key that LoadFontColorMy
        ' and GetUpDownColorsMy read in Load. The font style is stored as its ToString text.
        sv.SaveFontColorMy(Me.Text, Me.dgvPosition.DefaultCellStyle.BackColor, Me.dgvPosition.DefaultCellStyle.ForeColor, Me.Upcolor, Me.Downcolor, Me.dgvPosition.Font.Name, Me.dgvPosition.Font.Size, Me.dgvPosition.Font.Style.ToString)
    End Sub

    Private Sub frmDeltaView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The interval is held in seconds here; it is multiplied by 1000 for the timer below.
        Me.numAutoRefreshInterval.Value = intervalAutoRefresh
        Dim sv As New clsPostSave
        sv.Load(Me)
        ' Only dgvPosition gets the saved font and colours; the next lines copy them onto
        ' dgvPortfolio and dgvDealers.
        sv.LoadFontColorMy(Me.Text, Me.dgvPosition)
        dgvPortfolio.DefaultCellStyle.BackColor = Me.dgvPosition.DefaultCellStyle.BackColor
        dgvPortfolio.DefaultCellStyle.ForeColor = Me.dgvPosition.DefaultCellStyle.ForeColor
        dgvPortfolio.Font = Me.dgvPosition.Font
        dgvDealers.DefaultCellStyle.BackColor = Me.dgvPosition.DefaultCellStyle.BackColor
        dgvDealers.DefaultCellStyle.ForeColor = Me.dgvPosition.DefaultCellStyle.ForeColor
        dgvDealers.Font = Me.dgvPosition.Font
        dgvDealers.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvPortfolio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvPosition.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' When nothing comes back, the current Upcolor and Downcolor are kept. Otherwise index 0
        ' is the up colour and index 1 is the down colour.
        Dim colors = sv.GetUpDownColorsMy(Me.Text)
        If Not colors Is Nothing Then
            Upcolor = colors(0)
            Me.Downcolor = colors(1)
        End If
        Me.dgvPortfolio.TabStop = True
        Me.dgvPosition.TabStop = True
        Me.dgvDealers.TabStop = True
        ' The detail panels start hidden; buttonCancel collapses them again after they are shown.
        SplitContainer2.Panel2Collapsed = True
        SplitContainer4.Panel2Collapsed = True
        SplitContainer3.Panel2Collapsed = True

        Me.comboExchange.Items.Clear()
        ' Setting comboQty to index 1 requires the combo to already hold at least two items.
        Me.comboTable.SelectedIndex = 0
        Me.comboQty.SelectedIndex = 1
        With Me.comboExchange
            .Items.Clear()
            .Text = ""
            ' NSE is listed when any NSE segment is allowed, and BSE likewise. "(ALL)" is added
            ' only when both are listed. SelectedIndex = 0 needs at least one exchange in the
            ' list.
            If allowedseg.Contains(eSegment.eNCM) Or allowedseg.Contains(eSegment.eNFO) Or allowedseg.Contains(eSegment.eNCD) Then
                .Items.Add("NSE")
            End If
            If allowedseg.Contains(eSegment.eBCM) Or allowedseg.Contains(eSegment.eBFO) Or allowedseg.Contains(eSegment.eBCD) Then
                .Items.Add("BSE")
            End If
            If Me.comboExchange.Items.Count > 1 Then
                .Items.Add("(ALL)")
            End If
            .SelectedIndex = 0
        End With
        ' The timer is enabled and then stopped, so it stays idle until something starts it; for
        ' example, 5 seconds becomes 5000 ms. The handler added here is the one removed in
        ' FormClosing, and the timer needs a positive interval.
        otimer.Interval = intervalAutoRefresh * 1000
        otimer.Enabled = True
        otimer.Stop()
        AddHandler otimer.Tick, AddressOf Timer_Tick
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        ' Each click closes one panel: SplitContainer3's panel first, and SplitContainer4's only
        ' when SplitContainer3's is already collapsed.
        If SplitContainer3.Panel2Collapsed = False Then
            SplitContainer3.Panel2Collapsed = True
        ElseIf SplitContainer4.Panel2Collapsed = False Then
            SplitContainer4.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' Each copy menu item hands its own grid to dgvCopy.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        dgvCopy(Me.dgvPortfolio)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDealerCopy.Click
        dgvCopy(Me.dgvDealers)
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        dgvCopy(Me.dgvPosition)
    End Sub

    ''' <summary>
    ''' One handler serves all nine combos through the late-bound sender: yellow on focus, then
    ''' white again in combo_LostFocus.
    ''' </summary>
    Private Sub combo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTable.GotFocus, comboSymbol.GotFocus, comboDealer.GotFocus, comboExchange.GotFocus, comboSegment.GotFocus, comboFO.GotFocus, comboQty.GotFocus, comboExpiry.GotFocus, comboGroup.GotFocus
        sender.BackColor = Color.Yellow
    End Sub
    Private Sub combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTable.LostFocus, comboSymbol.LostFocus, comboDealer.LostFocus, comboExchange.LostFocus, comboSegment.LostFocus, comboFO.LostFocus, comboQty.LostFocus, comboExpiry.LostFocus, comboGroup.LostFocus
        sender.BackColor = Color.White
    End Sub
End Class
