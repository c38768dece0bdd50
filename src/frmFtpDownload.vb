' Builds an FTP address from three text boxes and downloads that file into the current working
' directory under its bare name. It then opens the downloaded file as a shell folder and copies
' its items into the directory that holds it.
Imports System.Net
Imports System.IO

Public Class frmFtpDownload
    Private Sub butDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDownload.Click
        Dim strSite As String
        Dim strFolder As String
        Dim strFtpFile As String
        Dim strFtpUrl As String

        strSite = txtFtpSite.Text
        strFolder = txtFtpFolder.Text
        strFtpFile = txtFtpFile.Text
        strFtpUrl = "ftp://" & strSite & "/" & strFolder & "/" & strFtpFile

        Dim wc As New WebClient
        wc.Credentials = New NetworkCredential("FTP_USER", "FTP_PASSWORD")
        ' The relative target name resolves against the current directory, so the later full paths
        ' point at this same copy.
        wc.DownloadFile(strFtpUrl, strFtpFile)

        ' The downloaded file is extracted beside it.
        If File.Exists(strFtpFile) Then
            Dim objShell As New Shell32.ShellClass
            Dim objFolder As Shell32.Folder = objShell.NameSpace(Path.GetFullPath(strFtpFile))
            Dim objFolderTo As Shell32.Folder = objShell.NameSpace(Path.GetDirectoryName(Path.GetFullPath(strFtpFile)))
            ' Retrieve Items collection
            Dim colItems As Shell32.FolderItems = objFolder.Items()
            ' Copy all items
            objFolderTo.CopyHere(colItems, 20)
        End If
    End Sub
End Class
