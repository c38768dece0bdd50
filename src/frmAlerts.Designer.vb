<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlerts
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.lblSymbol = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.comboSymbol = New System.Windows.Forms.ComboBox
        Me.comboDealer = New System.Windows.Forms.ComboBox
        Me.buttonView = New System.Windows.Forms.Button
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSymbol)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboSymbol)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboDealer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonView)
        Me.SplitContainer1.Size = New System.Drawing.Size(772, 449)
        Me.SplitContainer1.SplitterDistance = 407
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
        Me.DataGridView1.Size = New System.Drawing.Size(772, 407)
        Me.DataGridView1.TabIndex = 0
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(685, 5)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 9
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(180, 10)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 3
        Me.lblSymbol.Text = "&Symbol"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "&Dealer"
        '
        'comboSymbol
        '
        Me.comboSymbol.FormattingEnabled = True
        Me.comboSymbol.Location = New System.Drawing.Point(250, 5)
        Me.comboSymbol.Name = "comboSymbol"
        Me.comboSymbol.Size = New System.Drawing.Size(121, 21)
        Me.comboSymbol.Sorted = True
        Me.comboSymbol.TabIndex = 4
        '
        'comboDealer
        '
        Me.comboDealer.FormattingEnabled = True
        Me.comboDealer.Location = New System.Drawing.Point(53, 7)
        Me.comboDealer.Name = "comboDealer"
        Me.comboDealer.Size = New System.Drawing.Size(121, 21)
        Me.comboDealer.Sorted = True
        Me.comboDealer.TabIndex = 2
        '
        'buttonView
        '
        Me.buttonView.Location = New System.Drawing.Point(400, 5)
        Me.buttonView.Name = "buttonView"
        Me.buttonView.Size = New System.Drawing.Size(75, 23)
        Me.buttonView.TabIndex = 5
        Me.buttonView.Text = "&View"
        Me.buttonView.UseVisualStyleBackColor = True
        '
        'frmAlerts
        '
        Me.AcceptButton = Me.buttonView
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(772, 449)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "frmAlerts"
        Me.Text = "Triggered Violations List"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents buttonView As System.Windows.Forms.Button
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comboSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents comboDealer As System.Windows.Forms.ComboBox
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
End Class
