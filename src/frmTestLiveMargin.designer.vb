<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestLiveMargin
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.comSymbol = New System.Windows.Forms.ComboBox()
        Me.comExpiry = New System.Windows.Forms.ComboBox()
        Me.comStrike = New System.Windows.Forms.ComboBox()
        Me.comOpt = New System.Windows.Forms.ComboBox()
        Me.numQty = New System.Windows.Forms.NumericUpDown()
        Me.numPrice = New System.Windows.Forms.NumericUpDown()
        Me.numPrevQty = New System.Windows.Forms.NumericUpDown()
        Me.numPrevPrice = New System.Windows.Forms.NumericUpDown()
        Me.butNew = New System.Windows.Forms.Button()
        Me.butModify = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butTrade = New System.Windows.Forms.Button()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblToken = New System.Windows.Forms.Label()
        Me.dgvSeries = New System.Windows.Forms.DataGridView()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblLong = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblShort = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblSpread = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblSpdChg = New System.Windows.Forms.Label()
        Me.lblNetOpt = New System.Windows.Forms.Label()
        Me.lblTotSpan = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblSpan = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.numMargin = New System.Windows.Forms.NumericUpDown()
        Me.lblAllowed = New System.Windows.Forms.Label()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Exposure = New System.Windows.Forms.Label()
        Me.lblExposure = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblMargin = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblPremium = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPrevQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPrevPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(192, 125)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(986, 185)
        Me.DataGridView1.TabIndex = 0
        '
        'comSymbol
        '
        Me.comSymbol.FormattingEnabled = True
        Me.comSymbol.Location = New System.Drawing.Point(334, 12)
        Me.comSymbol.Name = "comSymbol"
        Me.comSymbol.Size = New System.Drawing.Size(121, 21)
        Me.comSymbol.TabIndex = 1
        '
        'comExpiry
        '
        Me.comExpiry.FormattingEnabled = True
        Me.comExpiry.Location = New System.Drawing.Point(334, 38)
        Me.comExpiry.Name = "comExpiry"
        Me.comExpiry.Size = New System.Drawing.Size(121, 21)
        Me.comExpiry.TabIndex = 2
        '
        'comStrike
        '
        Me.comStrike.FormattingEnabled = True
        Me.comStrike.Location = New System.Drawing.Point(511, 11)
        Me.comStrike.Name = "comStrike"
        Me.comStrike.Size = New System.Drawing.Size(121, 21)
        Me.comStrike.TabIndex = 3
        '
        'comOpt
        '
        Me.comOpt.FormattingEnabled = True
        Me.comOpt.Location = New System.Drawing.Point(511, 38)
        Me.comOpt.Name = "comOpt"
        Me.comOpt.Size = New System.Drawing.Size(121, 21)
        Me.comOpt.TabIndex = 4
        '
        'numQty
        '
        Me.numQty.Location = New System.Drawing.Point(681, 12)
        Me.numQty.Name = "numQty"
        Me.numQty.Size = New System.Drawing.Size(120, 20)
        Me.numQty.TabIndex = 5
        '
        'numPrice
        '
        Me.numPrice.Location = New System.Drawing.Point(681, 39)
        Me.numPrice.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numPrice.Name = "numPrice"
        Me.numPrice.Size = New System.Drawing.Size(120, 20)
        Me.numPrice.TabIndex = 6
        '
        'numPrevQty
        '
        Me.numPrevQty.Location = New System.Drawing.Point(869, 13)
        Me.numPrevQty.Name = "numPrevQty"
        Me.numPrevQty.Size = New System.Drawing.Size(120, 20)
        Me.numPrevQty.TabIndex = 7
        '
        'numPrevPrice
        '
        Me.numPrevPrice.Location = New System.Drawing.Point(869, 41)
        Me.numPrevPrice.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numPrevPrice.Name = "numPrevPrice"
        Me.numPrevPrice.Size = New System.Drawing.Size(120, 20)
        Me.numPrevPrice.TabIndex = 8
        '
        'butNew
        '
        Me.butNew.Location = New System.Drawing.Point(914, 67)
        Me.butNew.Name = "butNew"
        Me.butNew.Size = New System.Drawing.Size(75, 23)
        Me.butNew.TabIndex = 9
        Me.butNew.Text = "New"
        Me.butNew.UseVisualStyleBackColor = True
        '
        'butModify
        '
        Me.butModify.Location = New System.Drawing.Point(1000, 67)
        Me.butModify.Name = "butModify"
        Me.butModify.Size = New System.Drawing.Size(75, 23)
        Me.butModify.TabIndex = 10
        Me.butModify.Text = "Modify"
        Me.butModify.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(1081, 67)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 11
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butTrade
        '
        Me.butTrade.Location = New System.Drawing.Point(833, 67)
        Me.butTrade.Name = "butTrade"
        Me.butTrade.Size = New System.Drawing.Size(75, 23)
        Me.butTrade.TabIndex = 12
        Me.butTrade.Text = "Trade"
        Me.butTrade.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(12, 125)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(174, 369)
        Me.DataGridView2.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(289, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Symbol"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(289, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Expiry"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(461, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Strike"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(461, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Opt"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(636, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Qty"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(636, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Price"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(807, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "PrevQty"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(807, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "PrevPrice"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(235, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Token"
        '
        'lblToken
        '
        Me.lblToken.AutoSize = True
        Me.lblToken.Location = New System.Drawing.Point(235, 41)
        Me.lblToken.Name = "lblToken"
        Me.lblToken.Size = New System.Drawing.Size(13, 13)
        Me.lblToken.TabIndex = 23
        Me.lblToken.Text = "0"
        '
        'dgvSeries
        '
        Me.dgvSeries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSeries.Location = New System.Drawing.Point(12, 11)
        Me.dgvSeries.Name = "dgvSeries"
        Me.dgvSeries.Size = New System.Drawing.Size(217, 108)
        Me.dgvSeries.TabIndex = 24
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(235, 69)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "LongDelta"
        '
        'lblLong
        '
        Me.lblLong.AutoSize = True
        Me.lblLong.Location = New System.Drawing.Point(297, 69)
        Me.lblLong.Name = "lblLong"
        Me.lblLong.Size = New System.Drawing.Size(13, 13)
        Me.lblLong.TabIndex = 26
        Me.lblLong.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(234, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "ShortDelta"
        '
        'lblShort
        '
        Me.lblShort.AutoSize = True
        Me.lblShort.Location = New System.Drawing.Point(297, 88)
        Me.lblShort.Name = "lblShort"
        Me.lblShort.Size = New System.Drawing.Size(13, 13)
        Me.lblShort.TabIndex = 28
        Me.lblShort.Text = "0"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(235, 106)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "Spread"
        '
        'lblSpread
        '
        Me.lblSpread.AutoSize = True
        Me.lblSpread.Location = New System.Drawing.Point(297, 106)
        Me.lblSpread.Name = "lblSpread"
        Me.lblSpread.Size = New System.Drawing.Size(13, 13)
        Me.lblSpread.TabIndex = 30
        Me.lblSpread.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(352, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Sprd  Chrg"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(352, 106)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 13)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Net Opt"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(461, 69)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(59, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "Total Span"
        '
        'lblSpdChg
        '
        Me.lblSpdChg.AutoSize = True
        Me.lblSpdChg.Location = New System.Drawing.Point(412, 87)
        Me.lblSpdChg.Name = "lblSpdChg"
        Me.lblSpdChg.Size = New System.Drawing.Size(13, 13)
        Me.lblSpdChg.TabIndex = 34
        Me.lblSpdChg.Text = "0"
        '
        'lblNetOpt
        '
        Me.lblNetOpt.AutoSize = True
        Me.lblNetOpt.Location = New System.Drawing.Point(412, 106)
        Me.lblNetOpt.Name = "lblNetOpt"
        Me.lblNetOpt.Size = New System.Drawing.Size(13, 13)
        Me.lblNetOpt.TabIndex = 35
        Me.lblNetOpt.Text = "0"
        '
        'lblTotSpan
        '
        Me.lblTotSpan.AutoSize = True
        Me.lblTotSpan.Location = New System.Drawing.Point(526, 69)
        Me.lblTotSpan.Name = "lblTotSpan"
        Me.lblTotSpan.Size = New System.Drawing.Size(13, 13)
        Me.lblTotSpan.TabIndex = 36
        Me.lblTotSpan.Text = "0"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(352, 69)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 13)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "Span"
        '
        'lblSpan
        '
        Me.lblSpan.AutoSize = True
        Me.lblSpan.Location = New System.Drawing.Point(412, 69)
        Me.lblSpan.Name = "lblSpan"
        Me.lblSpan.Size = New System.Drawing.Size(13, 13)
        Me.lblSpan.TabIndex = 38
        Me.lblSpan.Text = "0"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(723, 106)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 13)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Error :"
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.Location = New System.Drawing.Point(788, 106)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(13, 13)
        Me.lblError.TabIndex = 40
        Me.lblError.Text = "0"
        '
        'numMargin
        '
        Me.numMargin.Location = New System.Drawing.Point(1036, 15)
        Me.numMargin.Name = "numMargin"
        Me.numMargin.Size = New System.Drawing.Size(120, 20)
        Me.numMargin.TabIndex = 41
        '
        'lblAllowed
        '
        Me.lblAllowed.AutoSize = True
        Me.lblAllowed.Location = New System.Drawing.Point(997, 15)
        Me.lblAllowed.Name = "lblAllowed"
        Me.lblAllowed.Size = New System.Drawing.Size(44, 13)
        Me.lblAllowed.TabIndex = 42
        Me.lblAllowed.Text = "Allowed"
        '
        'DataGridView3
        '
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Location = New System.Drawing.Point(192, 347)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.Size = New System.Drawing.Size(986, 147)
        Me.DataGridView3.TabIndex = 43
        '
        'Exposure
        '
        Me.Exposure.AutoSize = True
        Me.Exposure.Location = New System.Drawing.Point(461, 88)
        Me.Exposure.Name = "Exposure"
        Me.Exposure.Size = New System.Drawing.Size(51, 13)
        Me.Exposure.TabIndex = 44
        Me.Exposure.Text = "Exposure"
        '
        'lblExposure
        '
        Me.lblExposure.AutoSize = True
        Me.lblExposure.Location = New System.Drawing.Point(526, 86)
        Me.lblExposure.Name = "lblExposure"
        Me.lblExposure.Size = New System.Drawing.Size(13, 13)
        Me.lblExposure.TabIndex = 45
        Me.lblExposure.Text = "0"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(591, 106)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(39, 13)
        Me.Label20.TabIndex = 46
        Me.Label20.Text = "Margin"
        '
        'lblMargin
        '
        Me.lblMargin.AutoSize = True
        Me.lblMargin.Location = New System.Drawing.Point(636, 106)
        Me.lblMargin.Name = "lblMargin"
        Me.lblMargin.Size = New System.Drawing.Size(13, 13)
        Me.lblMargin.TabIndex = 47
        Me.lblMargin.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(461, 106)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(47, 13)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Premium"
        '
        'lblPremium
        '
        Me.lblPremium.AutoSize = True
        Me.lblPremium.Location = New System.Drawing.Point(526, 106)
        Me.lblPremium.Name = "lblPremium"
        Me.lblPremium.Size = New System.Drawing.Size(13, 13)
        Me.lblPremium.TabIndex = 49
        Me.lblPremium.Text = "0"
        '
        'frmTestLiveMargin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1190, 506)
        Me.Controls.Add(Me.lblPremium)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.lblMargin)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.lblExposure)
        Me.Controls.Add(Me.Exposure)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.lblAllowed)
        Me.Controls.Add(Me.numMargin)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblSpan)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblTotSpan)
        Me.Controls.Add(Me.lblNetOpt)
        Me.Controls.Add(Me.lblSpdChg)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblSpread)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lblShort)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblLong)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.dgvSeries)
        Me.Controls.Add(Me.lblToken)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.butTrade)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butModify)
        Me.Controls.Add(Me.butNew)
        Me.Controls.Add(Me.numPrevPrice)
        Me.Controls.Add(Me.numPrevQty)
        Me.Controls.Add(Me.numPrice)
        Me.Controls.Add(Me.numQty)
        Me.Controls.Add(Me.comOpt)
        Me.Controls.Add(Me.comStrike)
        Me.Controls.Add(Me.comExpiry)
        Me.Controls.Add(Me.comSymbol)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "frmTestLiveMargin"
        Me.Text = "Test Live Margin"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPrevQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPrevPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents comSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents comExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents comStrike As System.Windows.Forms.ComboBox
    Friend WithEvents comOpt As System.Windows.Forms.ComboBox
    Friend WithEvents numQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPrice As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPrevQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPrevPrice As System.Windows.Forms.NumericUpDown
    Friend WithEvents butNew As System.Windows.Forms.Button
    Friend WithEvents butModify As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents butTrade As System.Windows.Forms.Button
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblToken As System.Windows.Forms.Label
    Friend WithEvents dgvSeries As System.Windows.Forms.DataGridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblLong As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblShort As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblSpread As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblSpdChg As System.Windows.Forms.Label
    Friend WithEvents lblNetOpt As System.Windows.Forms.Label
    Friend WithEvents lblTotSpan As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblSpan As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents numMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAllowed As System.Windows.Forms.Label
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents Exposure As System.Windows.Forms.Label
    Friend WithEvents lblExposure As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblMargin As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblPremium As System.Windows.Forms.Label
End Class
