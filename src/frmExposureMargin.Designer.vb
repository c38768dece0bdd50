<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExposureMargin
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
        Me.lblSymbol = New System.Windows.Forms.Label()
        Me.comboSymbol = New System.Windows.Forms.ComboBox()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSymbol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboSymbol)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(500, 300)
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
        Me.DataGridView1.Size = New System.Drawing.Size(500, 246)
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
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(94, 4)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 22
        Me.lblSymbol.Text = "Symbol"
        '
        'comboSymbol
        '
        Me.comboSymbol.FormattingEnabled = True
        Me.comboSymbol.Location = New System.Drawing.Point(94, 20)
        Me.comboSymbol.Name = "comboSymbol"
        Me.comboSymbol.Size = New System.Drawing.Size(80, 21)
        Me.comboSymbol.TabIndex = 2
        '
        'buttonView
        '
        Me.buttonView.Location = New System.Drawing.Point(180, 19)
        Me.buttonView.Name = "buttonView"
        Me.buttonView.Size = New System.Drawing.Size(75, 23)
        Me.buttonView.TabIndex = 3
        Me.buttonView.Text = "&View"
        Me.buttonView.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(261, 19)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 4
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'frmExposureMargin
        '
        Me.AcceptButton = Me.buttonView
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(500, 300)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "frmExposureMargin"
        Me.Text = "Exposure Margin"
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
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents comboSymbol As System.Windows.Forms.ComboBox
End Class
