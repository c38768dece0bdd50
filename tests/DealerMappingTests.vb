''' <summary>
''' Checks dealer mapping end to end. The first test drives the mapping screen's Add, Edit, Delete
''' and View buttons on the UI thread through OnUI, then reads Dealers.txt back from disk. The
''' second appends a trade for a mapped code to the NFO trade file and waits for it to be booked
''' under the dealer it maps to. Both belong to the xUnit collection "Program", so they never run in
''' parallel with other tests of that collection.
''' </summary>
<Collection("Program")>
Public Class DealerMappingTests
    <Fact>
    Public Sub AddEditDeleteAreSavedToDealersTxt()
        Dim main As frmMDI = ProgramHost.Start()
        Dim file As String = IO.Path.Combine(globApplicationPath, "Dealers.txt")
        OnUI(Sub()
                 main.menuDealerMapping.PerformClick()
                 With Forms.frmDealerMapping
                     .comboFromDealer.Text = "MFROM1"
                     .comboToDealer.Text = "MTO1"
                     .buttonAdd.PerformClick()
                     .comboFromDealer.Text = "MFROM2"
                     .comboToDealer.Text = "MTO2"
                     .buttonAdd.PerformClick()
                     ' Edit changes the mapping shown
                     .comboFromDealer.Text = "MFROM1"
                     .comboToDealer.Text = "MTO3"
                     .buttonEdit.PerformClick()
                     .comboFromDealer.Text = "MFROM2"
                     .buttonDelete.PerformClick()
                     .comboFromDealer.Text = ""
                     .comboToDealer.Text = ""
                     .buttonView.PerformClick()
                     ' And, not AndAlso, so both cell tests run on every row. The pair only
                     ' matches if Edit replaced MTO1 with MTO3.
                     Assert.Contains(.DataGridView1.Rows.Cast(Of DataGridViewRow), Function(r) r.Cells("FromDealer").Value = "MFROM1" And r.Cells("ToDealer").Value = "MTO3")
                     .Close()
                 End With
             End Sub)
        ' The file is read after the UI block has returned, so the screen's buttons must already
        ' have written it.
        Dim lines() As String = IO.File.ReadAllLines(file)
        Assert.Contains("MFROM1,MTO3", lines)
        ' Delete removed MFROM2, so no saved line may begin with that code and its comma.
        Assert.DoesNotContain(lines, Function(l) l.StartsWith("MFROM2,"))
        ' the start-up's map, from the Dealers.txt of the day before, is kept
        Assert.Contains("MAPFROM,MAPTO", lines)
    End Sub

    <Fact>
    Public Sub TradeOfAMappedCodeIsBookedToItsToDealerFromTheStart()
        StartIntraday()
        IO.File.AppendAllText(TradeFile("NFO"), NFOLine(2101, "MAPFROM", "NIFTY", 1, 7, 20150) & vbCrLf)
        ' Posting from the trade file is asynchronous, so WaitFor polls until MAPTO has a today
        ' row on key 2,35001. The next line requires the 7 written in the trade.
        Assert.True(WaitFor(Function() PositionQty(ePosTable.eToday, "MAPTO", "2,35001") IsNot Nothing))
        Assert.Equal(7L, PositionQty(ePosTable.eToday, "MAPTO", "2,35001"))
        ' MAPFROM never gets a dealer object of its own: the trade went straight to MAPTO.
        Assert.Null(dealerHash("MAPFROM"))
    End Sub
End Class
