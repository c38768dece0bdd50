''' <summary>
''' The program's shared enumerations and globals.
''' </summary>
Public Module modPublic
    ''' <summary>
    ''' Exchange segments, numbered as the feed, the trade files and BodPaths.txt hold them.
    ''' </summary>
    Public Enum eSegment
        eNCM = 1
        eNFO = 2
        eNCD = 3
        eBCM = 4
        eBFO = 5
        eBCD = 6
        eBSE_FUT = 7
    End Enum
    Public Enum ePosTable
        ePrev = 1
        eToday = 2
        eNet = 3
    End Enum
    ''' <summary>
    ''' The daily greeks follow the live price, so eDaily shares eLTP's value.
    ''' </summary>
    Public Enum ePrice
        eClose = 0
        eLTP = 1
        eDaily = 1
    End Enum
    Public Enum eGreekNum
        eLive = 0
        eTheo = 1
    End Enum
    Public Enum eLiveFileSource
        eNOTIS = 0
        eNotisTechExcel = 1
        eGETSADMIN = 2
        eINHOUSE_JM = 3
    End Enum
    Public Enum eBODtype
        eContract = 1
        eBhavCopy = 2
        eBhavCopyOpt = 3
        eSecList = 4
        eBackOffice = 5
        eSpan = 6
        eAel = 7
    End Enum
    Public Enum eLogCategory
        eLogCategoryFeed = 1
        eLogCategoryTradeFile = 2
        eLogCategoryDeltaViewRefresh = 3
    End Enum

    ''' <summary>
    ''' The customer id "n-..."; its number picks file layouts and reader modes. Empty means the
    ''' default layouts.
    ''' </summary>
    Public NorteNixUserIDMac As String = ""
    Public oLog As clsLog
    Public LoadFilterNCM As New clsLoadFilter
    Public LoadFilterNFO As New clsLoadFilter
    ''' <summary>
    ''' Dealer groups by name.
    ''' </summary>
    Public hashGroup As New Hashtable

    ''' <summary>
    ''' Gives every table the columns its readers use.
    ''' </summary>
    Public Sub CreateTables()
        AddColumns(tableContracts, "Segment", GetType(Long), "Token", GetType(Long), "Symbol", GetType(String), "Expiry", GetType(Long), "SExpiry", GetType(String), _
                   "Strike", GetType(Double), "OptType", GetType(String), "LotSize", GetType(Long), "Instrument", GetType(String))
        AddColumns(tableFutures, "Segment", GetType(Long), "Symbol", GetType(String), "M1", GetType(Long), "M2", GetType(Long), "M3", GetType(Long))
        AddColumns(tableExpiry, "Segment", GetType(Long), "Symbol", GetType(String), "Expiry", GetType(Long), "SExpiry", GetType(String))
        For t As Integer = ePosTable.ePrev To ePosTable.eNet
            tableNetPos(t) = New DataTable("NetPos" & t)
            AddColumns(tableNetPos(t), "Dealer", GetType(String), "Segment", GetType(Long), "Token", GetType(Long), "Symbol", GetType(String), _
                       "Expiry", GetType(Long), "SExpiry", GetType(String), "Strike", GetType(Double), "Opt", GetType(String), _
                       "BuyQty", GetType(Double), "BuyVal", GetType(Double), "SellQty", GetType(Double), "SellVal", GetType(Double), _
                       "NetQty", GetType(Long), "NetVal", GetType(Double), "LTP", GetType(Double), "Close", GetType(Double), "%Change", GetType(Double), _
                       "MTM", GetType(Double), "TodayMTM", GetType(Double), "MTMVal", GetType(Double), "Delta", GetType(Double), "DValue", GetType(Double), _
                       "Gamma", GetType(Double), "Theta", GetType(Double), "Vega", GetType(Double), "Rho", GetType(Double))
            With tableNetPos(t)
                .PrimaryKey = {.Columns("Dealer"), .Columns("Segment"), .Columns("Token")}
            End With
        Next
        AddColumns(tableRMS, "Dealer", GetType(String), "Symbol", GetType(String), "MTMCheck", GetType(Boolean), "MTM", GetType(Double), _
                   "ExposureCheck", GetType(Boolean), "Exposure", GetType(Double), "MarginCheck", GetType(Boolean), "Margin", GetType(Double))
        For Each limit As String In {"Equity", "Future", "Strike", "DN", "Gamma", "Theta", "Vega", "Rho"}
            AddColumns(tableRMS, limit & "Check", GetType(Boolean), limit & "Long", GetType(Double), limit & "Short", GetType(Double))
        Next
        AddColumns(tableRMS, "SymbolCheck", GetType(Boolean), "SymbolAllow", GetType(String), "SymbolBlock", GetType(String))
        AddColumns(tableSpreadCharges, "Segment", GetType(Long), "Symbol", GetType(String), "SerNo", GetType(String), "Expiry1", GetType(String), _
                   "Expiry2", GetType(String), "SpreadCharge", GetType(Double))
        AddColumns(tableMarginReport, "Dealer", GetType(String), "Segment", GetType(Long), "Symbol", GetType(String), "Stock", GetType(Double), _
                   "SpanPrim", GetType(Double), "Exposure", GetType(Double), "ExpMargin", GetType(Double), "SpanMargin", GetType(Double), _
                   "TotalMargin", GetType(Double), "PrevMargin", GetType(Double), "PeakMargin", GetType(Double), "BasicInterest", GetType(Double), _
                   "ExtraInterest", GetType(Double), "TotalInterest", GetType(Double))
        AddColumns(tableExposureMargin, "Exchange", GetType(String), "Symbol", GetType(String), "Rate", GetType(Double))
        AddColumns(tableTrades, "TradeNo", GetType(Long), "TransLine", GetType(Long), "Time", GetType(String), "Segment", GetType(Long), _
                   "Dealer", GetType(String), "Symbol", GetType(String), "Expiry", GetType(String), "Strike", GetType(String), "Opt", GetType(String), _
                   "Client", GetType(String), "Qty", GetType(Long), "Price", GetType(Double))
    End Sub
    ''' <summary>
    ''' Adds name, type pairs as columns; numbers and flags default to 0 and False.
    ''' </summary>
    Private Sub AddColumns(ByVal t As DataTable, ByVal ParamArray nameType() As Object)
        For i As Integer = 0 To nameType.Length - 1 Step 2
            Dim c As DataColumn = t.Columns.Add(nameType(i), nameType(i + 1))
            If c.DataType IsNot GetType(String) Then c.DefaultValue = Convert.ChangeType(0, c.DataType)
        Next
    End Sub

    ''' <summary>
    ''' Enables or disables every dealer; see clsDealer.Enable.
    ''' </summary>
    Public Sub AllDealers(ByVal enable As Boolean)
        Dim dealers As List(Of clsDealer)
        SyncLock dealerHash.SyncRoot
            dealers = dealerHash.Values.Cast(Of clsDealer).ToList
        End SyncLock
        For Each d As clsDealer In dealers
            d.Enable = enable
        Next
    End Sub

    ''' <summary>
    ''' Inserts or updates the position's row, keyed by dealer, segment and token, in the table of
    ''' its type. TodayMTM is the MTM less the previous day's part at the close.
    ''' </summary>
    Public Sub UpdateNetPosTable(ByVal type As ePosTable, ByVal dealer As String, ByVal pos As position)
        Dim s As security = pos.Security
        Dim todayMTM As Double = pos.MTMGain
        If type = ePosTable.ePrev Then
            todayMTM = 0
        ElseIf type = ePosTable.eNet Then
            Dim d As clsDealer = dealerHash(dealer)
            Dim prev As clsPortfolio = Nothing
            If d IsNot Nothing Then prev = d.Portfolio(ePosTable.ePrev, s.Segment, s.Symbol)
            If prev IsNot Nothing AndAlso prev.positionsHash.ContainsKey(s.Segment & "," & s.Token) Then
                todayMTM -= CType(prev.positionsHash(s.Segment & "," & s.Token), position).MTMGain
            End If
        End If
        Dim und As security = s
        If s.Strike > 0 AndAlso s.greeks.Underlying IsNot Nothing Then und = s.greeks.Underlying
        Dim ltp As Double = s.Price / s.PriceMultiplierBcast
        Dim cls As Double = s.Close / s.PriceMultiplierBcast
        Dim change As Double = 0
        If cls > 0 Then change = Math.Round((ltp - cls) * 100 / cls, 2)
        Dim values() As Object = {dealer, s.Segment, s.Token, s.Symbol, s.Expiry, s.ScreenExpiry, s.ScreenStrike, s.OptType, _
                                  pos.BuyQty, pos.BuyValue, pos.SellQty, pos.SellValue, CLng(pos.NetQty), pos.NetValue, ltp, cls, change, _
                                  pos.MTMGain, todayMTM, pos.MTMValue, pos.Delta, pos.Delta * s.LotMultiplier * und.Price / und.PriceMultiplierBcast, _
                                  pos.Gamma, pos.Theta, pos.Vega, pos.Rho}
        mtx(type).WaitOne()
        Try
            Dim r As DataRow = tableNetPos(type).Rows.Find(New Object() {dealer, s.Segment, s.Token})
            If r Is Nothing Then
                tableNetPos(type).Rows.Add(values)
            Else
                r.ItemArray = values
            End If
        Finally
            mtx(type).ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Records one trade of a live file for the trade trail.
    ''' </summary>
    Public Sub addTrade(ByVal tradeNo As Long, ByVal transLine As Long, ByVal time As String, ByVal seg As eSegment, ByVal relation As String, _
                        ByVal symbol As String, ByVal expiry As String, ByVal strike As String, ByVal optType As String, ByVal client As String, _
                        ByVal qty As Long, ByVal price As Double)
        SyncLock tableTrades
            tableTrades.Rows.Add(tradeNo, transLine, time, seg, relation, symbol, expiry, strike, optType, client, qty, price)
        End SyncLock
    End Sub

    ''' <summary>
    ''' tableContracts by symbol, for the lookups that loaders and readers make row by row.
    ''' </summary>
    Private contractsBySymbol As DataView
    Private Function ContractsOf(ByVal symbol As String) As IEnumerable(Of DataRow)
        If contractsBySymbol Is Nothing Then contractsBySymbol = New DataView(tableContracts, "", "Symbol", DataViewRowState.CurrentRows)
        Return contractsBySymbol.FindRows(symbol).Select(Function(v) v.Row)
    End Function
    ''' <summary>
    ''' True for a currency underlying, one listed among the NSE or BSE currency contracts; for a
    ''' contract's description ("USDINR 30-Mar-2028"), the symbol it begins with.
    ''' </summary>
    Public Function isCDSymbol(ByVal symbol As String) As Boolean
        Return ContractsOf(Split(symbol, " ")(0)).Any(Function(r) r("Segment") = eSegment.eNCD Or r("Segment") = eSegment.eBCD)
    End Function
    ''' <summary>
    ''' The symbol's preferred cash series (EQ, then BE, then the first by name), or "" when the
    ''' segment lists none.
    ''' </summary>
    Public Function getBestSeries(ByVal seg As eSegment, ByVal symbol As String, ByVal series As String) As String
        Dim r As DataRow = BestSeriesRow(seg, symbol)
        If r Is Nothing Then Return ""
        Return r("OptType")
    End Function
    Public Function getBestSeriesToken(ByVal seg As eSegment, ByVal symbol As String) As Long
        Dim r As DataRow = BestSeriesRow(seg, symbol)
        If r Is Nothing Then Return 0
        Return r("Token")
    End Function
    Private Function BestSeriesRow(ByVal seg As eSegment, ByVal symbol As String) As DataRow
        Dim rows = ContractsOf(symbol).Where(Function(r) r("Segment") = seg And r("Expiry") <= 0).OrderBy(Function(r) CStr(r("OptType"))).ToList
        If rows.Count = 0 Then Return Nothing
        For Each series As String In {"EQ", "BE"}
            For Each r As DataRow In rows
                If r("OptType") = series Then Return r
            Next
        Next
        Return rows(0)
    End Function
    ''' <summary>
    ''' Checks a net portfolio against each checked limit of its rule. A breach is reported once,
    ''' until the figure is back within its limit: a line of Alerts.txt, and a row of the alerts
    ''' list when it is open.
    ''' </summary>
    Public Sub checkRMSGlobal(ByVal p As clsPortfolio)
        Dim r As clsRMSSettings = p.RMS
        CheckLimit(p, 0, "MTM", r.MTM.Check And p.MTM < r.MTM.Shortvalue, p.MTM, r.MTM.Shortvalue)
        CheckLimit(p, 1, "Exposure", r.Exposure.Check And p.Exposure > r.Exposure.LongValue, p.Exposure, r.Exposure.LongValue)
        CheckLimit(p, 2, "Margin", r.Margin.Check And p.Margin > r.Margin.LongValue, p.Margin, r.Margin.LongValue)
        Dim i As Integer = 3
        For Each limit In {New With {.Type = "Stock", .Used = p.Stock, .Value = r.Stock}, New With {.Type = "Future", .Used = p.Future, .Value = r.Future}, _
                           New With {.Type = "Strike", .Used = p.Strike, .Value = r.Strike}, New With {.Type = "DN", .Used = p.DN, .Value = r.DN}, _
                           New With {.Type = "Gamma", .Used = p.Gamma, .Value = r.Gamma}}
            CheckLimit(p, i, limit.Type & " Long", limit.Value.Check And limit.Used > limit.Value.LongValue, limit.Used, limit.Value.LongValue)
            CheckLimit(p, i + 1, limit.Type & " Short", limit.Value.Check And limit.Used < limit.Value.Shortvalue, limit.Used, limit.Value.Shortvalue)
            i += 2
        Next
    End Sub
    Private Sub CheckLimit(ByVal p As clsPortfolio, ByVal index As Integer, ByVal type As String, ByVal breached As Boolean, ByVal used As Double, ByVal limit As Double)
        If Not breached Then
            p.Triggered(index) = False
            Exit Sub
        End If
        If p.Triggered(index) Then Exit Sub
        p.Triggered(index) = True
        Dim time As String = Format(Now, "HH:mm:ss")
        ' The figures are written with a point, whatever the machine's decimal separator, so a
        ' line keeps its eight comma-separated fields.
        Dim usedText As String = Math.Round(used, 4).ToString(Globalization.CultureInfo.InvariantCulture)
        Dim limitText As String = Math.Round(limit, 4).ToString(Globalization.CultureInfo.InvariantCulture)
        SyncLock rmsHash
            IO.File.AppendAllText(globApplicationPath & "\Alerts.txt", time & "," & p.RMS.id & "," & p.RMS.symbol & "," & p.id & "," & p.Symbol & "," & type & "," & _
                                  usedText & "," & limitText & vbCrLf)
        End SyncLock
        OnUIThread(Sub()
                       For Each f As frmAlerts In Application.OpenForms.OfType(Of frmAlerts).ToList
                           f.Alert(p.RMS.id, p.RMS.symbol, type, p.id, p.Symbol, usedText, limitText, time)
                       Next
                   End Sub)
    End Sub

    ''' <summary>
    ''' Posts one back-office row to its dealer, found through dealerMapHash and created when new,
    ''' as a position of the given table (the loaders pass 1, the previous day's). The contract is
    ''' the token's, else the one the symbol, expiry, strike and option type (or series) name.
    ''' Quantities and amounts count by their size: the amounts are values, not rates. Returns 1
    ''' when posted; otherwise errMsg says why.
    ''' </summary>
    Public Function positionAdd(ByVal tableType As ePosTable, ByVal dealer As String, ByVal seg As eSegment, ByVal token As Long, ByVal symbol As String, _
                                ByVal expiry As Long, ByVal strike As Double, ByVal optType As String, ByVal buyQty As Double, ByVal buyValue As Double, _
                                ByVal sellQty As Double, ByVal sellValue As Double, ByVal rate As Double, ByRef errMsg As String) As Integer
        Dim o As Object = Nothing
        If token > 0 Then o = secHash(CInt(seg) & "," & token)
        If o Is Nothing Then
            If expiry <= 0 And optType = "" Then optType = getBestSeries(seg, symbol, "")
            o = secHash(ContractKey(seg, symbol, expiry, strike, optType))
            If o Is Nothing And strike > 0 Then o = secHash(ContractKey(seg, symbol, expiry, strike, Left(UCase(optType), 1) & "E"))
        End If
        If o Is Nothing Then
            errMsg = "Contract not found for " & dealer & " : " & seg.ToString & " " & symbol & " " & IIf(expiry > 0, DateAdd("s", expiry, EPOCH_DATE), "") & " " & _
                     IIf(strike > 0, strike, "") & " " & optType
            Return 0
        End If
        Dim sec As security = o
        ' Like a traded contract, a carried one follows the feed from now on.
        If Not sec.isSubscribed Then sec.Subscribe()
        Dim id As String = dealer
        If dealerMapHash(dealer) IsNot Nothing Then id = dealerMapHash(dealer)
        Dim d As clsDealer = dealerHash(id)
        If d Is Nothing Then d = New clsDealer(id)
        d.Enable = False
        CType(dealerHash(d.MapDealer), clsDealer).Enable = False
        buyQty = Math.Abs(buyQty)
        sellQty = Math.Abs(sellQty)
        If buyQty > 0 Then d.AddPositionByAvgPrice(tableType, sec, CLng(buyQty), Math.Abs(buyValue) / buyQty)
        If sellQty > 0 Then d.AddPositionByAvgPrice(tableType, sec, -CLng(sellQty), Math.Abs(sellValue) / sellQty)
        Return 1
    End Function
    ''' <summary>
    ''' Runs a step on the main window's thread, where the screens and the main window's default
    ''' instance live; the live readers, the feed and the portfolios' checks run on threads of
    ''' their own.
    ''' </summary>
    Public Sub OnUIThread(ByVal a As Action)
        Dim main As Form = Application.OpenForms.OfType(Of frmMDI).FirstOrDefault
        If main Is Nothing OrElse Not main.IsHandleCreated Then Exit Sub
        If main.InvokeRequired Then main.BeginInvoke(a) Else a()
    End Sub
    ''' <summary>
    ''' Copies a grid's visible columns, headers first, to the clipboard as tab-separated lines.
    ''' </summary>
    Public Sub dgvCopy(ByVal g As DataGridView)
        Dim columns = g.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim text As New Text.StringBuilder
        text.AppendLine(String.Join(vbTab, columns.Select(Function(c) c.HeaderText)))
        For Each r As DataGridViewRow In g.Rows
            If Not r.IsNewRow Then text.AppendLine(String.Join(vbTab, columns.Select(Function(c) CStr(r.Cells(c.Index).FormattedValue))))
        Next
        Clipboard.SetText(text.ToString)
    End Sub
    ''' <summary>
    ''' A bare file name is taken in the program's folder.
    ''' </summary>
    Public Function ProgramFile(ByVal file As String) As String
        If InStr(file, "\") <= 0 Then Return globApplicationPath & "\" & file
        Return file
    End Function
    ''' <summary>
    ''' Writes the dealer map, one "From,To" line per mapping.
    ''' </summary>
    Public Sub saveDealers(ByVal file As String)
        IO.File.WriteAllLines(ProgramFile(file), dealerMapHash.Cast(Of DictionaryEntry).Select(Function(m) CStr(m.Key & "," & m.Value)).ToArray)
    End Sub
    ''' <summary>
    ''' Reads the dealer map saveDealers wrote, and makes each To dealer a group of itself and
    ''' its From dealers.
    ''' </summary>
    Public Sub loadDealers(ByVal file As String)
        If Not IO.File.Exists(ProgramFile(file)) Then Exit Sub
        For Each line As String In IO.File.ReadAllLines(ProgramFile(file))
            Dim f() As String = Split(line, ",")
            If f.Length = 2 AndAlso f(0).Trim <> "" AndAlso f(1).Trim <> "" Then dealerMapHash(f(0).Trim) = f(1).Trim
        Next
        For Each m As DictionaryEntry In dealerMapHash
            If hashGroup(m.Value) Is Nothing Then hashGroup(m.Value) = New clsGroup With {.Dealers = New List(Of String) From {m.Value}}
            CType(hashGroup(m.Value), clsGroup).Dealers.Add(m.Key)
        Next
    End Sub
    ''' <summary>
    ''' A rule's limits under their tableRMS names: MTM is held as its short value, Exposure and
    ''' Margin as their long ones, the others as both.
    ''' </summary>
    Private Function RMSLimits(ByVal r As clsRMSSettings) As Dictionary(Of String, clsRMSValue)
        Return New Dictionary(Of String, clsRMSValue) From {{"MTM", r.MTM}, {"Exposure", r.Exposure}, {"Margin", r.Margin}, {"Equity", r.Stock}, _
            {"Future", r.Future}, {"Strike", r.Strike}, {"DN", r.DN}, {"Gamma", r.Gamma}, {"Theta", r.Theta}, {"Vega", r.Vega}, {"Rho", r.Rho}}
    End Function
    ''' <summary>
    ''' Adds the tableRMS row of a rule.
    ''' </summary>
    Public Sub addRowFromClsRMS(ByVal r As clsRMSSettings)
        Dim row As DataRow = tableRMS.NewRow
        row("Dealer") = r.id
        row("Symbol") = r.symbol
        For Each l In RMSLimits(r)
            row(l.Key & "Check") = l.Value.Check
            Select Case l.Key
                Case "MTM"
                    row(l.Key) = l.Value.Shortvalue
                Case "Exposure", "Margin"
                    row(l.Key) = l.Value.LongValue
                Case Else
                    row(l.Key & "Long") = l.Value.LongValue
                    row(l.Key & "Short") = l.Value.Shortvalue
            End Select
        Next
        row("SymbolCheck") = r.Allowed.Check
        row("SymbolAllow") = r.Allowed.Allowed
        row("SymbolBlock") = r.Allowed.Blocked
        tableRMS.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Writes the rules of tableRMS, deleted rows left out, under a header line of column names.
    ''' </summary>
    Public Sub saveRMSFile(ByVal file As String)
        Dim lines As New List(Of String) From {String.Join(",", tableRMS.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))}
        For Each row As DataRow In tableRMS.Select()
            lines.Add(String.Join(",", row.ItemArray.Select(Function(v) CStr(v))))
        Next
        IO.File.WriteAllLines(ProgramFile(file), lines.ToArray)
    End Sub
    ''' <summary>
    ''' Reads the rules saveRMSFile wrote into tableRMS and into their clsRMSSettings.
    ''' </summary>
    Public Sub loadRMSFile(ByVal file As String)
        If Not IO.File.Exists(ProgramFile(file)) Then Exit Sub
        Dim lines() As String = IO.File.ReadAllLines(ProgramFile(file))
        If lines.Length = 0 Then Exit Sub
        Dim header() As String = Split(lines(0), ",")
        For i As Integer = 1 To lines.Length - 1
            Dim f() As String = Split(lines(i), ",")
            If f.Length <> header.Length Then Continue For
            Dim row As DataRow = tableRMS.NewRow
            For c As Integer = 0 To header.Length - 1
                If tableRMS.Columns.Contains(header(c)) Then row(header(c)) = Convert.ChangeType(f(c), tableRMS.Columns(header(c)).DataType)
            Next
            tableRMS.Rows.Add(row)
            Dim r As New clsRMSSettings(row("Dealer"), row("Symbol"))
            For Each l In RMSLimits(r)
                l.Value.Check = row(l.Key & "Check")
                Select Case l.Key
                    Case "MTM"
                        l.Value.Shortvalue = row(l.Key)
                    Case "Exposure", "Margin"
                        l.Value.LongValue = row(l.Key)
                    Case Else
                        l.Value.LongValue = row(l.Key & "Long")
                        l.Value.Shortvalue = row(l.Key & "Short")
                End Select
            Next
            r.Allowed.Check = row("SymbolCheck")
            r.Allowed.Allowed = row("SymbolAllow")
            r.Allowed.Blocked = row("SymbolBlock")
        Next
    End Sub
End Module
