<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContracts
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
        Me.lblOpt = New System.Windows.Forms.Label()
        Me.lblSStrike = New System.Windows.Forms.Label()
        Me.lblStrike = New System.Windows.Forms.Label()
        Me.lblSExpiry = New System.Windows.Forms.Label()
        Me.lblExpiry = New System.Windows.Forms.Label()
        Me.lblSymbol = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numLTP = New System.Windows.Forms.NumericUpDown()
        Me.buttonEdit = New System.Windows.Forms.Button()
        Me.numClose = New System.Windows.Forms.NumericUpDown()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numClose, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblOpt)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSStrike)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblStrike)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSExpiry)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblExpiry)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSymbol)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.numLTP)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonEdit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.numClose)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ComboBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer1.Size = New System.Drawing.Size(791, 484)
        Me.SplitContainer1.SplitterDistance = 415
        Me.SplitContainer1.TabIndex = 2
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
        Me.DataGridView1.Size = New System.Drawing.Size(791, 415)
        Me.DataGridView1.TabIndex = 3
        '
        'lblOpt
        '
        Me.lblOpt.AutoSize = True
        Me.lblOpt.Location = New System.Drawing.Point(701, 9)
        Me.lblOpt.Name = "lblOpt"
        Me.lblOpt.Size = New System.Drawing.Size(24, 13)
        Me.lblOpt.TabIndex = 20
        Me.lblOpt.Text = "Opt"
        '
        'lblSStrike
        '
        Me.lblSStrike.AutoSize = True
        Me.lblSStrike.Location = New System.Drawing.Point(543, 9)
        Me.lblSStrike.Name = "lblSStrike"
        Me.lblSStrike.Size = New System.Drawing.Size(34, 13)
        Me.lblSStrike.TabIndex = 19
        Me.lblSStrike.Text = "Strike"
        '
        'lblStrike
        '
        Me.lblStrike.AutoSize = True
        Me.lblStrike.Location = New System.Drawing.Point(421, 9)
        Me.lblStrike.Name = "lblStrike"
        Me.lblStrike.Size = New System.Drawing.Size(34, 13)
        Me.lblStrike.TabIndex = 18
        Me.lblStrike.Text = "Strike"
        '
        'lblSExpiry
        '
        Me.lblSExpiry.AutoSize = True
        Me.lblSExpiry.Location = New System.Drawing.Point(276, 9)
        Me.lblSExpiry.Name = "lblSExpiry"
        Me.lblSExpiry.Size = New System.Drawing.Size(35, 13)
        Me.lblSExpiry.TabIndex = 17
        Me.lblSExpiry.Text = "Expiry"
        '
        'lblExpiry
        '
        Me.lblExpiry.AutoSize = True
        Me.lblExpiry.Location = New System.Drawing.Point(181, 9)
        Me.lblExpiry.Name = "lblExpiry"
        Me.lblExpiry.Size = New System.Drawing.Size(35, 13)
        Me.lblExpiry.TabIndex = 16
        Me.lblExpiry.Text = "Expiry"
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(22, 9)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 15
        Me.lblSymbol.Text = "Symbol"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(461, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "C&lose"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(290, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "&LTP"
        '
        'numLTP
        '
        Me.numLTP.DecimalPlaces = 4
        Me.numLTP.Location = New System.Drawing.Point(335, 33)
        Me.numLTP.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numLTP.Name = "numLTP"
        Me.numLTP.Size = New System.Drawing.Size(120, 20)
        Me.numLTP.TabIndex = 12
        Me.numLTP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'buttonEdit
        '
        Me.buttonEdit.Location = New System.Drawing.Point(623, 32)
        Me.buttonEdit.Name = "buttonEdit"
        Me.buttonEdit.Size = New System.Drawing.Size(75, 23)
        Me.buttonEdit.TabIndex = 11
        Me.buttonEdit.Text = "&Edit"
        Me.buttonEdit.UseVisualStyleBackColor = True
        '
        'numClose
        '
        Me.numClose.DecimalPlaces = 4
        Me.numClose.Location = New System.Drawing.Point(497, 33)
        Me.numClose.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numClose.Name = "numClose"
        Me.numClose.Size = New System.Drawing.Size(120, 20)
        Me.numClose.TabIndex = 10
        Me.numClose.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(704, 30)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 9
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "&Symbol"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(78, 34)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.Sorted = True
        Me.ComboBox1.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Button1.Location = New System.Drawing.Point(206, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 26)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&View"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmContracts
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(791, 484)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "frmContracts"
        Me.Text = "Contracts List"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents numClose As System.Windows.Forms.NumericUpDown
    Friend WithEvents buttonEdit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numLTP As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblOpt As System.Windows.Forms.Label
    Friend WithEvents lblSStrike As System.Windows.Forms.Label
    Friend WithEvents lblStrike As System.Windows.Forms.Label
    Friend WithEvents lblSExpiry As System.Windows.Forms.Label
    Friend WithEvents lblExpiry As System.Windows.Forms.Label
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
End Class
