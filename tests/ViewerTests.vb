''' <summary>
''' Checks the screens that show the BOD's contract tables and the tools that need no BOD. Each test
''' opens its screen from the main menu inside OnUI, fills its fields and clicks, then reads the
''' resulting grid or labels. Stock Watch refreshes its lists only when a box loses focus, so that
''' test raises OnLostFocus by reflection. The FTP test serves a gzip file from a local pyftpdlib
''' server and points the working directory at a scratch folder. It restores the directory and stops
''' the server in a Finally block, even when an assert fails.
''' </summary>
<Collection("Program")>
Public Class ViewerTests
    ''' <summary>
    ''' Reads one named column as strings in the grid's row order, so callers whose order is not
    ''' fixed sort the result first.
    ''' </summary>
    Private Shared Function Column(ByVal g As DataGridView, ByVal name As String) As List(Of String)
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(name).Value)).ToList
    End Function

    <Fact>
    Public Sub ContractFuturesExpiryAndSpreadViewsFilterTheBODTables()
        Dim main As frmMDI = ProgramHost.Start()
        RunBOD()
        OnUI(Sub()
                 main.menuContracts.PerformClick()
                 With Forms.frmContracts
                     ' Edit with no contract picked yet does nothing
                     .buttonEdit.PerformClick()
                     .ComboBox1.Text = "NIFTY"
                     .Button1.PerformClick()
                     ' The symbol filter leaves only the three NIFTY contracts of the data files.
                     Assert.Equal({"NIFTY", "NIFTY", "NIFTY"}, Column(.DataGridView1, "Symbol"))
                     ' a contract's close, edited on the screen, reaches its security
                     .DataGridView1.CurrentCell = .DataGridView1.Rows(1).Cells("Symbol")
                     Dim sec As security = secHash("2," & .DataGridView1.CurrentRow.Cells("Token").Value)
                     ' Picking a row fills numClose with the stored close divided by
                     ' PriceMultiplierBcast, so the screen shows rupees.
                     Assert.Equal(CDec(sec.Close / sec.PriceMultiplierBcast), .numClose.Value)
                     .numClose.Value = 361.25
                     .buttonEdit.PerformClick()
                     ' The edit writes back through the same multiplier: 361.25 × 100 = 36125.
                     Assert.Equal(36125L, sec.Close)
                     ' a BSE currency option's strike, in rupees
                     .ComboBox1.Text = "USDINR"
                     .Button1.PerformClick()
                     .DataGridView1.CurrentCell = .DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Token").Value = 900002).Cells("Symbol")
                     ' The strike label shows the BSE currency option's strike in rupees.
                     Assert.Equal("83.5", .lblSStrike.Text)
                     .Close()
                 End With
                 main.menuFutures.PerformClick()
                 With Forms.frmFutures
                     .comboSymbol.Text = "NIFTY"
                     .buttonView.PerformClick()
                     ' The single NIFTY row's M1 cell holds 35001, the same future the live-margin
                     ' test picks by its expiry.
                     Assert.Equal({"35001"}, Column(.DataGridView1, "M1"))
                     .Close()
                 End With
                 main.menuExpiry.PerformClick()
                 With Forms.frmExpiry
                     .comboSymbol.Text = "USDINR"
                     .buttonView.PerformClick()
                     ' USDINR appears under segments 3 and 6. The values are sorted because the
                     ' grid's row order is not fixed.
                     Assert.Equal({"3", "6"}, Column(.DataGridView1, "Segment").OrderBy(Function(x) x))
                     .Close()
                 End With
                 main.menuSpreadCharges.PerformClick()
                 With Forms.frmSpreadCharges
                     .buttonView.PerformClick()
                     Assert.Equal({"NIFTY"}, Column(.DataGridView1, "Symbol"))
                     ' The second expiry is shown as a yyyyMMdd string.
                     Assert.Equal({"20280224"}, Column(.DataGridView1, "Expiry2"))
                     .Close()
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub StockWatchShowsEachPickedContractsPrice()
        Dim main As frmMDI = ProgramHost.Start()
        RunBOD()
        OnUI(Sub()
                 main.menuStockWatch.PerformClick()
                 With Forms.frmStockWatch
                     ' Setting Text from code gives no focus change, so the leave handlers that
                     ' fill the next list are raised by calling OnLostFocus directly.
                     Dim leave = GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                     .comboExchange.Text = "NSE"
                     leave.Invoke(.comboExchange, {EventArgs.Empty})
                     ' one symbol, then another: each with its first series listed and its price in rupees
                     For Each symbol As String In {"RELIANCE", "TCS"}
                         .comboSymbol.Text = symbol
                         For Each c As ComboBox In {.comboSymbol, .comboExpiry, .comboStrike}
                             leave.Invoke(c, {EventArgs.Empty})
                         Next
                         ' The key is segment 1, the symbol and the series the screen picked, so
                         ' it finds the contract whose price the label shows.
                         Dim sec As security = secHash("1," & symbol & "," & .comboOpt.Text)
                         Assert.True(sec.Price > 0)
                         Assert.Equal(CStr(sec.Price / 100), .lblLTP.Text)
                     Next
                     ' an expiry typed as a date, then a strike that matches nothing, list no series
                     .comboExpiry.Text = "27-Jan-2028"
                     leave.Invoke(.comboExpiry, {EventArgs.Empty})
                     leave.Invoke(.comboStrike, {EventArgs.Empty})
                     Assert.Equal(0, .comboOpt.Items.Count)
                     ' An expiry of 0 with a blank strike lists one series, while a typed date
                     ' does not match.
                     .comboExpiry.Text = "0"
                     leave.Invoke(.comboExpiry, {EventArgs.Empty})
                     leave.Invoke(.comboStrike, {EventArgs.Empty})
                     Assert.Equal(1, .comboOpt.Items.Count)
                     ' A strike of 5 leaves the same symbol and expiry with no series.
                     .comboStrike.Text = "5"
                     leave.Invoke(.comboStrike, {EventArgs.Empty})
                     Assert.Equal(0, .comboOpt.Items.Count)
                     .Close()
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub DateAndExchangeSecondsConvertBothWays()
        Dim main As frmMDI = ProgramHost.Start()
        OnUI(Sub()
                 main.menuScreenToExchange.PerformClick()
                 With Forms.frmScreenToExchange
                     .dtpExpiryDate.Value = #1/27/2028#
                     .butDateToSeconds.PerformClick()
                     ' Midnight of the expiry date is 1517011200 seconds. The seconds 1517063400
                     ' are 52200 more, which is 14 h 30 min, so converting them back gives 2:30
                     ' PM.
                     Assert.Equal("1517011200", .txtSeconds.Text)
                     .txtSeconds.Text = "1517063400"
                     .butSecondsToDate.PerformClick()
                     Assert.Equal(#1/27/2028 2:30:00 PM#, .dtpExpiryDate.Value)
                     .Close()
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub FtpDownloadFetchesAndExtractsAndAFailedOneExtractsNothing()
        Dim main As frmMDI = ProgramHost.Start()
        Dim root As String = IO.Path.Combine(globApplicationPath, "ftp")
        Dim work As String = IO.Path.Combine(globApplicationPath, "ftpwork")
        For Each d As String In {root, work}
            If IO.Directory.Exists(d) Then IO.Directory.Delete(d, True)
        Next
        IO.Directory.CreateDirectory(IO.Path.Combine(root, "faoftp", "faocommon"))
        IO.Directory.CreateDirectory(work)
        ' The gzip holds one line, so the extracted file can be compared whole.
        Using gz As New IO.Compression.GZipStream(IO.File.Create(IO.Path.Combine(root, "faoftp", "faocommon", "contract.gz")), IO.Compression.CompressionMode.Compress),
              w As New IO.StreamWriter(gz)
            w.Write("NSEFO|100|" & vbLf)
        End Using
        Dim server As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2121 -u FTP_USER -P FTP_PASSWORD -d " & root) With {
            .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        Dim cwd As String = Environment.CurrentDirectory
        Try
            ' Waits up to ten seconds until the server accepts a connection, so the download does
            ' not race its start-up.
            Assert.True(WaitFor(Function()
                                    Try
                                        Using c As New Net.Sockets.TcpClient("127.0.0.1", 2121)
                                            Return True
                                        End Using
                                    Catch ex As Net.Sockets.SocketException
                                        Return False
                                    End Try
                                End Function))
            ' The download and extraction write to the current directory, so it is set to the
            ' scratch folder here and put back in Finally.
            Environment.CurrentDirectory = work
            OnUI(Sub()
                     main.menuFtpDownload.PerformClick()
                     With Forms.frmFtpDownload
                         .txtFtpSite.Text = "127.0.0.1:2121"
                         .txtFtpFolder.Text = "faoftp/faocommon"
                         .txtFtpFile.Text = "contract.gz"
                         .butDownload.PerformClick()
                     End With
                 End Sub)
            ' The extracted file takes the download's name without ".gz".
            Assert.Equal("NSEFO|100|" & vbLf, IO.File.ReadAllText(IO.Path.Combine(work, "contract")))
            ' no such file: the download throws and nothing is extracted
            Assert.ThrowsAny(Of Exception)(Sub() OnUI(Sub()
                                                           Forms.frmFtpDownload.txtFtpFile.Text = "nosuch.gz"
                                                           Forms.frmFtpDownload.butDownload.PerformClick()
                                                       End Sub))
            Assert.False(IO.File.Exists(IO.Path.Combine(work, "nosuch")))
            OnUI(Sub() Forms.frmFtpDownload.Close())
        Finally
            Environment.CurrentDirectory = cwd
            ' Killed in Finally, so the server never outlives a failed assert.
            server.Kill()
        End Try
    End Sub
End Class
