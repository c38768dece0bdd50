<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScreenToExchange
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
        Me.dtpExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.butDateToSeconds = New System.Windows.Forms.Button()
        Me.butSecondsToDate = New System.Windows.Forms.Button()
        Me.txtSeconds = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'dtpExpiryDate
        '
        Me.dtpExpiryDate.Location = New System.Drawing.Point(12, 47)
        Me.dtpExpiryDate.Name = "dtpExpiryDate"
        Me.dtpExpiryDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpExpiryDate.TabIndex = 0
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Location = New System.Drawing.Point(12, 12)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpStartDate.TabIndex = 2
        '
        'butDateToSeconds
        '
        Me.butDateToSeconds.Location = New System.Drawing.Point(238, 48)
        Me.butDateToSeconds.Name = "butDateToSeconds"
        Me.butDateToSeconds.Size = New System.Drawing.Size(100, 23)
        Me.butDateToSeconds.TabIndex = 3
        Me.butDateToSeconds.Text = "Date To Seconds"
        Me.butDateToSeconds.UseVisualStyleBackColor = True
        '
        'butSecondsToDate
        '
        Me.butSecondsToDate.Location = New System.Drawing.Point(238, 113)
        Me.butSecondsToDate.Name = "butSecondsToDate"
        Me.butSecondsToDate.Size = New System.Drawing.Size(100, 23)
        Me.butSecondsToDate.TabIndex = 4
        Me.butSecondsToDate.Text = "Seconds To Date"
        Me.butSecondsToDate.UseVisualStyleBackColor = True
        '
        'txtSeconds
        '
        Me.txtSeconds.Location = New System.Drawing.Point(12, 113)
        Me.txtSeconds.Name = "txtSeconds"
        Me.txtSeconds.Size = New System.Drawing.Size(200, 20)
        Me.txtSeconds.TabIndex = 5
        '
        'frmScreenToExchange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 273)
        Me.Controls.Add(Me.txtSeconds)
        Me.Controls.Add(Me.butSecondsToDate)
        Me.Controls.Add(Me.butDateToSeconds)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.dtpExpiryDate)
        Me.Name = "frmScreenToExchange"
        Me.Text = "frmScreenToExchange"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents butDateToSeconds As System.Windows.Forms.Button
    Friend WithEvents butSecondsToDate As System.Windows.Forms.Button
    Friend WithEvents txtSeconds As System.Windows.Forms.TextBox
End Class
