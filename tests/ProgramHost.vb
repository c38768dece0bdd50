Imports System.Threading

''' <summary>
''' Starts the program as RMS.exe does, through My.Application, on a thread of its own, once for
''' the whole test run, and runs the tests' steps on that UI thread.
''' </summary>
Public Module ProgramHost
    Private uiThread As Thread
    Private mainWindow As frmMDI

    Public Function Start() As frmMDI
        SyncLock GetType(ProgramHost)
            If uiThread Is Nothing Then
                uiThread = New Thread(Sub() Global.RMS.My.MyProject.Application.Run(New String() {}))
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.IsBackground = True
                uiThread.Start()
                Dim until As Date = Now.AddSeconds(60)
                While mainWindow Is Nothing And Now < until
                    Thread.Sleep(100)
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                        If TypeOf f Is frmMDI AndAlso f.IsHandleCreated AndAlso f.Visible Then mainWindow = f
                    Next
                End While
                Assert.NotNull(mainWindow)
            End If
            Return mainWindow
        End SyncLock
    End Function

    ''' <summary>
    ''' The program's default form instances, as its own code reaches them on the UI thread.
    ''' </summary>
    Friend ReadOnly Property Forms As Global.RMS.My.MyProject.MyForms
        Get
            Return Global.RMS.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Runs a step on the program's UI thread, where its default form instances live.
    ''' </summary>
    Public Function OnUI(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Start().Invoke(f), T)
    End Function
    Public Sub OnUI(ByVal a As Action)
        Start().Invoke(a)
    End Sub
End Module
