<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBOD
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
        Me.buttonLoad = New System.Windows.Forms.Button
        Me.lblContractNCM = New System.Windows.Forms.Label
        Me.lblBhavcopyNCM = New System.Windows.Forms.Label
        Me.groupNCM = New System.Windows.Forms.GroupBox
        Me.buttonNCMSecList = New System.Windows.Forms.Button
        Me.txtSecList = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.buttonBackofficeNCM = New System.Windows.Forms.Button
        Me.txtBackofficeNCM = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkNCM = New System.Windows.Forms.CheckBox
        Me.buttonBhavcopyNCM = New System.Windows.Forms.Button
        Me.buttonContractNCM = New System.Windows.Forms.Button
        Me.txtBhavcopyNCM = New System.Windows.Forms.TextBox
        Me.txtContractNCM = New System.Windows.Forms.TextBox
        Me.groupNFO = New System.Windows.Forms.GroupBox
        Me.txtAelNFO = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.buttonAEL = New System.Windows.Forms.Button
        Me.buttonSpanNFO = New System.Windows.Forms.Button
        Me.txtSpanNFO = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.buttonBackofficeNFO = New System.Windows.Forms.Button
        Me.txtBackofficeNFO = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkNFO = New System.Windows.Forms.CheckBox
        Me.buttonBhavcopyNFO = New System.Windows.Forms.Button
        Me.buttonContractNFO = New System.Windows.Forms.Button
        Me.txtBhavcopyNFO = New System.Windows.Forms.TextBox
        Me.txtContractNFO = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.groupNCD = New System.Windows.Forms.GroupBox
        Me.buttonSpanNCD = New System.Windows.Forms.Button
        Me.txtSpanNCD = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.buttonBackofficeNCD = New System.Windows.Forms.Button
        Me.txtBackofficeNCD = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.buttonbhavcopyNCD_OPT = New System.Windows.Forms.Button
        Me.txtBhavcopyNCD_OPT = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkNCD = New System.Windows.Forms.CheckBox
        Me.buttonbhavcopyNCD_FUT = New System.Windows.Forms.Button
        Me.buttonContractNCD = New System.Windows.Forms.Button
        Me.txtBhavcopyNCD_FUT = New System.Windows.Forms.TextBox
        Me.txtContractNCD = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.groupBCM = New System.Windows.Forms.GroupBox
        Me.buttonBackofficeBCM = New System.Windows.Forms.Button
        Me.txtBackofficeBCM = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkBCM = New System.Windows.Forms.CheckBox
        Me.buttonBhavcopyBCM = New System.Windows.Forms.Button
        Me.buttonContractBCM = New System.Windows.Forms.Button
        Me.txtBhavcopyBCM = New System.Windows.Forms.TextBox
        Me.txtContractBCM = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.groupBFO = New System.Windows.Forms.GroupBox
        Me.buttonBackofficeBFO = New System.Windows.Forms.Button
        Me.txtBackofficeBFO = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkBFO = New System.Windows.Forms.CheckBox
        Me.buttonBhavcopyBFO = New System.Windows.Forms.Button
        Me.buttonContractBFO = New System.Windows.Forms.Button
        Me.txtBhavcopyBFO = New System.Windows.Forms.TextBox
        Me.txtContractBFO = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.groupBCD = New System.Windows.Forms.GroupBox
        Me.buttonBackofficeBCD = New System.Windows.Forms.Button
        Me.txtBackofficeBCD = New System.Windows.Forms.TextBox
        Me.lblBackOfficeBCD = New System.Windows.Forms.Label
        Me.chkBCD = New System.Windows.Forms.CheckBox
        Me.buttonBhavcopyBCD = New System.Windows.Forms.Button
        Me.buttonContractBCD = New System.Windows.Forms.Button
        Me.txtBhavcopyBCD = New System.Windows.Forms.TextBox
        Me.txtContractBCD = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.chkExpiredProfitLoss = New System.Windows.Forms.CheckBox
        Me.groupNCM.SuspendLayout()
        Me.groupNFO.SuspendLayout()
        Me.groupNCD.SuspendLayout()
        Me.groupBCM.SuspendLayout()
        Me.groupBFO.SuspendLayout()
        Me.groupBCD.SuspendLayout()
        Me.SuspendLayout()
        '
        'buttonLoad
        '
        Me.buttonLoad.Location = New System.Drawing.Point(300, 683)
        Me.buttonLoad.Name = "buttonLoad"
        Me.buttonLoad.Size = New System.Drawing.Size(75, 23)
        Me.buttonLoad.TabIndex = 1
        Me.buttonLoad.Text = "&Load"
        Me.buttonLoad.UseVisualStyleBackColor = True
        '
        'lblContractNCM
        '
        Me.lblContractNCM.AutoSize = True
        Me.lblContractNCM.Location = New System.Drawing.Point(6, 20)
        Me.lblContractNCM.Name = "lblContractNCM"
        Me.lblContractNCM.Size = New System.Drawing.Size(66, 13)
        Me.lblContractNCM.TabIndex = 2
        Me.lblContractNCM.Text = "Contract File"
        '
        'lblBhavcopyNCM
        '
        Me.lblBhavcopyNCM.AutoSize = True
        Me.lblBhavcopyNCM.Location = New System.Drawing.Point(6, 45)
        Me.lblBhavcopyNCM.Name = "lblBhavcopyNCM"
        Me.lblBhavcopyNCM.Size = New System.Drawing.Size(75, 13)
        Me.lblBhavcopyNCM.TabIndex = 3
        Me.lblBhavcopyNCM.Text = "BhavCopy File"
        '
        'groupNCM
        '
        Me.groupNCM.Controls.Add(Me.buttonNCMSecList)
        Me.groupNCM.Controls.Add(Me.txtSecList)
        Me.groupNCM.Controls.Add(Me.Label19)
        Me.groupNCM.Controls.Add(Me.buttonBackofficeNCM)
        Me.groupNCM.Controls.Add(Me.txtBackofficeNCM)
        Me.groupNCM.Controls.Add(Me.Label16)
        Me.groupNCM.Controls.Add(Me.chkNCM)
        Me.groupNCM.Controls.Add(Me.buttonBhavcopyNCM)
        Me.groupNCM.Controls.Add(Me.buttonContractNCM)
        Me.groupNCM.Controls.Add(Me.txtBhavcopyNCM)
        Me.groupNCM.Controls.Add(Me.txtContractNCM)
        Me.groupNCM.Controls.Add(Me.lblContractNCM)
        Me.groupNCM.Controls.Add(Me.lblBhavcopyNCM)
        Me.groupNCM.Location = New System.Drawing.Point(-1, 3)
        Me.groupNCM.Name = "groupNCM"
        Me.groupNCM.Size = New System.Drawing.Size(701, 115)
        Me.groupNCM.TabIndex = 7
        Me.groupNCM.TabStop = False
        '
        'buttonNCMSecList
        '
        Me.buttonNCMSecList.Location = New System.Drawing.Point(654, 60)
        Me.buttonNCMSecList.Name = "buttonNCMSecList"
        Me.buttonNCMSecList.Size = New System.Drawing.Size(38, 23)
        Me.buttonNCMSecList.TabIndex = 18
        Me.buttonNCMSecList.Text = "..."
        Me.buttonNCMSecList.UseVisualStyleBackColor = True
        '
        'txtSecList
        '
        Me.txtSecList.Location = New System.Drawing.Point(99, 63)
        Me.txtSecList.Name = "txtSecList"
        Me.txtSecList.Size = New System.Drawing.Size(549, 20)
        Me.txtSecList.TabIndex = 17
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 66)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 13)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = "Sec/SeriesList File"
        '
        'buttonBackofficeNCM
        '
        Me.buttonBackofficeNCM.Location = New System.Drawing.Point(654, 87)
        Me.buttonBackofficeNCM.Name = "buttonBackofficeNCM"
        Me.buttonBackofficeNCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonBackofficeNCM.TabIndex = 15
        Me.buttonBackofficeNCM.Text = "..."
        Me.buttonBackofficeNCM.UseVisualStyleBackColor = True
        '
        'txtBackofficeNCM
        '
        Me.txtBackofficeNCM.Location = New System.Drawing.Point(99, 89)
        Me.txtBackofficeNCM.Name = "txtBackofficeNCM"
        Me.txtBackofficeNCM.Size = New System.Drawing.Size(549, 20)
        Me.txtBackofficeNCM.TabIndex = 14
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 13)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Backoffice File"
        '
        'chkNCM
        '
        Me.chkNCM.AutoSize = True
        Me.chkNCM.Location = New System.Drawing.Point(14, 0)
        Me.chkNCM.Name = "chkNCM"
        Me.chkNCM.Size = New System.Drawing.Size(76, 17)
        Me.chkNCM.TabIndex = 9
        Me.chkNCM.Text = "NSE CM &1"
        Me.chkNCM.UseVisualStyleBackColor = True
        '
        'buttonBhavcopyNCM
        '
        Me.buttonBhavcopyNCM.Location = New System.Drawing.Point(654, 39)
        Me.buttonBhavcopyNCM.Name = "buttonBhavcopyNCM"
        Me.buttonBhavcopyNCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonBhavcopyNCM.TabIndex = 7
        Me.buttonBhavcopyNCM.Text = "..."
        Me.buttonBhavcopyNCM.UseVisualStyleBackColor = True
        '
        'buttonContractNCM
        '
        Me.buttonContractNCM.Location = New System.Drawing.Point(654, 12)
        Me.buttonContractNCM.Name = "buttonContractNCM"
        Me.buttonContractNCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNCM.TabIndex = 6
        Me.buttonContractNCM.Text = "..."
        Me.buttonContractNCM.UseVisualStyleBackColor = True
        '
        'txtBhavcopyNCM
        '
        Me.txtBhavcopyNCM.Location = New System.Drawing.Point(99, 42)
        Me.txtBhavcopyNCM.Name = "txtBhavcopyNCM"
        Me.txtBhavcopyNCM.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyNCM.TabIndex = 5
        '
        'txtContractNCM
        '
        Me.txtContractNCM.Location = New System.Drawing.Point(99, 17)
        Me.txtContractNCM.Name = "txtContractNCM"
        Me.txtContractNCM.Size = New System.Drawing.Size(549, 20)
        Me.txtContractNCM.TabIndex = 4
        '
        'groupNFO
        '
        Me.groupNFO.Controls.Add(Me.txtAelNFO)
        Me.groupNFO.Controls.Add(Me.Label20)
        Me.groupNFO.Controls.Add(Me.buttonAEL)
        Me.groupNFO.Controls.Add(Me.buttonSpanNFO)
        Me.groupNFO.Controls.Add(Me.txtSpanNFO)
        Me.groupNFO.Controls.Add(Me.Label17)
        Me.groupNFO.Controls.Add(Me.buttonBackofficeNFO)
        Me.groupNFO.Controls.Add(Me.txtBackofficeNFO)
        Me.groupNFO.Controls.Add(Me.Label15)
        Me.groupNFO.Controls.Add(Me.chkNFO)
        Me.groupNFO.Controls.Add(Me.buttonBhavcopyNFO)
        Me.groupNFO.Controls.Add(Me.buttonContractNFO)
        Me.groupNFO.Controls.Add(Me.txtBhavcopyNFO)
        Me.groupNFO.Controls.Add(Me.txtContractNFO)
        Me.groupNFO.Controls.Add(Me.Label1)
        Me.groupNFO.Controls.Add(Me.Label2)
        Me.groupNFO.Location = New System.Drawing.Point(-1, 136)
        Me.groupNFO.Name = "groupNFO"
        Me.groupNFO.Size = New System.Drawing.Size(701, 144)
        Me.groupNFO.TabIndex = 10
        Me.groupNFO.TabStop = False
        '
        'txtAelNFO
        '
        Me.txtAelNFO.Location = New System.Drawing.Point(99, 89)
        Me.txtAelNFO.Name = "txtAelNFO"
        Me.txtAelNFO.Size = New System.Drawing.Size(549, 20)
        Me.txtAelNFO.TabIndex = 21
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 93)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "AEL File"
        '
        'buttonAEL
        '
        Me.buttonAEL.Location = New System.Drawing.Point(654, 88)
        Me.buttonAEL.Name = "buttonAEL"
        Me.buttonAEL.Size = New System.Drawing.Size(38, 23)
        Me.buttonAEL.TabIndex = 19
        Me.buttonAEL.Text = "..."
        Me.buttonAEL.UseVisualStyleBackColor = True
        '
        'buttonSpanNFO
        '
        Me.buttonSpanNFO.Location = New System.Drawing.Point(654, 64)
        Me.buttonSpanNFO.Name = "buttonSpanNFO"
        Me.buttonSpanNFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonSpanNFO.TabIndex = 18
        Me.buttonSpanNFO.Text = "..."
        Me.buttonSpanNFO.UseVisualStyleBackColor = True
        '
        'txtSpanNFO
        '
        Me.txtSpanNFO.Location = New System.Drawing.Point(99, 66)
        Me.txtSpanNFO.Name = "txtSpanNFO"
        Me.txtSpanNFO.Size = New System.Drawing.Size(549, 20)
        Me.txtSpanNFO.TabIndex = 17
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 69)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Span File"
        '
        'buttonBackofficeNFO
        '
        Me.buttonBackofficeNFO.Location = New System.Drawing.Point(654, 112)
        Me.buttonBackofficeNFO.Name = "buttonBackofficeNFO"
        Me.buttonBackofficeNFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonBackofficeNFO.TabIndex = 15
        Me.buttonBackofficeNFO.Text = "..."
        Me.buttonBackofficeNFO.UseVisualStyleBackColor = True
        '
        'txtBackofficeNFO
        '
        Me.txtBackofficeNFO.Location = New System.Drawing.Point(99, 112)
        Me.txtBackofficeNFO.Name = "txtBackofficeNFO"
        Me.txtBackofficeNFO.Size = New System.Drawing.Size(549, 20)
        Me.txtBackofficeNFO.TabIndex = 14
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 112)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 13)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Backoffice File"
        '
        'chkNFO
        '
        Me.chkNFO.AutoSize = True
        Me.chkNFO.Location = New System.Drawing.Point(14, 0)
        Me.chkNFO.Name = "chkNFO"
        Me.chkNFO.Size = New System.Drawing.Size(74, 17)
        Me.chkNFO.TabIndex = 9
        Me.chkNFO.Text = "NSE FO &2"
        Me.chkNFO.UseVisualStyleBackColor = True
        '
        'buttonBhavcopyNFO
        '
        Me.buttonBhavcopyNFO.Location = New System.Drawing.Point(654, 39)
        Me.buttonBhavcopyNFO.Name = "buttonBhavcopyNFO"
        Me.buttonBhavcopyNFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonBhavcopyNFO.TabIndex = 7
        Me.buttonBhavcopyNFO.Text = "..."
        Me.buttonBhavcopyNFO.UseVisualStyleBackColor = True
        '
        'buttonContractNFO
        '
        Me.buttonContractNFO.Location = New System.Drawing.Point(654, 15)
        Me.buttonContractNFO.Name = "buttonContractNFO"
        Me.buttonContractNFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNFO.TabIndex = 6
        Me.buttonContractNFO.Text = "..."
        Me.buttonContractNFO.UseVisualStyleBackColor = True
        '
        'txtBhavcopyNFO
        '
        Me.txtBhavcopyNFO.Location = New System.Drawing.Point(99, 42)
        Me.txtBhavcopyNFO.Name = "txtBhavcopyNFO"
        Me.txtBhavcopyNFO.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyNFO.TabIndex = 5
        '
        'txtContractNFO
        '
        Me.txtContractNFO.Location = New System.Drawing.Point(99, 17)
        Me.txtContractNFO.Name = "txtContractNFO"
        Me.txtContractNFO.Size = New System.Drawing.Size(549, 20)
        Me.txtContractNFO.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Contract File"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "BhavCopy File"
        '
        'groupNCD
        '
        Me.groupNCD.Controls.Add(Me.buttonSpanNCD)
        Me.groupNCD.Controls.Add(Me.txtSpanNCD)
        Me.groupNCD.Controls.Add(Me.Label18)
        Me.groupNCD.Controls.Add(Me.buttonBackofficeNCD)
        Me.groupNCD.Controls.Add(Me.txtBackofficeNCD)
        Me.groupNCD.Controls.Add(Me.Label14)
        Me.groupNCD.Controls.Add(Me.buttonbhavcopyNCD_OPT)
        Me.groupNCD.Controls.Add(Me.txtBhavcopyNCD_OPT)
        Me.groupNCD.Controls.Add(Me.Label11)
        Me.groupNCD.Controls.Add(Me.chkNCD)
        Me.groupNCD.Controls.Add(Me.buttonbhavcopyNCD_FUT)
        Me.groupNCD.Controls.Add(Me.buttonContractNCD)
        Me.groupNCD.Controls.Add(Me.txtBhavcopyNCD_FUT)
        Me.groupNCD.Controls.Add(Me.txtContractNCD)
        Me.groupNCD.Controls.Add(Me.Label3)
        Me.groupNCD.Controls.Add(Me.Label4)
        Me.groupNCD.Location = New System.Drawing.Point(-1, 271)
        Me.groupNCD.Name = "groupNCD"
        Me.groupNCD.Size = New System.Drawing.Size(701, 145)
        Me.groupNCD.TabIndex = 11
        Me.groupNCD.TabStop = False
        '
        'buttonSpanNCD
        '
        Me.buttonSpanNCD.Location = New System.Drawing.Point(654, 89)
        Me.buttonSpanNCD.Name = "buttonSpanNCD"
        Me.buttonSpanNCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonSpanNCD.TabIndex = 21
        Me.buttonSpanNCD.Text = "..."
        Me.buttonSpanNCD.UseVisualStyleBackColor = True
        '
        'txtSpanNCD
        '
        Me.txtSpanNCD.Location = New System.Drawing.Point(102, 91)
        Me.txtSpanNCD.Name = "txtSpanNCD"
        Me.txtSpanNCD.Size = New System.Drawing.Size(549, 20)
        Me.txtSpanNCD.TabIndex = 20
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(7, 94)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 13)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "Span File"
        '
        'buttonBackofficeNCD
        '
        Me.buttonBackofficeNCD.Location = New System.Drawing.Point(654, 115)
        Me.buttonBackofficeNCD.Name = "buttonBackofficeNCD"
        Me.buttonBackofficeNCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonBackofficeNCD.TabIndex = 15
        Me.buttonBackofficeNCD.Text = "..."
        Me.buttonBackofficeNCD.UseVisualStyleBackColor = True
        '
        'txtBackofficeNCD
        '
        Me.txtBackofficeNCD.Location = New System.Drawing.Point(102, 117)
        Me.txtBackofficeNCD.Name = "txtBackofficeNCD"
        Me.txtBackofficeNCD.Size = New System.Drawing.Size(549, 20)
        Me.txtBackofficeNCD.TabIndex = 14
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 120)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Backoffice File"
        '
        'buttonbhavcopyNCD_OPT
        '
        Me.buttonbhavcopyNCD_OPT.Location = New System.Drawing.Point(654, 63)
        Me.buttonbhavcopyNCD_OPT.Name = "buttonbhavcopyNCD_OPT"
        Me.buttonbhavcopyNCD_OPT.Size = New System.Drawing.Size(38, 23)
        Me.buttonbhavcopyNCD_OPT.TabIndex = 12
        Me.buttonbhavcopyNCD_OPT.Text = "..."
        Me.buttonbhavcopyNCD_OPT.UseVisualStyleBackColor = True
        '
        'txtBhavcopyNCD_OPT
        '
        Me.txtBhavcopyNCD_OPT.Location = New System.Drawing.Point(102, 65)
        Me.txtBhavcopyNCD_OPT.Name = "txtBhavcopyNCD_OPT"
        Me.txtBhavcopyNCD_OPT.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyNCD_OPT.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "BhavCopy File Opt"
        '
        'chkNCD
        '
        Me.chkNCD.AutoSize = True
        Me.chkNCD.Location = New System.Drawing.Point(8, 0)
        Me.chkNCD.Name = "chkNCD"
        Me.chkNCD.Size = New System.Drawing.Size(75, 17)
        Me.chkNCD.TabIndex = 9
        Me.chkNCD.Text = "NSE CD &3"
        Me.chkNCD.UseVisualStyleBackColor = True
        '
        'buttonbhavcopyNCD_FUT
        '
        Me.buttonbhavcopyNCD_FUT.Location = New System.Drawing.Point(654, 39)
        Me.buttonbhavcopyNCD_FUT.Name = "buttonbhavcopyNCD_FUT"
        Me.buttonbhavcopyNCD_FUT.Size = New System.Drawing.Size(38, 23)
        Me.buttonbhavcopyNCD_FUT.TabIndex = 7
        Me.buttonbhavcopyNCD_FUT.Text = "..."
        Me.buttonbhavcopyNCD_FUT.UseVisualStyleBackColor = True
        '
        'buttonContractNCD
        '
        Me.buttonContractNCD.Location = New System.Drawing.Point(654, 15)
        Me.buttonContractNCD.Name = "buttonContractNCD"
        Me.buttonContractNCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNCD.TabIndex = 6
        Me.buttonContractNCD.Text = "..."
        Me.buttonContractNCD.UseVisualStyleBackColor = True
        '
        'txtBhavcopyNCD_FUT
        '
        Me.txtBhavcopyNCD_FUT.Location = New System.Drawing.Point(102, 42)
        Me.txtBhavcopyNCD_FUT.Name = "txtBhavcopyNCD_FUT"
        Me.txtBhavcopyNCD_FUT.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyNCD_FUT.TabIndex = 5
        '
        'txtContractNCD
        '
        Me.txtContractNCD.Location = New System.Drawing.Point(102, 17)
        Me.txtContractNCD.Name = "txtContractNCD"
        Me.txtContractNCD.Size = New System.Drawing.Size(549, 20)
        Me.txtContractNCD.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Contract File"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "BhavCopy File Fut"
        '
        'groupBCM
        '
        Me.groupBCM.Controls.Add(Me.buttonBackofficeBCM)
        Me.groupBCM.Controls.Add(Me.txtBackofficeBCM)
        Me.groupBCM.Controls.Add(Me.Label13)
        Me.groupBCM.Controls.Add(Me.chkBCM)
        Me.groupBCM.Controls.Add(Me.buttonBhavcopyBCM)
        Me.groupBCM.Controls.Add(Me.buttonContractBCM)
        Me.groupBCM.Controls.Add(Me.txtBhavcopyBCM)
        Me.groupBCM.Controls.Add(Me.txtContractBCM)
        Me.groupBCM.Controls.Add(Me.Label5)
        Me.groupBCM.Controls.Add(Me.Label6)
        Me.groupBCM.Location = New System.Drawing.Point(-1, 414)
        Me.groupBCM.Name = "groupBCM"
        Me.groupBCM.Size = New System.Drawing.Size(701, 92)
        Me.groupBCM.TabIndex = 12
        Me.groupBCM.TabStop = False
        '
        'buttonBackofficeBCM
        '
        Me.buttonBackofficeBCM.Location = New System.Drawing.Point(655, 63)
        Me.buttonBackofficeBCM.Name = "buttonBackofficeBCM"
        Me.buttonBackofficeBCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonBackofficeBCM.TabIndex = 15
        Me.buttonBackofficeBCM.Text = "..."
        Me.buttonBackofficeBCM.UseVisualStyleBackColor = True
        '
        'txtBackofficeBCM
        '
        Me.txtBackofficeBCM.Location = New System.Drawing.Point(100, 65)
        Me.txtBackofficeBCM.Name = "txtBackofficeBCM"
        Me.txtBackofficeBCM.Size = New System.Drawing.Size(549, 20)
        Me.txtBackofficeBCM.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(7, 69)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 13)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "Backoffice File"
        '
        'chkBCM
        '
        Me.chkBCM.AutoSize = True
        Me.chkBCM.Location = New System.Drawing.Point(6, 0)
        Me.chkBCM.Name = "chkBCM"
        Me.chkBCM.Size = New System.Drawing.Size(75, 17)
        Me.chkBCM.TabIndex = 9
        Me.chkBCM.Text = "BSE CM &4"
        Me.chkBCM.UseVisualStyleBackColor = True
        '
        'buttonBhavcopyBCM
        '
        Me.buttonBhavcopyBCM.Location = New System.Drawing.Point(654, 39)
        Me.buttonBhavcopyBCM.Name = "buttonBhavcopyBCM"
        Me.buttonBhavcopyBCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonBhavcopyBCM.TabIndex = 7
        Me.buttonBhavcopyBCM.Text = "..."
        Me.buttonBhavcopyBCM.UseVisualStyleBackColor = True
        '
        'buttonContractBCM
        '
        Me.buttonContractBCM.Location = New System.Drawing.Point(654, 12)
        Me.buttonContractBCM.Name = "buttonContractBCM"
        Me.buttonContractBCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractBCM.TabIndex = 6
        Me.buttonContractBCM.Text = "..."
        Me.buttonContractBCM.UseVisualStyleBackColor = True
        '
        'txtBhavcopyBCM
        '
        Me.txtBhavcopyBCM.Location = New System.Drawing.Point(99, 42)
        Me.txtBhavcopyBCM.Name = "txtBhavcopyBCM"
        Me.txtBhavcopyBCM.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyBCM.TabIndex = 5
        '
        'txtContractBCM
        '
        Me.txtContractBCM.Location = New System.Drawing.Point(99, 17)
        Me.txtContractBCM.Name = "txtContractBCM"
        Me.txtContractBCM.Size = New System.Drawing.Size(549, 20)
        Me.txtContractBCM.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Contract File"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "BhavCopy File"
        '
        'groupBFO
        '
        Me.groupBFO.Controls.Add(Me.buttonBackofficeBFO)
        Me.groupBFO.Controls.Add(Me.txtBackofficeBFO)
        Me.groupBFO.Controls.Add(Me.Label12)
        Me.groupBFO.Controls.Add(Me.chkBFO)
        Me.groupBFO.Controls.Add(Me.buttonBhavcopyBFO)
        Me.groupBFO.Controls.Add(Me.buttonContractBFO)
        Me.groupBFO.Controls.Add(Me.txtBhavcopyBFO)
        Me.groupBFO.Controls.Add(Me.txtContractBFO)
        Me.groupBFO.Controls.Add(Me.Label7)
        Me.groupBFO.Controls.Add(Me.Label8)
        Me.groupBFO.Location = New System.Drawing.Point(-1, 499)
        Me.groupBFO.Name = "groupBFO"
        Me.groupBFO.Size = New System.Drawing.Size(701, 92)
        Me.groupBFO.TabIndex = 13
        Me.groupBFO.TabStop = False
        '
        'buttonBackofficeBFO
        '
        Me.buttonBackofficeBFO.Location = New System.Drawing.Point(655, 63)
        Me.buttonBackofficeBFO.Name = "buttonBackofficeBFO"
        Me.buttonBackofficeBFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonBackofficeBFO.TabIndex = 15
        Me.buttonBackofficeBFO.Text = "..."
        Me.buttonBackofficeBFO.UseVisualStyleBackColor = True
        '
        'txtBackofficeBFO
        '
        Me.txtBackofficeBFO.Location = New System.Drawing.Point(100, 65)
        Me.txtBackofficeBFO.Name = "txtBackofficeBFO"
        Me.txtBackofficeBFO.Size = New System.Drawing.Size(549, 20)
        Me.txtBackofficeBFO.TabIndex = 14
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 69)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Backoffice File"
        '
        'chkBFO
        '
        Me.chkBFO.AutoSize = True
        Me.chkBFO.Location = New System.Drawing.Point(6, 0)
        Me.chkBFO.Name = "chkBFO"
        Me.chkBFO.Size = New System.Drawing.Size(73, 17)
        Me.chkBFO.TabIndex = 9
        Me.chkBFO.Text = "BSE FO &5"
        Me.chkBFO.UseVisualStyleBackColor = True
        '
        'buttonBhavcopyBFO
        '
        Me.buttonBhavcopyBFO.Location = New System.Drawing.Point(654, 39)
        Me.buttonBhavcopyBFO.Name = "buttonBhavcopyBFO"
        Me.buttonBhavcopyBFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonBhavcopyBFO.TabIndex = 7
        Me.buttonBhavcopyBFO.Text = "..."
        Me.buttonBhavcopyBFO.UseVisualStyleBackColor = True
        '
        'buttonContractBFO
        '
        Me.buttonContractBFO.Location = New System.Drawing.Point(654, 12)
        Me.buttonContractBFO.Name = "buttonContractBFO"
        Me.buttonContractBFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractBFO.TabIndex = 6
        Me.buttonContractBFO.Text = "..."
        Me.buttonContractBFO.UseVisualStyleBackColor = True
        '
        'txtBhavcopyBFO
        '
        Me.txtBhavcopyBFO.Location = New System.Drawing.Point(99, 42)
        Me.txtBhavcopyBFO.Name = "txtBhavcopyBFO"
        Me.txtBhavcopyBFO.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyBFO.TabIndex = 5
        '
        'txtContractBFO
        '
        Me.txtContractBFO.Location = New System.Drawing.Point(99, 17)
        Me.txtContractBFO.Name = "txtContractBFO"
        Me.txtContractBFO.Size = New System.Drawing.Size(549, 20)
        Me.txtContractBFO.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Contract File"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "BhavCopy File"
        '
        'groupBCD
        '
        Me.groupBCD.Controls.Add(Me.buttonBackofficeBCD)
        Me.groupBCD.Controls.Add(Me.txtBackofficeBCD)
        Me.groupBCD.Controls.Add(Me.lblBackOfficeBCD)
        Me.groupBCD.Controls.Add(Me.chkBCD)
        Me.groupBCD.Controls.Add(Me.buttonBhavcopyBCD)
        Me.groupBCD.Controls.Add(Me.buttonContractBCD)
        Me.groupBCD.Controls.Add(Me.txtBhavcopyBCD)
        Me.groupBCD.Controls.Add(Me.txtContractBCD)
        Me.groupBCD.Controls.Add(Me.Label9)
        Me.groupBCD.Controls.Add(Me.Label10)
        Me.groupBCD.Location = New System.Drawing.Point(-1, 584)
        Me.groupBCD.Name = "groupBCD"
        Me.groupBCD.Size = New System.Drawing.Size(701, 92)
        Me.groupBCD.TabIndex = 14
        Me.groupBCD.TabStop = False
        '
        'buttonBackofficeBCD
        '
        Me.buttonBackofficeBCD.Location = New System.Drawing.Point(654, 66)
        Me.buttonBackofficeBCD.Name = "buttonBackofficeBCD"
        Me.buttonBackofficeBCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonBackofficeBCD.TabIndex = 12
        Me.buttonBackofficeBCD.Text = "..."
        Me.buttonBackofficeBCD.UseVisualStyleBackColor = True
        '
        'txtBackofficeBCD
        '
        Me.txtBackofficeBCD.Location = New System.Drawing.Point(99, 68)
        Me.txtBackofficeBCD.Name = "txtBackofficeBCD"
        Me.txtBackofficeBCD.Size = New System.Drawing.Size(549, 20)
        Me.txtBackofficeBCD.TabIndex = 11
        '
        'lblBackOfficeBCD
        '
        Me.lblBackOfficeBCD.AutoSize = True
        Me.lblBackOfficeBCD.Location = New System.Drawing.Point(6, 72)
        Me.lblBackOfficeBCD.Name = "lblBackOfficeBCD"
        Me.lblBackOfficeBCD.Size = New System.Drawing.Size(77, 13)
        Me.lblBackOfficeBCD.TabIndex = 10
        Me.lblBackOfficeBCD.Text = "Backoffice File"
        '
        'chkBCD
        '
        Me.chkBCD.AutoSize = True
        Me.chkBCD.Location = New System.Drawing.Point(6, 0)
        Me.chkBCD.Name = "chkBCD"
        Me.chkBCD.Size = New System.Drawing.Size(74, 17)
        Me.chkBCD.TabIndex = 9
        Me.chkBCD.Text = "BSE CD &6"
        Me.chkBCD.UseVisualStyleBackColor = True
        '
        'buttonBhavcopyBCD
        '
        Me.buttonBhavcopyBCD.Location = New System.Drawing.Point(654, 39)
        Me.buttonBhavcopyBCD.Name = "buttonBhavcopyBCD"
        Me.buttonBhavcopyBCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonBhavcopyBCD.TabIndex = 7
        Me.buttonBhavcopyBCD.Text = "..."
        Me.buttonBhavcopyBCD.UseVisualStyleBackColor = True
        '
        'buttonContractBCD
        '
        Me.buttonContractBCD.Location = New System.Drawing.Point(654, 12)
        Me.buttonContractBCD.Name = "buttonContractBCD"
        Me.buttonContractBCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractBCD.TabIndex = 6
        Me.buttonContractBCD.Text = "..."
        Me.buttonContractBCD.UseVisualStyleBackColor = True
        '
        'txtBhavcopyBCD
        '
        Me.txtBhavcopyBCD.Location = New System.Drawing.Point(99, 42)
        Me.txtBhavcopyBCD.Name = "txtBhavcopyBCD"
        Me.txtBhavcopyBCD.Size = New System.Drawing.Size(549, 20)
        Me.txtBhavcopyBCD.TabIndex = 5
        '
        'txtContractBCD
        '
        Me.txtContractBCD.Location = New System.Drawing.Point(99, 17)
        Me.txtContractBCD.Name = "txtContractBCD"
        Me.txtContractBCD.Size = New System.Drawing.Size(549, 20)
        Me.txtContractBCD.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Contract File"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "BhavCopy File"
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(469, 683)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 15
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'chkExpiredProfitLoss
        '
        Me.chkExpiredProfitLoss.AutoSize = True
        Me.chkExpiredProfitLoss.Location = New System.Drawing.Point(556, 124)
        Me.chkExpiredProfitLoss.Name = "chkExpiredProfitLoss"
        Me.chkExpiredProfitLoss.Size = New System.Drawing.Size(135, 17)
        Me.chkExpiredProfitLoss.TabIndex = 16
        Me.chkExpiredProfitLoss.Text = "Add Expired Profit Loss"
        Me.chkExpiredProfitLoss.UseVisualStyleBackColor = True
        '
        'frmBOD
        '
        Me.AcceptButton = Me.buttonLoad
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(705, 709)
        Me.Controls.Add(Me.chkExpiredProfitLoss)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.groupBCD)
        Me.Controls.Add(Me.groupBFO)
        Me.Controls.Add(Me.groupBCM)
        Me.Controls.Add(Me.groupNCD)
        Me.Controls.Add(Me.groupNFO)
        Me.Controls.Add(Me.groupNCM)
        Me.Controls.Add(Me.buttonLoad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBOD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BOD Begin Of Day Files"
        Me.groupNCM.ResumeLayout(False)
        Me.groupNCM.PerformLayout()
        Me.groupNFO.ResumeLayout(False)
        Me.groupNFO.PerformLayout()
        Me.groupNCD.ResumeLayout(False)
        Me.groupNCD.PerformLayout()
        Me.groupBCM.ResumeLayout(False)
        Me.groupBCM.PerformLayout()
        Me.groupBFO.ResumeLayout(False)
        Me.groupBFO.PerformLayout()
        Me.groupBCD.ResumeLayout(False)
        Me.groupBCD.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonLoad As System.Windows.Forms.Button
    Friend WithEvents lblContractNCM As System.Windows.Forms.Label
    Friend WithEvents lblBhavcopyNCM As System.Windows.Forms.Label
    Friend WithEvents groupNCM As System.Windows.Forms.GroupBox
    Friend WithEvents txtBhavcopyNCM As System.Windows.Forms.TextBox
    Friend WithEvents txtContractNCM As System.Windows.Forms.TextBox
    Friend WithEvents buttonBhavcopyNCM As System.Windows.Forms.Button
    Friend WithEvents buttonContractNCM As System.Windows.Forms.Button
    Friend WithEvents chkNCM As System.Windows.Forms.CheckBox
    Friend WithEvents groupNFO As System.Windows.Forms.GroupBox
    Friend WithEvents chkNFO As System.Windows.Forms.CheckBox
    Friend WithEvents buttonBhavcopyNFO As System.Windows.Forms.Button
    Friend WithEvents buttonContractNFO As System.Windows.Forms.Button
    Friend WithEvents txtBhavcopyNFO As System.Windows.Forms.TextBox
    Friend WithEvents txtContractNFO As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents groupNCD As System.Windows.Forms.GroupBox
    Friend WithEvents chkNCD As System.Windows.Forms.CheckBox
    Friend WithEvents buttonbhavcopyNCD_FUT As System.Windows.Forms.Button
    Friend WithEvents buttonContractNCD As System.Windows.Forms.Button
    Friend WithEvents txtBhavcopyNCD_FUT As System.Windows.Forms.TextBox
    Friend WithEvents txtContractNCD As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents groupBCM As System.Windows.Forms.GroupBox
    Friend WithEvents chkBCM As System.Windows.Forms.CheckBox
    Friend WithEvents buttonBhavcopyBCM As System.Windows.Forms.Button
    Friend WithEvents buttonContractBCM As System.Windows.Forms.Button
    Friend WithEvents txtBhavcopyBCM As System.Windows.Forms.TextBox
    Friend WithEvents txtContractBCM As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents groupBFO As System.Windows.Forms.GroupBox
    Friend WithEvents chkBFO As System.Windows.Forms.CheckBox
    Friend WithEvents buttonBhavcopyBFO As System.Windows.Forms.Button
    Friend WithEvents buttonContractBFO As System.Windows.Forms.Button
    Friend WithEvents txtBhavcopyBFO As System.Windows.Forms.TextBox
    Friend WithEvents txtContractBFO As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents groupBCD As System.Windows.Forms.GroupBox
    Friend WithEvents chkBCD As System.Windows.Forms.CheckBox
    Friend WithEvents buttonBhavcopyBCD As System.Windows.Forms.Button
    Friend WithEvents buttonContractBCD As System.Windows.Forms.Button
    Friend WithEvents txtBhavcopyBCD As System.Windows.Forms.TextBox
    Friend WithEvents txtContractBCD As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents buttonbhavcopyNCD_OPT As System.Windows.Forms.Button
    Friend WithEvents txtBhavcopyNCD_OPT As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents buttonBackofficeBCD As System.Windows.Forms.Button
    Friend WithEvents txtBackofficeBCD As System.Windows.Forms.TextBox
    Friend WithEvents lblBackOfficeBCD As System.Windows.Forms.Label
    Friend WithEvents buttonBackofficeNCM As System.Windows.Forms.Button
    Friend WithEvents txtBackofficeNCM As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents buttonBackofficeNFO As System.Windows.Forms.Button
    Friend WithEvents txtBackofficeNFO As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents buttonBackofficeNCD As System.Windows.Forms.Button
    Friend WithEvents txtBackofficeNCD As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents buttonBackofficeBCM As System.Windows.Forms.Button
    Friend WithEvents txtBackofficeBCM As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents buttonBackofficeBFO As System.Windows.Forms.Button
    Friend WithEvents txtBackofficeBFO As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents buttonSpanNFO As System.Windows.Forms.Button
    Friend WithEvents txtSpanNFO As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents buttonSpanNCD As System.Windows.Forms.Button
    Friend WithEvents txtSpanNCD As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonNCMSecList As System.Windows.Forms.Button
    Friend WithEvents txtSecList As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkExpiredProfitLoss As System.Windows.Forms.CheckBox
    Friend WithEvents txtAelNFO As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents buttonAEL As System.Windows.Forms.Button
End Class
