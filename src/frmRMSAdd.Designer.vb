<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMSAdd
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
        Me.buttonAdd = New System.Windows.Forms.Button
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.numExposure = New System.Windows.Forms.NumericUpDown
        Me.numMargin = New System.Windows.Forms.NumericUpDown
        Me.numStockLong = New System.Windows.Forms.NumericUpDown
        Me.numStockShort = New System.Windows.Forms.NumericUpDown
        Me.numFutureShort = New System.Windows.Forms.NumericUpDown
        Me.numFutureLong = New System.Windows.Forms.NumericUpDown
        Me.numStrikeShort = New System.Windows.Forms.NumericUpDown
        Me.numStrikeLong = New System.Windows.Forms.NumericUpDown
        Me.numDNShort = New System.Windows.Forms.NumericUpDown
        Me.numDNLong = New System.Windows.Forms.NumericUpDown
        Me.numGShort = New System.Windows.Forms.NumericUpDown
        Me.numGLong = New System.Windows.Forms.NumericUpDown
        Me.numVShort = New System.Windows.Forms.NumericUpDown
        Me.numVLong = New System.Windows.Forms.NumericUpDown
        Me.numTShort = New System.Windows.Forms.NumericUpDown
        Me.numTLong = New System.Windows.Forms.NumericUpDown
        Me.numRShort = New System.Windows.Forms.NumericUpDown
        Me.numRLong = New System.Windows.Forms.NumericUpDown
        Me.txtAllowed = New System.Windows.Forms.TextBox
        Me.txtBlocked = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkExposure = New System.Windows.Forms.CheckBox
        Me.chkMargin = New System.Windows.Forms.CheckBox
        Me.chkStock = New System.Windows.Forms.CheckBox
        Me.chkFuture = New System.Windows.Forms.CheckBox
        Me.chkStrike = New System.Windows.Forms.CheckBox
        Me.chkDN = New System.Windows.Forms.CheckBox
        Me.chkG = New System.Windows.Forms.CheckBox
        Me.chkV = New System.Windows.Forms.CheckBox
        Me.chkT = New System.Windows.Forms.CheckBox
        Me.chkR = New System.Windows.Forms.CheckBox
        Me.chkSymbols = New System.Windows.Forms.CheckBox
        Me.buttonEdit = New System.Windows.Forms.Button
        Me.buttonDelete = New System.Windows.Forms.Button
        Me.chkMTM = New System.Windows.Forms.CheckBox
        Me.numMTMShort = New System.Windows.Forms.NumericUpDown
        Me.comboDealer = New System.Windows.Forms.ComboBox
        Me.comboSymbol = New System.Windows.Forms.ComboBox
        CType(Me.numExposure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStockLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStockShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFutureShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFutureLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStrikeShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStrikeLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDNShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDNLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMTMShort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonAdd
        '
        Me.buttonAdd.Location = New System.Drawing.Point(38, 406)
        Me.buttonAdd.Name = "buttonAdd"
        Me.buttonAdd.Size = New System.Drawing.Size(75, 23)
        Me.buttonAdd.TabIndex = 0
        Me.buttonAdd.Text = "&Add"
        Me.buttonAdd.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(281, 406)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 3
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'numExposure
        '
        Me.numExposure.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numExposure.DecimalPlaces = 2
        Me.numExposure.Location = New System.Drawing.Point(105, 87)
        Me.numExposure.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.numExposure.Name = "numExposure"
        Me.numExposure.Size = New System.Drawing.Size(120, 20)
        Me.numExposure.TabIndex = 11
        Me.numExposure.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numMargin
        '
        Me.numMargin.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numMargin.DecimalPlaces = 2
        Me.numMargin.Location = New System.Drawing.Point(105, 113)
        Me.numMargin.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.numMargin.Name = "numMargin"
        Me.numMargin.Size = New System.Drawing.Size(120, 20)
        Me.numMargin.TabIndex = 13
        Me.numMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numStockLong
        '
        Me.numStockLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numStockLong.DecimalPlaces = 2
        Me.numStockLong.Location = New System.Drawing.Point(106, 153)
        Me.numStockLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numStockLong.Name = "numStockLong"
        Me.numStockLong.Size = New System.Drawing.Size(120, 20)
        Me.numStockLong.TabIndex = 15
        Me.numStockLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numStockShort
        '
        Me.numStockShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numStockShort.DecimalPlaces = 2
        Me.numStockShort.Location = New System.Drawing.Point(245, 153)
        Me.numStockShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numStockShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numStockShort.Name = "numStockShort"
        Me.numStockShort.Size = New System.Drawing.Size(120, 20)
        Me.numStockShort.TabIndex = 16
        Me.numStockShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFutureShort
        '
        Me.numFutureShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numFutureShort.DecimalPlaces = 2
        Me.numFutureShort.Location = New System.Drawing.Point(245, 179)
        Me.numFutureShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numFutureShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numFutureShort.Name = "numFutureShort"
        Me.numFutureShort.Size = New System.Drawing.Size(120, 20)
        Me.numFutureShort.TabIndex = 19
        Me.numFutureShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFutureLong
        '
        Me.numFutureLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numFutureLong.DecimalPlaces = 2
        Me.numFutureLong.Location = New System.Drawing.Point(106, 179)
        Me.numFutureLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numFutureLong.Name = "numFutureLong"
        Me.numFutureLong.Size = New System.Drawing.Size(120, 20)
        Me.numFutureLong.TabIndex = 18
        Me.numFutureLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numStrikeShort
        '
        Me.numStrikeShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numStrikeShort.DecimalPlaces = 2
        Me.numStrikeShort.Location = New System.Drawing.Point(245, 205)
        Me.numStrikeShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numStrikeShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numStrikeShort.Name = "numStrikeShort"
        Me.numStrikeShort.Size = New System.Drawing.Size(120, 20)
        Me.numStrikeShort.TabIndex = 22
        Me.numStrikeShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numStrikeLong
        '
        Me.numStrikeLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numStrikeLong.DecimalPlaces = 2
        Me.numStrikeLong.Location = New System.Drawing.Point(106, 205)
        Me.numStrikeLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numStrikeLong.Name = "numStrikeLong"
        Me.numStrikeLong.Size = New System.Drawing.Size(120, 20)
        Me.numStrikeLong.TabIndex = 21
        Me.numStrikeLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDNShort
        '
        Me.numDNShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numDNShort.DecimalPlaces = 2
        Me.numDNShort.Location = New System.Drawing.Point(245, 231)
        Me.numDNShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDNShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numDNShort.Name = "numDNShort"
        Me.numDNShort.Size = New System.Drawing.Size(120, 20)
        Me.numDNShort.TabIndex = 25
        Me.numDNShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDNLong
        '
        Me.numDNLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numDNLong.DecimalPlaces = 2
        Me.numDNLong.Location = New System.Drawing.Point(106, 231)
        Me.numDNLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numDNLong.Name = "numDNLong"
        Me.numDNLong.Size = New System.Drawing.Size(120, 20)
        Me.numDNLong.TabIndex = 24
        Me.numDNLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numGShort
        '
        Me.numGShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numGShort.DecimalPlaces = 2
        Me.numGShort.Location = New System.Drawing.Point(245, 257)
        Me.numGShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numGShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numGShort.Name = "numGShort"
        Me.numGShort.Size = New System.Drawing.Size(120, 20)
        Me.numGShort.TabIndex = 28
        Me.numGShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numGLong
        '
        Me.numGLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numGLong.DecimalPlaces = 2
        Me.numGLong.Location = New System.Drawing.Point(106, 257)
        Me.numGLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numGLong.Name = "numGLong"
        Me.numGLong.Size = New System.Drawing.Size(120, 20)
        Me.numGLong.TabIndex = 27
        Me.numGLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numVShort
        '
        Me.numVShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numVShort.DecimalPlaces = 2
        Me.numVShort.Location = New System.Drawing.Point(244, 303)
        Me.numVShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numVShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numVShort.Name = "numVShort"
        Me.numVShort.Size = New System.Drawing.Size(120, 20)
        Me.numVShort.TabIndex = 34
        Me.numVShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numVShort.Visible = False
        '
        'numVLong
        '
        Me.numVLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numVLong.DecimalPlaces = 2
        Me.numVLong.Location = New System.Drawing.Point(106, 303)
        Me.numVLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numVLong.Name = "numVLong"
        Me.numVLong.Size = New System.Drawing.Size(120, 20)
        Me.numVLong.TabIndex = 33
        Me.numVLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numVLong.Visible = False
        '
        'numTShort
        '
        Me.numTShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numTShort.DecimalPlaces = 2
        Me.numTShort.Location = New System.Drawing.Point(244, 280)
        Me.numTShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numTShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numTShort.Name = "numTShort"
        Me.numTShort.Size = New System.Drawing.Size(120, 20)
        Me.numTShort.TabIndex = 31
        Me.numTShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numTShort.Visible = False
        '
        'numTLong
        '
        Me.numTLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numTLong.DecimalPlaces = 2
        Me.numTLong.Location = New System.Drawing.Point(106, 280)
        Me.numTLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numTLong.Name = "numTLong"
        Me.numTLong.Size = New System.Drawing.Size(120, 20)
        Me.numTLong.TabIndex = 30
        Me.numTLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numTLong.Visible = False
        '
        'numRShort
        '
        Me.numRShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numRShort.DecimalPlaces = 2
        Me.numRShort.Location = New System.Drawing.Point(245, 326)
        Me.numRShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numRShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numRShort.Name = "numRShort"
        Me.numRShort.Size = New System.Drawing.Size(120, 20)
        Me.numRShort.TabIndex = 37
        Me.numRShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numRShort.Visible = False
        '
        'numRLong
        '
        Me.numRLong.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numRLong.DecimalPlaces = 2
        Me.numRLong.Location = New System.Drawing.Point(106, 326)
        Me.numRLong.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numRLong.Name = "numRLong"
        Me.numRLong.Size = New System.Drawing.Size(120, 20)
        Me.numRLong.TabIndex = 36
        Me.numRLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numRLong.Visible = False
        '
        'txtAllowed
        '
        Me.txtAllowed.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAllowed.Location = New System.Drawing.Point(107, 381)
        Me.txtAllowed.Name = "txtAllowed"
        Me.txtAllowed.Size = New System.Drawing.Size(118, 20)
        Me.txtAllowed.TabIndex = 40
        Me.txtAllowed.Visible = False
        '
        'txtBlocked
        '
        Me.txtBlocked.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtBlocked.Location = New System.Drawing.Point(245, 381)
        Me.txtBlocked.Name = "txtBlocked"
        Me.txtBlocked.Size = New System.Drawing.Size(119, 20)
        Me.txtBlocked.TabIndex = 42
        Me.txtBlocked.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(143, 137)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Long"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(285, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Short"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(143, 365)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Allowed"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(278, 365)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "&Blocked"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Dealer"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(45, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Symbol"
        '
        'chkExposure
        '
        Me.chkExposure.AutoSize = True
        Me.chkExposure.Location = New System.Drawing.Point(26, 88)
        Me.chkExposure.Name = "chkExposure"
        Me.chkExposure.Size = New System.Drawing.Size(70, 17)
        Me.chkExposure.TabIndex = 10
        Me.chkExposure.Text = "E&xposure"
        Me.chkExposure.UseVisualStyleBackColor = True
        '
        'chkMargin
        '
        Me.chkMargin.AutoSize = True
        Me.chkMargin.Location = New System.Drawing.Point(26, 114)
        Me.chkMargin.Name = "chkMargin"
        Me.chkMargin.Size = New System.Drawing.Size(58, 17)
        Me.chkMargin.TabIndex = 12
        Me.chkMargin.Text = "Margin"
        Me.chkMargin.UseVisualStyleBackColor = True
        '
        'chkStock
        '
        Me.chkStock.AutoSize = True
        Me.chkStock.Location = New System.Drawing.Point(26, 154)
        Me.chkStock.Name = "chkStock"
        Me.chkStock.Size = New System.Drawing.Size(54, 17)
        Me.chkStock.TabIndex = 14
        Me.chkStock.Text = "Stock"
        Me.chkStock.UseVisualStyleBackColor = True
        '
        'chkFuture
        '
        Me.chkFuture.AutoSize = True
        Me.chkFuture.Location = New System.Drawing.Point(26, 180)
        Me.chkFuture.Name = "chkFuture"
        Me.chkFuture.Size = New System.Drawing.Size(56, 17)
        Me.chkFuture.TabIndex = 17
        Me.chkFuture.Text = "&Future"
        Me.chkFuture.UseVisualStyleBackColor = True
        '
        'chkStrike
        '
        Me.chkStrike.AutoSize = True
        Me.chkStrike.Location = New System.Drawing.Point(26, 206)
        Me.chkStrike.Name = "chkStrike"
        Me.chkStrike.Size = New System.Drawing.Size(53, 17)
        Me.chkStrike.TabIndex = 20
        Me.chkStrike.Text = "Strike"
        Me.chkStrike.UseVisualStyleBackColor = True
        '
        'chkDN
        '
        Me.chkDN.AutoSize = True
        Me.chkDN.Location = New System.Drawing.Point(26, 231)
        Me.chkDN.Name = "chkDN"
        Me.chkDN.Size = New System.Drawing.Size(71, 17)
        Me.chkDN.TabIndex = 23
        Me.chkDN.Text = "D &Neutral"
        Me.chkDN.UseVisualStyleBackColor = True
        '
        'chkG
        '
        Me.chkG.AutoSize = True
        Me.chkG.Location = New System.Drawing.Point(26, 258)
        Me.chkG.Name = "chkG"
        Me.chkG.Size = New System.Drawing.Size(62, 17)
        Me.chkG.TabIndex = 26
        Me.chkG.Text = "&Gamma"
        Me.chkG.UseVisualStyleBackColor = True
        '
        'chkV
        '
        Me.chkV.AutoSize = True
        Me.chkV.Location = New System.Drawing.Point(26, 304)
        Me.chkV.Name = "chkV"
        Me.chkV.Size = New System.Drawing.Size(51, 17)
        Me.chkV.TabIndex = 32
        Me.chkV.Text = "&Vega"
        Me.chkV.UseVisualStyleBackColor = True
        Me.chkV.Visible = False
        '
        'chkT
        '
        Me.chkT.AutoSize = True
        Me.chkT.Location = New System.Drawing.Point(26, 281)
        Me.chkT.Name = "chkT"
        Me.chkT.Size = New System.Drawing.Size(54, 17)
        Me.chkT.TabIndex = 29
        Me.chkT.Text = "&Theta"
        Me.chkT.UseVisualStyleBackColor = True
        Me.chkT.Visible = False
        '
        'chkR
        '
        Me.chkR.AutoSize = True
        Me.chkR.Location = New System.Drawing.Point(26, 327)
        Me.chkR.Name = "chkR"
        Me.chkR.Size = New System.Drawing.Size(46, 17)
        Me.chkR.TabIndex = 35
        Me.chkR.Text = "&Rho"
        Me.chkR.UseVisualStyleBackColor = True
        Me.chkR.Visible = False
        '
        'chkSymbols
        '
        Me.chkSymbols.AutoSize = True
        Me.chkSymbols.Location = New System.Drawing.Point(26, 383)
        Me.chkSymbols.Name = "chkSymbols"
        Me.chkSymbols.Size = New System.Drawing.Size(65, 17)
        Me.chkSymbols.TabIndex = 38
        Me.chkSymbols.Text = "Symbols"
        Me.chkSymbols.UseVisualStyleBackColor = True
        Me.chkSymbols.Visible = False
        '
        'buttonEdit
        '
        Me.buttonEdit.Location = New System.Drawing.Point(119, 406)
        Me.buttonEdit.Name = "buttonEdit"
        Me.buttonEdit.Size = New System.Drawing.Size(75, 23)
        Me.buttonEdit.TabIndex = 1
        Me.buttonEdit.Text = "&Edit"
        Me.buttonEdit.UseVisualStyleBackColor = True
        '
        'buttonDelete
        '
        Me.buttonDelete.Location = New System.Drawing.Point(200, 406)
        Me.buttonDelete.Name = "buttonDelete"
        Me.buttonDelete.Size = New System.Drawing.Size(75, 23)
        Me.buttonDelete.TabIndex = 2
        Me.buttonDelete.Text = "&Delete"
        Me.buttonDelete.UseVisualStyleBackColor = True
        '
        'chkMTM
        '
        Me.chkMTM.AutoSize = True
        Me.chkMTM.Location = New System.Drawing.Point(27, 62)
        Me.chkMTM.Name = "chkMTM"
        Me.chkMTM.Size = New System.Drawing.Size(51, 17)
        Me.chkMTM.TabIndex = 8
        Me.chkMTM.Text = "&MTM"
        Me.chkMTM.UseVisualStyleBackColor = True
        '
        'numMTMShort
        '
        Me.numMTMShort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.numMTMShort.DecimalPlaces = 2
        Me.numMTMShort.Location = New System.Drawing.Point(244, 61)
        Me.numMTMShort.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numMTMShort.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numMTMShort.Name = "numMTMShort"
        Me.numMTMShort.Size = New System.Drawing.Size(120, 20)
        Me.numMTMShort.TabIndex = 9
        Me.numMTMShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'comboDealer
        '
        Me.comboDealer.FormattingEnabled = True
        Me.comboDealer.Location = New System.Drawing.Point(107, 4)
        Me.comboDealer.Name = "comboDealer"
        Me.comboDealer.Size = New System.Drawing.Size(121, 21)
        Me.comboDealer.TabIndex = 5
        '
        'comboSymbol
        '
        Me.comboSymbol.FormattingEnabled = True
        Me.comboSymbol.Location = New System.Drawing.Point(106, 31)
        Me.comboSymbol.Name = "comboSymbol"
        Me.comboSymbol.Size = New System.Drawing.Size(121, 21)
        Me.comboSymbol.TabIndex = 7
        '
        'frmRMSAdd
        '
        Me.AcceptButton = Me.buttonAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(381, 441)
        Me.Controls.Add(Me.comboSymbol)
        Me.Controls.Add(Me.comboDealer)
        Me.Controls.Add(Me.chkMTM)
        Me.Controls.Add(Me.numMTMShort)
        Me.Controls.Add(Me.buttonDelete)
        Me.Controls.Add(Me.buttonEdit)
        Me.Controls.Add(Me.chkSymbols)
        Me.Controls.Add(Me.chkR)
        Me.Controls.Add(Me.chkT)
        Me.Controls.Add(Me.chkV)
        Me.Controls.Add(Me.chkG)
        Me.Controls.Add(Me.chkDN)
        Me.Controls.Add(Me.chkStrike)
        Me.Controls.Add(Me.chkFuture)
        Me.Controls.Add(Me.chkStock)
        Me.Controls.Add(Me.chkMargin)
        Me.Controls.Add(Me.chkExposure)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtBlocked)
        Me.Controls.Add(Me.txtAllowed)
        Me.Controls.Add(Me.numRShort)
        Me.Controls.Add(Me.numRLong)
        Me.Controls.Add(Me.numTShort)
        Me.Controls.Add(Me.numTLong)
        Me.Controls.Add(Me.numVShort)
        Me.Controls.Add(Me.numVLong)
        Me.Controls.Add(Me.numGShort)
        Me.Controls.Add(Me.numGLong)
        Me.Controls.Add(Me.numDNShort)
        Me.Controls.Add(Me.numDNLong)
        Me.Controls.Add(Me.numStrikeShort)
        Me.Controls.Add(Me.numStrikeLong)
        Me.Controls.Add(Me.numFutureShort)
        Me.Controls.Add(Me.numFutureLong)
        Me.Controls.Add(Me.numStockShort)
        Me.Controls.Add(Me.numStockLong)
        Me.Controls.Add(Me.numMargin)
        Me.Controls.Add(Me.numExposure)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonAdd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRMSAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RMS Add / Edit / Delete"
        CType(Me.numExposure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStockLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStockShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFutureShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFutureLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStrikeShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStrikeLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDNShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDNLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMTMShort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonAdd As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents numExposure As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numStockLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numStockShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numFutureShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numFutureLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numStrikeShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numStrikeLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDNShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDNLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numGShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numGLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numVShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numVLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtAllowed As System.Windows.Forms.TextBox
    Friend WithEvents txtBlocked As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkExposure As System.Windows.Forms.CheckBox
    Friend WithEvents chkMargin As System.Windows.Forms.CheckBox
    Friend WithEvents chkStock As System.Windows.Forms.CheckBox
    Friend WithEvents chkFuture As System.Windows.Forms.CheckBox
    Friend WithEvents chkStrike As System.Windows.Forms.CheckBox
    Friend WithEvents chkDN As System.Windows.Forms.CheckBox
    Friend WithEvents chkG As System.Windows.Forms.CheckBox
    Friend WithEvents chkV As System.Windows.Forms.CheckBox
    Friend WithEvents chkT As System.Windows.Forms.CheckBox
    Friend WithEvents chkR As System.Windows.Forms.CheckBox
    Friend WithEvents chkSymbols As System.Windows.Forms.CheckBox
    Friend WithEvents buttonEdit As System.Windows.Forms.Button
    Friend WithEvents buttonDelete As System.Windows.Forms.Button
    Friend WithEvents chkMTM As System.Windows.Forms.CheckBox
    Friend WithEvents numMTMShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents comboDealer As System.Windows.Forms.ComboBox
    Friend WithEvents comboSymbol As System.Windows.Forms.ComboBox
End Class
