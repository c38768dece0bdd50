<Collection("Program")>
Public Class MarginTests
    Private Function MarginRow(ByVal dealer As String, ByVal symbol As String) As DataRow
        Return tableMarginReport.Select("Dealer = '" & dealer & "' AND Symbol = '" & symbol & "' AND Segment = 2")(0)
    End Function

    <Fact>
    Public Sub LoadSpanThenMarginReportShowsSpanExposureTotalAndPeak()
        StartIntraday()
        Dim main As frmMDI = ProgramHost.Start()
        ' a span path to a missing file loads nothing
        Dim missing As String = IO.Path.Combine(globApplicationPath, "nosuch.spn")
        Messages.Clear()
        OnUI(Sub()
                 Forms.frmIntraday.txtSpanNFO.Text = missing
                 Forms.frmIntraday.buttonLoad.PerformClick()
             End Sub)
        Assert.DoesNotContain(Messages, Function(m) m.Contains("Span File Load Complete"))
        Assert.NotEqual(missing, spanfilefullpath(eSegment.eNFO))
        OnUI(Sub()
                 Forms.frmIntraday.txtSpanNFO.Text = DataFile("nsccl.spn")
                 Forms.frmIntraday.buttonLoad.PerformClick()
             End Sub)
        ' D5: NIFTY future -25 and call +50. Worst scenario loss 11750 less the calls' value
        ' 50 x 35; exposure on the future at its price and the AEL rate of 2%.
        Dim r As DataRow = MarginRow("D5", "NIFTY")
        Dim exposure As Double = Math.Round(25 * CType(secHash("2,35001"), security).Price / 100, 0)
        Assert.Equal(10000.0, r("SpanMargin"))
        Assert.Equal(exposure, r("Exposure"))
        Assert.Equal(Math.Round(exposure * 2 / 100, 2), r("ExpMargin"))
        Assert.Equal(10000 + r("ExpMargin"), r("TotalMargin"), 2)
        Assert.True(r("PeakMargin") >= r("TotalMargin"))
        Assert.Equal(r("PeakMargin"), CType(dealerHash("D5"), clsDealer).PeakMargin)
        OnUI(Sub()
                 main.menuMarginReport.PerformClick()
                 With Forms.frmMarginReport
                     .comboDealer.Text = "D5"
                     .comboSymbol.Text = "NIFTY"
                     .buttonView.PerformClick()
                     Assert.Equal(1, .DataGridView1.Rows.Count)
                     Assert.Equal(r("TotalMargin"), .DataGridView1.Rows(0).Cells("TotalMargin").Value)
                     ' Copy puts the grid with its headers on the clipboard
                     .CopyToolStripMenuItem.PerformClick()
                     Assert.StartsWith("Dealer" & vbTab & "Segment" & vbTab & "Symbol", Clipboard.GetText)
                     ' a double-click on the exposure opens the exposure rates of its exchange and symbol
                     .DataGridView1.CurrentCell = .DataGridView1.Rows(0).Cells("Exposure")
                     GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(.DataGridView1, {EventArgs.Empty})
                 End With
                 With Forms.frmExposureMargin
                     Assert.Same(main, .MdiParent)
                     Assert.Equal(1, .DataGridView1.Rows.Count)
                     Assert.Equal(2.0, .DataGridView1.Rows(0).Cells("Rate").Value)
                     .Close()
                 End With
                 Forms.frmMarginReport.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub MarginRunsWithoutCalculatorOrSpanFileKeepSpanAndCreditIsAllowedOnlyWhenSet()
        RunBOD()
        ' a dealer long a call only: the calls' value, 10 x 35, exceeds their worst loss, 10 x 20
        Dim d As New clsDealer("DM1")
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35002"), 10, 350)
        OnUI(Sub() CalculateMarginfor(eSegment.eNFO))
        Assert.Equal(0.0, MarginRow("DM1", "NIFTY")("SpanMargin"))
        blnAllowCreditSpan = True
        OnUI(Sub() CalculateMarginfor(eSegment.eNFO))
        blnAllowCreditSpan = False
        Assert.Equal(-150.0, MarginRow("DM1", "NIFTY")("SpanMargin"))
        ' with the calculator missing, or no SPAN file, the last span figures stay
        Dim exe As String = Global.RMS.My.MySettings.Default.SpanExe
        SetSetting("SpanExe", IO.Path.Combine(globApplicationPath, "nosuch.exe"))
        Messages.Clear()
        OnUI(Sub() CalculateMarginfor(eSegment.eNFO))
        SetSetting("SpanExe", exe)
        Assert.Contains(Messages, Function(m) m.Contains("SPAN Exe Not Found"))
        Assert.Equal(-150.0, MarginRow("DM1", "NIFTY")("SpanMargin"))
        Dim spn As String = spanfilefullpath(eSegment.eNFO)
        spanfilefullpath(eSegment.eNFO) = ""
        OnUI(Sub() CalculateMarginfor(eSegment.eNFO))
        spanfilefullpath(eSegment.eNFO) = spn
        Assert.Equal(-150.0, MarginRow("DM1", "NIFTY")("SpanMargin"))
        ' a calculator whose output holds a bad value fails its own run, not the runs after it
        Dim bad As String = IO.Path.Combine(globApplicationPath, "badspan.sh")
        IO.File.WriteAllText(bad, "#!/bin/sh" & vbLf & "out=$(sed -n 's/^save //p' ""$(echo ""$1"" | tr '\\' /)"" | tr -d '\r' | tr '\\' /)" & vbLf &
                             "printf '</clearingOrg>\n<portfolio>\n<acctId>DM1</acctId>\n<ccPort>\n<cc>NIFTY</cc>\n<spanReq>N/A</spanReq>\n</ccPort>\n</portfolio>\n' > ""$out""" & vbLf)
        Process.Start("chmod", "+x " & bad).WaitForExit()
        SetSetting("SpanExe", bad)
        Assert.ThrowsAny(Of Exception)(Sub() OnUI(Sub() CalculateMarginfor(eSegment.eNFO)))
        SetSetting("SpanExe", exe)
        OnUI(Sub() CalculateMarginfor(eSegment.eNFO))
        Assert.Equal(0.0, MarginRow("DM1", "NIFTY")("SpanMargin"))
    End Sub

    <Fact>
    Public Sub ExposureCountsShortsOnFullNotionalDeepInTheMoneyShortsMoreAndLeavesThePositionsAlone()
        RunBOD()
        Dim fut As security = secHash("2,35001")
        ' live margin: short futures and a short call add their notional to the exposure, and its
        ' margin follows at the AEL rate of 2%
        Dim live As New clsDealer("EXL")
        blnLiveMargin = True
        Try
            live.AddPositionByAvgPrice(ePosTable.eToday, fut, -2, 20000)
            live.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35002"), -1, 350)
        Finally
            blnLiveMargin = False
        End Try
        Dim p As clsPortfolio = live.Portfolio(ePosTable.eNet, eSegment.eNFO, "NIFTY")
        Assert.Equal(3.0 * fut.Price, p.Exposure)
        Assert.Equal(p.Exposure * 2 / 100, p.ExposureMargin, 6)
        ' the report's exposure: a short call in the money (strike 20000) takes the extra
        ' multiplier, one out of it (strike 21000) does not
        Dim itm As New clsDealer("EXITM"), otm As New clsDealer("EXOTM")
        CType(secHash("2,41007"), security).Subscribe()
        itm.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,35002"), -1, 350)
        otm.AddPositionByAvgPrice(ePosTable.eToday, secHash("2,41007"), -1, 100)
        ' futures of two expiries, long 300 and short 200, are matched on a copy
        Dim spread As New clsDealer("EXSPR")
        spread.AddPositionByAvgPrice(ePosTable.eToday, New security(eSegment.eNFO, 910021, "DTSPR", "1517063400", 0, "XX", 1, 0), 300, 100)
        spread.AddPositionByAvgPrice(ePosTable.eToday, New security(eSegment.eNFO, 910022, "DTSPR", "1519482600", 0, "XX", 1, 0), -200, 101)
        Dim percent As Double = ITMExtraMarginPercent
        ITMExtraMarginPercent = 0
        Try
            OnUI(Sub() CalculateExposurefor(eSegment.eNFO))
        Finally
            ITMExtraMarginPercent = percent
        End Try
        Assert.Equal(1.5, CDbl(MarginRow("EXITM", "NIFTY")("Exposure")) / CDbl(MarginRow("EXOTM", "NIFTY")("Exposure")), 3)
        Assert.Equal({300L, -200L}, tableNetPos(ePosTable.eNet).Select("Dealer = 'EXSPR'", "Expiry").Select(Function(r) CLng(r("NetQty"))))
    End Sub

    <Fact>
    Public Sub SpanFileGivesEachContractItsRiskArrayInItsOwnSegmentUnderAnyDateOrder()
        RunBOD()
        ' a currency future in the NSE SPAN file, read where dates are written month first
        Dim file As String = IO.Path.Combine(globApplicationPath, "cdspan.spn")
        IO.File.WriteAllText(file, "<spanFile><pointInTime><clearingOrg><exchange><name>NSE</name><futPf><name>USDINR</name><fut><pe>20280127</pe><p>83.25</p>" &
                             "<ra>" & String.Concat(Enumerable.Range(1, 16).Select(Function(i) "<a>" & i * 7 & "</a>")) & "</ra></fut></futPf></exchange></clearingOrg></pointInTime></spanFile>")
        OnUI(Sub()
                 Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                 Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                 Try
                     readspan(eSegment.eNFO, file)
                 Finally
                     Threading.Thread.CurrentThread.CurrentCulture = culture
                 End Try
             End Sub)
        Assert.Equal(7.0, CType(secHash("3,1001"), security).spandata.RiskArray(0))
    End Sub
End Class
