<Collection("Program")>
Public Class IntradayTests
    Private Function TodayQty(ByVal dealer As String, ByVal key As String) As Object
        Return PositionQty(ePosTable.eToday, dealer, key)
    End Function

    <Fact>
    Public Sub StartPostsEachReaderFamilysTradesToTheirDealers()
        StartIntraday()
        Dim main As frmMDI = ProgramHost.Start()
        Assert.Equal(10L, TodayQty("TNCM", "1,2885"))
        Assert.Equal(50L, TodayQty("TNFO", "2,35001"))
        Assert.Equal(-2L, TodayQty("TNCD", "3,1001"))
        Assert.Equal(-100L, TodayQty("TINH", "2,35001"))
        Assert.Equal(4L, TodayQty("TBCM", "4,500325"))
        Assert.Equal(3L, TodayQty("TBFO", "5,800001"))
        Assert.Equal(-2L, TodayQty("TBCD", "6,900001"))
        ' recorded for the trade trail, and the reader's status shown
        Assert.Equal(1, tableTrades.Select("TradeNo = 2001 AND Dealer = 'TNFO'").Length)
        Assert.True(OnUI(Function() main.StatusLableNFO.Visible And main.StatusLableNCM.Text.StartsWith("NCM")))
        Assert.True(doneIntraday)
        Assert.Contains("2,1," & TradeFile("NFO"), IO.File.ReadAllText(IO.Path.Combine(globApplicationPath, "IntradayPaths.txt")))
    End Sub

    <Fact>
    Public Sub AppendedTradeIsPostedOnceAndStopPauses()
        StartIntraday()
        Dim file As String = TradeFile("NFO")
        IO.File.AppendAllText(file, NFOLine(2002, "TAPP", "NIFTY", 2, 20, 20200) & vbCrLf & NFOLine(2001, "TAPP", "NIFTY", 1, 50, 20150) & vbCrLf)
        Assert.True(WaitFor(Function() TodayQty("TAPP", "2,35001") IsNot Nothing))
        Threading.Thread.Sleep(500)
        Assert.Equal(-20L, TodayQty("TAPP", "2,35001"))
        ' Stop pauses the readers; Start resumes them
        OnUI(Sub() Forms.frmIntraday.buttonStartStop.PerformClick())
        Assert.False(doneIntraday)
        IO.File.AppendAllText(file, NFOLine(2003, "TAPP", "NIFTY", 1, 5, 20210) & vbCrLf)
        Threading.Thread.Sleep(1500)
        Assert.Equal(-20L, TodayQty("TAPP", "2,35001"))
        OnUI(Sub() Forms.frmIntraday.buttonStartStop.PerformClick())
        Assert.True(WaitFor(Function() TodayQty("TAPP", "2,35001") = -15L))
    End Sub

    <Fact>
    Public Sub TechExcelLayoutPosts()
        StartIntraday()
        Dim file As String = IO.Path.Combine(globApplicationPath, "trades", "TECH.txt")
        ' trade 2, transaction line 8, relation 10, pro 11, quantity 5, price in paise 6, side 7,
        ' time in seconds 17, symbol 26, series 27
        IO.File.WriteAllText(file, Line(29, ",", 2, 8001, 5, 6, 6, 251500, 7, 1, 8, 1, 10, "TTECH", 11, 2, 17, 1514365200, 26, "RELIANCE", 27, "EQ") & vbCrLf)
        OnUI(Function() New notisNFO(eSegment.eNCM, file, eLiveFileSource.eNotisTechExcel))
        Assert.Equal(6L, TodayQty("TTECH", "1,2885"))
    End Sub

    <Fact>
    Public Sub FeedTickMovesSubscribedPriceAndMTM()
        StartIntraday()
        Dim fut As security = secHash("2,35001")
        Assert.True(fut.isSubscribed)
        Dim p As clsPortfolio = CType(dealerHash("TNFO"), clsDealer).Portfolio(ePosTable.eNet, eSegment.eNFO, "NIFTY")
        FeedServer.StandardInput.WriteLine("2,35001,2060000")
        FeedServer.StandardInput.Flush()
        Assert.True(WaitFor(Function() fut.Price = 2060000))
        Dim pos As position = p.positionsHash("2,35001")
        Assert.Equal(pos.NetQty * 20600 + pos.NetValue, pos.MTMGain, 4)
        Assert.True(WaitFor(Function() Math.Abs(p.MTM - pos.MTMGain) < 0.0001))
    End Sub
End Class
