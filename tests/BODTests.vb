<Collection("Program")>
Public Class BODTests
    Private Function Sec(ByVal key As String) As security
        Return CType(secHash(key), security)
    End Function
    Private Function NetQty(ByVal dealer As String, ByVal key As String) As Object
        Return PositionQty(ePosTable.ePrev, dealer, key)
    End Function

    <Fact>
    Public Sub BODLoadsContractsClosesRatesAndPositions()
        RunBOD()
        Dim main As frmMDI = ProgramHost.Start()
        ' contracts under every key form the readers use
        Assert.Same(Sec("2,35002"), Sec("2,NIFTY,1517063400,2000000,CE"))
        Assert.Same(Sec("2,35001"), Sec("2,NIFTY,1517063400"))
        Assert.Same(Sec("1,2885"), Sec("1,RELIANCE,EQ"))
        Assert.Equal(50L, Sec("2,35001").LotSize)
        Assert.Equal(1, tableContracts.Select("Segment = 3 AND Symbol = 'USDINR'").Length)
        Assert.Same(Sec("5,800001"), Sec("5,SENSEX,1517063400"))
        Assert.Same(Sec("5,800001"), Sec(CInt(eSegment.eBSE_FUT) & ",1"))
        Assert.Same(Sec("4,500325"), Sec("4,RELIANCE,A"))
        Assert.Equal(35001L, tableFutures.Select("Segment = 2 AND Symbol = 'NIFTY'")(0)("M1"))
        ' intraday_contracts.txt's NFO line is an NFO contract only
        Assert.Same(Sec("2,41007"), Sec("2,NIFTY,1517063400,2100000,CE"))
        Assert.Null(secHash("1,41007"))
        Assert.Null(secHash("3,41007"))
        Assert.Null(secHash("4,41007"))
        ' closes from the bhavcopies
        Assert.Equal(250050L, Sec("1,RELIANCE,EQ").Close)
        Assert.Equal(2010550L, Sec("2,35001").Close)
        Assert.Equal(832125000L, Sec("3,1001").Close)
        Assert.Equal(7105025L, Sec("5,800001").Close)
        ' exposure rates: the AEL file's, else the defaults
        Assert.Equal(2.0, tableExposureMargin.Select("Exchange = 'NSE' AND Symbol = 'NIFTY'")(0)("Rate"))
        Assert.Equal(defaultExposureStock, tableExposureMargin.Select("Exchange = 'NSE' AND Symbol = 'USDINR'")(0)("Rate"))
        ' previous-day positions from the HARDIK CSV (NCM), the .xlsx (NFO) and the NORTENIX CSV (NCD)
        Assert.Equal(100L, NetQty("D1", "1,2885"))
        Assert.Equal(-20L, NetQty("D2", "1,11536"))
        Assert.Equal(50L, NetQty("D5", "2,35002"))
        Assert.Equal(-25L, NetQty("D5", "2,35001"))
        Assert.Equal(2L, NetQty("D4", "3,1001"))
        ' the workbook's currency row, when the workbook is given for NCD
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCD, DataFile("FO.xlsx"), New List(Of clsDealer)))
        Assert.Equal(3L, NetQty("D10", "3,1001"))
        Assert.Equal(-240000.0, tableNetPos(ePosTable.ePrev).Rows.Find(New Object() {"D1", 1, 2885})("NetVal"))
        Assert.Equal(100L, tableNetPos(ePosTable.eNet).Rows.Find(New Object() {"(HO)", 1, 2885})("NetQty"))
        Assert.True(CType(dealerHash("D1"), clsDealer).Enable)
        ' the paths are remembered and the window title names the segments
        Dim paths As String = IO.File.ReadAllText(IO.Path.Combine(globApplicationPath, "BodPaths.txt"))
        Assert.Contains("2," & CInt(eBODtype.eBackOffice) & "," & DataFile("FO.xlsx"), paths)
        Assert.EndsWith(" : NCM , NFO , NCD , BCM , BFO , BCD", OnUI(Function() main.Text))
        Assert.True(doneBODSeg(eSegment.eNFO))
    End Sub

    <Fact>
    Public Sub BackOfficeDispatcherPicksTheLayoutAndReportsWhatItCannotPost()
        RunBOD()
        Dim file As String = IO.Path.Combine(globApplicationPath, "backoffice.csv")
        ' the ADROIT cash layout ("EQ" in the third cell); a row whose contract is unknown is reported
        IO.File.WriteAllLines(file, {"D6,RELIANCE,EQ,7,2500", "D6,NOSUCH,EQ,3,10"})
        Messages.Clear()
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCM, file, New List(Of clsDealer)))
        Assert.Equal(7L, NetQty("D6", "1,2885"))
        Assert.Contains(Messages, Function(m) m.StartsWith("Cant Add/Update Position") And m.Contains("NOSUCH"))
        ' a first line that no layout matches posts nothing
        IO.File.WriteAllLines(file, {"D7,RELIANCE,XX,7,2500"})
        Messages.Clear()
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCM, file, New List(Of clsDealer)))
        Assert.Contains(Messages, Function(m) m.Contains("Column Not Matching"))
        Assert.Null(dealerHash("D7"))
        ' SURAT_TALMENO (16 fields, "A" and "HO") and SMARTDELTA ("CLIENTID") rows hold rates:
        ' bought 10 at 2500, sold 4 at 2510; short 50 at 120.5
        IO.File.WriteAllLines(file, {"1,X,A,D8,HO,X,RELIANCE,RELIANCE,EQ,,,,10,2500,4,2510"})
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCM, file, New List(Of clsDealer)))
        Assert.Equal(-14960.0, tableNetPos(ePosTable.ePrev).Rows.Find(New Object() {"D8", 1, 2885})("NetVal"))
        IO.File.WriteAllLines(file, {"SrNo,ClientId,X,Exchange,X,Scrip,Expiry,NetQty,X,Price,X,X,X,X", "1,D9,X,NSE_CASH,X,RELIANCE,,-50,X,120.5,X,X,X,X"})
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCM, file, New List(Of clsDealer)))
        Assert.Equal(6025.0, tableNetPos(ePosTable.ePrev).Rows.Find(New Object() {"D9", 1, 2885})("NetVal"))
        ' rows with a quantity but no number beside it are passed over, not the whole file: the
        ' 18-field layout whose dealer fills cells 4 and 5, and the 15-field one ("A" and "HO")
        IO.File.WriteAllLines(file, {"1,X,X,X,D15,D15,X,RELIANCE,EQ,,,,10,,0,0,X,X", "2,X,X,X,D15,D15,X,RELIANCE,EQ,,,,0,0,4,X,X,X",
                                     "3,X,X,X,D16,D16,X,TCS,EQ,,,,6,20400,0,0,X,X"})
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCM, file, New List(Of clsDealer)))
        Assert.Equal(6L, NetQty("D16", "1,11536"))
        IO.File.WriteAllLines(file, {"1,A,D17,HO,X,X,RELIANCE,EQ,,,,,25000,0,0", "2,A,D17,HO,X,X,TCS,EQ,,,,5,17000,0,0"})
        OnUI(Sub() LoadExcelBackOffice(eSegment.eNCM, file, New List(Of clsDealer)))
        Assert.Equal(5L, NetQty("D17", "1,11536"))
    End Sub
End Class
