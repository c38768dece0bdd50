<Collection("Program")>
Public Class MarginTests
    Private Function MarginRow(ByVal dealer As String, ByVal symbol As String) As DataRow
        Return tableMarginReport.Select("Dealer = '" & dealer & "' AND Symbol = '" & symbol & "' AND Segment = 2")(0)
    End Function

    <Fact>
    Public Sub LoadSpanThenMarginReportShowsSpanExposureTotalAndPeak()
        StartIntraday()
        Dim main As frmMDI = ProgramHost.Start()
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
    End Sub
End Class
