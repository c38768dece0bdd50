<Collection("Program")>
Public Class StartTests
    <Fact>
    Public Sub MainWindowShowsMenusAndStatusStrip()
        Dim main As frmMDI = ProgramHost.Start()
        OnUI(Sub()
                 Assert.True(main.IsMdiContainer)
                 Dim menus = main.MainMenuStrip.Items.Cast(Of ToolStripMenuItem).Select(Function(m) m.Text.Replace("&", "")).ToList
                 Assert.Equal({"File", "View", "Settings", "Tools", "Window"}, menus)
                 Assert.Same(main.StatusStrip, main.StatusLabelGneral.Owner)
                 Assert.False(main.StatusLableNCM.Visible Or main.StatusLableNFO.Visible Or main.StatusLableNCD.Visible Or main.StatusLableBCM.Visible)
                 main.menuScreenToExchange.PerformClick()
                 Assert.Same(main, Forms.frmScreenToExchange.MdiParent)
                 Assert.True(Forms.frmScreenToExchange.Visible)
                 Forms.frmScreenToExchange.Close()
             End Sub)
    End Sub
End Class
