' Stand-in for the Windows Shell (COM) that the FTP download uses to unpack what it fetched: there
' is no Shell here. A folder is a directory, a .zip archive or a .gz file; copying its items into a
' directory extracts them with System.IO.Compression. Only the members the program calls.
Imports System.IO
Imports System.IO.Compression

Namespace Shell32
    Public Class ShellClass
        Public Function [NameSpace](ByVal vDir As Object) As Folder
            Return New Folder(CStr(vDir))
        End Function
    End Class

    Public Class Folder
        Private ReadOnly path As String
        Friend Sub New(ByVal path As String)
            Me.path = path
        End Sub
        ''' <summary>
        ''' A directory's files, a zip archive's entries, or the one file a .gz holds (its name
        ''' without .gz).
        ''' </summary>
        Public Function Items() As FolderItems
            Dim list As New FolderItems
            If Directory.Exists(path) Then
                For Each f As String In Directory.GetFiles(path)
                    list.Add(New FolderItem With {.Name = IO.Path.GetFileName(f), .Source = f})
                Next
            ElseIf path.EndsWith(".gz", StringComparison.OrdinalIgnoreCase) Then
                list.Add(New FolderItem With {.Name = IO.Path.GetFileNameWithoutExtension(path), .Source = path, .Gzip = True})
            Else
                Using zip As ZipArchive = ZipFile.OpenRead(path)
                    For Each entry As ZipArchiveEntry In zip.Entries.Where(Function(en) Not en.FullName.EndsWith("/"))
                        list.Add(New FolderItem With {.Name = entry.FullName, .Source = path, .Entry = entry.FullName})
                    Next
                End Using
            End If
            Return list
        End Function
        ''' <summary>
        ''' Copies an item, or all of a FolderItems, into this folder, which is created when
        ''' missing; existing files are replaced. The options are the Shell's dialog flags, which
        ''' have no meaning here.
        ''' </summary>
        Public Sub CopyHere(ByVal vItem As Object, Optional ByVal vOptions As Object = Nothing)
            Dim items As IEnumerable(Of FolderItem) = If(TypeOf vItem Is FolderItem, {CType(vItem, FolderItem)}, CType(vItem, FolderItems))
            For Each item As FolderItem In items
                Dim target As String = IO.Path.Combine(path, item.Name)
                Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                If item.Entry IsNot Nothing Then
                    Using zip As ZipArchive = ZipFile.OpenRead(item.Source)
                        zip.GetEntry(item.Entry).ExtractToFile(target, True)
                    End Using
                ElseIf item.Gzip Then
                    Using source As New GZipStream(IO.File.OpenRead(item.Source), CompressionMode.Decompress), destination As FileStream = IO.File.Create(target)
                        source.CopyTo(destination)
                    End Using
                Else
                    IO.File.Copy(item.Source, target, True)
                End If
            Next
        End Sub
    End Class

    Public Class FolderItems
        Inherits List(Of FolderItem)
    End Class

    Public Class FolderItem
        Public Property Name As String
        Friend Source As String
        Friend Entry As String
        Friend Gzip As Boolean
    End Class
End Namespace
