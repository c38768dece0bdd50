<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDealerMapping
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
        Me.comboToDealer = New System.Windows.Forms.ComboBox()
        Me.comboFromDealer = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numIntRate = New System.Windows.Forms.NumericUpDown()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonEdit = New System.Windows.Forms.Button()
        Me.buttonDelete = New System.Windows.Forms.Button()
        Me.buttonAdd = New System.Windows.Forms.Button()
        Me.buttonView = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIntRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboToDealer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboFromDealer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.numIntRate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonEdit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonDelete)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonAdd)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Size = New System.Drawing.Size(553, 327)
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
        Me.DataGridView1.Size = New System.Drawing.Size(407, 327)
        Me.DataGridView1.TabIndex = 0
        '
        'comboToDealer
        '
        Me.comboToDealer.FormattingEnabled = True
        Me.comboToDealer.Location = New System.Drawing.Point(3, 64)
        Me.comboToDealer.Name = "comboToDealer"
        Me.comboToDealer.Size = New System.Drawing.Size(121, 21)
        Me.comboToDealer.Sorted = True
        Me.comboToDealer.TabIndex = 3
        '
        'comboFromDealer
        '
        Me.comboFromDealer.FormattingEnabled = True
        Me.comboFromDealer.Location = New System.Drawing.Point(3, 24)
        Me.comboFromDealer.Name = "comboFromDealer"
        Me.comboFromDealer.Size = New System.Drawing.Size(121, 21)
        Me.comboFromDealer.Sorted = True
        Me.comboFromDealer.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "&Int Rate"
        Me.Label3.Visible = False
        '
        'numIntRate
        '
        Me.numIntRate.DecimalPlaces = 2
        Me.numIntRate.Location = New System.Drawing.Point(13, 101)
        Me.numIntRate.Name = "numIntRate"
        Me.numIntRate.Size = New System.Drawing.Size(100, 20)
        Me.numIntRate.TabIndex = 5
        Me.numIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numIntRate.Visible = False
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(24, 292)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 10
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonEdit
        '
        Me.buttonEdit.Location = New System.Drawing.Point(24, 253)
        Me.buttonEdit.Name = "buttonEdit"
        Me.buttonEdit.Size = New System.Drawing.Size(75, 23)
        Me.buttonEdit.TabIndex = 9
        Me.buttonEdit.Text = "&Edit"
        Me.buttonEdit.UseVisualStyleBackColor = True
        '
        'buttonDelete
        '
        Me.buttonDelete.Location = New System.Drawing.Point(24, 211)
        Me.buttonDelete.Name = "buttonDelete"
        Me.buttonDelete.Size = New System.Drawing.Size(75, 23)
        Me.buttonDelete.TabIndex = 8
        Me.buttonDelete.Text = "&Delete"
        Me.buttonDelete.UseVisualStyleBackColor = True
        Me.buttonDelete.Visible = False
        '
        'buttonAdd
        '
        Me.buttonAdd.Location = New System.Drawing.Point(24, 169)
        Me.buttonAdd.Name = "buttonAdd"
        Me.buttonAdd.Size = New System.Drawing.Size(75, 23)
        Me.buttonAdd.TabIndex = 7
        Me.buttonAdd.Text = "&Add"
        Me.buttonAdd.UseVisualStyleBackColor = True
        '
        'buttonView
        '
        Me.buttonView.Location = New System.Drawing.Point(24, 127)
        Me.buttonView.Name = "buttonView"
        Me.buttonView.Size = New System.Drawing.Size(75, 23)
        Me.buttonView.TabIndex = 6
        Me.buttonView.Text = "&View"
        Me.buttonView.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "&To Dealer"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&FromDealer"
        '
        'frmDealerMapping
        '
        Me.AcceptButton = Me.buttonView
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(553, 327)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "frmDealerMapping"
        Me.Text = "Dealer Mapping"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIntRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonEdit As System.Windows.Forms.Button
    Friend WithEvents buttonDelete As System.Windows.Forms.Button
    Friend WithEvents buttonAdd As System.Windows.Forms.Button
    Friend WithEvents buttonView As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numIntRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents comboToDealer As System.Windows.Forms.ComboBox
    Friend WithEvents comboFromDealer As System.Windows.Forms.ComboBox
End Class
