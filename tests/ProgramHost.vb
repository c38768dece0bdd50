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
                ' yesterday's dealer map: G1A and G1B trade for G1, G1 and G2 for the desk DESK,
                ' MAPFROM for MAPTO
                IO.File.WriteAllLines(IO.Path.Combine(Application.StartupPath, "Dealers.txt"), {"G1A,G1", "G1B,G1", "G1,DESK", "G2,DESK", "MAPFROM,MAPTO"})
                ' yesterday's limits: RULEDLR's NIFTY MTM at -1000; no alerts yet
                Dim limits As String = "Dealer,Symbol,MTMCheck,MTM,ExposureCheck,Exposure,MarginCheck,Margin"
                For Each limit As String In {"Equity", "Future", "Strike", "DN", "Gamma", "Theta", "Vega", "Rho"}
                    limits &= "," & limit & "Check," & limit & "Long," & limit & "Short"
                Next
                IO.File.WriteAllLines(IO.Path.Combine(Application.StartupPath, "RMS.txt"),
                                      {limits & ",SymbolCheck,SymbolAllow,SymbolBlock", "RULEDLR,NIFTY,True,-1000" & String.Concat(Enumerable.Repeat(",False,0", 2)) & String.Concat(Enumerable.Repeat(",False,0,0", 8)) & ",False,,"})
                IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Alerts.txt"))
                IO.File.WriteAllText(IO.Path.Combine(Application.StartupPath, "SCENARIO.txt"), "2,-2,4,-4" & vbCrLf)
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
                ' the window shows before its Load ends; a call on its thread runs once Load is done
                mainWindow.Invoke(New MethodInvoker(Sub()
                                                    End Sub))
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
                    Dim box As Form = f
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        If box.AcceptButton IsNot Nothing Then box.AcceptButton.PerformClick() Else box.Close()
                                                    End Sub))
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
    ''' The day's BOD, run once from the main window's menu with the files in data/: contracts of
    ''' all six segments, NCM, NFO and NCD bhavcopies, the AEL file, the NFO SPAN file (margins
    ''' by the SPAN calculator's stand-in), the BFO bhavcopy, back-office files in two CSV layouts
    ''' and an .xlsx, and an intraday_contracts.txt of one NFO contract.
    ''' </summary>
    Public Sub RunBOD()
        Dim main As frmMDI = Start()
        SyncLock GetType(ProgramHost)
            If bodDone Then Exit Sub
            bodDone = True
            IO.File.Delete(IO.Path.Combine(globApplicationPath, "BodPaths.txt"))
            IO.File.WriteAllText(IO.Path.Combine(globApplicationPath, "intraday_contracts.txt"),
                                 "41007|26000|OPTIDX|NIFTY||1517063400|2100000|CE" & String.Concat(Enumerable.Repeat("|0", 22)) & "|50|5|1|0|NIFTY" & vbCrLf)
            SetSetting("SpanExe", IO.Path.Combine(Application.StartupPath, "SpanIt.exe"))
            OnUI(Sub()
                     main.menuBOD.PerformClick()
                     With Forms.frmBOD
                         .chkNCM.Checked = True
                         .chkNFO.Checked = True
                         .chkNCD.Checked = True
                         .txtContractBCM.Text = DataFile("SCRIP.TXT")
                         .txtContractBFO.Text = DataFile("EQD_CO.csv")
                         .txtContractBCD.Text = DataFile("BFX_CO.csv")
                         .txtContractNCM.Text = DataFile("security.txt")
                         .txtContractNFO.Text = DataFile("contract.txt")
                         .txtContractNCD.Text = DataFile("cd_contract.txt")
                         .txtBhavcopyNCM.Text = DataFile("cmbhav.csv")
                         .txtBhavcopyNFO.Text = DataFile("fobhav.csv")
                         .txtBhavcopyBFO.Text = DataFile("bfobhav.csv")
                         .txtBhavcopyNCD_FUT.Text = DataFile("cdfobhav.csv")
                         .txtBhavcopyNCD_OPT.Text = DataFile("cdopbhav.csv")
                         .txtAelNFO.Text = DataFile("ael.csv")
                         .txtSpanNFO.Text = DataFile("nsccl.spn")
                         .txtBackofficeNCM.Text = DataFile("CAP.csv")
                         .txtBackofficeNFO.Text = DataFile("FO.xlsx")
                         .txtBackofficeNCD.Text = DataFile("CDS.csv")
                         .buttonLoad.PerformClick()
                     End With
                 End Sub)
        End SyncLock
    End Sub

    Private configText As String
    ''' <summary>
    ''' Sets one of the program's settings as a user does, in the running program's configuration
    ''' file in RMS.exe.config's layout, and has the program read its settings anew.
    ''' </summary>
    Public Sub SetSetting(ByVal name As String, ByVal value As String)
        Dim file As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        If configText Is Nothing Then configText = IO.File.ReadAllText(file)
        Dim config As XDocument = XDocument.Load(file)
        Dim program As XDocument = XDocument.Load(IO.Path.Combine(Application.StartupPath, "RMS.exe.config"))
        If config.Root.<configSections>.Count = 0 Then config.Root.AddFirst(program.Root.<configSections>)
        If config.Root.<applicationSettings>.Count = 0 Then config.Root.Add(program.Root.<applicationSettings>)
        config.Root.<applicationSettings>.<RMS.My.MySettings>.<setting>.Single(Function(x) x.@name = name).<value>.Single.Value = value
        config.Save(file)
        Configuration.ConfigurationManager.RefreshSection("applicationSettings/RMS.My.MySettings")
        Global.RMS.My.MySettings.Default.Reload()
    End Sub

    Private intradayStarted As Boolean
    Public FeedServer As Process
    ''' <summary>
    ''' One live trade file per reader family, in a folder of its own, each starting with one trade.
    ''' </summary>
    Public TradeFile As New Dictionary(Of String, String)

    ''' <summary>
    ''' A line of n fields, "0" but for the given index, value pairs.
    ''' </summary>
    Public Function Line(ByVal n As Integer, ByVal sep As String, ByVal ParamArray indexValue() As Object) As String
        Dim f(n - 1) As String
        For i As Integer = 0 To n - 1
            f(i) = "0"
        Next
        For i As Integer = 0 To indexValue.Length - 1 Step 2
            f(indexValue(i)) = CStr(indexValue(i + 1))
        Next
        Return String.Join(sep, f)
    End Function
    Public Function NCMLine(ByVal tradeNo As Long, ByVal relation As String, ByVal side As Integer, ByVal qty As Long, ByVal price As Double) As String
        Return Line(27, ",", 0, tradeNo, 2, "RELIANCE", 3, "EQ", 8, relation, 10, side, 11, qty, 12, price, 13, 2, 14, "", 19, "27-Dec-2027 09:15:00", 21, 1)
    End Function
    Public Function NFOLine(ByVal tradeNo As Long, ByVal relation As String, ByVal symbol As String, ByVal side As Integer, ByVal qty As Long, ByVal price As Double) As String
        Return Line(27, ",", 0, tradeNo, 3, symbol, 4, "27-Jan-2028", 5, 0, 6, "XX", 11, relation, 13, side, 14, qty, 15, price, 16, 2, 17, "", _
                    21, "27-Dec-2027 09:16:00", 23, 1)
    End Function

    ''' <summary>
    ''' Starts the feed stand-in, then frmIntraday's Start from the menu with a trade file for the
    ''' NOTIS CM, FO and CD readers, the in-house FO reader and the BSE CM, FO and CD readers.
    ''' </summary>
    Public Sub StartIntraday()
        RunBOD()
        Dim main As frmMDI = Start()
        SyncLock GetType(ProgramHost)
            If intradayStarted Then Exit Sub
            intradayStarted = True
            FeedServer = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(Application.StartupPath, "FeedServer.exe")) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            FeedServer.StandardOutput.ReadLine()
            Dim folder As String = IO.Path.Combine(globApplicationPath, "trades")
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
            IO.Directory.CreateDirectory(folder)
            Dim lines As New Dictionary(Of String, String) From {
                {"NCM", NCMLine(1001, "TNCM", 1, 10, 2510.5)},
                {"NFO", NFOLine(2001, "TNFO", "NIFTY", 1, 50, 20150)},
                {"NCD", NFOLine(3001, "TNCD", "USDINR", 2, 2, 83.25)},
                {"INH", Line(34, ",", 5, 1, 6, 4001, 9, "09:17:00", 10, "NSEFO", 12, "NIFTY", 13, "27-Jan-2028", 15, 2, 17, 100, 19, 20160, 20, 0, 22, "OWN", 26, "XX", 29, "TINH")},
                {"BCM", Line(23, "|", 2, 500325, 3, "RELIANCE", 4, 251000, 5, 4, 8, "09:18:00", 9, "27-Dec-2027", 11, 1, 13, "B", 14, 5001, 15, "D", 17, "A", 21, "TBCM")},
                {"BFO", Line(45, ",", 0, 6001, 7, "SENSEX", 8, "27-Jan-2028", 9, 0, 10, "", 14, 71000, 15, 3, 17, "TBFO", 33, 1)},
                {"BCD", Line(45, ",", 0, 7001, 5, "USDINR", 6, "27-Jan-2028", 7, 0, 8, "", 12, 83.3, 14, 2, 19, "TBCD", 32, 0, 33, 7)}}
            For Each kv In lines
                TradeFile(kv.Key) = IO.Path.Combine(folder, kv.Key & ".txt")
                IO.File.WriteAllText(TradeFile(kv.Key), kv.Value & vbCrLf)
            Next
            OnUI(Sub()
                     main.menuIntraday.PerformClick()
                     With Forms.frmIntraday
                         .txtContractNCM.Text = TradeFile("NCM")
                         .txtContractNFO.Text = TradeFile("NFO")
                         .txtContractNFOInhouse.Text = TradeFile("INH")
                         .txtContractNCD.Text = TradeFile("NCD")
                         .txtContractBCM.Text = TradeFile("BCM")
                         .txtContractBFO.Text = TradeFile("BFO")
                         .txtContractBCD.Text = TradeFile("BCD")
                         .buttonStartStop.PerformClick()
                     End With
                 End Sub)
        End SyncLock
    End Sub

    ''' <summary>
    ''' A dealer's net quantity in a table for the contract of a secHash key, Nothing without a row.
    ''' </summary>
    Public Function PositionQty(ByVal t As ePosTable, ByVal dealer As String, ByVal key As String) As Object
        Dim s As security = secHash(key)
        Dim r As DataRow = tableNetPos(t).Rows.Find(New Object() {dealer, s.Segment, s.Token})
        If r Is Nothing Then Return Nothing
        Return r("NetQty")
    End Function

    ''' <summary>
    ''' Waits up to ten seconds for a condition the program reaches on its own threads.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(10)
        While Not condition() And Now < until
            Thread.Sleep(100)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Closes the program as a user does, with its settings as they were before the tests
    ''' changed them, and stops the feed stand-in.
    ''' </summary>
    Public Sub [Stop]()
        If mainWindow Is Nothing Then Exit Sub
        If configText IsNot Nothing Then IO.File.WriteAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, configText)
        mainWindow.Invoke(New MethodInvoker(AddressOf mainWindow.Close))
        uiThread.Join(10000)
        If FeedServer IsNot Nothing AndAlso Not FeedServer.HasExited Then FeedServer.Kill()
    End Sub
End Module

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramShutdown)
End Class

''' <summary>
''' Closes the program once the tests that share it are done.
''' </summary>
Public Class ProgramShutdown
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ProgramHost.Stop()
    End Sub
End Class
