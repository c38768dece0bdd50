' Double-clicking a position row opens the trade trail form as a child of the same parent window,
' copies this form's filters into it, then overwrites symbol, expiry, strike, option and dealer
' from the selected row before calling its View. The view button stays disabled while this runs. A
' change to the auto-refresh control is stored in intervalAutoRefresh.
Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form

    Private Sub dgvPosition_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPosition.DoubleClick

        buttonView.Enabled = False

        With dgvPosition
            If .Rows.Count > 0 Then

                ' Sharing this form's parent makes the trail open beside this view inside the same
                ' container window.
                frmTradeTrail.MdiParent = Me.MdiParent
                frmTradeTrail.Show()
                frmTradeTrail.Focus()

                ' These filters are copied first, so any field the row doesn't supply keeps this
                ' view's value; symbol and expiry are replaced below.
                frmTradeTrail.comboExchange.Text = comboExchange.Text
                frmTradeTrail.comboSegment.Text = comboSegment.Text
                frmTradeTrail.comboFO.Text = comboFO.Text
                frmTradeTrail.comboSymbol.Text = comboSymbol.Text
                frmTradeTrail.comboExpiry.Text = comboExpiry.Text
                frmTradeTrail.comboDealer.Text = comboDealer.Text


                Dim dealerType As String
                Dim symbol As String
                Dim expiry As String
                Dim strike As String
                Dim option_ As String

                ' Values come from the current row, whichever cell was clicked, and the Dealer,
                ' Symbol and Opt columns must exist.
                dealerType = .Item(.Columns.Item("Dealer").Index, .CurrentRow.Index).Value
                symbol = .Item(.Columns.Item("Symbol").Index, .CurrentRow.Index).Value
                expiry = ""
                strike = ""
                option_ = .Item(.Columns.Item("Opt").Index, .CurrentRow.Index).Value
                ' Grids without SExpiry or Strike leave those values empty, and an empty strike
                ' isn't numeric, so the else branch passes it and the option through unchanged.
                If .Columns.Contains("SExpiry") Then
                    expiry = .Item(.Columns.Item("SExpiry").Index, .CurrentRow.Index).Value
                End If
                If .Columns.Contains("Strike") Then
                    strike = .Item(.Columns.Item("Strike").Index, .CurrentRow.Index).Value
                End If

                frmTradeTrail.comboSymbol.Text = symbol
                frmTradeTrail.comboExpiry.Text = expiry

                ' A zero or negative strike is shown as blank. The option type is kept only when
                ' the strike is positive or the expiry is not a date; a future's trail leaves out
                ' the options of its symbol and expiry.
                If IsNumeric(strike) Then
                    ' For example, strike "0" with a date expiry gives a blank strike and option
                    ' and sets the segment filter to "F".
                    frmTradeTrail.comboStrike.Text = IIf(strike > 0, strike, "")
                    frmTradeTrail.comboOpt.Text = IIf((strike > 0 Or (IsDate(expiry) = False)), option_, "")
                    If strike <= 0 And IsDate(expiry) Then frmTradeTrail.comboFO.Text = "F"
                Else
                    frmTradeTrail.comboStrike.Text = strike
                    frmTradeTrail.comboOpt.Text = option_
                End If

                ' The default dealer id is shown as "(ALL)".
                frmTradeTrail.comboDealer.Text = IIf(dealerType = defaultMapid, "(ALL)", dealerType)

                frmTradeTrail.View()
            End If
        End With

        buttonView.Enabled = True

    End Sub

    Private Sub numAutoRefreshInterval_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numAutoRefreshInterval.ValueChanged

        intervalAutoRefresh = numAutoRefreshInterval.Value()

    End Sub

    Private Sub dgvDealers_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDealers.CellContentClick

    End Sub
End Class
