''' <summary>
''' Checks what ProgramHost.Start alone leaves behind, with no BOD run. The main window must be an
''' MDI container with its five top menus, and a screen opened from the menu must show as its child.
''' The shared globals that later jobs use must already exist at start.
''' </summary>
<Collection("Program")>
Public Class StartTests
    <Fact>
    Public Sub StartShowsMainWindowAndBuildsWhatTheJobsNeed()
        Dim main As frmMDI = ProgramHost.Start()
        OnUI(Sub()
                 Assert.True(main.IsMdiContainer)
                 Dim menus = main.MainMenuStrip.Items.Cast(Of ToolStripMenuItem).Select(Function(m) m.Text.Replace("&", "")).ToList
                 Assert.Equal({"File", "View", "Settings", "Tools", "Window"}, menus)
                 Assert.Same(main.StatusStrip, main.StatusLabelGneral.Owner)
                 ' the live readers' labels show once a reader starts
                 Assert.Equal(ncm IsNot Nothing, main.StatusLableNCM.Visible)
                 Assert.Equal(nfo IsNot Nothing Or nfoInhouse IsNot Nothing, main.StatusLableNFO.Visible)
                 main.menuScreenToExchange.PerformClick()
                 Assert.Same(main, Forms.frmScreenToExchange.MdiParent)
                 Assert.True(Forms.frmScreenToExchange.Visible)
                 Forms.frmScreenToExchange.Close()
             End Sub)
        Assert.Equal(Application.StartupPath, globApplicationPath)
        Assert.Equal(6, allowedseg.Count)
        Assert.NotNull(feeder)
        Assert.NotNull(oLog)
        Assert.True(mtx.All(Function(m) m IsNot Nothing))
        Assert.Equal("(HO)", CType(dealerHash("(HO)"), clsDealer).id)
        ' Walks every position table from ePrev to eNet in enum order; each must carry both
        ' columns.
        For t As Integer = ePosTable.ePrev To ePosTable.eNet
            Assert.True(tableNetPos(t).Columns.Contains("NetVal") And tableNetPos(t).Columns.Contains("TodayMTM"))
        Next
        Assert.True(tableContracts.Columns.Contains("OptType") And tableMarginReport.Columns.Contains("TotalMargin") And tableRMS.Columns.Contains("SymbolBlock"))
    End Sub
End Class
