''' <summary>
''' The main window: every screen opens as an MDI child of it, and its status strip shows the
''' loaders' progress and the live readers' counts.
''' </summary>
Public Class frmMDI
    ''' <summary>
    ''' Opens a screen's default instance as a child of this window and brings it forward.
    ''' </summary>
    Private Sub ShowChild(ByVal f As Form)
        f.MdiParent = Me
        f.Show()
        f.Activate()
    End Sub
    Private Sub menuScreenToExchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuScreenToExchange.Click
        ShowChild(frmScreenToExchange)
    End Sub
    Private Sub menuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuExit.Click
        Me.Close()
    End Sub
End Class
