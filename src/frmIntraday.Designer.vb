<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntraday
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
        Me.buttonStartStop = New System.Windows.Forms.Button
        Me.chkBFO = New System.Windows.Forms.CheckBox
        Me.groupBCD = New System.Windows.Forms.GroupBox
        Me.buttonSpanBCD = New System.Windows.Forms.Button
        Me.txtSpanBCD = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkBCD = New System.Windows.Forms.CheckBox
        Me.buttonContractBCD = New System.Windows.Forms.Button
        Me.txtContractBCD = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.groupBFO = New System.Windows.Forms.GroupBox
        Me.buttonSpanBFO = New System.Windows.Forms.Button
        Me.txtSpanBFO = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.buttonContractBFO = New System.Windows.Forms.Button
        Me.txtContractBFO = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkNFO = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.buttonContractNFO = New System.Windows.Forms.Button
        Me.txtContractNFO = New System.Windows.Forms.TextBox
        Me.groupNCD = New System.Windows.Forms.GroupBox
        Me.buttonSpanNCD = New System.Windows.Forms.Button
        Me.txtSpanNCD = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkNCD = New System.Windows.Forms.CheckBox
        Me.buttonContractNCD = New System.Windows.Forms.Button
        Me.txtContractNCD = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.groupNFO = New System.Windows.Forms.GroupBox
        Me.txtContractNFO4 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtContractNFO3 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.butNfo2 = New System.Windows.Forms.Button
        Me.txtContractNFO2 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.buttonContractNFOInhouse = New System.Windows.Forms.Button
        Me.txtContractNFOInhouse = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.buttonSpanNFO = New System.Windows.Forms.Button
        Me.txtSpanNFO = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkNCM = New System.Windows.Forms.CheckBox
        Me.groupNCM = New System.Windows.Forms.GroupBox
        Me.butNcm4 = New System.Windows.Forms.Button
        Me.txtContractNCM4 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.butNcm3 = New System.Windows.Forms.Button
        Me.txtContractNCM3 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.butNcm2 = New System.Windows.Forms.Button
        Me.txtContractNCM2 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.buttonContractNCM = New System.Windows.Forms.Button
        Me.txtContractNCM = New System.Windows.Forms.TextBox
        Me.lblContractNCM = New System.Windows.Forms.Label
        Me.chkBCM = New System.Windows.Forms.CheckBox
        Me.buttonContractBCM = New System.Windows.Forms.Button
        Me.groupBCM = New System.Windows.Forms.GroupBox
        Me.txtContractBCM = New System.Windows.Forms.TextBox
        Me.buttonLoad = New System.Windows.Forms.Button
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.chkAutoLoadSpan = New System.Windows.Forms.CheckBox
        Me.numAutoSpanInterval = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.butNfo3 = New System.Windows.Forms.Button
        Me.butNfo4 = New System.Windows.Forms.Button
        Me.groupBCD.SuspendLayout()
        Me.groupBFO.SuspendLayout()
        Me.groupNCD.SuspendLayout()
        Me.groupNFO.SuspendLayout()
        Me.groupNCM.SuspendLayout()
        Me.groupBCM.SuspendLayout()
        CType(Me.numAutoSpanInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonStartStop
        '
        Me.buttonStartStop.Location = New System.Drawing.Point(198, 473)
        Me.buttonStartStop.Name = "buttonStartStop"
        Me.buttonStartStop.Size = New System.Drawing.Size(75, 23)
        Me.buttonStartStop.TabIndex = 15
        Me.buttonStartStop.Text = "&Start"
        Me.buttonStartStop.UseVisualStyleBackColor = True
        '
        'chkBFO
        '
        Me.chkBFO.AutoSize = True
        Me.chkBFO.Location = New System.Drawing.Point(14, 0)
        Me.chkBFO.Name = "chkBFO"
        Me.chkBFO.Size = New System.Drawing.Size(73, 17)
        Me.chkBFO.TabIndex = 9
        Me.chkBFO.Text = "BSE FO &5"
        Me.chkBFO.UseVisualStyleBackColor = True
        '
        'groupBCD
        '
        Me.groupBCD.Controls.Add(Me.buttonSpanBCD)
        Me.groupBCD.Controls.Add(Me.txtSpanBCD)
        Me.groupBCD.Controls.Add(Me.Label8)
        Me.groupBCD.Controls.Add(Me.chkBCD)
        Me.groupBCD.Controls.Add(Me.buttonContractBCD)
        Me.groupBCD.Controls.Add(Me.txtContractBCD)
        Me.groupBCD.Controls.Add(Me.Label9)
        Me.groupBCD.Location = New System.Drawing.Point(13, 400)
        Me.groupBCD.Name = "groupBCD"
        Me.groupBCD.Size = New System.Drawing.Size(702, 70)
        Me.groupBCD.TabIndex = 21
        Me.groupBCD.TabStop = False
        '
        'buttonSpanBCD
        '
        Me.buttonSpanBCD.Location = New System.Drawing.Point(656, 41)
        Me.buttonSpanBCD.Name = "buttonSpanBCD"
        Me.buttonSpanBCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonSpanBCD.TabIndex = 12
        Me.buttonSpanBCD.Text = "..."
        Me.buttonSpanBCD.UseVisualStyleBackColor = True
        '
        'txtSpanBCD
        '
        Me.txtSpanBCD.Location = New System.Drawing.Point(73, 39)
        Me.txtSpanBCD.Name = "txtSpanBCD"
        Me.txtSpanBCD.Size = New System.Drawing.Size(549, 20)
        Me.txtSpanBCD.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Span File"
        '
        'chkBCD
        '
        Me.chkBCD.AutoSize = True
        Me.chkBCD.Location = New System.Drawing.Point(14, 0)
        Me.chkBCD.Name = "chkBCD"
        Me.chkBCD.Size = New System.Drawing.Size(74, 17)
        Me.chkBCD.TabIndex = 9
        Me.chkBCD.Text = "BSE CD &6"
        Me.chkBCD.UseVisualStyleBackColor = True
        '
        'buttonContractBCD
        '
        Me.buttonContractBCD.Location = New System.Drawing.Point(655, 15)
        Me.buttonContractBCD.Name = "buttonContractBCD"
        Me.buttonContractBCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractBCD.TabIndex = 6
        Me.buttonContractBCD.Text = "..."
        Me.buttonContractBCD.UseVisualStyleBackColor = True
        '
        'txtContractBCD
        '
        Me.txtContractBCD.Location = New System.Drawing.Point(73, 17)
        Me.txtContractBCD.Name = "txtContractBCD"
        Me.txtContractBCD.Size = New System.Drawing.Size(549, 20)
        Me.txtContractBCD.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Live File"
        '
        'groupBFO
        '
        Me.groupBFO.Controls.Add(Me.buttonSpanBFO)
        Me.groupBFO.Controls.Add(Me.txtSpanBFO)
        Me.groupBFO.Controls.Add(Me.Label6)
        Me.groupBFO.Controls.Add(Me.chkBFO)
        Me.groupBFO.Controls.Add(Me.buttonContractBFO)
        Me.groupBFO.Controls.Add(Me.txtContractBFO)
        Me.groupBFO.Controls.Add(Me.Label7)
        Me.groupBFO.Location = New System.Drawing.Point(14, 326)
        Me.groupBFO.Name = "groupBFO"
        Me.groupBFO.Size = New System.Drawing.Size(701, 66)
        Me.groupBFO.TabIndex = 20
        Me.groupBFO.TabStop = False
        '
        'buttonSpanBFO
        '
        Me.buttonSpanBFO.Location = New System.Drawing.Point(655, 34)
        Me.buttonSpanBFO.Name = "buttonSpanBFO"
        Me.buttonSpanBFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonSpanBFO.TabIndex = 12
        Me.buttonSpanBFO.Text = "..."
        Me.buttonSpanBFO.UseVisualStyleBackColor = True
        '
        'txtSpanBFO
        '
        Me.txtSpanBFO.Location = New System.Drawing.Point(72, 39)
        Me.txtSpanBFO.Name = "txtSpanBFO"
        Me.txtSpanBFO.Size = New System.Drawing.Size(549, 20)
        Me.txtSpanBFO.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Span File"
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
        'txtContractBFO
        '
        Me.txtContractBFO.Location = New System.Drawing.Point(72, 17)
        Me.txtContractBFO.Name = "txtContractBFO"
        Me.txtContractBFO.Size = New System.Drawing.Size(549, 20)
        Me.txtContractBFO.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Live File"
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
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Live File"
        '
        'buttonContractNFO
        '
        Me.buttonContractNFO.Location = New System.Drawing.Point(491, 12)
        Me.buttonContractNFO.Name = "buttonContractNFO"
        Me.buttonContractNFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNFO.TabIndex = 6
        Me.buttonContractNFO.Text = "..."
        Me.buttonContractNFO.UseVisualStyleBackColor = True
        '
        'txtContractNFO
        '
        Me.txtContractNFO.Location = New System.Drawing.Point(72, 17)
        Me.txtContractNFO.Name = "txtContractNFO"
        Me.txtContractNFO.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNFO.TabIndex = 4
        '
        'groupNCD
        '
        Me.groupNCD.Controls.Add(Me.buttonSpanNCD)
        Me.groupNCD.Controls.Add(Me.txtSpanNCD)
        Me.groupNCD.Controls.Add(Me.Label4)
        Me.groupNCD.Controls.Add(Me.chkNCD)
        Me.groupNCD.Controls.Add(Me.buttonContractNCD)
        Me.groupNCD.Controls.Add(Me.txtContractNCD)
        Me.groupNCD.Controls.Add(Me.Label3)
        Me.groupNCD.Location = New System.Drawing.Point(13, 196)
        Me.groupNCD.Name = "groupNCD"
        Me.groupNCD.Size = New System.Drawing.Size(537, 72)
        Me.groupNCD.TabIndex = 18
        Me.groupNCD.TabStop = False
        '
        'buttonSpanNCD
        '
        Me.buttonSpanNCD.Location = New System.Drawing.Point(492, 40)
        Me.buttonSpanNCD.Name = "buttonSpanNCD"
        Me.buttonSpanNCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonSpanNCD.TabIndex = 12
        Me.buttonSpanNCD.Text = "..."
        Me.buttonSpanNCD.UseVisualStyleBackColor = True
        '
        'txtSpanNCD
        '
        Me.txtSpanNCD.Location = New System.Drawing.Point(73, 42)
        Me.txtSpanNCD.Name = "txtSpanNCD"
        Me.txtSpanNCD.Size = New System.Drawing.Size(411, 20)
        Me.txtSpanNCD.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Span File"
        '
        'chkNCD
        '
        Me.chkNCD.AutoSize = True
        Me.chkNCD.Location = New System.Drawing.Point(14, 0)
        Me.chkNCD.Name = "chkNCD"
        Me.chkNCD.Size = New System.Drawing.Size(75, 17)
        Me.chkNCD.TabIndex = 9
        Me.chkNCD.Text = "NSE CD &3"
        Me.chkNCD.UseVisualStyleBackColor = True
        '
        'buttonContractNCD
        '
        Me.buttonContractNCD.Location = New System.Drawing.Point(492, 15)
        Me.buttonContractNCD.Name = "buttonContractNCD"
        Me.buttonContractNCD.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNCD.TabIndex = 6
        Me.buttonContractNCD.Text = "..."
        Me.buttonContractNCD.UseVisualStyleBackColor = True
        '
        'txtContractNCD
        '
        Me.txtContractNCD.Location = New System.Drawing.Point(73, 17)
        Me.txtContractNCD.Name = "txtContractNCD"
        Me.txtContractNCD.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNCD.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Live File"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Live File"
        '
        'groupNFO
        '
        Me.groupNFO.Controls.Add(Me.butNfo4)
        Me.groupNFO.Controls.Add(Me.butNfo3)
        Me.groupNFO.Controls.Add(Me.txtContractNFO4)
        Me.groupNFO.Controls.Add(Me.Label24)
        Me.groupNFO.Controls.Add(Me.txtContractNFO3)
        Me.groupNFO.Controls.Add(Me.Label23)
        Me.groupNFO.Controls.Add(Me.butNfo2)
        Me.groupNFO.Controls.Add(Me.txtContractNFO2)
        Me.groupNFO.Controls.Add(Me.Label22)
        Me.groupNFO.Controls.Add(Me.buttonContractNFOInhouse)
        Me.groupNFO.Controls.Add(Me.txtContractNFOInhouse)
        Me.groupNFO.Controls.Add(Me.Label10)
        Me.groupNFO.Controls.Add(Me.buttonSpanNFO)
        Me.groupNFO.Controls.Add(Me.txtSpanNFO)
        Me.groupNFO.Controls.Add(Me.Label2)
        Me.groupNFO.Controls.Add(Me.chkNFO)
        Me.groupNFO.Controls.Add(Me.buttonContractNFO)
        Me.groupNFO.Controls.Add(Me.txtContractNFO)
        Me.groupNFO.Controls.Add(Me.Label1)
        Me.groupNFO.Location = New System.Drawing.Point(14, 88)
        Me.groupNFO.Name = "groupNFO"
        Me.groupNFO.Size = New System.Drawing.Size(1083, 102)
        Me.groupNFO.TabIndex = 17
        Me.groupNFO.TabStop = False
        '
        'txtContractNFO4
        '
        Me.txtContractNFO4.Location = New System.Drawing.Point(617, 43)
        Me.txtContractNFO4.Name = "txtContractNFO4"
        Me.txtContractNFO4.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNFO4.TabIndex = 30
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(551, 46)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(55, 13)
        Me.Label24.TabIndex = 29
        Me.Label24.Text = "Live File 4"
        '
        'txtContractNFO3
        '
        Me.txtContractNFO3.Location = New System.Drawing.Point(616, 17)
        Me.txtContractNFO3.Name = "txtContractNFO3"
        Me.txtContractNFO3.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNFO3.TabIndex = 28
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(550, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 13)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "Live File 3"
        '
        'butNfo2
        '
        Me.butNfo2.Location = New System.Drawing.Point(491, 41)
        Me.butNfo2.Name = "butNfo2"
        Me.butNfo2.Size = New System.Drawing.Size(38, 23)
        Me.butNfo2.TabIndex = 26
        Me.butNfo2.Text = "..."
        Me.butNfo2.UseVisualStyleBackColor = True
        '
        'txtContractNFO2
        '
        Me.txtContractNFO2.Location = New System.Drawing.Point(72, 43)
        Me.txtContractNFO2.Name = "txtContractNFO2"
        Me.txtContractNFO2.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNFO2.TabIndex = 25
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 46)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 24
        Me.Label22.Text = "Live File 2"
        '
        'buttonContractNFOInhouse
        '
        Me.buttonContractNFOInhouse.Location = New System.Drawing.Point(1035, 62)
        Me.buttonContractNFOInhouse.Name = "buttonContractNFOInhouse"
        Me.buttonContractNFOInhouse.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNFOInhouse.TabIndex = 15
        Me.buttonContractNFOInhouse.Text = "..."
        Me.buttonContractNFOInhouse.UseVisualStyleBackColor = True
        '
        'txtContractNFOInhouse
        '
        Me.txtContractNFOInhouse.Location = New System.Drawing.Point(616, 67)
        Me.txtContractNFOInhouse.Name = "txtContractNFOInhouse"
        Me.txtContractNFOInhouse.Size = New System.Drawing.Size(410, 20)
        Me.txtContractNFOInhouse.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(550, 70)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Inhouse"
        '
        'buttonSpanNFO
        '
        Me.buttonSpanNFO.Location = New System.Drawing.Point(491, 65)
        Me.buttonSpanNFO.Name = "buttonSpanNFO"
        Me.buttonSpanNFO.Size = New System.Drawing.Size(38, 23)
        Me.buttonSpanNFO.TabIndex = 12
        Me.buttonSpanNFO.Text = "..."
        Me.buttonSpanNFO.UseVisualStyleBackColor = True
        '
        'txtSpanNFO
        '
        Me.txtSpanNFO.Location = New System.Drawing.Point(72, 70)
        Me.txtSpanNFO.Name = "txtSpanNFO"
        Me.txtSpanNFO.Size = New System.Drawing.Size(411, 20)
        Me.txtSpanNFO.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Span File"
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
        'groupNCM
        '
        Me.groupNCM.Controls.Add(Me.butNcm4)
        Me.groupNCM.Controls.Add(Me.txtContractNCM4)
        Me.groupNCM.Controls.Add(Me.Label21)
        Me.groupNCM.Controls.Add(Me.butNcm3)
        Me.groupNCM.Controls.Add(Me.txtContractNCM3)
        Me.groupNCM.Controls.Add(Me.Label20)
        Me.groupNCM.Controls.Add(Me.butNcm2)
        Me.groupNCM.Controls.Add(Me.txtContractNCM2)
        Me.groupNCM.Controls.Add(Me.Label19)
        Me.groupNCM.Controls.Add(Me.chkNCM)
        Me.groupNCM.Controls.Add(Me.buttonContractNCM)
        Me.groupNCM.Controls.Add(Me.txtContractNCM)
        Me.groupNCM.Controls.Add(Me.lblContractNCM)
        Me.groupNCM.Location = New System.Drawing.Point(14, 6)
        Me.groupNCM.Name = "groupNCM"
        Me.groupNCM.Size = New System.Drawing.Size(1083, 76)
        Me.groupNCM.TabIndex = 16
        Me.groupNCM.TabStop = False
        '
        'butNcm4
        '
        Me.butNcm4.Location = New System.Drawing.Point(1036, 44)
        Me.butNcm4.Name = "butNcm4"
        Me.butNcm4.Size = New System.Drawing.Size(38, 23)
        Me.butNcm4.TabIndex = 27
        Me.butNcm4.Text = "..."
        Me.butNcm4.UseVisualStyleBackColor = True
        '
        'txtContractNCM4
        '
        Me.txtContractNCM4.Location = New System.Drawing.Point(619, 45)
        Me.txtContractNCM4.Name = "txtContractNCM4"
        Me.txtContractNCM4.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNCM4.TabIndex = 26
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(551, 48)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(55, 13)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "Live File 4"
        '
        'butNcm3
        '
        Me.butNcm3.Location = New System.Drawing.Point(1035, 13)
        Me.butNcm3.Name = "butNcm3"
        Me.butNcm3.Size = New System.Drawing.Size(38, 23)
        Me.butNcm3.TabIndex = 24
        Me.butNcm3.Text = "..."
        Me.butNcm3.UseVisualStyleBackColor = True
        '
        'txtContractNCM3
        '
        Me.txtContractNCM3.Location = New System.Drawing.Point(617, 19)
        Me.txtContractNCM3.Name = "txtContractNCM3"
        Me.txtContractNCM3.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNCM3.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(550, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, 13)
        Me.Label20.TabIndex = 22
        Me.Label20.Text = "Live File 3"
        '
        'butNcm2
        '
        Me.butNcm2.Location = New System.Drawing.Point(491, 44)
        Me.butNcm2.Name = "butNcm2"
        Me.butNcm2.Size = New System.Drawing.Size(38, 23)
        Me.butNcm2.TabIndex = 21
        Me.butNcm2.Text = "..."
        Me.butNcm2.UseVisualStyleBackColor = True
        '
        'txtContractNCM2
        '
        Me.txtContractNCM2.Location = New System.Drawing.Point(72, 45)
        Me.txtContractNCM2.Name = "txtContractNCM2"
        Me.txtContractNCM2.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNCM2.TabIndex = 20
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 13)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "Live File 2"
        '
        'buttonContractNCM
        '
        Me.buttonContractNCM.Location = New System.Drawing.Point(491, 17)
        Me.buttonContractNCM.Name = "buttonContractNCM"
        Me.buttonContractNCM.Size = New System.Drawing.Size(38, 23)
        Me.buttonContractNCM.TabIndex = 6
        Me.buttonContractNCM.Text = "..."
        Me.buttonContractNCM.UseVisualStyleBackColor = True
        '
        'txtContractNCM
        '
        Me.txtContractNCM.Location = New System.Drawing.Point(72, 19)
        Me.txtContractNCM.Name = "txtContractNCM"
        Me.txtContractNCM.Size = New System.Drawing.Size(411, 20)
        Me.txtContractNCM.TabIndex = 4
        '
        'lblContractNCM
        '
        Me.lblContractNCM.AutoSize = True
        Me.lblContractNCM.Location = New System.Drawing.Point(6, 20)
        Me.lblContractNCM.Name = "lblContractNCM"
        Me.lblContractNCM.Size = New System.Drawing.Size(46, 13)
        Me.lblContractNCM.TabIndex = 2
        Me.lblContractNCM.Text = "Live File"
        '
        'chkBCM
        '
        Me.chkBCM.AutoSize = True
        Me.chkBCM.Location = New System.Drawing.Point(14, 0)
        Me.chkBCM.Name = "chkBCM"
        Me.chkBCM.Size = New System.Drawing.Size(75, 17)
        Me.chkBCM.TabIndex = 9
        Me.chkBCM.Text = "BSE CM &4"
        Me.chkBCM.UseVisualStyleBackColor = True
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
        'groupBCM
        '
        Me.groupBCM.Controls.Add(Me.chkBCM)
        Me.groupBCM.Controls.Add(Me.buttonContractBCM)
        Me.groupBCM.Controls.Add(Me.txtContractBCM)
        Me.groupBCM.Controls.Add(Me.Label5)
        Me.groupBCM.Location = New System.Drawing.Point(13, 274)
        Me.groupBCM.Name = "groupBCM"
        Me.groupBCM.Size = New System.Drawing.Size(701, 46)
        Me.groupBCM.TabIndex = 19
        Me.groupBCM.TabStop = False
        '
        'txtContractBCM
        '
        Me.txtContractBCM.Location = New System.Drawing.Point(73, 17)
        Me.txtContractBCM.Name = "txtContractBCM"
        Me.txtContractBCM.Size = New System.Drawing.Size(549, 20)
        Me.txtContractBCM.TabIndex = 4
        '
        'buttonLoad
        '
        Me.buttonLoad.Location = New System.Drawing.Point(387, 473)
        Me.buttonLoad.Name = "buttonLoad"
        Me.buttonLoad.Size = New System.Drawing.Size(75, 23)
        Me.buttonLoad.TabIndex = 30
        Me.buttonLoad.Text = "&Load Span"
        Me.buttonLoad.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(631, 473)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 31
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'chkAutoLoadSpan
        '
        Me.chkAutoLoadSpan.AutoSize = True
        Me.chkAutoLoadSpan.Location = New System.Drawing.Point(468, 477)
        Me.chkAutoLoadSpan.Name = "chkAutoLoadSpan"
        Me.chkAutoLoadSpan.Size = New System.Drawing.Size(75, 17)
        Me.chkAutoLoadSpan.TabIndex = 32
        Me.chkAutoLoadSpan.Text = "Auto Load"
        Me.chkAutoLoadSpan.UseVisualStyleBackColor = True
        '
        'numAutoSpanInterval
        '
        Me.numAutoSpanInterval.Location = New System.Drawing.Point(549, 476)
        Me.numAutoSpanInterval.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.numAutoSpanInterval.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numAutoSpanInterval.Name = "numAutoSpanInterval"
        Me.numAutoSpanInterval.Size = New System.Drawing.Size(48, 20)
        Me.numAutoSpanInterval.TabIndex = 33
        Me.numAutoSpanInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(599, 473)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Sec"
        '
        'butNfo3
        '
        Me.butNfo3.Location = New System.Drawing.Point(1036, 15)
        Me.butNfo3.Name = "butNfo3"
        Me.butNfo3.Size = New System.Drawing.Size(38, 23)
        Me.butNfo3.TabIndex = 31
        Me.butNfo3.Text = "..."
        Me.butNfo3.UseVisualStyleBackColor = True
        '
        'butNfo4
        '
        Me.butNfo4.Location = New System.Drawing.Point(1036, 41)
        Me.butNfo4.Name = "butNfo4"
        Me.butNfo4.Size = New System.Drawing.Size(38, 23)
        Me.butNfo4.TabIndex = 32
        Me.butNfo4.Text = "..."
        Me.butNfo4.UseVisualStyleBackColor = True
        '
        'frmIntraday
        '
        Me.AcceptButton = Me.buttonLoad
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(1340, 508)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.numAutoSpanInterval)
        Me.Controls.Add(Me.chkAutoLoadSpan)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonLoad)
        Me.Controls.Add(Me.groupBCD)
        Me.Controls.Add(Me.groupBFO)
        Me.Controls.Add(Me.groupBCM)
        Me.Controls.Add(Me.buttonStartStop)
        Me.Controls.Add(Me.groupNCD)
        Me.Controls.Add(Me.groupNFO)
        Me.Controls.Add(Me.groupNCM)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIntraday"
        Me.Text = "Intra Day Files"
        Me.groupBCD.ResumeLayout(False)
        Me.groupBCD.PerformLayout()
        Me.groupBFO.ResumeLayout(False)
        Me.groupBFO.PerformLayout()
        Me.groupNCD.ResumeLayout(False)
        Me.groupNCD.PerformLayout()
        Me.groupNFO.ResumeLayout(False)
        Me.groupNFO.PerformLayout()
        Me.groupNCM.ResumeLayout(False)
        Me.groupNCM.PerformLayout()
        Me.groupBCM.ResumeLayout(False)
        Me.groupBCM.PerformLayout()
        CType(Me.numAutoSpanInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonStartStop As System.Windows.Forms.Button
    Friend WithEvents chkBFO As System.Windows.Forms.CheckBox
    Friend WithEvents groupBCD As System.Windows.Forms.GroupBox
    Friend WithEvents chkBCD As System.Windows.Forms.CheckBox
    Friend WithEvents buttonContractBCD As System.Windows.Forms.Button
    Friend WithEvents txtContractBCD As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents groupBFO As System.Windows.Forms.GroupBox
    Friend WithEvents buttonContractBFO As System.Windows.Forms.Button
    Friend WithEvents txtContractBFO As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkNFO As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents buttonContractNFO As System.Windows.Forms.Button
    Friend WithEvents txtContractNFO As System.Windows.Forms.TextBox
    Friend WithEvents groupNCD As System.Windows.Forms.GroupBox
    Friend WithEvents chkNCD As System.Windows.Forms.CheckBox
    Friend WithEvents buttonContractNCD As System.Windows.Forms.Button
    Friend WithEvents txtContractNCD As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents groupNFO As System.Windows.Forms.GroupBox
    Friend WithEvents chkNCM As System.Windows.Forms.CheckBox
    Friend WithEvents groupNCM As System.Windows.Forms.GroupBox
    Friend WithEvents buttonContractNCM As System.Windows.Forms.Button
    Friend WithEvents txtContractNCM As System.Windows.Forms.TextBox
    Friend WithEvents lblContractNCM As System.Windows.Forms.Label
    Friend WithEvents chkBCM As System.Windows.Forms.CheckBox
    Friend WithEvents buttonContractBCM As System.Windows.Forms.Button
    Friend WithEvents groupBCM As System.Windows.Forms.GroupBox
    Friend WithEvents txtContractBCM As System.Windows.Forms.TextBox
    Friend WithEvents buttonSpanNFO As System.Windows.Forms.Button
    Friend WithEvents txtSpanNFO As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents buttonSpanNCD As System.Windows.Forms.Button
    Friend WithEvents txtSpanNCD As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents buttonSpanBFO As System.Windows.Forms.Button
    Friend WithEvents txtSpanBFO As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents buttonSpanBCD As System.Windows.Forms.Button
    Friend WithEvents txtSpanBCD As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents buttonLoad As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonContractNFOInhouse As System.Windows.Forms.Button
    Friend WithEvents txtContractNFOInhouse As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkAutoLoadSpan As System.Windows.Forms.CheckBox
    Friend WithEvents numAutoSpanInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtContractNFO4 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtContractNFO3 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents butNfo2 As System.Windows.Forms.Button
    Friend WithEvents txtContractNFO2 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents butNcm4 As System.Windows.Forms.Button
    Friend WithEvents txtContractNCM4 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents butNcm3 As System.Windows.Forms.Button
    Friend WithEvents txtContractNCM3 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents butNcm2 As System.Windows.Forms.Button
    Friend WithEvents txtContractNCM2 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents butNfo4 As System.Windows.Forms.Button
    Friend WithEvents butNfo3 As System.Windows.Forms.Button
End Class
