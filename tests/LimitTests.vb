''' <summary>
''' Tests limit rules and alerts. Rules read from RMS.txt at start sit in rmsHash under
''' "dealer,symbol" and in tableRMS. Rules made on the Limits screen (frmRMSSettings, then
''' frmRMSAdd) are written back to RMS.txt. A breach by a dealer holding the rule's symbol writes
''' one line to Alerts.txt and shows on the alerts screen, whose list can be filtered by dealer.
''' </summary>
<Collection("Program")>
Public Class LimitTests
    Private Function RMSLines() As String()
        ' The file is reread on each call, so every check sees what the screens last wrote.
        Return IO.File.ReadAllLines(IO.Path.Combine(globApplicationPath, "RMS.txt"))
    End Function

    <Fact>
    Public Sub RulesAddedEditedAndDeletedOnTheScreensAreSavedAndReadBackAtStart()
        Dim main As frmMDI = ProgramHost.Start()
        ' the rule of RMS.txt, read at start
        Dim rule As clsRMSSettings = rmsHash("RULEDLR,NIFTY")
        Assert.True(rule.MTM.Check)
        Assert.Equal(-1000.0, rule.MTM.Shortvalue)
        Assert.Equal(1, tableRMS.Select("Dealer = 'RULEDLR' AND Symbol = 'NIFTY'").Length)
        OnUI(Sub()
                 main.menuLimits.PerformClick()
                 Forms.frmRMSSettings.comboDealer.Text = "RD2"
                 Forms.frmRMSSettings.comboSymbol.Text = "TCS"
                 Forms.frmRMSSettings.buttonAdd.PerformClick()
                 With Forms.frmRMSAdd
                     Assert.Same(main, .MdiParent)
                     ' a comma in the allowed list keeps Add off while the blocked list is typed
                     .txtAllowed.Text = "TCS,INFY"
                     .txtBlocked.Text = "X"
                     Assert.False(.buttonAdd.Enabled)
                     .txtAllowed.Text = ""
                     .txtBlocked.Text = ""
                     .chkMTM.Checked = True
                     .numMTMShort.Value = -500
                     .buttonAdd.PerformClick()
                 End With
             End Sub)
        ' A saved line starts with dealer, symbol, the MTM check flag and the MTM short value.
        Assert.Contains(RMSLines, Function(l) l.StartsWith("RD2,TCS,True,-500,"))
        Assert.Equal(-500.0, CType(rmsHash("RD2,TCS"), clsRMSSettings).MTM.Shortvalue)
        OnUI(Sub()
                 Forms.frmRMSSettings.buttonEdit.PerformClick()
                 With Forms.frmRMSAdd
                     ' Edit loads the saved rule into the add form. The value is Decimal because
                     ' it comes from a NumericUpDown.
                     Assert.Equal(-500D, .numMTMShort.Value)
                     .numMTMShort.Value = -700
                     .buttonEdit.PerformClick()
                 End With
             End Sub)
        Assert.Contains(RMSLines, Function(l) l.StartsWith("RD2,TCS,True,-700,"))
        Assert.Equal(-700.0, CType(rmsHash("RD2,TCS"), clsRMSSettings).MTM.Shortvalue)
        OnUI(Sub()
                 ' Delete removes the rule from RMS.txt and from rmsHash, and leaves the start-up
                 ' rule in place.
                 Forms.frmRMSAdd.buttonDelete.PerformClick()
                 Forms.frmRMSAdd.Close()
                 Forms.frmRMSSettings.Close()
             End Sub)
        Assert.DoesNotContain(RMSLines, Function(l) l.StartsWith("RD2,TCS,"))
        Assert.Contains(RMSLines, Function(l) l.StartsWith("RULEDLR,NIFTY,True,-1000,"))
        Assert.Null(rmsHash("RD2,TCS"))
    End Sub

    <Fact>
    Public Sub RuleAddedForAHeldSymbolRaisesOneAlertShownAndWrittenUntilDeletedAndTheListFilters()
        Dim main As frmMDI = ProgramHost.Start()
        RunBOD()
        OnUI(Sub() main.menuAlerts.PerformClick())
        Dim d As New clsDealer("AL1")
        ' Only AL1's Stock Long lines on TCS are counted, so other dealers' alerts do not
        ' interfere.
        Dim alerts = Function() IO.File.ReadAllLines(IO.Path.Combine(globApplicationPath, "Alerts.txt")).Where(Function(l) l.Contains(",AL1,TCS,Stock Long,")).ToList
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), 5, 3400)
        ' AL1 holds TCS when its rule, Stock Long at 10, is added on the Limits screen
        OnUI(Sub()
                 main.menuLimits.PerformClick()
                 Forms.frmRMSSettings.comboDealer.Text = "AL1"
                 Forms.frmRMSSettings.comboSymbol.Text = "TCS"
                 Forms.frmRMSSettings.buttonAdd.PerformClick()
                 With Forms.frmRMSAdd
                     .chkStock.Checked = True
                     .numStockLong.Value = 10
                     .buttonAdd.PerformClick()
                 End With
             End Sub)
        ' Holding 5 under a limit of 10 raises nothing. The check passes whether Alerts.txt is
        ' missing or simply has no matching line.
        Assert.False(IO.File.Exists(IO.Path.Combine(globApplicationPath, "Alerts.txt")) AndAlso alerts().Any)
        ' 5 + 10 = 15 breaches the limit of 10. The next unit, taking the holding to 16, must not
        ' add a second alert.
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), 10, 3400)
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), 1, 3400)
        Assert.Single(alerts())
        ' The line ends with the used value 15 and the limit 10.
        Assert.EndsWith(",AL1,TCS,AL1,TCS,Stock Long,15,10", alerts()(0))
        Dim shown = Function() OnUI(Function() Forms.frmAlerts.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells("Dealer").Value = "AL1"))
        ' The alerts grid updates on its own, so its row count is polled.
        Assert.True(WaitFor(Function() shown() = 1))
        ' back under the limit, the rule deleted on the screen: the same breach raises none
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), -10, 3400)
        OnUI(Sub()
                 Forms.frmRMSSettings.buttonEdit.PerformClick()
                 Forms.frmRMSAdd.buttonDelete.PerformClick()
                 Forms.frmRMSAdd.Close()
                 Forms.frmRMSSettings.Close()
             End Sub)
        d.AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), 10, 3400)
        Assert.Single(alerts())
        ' a rule made before its dealer exists (as RMS.txt's at start); another dealer's breach,
        ' then the list filtered by dealer
        Dim rule2 As New clsRMSSettings("AL2", "TCS")
        rule2.Stock.Check = True
        rule2.Stock.Shortvalue = -1
        CType(New clsDealer("AL2"), clsDealer).AddPositionByAvgPrice(ePosTable.eToday, secHash("1,11536"), -3, 3400)
        OnUI(Sub()
                 With Forms.frmAlerts
                     .buttonView.PerformClick()
                     Assert.Equal(1, .DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells("Dealer").Value = "AL2"))
                     ' The dealer filter is applied by View, leaving only AL1's rows.
                     .comboDealer.Text = "AL1"
                     .buttonView.PerformClick()
                     Assert.Equal({"AL1"}, .DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Dealer").Value)).Distinct)
                     ' a figure with decimals, where the decimal separator is a comma, keeps its cell
                     Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                     ' Under German settings the decimal separator is a comma, while the figures
                     ' passed to Alert use a point.
                     Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                     Try
                         .Alert("AL1", "TCS", "MTM", "AL1", "TCS", "-1234.56789", "-1000.5")
                     Finally
                         ' The original culture is restored in Finally, even if Alert throws.
                         Threading.Thread.CurrentThread.CurrentCulture = culture
                     End Try
                     ' The used value is kept at four decimals: −1234.56789 shows as −1234.5679.
                     Assert.Equal({"MTM", "-1234.5679", "-1000.5"}, {"Type", "UsedValue", "SetValue"}.Select(Function(c) CStr(.DataGridView1.Rows(0).Cells(c).Value)))
                     .Close()
                 End With
             End Sub)
    End Sub
End Class
