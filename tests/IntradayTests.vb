''' <summary>
''' Tests the live trade readers. StartIntraday runs the readers over each family's trade file, and
''' the tests check positions through TodayQty, keyed by segment number and token. Further tests
''' append, prepend or replace file rows and wait for the asynchronous posting; they also build
''' readers directly with notisNFO for other layouts and send price ticks through the feed process's
''' standard input. Stop and Start on the intraday screen pause and resume posting.
''' </summary>
<Collection("Program")>
Public Class IntradayTests
    ''' <summary>
    ''' Returns Object, so the caller can tell "no position yet" (Nothing) from a zero quantity.
    ''' </summary>
    Private Function TodayQty(ByVal dealer As String, ByVal key As String) As Object
        Return PositionQty(ePosTable.eToday, dealer, key)
    End Function

    <Fact>
    Public Sub StartPostsEachReaderFamilysTradesToTheirDealers()
        StartIntraday()
        Dim main As frmMDI = ProgramHost.Start()
        ' Keys are segment number, comma, token. Here 1, 2 and 3 go with eNCM, eNFO and eNCD, as
        ' the readers built below show.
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
        ' The NFO trade file's path is saved to IntradayPaths.txt behind the prefix "2,1,".
        Assert.Contains("2,1," & TradeFile("NFO"), IO.File.ReadAllText(IO.Path.Combine(globApplicationPath, "IntradayPaths.txt")))
    End Sub

    <Fact>
    Public Sub AppendedTradeIsPostedOnceAndStopPauses()
        StartIntraday()
        Dim file As String = TradeFile("NFO")
        ' 2002 is a new sell of 20. 2001 repeats the number of a trade already read at start, and
        ' must not be posted again.
        IO.File.AppendAllText(file, NFOLine(2002, "TAPP", "NIFTY", 2, 20, 20200) & vbCrLf & NFOLine(2001, "TAPP", "NIFTY", 1, 50, 20150) & vbCrLf)
        Assert.True(WaitFor(Function() TodayQty("TAPP", "2,35001") IsNot Nothing))
        ' The pause gives a wrongly posted 2001 time to show before the −20 check.
        Threading.Thread.Sleep(500)
        Assert.Equal(-20L, TodayQty("TAPP", "2,35001"))
        ' Stop pauses the readers; Start resumes them
        OnUI(Sub() Forms.frmIntraday.buttonStartStop.PerformClick())
        Assert.False(doneIntraday)
        IO.File.AppendAllText(file, NFOLine(2003, "TAPP", "NIFTY", 1, 5, 20210) & vbCrLf)
        ' 1.5 seconds gives a paused reader time to post if it were still running; the quantity
        ' must stay −20.
        Threading.Thread.Sleep(1500)
        Assert.Equal(-20L, TodayQty("TAPP", "2,35001"))
        OnUI(Sub() Forms.frmIntraday.buttonStartStop.PerformClick())
        ' After Start the buy of 5 is posted: −20 + 5 = −15.
        Assert.True(WaitFor(Function() TodayQty("TAPP", "2,35001") = -15L))
    End Sub

    <Fact>
    Public Sub TechExcelLayoutPosts()
        StartIntraday()
        Dim file As String = IO.Path.Combine(globApplicationPath, "trades", "TECH.txt")
        ' trade 2, transaction line 8, relation 10, pro 11, quantity 5, price in paise 6, side 7,
        ' time in seconds 17, symbol 26, series 27
        IO.File.WriteAllText(file, Line(29, ",", 2, 8001, 5, 6, 6, 251500, 7, 1, 8, 1, 10, "TTECH", 11, 2, 17, 1514365200, 26, "RELIANCE", 27, "EQ") & vbCrLf)
        ' The assertion follows at once with no wait, so building the reader posts the file's rows
        ' before it returns.
        OnUI(Function() New notisNFO(eSegment.eNCM, file, eLiveFileSource.eNotisTechExcel))
        ' Quantity 6, buy side 1, on RELIANCE EQ, giving +6 on key 1,2885.
        Assert.Equal(6L, TodayQty("TTECH", "1,2885"))
        ' the currency layout: symbol 23, expiry in seconds 26, strike 27, option type 28
        file = IO.Path.Combine(globApplicationPath, "trades", "TECHCD.txt")
        IO.File.WriteAllText(file, Line(29, ",", 2, 8101, 5, 2, 6, 8330, 7, 1, 8, 1, 10, "TTECHCD", 11, 2, 17, 1514365200, 23, "USDINR", 26, 1517063400, 28, "XX") & vbCrLf)
        OnUI(Function() New notisNFO(eSegment.eNCD, file, eLiveFileSource.eNotisTechExcel))
        ' The USDINR contract is found from symbol and expiry seconds, and the buy of 2 lands on
        ' 3,1001.
        Assert.Equal(2L, TodayQty("TTECHCD", "3,1001"))
    End Sub

    <Fact>
    Public Sub ReadersPassOverABadRowTakeRowsAddedAtTheTopAndRereadAReplacedFile()
        StartIntraday()
        ' in-house: a row of 33 columns is passed over, the row after it is posted
        IO.File.AppendAllText(TradeFile("INH"), Line(33, ",") & vbCrLf & Line(34, ",", 5, 1, 6, 4002, 9, "09:19:00", 10, "NSEFO", 12, "NIFTY", 13, "27-Jan-2028", 15, 1,
                                                                          17, 10, 19, 20160, 20, 0, 22, "OWN", 26, "XX", 29, "TINH2") & vbCrLf)
        Assert.True(WaitFor(Function() TodayQty("TINH2", "2,35001") = 10L))
        ' a newest-first NOTIS file whose new trade comes in at the top
        Dim row = Function(no As Long, qty As Long, time As String) Line(27, ",", 0, no, 3, "NIFTY", 4, "27-Jan-2028", 5, 0, 6, "XX", 11, "TNEW", 13, 1, 14, qty, 15, 20150,
                                                                        16, 2, 17, "", 21, "27-Dec-2027 " & time, 23, 1) & vbCrLf
        Dim file As String = IO.Path.Combine(globApplicationPath, "trades", "NEWEST.txt")
        ' The newest trade is written first: 2402 for 2 above 2401 for 1, giving 3.
        IO.File.WriteAllText(file, row(2402, 2, "09:16:30") & row(2401, 1, "09:16:00"))
        OnUI(Function() New notisNFO(eSegment.eNFO, file, eLiveFileSource.eNOTIS))
        Assert.Equal(3L, TodayQty("TNEW", "2,35001"))
        Dim grown As Byte() = Text.Encoding.ASCII.GetBytes(row(2403, 4, "09:17:00") & IO.File.ReadAllText(file))
        ' FileMode.Open writes from the start without truncating. Since grown is longer than the
        ' old text, the file becomes the new row followed by the old rows.
        Using f As New IO.FileStream(file, IO.FileMode.Open)
            f.Write(grown, 0, grown.Length)
        End Using
        ' Only the prepended row is new, so 3 + 4 = 7. A reread of the old rows would overshoot.
        Assert.True(WaitFor(Function() TodayQty("TNEW", "2,35001") = 7L))
        ' the BSE CM file replaced by a new, shorter one
        IO.File.WriteAllText(TradeFile("BCM"), Line(23, "|", 2, 500325, 3, "RELIANCE", 4, 251000, 5, 2, 8, "09:20:00", 9, "27-Dec-2027", 11, 1, 13, "B", 14, 5002, 15, "D",
                                                    17, "A", 21, "TB2") & vbCrLf)
        ' A shorter replacement file must be read from its start, posting TB2's 2.
        Assert.True(WaitFor(Function() TodayQty("TB2", "4,500325") = 2L))
    End Sub

    <Fact>
    Public Sub FeedTickMovesSubscribedPriceAndMTM()
        StartIntraday()
        Dim fut As security = secHash("2,35001")
        Assert.True(fut.isSubscribed)
        Dim p As clsPortfolio = CType(dealerHash("TNFO"), clsDealer).Portfolio(ePosTable.eNet, eSegment.eNFO, "NIFTY")
        ' A feed line is segment, token, price. 2060000 is 20600 in the hundredths that prices are
        ' held in.
        FeedServer.StandardInput.WriteLine("2,35001,2060000")
        FeedServer.StandardInput.Flush()
        Assert.True(WaitFor(Function() fut.Price = 2060000))
        Dim pos As position = p.positionsHash("2,35001")
        ' MTMGain is NetQty × 20600 plus NetValue, with NetValue negative for a net buy.
        Assert.Equal(pos.NetQty * 20600 + pos.NetValue, pos.MTMGain, 4)
        ' The portfolio's MTM is polled because it catches up with the position on its own.
        Assert.True(WaitFor(Function() Math.Abs(p.MTM - pos.MTMGain) < 0.0001))
    End Sub
End Class
