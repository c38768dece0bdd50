Imports System.IO
''' <summary>
''' The beginning-of-day loaders: the exchanges' contract masters, the bhavcopies, the exposure
''' rates and the back-office positions. Expiries are seconds since 01JAN1980 at 14:30 and
''' strikes are scaled by the segment's price multiplier, as security holds them.
''' </summary>
Module modBOD
    ''' <summary>
    ''' Loads one segment's contract master into tableContracts and secHash: NSE security.txt,
    ''' contract.txt and cd_contract.txt (pipe-delimited), BSE SCRIP_ddMMyy.TXT (pipe-delimited)
    ''' and EQD_COddMMyy.csv / BFX_COddMMyy.csv (CSV with a header row). Lines that are not the
    ''' segment's contracts, such as the NSE header line, and a BSE file whose header lacks its
    ''' columns are passed over; a token already loaded is kept.
    ''' </summary>
    Public Sub LoadContracts(ByVal seg As eSegment, ByVal file As String)
        frmMDI.StatusLabelGneral.Text = "Loading..." & file
        frmMDI.StatusStrip.Refresh()
        Dim lines() As String = IO.File.ReadAllLines(file)
        Select Case seg
            Case eSegment.eNCM
                ' Token|Symbol|Series|...
                For Each line As String In lines
                    Dim f() As String = Split(line, "|")
                    If f.Length >= 3 AndAlso IsNumeric(f(0)) AndAlso InstrumentOf(f) = "" Then AddContract(seg, f(0), f(1), 0, 0, f(2), 1, "EQ")
                Next
            Case eSegment.eNFO, eSegment.eNCD
                ' Token|AssetToken|InstrumentName|Symbol|Series|ExpiryDate|StrikePrice|OptionType|...,
                ' with the minimum lot quantity in field 30. Currency lines (FUTCUR, OPTCUR, FUTIRD, ...)
                ' are NCD's, the other F&O lines NFO's.
                For Each line As String In lines
                    Dim f() As String = Split(line, "|")
                    Dim instrument As String = InstrumentOf(f)
                    If f.Length >= 31 AndAlso IsNumeric(f(0)) AndAlso instrument <> "" AndAlso _
                       (seg = eSegment.eNCD) = (instrument Like "???CUR" Or instrument Like "???IR?") Then AddContract(seg, f(0), f(3), f(5), f(6), f(7), f(30), f(2))
                Next
            Case eSegment.eBCM
                ' ScripCode|ScripId|ScripName|Status|Group|FaceValue|MarketLot|...
                For Each line As String In lines
                    Dim f() As String = Split(line, "|")
                    If f.Length >= 7 AndAlso IsNumeric(f(0)) AndAlso InstrumentOf(f) = "" Then AddContract(seg, f(0), f(1), 0, 0, f(4), f(6), "EQ")
                Next
            Case eSegment.eBFO, eSegment.eBCD
                If lines.Length = 0 Then Exit Sub
                Dim h() As String = Split(lines(0), ",")
                Dim cToken As Integer = HeaderIndex(h, "CONTRACTCODE", "TOKEN")
                Dim cAsset As Integer = HeaderIndex(h, "ASSETCODE", "UNDERLYINGCODE")
                Dim cInstrument As Integer = HeaderIndex(h, "INSTRUMENTTYPE", "INSTRUMENT")
                Dim cSymbol As Integer = HeaderIndex(h, "UNDERLYINGASSET", "UNDERLYING", "SYMBOL")
                Dim cExpiry As Integer = HeaderIndex(h, "EXPIRYDATE", "EXPIRY")
                Dim cStrike As Integer = HeaderIndex(h, "STRIKEPRICE", "STRIKE")
                Dim cOpt As Integer = HeaderIndex(h, "OPTIONTYPE")
                Dim cLot As Integer = HeaderIndex(h, "LOTSIZE", "MARKETLOT")
                If New Integer() {cToken, cInstrument, cSymbol, cExpiry, cStrike, cOpt, cLot}.Min < 0 Then Exit Sub
                Dim mult As Double = IIf(seg = eSegment.eBCD, 10000000, 100)
                For i As Integer = 1 To lines.Length - 1
                    Dim f() As String = Split(lines(i), ",")
                    If f.Length < h.Length OrElse Not IsNumeric(f(cToken)) Then Continue For
                    Dim strike As Double = Val(f(cStrike)) * mult
                    Dim s As security = AddContract(seg, f(cToken), f(cSymbol).Trim, DateDiff("s", EPOCH_DATE, f(cExpiry).Trim & " 14:30:00"), _
                                                    strike, IIf(strike > 0, f(cOpt).Trim, "XX"), f(cLot), f(cInstrument).Trim)
                    ' A BSE future is also found by its underlying's code.
                    If s IsNot Nothing AndAlso strike <= 0 AndAlso cAsset >= 0 Then
                        If Not secHash.ContainsKey(CInt(eSegment.eBSE_FUT) & "," & CLng(f(cAsset))) Then secHash(CInt(eSegment.eBSE_FUT) & "," & CLng(f(cAsset))) = s
                    End If
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Contracts listed during the day, in the segment's contract layout; a bare file name is
    ''' taken in the program's folder, and a missing file is skipped.
    ''' </summary>
    Public Sub LoadIntradayContract(ByVal seg As eSegment, ByVal file As String)
        file = ProgramFile(file)
        If IO.File.Exists(file) Then LoadContracts(seg, file)
    End Sub
    ''' <summary>
    ''' The instrument name (FUTIDX, OPTSTK, FUTCUR, ...) field 2 of an NSE F&O or currency
    ''' contract line holds; "" for a cash line, which has none.
    ''' </summary>
    Private Function InstrumentOf(ByVal f() As String) As String
        If f.Length > 2 AndAlso (f(2) Like "FUT???" Or f(2) Like "OPT???") Then Return f(2)
        Return ""
    End Function
    ''' <summary>
    ''' The key a contract is found by, besides "segment,token": "segment,symbol,series" for cash,
    ''' "segment,symbol,expiry" for futures and "segment,symbol,expiry,strike,option type" for
    ''' options.
    ''' </summary>
    Public Function ContractKey(ByVal seg As eSegment, ByVal symbol As String, ByVal expiry As Long, ByVal strike As Double, ByVal opt As String) As String
        If expiry <= 0 Then Return CInt(seg) & "," & symbol & "," & opt
        If strike <= 0 Then Return CInt(seg) & "," & symbol & "," & expiry
        Return CInt(seg) & "," & symbol & "," & expiry & "," & strike & "," & opt
    End Function
    Private Function AddContract(ByVal seg As eSegment, ByVal token As Long, ByVal symbol As String, ByVal expiry As Long, ByVal strike As Double, _
                                 ByVal opt As String, ByVal lot As Long, ByVal instrument As String) As security
        If secHash.ContainsKey(CInt(seg) & "," & token) Then Return Nothing
        Dim s As New security(seg, token, symbol.Trim, CStr(expiry), CLng(strike), opt.Trim, lot, expiry)
        secHash(CInt(seg) & "," & token) = s
        secHash(ContractKey(seg, s.Symbol, expiry, strike, s.OptType)) = s
        tableContracts.Rows.Add(seg, token, s.Symbol, expiry, s.ScreenExpiry, strike, s.OptType, lot, instrument.Trim)
        Return s
    End Function
    ''' <summary>
    ''' The column whose header, without spaces, dots and underscores, is one of the names; -1
    ''' when none is.
    ''' </summary>
    Private Function HeaderIndex(ByVal header() As String, ByVal ParamArray names() As String) As Integer
        For Each name As String In names
            For i As Integer = 0 To header.Length - 1
                If UCase(header(i)).Replace(" ", "").Replace("_", "").Replace(".", "").Trim = name Then Return i
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Sets each listed contract's Close, and its Price until the feed gives one, from a
    ''' bhavcopy: NSE cmddMMMyyyybhav.csv, foddMMMyyyybhav.csv, CD_NSE_FOddMMyy.csv and
    ''' CD_NSE_OPddMMyy.csv, BSE EQddMMyy.CSV, BhavCopy_BSE_FO_0_0_0_yyyyMMdd_F_0000.CSV and
    ''' CurrencyBhavCopy_yyyyMMdd.CSV. An empty or missing path is skipped.
    ''' </summary>
    Public Sub LoadBhavCopy(ByVal seg As eSegment, ByVal file As String)
        If file = "" OrElse Not IO.File.Exists(file) Then Exit Sub
        frmMDI.StatusLabelGneral.Text = "Loading..." & file
        frmMDI.StatusStrip.Refresh()
        Dim lines() As String = IO.File.ReadAllLines(file)
        If lines.Length = 0 Then Exit Sub
        Dim h() As String = Split(lines(0), ",")
        Dim cSymbol As Integer = HeaderIndex(h, "SYMBOL")
        Dim cSeries As Integer = HeaderIndex(h, "SERIES")
        Dim cExpiry As Integer = HeaderIndex(h, "EXPIRYDT")
        Dim cStrike As Integer = HeaderIndex(h, "STRIKEPR")
        Dim cOpt As Integer = HeaderIndex(h, "OPTIONTYP")
        Dim cContract As Integer = HeaderIndex(h, "CONTRACTD")
        Dim cCode As Integer = HeaderIndex(h, "SCCODE", "SERIESCODE", "CONTRACTCODE", "TOKEN", "FININSTRMID")
        Dim cClose As Integer = HeaderIndex(h, "SETTLEPR", "SETTLEMENT", "CLOSEPRIC", "CLOSE", "CLOSEPRICE", "CLSPRIC")
        Dim mult As Double = IIf(seg = eSegment.eNCD Or seg = eSegment.eBCD, 10000000, 100)
        For i As Integer = 1 To lines.Length - 1
            Dim f() As String = Split(lines(i), ",")
            If f.Length < h.Length Then Continue For
            Dim key As String
            If cCode >= 0 Then
                key = CInt(seg) & "," & Val(f(cCode))
            ElseIf cContract >= 0 Then
                ' FUTCURUSDINR29-JAN-2021 or OPTCURUSDINR29-JAN-2021CE74.5
                Dim m = System.Text.RegularExpressions.Regex.Match(f(cContract).Trim, "^(FUT|OPT)[A-Z]{3}([A-Z]+)(\d{2}-[A-Z]{3}-\d{4})(CE|PE)?([\d.]*)$")
                If Not m.Success Then Continue For
                key = ContractKey(seg, m.Groups(2).Value, DateDiff("s", EPOCH_DATE, m.Groups(3).Value & " 14:30:00"), Val(m.Groups(5).Value) * mult, m.Groups(4).Value)
            ElseIf cExpiry >= 0 Then
                Dim strike As Double = Val(f(cStrike)) * mult
                key = ContractKey(seg, f(cSymbol).Trim, DateDiff("s", EPOCH_DATE, f(cExpiry).Trim & " 14:30:00"), strike, IIf(strike > 0, f(cOpt).Trim, ""))
            Else
                key = ContractKey(seg, f(cSymbol).Trim, 0, 0, f(cSeries).Trim)
            End If
            Dim o As Object = secHash(key)
            If o Is Nothing Then Continue For
            Dim s As security = o
            s.Close = CLng(Val(f(cClose)) * s.PriceMultiplierBcast)
            If s.Price = 0 Then s.Price = s.Close
        Next
    End Sub

    ''' <summary>
    ''' One row per segment and symbol with the tokens of its first three futures by expiry.
    ''' </summary>
    Public Sub FillFuturesTable()
        tableFutures.Clear()
        Dim futures() As DataRow = tableContracts.Select("Expiry > 0 AND Strike <= 0", "Segment,Symbol,Expiry")
        For i As Integer = 0 To futures.Length - 1
            If i > 0 AndAlso futures(i)("Segment") = futures(i - 1)("Segment") AndAlso futures(i)("Symbol") = futures(i - 1)("Symbol") Then Continue For
            Dim r As DataRow = tableFutures.Rows.Add(futures(i)("Segment"), futures(i)("Symbol"), futures(i)("Token"))
            For m As Integer = 1 To 2
                If i + m < futures.Length AndAlso futures(i + m)("Segment") = r("Segment") AndAlso futures(i + m)("Symbol") = r("Symbol") Then
                    r("M" & (m + 1)) = futures(i + m)("Token")
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' The expiries listed for each segment and symbol.
    ''' </summary>
    Public Sub FillExpiryTable()
        tableExpiry.Clear()
        For Each r As DataRow In New DataView(tableContracts, "Expiry > 0", "Segment,Symbol,Expiry", DataViewRowState.CurrentRows).ToTable(True, "Segment", "Symbol", "Expiry", "SExpiry").Rows
            tableExpiry.Rows.Add(r.ItemArray)
        Next
    End Sub
    ''' <summary>
    ''' An exposure rate for every derivative underlying of each exchange: defaultExposureIndex for
    ''' index contracts, defaultExposureStock for the others. loadExposureMargin then sets the
    ''' exchange's own rates.
    ''' </summary>
    Public Sub FillExposureTable()
        For Each r As DataRow In New DataView(tableContracts, "Expiry > 0", "Segment,Symbol", DataViewRowState.CurrentRows).ToTable(True, "Segment", "Symbol", "Instrument").Rows
            Dim exchange As String = IIf(r("Segment") <= eSegment.eNCD, "NSE", "BSE")
            If tableExposureMargin.Select("Exchange = '" & exchange & "' AND Symbol = '" & CStr(r("Symbol")).Replace("'", "''") & "'").Length > 0 Then Continue For
            Dim index As Boolean = {"FUTIDX", "OPTIDX", "IF", "IO"}.Contains(UCase(r("Instrument")))
            tableExposureMargin.Rows.Add(exchange, r("Symbol"), IIf(index, defaultExposureIndex, defaultExposureStock))
        Next
    End Sub
    ''' <summary>
    ''' The NSE exposure rates of the AEL file, ael_ddMMyyyy.csv: Symbol and the total applicable
    ''' ELM percentage, its last column.
    ''' </summary>
    Public Sub loadExposureMargin(ByVal file As String)
        Dim lines() As String = IO.File.ReadAllLines(file)
        If lines.Length = 0 Then Exit Sub
        Dim cSymbol As Integer = HeaderIndex(Split(lines(0), ","), "SYMBOL")
        For i As Integer = 1 To lines.Length - 1
            Dim f() As String = Split(lines(i), ",")
            If cSymbol < 0 OrElse f.Length <= cSymbol OrElse Not IsNumeric(f(f.Length - 1)) Then Continue For
            Dim rows() As DataRow = tableExposureMargin.Select("Exchange = 'NSE' AND Symbol = '" & f(cSymbol).Trim.Replace("'", "''") & "'")
            If rows.Length = 0 Then
                tableExposureMargin.Rows.Add("NSE", f(cSymbol).Trim, CDbl(f(f.Length - 1)))
            Else
                rows(0)("Rate") = CDbl(f(f.Length - 1))
            End If
        Next
    End Sub
End Module
