''' <summary>
''' The main window: every screen opens as an MDI child of it, and its status strip shows the
''' loaders' progress, the live readers' counts and the price feed's state.
''' </summary>
Public Class frmMDI
    ''' <summary>
    ''' The start-up: the program's folder, segments, tables, mutexes, log, the "(HO)" dealer, the
    ''' dealer map and its groups, the limits, the scenarios, and the price feed.
    ''' </summary>
    Private Sub frmMDI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        globApplicationPath = Application.StartupPath
        allowedseg.AddRange({eSegment.eNCM, eSegment.eNFO, eSegment.eNCD, eSegment.eBCM, eSegment.eBFO, eSegment.eBCD})
        CreateTables()
        For i As Integer = 0 To mtx.Length - 1
            mtx(i) = New Threading.Mutex
        Next
        oLog = New clsLog(globApplicationPath & "\Log" & Format(Now, "yyyyMMdd") & ".txt")
        Dim headOffice As New clsDealer(defaultMapid)
        loadDealers("Dealers.txt")
        loadRMSFile("RMS.txt")
        frmSimScenerio.LoadScenarioSetting()
        feeder = New FeedHandler(Me, My.Settings.FeedServer, feedTCpPort, bcatPort)
        AddHandler feeder.Change, AddressOf feeder_Change
    End Sub
    ''' <summary>
    ''' The feed raises Change on its own threads; the status strip is updated on this one.
    ''' </summary>
    Private Sub feeder_Change(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsHandleCreated Then Exit Sub
        BeginInvoke(New MethodInvoker(Sub() StatusLabelFeed.Text = "Feed " & feeder.Msg & " NCM:" & feeder.countNCM & " NFO:" & feeder.countNFO & _
                                                                   " NCD:" & feeder.countNCD & " BSE:" & feeder.countBSE))
    End Sub
    ''' <summary>
    ''' Auto Load of frmIntraday: reloads the span files in use and recalculates the margins of
    ''' their segments; a tick that finds a calculation running is skipped.
    ''' </summary>
    Private Sub timerSpan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerSpan.Tick
        If blnSpanBuzy Then Exit Sub
        For Each seg As eSegment In {eSegment.eNFO, eSegment.eNCD, eSegment.eBFO, eSegment.eBCD}
            If doneBODSeg(seg) AndAlso IO.File.Exists(spanfilefullpath(seg)) Then
                readspan(seg, spanfilefullpath(seg))
                CalculateMarginfor(seg)
            End If
        Next
    End Sub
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
    Private Sub menuBOD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuBOD.Click
        ShowChild(frmBOD)
    End Sub
    Private Sub menuIntraday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuIntraday.Click
        ShowChild(frmIntraday)
    End Sub
    Private Sub menuDeltaView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDeltaView.Click
        ShowChild(frmDeltaView)
    End Sub
    Private Sub menuMarginReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuMarginReport.Click
        ShowChild(frmMarginReport)
    End Sub
    Private Sub menuDealerMapping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDealerMapping.Click
        ShowChild(frmDealerMapping)
    End Sub
    Private Sub menuLimits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuLimits.Click
        ShowChild(frmRMSSettings)
    End Sub
    Private Sub menuAlerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAlerts.Click
        ShowChild(frmAlerts)
    End Sub
    Private Sub menuScenarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuScenarios.Click
        ShowChild(frmSimScenerio)
    End Sub
    Private Sub menuSimulation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSimulation.Click
        ShowChild(frmSimulation)
    End Sub
    Private Sub menuTestLiveMargin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuTestLiveMargin.Click
        ShowChild(frmTestLiveMargin)
    End Sub
    Private Sub menuContracts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuContracts.Click
        ShowChild(frmContracts)
    End Sub
    Private Sub menuFutures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFutures.Click
        ShowChild(frmFutures)
    End Sub
    Private Sub menuExpiry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuExpiry.Click
        ShowChild(frmExpiry)
    End Sub
    Private Sub menuSpreadCharges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSpreadCharges.Click
        ShowChild(frmSpreadCharges)
    End Sub
    Private Sub menuStockWatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuStockWatch.Click
        ShowChild(frmStockWatch)
    End Sub
    Private Sub menuFtpDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFtpDownload.Click
        ShowChild(frmFtpDownload)
    End Sub
    Private Sub menuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuExit.Click
        Me.Close()
    End Sub
End Class
