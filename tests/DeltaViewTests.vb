''' <summary>
''' Exercises the delta screen on the UI thread. OpenDelta opens the screen from the menu, sets its
''' filter combos in cascade order and presses View; DealerRow finds a dealer's row in the dealer
''' grid. Protected key, double-click and timer handlers are invoked by reflection, so tests can
''' press Plus on a grid, drill from dealer to portfolio to position to trade trail, and trigger an
''' auto-refresh without real input. Positions come from dealers built in code after RunBOD, or from
''' trade files after StartIntraday.
''' </summary>
<Collection("Program")>
Public Class DeltaViewTests
    ''' <summary>
    ''' Instance members that are not public: Control's protected OnKeyDown and OnDoubleClick and
    ''' the form's Timer_Tick.
    ''' </summary>
    Private Shared ReadOnly nonPublic As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Opens the delta screen from the menu and picks the filters top down; "" keeps the
    ''' cascade's own choice.
    ''' </summary>
    Private Function OpenDelta(ByVal exchange As String, ByVal segment As String, ByVal symbol As String, ByVal group As String, ByVal dealer As String) As frmDeltaView
        ' a screen left open by an earlier step starts afresh
        If Forms.frmDeltaView.Visible Then Forms.frmDeltaView.Close()
        ' The default instance is taken before the menu click, so the test relies on the menu
        ' showing this same instance. After a Close the default instance is a new form.
        Dim f As frmDeltaView = Forms.frmDeltaView
        ProgramHost.Start().menuDeltaView.PerformClick()
        ' The order is exchange, segment, F/O, symbol, group, dealer. F/O is always set to
        ' "(ALL)".
        For Each pick In {New With {.Combo = f.comboExchange, .Item = exchange}, New With {.Combo = f.comboSegment, .Item = segment},
                          New With {.Combo = f.comboFO, .Item = "(ALL)"}, New With {.Combo = f.comboSymbol, .Item = symbol},
                          New With {.Combo = f.comboGroup, .Item = group}, New With {.Combo = f.comboDealer, .Item = dealer}}
            If pick.Item <> "" Then pick.Combo.SelectedItem = pick.Item
        Next
        ' The grids are read only after View, so each test sees the filters as set here.
        f.buttonView.PerformClick()
        Return f
    End Function
    Private Function DealerRow(ByVal f As frmDeltaView, ByVal dealer As String) As DataGridViewRow
        ' FirstOrDefault gives Nothing when no row has that dealer, which the "not listed" checks
        ' rely on.
        Return f.dgvDealers.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells("Dealer").Value = dealer)
    End Function

    <Fact>
    Public Sub FilterCascadeNarrowsTheDealerGridAndSumsPerDealer()
        RunBOD()
        Dim dv1 As New clsDealer("DV1"), dv2 As New clsDealer("DV2")
        dv1.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35001"), 10, 20000)
        dv1.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35002"), 20, 300)
        dv2.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35001"), -5, 20100)
        dv2.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,2885"), 3, 2500)
        OnUI(Sub()
                 ' NIFTY under FO takes in both 2,35001 and 2,35002. DV1 holds 10 + 20 = 30, with
                 ' NetVal −10×20000 − 20×300 = −206000, rounded to whole units as the grid shows
                 ' it. DV2's cash holding on 1,2885 falls outside FO, so only its −5 counts.
                 Dim f As frmDeltaView = OpenDelta("NSE", "FO", "NIFTY", "", "(ALL)")
                 Assert.Equal(30L, CLng(DealerRow(f, "DV1").Cells("NetQty").Value))
                 Assert.Equal(Math.Round(-10 * 20000 - 20 * 300.0, 0), CDbl(DealerRow(f, "DV1").Cells("NetVal").Value))
                 Assert.Equal(-5L, CLng(DealerRow(f, "DV2").Cells("NetQty").Value))
                 ' D1 holds only RELIANCE cash
                 Assert.Null(DealerRow(f, "D1"))
                 ' one dealer
                 f.comboDealer.SelectedItem = "DV2"
                 ' Choosing a dealer narrows the grid at once, without another View.
                 Assert.Equal({"DV2"}, f.dgvDealers.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Dealer").Value)))
                 ' Copy puts the dealer grid on the clipboard
                 f.menuDealerCopy.PerformClick()
                 ' The header row comes first, tab separated in column order, and each dealer row
                 ' follows after a line feed.
                 Assert.StartsWith("Dealer" & vbTab & "Margin" & vbTab & "Peak", Clipboard.GetText)
                 Assert.Contains(vbLf & "DV2" & vbTab, Clipboard.GetText)
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub QuantityFilterOutKeepsOutstandingDealersAndZeroFlatOnes()
        RunBOD()
        Dim flat As New clsDealer("DVFLAT"), open As New clsDealer("DVOPEN")
        ' DVFLAT buys and sells 5 TCS, ending flat. DVOPEN keeps its 5 long.
        flat.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), 5, 3400)
        flat.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), -5, 3410)
        open.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), 5, 3400)
        OnUI(Sub()
                 Dim f As frmDeltaView = OpenDelta("NSE", "CM", "TCS", "", "(ALL)")
                 ' "OUT" lists only dealers with a quantity outstanding; "ZERO" below lists only
                 ' the flat ones.
                 f.comboQty.SelectedItem = "OUT"
                 Assert.NotNull(DealerRow(f, "DVOPEN"))
                 Assert.Null(DealerRow(f, "DVFLAT"))
                 f.comboQty.SelectedItem = "ZERO"
                 Assert.Null(DealerRow(f, "DVOPEN"))
                 Assert.NotNull(DealerRow(f, "DVFLAT"))
                 ' plus on empty grids opens nothing
                 f = OpenDelta("NSE", "CM", "TCS", "", "DVFLAT")
                 f.comboQty.SelectedItem = "OUT"
                 Assert.Equal(0, f.dgvDealers.Rows.Count)
                 Dim key = GetType(Control).GetMethod("OnKeyDown", nonPublic)
                 ' Plus on both grids while they hold no rows must leave the lower panels
                 ' collapsed.
                 key.Invoke(f.dgvDealers, {New KeyEventArgs(Keys.Add)})
                 key.Invoke(f.dgvPortfolio, {New KeyEventArgs(Keys.Add)})
                 Assert.True(f.SplitContainer4.Panel2Collapsed And f.SplitContainer3.Panel2Collapsed)
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub GroupsOfTheDealerMapAreListedAndGetATotalRow()
        RunBOD()
        Dim g1 As New clsDealer("G1"), g1a As New clsDealer("G1A"), g2 As New clsDealer("G2")
        g1.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35003"), 4, 2600)
        g1a.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35003"), 6, 2610)
        g2.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35003"), 5, 2620)
        g1.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35001"), 1, 20000)
        ' The dealer map puts G1, G1A and G1B in group G1.
        Assert.Equal({"G1", "G1A", "G1B"}, CType(hashGroup("G1"), clsGroup).Dealers)
        OnUI(Sub()
                 Dim f As frmDeltaView = OpenDelta("NSE", "FO", "RELIANCE", "G1", "(ALL)")
                 ' With group G1, row 0 is the group's total. On RELIANCE 2,35003 that is G1's 4
                 ' plus G1A's 6, which is 10, in a grid of three rows.
                 Assert.Equal("G1", f.dgvDealers.Rows(0).Cells("Dealer").Value)
                 Assert.Equal(10L, CLng(f.dgvDealers.Rows(0).Cells("NetQty").Value))
                 Assert.Equal(3, f.dgvDealers.Rows.Count)
                 ' the desk's total is its dealers' sum
                 f = OpenDelta("NSE", "FO", "RELIANCE", "DESK", "(ALL)")
                 Assert.Equal("DESK", f.dgvDealers.Rows(0).Cells("Dealer").Value)
                 ' 9 is G1's 4 plus G2's 5, the only pair of the three holdings (4, 6, 5) that
                 ' sums to 9.
                 Assert.Equal(9L, CLng(f.dgvDealers.Rows(0).Cells("NetQty").Value))
                 ' G1, alone in NIFTY, lists both its groups
                 f = OpenDelta("NSE", "FO", "NIFTY", "", "(ALL)")
                 ' G1 is listed only because of its NIFTY future. Its groups G1 and DESK both
                 ' appear in the group list.
                 Assert.Contains("G1", f.comboGroup.Items.Cast(Of String))
                 Assert.Contains("DESK", f.comboGroup.Items.Cast(Of String))
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub DrillDownToPortfolioAndPositionOpensTheTradeTrail()
        StartIntraday()
        ' TTRL buys the NIFTY future and the call of the same expiry
        IO.File.AppendAllText(TradeFile("NFO"), NFOLine(2201, "TTRL", "NIFTY", 1, 50, 20150) & vbCrLf &
                              Line(27, ",", 0, 2202, 3, "NIFTY", 4, "27-Jan-2028", 5, 20000, 6, "CE", 11, "TTRL", 13, 1, 14, 20, 15, 350, 16, 2, 17, "",
                                   21, "27-Dec-2027 09:16:30", 23, 1) & vbCrLf)
        ' The call is the second line appended, so once it is posted the future has been too.
        Assert.True(WaitFor(Function() PositionQty(ePosTable.eToday, "TTRL", "2,35002") IsNot Nothing))
        ' the margins' run computes the scenarios
        OnUI(Sub()
                 Forms.frmIntraday.txtSpanNFO.Text = DataFile("nsccl.spn")
                 Forms.frmIntraday.buttonLoad.PerformClick()
             End Sub)
        OnUI(Sub()
                 Dim f As frmDeltaView = OpenDelta("NSE", "FO", "NIFTY", "", "TTRL")
                 ' Today's table is used because both trades were posted today.
                 f.comboTable.SelectedItem = "Today"
                 Dim key = GetType(Control).GetMethod("OnKeyDown", nonPublic)
                 f.dgvDealers.CurrentCell = f.dgvDealers.Rows(0).Cells(0)
                 ' The current cell picks the dealer row, and Plus opens that dealer's portfolios
                 ' in the lower grid.
                 key.Invoke(f.dgvDealers, {New KeyEventArgs(Keys.Add)})
                 Assert.Equal("NIFTY", f.dgvPortfolio.Rows(0).Cells("Symbol").Value)
                 ' TTRL holds NIFTY alone: the portfolio's scenario P&L is the dealer's
                 Dim s1 As Double = CType(dealerHash("TTRL"), clsDealer).dSimScene(1)
                 Assert.NotEqual(0.0, s1)
                 ' The Scene1 cell must hold the same scenario figure that the margin run stored
                 ' on the dealer.
                 Assert.Equal(s1, CDbl(f.dgvPortfolio.Rows(0).Cells("Scene1").Value))
                 f.dgvPortfolio.CurrentCell = f.dgvPortfolio.Rows(0).Cells(0)
                 key.Invoke(f.dgvPortfolio, {New KeyEventArgs(Keys.Add)})
                 ' a double-click on the future shows the trades behind it, not the call's
                 f.dgvPosition.CurrentCell = f.dgvPosition.Rows.Cast(Of DataGridViewRow).First(Function(r) CLng(r.Cells("NetQty").Value) = 50).Cells(0)
                 GetType(Control).GetMethod("OnDoubleClick", nonPublic).Invoke(f.dgvPosition, {EventArgs.Empty})
                 With Forms.frmTradeTrail
                     ' The trade trail opens as a child of the same MDI parent as the delta
                     ' screen.
                     Assert.Same(f.MdiParent, .MdiParent)
                     ' Only trade 2201, the future's, is listed.
                     Assert.Equal({2201L}, .DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CLng(r.Cells("TradeNo").Value)))
                     .Close()
                 End With
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ScreenWhoseSavedRecordHoldsOnlyItsLookOpensWithItAndSavesItsPlaceAtClose()
        RunBOD()
        OnUI(Sub()
                 If Forms.frmDeltaView.Visible Then Forms.frmDeltaView.Close()
                 Dim sv As New clsPostSave
                 ' Every saved record of the screen is removed, so the record written next holds
                 ' only font and colours and no position.
                 For Each n As Xml.XmlNode In sv.doc.SelectNodes("//Form[@name='Delta Screen']").Cast(Of Xml.XmlNode).ToList
                     n.ParentNode.RemoveChild(n)
                 Next
                 sv.SaveFontColorMy("Delta Screen", Drawing.Color.White, Drawing.Color.Black, Drawing.Color.Blue, Drawing.Color.Red, "Arial", 9, "Bold")
                 Dim f As frmDeltaView = OpenDelta("NSE", "FO", "NIFTY", "", "(ALL)")
                 ' The bold font comes from that record.
                 Assert.True(f.dgvPosition.Font.Bold)
                 Dim left As String = CStr(f.Left)
                 f.Close()
                 ' A new clsPostSave reads the file again, so the left edge must have been written
                 ' when the form closed.
                 Assert.Equal(left, New clsPostSave().doc.SelectSingleNode("//Form[@name='Delta Screen']").Attributes("left").Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub AutoRefreshRunsView()
        RunBOD()
        OnUI(Sub()
                 Dim f As frmDeltaView = OpenDelta("NSE", "FO", "NIFTY", "", "(ALL)")
                 ' This dealer is created after View has run, so the grid does not list it yet.
                 Dim later As New clsDealer("DVLATE")
                 later.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35001"), 1, 20000)
                 Assert.Null(DealerRow(f, "DVLATE"))
                 ' Timer_Tick is called directly with a null sender; it must rerun the view so the
                 ' new dealer appears.
                 GetType(frmDeltaView).GetMethod("Timer_Tick", nonPublic).Invoke(f, {Nothing, EventArgs.Empty})
                 Assert.NotNull(DealerRow(f, "DVLATE"))
                 f.Close()
             End Sub)
    End Sub
End Class
