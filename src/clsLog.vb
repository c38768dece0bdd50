''' <summary>
''' The program's log: one line per message, with its time and category, appended to the day's
''' log file in the program's folder.
''' </summary>
Public Class clsLog
    Private logfile As String

    Sub New(ByVal file As String)
        logfile = file
    End Sub
    Public Sub Log(ByVal category As eLogCategory, ByVal message As String)
        SyncLock Me
            Try
                System.IO.File.AppendAllText(logfile, Format(Now, "HH:mm:ss.fff") & "," & category.ToString & "," & message & vbCrLf)
            Catch ex As Exception
                Console.WriteLine(message)
            End Try
        End SyncLock
    End Sub
End Class
