Imports System.Threading

''' <summary>
''' Starts the program as RMS.exe does, through My.Application, on a thread of its own, once for
''' the whole test run, and runs the tests' steps on that UI thread. Message boxes the program
''' shows are answered with their default button and their text kept in Messages.
''' </summary>
Public Module ProgramHost
    Private uiThread As Thread
    Private mainWindow As frmMDI
    Private bodDone As Boolean
    Public Messages As New List(Of String)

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
                    For Each f As Form In OpenForms()
                        If TypeOf f Is frmMDI AndAlso f.IsHandleCreated AndAlso f.Visible Then mainWindow = f
                    Next
                End While
                Assert.NotNull(mainWindow)
                Dim closer As New Thread(AddressOf CloseMessageBoxes)
                closer.IsBackground = True
                closer.Start()
            End If
            Return mainWindow
        End SyncLock
    End Function
    Private Function OpenForms() As List(Of Form)
        Try
            Return Application.OpenForms.Cast(Of Form).ToList
        Catch ex As InvalidOperationException
            Return New List(Of Form)
        End Try
    End Function
    Private Sub CloseMessageBoxes()
        While True
            Thread.Sleep(50)
            For Each f As Form In OpenForms()
                If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then
                    Dim text As Object = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
                    SyncLock Messages
                        Messages.Add(f.Text & ": " & CStr(text))
                    End SyncLock
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                End If
            Next
        End While
    End Sub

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

    Public Function DataFile(ByVal name As String) As String
        Return IO.Path.Combine(Application.StartupPath, "data", name)
    End Function

    ''' <summary>
    ''' The day's BOD, run once from the main window's menu with the files in data/: NCM, NFO and
    ''' NCD contracts, bhavcopies, the AEL file, and back-office files in two CSV layouts and an
    ''' .xlsx.
    ''' </summary>
    Public Sub RunBOD()
        Dim main As frmMDI = Start()
        SyncLock GetType(ProgramHost)
            If bodDone Then Exit Sub
            bodDone = True
            IO.File.Delete(IO.Path.Combine(globApplicationPath, "BodPaths.txt"))
            OnUI(Sub()
                     main.menuBOD.PerformClick()
                     With Forms.frmBOD
                         .chkNCM.Checked = True
                         .chkNFO.Checked = True
                         .chkNCD.Checked = True
                         .chkBCM.Checked = False
                         .chkBFO.Checked = False
                         .chkBCD.Checked = False
                         .txtContractNCM.Text = DataFile("security.txt")
                         .txtContractNFO.Text = DataFile("contract.txt")
                         .txtContractNCD.Text = DataFile("cd_contract.txt")
                         .txtBhavcopyNCM.Text = DataFile("cmbhav.csv")
                         .txtBhavcopyNFO.Text = DataFile("fobhav.csv")
                         .txtBhavcopyNCD_FUT.Text = DataFile("cdfobhav.csv")
                         .txtBhavcopyNCD_OPT.Text = DataFile("cdopbhav.csv")
                         .txtAelNFO.Text = DataFile("ael.csv")
                         .txtBackofficeNCM.Text = DataFile("CAP.csv")
                         .txtBackofficeNFO.Text = DataFile("FO.xlsx")
                         .txtBackofficeNCD.Text = DataFile("CDS.csv")
                         .buttonLoad.PerformClick()
                     End With
                 End Sub)
        End SyncLock
    End Sub
End Module
