''' <summary>
''' Checks the scenario, simulation and live-margin screens against positions the tests add on top
''' of the shared BOD. Each test gets the running program from ProgramHost.Start and calls RunBOD,
''' which loads only on its first call in the run. It then opens a screen from the main menu and
''' drives it inside OnUI, so the default form instances are reached on the UI thread. Expected
''' money values are worked out from the net table's own MTMVal and MTM, so they hold whatever
''' closes the data files carry.
''' </summary>
<Collection("Program")>
Public Class ScenarioTests
    ''' <summary>
    ''' Builds a DataTable.Select filter by quoting the dealer name. Rows come back in the table's
    ''' order, so a caller that takes the first row needs the dealer to hold one contract; callers
    ''' with several contracts pick theirs by Token.
    ''' </summary>
    Private Function NetRows(ByVal dealer As String) As DataRow()
        Return tableNetPos(ePosTable.eNet).Select("Dealer = '" & dealer & "'")
    End Function

    <Fact>
    Public Sub SavedScenariosGiveEachDealersScenarioPLAndComeBackAtStart()
        Dim main As frmMDI = ProgramHost.Start()
        ' Without the BOD, secHash holds no contracts and the lookup of "1,2885" below would find
        ' nothing.
        RunBOD()
        ' SCENARIO.txt of the day before, read at start
        Assert.Equal({2.0, -2.0, 4.0, -4.0}, senerio.Skip(1).Take(4))
        ' SC1 is a dealer made only for this test, so its net rows hold just the position added
        ' next. Its cost of 10 at 2400 is the 24000 in every expected value below.
        Dim d As New clsDealer("SC1")
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,2885"), 10, 2400)
        OnUI(Sub()
                 main.menuScenarios.PerformClick()
                 With Forms.frmSimScenerio
                     ' The first spinner starts at 2, the first move ProgramHost.Start wrote to
                     ' SCENARIO.txt, so the screen has loaded the saved moves.
                     Assert.Equal(2D, .NumericUpDown1.Value)
                     .NumericUpDown1.Value = 10
                     .NumericUpDown2.Value = -10
                     .NumericUpDown3.Value = 0
                     .NumericUpDown4.Value = 5
                     .butSave.PerformClick()
                     .Close()
                 End With
             End Sub)
        Assert.Equal("10,-10,0,5", IO.File.ReadAllLines(IO.Path.Combine(globApplicationPath, "SCENARIO.txt"))(0))
        ' RELIANCE at its current price p, bought 10 at 2400: each move m gives 10 p (1 + m) - 24000
        Dim r As DataRow = NetRows("SC1")(0)
        ' MTMVal for 10 shares over 10 gives p. For example, with p = 2500, the +10% move gives 10
        ' × 2500 × 1.1 − 24000 = 3500 and the −10% move gives −1500, each rounded to whole rupees.
        Dim p As Double = r("MTMVal") / 10
        Assert.Equal(Math.Round(10 * p * 1.1 - 24000, 0), d.dSimScene(1))
        Assert.Equal(Math.Round(10 * p * 0.9 - 24000, 0), d.dSimScene(2))
        ' The third saved move is 0, and that scenario is asserted as 0 rather than as the unmoved
        ' P&L of 10 p − 24000.
        Assert.Equal(0.0, d.dSimScene(3))
        Assert.Equal(Math.Round(10 * p * 1.05 - 24000, 0), d.dSimScene(4))
    End Sub

    <Fact>
    Public Sub SimulationGridValuesAFutureAndAnOptionByMoveAndDate()
        Dim main As frmMDI = ProgramHost.Start()
        RunBOD()
        Dim fut As New clsDealer("SIMF"), both As New clsDealer("SIMO")
        ' SIMF holds only the future; SIMO holds the NIFTY future 35001 and the call 35002, so the
        ' symbol picked later decides which contracts are valued.
        fut.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35003"), 10, 2600)
        both.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35001"), 10, 20000)
        both.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35002"), 10, 300)
        OnUI(Sub()
                 main.menuSimulation.PerformClick()
                 With Forms.frmSimulation
                     .comboExchange.SelectedItem = "NSE"
                     .dtpFrom.Value = Today
                     ' Two dates, today and tomorrow, give the two value columns after the move
                     ' column. One step of 5% each way gives three rows.
                     .dtpTo.Value = Today.AddDays(1)
                     .numMktDown.Value = 1
                     .numMktUp.Value = 1
                     .numMktDiff.Value = 5
                     .comboSymbol.SelectedItem = "RELIANCE"
                     .comboDealer.SelectedItem = "SIMF"
                     .buttonView.PerformClick()
                     ' rows -5%, 0, +5%; the future is revalued alike on every date
                     Dim r As DataRow = NetRows("SIMF").First(Function(x) x("Token") = 35003)
                     Dim p As Double = r("MTMVal") / 10
                     Assert.Equal({-5.0, 0.0, 5.0}, .DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(x) CDbl(x.Cells(0).Value)))
                     Assert.Equal(Math.Round(10 * p * 1.05 - 26000, 0), CDbl(.DataGridView1.Rows(2).Cells(1).Value))
                     ' The future's value at +5% is the same on both dates; only the option varies
                     ' with time.
                     Assert.Equal(CDbl(.DataGridView1.Rows(2).Cells(1).Value), CDbl(.DataGridView1.Rows(2).Cells(2).Value))
                     ' more steps down than up: -10% to +5%
                     .numMktDown.Value = 2
                     .buttonView.PerformClick()
                     ' Two steps down and one up give four rows, lowest first.
                     Assert.Equal({-10.0, -5.0, 0.0, 5.0}, .DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(x) CDbl(x.Cells(0).Value)))
                     ' Back to three rows, so row 1 is again the 0% row read below.
                     .numMktDown.Value = 1
                     ' with the option: no move today is the booked MTM, and the long call gains as the market rises
                     .comboSymbol.SelectedItem = "NIFTY"
                     .comboDealer.SelectedItem = "SIMO"
                     .buttonView.PerformClick()
                     ' Sums the booked MTM over both of SIMO's contracts, since the grid values
                     ' the dealer's whole position in the symbol.
                     Dim mtm As Double = NetRows("SIMO").Sum(Function(x) CDbl(x("MTM")))
                     Dim cell = Function(row As Integer, col As Integer) CDbl(.DataGridView1.Rows(row).Cells(col).Value)
                     Assert.Equal(Math.Round(mtm, 0), cell(1, 1))
                     ' Column 2 is the second date; its value rises from −5% through 0 to +5%.
                     Assert.True(cell(0, 2) < cell(1, 2) And cell(1, 2) < cell(2, 2))
                     .Close()
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub LiveMarginSandboxAcceptsWithinRejectsBeyondAndModifiesAndCancels()
        Dim main As frmMDI = ProgramHost.Start()
        RunBOD()
        OnUI(Sub()
                 main.menuTestLiveMargin.PerformClick()
                 With Forms.frmTestLiveMargin
                     .comSymbol.Text = "NIFTY"
                     ' The expiry is the exchange seconds 1517063400 turned into a date by the
                     ' program's EPOCH_DATE; with the symbol, it picks the future whose token
                     ' shows as 35001.
                     .comExpiry.Text = Format(DateAdd("s", 1517063400, EPOCH_DATE), "dd-MM-yyyy")
                     Assert.Equal("35001", .lblToken.Text)
                     ' 10 futures: worst scenario 10 x 500 and exposure 3% of 10 x 20105.5
                     .numMargin.Value = 20000
                     .numQty.Value = 10
                     .butNew.PerformClick()
                     Assert.Equal("", .lblError.Text)
                     ' 10 × 500 = 5000, and 3% of 10 × 20105.5 = 6031.65, which rounds to 6032.
                     Assert.Equal(5000 + 6032.0, CDbl(.lblMargin.Text))
                     ' 10 more would need 10000 + 12063
                     .butNew.PerformClick()
                     ' Twenty futures would need 10000 + 12063 = 22063, more than the 20000
                     ' allowed, so the order is rejected and the margin stays at 11032.
                     Assert.StartsWith("Reject New 10 Req. 22063", .lblError.Text)
                     Assert.Equal(5000 + 6032.0, CDbl(.lblMargin.Text))
                     ' Reads the grid's table afresh on each call, so each assert sees the state
                     ' after the last click.
                     Dim row = Function() CType(.DataGridView1.DataSource, DataTable).Rows(0)
                     ' a modify from 2 to 5 pending, then a cancel of the 2
                     .numQty.Value = 5
                     .numPrevQty.Value = 2
                     .butModify.PerformClick()
                     ' The pending change is the difference 5 − 2 = 3.
                     Assert.Equal(3.0, row()("PQ"))
                     Assert.Equal(3.0, row()("PD"))
                     .butCancel.PerformClick()
                     Assert.Equal(-2.0, row()("PBQ"))
                     .Close()
                 End With
             End Sub)
    End Sub
End Class
