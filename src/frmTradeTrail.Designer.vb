<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTradeTrail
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonView = New System.Windows.Forms.Button()
        Me.lblExchange = New System.Windows.Forms.Label()
        Me.comboExchange = New System.Windows.Forms.ComboBox()
        Me.lblSegment = New System.Windows.Forms.Label()
        Me.comboSegment = New System.Windows.Forms.ComboBox()
        Me.lblFO = New System.Windows.Forms.Label()
        Me.comboFO = New System.Windows.Forms.ComboBox()
        Me.lblSymbol = New System.Windows.Forms.Label()
        Me.comboSymbol = New System.Windows.Forms.ComboBox()
        Me.lblExpiry = New System.Windows.Forms.Label()
        Me.comboExpiry = New System.Windows.Forms.ComboBox()
        Me.lblStrike = New System.Windows.Forms.Label()
        Me.comboStrike = New System.Windows.Forms.ComboBox()
        Me.lblOpt = New System.Windows.Forms.Label()
        Me.comboOpt = New System.Windows.Forms.ComboBox()
        Me.lblDealer = New System.Windows.Forms.Label()
        Me.comboDealer = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.buttonCancel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.buttonView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblExchange)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboExchange)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSegment)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboSegment)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblFO)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboFO)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSymbol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboSymbol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblStrike)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboStrike)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblOpt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboOpt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDealer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboDealer)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(900, 300)
        Me.SplitContainer1.SplitterDistance = 50
        Me.SplitContainer1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(900, 246)
        Me.DataGridView1.TabIndex = 0
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.Location = New System.Drawing.Point(8, 4)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(41, 13)
        Me.lblExchange.TabIndex = 21
        Me.lblExchange.Text = "Exchange"
        '
        'comboExchange
        '
        Me.comboExchange.FormattingEnabled = True
        Me.comboExchange.Location = New System.Drawing.Point(8, 20)
        Me.comboExchange.Name = "comboExchange"
        Me.comboExchange.Size = New System.Drawing.Size(80, 21)
        Me.comboExchange.TabIndex = 1
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Location = New System.Drawing.Point(94, 4)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(41, 13)
        Me.lblSegment.TabIndex = 22
        Me.lblSegment.Text = "Segment"
        '
        'comboSegment
        '
        Me.comboSegment.FormattingEnabled = True
        Me.comboSegment.Location = New System.Drawing.Point(94, 20)
        Me.comboSegment.Name = "comboSegment"
        Me.comboSegment.Size = New System.Drawing.Size(80, 21)
        Me.comboSegment.TabIndex = 2
        '
        'lblFO
        '
        Me.lblFO.AutoSize = True
        Me.lblFO.Location = New System.Drawing.Point(180, 4)
        Me.lblFO.Name = "lblFO"
        Me.lblFO.Size = New System.Drawing.Size(41, 13)
        Me.lblFO.TabIndex = 23
        Me.lblFO.Text = "F/O"
        '
        'comboFO
        '
        Me.comboFO.FormattingEnabled = True
        Me.comboFO.Location = New System.Drawing.Point(180, 20)
        Me.comboFO.Name = "comboFO"
        Me.comboFO.Size = New System.Drawing.Size(80, 21)
        Me.comboFO.TabIndex = 3
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(266, 4)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 24
        Me.lblSymbol.Text = "Symbol"
        '
        'comboSymbol
        '
        Me.comboSymbol.FormattingEnabled = True
        Me.comboSymbol.Location = New System.Drawing.Point(266, 20)
        Me.comboSymbol.Name = "comboSymbol"
        Me.comboSymbol.Size = New System.Drawing.Size(80, 21)
        Me.comboSymbol.TabIndex = 4
        '
        'lblExpiry
        '
        Me.lblExpiry.AutoSize = True
        Me.lblExpiry.Location = New System.Drawing.Point(352, 4)
        Me.lblExpiry.Name = "lblExpiry"
        Me.lblExpiry.Size = New System.Drawing.Size(41, 13)
        Me.lblExpiry.TabIndex = 25
        Me.lblExpiry.Text = "Expiry"
        '
        'comboExpiry
        '
        Me.comboExpiry.FormattingEnabled = True
        Me.comboExpiry.Location = New System.Drawing.Point(352, 20)
        Me.comboExpiry.Name = "comboExpiry"
        Me.comboExpiry.Size = New System.Drawing.Size(80, 21)
        Me.comboExpiry.TabIndex = 5
        '
        'lblStrike
        '
        Me.lblStrike.AutoSize = True
        Me.lblStrike.Location = New System.Drawing.Point(438, 4)
        Me.lblStrike.Name = "lblStrike"
        Me.lblStrike.Size = New System.Drawing.Size(41, 13)
        Me.lblStrike.TabIndex = 26
        Me.lblStrike.Text = "Strike"
        '
        'comboStrike
        '
        Me.comboStrike.FormattingEnabled = True
        Me.comboStrike.Location = New System.Drawing.Point(438, 20)
        Me.comboStrike.Name = "comboStrike"
        Me.comboStrike.Size = New System.Drawing.Size(80, 21)
        Me.comboStrike.TabIndex = 6
        '
        'lblOpt
        '
        Me.lblOpt.AutoSize = True
        Me.lblOpt.Location = New System.Drawing.Point(524, 4)
        Me.lblOpt.Name = "lblOpt"
        Me.lblOpt.Size = New System.Drawing.Size(41, 13)
        Me.lblOpt.TabIndex = 27
        Me.lblOpt.Text = "Opt"
        '
        'comboOpt
        '
        Me.comboOpt.FormattingEnabled = True
        Me.comboOpt.Location = New System.Drawing.Point(524, 20)
        Me.comboOpt.Name = "comboOpt"
        Me.comboOpt.Size = New System.Drawing.Size(80, 21)
        Me.comboOpt.TabIndex = 7
        '
        'lblDealer
        '
        Me.lblDealer.AutoSize = True
        Me.lblDealer.Location = New System.Drawing.Point(610, 4)
        Me.lblDealer.Name = "lblDealer"
        Me.lblDealer.Size = New System.Drawing.Size(41, 13)
        Me.lblDealer.TabIndex = 28
        Me.lblDealer.Text = "Dealer"
        '
        'comboDealer
        '
        Me.comboDealer.FormattingEnabled = True
        Me.comboDealer.Location = New System.Drawing.Point(610, 20)
        Me.comboDealer.Name = "comboDealer"
        Me.comboDealer.Size = New System.Drawing.Size(80, 21)
        Me.comboDealer.TabIndex = 8
        '
        'buttonView
        '
        Me.buttonView.Location = New System.Drawing.Point(696, 19)
        Me.buttonView.Name = "buttonView"
        Me.buttonView.Size = New System.Drawing.Size(75, 23)
        Me.buttonView.TabIndex = 9
        Me.buttonView.Text = "&View"
        Me.buttonView.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(777, 19)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 10
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'frmTradeTrail
        '
        Me.AcceptButton = Me.buttonView
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(900, 300)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "frmTradeTrail"
        Me.Text = "Trade Trail"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonView As System.Windows.Forms.Button
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents comboExchange As System.Windows.Forms.ComboBox
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents comboSegment As System.Windows.Forms.ComboBox
    Friend WithEvents lblFO As System.Windows.Forms.Label
    Friend WithEvents comboFO As System.Windows.Forms.ComboBox
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents comboSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents lblExpiry As System.Windows.Forms.Label
    Friend WithEvents comboExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents lblStrike As System.Windows.Forms.Label
    Friend WithEvents comboStrike As System.Windows.Forms.ComboBox
    Friend WithEvents lblOpt As System.Windows.Forms.Label
    Friend WithEvents comboOpt As System.Windows.Forms.ComboBox
    Friend WithEvents lblDealer As System.Windows.Forms.Label
    Friend WithEvents comboDealer As System.Windows.Forms.ComboBox
End Class
