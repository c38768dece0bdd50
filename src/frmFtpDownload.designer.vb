<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFtpDownload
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFtpSite = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFtpFolder = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFtpFile = New System.Windows.Forms.TextBox
        Me.butDownload = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Site"
        '
        'txtFtpSite
        '
        Me.txtFtpSite.Location = New System.Drawing.Point(72, 6)
        Me.txtFtpSite.Name = "txtFtpSite"
        Me.txtFtpSite.Size = New System.Drawing.Size(200, 20)
        Me.txtFtpSite.TabIndex = 1
        Me.txtFtpSite.Text = "ftp.connect2nse.com"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Folder"
        '
        'txtFtpFolder
        '
        Me.txtFtpFolder.Location = New System.Drawing.Point(72, 35)
        Me.txtFtpFolder.Name = "txtFtpFolder"
        Me.txtFtpFolder.Size = New System.Drawing.Size(200, 20)
        Me.txtFtpFolder.TabIndex = 3
        Me.txtFtpFolder.Text = "faoftp/faocommon"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "File"
        '
        'txtFtpFile
        '
        Me.txtFtpFile.Location = New System.Drawing.Point(72, 66)
        Me.txtFtpFile.Name = "txtFtpFile"
        Me.txtFtpFile.Size = New System.Drawing.Size(200, 20)
        Me.txtFtpFile.TabIndex = 5
        Me.txtFtpFile.Text = "contract.gz"
        '
        'butDownload
        '
        Me.butDownload.Location = New System.Drawing.Point(72, 107)
        Me.butDownload.Name = "butDownload"
        Me.butDownload.Size = New System.Drawing.Size(75, 23)
        Me.butDownload.TabIndex = 6
        Me.butDownload.Text = "Download"
        Me.butDownload.UseVisualStyleBackColor = True
        '
        'frmFtpDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.butDownload)
        Me.Controls.Add(Me.txtFtpFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFtpFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFtpSite)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmFtpDownload"
        Me.Text = "frmFtpDownload"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFtpSite As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFtpFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFtpFile As System.Windows.Forms.TextBox
    Friend WithEvents butDownload As System.Windows.Forms.Button
End Class
