<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockWatch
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
        Me.comboOpt = New System.Windows.Forms.ComboBox()
        Me.lblOpt = New System.Windows.Forms.Label()
        Me.lblStrike = New System.Windows.Forms.Label()
        Me.comboStrike = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.comboExpiry = New System.Windows.Forms.ComboBox()
        Me.comboExchange = New System.Windows.Forms.ComboBox()
        Me.lblExchange = New System.Windows.Forms.Label()
        Me.lblSymbol = New System.Windows.Forms.Label()
        Me.comboSymbol = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLTP = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'comboOpt
        '
        Me.comboOpt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboOpt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboOpt.FormattingEnabled = True
        Me.comboOpt.Items.AddRange(New Object() {"F", "O"})
        Me.comboOpt.Location = New System.Drawing.Point(413, 25)
        Me.comboOpt.Name = "comboOpt"
        Me.comboOpt.Size = New System.Drawing.Size(67, 21)
        Me.comboOpt.Sorted = True
        Me.comboOpt.TabIndex = 67
        '
        'lblOpt
        '
        Me.lblOpt.AutoSize = True
        Me.lblOpt.Location = New System.Drawing.Point(431, 9)
        Me.lblOpt.Name = "lblOpt"
        Me.lblOpt.Size = New System.Drawing.Size(24, 13)
        Me.lblOpt.TabIndex = 66
        Me.lblOpt.Text = "&Opt"
        '
        'lblStrike
        '
        Me.lblStrike.AutoSize = True
        Me.lblStrike.Location = New System.Drawing.Point(342, 9)
        Me.lblStrike.Name = "lblStrike"
        Me.lblStrike.Size = New System.Drawing.Size(34, 13)
        Me.lblStrike.TabIndex = 64
        Me.lblStrike.Text = "&Stri&ke"
        '
        'comboStrike
        '
        Me.comboStrike.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboStrike.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboStrike.FormattingEnabled = True
        Me.comboStrike.Location = New System.Drawing.Point(322, 25)
        Me.comboStrike.Name = "comboStrike"
        Me.comboStrike.Size = New System.Drawing.Size(85, 21)
        Me.comboStrike.Sorted = True
        Me.comboStrike.TabIndex = 65
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(251, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "&Expiry"
        '
        'comboExpiry
        '
        Me.comboExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboExpiry.FormattingEnabled = True
        Me.comboExpiry.Location = New System.Drawing.Point(231, 25)
        Me.comboExpiry.Name = "comboExpiry"
        Me.comboExpiry.Size = New System.Drawing.Size(85, 21)
        Me.comboExpiry.Sorted = True
        Me.comboExpiry.TabIndex = 63
        '
        'comboExchange
        '
        Me.comboExchange.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboExchange.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboExchange.FormattingEnabled = True
        Me.comboExchange.Items.AddRange(New Object() {"BSE", "NSE"})
        Me.comboExchange.Location = New System.Drawing.Point(34, 25)
        Me.comboExchange.Name = "comboExchange"
        Me.comboExchange.Size = New System.Drawing.Size(67, 21)
        Me.comboExchange.Sorted = True
        Me.comboExchange.TabIndex = 59
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.Location = New System.Drawing.Point(36, 9)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(55, 13)
        Me.lblExchange.TabIndex = 58
        Me.lblExchange.Text = "&Exchange"
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(142, 9)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 60
        Me.lblSymbol.Text = "&Symbol"
        '
        'comboSymbol
        '
        Me.comboSymbol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboSymbol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboSymbol.FormattingEnabled = True
        Me.comboSymbol.Location = New System.Drawing.Point(107, 25)
        Me.comboSymbol.Name = "comboSymbol"
        Me.comboSymbol.Size = New System.Drawing.Size(121, 21)
        Me.comboSymbol.Sorted = True
        Me.comboSymbol.TabIndex = 61
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(533, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "LTP"
        '
        'lblLTP
        '
        Me.lblLTP.AutoSize = True
        Me.lblLTP.Location = New System.Drawing.Point(547, 28)
        Me.lblLTP.Name = "lblLTP"
        Me.lblLTP.Size = New System.Drawing.Size(13, 13)
        Me.lblLTP.TabIndex = 69
        Me.lblLTP.Text = "0"
        '
        'frmStockWatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(581, 58)
        Me.Controls.Add(Me.lblLTP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.comboOpt)
        Me.Controls.Add(Me.lblOpt)
        Me.Controls.Add(Me.lblStrike)
        Me.Controls.Add(Me.comboStrike)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.comboExpiry)
        Me.Controls.Add(Me.comboExchange)
        Me.Controls.Add(Me.lblExchange)
        Me.Controls.Add(Me.lblSymbol)
        Me.Controls.Add(Me.comboSymbol)
        Me.Name = "frmStockWatch"
        Me.Text = "frmStockWatch"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents comboOpt As System.Windows.Forms.ComboBox
    Friend WithEvents lblOpt As System.Windows.Forms.Label
    Friend WithEvents lblStrike As System.Windows.Forms.Label
    Friend WithEvents comboStrike As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comboExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents comboExchange As System.Windows.Forms.ComboBox
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents comboSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLTP As System.Windows.Forms.Label
End Class
