Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only while the View button is enabled, so an automatic refresh does nothing whenever
    ''' the View button is disabled.
    ''' </summary>
    Private Sub AutoRefresh()
        If buttonView.Enabled = True Then
            ' When updateDataView is False, the data is copied into the table first so that View
            ' shows current values.
            If updateDataView = False Then
                copydatatotable()
            End If

            View()
        End If

    End Sub

    ''' <summary>
    ''' The auto-refresh timer's tick.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        AutoRefresh()
    End Sub

    ''' <summary>
    ''' Restarts the data feed for the dealer selected in comboDealer only.
    ''' </summary>
    Public Sub refreshSelectedDealer()
        Dim c As clsDealer
        Dim objc As Object

        ' The lookup is keyed by the dealer combo's text. When no dealer matches, including an
        ' empty selection, the result is Nothing and nothing is restarted.
        objc = dealerHash(Me.comboDealer.Text)
        If objc Is Nothing Then
            Exit Sub
        Else
            c = objc
        End If

        ' Turning Enable off and then back on is what restarts this dealer's feed. The order
        ' leaves the dealer enabled when the method returns.
        c.Enable = False
        c.Enable = True

    End Sub

End Class
