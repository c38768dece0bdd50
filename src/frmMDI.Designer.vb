<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuScreenToExchange = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFtpDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuStockWatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSpreadCharges = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuExpiry = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFutures = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuContracts = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuTestLiveMargin = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSimulation = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuScenarios = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuLimits = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDealerMapping = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuMarginReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDeltaView = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuIntraday = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuBOD = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabelGneral = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLableNCM = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLableNFO = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLableNCD = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLableBCM = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabelFeed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.timerSpan = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuView, Me.menuSettings, Me.menuTools, Me.menuWindow})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.menuWindow
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip.TabIndex = 0
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuBOD, Me.menuIntraday, Me.menuExit})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Text = "&File"
        '
        'menuExit
        '
        Me.menuExit.Name = "menuExit"
        Me.menuExit.Text = "E&xit"
        '
        'menuView
        '
        Me.menuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDeltaView, Me.menuMarginReport, Me.menuAlerts, Me.menuContracts, Me.menuFutures, Me.menuExpiry, Me.menuSpreadCharges, Me.menuStockWatch})
        Me.menuView.Name = "menuView"
        Me.menuView.Text = "&View"
        '
        'menuSettings
        '
        Me.menuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDealerMapping, Me.menuLimits, Me.menuScenarios})
        Me.menuSettings.Name = "menuSettings"
        Me.menuSettings.Text = "&Settings"
        '
        'menuTools
        '
        Me.menuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuScreenToExchange, Me.menuSimulation, Me.menuTestLiveMargin, Me.menuFtpDownload})
        Me.menuTools.Name = "menuTools"
        Me.menuTools.Text = "&Tools"
        '
        'menuScreenToExchange
        '
        Me.menuScreenToExchange.Name = "menuScreenToExchange"
        Me.menuScreenToExchange.Text = "&Date <-> Exchange Seconds"
        '
        'menuWindow
        '
        Me.menuWindow.Name = "menuWindow"
        Me.menuWindow.Text = "&Window"
        '
        'menuBOD
        '
        Me.menuBOD.Name = "menuBOD"
        Me.menuBOD.Text = "&Begin of Day"
        '
        'menuIntraday
        '
        Me.menuIntraday.Name = "menuIntraday"
        Me.menuIntraday.Text = "&Intraday Files"
        '
        'menuDeltaView
        '
        Me.menuDeltaView.Name = "menuDeltaView"
        Me.menuDeltaView.Text = "&Delta Screen"
        '
        'menuMarginReport
        '
        Me.menuMarginReport.Name = "menuMarginReport"
        Me.menuMarginReport.Text = "&Margin Report"
        '
        'menuDealerMapping
        '
        Me.menuDealerMapping.Name = "menuDealerMapping"
        Me.menuDealerMapping.Text = "&Dealer Mapping"
        '
        'menuLimits
        '
        Me.menuLimits.Name = "menuLimits"
        Me.menuLimits.Text = "&Limits"
        '
        'menuAlerts
        '
        Me.menuAlerts.Name = "menuAlerts"
        Me.menuAlerts.Text = "&Alerts"
        '
        'menuScenarios
        '
        Me.menuScenarios.Name = "menuScenarios"
        Me.menuScenarios.Text = "&Scenarios"
        '
        'menuSimulation
        '
        Me.menuSimulation.Name = "menuSimulation"
        Me.menuSimulation.Text = "&Simulation"
        '
        'menuTestLiveMargin
        '
        Me.menuTestLiveMargin.Name = "menuTestLiveMargin"
        Me.menuTestLiveMargin.Text = "&Test Live Margin"
        '
        'menuContracts
        '
        Me.menuContracts.Name = "menuContracts"
        Me.menuContracts.Text = "&Contracts"
        '
        'menuFutures
        '
        Me.menuFutures.Name = "menuFutures"
        Me.menuFutures.Text = "&Futures"
        '
        'menuExpiry
        '
        Me.menuExpiry.Name = "menuExpiry"
        Me.menuExpiry.Text = "&Expiry"
        '
        'menuSpreadCharges
        '
        Me.menuSpreadCharges.Name = "menuSpreadCharges"
        Me.menuSpreadCharges.Text = "S&pread Charges"
        '
        'menuStockWatch
        '
        Me.menuStockWatch.Name = "menuStockWatch"
        Me.menuStockWatch.Text = "S&tock Watch"
        '
        'menuFtpDownload
        '
        Me.menuFtpDownload.Name = "menuFtpDownload"
        Me.menuFtpDownload.Text = "&FTP Download"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabelGneral, Me.StatusLableNCM, Me.StatusLableNFO, Me.StatusLableNCD, Me.StatusLableBCM, Me.StatusLabelFeed})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 578)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1000, 22)
        Me.StatusStrip.TabIndex = 1
        '
        'StatusLabelGneral
        '
        Me.StatusLabelGneral.Name = "StatusLabelGneral"
        Me.StatusLabelGneral.Spring = True
        Me.StatusLabelGneral.Text = "Ready"
        Me.StatusLabelGneral.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusLableNCM
        '
        Me.StatusLableNCM.Name = "StatusLableNCM"
        Me.StatusLableNCM.Text = "NCM"
        Me.StatusLableNCM.Visible = False
        '
        'StatusLableNFO
        '
        Me.StatusLableNFO.Name = "StatusLableNFO"
        Me.StatusLableNFO.Text = "NFO"
        Me.StatusLableNFO.Visible = False
        '
        'StatusLableNCD
        '
        Me.StatusLableNCD.Name = "StatusLableNCD"
        Me.StatusLableNCD.Text = "NCD"
        Me.StatusLableNCD.Visible = False
        '
        'StatusLableBCM
        '
        Me.StatusLableBCM.Name = "StatusLableBCM"
        Me.StatusLableBCM.Text = "BCM"
        Me.StatusLableBCM.Visible = False
        '
        'StatusLabelFeed
        '
        Me.StatusLabelFeed.Name = "StatusLabelFeed"
        Me.StatusLabelFeed.Text = ""
        '
        'timerSpan
        '
        Me.timerSpan.Interval = 60000
        '
        'frmMDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMDI"
        Me.Text = "RMS"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents menuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuScreenToExchange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuBOD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuIntraday As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDeltaView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuMarginReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDealerMapping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuLimits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuScenarios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSimulation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuTestLiveMargin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuContracts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFutures As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuExpiry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSpreadCharges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuStockWatch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFtpDownload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabelGneral As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLableNCM As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLableNFO As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLableNCD As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLableBCM As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLabelFeed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents timerSpan As System.Windows.Forms.Timer
End Class
