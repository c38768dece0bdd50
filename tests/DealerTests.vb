''' <summary>
''' Drives clsDealer directly, with no files or screens. Positions posted through
''' AddPositionByAvgPrice are checked in the today, previous and net tables of tableNetPos and in
''' the "(HO)" roll-up. A portfolio's MTM is checked as its security's price is set.
''' </summary>
<Collection("Program")>
Public Class DealerTests
    Private Function NetPosRow(ByVal t As ePosTable, ByVal dealer As String, ByVal sec As security) As DataRow
        ' Find uses the tables' key of dealer, segment and token. It returns Nothing when there is
        ' no row, which the Null checks rely on.
        Return tableNetPos(t).Rows.Find(New Object() {dealer, sec.Segment, sec.Token})
    End Function

    <Fact>
    Public Sub TradePostsTodayAndNetRowsAndRollsUpToHeadOffice()
        ProgramHost.Start()
        Dim sec As New security(eSegment.eNFO, 910001, "DTEST", "1000000000", 0, "XX", 50, 0)
        Dim d As New clsDealer("DT1")
        ' Enable is off for both posts and on again before the checks, so both tables must show
        ' the two trades once the dealer is re-enabled.
        d.Enable = False
        d.AddPositionByAvgPrice(ePosTable.eToday, sec, 100, 200.5)
        d.AddPositionByAvgPrice(ePosTable.eToday, sec, -40, 210)
        d.Enable = True
        For Each t In {ePosTable.eToday, ePosTable.eNet}
            Dim r As DataRow = NetPosRow(t, "DT1", sec)
            Assert.Equal(60L, r("NetQty"))
            ' Buy 100 at 200.5 and sell 40 at 210: NetQty is 60 and NetVal is 40×210 − 100×200.5 =
            ' 8400 − 20050 = −11650. Sells add value and buys take it away.
            Assert.Equal(40 * 210 - 100 * 200.5, CDbl(r("NetVal")), 6)
        Next
        ' Only today's table was posted to, so the previous-day table holds no row for this
        ' dealer.
        Assert.Null(NetPosRow(ePosTable.ePrev, "DT1", sec))
        ' Without a MapDealer, the dealer's 60 also shows under "(HO)".
        Assert.Equal(60L, NetPosRow(ePosTable.eNet, "(HO)", sec)("NetQty"))
        ' Constructing the dealer registered that same object in dealerHash under its code.
        Assert.Same(dealerHash("DT1"), d)
    End Sub

    <Fact>
    Public Sub NewPriceMovesMTMOfPositionAndPortfolio()
        ProgramHost.Start()
        Dim sec As New security(eSegment.eNFO, 910002, "DTEST2", "1000000000", 0, "XX", 50, 0)
        Dim d As New clsDealer("DT2")
        d.AddPositionByAvgPrice(ePosTable.eToday, sec, 10, 100)
        sec.Subscribe()
        ' Prices are held in hundredths: 10500 is 105, so 10 bought at 100 gain 1050 − 1000 = 50.
        sec.Price = 10500
        Dim p As clsPortfolio = d.Portfolio(ePosTable.eNet, eSegment.eNFO, "DTEST2")
        Assert.Equal(50.0, CType(p.positionsHash(sec.Segment & "," & sec.Token), position).MTMGain, 6)
        Assert.Equal(50.0, p.MTM, 6)
        sec.Price = 9900
        ' 9900 is 99: 990 − 1000 gives −10, and the portfolio follows without any further call.
        Assert.Equal(-10.0, p.MTM, 6)
    End Sub

    <Fact>
    Public Sub SelfMappedDealerKeepsItsPositionsToItself()
        ProgramHost.Start()
        Dim sec As New security(eSegment.eNFO, 910003, "DTEST3", "1000000000", 0, "XX", 50, 0)
        Dim d As New clsDealer("DT3")
        d.MapDealer = "DT3"
        d.AddPositionByAvgPrice(ePosTable.eToday, sec, 5, 100)
        Assert.Equal(5L, NetPosRow(ePosTable.eNet, "DT3", sec)("NetQty"))
        ' A dealer mapped to its own code keeps the row under itself, and nothing rolls up to
        ' "(HO)".
        Assert.Null(NetPosRow(ePosTable.eNet, "(HO)", sec))
    End Sub
End Class
