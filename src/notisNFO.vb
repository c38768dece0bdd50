''' <summary>
''' Follows one exchange trade file as it grows and posts each new trade into dealer positions and
''' the trade list. The constructor, Start and each size-change event for the file lead to
''' TradeLoad, which picks a loader by segment and file source. The loader normally reads only the
''' part not yet processed and drops trade keys already in hash. It then resolves the contract
''' through secHash or tableContracts and adds the quantity and price to the dealer the row's
''' relation maps to. The fields bytesRead, linesRead, timeRead and hash carry over between passes
''' so each pass resumes where the last one ended, and the offset goes back to zero when the file
''' shrinks. When newmethod is set, rows are first summed per relation and token and then posted
''' together by updatenetposnewmethod at the end of the pass.
''' </summary>
Public Class notisNFO
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Byte offset up to which the file has been consumed. Stream readers seek here, and after a
    ''' pass they store the stream position or the length measured at the start. A file shorter than
    ''' this is treated as replaced and read again from zero.
    ''' </summary>
    Private bytesRead As Long
    ''' <summary>
    ''' Count of file lines already handled. The whole-file readers use it as the first index to
    ''' read when rows are appended, or as a count back from the end when the newest rows are at the
    ''' top. Lines exposes it.
    ''' </summary>
    Private linesRead As Long
    ''' <summary>
    ''' Latest trade time seen, in seconds from EPOCH_DATE. Only the NCM and NFO/NCD row parsers
    ''' raise it, always keeping the maximum, and LTT exposes it.
    ''' </summary>
    Private timeRead As Long
    ''' <summary>
    ''' Trade keys already taken, kept for the object's whole life. Only the constructor clears it,
    ''' so when offsets are reset and the file is reread, rows met before are skipped instead of
    ''' posted twice. Every loader stores the key before its filters and contract lookup, so a row
    ''' that was filtered out or whose contract was missing is never looked at again.
    ''' </summary>
    Private hash As New Hashtable
    Private filepath, filename As String
    ''' <summary>
    ''' Watches the folder for the single file name. It is created only for allowed segments, and
    ''' Kill stops and disposes it.
    ''' </summary>
    Private watchfolder As System.IO.FileSystemWatcher
    Private segment As eSegment
    Private filesource As eLiveFileSource
    ''' <summary>
    ''' Set by Pause and Kill and cleared by Start. While it is set, TradeLoad returns before any
    ''' reading.
    ''' </summary>
    Private bPause As Boolean
    ''' <summary>
    ''' Chooses between posting each trade to its dealer as it is read (False) and summing rows into
    ''' a per-pass table keyed by relation and token, which updatenetposnewmethod then posts (True).
    ''' </summary>
    Private newmethod As Boolean = False

    ReadOnly Property Lines() As Long
        Get
            Lines = linesRead
        End Get
    End Property
    ''' <summary>
    ''' Seconds from EPOCH_DATE of the latest trade time seen by the row parsers.
    ''' </summary>
    ReadOnly Property LTT() As Long
        Get
            LTT = timeRead
        End Get
    End Property

    ''' <summary>
    ''' Segments outside allowedseg get no watcher and no initial load, so paths and watcher stay
    ''' unset. For allowed ones, the full path is split into folder and file name so the watcher can
    ''' filter on the name alone.
    ''' </summary>
    Sub New(ByVal seg As eSegment, ByVal sfullpath As String, Optional ByVal source As eLiveFileSource = eLiveFileSource.eNOTIS)
        If (allowedseg.Contains(seg)) Then
            filepath = System.IO.Path.GetDirectoryName(sfullpath)
            filename = System.IO.Path.GetFileName(sfullpath)
            watchfolder = New System.IO.FileSystemWatcher
            watchfolder.Path = filepath
            watchfolder.Filter = filename
            ' Only size changes raise Changed, so a rewrite that leaves the length the same goes
            ' unnoticed until the size next changes.
            watchfolder.NotifyFilter = System.IO.NotifyFilters.Size
            hash.Clear()
            segment = seg
            filesource = source
            ' A user id matching the pattern "7-*" replaces whatever source was passed with
            ' eNotisTechExcel, which sends NCM, NFO and NCD files to loadTradeNFOBelnerel.
            If NorteNixUserIDMac Like "7-*" Then
                filesource = eLiveFileSource.eNotisTechExcel
            End If
            ' The first load runs here, on the constructing thread, before the handler is
            ' attached. Existing content is therefore posted once before any change event can
            ' start a second pass.
            TradeLoad(filepath & "\" & filename)
            AddHandler watchfolder.Changed, AddressOf NOTISfileupdated
            ' Events are switched on last, after the handler is in place and the first load has
            ' finished.
            watchfolder.EnableRaisingEvents = True
        End If
    End Sub

    ''' <summary>
    ''' Handlers are kept in the component's Events list under the key "NewAlert" rather than in a
    ''' field of this class. RaiseEvent calls the stored delegate through BeginInvoke, so it returns
    ''' without waiting for handlers to finish; OnAlertChange is the synchronous path.
    ''' </summary>
    Public Custom Event NewAlert As System.EventHandler
        AddHandler(ByVal value As System.EventHandler)
            Events.AddHandler("NewAlert", value)
        End AddHandler
        RemoveHandler(ByVal value As System.EventHandler)
            Events.RemoveHandler("NewAlert", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            ' BeginInvoke queues the call and returns at once; no result or exception from the
            ' handler comes back here.
            CType(Events("NewAlert"), System.EventHandler).BeginInvoke(sender, e, Nothing, Nothing)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Reads the stored delegate and calls each subscriber in turn, on the calling thread, with Me
    ''' as sender. With no subscriber the lookup gives Nothing and nothing is called.
    ''' </summary>
    Protected Sub OnAlertChange(ByVal e As System.EventArgs)
        Dim d As System.EventHandler = CType(Events("NewAlert"), System.EventHandler)
        If d IsNot Nothing Then
            For Each f As System.Delegate In d.GetInvocationList()
                f.DynamicInvoke(New Object() {Me, e})
            Next
        End If
    End Sub
    ''' <summary>
    ''' bPause is set first so that any load already queued on the UI thread returns at once. The
    ''' watcher is then stopped, unhooked and disposed. After this, only Start can still load, and
    ''' only once, because no further change events arrive.
    ''' </summary>
    Public Sub Kill()
        bPause = True
        watchfolder.EnableRaisingEvents = False
        RemoveHandler watchfolder.Changed, AddressOf NOTISfileupdated
        watchfolder.Dispose()
    End Sub
    ''' <summary>
    ''' Clears the pause flag and the three counters, then loads at once, so the file is read again
    ''' from its start. hash is not cleared, so trades posted before are skipped and only new ones
    ''' are added.
    ''' </summary>
    Public Sub Start()
        bPause = False
        bytesRead = 0
        linesRead = 0
        timeRead = 0
        TradeLoad(filepath & "\" & filename)
    End Sub
    ''' <summary>
    ''' Only sets the flag. The watcher keeps firing, but each pass returns early. Offsets do not
    ''' move meanwhile, so rows written during the pause are read by the next pass that runs.
    ''' </summary>
    Public Sub Pause()
        bPause = True
    End Sub

    ''' <summary>
    ''' The watcher filter already limits events to this file name; the name check is a second
    ''' guard. The watcher raises Changed on a thread-pool thread, so the load is handed to the UI
    ''' thread, where the main window's status strip lives and passes run one at a time.
    ''' </summary>
    Private Sub NOTISfileupdated(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        Select Case (e.Name)
            Case filename
                ' The lambda runs the load for the path the event reports, which matches the
                ' watched file because of the name check.
                OnUIThread(Sub() TradeLoad(e.FullPath))
        End Select
    End Sub

    'note this sub is taking the underlying asset as the Security
    Private Sub TradeLoad(ByVal fullpath As String)
        ' A paused object drops the event. Counters are untouched, so the rows stay unread rather
        ' than lost.
        If bPause Then
            Exit Sub
        End If

        Try
            oLog.Log(eLogCategory.eLogCategoryTradeFile, "in " & fullpath)
            ' Collects the ids of dealers that received positions, each id once. Nothing in this
            ' method reads the list afterward.
            Dim traded As List(Of String) = New List(Of String)
            Dim tstart As DateTime = Now
            Dim tnow As DateTime = Now
            ' NCM goes to loadTradeNFOBelnerel for eNotisTechExcel and to loadTradeNCM otherwise.
            ' NFO and NCD choose among three loaders, and any source other than those listed loads
            ' nothing for them. BCM, BFO and BCD ignore the source.
            Select Case segment
                Case eSegment.eNCM
                    If filesource = eLiveFileSource.eNotisTechExcel Then
                        loadTradeNFOBelnerel(fullpath, traded)
                    Else
                        loadTradeNCM(fullpath, traded)
                    End If

                Case eSegment.eNFO, eSegment.eNCD
                    If filesource = eLiveFileSource.eNOTIS Or filesource = eLiveFileSource.eGETSADMIN Then
                        loadTradeNFONCD(fullpath, traded)
                    ElseIf filesource = eLiveFileSource.eINHOUSE_JM Then
                        loadTradeInhouse(fullpath, traded)
                    ElseIf filesource = eLiveFileSource.eNotisTechExcel Then
                        loadTradeNFOBelnerel(fullpath, traded)
                    End If
                Case eSegment.eBCM
                    loadTradeBCM(fullpath, traded)
                Case eSegment.eBFO
                    loadTradeBFO(fullpath, traded)
                Case eSegment.eBCD
                    loadTradeBCD(fullpath, traded)
            End Select
            tnow = Now
            ' Time spent in the loader alone, written to the console.
            Dim tspan As TimeSpan = tnow.Subtract(tstart)
            Console.WriteLine("NOTIS Seg=" & segment & " loading took :" & tspan.Hours & ":" & tspan.Minutes & ":" & tspan.Seconds & ":" & tspan.Milliseconds & ":[" & tspan.Ticks & "]")
            ' Every loader calls AllDealers(False) before posting, so every pass ends by enabling
            ' the dealers again, which recalculates them.
            AllDealers(True)
            tnow = Now
            ' Measured again from tstart, so this figure covers the load plus the AllDealers(True)
            ' step, not that step alone.
            tspan = tnow.Subtract(tstart)
            Console.WriteLine("NOTIS Seg=" & segment & " mtmcalc took :" & tspan.Hours & ":" & tspan.Minutes & ":" & tspan.Seconds & ":" & tspan.Milliseconds & ":[" & tspan.Ticks & "]")
            oLog.Log(eLogCategory.eLogCategoryTradeFile, "out " & fullpath)
        Catch ex As Exception
            ' Anything a loader lets escape lands here and is only logged. Because
            ' AllDealers(True) sits inside the Try, it does not run on this path.
            oLog.Log(eLogCategory.eLogCategoryTradeFile, "error out " & fullpath & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads alert rows appended since bytesRead, each with eight comma fields: dealer, symbol,
    ''' relation, type, strike, time, quantity used and RMS value. For every well-formed row it
    ''' looks up rmsHash by symbol and relation and shows a message box when that setting has popup
    ''' set. It raises OnAlertChange once per row with Nothing as the event data.
    ''' </summary>
    Private Sub loadAlerts(ByVal fullpath As String)
        Dim sr As System.IO.StreamReader = Nothing
        Dim alertArgs As System.EventArgs = Nothing
        Try
            Dim fi As New System.IO.FileInfo(fullpath)
            ' Reads only when the file has grown past the stored offset.
            If fi.Length > bytesRead Then
                sr = New System.IO.StreamReader(fullpath)
                sr.BaseStream.Seek(bytesRead, System.IO.SeekOrigin.Begin)
                Do While Not sr.EndOfStream

                    Dim strl As String
                    strl = sr.ReadLine
                    Dim arr() As String
                    arr = Split(strl, ",")
                    Dim relation As String
                    Dim dealer As String
                    Dim symbol As String
                    Dim type As String
                    Dim strike As String
                    Dim time As String
                    Dim qty As String
                    Dim rms As String
                    ' Rows without exactly eight fields are passed over silently. They are still
                    ' consumed, because the offset moves past them.
                    If (arr.Length = 8) Then
                        dealer = arr(0).Trim
                        symbol = arr(1).Trim
                        relation = arr(2).Trim
                        type = arr(3).Trim
                        strike = arr(4).Trim
                        time = arr(5).Trim
                        qty = arr(6).Trim
                        rms = arr(7).Trim
                        ' The settings key is symbol then relation, joined by a comma; a row with
                        ' no settings entry raises the alert without a popup.
                        Dim rmsset As Object = rmsHash(symbol & "," & relation)
                        If Not rmsset Is Nothing Then
                            Dim setting As clsRMSSettings = CType(rmsset, clsRMSSettings)
                            If setting.popup = True Then
                                MsgBox("T=" & time & ",D=" & type & ",S=" & strike & ",Used=" & qty & ",RMS=" & rms)
                            End If
                        End If
                        OnAlertChange(alertArgs)
                    End If
                Loop
                ' Taken after reading to the end of the stream, so the next call begins after the
                ' last byte read here. An exception skips this line and leaves the offset where it
                ' was.
                bytesRead = sr.BaseStream.Position
                sr.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Posts the per-pass sums built when newmethod is set. Each entry's id is mapped through
    ''' dealerMapHash, and the dealer is fetched or constructed. The dealer and its map dealer are
    ''' disabled, and the position goes into today's table. An open net quantity is posted as one
    ''' position at the net average; a flat one keeps both legs, each at its own average.
    ''' </summary>
    Private Sub updatenetposnewmethod(ByRef posbuysell As Hashtable, ByRef affectedDealers As List(Of String))

        Dim dealerstring As String = ""

        Dim pos As position
        ' Enumerating a Hashtable gives DictionaryEntry items, so a.value is the position stored
        ' under the relation and token key.
        For Each a In posbuysell
            pos = a.value
            dealerstring = pos.id

            Dim mapobj As Object
            mapobj = dealerMapHash(dealerstring)
            If mapobj IsNot Nothing Then
                dealerstring = CStr(mapobj)
            End If

            Dim tdealer As clsDealer = dealerHash(dealerstring)
            If tdealer Is Nothing Then
                tdealer = New clsDealer(dealerstring)
            End If
            tdealer.Enable = False
            'get the map dealer from the dealer if not possible then its the dealer who is mapping
            CType(dealerHash(tdealer.MapDealer), clsDealer).Enable = False

            ' Example: NetQty 6 with NetValue -600 posts 6 at -(-600)/6 = 100. When NetQty is 0
            ' the division is avoided: BuyQty 5 with BuyValue 500 posts 5 at 100, and SellQty 5
            ' with SellValue 550 posts -5 at 110.
            If pos.NetQty <> 0 Then

                tdealer.AddPositionByAvgPrice(ePosTable.eToday, pos.Security, pos.NetQty, -pos.NetValue / pos.NetQty)

            Else

                If pos.BuyQty > 0 Then
                    tdealer.AddPositionByAvgPrice(ePosTable.eToday, pos.Security, pos.BuyQty, pos.BuyValue / pos.BuyQty)
                End If

                If pos.SellQty > 0 Then
                    tdealer.AddPositionByAvgPrice(ePosTable.eToday, pos.Security, -1 * pos.SellQty, (pos.SellValue / pos.SellQty))
                End If
            End If

            ' Each dealer id enters the list once, however many securities it received.
            If (Not affectedDealers.Contains(tdealer.id)) Then
                affectedDealers.Add(tdealer.id)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Reads the pipe-separated BCM file from bytesRead. A row needs 23 or 32 fields, and its key
    ''' is trade number (field 14) and transaction line (field 11). The contract is found in
    ''' tableContracts by symbol and option type, or by instrument token when that finds nothing,
    ''' and must match exactly one row. Price is divided by 100, and a side starting with S makes
    ''' the quantity negative. The trade is then posted to the mapped dealer and recorded through
    ''' addTrade.
    ''' </summary>
    Private Sub loadTradeBCM(ByVal fullpath As String, ByRef affectedDealers As List(Of String))
        Dim fi As New System.IO.FileInfo(fullpath)
        ' A shortened file was replaced, so it is reread from the start.
        If fi.Length < bytesRead Then bytesRead = 0
        If fi.Length > bytesRead Then
            Dim sr As System.IO.StreamReader = Nothing
            Try
                sr = New System.IO.StreamReader(fullpath)
                sr.BaseStream.Seek(bytesRead, System.IO.SeekOrigin.Begin)
                Dim strl As String = ""
                Dim tradeno As Long = 0
                Dim TransactionLine As Long = 0
                Dim instrumenttoken As Long = 0
                Dim symbol As String = ""
                Dim opttype As String = ""
                Dim buysell As String = ""
                Dim lot As Long = 0
                Dim price As Double = 0
                Dim RelationString As String = ""
                Dim tradekey As String = ""
                Dim tradetime As String = ""
                Dim dlr As String = ""
                Dim lastmodified As String = ""
                Dim pricemult As Double = 100.0
                Dim lotmult As Long = 1
                Dim securitysearch As String = ""
                ' Used only when newmethod is set; otherwise positions go straight to dealers row
                ' by row.
                Dim posbuysell As Hashtable = New Hashtable
                AllDealers(False)

                Do While Not sr.EndOfStream

                    strl = sr.ReadLine()
                    ' Blank lines are consumed and skipped.
                    If (strl.Trim = "") Then
                        Continue Do
                    End If
                    Dim arr() As String
                    arr = Split(strl, "|")
                    If (arr.Length = 23 Or arr.Length = 32) Then
                        tradeno = CLng(arr(14).Trim)
                        TransactionLine = CLng(arr(11).Trim)
                        tradekey = tradeno & "," & TransactionLine
                        If Not hash.ContainsKey(tradekey) Then
                            hash.Add(tradekey, strl)
                            instrumenttoken = CLng(arr(2).Trim)
                            symbol = arr(3).Trim
                            opttype = arr(17).Trim
                            buysell = arr(13).Trim
                            lot = CLng(arr(5).Trim)
                            price = CDbl(arr(4).Trim)
                            RelationString = arr(21).Trim
                            dlr = arr(15).Trim
                            lastmodified = arr(10).Trim
                            ' Trade time is field 9 followed by field 8, with a space between. The
                            ' last one taken ends up on the status label.
                            tradetime = arr(9).Trim & " " & arr(8).Trim

                            ' lastmodified is kept only for dealer codes beginning with C in any
                            ' case. For all others it is blanked before addTrade.
                            If Not UCase(dlr) Like "C*" Then
                                lastmodified = ""
                            End If

                            Dim drsec() As DataRow
                            ' Single quotes are doubled so that a symbol containing one stays
                            ' inside the DataTable.Select string literal.
                            securitysearch = "Segment = " & segment & " and Symbol = '" & symbol.Replace("'", "''") & "' and OptType = '" & opttype.Replace("'", "''") & "'"
                            drsec = tableContracts.Select(securitysearch)
                            If drsec.Count <= 0 Then
                                securitysearch = "Segment = " & segment & " and Token = " & instrumenttoken
                                drsec = tableContracts.Select(securitysearch)
                            End If
                            ' No match or several matches drop the row without a message. Its key
                            ' is already in hash, so it is not retried on later passes.
                            If drsec.Count = 1 Then

                                Dim drcontract As Object
                                ' The cached security comes from secHash, keyed by the matched
                                ' row's segment and token. A row present in tableContracts but
                                ' absent from secHash is also dropped.
                                drcontract = secHash(drsec(0)("Segment") & "," & drsec(0)("Token"))
                                If Not drcontract Is Nothing Then
                                    Dim contract As security
                                    contract = drcontract
                                    ' An unsubscribed contract is subscribed before its position
                                    ' is posted.
                                    If contract.isSubscribed = False Then
                                        contract.Subscribe(False)
                                    End If

                                    If Left(UCase(buysell), 1) = "S" Then
                                        lot = -1 * lot
                                    End If

                                    ' lotmult is 1 here, so the quantity is unchanged. pricemult
                                    ' 100 turns a field of 12345 into 123.45.
                                    lot = lot * lotmult
                                    price = price / pricemult

                                    If (newmethod) Then

                                        Dim summedPosition As position
                                        ' Summing is keyed by the unmapped relation and the token.
                                        ' Mapping to the final dealer happens later, in
                                        ' updatenetposnewmethod.
                                        summedPosition = posbuysell(RelationString & "," & contract.Token)
                                        If summedPosition Is Nothing Then
                                            summedPosition = New position(RelationString, ePosTable.eToday, contract)
                                            posbuysell.Add(RelationString & "," & contract.Token, summedPosition)
                                        End If
                                        summedPosition.AddPositionByAvgPrice(lot, price)
                                    Else

                                        ' The relation is replaced by its mapped dealer id when
                                        ' dealerMapHash has one, and that mapped id is also what
                                        ' addTrade records.
                                        Dim mappedDealer As Object = dealerMapHash(RelationString)
                                        If Not mappedDealer Is Nothing Then
                                            RelationString = CStr(mappedDealer)
                                        End If

                                        Dim tdealer As clsDealer = dealerHash(RelationString)
                                        ' A relation unknown to dealerHash gets a new dealer. Its
                                        ' map dealer is constructed too when dealerHash has none.
                                        If tdealer Is Nothing Then
                                            tdealer = New clsDealer(RelationString)
                                            If dealerHash(tdealer.MapDealer) Is Nothing Then
                                                Dim mapdealer As New clsDealer(tdealer.MapDealer)
                                            End If

                                        End If
                                        tdealer.Enable = False
                                        'get the map dealer from the dealer if not possible then its the dealer who is mapping
                                        CType(dealerHash(tdealer.MapDealer), clsDealer).Enable = False
                                        tdealer.AddPositionByAvgPrice(ePosTable.eToday, contract, lot, price)

                                        If (Not affectedDealers.Contains(tdealer.id)) Then
                                            affectedDealers.Add(tdealer.id)
                                        End If
                                    End If
                                    ' In the newmethod branch, RelationString is still the
                                    ' unmapped value when it is passed here.
                                    addTrade(tradeno, TransactionLine, tradetime, segment, RelationString, symbol, "", "", opttype, lastmodified, lot, price)
                                End If
                            End If
                        End If
                    Else
                        ' A row with another field count stops the pass. The stream goes back to
                        ' bytesRead, so the offset stored below does not move. Rows before it in
                        ' this pass are already posted and will come back next pass, where hash
                        ' skips them.
                        MsgBox("BCM file pipe columns = " & arr.Length & " Expected = 23")
                        sr.BaseStream.Seek(bytesRead, IO.SeekOrigin.Begin)
                        Exit Do
                    End If
                Loop
                bytesRead = sr.BaseStream.Position
                sr.Close()
                ' Summed positions are posted only after the whole pass has been read.
                If (newmethod) Then

                    updatenetposnewmethod(posbuysell, affectedDealers)

                End If
                ' Shows the time of the last new row taken this pass, or nothing after the colon
                ' when no row was taken.
                frmMDI.StatusLableBCM.Text = "BCM : " & tradetime
            Catch ex As Exception
                ' Errors show a message box. The offset is not advanced, so the next pass rereads
                ' from the same byte and hash skips rows already taken.
                MsgBox(ex.Message, , "NOTIS BCM")
                If sr IsNot Nothing Then sr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Parses one NCM CSV row and posts it. It returns False only when the field count is out of
    ''' range, which makes the caller stop the pass. Blank, duplicate, filtered or unknown-contract
    ''' rows return True and count as handled. Conversion errors are not caught here and reach the
    ''' caller's handler. Field positions differ between the default layout and eNotisTechExcel.
    ''' </summary>
    Private Function LoadNCMRow(ByVal strl As String, ByRef posbuysell As Hashtable, ByRef affectedDealers As List(Of String), ByRef timeStr As String) As Boolean
        If (strl = "") Then Return True
        Dim arr() As String
        arr = Split(strl, ",")
        ' And binds tighter than Or. So fewer than 23 fields always fails, while more than 28
        ' fails only when the source is not eNotisTechExcel.
        If (arr.Length < 23 Or (arr.Length > 28) And Not filesource = eLiveFileSource.eNotisTechExcel) Then
            Dim inf As String = "NCM file csv columns = " & arr.Length & vbNewLine & strl
            MsgBox(inf)
            Return False
        End If

        Dim tradeno As Long = 0
        Dim transactionline, timeDiff As Long
        Dim symbol, securityid As String
        Dim price As Double
        Dim buysell, lot, client As Long
        transactionline = 0
        symbol = ""
        securityid = ""
        buysell = 0
        lot = 0
        price = 0
        ' Assigning 0 to a String gives the text "0".
        Dim RelationString As String = 0
        client = 0
        Dim dealer As String = ""
        Dim tradekey As String = ""
        ' Built with an empty symbol and security id at this point; it is rebuilt once both are
        ' read.
        Dim SymKey As String = segment & "," & symbol & "," & securityid
        Dim pricemult As Double = 100.0
        Dim lotmult As Long = 1
        timeDiff = 0
        Dim idx As Integer = 0
        ' Default layout: trade number in field 0 and transaction line in field 21.
        ' eNotisTechExcel puts them in fields 2 and 8.
        Dim ColTrNo As Integer = 21
        If (filesource = eLiveFileSource.eNotisTechExcel) Then
            idx = 2
            ColTrNo = 8
        End If
        tradeno = CLng(arr(idx).Trim)
        transactionline = CLng(arr(ColTrNo).Trim)
        tradekey = tradeno & "," & transactionline
        ' The key is stored before the client filters and the contract lookup, so a row skipped
        ' below stays skipped for the rest of the object's life.
        If Not hash.ContainsKey(tradekey) Then
            hash.Add(tradekey, "")
            '1 = client
            '2 = pro
            Dim locClientSwitch As Integer = 13
            Dim locClientCode As Integer = 14
            Dim locRelationStr As Integer = 8
            Dim locRelationCode As Integer = 24
            If (filesource = eLiveFileSource.eNotisTechExcel) Then
                locRelationStr = 10
                locClientSwitch = 11
                locClientCode = 12
                locRelationCode = 23
            End If

            ' A switch value of 1 is a client trade, checked against the client lists. Any other
            ' value is an own trade, allowed only when PRO loading is on, and its client code is
            ' cleared.
            client = CLng(arr(locClientSwitch).Trim)
            dealer = arr(locClientCode).Trim
            If (client = 1) Then
                'its a client
                If LoadFilterNCM.boolLoadCLIENT = False Then Return True
                ' A non-empty load list admits only the codes in it; the skip list then removes
                ' codes from what remains.
                If LoadFilterNCM.hashLoadClients.Count > 0 Then
                    If Not LoadFilterNCM.hashLoadClients.Contains(dealer) Then
                        Return True
                    End If
                End If
                If LoadFilterNCM.hashSkipClients.Count > 0 Then
                    If LoadFilterNCM.hashSkipClients.Contains(dealer) Then
                        Return True
                    End If
                End If
            Else
                If LoadFilterNCM.boolLoadPRO = False Then Return True
                'its our trade so we dont need client relation everything else is same relation =OWN
                dealer = "" 'OWN
            End If
            ' With 25 or more fields, or for ids matching "1-*", the relation comes from the
            ' relation code field (24, or 23 for eNotisTechExcel). It falls back to the relation
            ' string field (8 or 10) when not numeric. Shorter rows use the string field directly.
            If arr.Length >= 25 Or NorteNixUserIDMac Like "1-*" Then
                RelationString = arr(locRelationCode).Trim
                If Not IsNumeric(RelationString) Then
                    RelationString = arr(locRelationStr).Trim
                End If
            Else
                RelationString = arr(locRelationStr).Trim
            End If

            ' A numeric relation of zero or below is also replaced by the relation string field,
            ' so a code of "0" becomes whatever field 8 holds.
            If IsNumeric(RelationString) Then
                If (CDbl(RelationString) <= 0) Then
                    RelationString = arr(locRelationStr).Trim
                End If
            End If

            ' With only-mapped loading on, a relation without an entry in dealerMapHash is
            ' skipped.
            If LoadFilterNCM.boolLoadOnlyMapped Then
                If Not dealerMapHash.Contains(RelationString) Then
                    'this dealer is not mapped so skip it 
                    Return True
                End If
            End If

            Dim locSymbol As Integer = 2
            Dim locSecurityID As Integer = 3
            Dim locBuySell As Integer = 10
            Dim locQty As Integer = 11
            Dim locPrice As Integer = 12
            If (filesource = eLiveFileSource.eNotisTechExcel) Then
                locSymbol = 26
                locSecurityID = 27
                locQty = 5
                locPrice = 6
                locBuySell = 7
                ' eNotisTechExcel sends prices in paisa, so 12550 becomes 125.5. The default
                ' layout's price is used as it stands.
                price = CDbl(arr(locPrice).Trim) / 100 'sent in paisa
            Else
                price = CDbl(arr(locPrice).Trim)
            End If
            symbol = arr(locSymbol).Trim
            securityid = arr(locSecurityID).Trim
            buysell = CLng(arr(locBuySell).Trim)
            lot = CLng(arr(locQty).Trim)

            ' eNotisTechExcel gives the trade time as seconds from EPOCH_DATE, and the text is
            ' rebuilt with DateAdd. The default layout gives date-time text, which DateDiff
            ' converts to seconds. Either way, timeRead keeps the largest value.
            Dim locTradetimeLTT As Integer = 19
            If (filesource = eLiveFileSource.eNotisTechExcel) Then
                locTradetimeLTT = 17
                timeDiff = CLng(arr(locTradetimeLTT).Trim)
                timeStr = DateAdd("s", timeDiff, EPOCH_DATE)
            Else
                timeStr = arr(locTradetimeLTT).Trim
                timeDiff = DateDiff("s", EPOCH_DATE, timeStr, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            End If
            If timeDiff > timeRead Then timeRead = timeDiff

            Dim drsec As Object
            SymKey = segment & "," & symbol & "," & securityid
            Dim contract As security
            ' The contract is looked up in secHash by segment, symbol and security id. A row with
            ' no cached contract is dropped silently.
            drsec = secHash(SymKey)
            If Not drsec Is Nothing Then
                contract = drsec
                If contract.isSubscribed = False Then
                    contract.Subscribe(False)
                End If
                ' Side 2 is a sell, posted as a negative quantity; any other side value stays
                ' positive.
                If buysell = 2 Then
                    lot = -1 * lot
                End If
                lot = lot * lotmult
                If newmethod Then
                    Dim summedPosition As position
                    summedPosition = posbuysell(RelationString & "," & contract.Token)
                    If summedPosition Is Nothing Then
                        summedPosition = New position(RelationString, ePosTable.eToday, contract)
                        posbuysell.Add(RelationString & "," & contract.Token, summedPosition)
                    End If
                    summedPosition.AddPositionByAvgPrice(lot, price)

                Else

                    ' For ids matching "5-*" or "16-*", a row whose client code is "M6000" is also
                    ' posted to a dealer with that id, in addition to the relation dealer below.
                    ' When that dealer is newly created, it maps to itself and counts quantity
                    ' only.
                    If NorteNixUserIDMac Like "5-*" Or NorteNixUserIDMac Like "16-*" Then
                        'add a double entry broker position for this dealer as well
                        If (dealer = "M6000") Then
                            Dim tdealerid As String = dealer
                            Dim tdealerPro As clsDealer = dealerHash(tdealerid)
                            If tdealerPro Is Nothing Then
                                tdealerPro = New clsDealer(tdealerid)
                                tdealerPro.MapDealer = tdealerid
                                tdealerPro.CalcOnlyQty = True
                            End If
                            'get the map dealer from the dealer if not possible then its the dealer who is mapping
                            Dim proMapDealer As clsDealer = Nothing
                            proMapDealer = dealerHash(tdealerPro.MapDealer)
                            If proMapDealer Is Nothing Then
                                proMapDealer = New clsDealer(tdealerPro.MapDealer)
                            End If

                            tdealerPro.Enable = False
                            proMapDealer.Enable = False

                            tdealerPro.AddPositionByAvgPrice(ePosTable.eToday, contract, lot, price)


                            If (Not affectedDealers.Contains(tdealerPro.id)) Then
                                affectedDealers.Add(tdealerPro.id)
                            End If

                        End If

                    End If

                    ' From here the relation is replaced by its mapped id. A dealer created for a
                    ' relation equal to the client code maps to itself with CalcOnlyQty set.
                    Dim mappedDealer As Object = dealerMapHash(RelationString)
                    If Not mappedDealer Is Nothing Then
                        RelationString = CStr(mappedDealer)
                    End If

                    Dim tdealer As clsDealer = dealerHash(RelationString)
                    Dim mapdealer As clsDealer = Nothing
                    If tdealer Is Nothing Then
                        tdealer = New clsDealer(RelationString)
                        If (RelationString = dealer) Then
                            tdealer.MapDealer = RelationString
                            tdealer.CalcOnlyQty = True
                        End If

                    End If
                    'get the map dealer from the dealer if not possible then its the dealer who is mapping
                    mapdealer = dealerHash(tdealer.MapDealer)
                    ' A missing map dealer is constructed so that it can be disabled together with
                    ' the dealer before posting.
                    If mapdealer Is Nothing Then
                        mapdealer = New clsDealer(tdealer.MapDealer)
                    End If

                    tdealer.Enable = False
                    mapdealer.Enable = False

                    tdealer.AddPositionByAvgPrice(ePosTable.eToday, contract, lot, price)

                    If (Not affectedDealers.Contains(tdealer.id)) Then
                        affectedDealers.Add(tdealer.id)
                    End If
                End If
                ' addTrade gets the relation after mapping and the client code. In the newmethod
                ' branch the relation is unmapped.
                addTrade(tradeno, transactionline, timeStr, segment, RelationString, symbol, "", "", securityid, dealer, lot, price)
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reads NCM rows appended after bytesRead, one line at a time, stopping at the first row
    ''' LoadNCMRow rejects. It returns True when it stopped on such a row. linesRead grows by every
    ''' line read, including the rejected one, while bytesRead is left to the caller. No header or
    ''' ordering check is done, so this path suits files that grow at the end.
    ''' </summary>
    Private Function LoadTradeNCMStreamMethod(ByVal fullpath As String, ByRef posbuysell As Hashtable, ByRef affectedDealers As List(Of String), ByRef timeStr As String) As Boolean
        Dim issue As Boolean = False
        Dim ctr As Integer = 0
        Dim sr As System.IO.StreamReader
        Dim strl As String = ""
        Dim ctradded As Integer = 0
        ctr = 0
        ctradded = 0
        sr = New System.IO.StreamReader(fullpath)
        sr.BaseStream.Seek(bytesRead, System.IO.SeekOrigin.Begin)
        Do While Not sr.EndOfStream
            ctr += 1
            strl = sr.ReadLine.Trim()
            If Not LoadNCMRow(strl, posbuysell, affectedDealers, timeStr) Then
                issue = True
                Exit Do
            Else
                ctradded = ctradded + 1
            End If
            ' Every 5000 lines the status shows taken and read counts, and Refresh repaints the
            ' strip during the long loop.
            If (ctr Mod 5000 = 0) Then
                frmMDI.StatusLabelGneral.Text = "NCM : " & ctradded & "/" & ctr
                frmMDI.StatusStrip.Refresh()
            End If
        Loop
        sr.Close()
        linesRead = linesRead + ctr
        Return issue
    End Function
    ''' <summary>
    ''' Reads the whole NCM file into memory and handles the lines not yet counted in linesRead. It
    ''' skips a header row, then compares the time in field 19 of the first data row with that of
    ''' the last line. That tells it whether the file grows at the bottom or the top, and it walks
    ''' the new lines in the matching direction. It returns True on an empty or header-only file, a
    ''' bad first-line field count, or a rejected row. Only a clean walk sets linesRead to the
    ''' file's line count.
    ''' </summary>
    Private Function LoadTradeNCMFileMethod(ByVal fullpath As String, ByRef posbuysell As Hashtable, ByRef affectedDealers As List(Of String), ByRef timeStr As String) As Boolean
        Dim issue As Boolean
        issue = False
        Dim totalrowcount As Integer
        Dim file_contents = System.IO.File.ReadAllLines(fullpath)
        totalrowcount = file_contents.Length

        ' An empty file resets all three counters and reports an issue, so the caller leaves
        ' bytesRead at zero.
        If (totalrowcount <= 0) Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
            issue = True
            Return issue
        End If
        Dim arr As String()
        Dim lineNO As Integer = 0
        Dim strl As String = ""

        strl = file_contents(lineNO).Trim
        arr = Split(strl, ",")
        ' Only the first line's field count is checked here, within 23 to 27; LoadNCMRow checks
        ' every row again with its own range.
        If (arr.Length < 23 Or (arr.Length > 27)) Then
            Dim inf As String = "NCM file csv columns = " & arr.Length & vbNewLine & strl
            MsgBox(inf, , fullpath)
            issue = True
            Return issue
        End If

        Dim wanttogoforward As Boolean
        Dim ctradded, prevlineend As Integer
        Dim currentTime As Long
        Dim dontread1startline As Boolean
        Dim prevlinestart As Integer = CInt(Me.linesRead)
        prevlineend = totalrowcount - 1
        wanttogoforward = True
        Dim currentLine As Integer = 1
        currentTime = 0
        Const ColTime As Integer = 19
        dontread1startline = False

        If totalrowcount > 0 Then

            ' A first field that is not numeric, or the exact text "trade no", marks a header. A
            ' file holding only a header resets the counters and reports an issue.
            If (Not IsNumeric(arr(0))) Or (arr(0) = "trade no") Then
                dontread1startline = True
                If totalrowcount > 1 Then
                    lineNO = lineNO + 1
                    strl = file_contents(lineNO).Trim
                    arr = Split(strl, ",")
                Else
                    Me.bytesRead = 0
                    Me.linesRead = 0
                    Me.timeRead = 0
                    issue = True
                    Return issue
                End If
            End If
        End If

        If (totalrowcount > 1) Then
            ' Both times are parsed with DateDiff, and text that is not a date throws to the
            ' caller's handler. A last row older than the first means the newest rows are at the
            ' top.
            currentTime = DateDiff("s", EPOCH_DATE, arr(ColTime).Trim)
            Dim arrEnd As String() = Split(file_contents(prevlineend).Trim, ",")
            Dim lastTime As Long = DateDiff("s", EPOCH_DATE, arrEnd(ColTime).Trim)
            If lastTime < currentTime Then wanttogoforward = False
        End If
        ' On the first pass of a file with a header, linesRead becomes 1 so the forward walk
        ' starts below the header.
        If dontread1startline Then
            If (Me.linesRead <= 0) Then
                Me.linesRead = 1
                prevlinestart = CInt(Me.linesRead)
            End If
        End If
        ' Newest-first case: new rows come in at the top, so the walk starts at the oldest row not
        ' yet read and goes up to the first data line.
        If Not wanttogoforward Then
            prevlinestart = prevlineend - CInt(Me.linesRead) + IIf(dontread1startline, 1, 0)
            prevlineend = IIf(dontread1startline, 1, 0)
            currentLine = -1
        End If

        ctradded = 0

        Dim frline As Integer = prevlinestart
        Dim toline As Integer = prevlineend
        Dim incr As Integer = currentLine
        ' Forward example: linesRead 10 and 15 lines read indexes 10 to 14. When linesRead already
        ' equals the line count, the loop runs zero times.
        For lineNO = frline To toline Step incr
            strl = file_contents(lineNO).Trim
            If Not LoadNCMRow(strl, posbuysell, affectedDealers, timeStr) Then
                issue = True
                Exit For
            Else
                ctradded = ctradded + 1
            End If
            If (lineNO Mod 5000 = 0) Then
                frmMDI.StatusLabelGneral.Text = "NCM : " & ctradded & "/" & lineNO & "/" & totalrowcount
                frmMDI.StatusStrip.Refresh()
            End If
        Next
        frmMDI.StatusLabelGneral.Text = "NCM : " & ctradded & "/" & lineNO & "/" & totalrowcount
        If Not issue Then
            ' On a rejected row linesRead keeps its old value, so the next pass walks the same
            ' range again and hash skips rows already taken.
            Me.linesRead = totalrowcount
        End If
        Return issue
    End Function
    ''' <summary>
    ''' Loads new NCM rows for the default layouts. It resets the counters when the file shrank or
    ''' is empty, and on every pass for ids matching "4-*" or "6-*", so those read the whole file
    ''' each time while hash skips known trades. It then chooses the streaming or whole-file reader
    ''' and advances bytesRead only when no row was rejected. Finally it posts summed positions when
    ''' newmethod is set and shows the last trade time.
    ''' </summary>
    Private Sub loadTradeNCM(ByVal fullpath As String, ByRef affectedDealers As List(Of String))


        Dim fi As New System.IO.FileInfo(fullpath)
        If fi.Length < Me.bytesRead Or fi.Length <= 0 Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
        End If
        If (NorteNixUserIDMac Like "4-*" Or NorteNixUserIDMac Like "6-*") Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
        End If
        If fi.Length > Me.bytesRead Then


            Try
                Dim issue As Boolean

                Dim timeStr As String = ""
                Dim prevbytesread As Long
                Dim posbuysell As Hashtable
                prevbytesread = Me.bytesRead
                posbuysell = New Hashtable
                AllDealers(False)

                Dim fileOpt As Boolean = False
                ' Streaming from the byte offset is used only for ids matching "1-*", "5-*",
                ' "12-*" or "16-*", and only after something has been read. The first pass always
                ' uses the whole-file reader, so the header and row order are handled.
                If (NorteNixUserIDMac Like "1-*" Or NorteNixUserIDMac Like "5-*" Or NorteNixUserIDMac Like "12-*" Or NorteNixUserIDMac Like "16-*") Then
                    fileOpt = True
                End If
                If (bytesRead <= 0) Then fileOpt = False
                issue = False
                frmMDI.StatusLabelGneral.Text = fileOpt & " " & fullpath
                If (fileOpt = True) Then
                    issue = LoadTradeNCMStreamMethod(fullpath, posbuysell, affectedDealers, timeStr)
                Else
                    issue = LoadTradeNCMFileMethod(fullpath, posbuysell, affectedDealers, timeStr)
                End If
                ' Set to the length measured at the start of the pass rather than the stream
                ' position. Lines appended during the pass are met again next time and skipped by
                ' hash.
                If Not issue Then Me.bytesRead = fi.Length
                If (newmethod) Then

                    updatenetposnewmethod(posbuysell, affectedDealers)

                End If

                frmMDI.StatusLableNCM.Text = "NCM : " & timeStr
                frmMDI.StatusStrip.Refresh()
            Catch ex As Exception
                frmMDI.StatusLabelGneral.Text = "NOTIS NCM : " & ex.Message
                oLog.Log(eLogCategory.eLogCategoryTradeFile, "NOTIS NCM : " & ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Parses one NFO or NCD CSV row and posts it. It returns False for fewer than 25 fields or an
    ''' expiry that is not a date, which stops the caller's pass. Duplicates, filtered rows, expired
    ''' contracts and unknown contracts return True. The contract is found by segment, symbol and
    ''' expiry time, then, for options, by strike and option type.
    ''' </summary>
    Private Function LoadNFONCDRow(ByVal strl As String, ByRef posbuysell As Hashtable, ByRef affectedDealers As List(Of String), ByRef timeStr As String) As Boolean
        If (strl = "") Then Return True
        Dim arr() As String
        arr = Split(strl, ",")
        If (arr.Length < 25) Then
            Dim inf As String = "NFO/NCD file csv columns = " & arr.Length & " Expected = 27"
            MsgBox(inf)
            Return False
        End If

        Dim tradeno As Long = 0
        Dim transactionline, timeDiff As Long
        Dim symbol, expiry, strike, opttype As String
        Dim buysell, lot, client As Long
        Dim price As Double
        transactionline = 0
        symbol = ""
        expiry = ""
        strike = ""
        opttype = ""
        buysell = 0
        lot = 0
        price = 0
        Dim RelationString As String = 0
        client = 0
        Dim dealer As String = ""
        Dim tradekey As String = ""
        Dim pricemult As Double = 100.0
        Dim lotmult As Long = 1
        timeDiff = 0
        Dim contractidforref As String = ""
        Dim idx As Integer = 0
        ' Default layout: trade number in field 0 and transaction line in field 23.
        ' eNotisTechExcel uses fields 2 and 8.
        Dim ColTrNo As Integer = 23
        If (filesource = eLiveFileSource.eNotisTechExcel) Then
            idx = 2
            ColTrNo = 8
        End If
        tradeno = CLng(arr(idx).Trim)
        transactionline = CLng(arr(ColTrNo).Trim)
        tradekey = CStr(tradeno) & "," & CStr(transactionline)
        ' The key goes in before the expiry check. So a row rejected for a bad expiry is a
        ' duplicate on the next pass, and reading then continues past it.
        If hash.ContainsKey(tradekey) Then Return True
        hash.Add(tradekey, "")

        'trade key locations
        Dim locClientSwitch As Integer = 16
        Dim locClientCode As Integer = 17
        Dim locRelationCode As Integer = 11
        Dim locExpirydate As Integer = 26

        If (filesource = eLiveFileSource.eNotisTechExcel) Then
            locRelationCode = 10
            locClientSwitch = 11
            locClientCode = 12
            locExpirydate = 20
        End If
        ' Client and own-trade filtering works as in LoadNCMRow, but uses LoadFilterNFO.
        client = CLng(arr(locClientSwitch).Trim)
        dealer = arr(locClientCode).Trim
        If (client = 1) Then
            'its a client
            If LoadFilterNFO.boolLoadCLIENT = False Then Return True
            If LoadFilterNFO.hashLoadClients.Count > 0 Then
                If Not LoadFilterNFO.hashLoadClients.Contains(dealer) Then
                    Return True
                End If
            End If
            If LoadFilterNFO.hashSkipClients.Count > 0 Then
                If LoadFilterNFO.hashSkipClients.Contains(dealer) Then
                    Return True
                End If
            End If
        Else
            If LoadFilterNFO.boolLoadPRO = False Then Return True
            'its our trade so we dont need client relation everything else is same relation =OWN
            dealer = "" 'OWN
        End If

        ' The relation field depends on the field count. With 26 fields it is "0", which the check
        ' below replaces by the relation code field. With 25, 28 or 29 it is the relation code
        ' field (11, or 10 for eNotisTechExcel). Any other count takes field 26 (20 for
        ' eNotisTechExcel) when numeric, else the relation code field.
        If (arr.Length = 26) Then
            RelationString = 0
        ElseIf (arr.Length = 28 Or arr.Length = 29 Or arr.Length = 25) Then
            RelationString = arr(locRelationCode).Trim
        Else
            RelationString = arr(locExpirydate).Trim
            If Not IsNumeric(RelationString) Then
                RelationString = arr(locRelationCode).Trim
            End If
        End If
        ' A numeric relation of zero or below falls back to the relation code field, so a 26-field
        ' row always ends with field 11 (or 10).
        If IsNumeric(RelationString) Then
            If (CDbl(RelationString) <= 0) Then
                RelationString = arr(locRelationCode).Trim
            End If
        End If
        If LoadFilterNFO.boolLoadOnlyMapped Then
            If Not dealerMapHash.Contains(RelationString) Then
                'this dealer is not mapped so skip it  
                Return True
            End If
        End If


        ' Trade time is field 21 as date-time text, or field 17 as seconds from EPOCH_DATE for
        ' eNotisTechExcel; timeRead keeps the largest.
        Dim locTradetimeLTT As Integer = 21
        If (filesource = eLiveFileSource.eNotisTechExcel) Then
            locTradetimeLTT = 17
            timeDiff = CLng(arr(locTradetimeLTT).Trim)
            timeStr = DateAdd("s", timeDiff, EPOCH_DATE)
        Else
            timeStr = arr(locTradetimeLTT).Trim
            timeDiff = DateDiff("s", EPOCH_DATE, timeStr, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        End If
        If timeDiff > timeRead Then timeRead = timeDiff

        Dim Locsymbol As Integer = 3
        Dim LocExpiry As Integer = 4
        Dim LocStrike As Integer = 5
        Dim locOptType As Integer = 6
        Dim locBuySell As Integer = 13
        Dim locLotSize As Integer = 14
        Dim locPrice As Integer = 15
        If (filesource = eLiveFileSource.eNotisTechExcel) Then
            Locsymbol = 23
            LocExpiry = 26
            LocStrike = 27
            locOptType = 28
            locLotSize = 5
            locPrice = 6
            locBuySell = 7
            ' eNotisTechExcel gives expiry as seconds from EPOCH_DATE, turned into ddMMMyyyy text.
            ' It gives strike and price in paisa, so a strike of 25050 becomes 250.5.
            expiry = Format(DateAdd("s", CDbl(arr(LocExpiry).Trim), EPOCH_DATE), "ddMMMyyyy")
            strike = CStr(CDbl(arr(LocStrike).Trim) / 100) 'sent in paisa
            price = CDbl(arr(locPrice).Trim) / 100 'sent in paisa
        Else
            expiry = arr(LocExpiry).Trim
            strike = arr(LocStrike).Trim
            price = CDbl(arr(locPrice).Trim)
        End If
        symbol = arr(Locsymbol).Trim
        opttype = arr(locOptType).Trim
        buysell = CLng(arr(locBuySell).Trim)
        lot = CLng(arr(locLotSize).Trim)
        ' An unparseable expiry shows a message box and stops the pass.
        If (Not IsDate(expiry)) Then
            MsgBox("Expiry date not proper " & expiry & vbNewLine & strl)
            Return False
        End If
        ' Days from today to expiry. A negative count marks an expired contract, which is skipped
        ' with a console line.
        Dim expirydate As Long = DateDiff("d", Format(Now(), "ddMMMyyyy"), expiry, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If expirydate < 0 Then
            Console.WriteLine("NOTIS file " & segment & " Expired contract " & expiry)
            Return True
        End If


        pricemult = 100.0
        lotmult = 1
        Dim drsec As Object

        ' The base key is segment, symbol and the seconds from EPOCH_DATE to 14:30:00 on the
        ' expiry day. When secHash lacks it, tableContracts is searched for a row with that
        ' expiry, and the first match's token gives the contract instead.
        contractidforref = segment & "," & symbol & "," & DateDiff("s", EPOCH_DATE, expiry & " 14:30:00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        drsec = secHash(contractidforref)
        If drsec Is Nothing Then
            Dim drs() As DataRow
            drs = tableContracts.Select("Segment = " & segment & " AND Symbol = '" & symbol.Replace("'", "''") & "' AND Expiry = " & DateDiff("s", EPOCH_DATE, expiry & " 14:30:00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "")
            If drs.Count <= 0 Then
                Console.WriteLine("NOTIS file " & contractidforref & " contract not found")
                Return True
            End If
            drsec = secHash(segment & "," & drs(0)("Token"))
        End If
        If (drsec Is Nothing) Then
            Console.WriteLine("NOTIS file " & contractidforref & " contract not found")
            Return True
        End If
        Dim contract As security
        contract = drsec
        ' The base contract supplies the price multiplier used to scale the strike in the option
        ' key.
        pricemult = contract.PriceMultiplierContract
        If IsNumeric(strike) Then
            If (CDbl(strike) > 0) And (UCase(opttype) Like "C*" Or UCase(opttype) Like "P*") Then
                ' Options with a positive strike and a type starting with C or P extend the key.
                ' Strike 250.5 with multiplier 100 gives ",25050," followed by the type. Futures
                ' keep the base key.
                contractidforref = contractidforref & "," & (CDbl(strike) * pricemult) & "," & opttype
            End If
        End If
        ' The final lookup uses the full key; when secHash has no such contract, the row is
        ' dropped without a message.
        drsec = secHash(contractidforref)
        If drsec IsNot Nothing Then
            contract = drsec
            If contract.isSubscribed = False Then
                contract.Subscribe(False)
            End If
            If buysell = 2 Then
                lot = -1 * lot
            End If
            ' Quantity is scaled by the contract's lot multiplier after the side is applied.
            lotmult = contract.LotMultiplier
            lot = lot * lotmult
            If newmethod Then
                Dim summedPosition As position
                summedPosition = posbuysell(RelationString & "," & contract.Token)
                If summedPosition Is Nothing Then
                    summedPosition = New position(RelationString, ePosTable.eToday, contract)
                    posbuysell.Add(RelationString & "," & contract.Token, summedPosition)
                End If
                summedPosition.AddPositionByAvgPrice(lot, price)
            Else
                ' The same double posting for client code "M6000" under ids "5-*" and "16-*" as in
                ' LoadNCMRow.
                If NorteNixUserIDMac Like "5-*" Or NorteNixUserIDMac Like "16-*" Then
                    'add a double entry broker position for this dealer as well
                    If (dealer = "M6000") Then
                        Dim tdealerid As String = dealer
                        Dim tdealerPro As clsDealer = dealerHash(tdealerid)
                        If tdealerPro Is Nothing Then
                            tdealerPro = New clsDealer(tdealerid)
                            tdealerPro.MapDealer = tdealerid
                            tdealerPro.CalcOnlyQty = True
                        End If
                        'get the map dealer from the dealer if not possible then its the dealer who is mapping
                        Dim proMapDealer As clsDealer = Nothing
                        proMapDealer = dealerHash(tdealerPro.MapDealer)
                        If proMapDealer Is Nothing Then
                            proMapDealer = New clsDealer(tdealerPro.MapDealer)
                        End If

                        tdealerPro.Enable = False
                        proMapDealer.Enable = False

                        tdealerPro.AddPositionByAvgPrice(ePosTable.eToday, contract, lot, price)


                        If (Not affectedDealers.Contains(tdealerPro.id)) Then
                            affectedDealers.Add(tdealerPro.id)
                        End If

                    End If

                End If

                ' Mapping, dealer creation and disabling follow LoadNCMRow step for step.
                Dim mappedDealer As Object = dealerMapHash(RelationString)
                If Not mappedDealer Is Nothing Then
                    RelationString = CStr(mappedDealer)
                End If

                Dim tdealer As clsDealer = dealerHash(RelationString)
                If tdealer Is Nothing Then
                    tdealer = New clsDealer(RelationString)
                    If (RelationString = dealer) Then
                        tdealer.MapDealer = RelationString
                        tdealer.CalcOnlyQty = True
                    End If

                End If
                Dim mapdealer As clsDealer = Nothing
                'get the map dealer from the dealer if not possible then its the dealer who is mapping
                mapdealer = dealerHash(tdealer.MapDealer)
                If mapdealer Is Nothing Then
                    mapdealer = New clsDealer(tdealer.MapDealer)
                End If

                tdealer.Enable = False
                mapdealer.Enable = False

                tdealer.AddPositionByAvgPrice(ePosTable.eToday, contract, lot, price)

                If (Not affectedDealers.Contains(tdealer.id)) Then
                    affectedDealers.Add(tdealer.id)
                End If
            End If
            ' addTrade records the relation, the expiry text, strike and option type, and the
            ' client code.
            addTrade(tradeno, transactionline, timeStr, segment, RelationString, symbol, expiry, strike, opttype, dealer, lot, price)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads new NFO or NCD rows for the NOTIS and GETSADMIN sources. Counter resets and reader
    ''' choice match loadTradeNCM, but both readers are written inline and LoadNFONCDRow parses each
    ''' row. A rejected row stops the pass and leaves bytesRead and linesRead unchanged. A clean
    ''' pass sets bytesRead to the length measured at the start, and the last trade time goes to the
    ''' NFO or NCD label.
    ''' </summary>
    Private Sub loadTradeNFONCD(ByVal fullpath As String, ByRef affectedDealers As List(Of String))


        Dim fi As New System.IO.FileInfo(fullpath)
        If fi.Length < Me.bytesRead Or fi.Length <= 0 Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
        End If
        If (NorteNixUserIDMac Like "4-*" Or NorteNixUserIDMac Like "6-*") Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
        End If
        If fi.Length > Me.bytesRead Then


            Try
                Dim issue As Boolean

                Dim strl As String = ""
                Dim arr() As String
                Dim timeStr As String = ""
                Dim posbuysell As Hashtable
                posbuysell = New Hashtable
                AllDealers(False)

                Dim fileOpt As Boolean = False
                If (NorteNixUserIDMac Like "1-*" Or NorteNixUserIDMac Like "5-*" Or NorteNixUserIDMac Like "12-*" Or NorteNixUserIDMac Like "16-*") Then
                    fileOpt = True
                End If
                If (bytesRead <= 0) Then fileOpt = False
                frmMDI.StatusLabelGneral.Text = fileOpt & " " & fullpath
                Dim ctradded As Integer
                ctradded = 0
                issue = False
                If (fileOpt = True) Then
                    '~~~~~~~~~~~~~~~~~ Stream Method ~~~~~~~~~~~~~~~~~~~~~~
                    Dim sr As New System.IO.StreamReader(fullpath)
                    sr.BaseStream.Seek(bytesRead, System.IO.SeekOrigin.Begin)
                    '----------------------------------------------------------------------
                    Dim rowcount As Integer = 0
                    ' Streaming reads only what lies past the byte offset. Every line read, even a
                    ' rejected one, is counted in rowcount, but linesRead takes that count only on
                    ' success.
                    Do While Not sr.EndOfStream

                        rowcount = rowcount + 1
                        strl = sr.ReadLine.Trim()

                        If Not LoadNFONCDRow(strl, posbuysell, affectedDealers, timeStr) Then
                            issue = True
                            Exit Do
                        Else
                            ctradded = ctradded + 1
                        End If
                        If (rowcount Mod 5000 = 0) Then
                            frmMDI.StatusLabelGneral.Text = "NFO : " & ctradded & " / " & rowcount
                            frmMDI.StatusStrip.Refresh()
                        End If
                    Loop
                    sr.Close()
                    If Not issue Then
                        Me.linesRead = Me.linesRead + rowcount
                        Me.bytesRead = fi.Length
                    Else
                        'just display message in this case
                        MsgBox("got some error in " & fullpath)
                    End If
                Else
                    '~~~~~~~~~~~~~~~~~ File Method ~~~~~~~~~~~~~~~~~~~~~~
                    Dim totalrowcount As Integer
                    Dim file_contents = System.IO.File.ReadAllLines(fullpath)
                    totalrowcount = file_contents.Length

                    ' An empty file resets the counters, and the pass ends with nothing read.
                    If (totalrowcount <= 0) Then
                        Me.linesRead = 0
                        Me.bytesRead = 0
                        Me.timeRead = 0
                    Else
                        Dim lineNO As Integer = 0
                        strl = file_contents(lineNO)
                        arr = Split(strl, ",")
                        ' A first line under 25 fields shows a message and nothing is read.
                        ' Offsets stay put, so the next change tries again.
                        If (arr.Length < 25) Then
                            Dim inf As String = "NFO/NCD file csv columns = " & arr.Length & " Expected = 27" & vbNewLine & strl
                            MsgBox(inf, , fullpath)
                        Else

                            Dim prevlinestart As Integer
                            Dim prevlineend As Integer
                            prevlinestart = CInt(Me.linesRead)
                            prevlineend = totalrowcount - 1
                            Dim wanttogoforward As Boolean = True
                            Dim currentLine As Integer
                            currentLine = 1
                            Dim ColTime As Integer = 21
                            Dim currentTime As Long
                            currentTime = 0
                            Dim dontread1startline As Boolean = False
                            If totalrowcount > 0 Then

                                ' Header detection as in LoadTradeNCMFileMethod. A header-only
                                ' file exits the sub at once, skipping the status labels, though
                                ' TradeLoad still re-enables the dealers.
                                If (Not IsNumeric(arr(0))) Or (arr(0) = "trade no") Then
                                    dontread1startline = True
                                    If totalrowcount > 1 Then
                                        lineNO = lineNO + 1
                                        strl = file_contents(lineNO).Trim
                                        arr = Split(strl, ",")
                                    Else
                                        Me.bytesRead = 0
                                        Me.linesRead = 0
                                        Me.timeRead = 0
                                        issue = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                            If (totalrowcount > 1) Then
                                ' Time field 21 of the first data row and of the last line decide
                                ' the walking direction.
                                currentTime = DateDiff("s", EPOCH_DATE, arr(ColTime).Trim)
                                Dim arrEnd As String() = Split(file_contents(prevlineend), ",")
                                Dim lastTime As Long = DateDiff("s", EPOCH_DATE, arrEnd(ColTime).Trim)

                                If lastTime < currentTime Then
                                    wanttogoforward = False
                                End If
                            End If


                            If dontread1startline Then
                                If (Me.linesRead <= 0) Then
                                    Me.linesRead = 1
                                    prevlinestart = CInt(Me.linesRead)
                                End If
                            End If

                            If Not wanttogoforward Then
                                ' Example with a header: 101 lines and linesRead 90 give start 100
                                ' - 90 + 1 = 11, walking 11 down to 1, the eleven new rows.
                                prevlinestart = prevlineend - CInt(Me.linesRead) + IIf(dontread1startline, 1, 0)
                                prevlineend = IIf(dontread1startline, 1, 0)
                                currentLine = -1
                            End If

                            ' Shows the direction and the index range about to be walked.
                            frmMDI.StatusLabelGneral.Text = "NFO : " & wanttogoforward & " " & prevlinestart & " " & prevlineend

                            Dim frline As Integer = prevlinestart
                            Dim toline As Integer = prevlineend
                            Dim incr As Integer = currentLine

                            For lineNO = frline To toline Step incr
                                strl = file_contents(lineNO).Trim
                                If Not LoadNFONCDRow(strl, posbuysell, affectedDealers, timeStr) Then
                                    issue = True
                                    Exit For
                                Else
                                    ctradded = ctradded + 1
                                End If
                                If (lineNO Mod 5000 = 0) Then
                                    frmMDI.StatusLabelGneral.Text = "NFO : " & lineNO & " / " & totalrowcount
                                    frmMDI.StatusStrip.Refresh()
                                End If
                            Next
                            frmMDI.StatusLabelGneral.Text = "NFO : " & totalrowcount
                            If Not issue Then
                                Me.linesRead = totalrowcount
                                Me.bytesRead = fi.Length
                            End If
                        End If
                    End If
                End If
                If (newmethod) Then

                    updatenetposnewmethod(posbuysell, affectedDealers)

                End If

                If segment = eSegment.eNFO Then
                    frmMDI.StatusLableNFO.Text = "NFO : " & timeStr
                Else
                    frmMDI.StatusLableNCD.Text = "NCD : " & timeStr
                End If
                frmMDI.StatusStrip.Refresh()
            Catch ex As Exception
                frmMDI.StatusLabelGneral.Text = "NOTIS NFO/NCD : " & ex.Message
                oLog.Log(eLogCategory.eLogCategoryTradeFile, "NOTIS NFO/NCD : " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads files from the eNotisTechExcel source for NCM, NFO and NCD, sending each row to
    ''' LoadNFONCDRow or LoadNCMRow by segment. Counter resets follow loadTradeNCM. Streaming is
    ''' chosen for ids matching "1-*", "5-*" or "16-*" once something has been read. The whole-file
    ''' reader has no header check and compares field 17 of the first and last lines as plain
    ''' seconds to find the row order.
    ''' </summary>
    Private Sub loadTradeNFOBelnerel(ByVal fullpath As String, ByRef affectedDealers As List(Of String))


        Dim fi As New System.IO.FileInfo(fullpath)
        If fi.Length < Me.bytesRead Or fi.Length <= 0 Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
        End If
        If (NorteNixUserIDMac Like "4-*" Or NorteNixUserIDMac Like "6-*") Then
            Me.bytesRead = 0
            Me.linesRead = 0
            Me.timeRead = 0
        End If
        If fi.Length > Me.bytesRead Then


            Try
                Dim issue As Boolean

                Dim strl As String = ""
                Dim arr() As String
                Dim timeStr As String = ""
                Dim posbuysell As Hashtable
                posbuysell = New Hashtable
                AllDealers(False)

                Dim fileOpt As Boolean = False
                If (NorteNixUserIDMac Like "1-*" Or NorteNixUserIDMac Like "5-*" Or NorteNixUserIDMac Like "16-*") Then
                    fileOpt = True
                End If
                If (bytesRead <= 0) Then fileOpt = False
                frmMDI.StatusLabelGneral.Text = fileOpt & " " & fullpath
                Dim ctradded As Integer
                ctradded = 0
                issue = False
                If (fileOpt = True) Then
                    '~~~~~~~~~~~~~~~~~ Stream Method ~~~~~~~~~~~~~~~~~~~~~~
                    Dim sr As New System.IO.StreamReader(fullpath)
                    sr.BaseStream.Seek(bytesRead, System.IO.SeekOrigin.Begin)
                    '----------------------------------------------------------------------
                    Dim rowcount As Integer = 0
                    Dim okayRead As Boolean = False
                    Do While Not sr.EndOfStream

                        rowcount = rowcount + 1
                        strl = sr.ReadLine.Trim()
                        ' TradeLoad sends only NCM, NFO and NCD here, so one of the two parsers
                        ' always runs.
                        If segment = eSegment.eNFO Or segment = eSegment.eNCD Then
                            okayRead = LoadNFONCDRow(strl, posbuysell, affectedDealers, timeStr)
                        ElseIf segment = eSegment.eNCM Then
                            okayRead = LoadNCMRow(strl, posbuysell, affectedDealers, timeStr)
                        End If

                        If Not okayRead Then
                            issue = True
                            Exit Do
                        Else
                            ctradded = ctradded + 1
                        End If
                        If (rowcount Mod 5000 = 0) Then
                            frmMDI.StatusLabelGneral.Text = "NFO TECH : " & ctradded & " / " & rowcount
                            frmMDI.StatusStrip.Refresh()
                        End If
                    Loop
                    sr.Close()
                    If Not issue Then
                        Me.linesRead = Me.linesRead + rowcount
                        Me.bytesRead = fi.Length
                    Else
                        'just display message in this case
                        MsgBox("got some error in " & fullpath)
                    End If
                Else
                    '~~~~~~~~~~~~~~~~~ File Method ~~~~~~~~~~~~~~~~~~~~~~
                    Dim totalrowcount As Integer
                    Dim file_contents = System.IO.File.ReadAllLines(fullpath)
                    totalrowcount = file_contents.Length

                    If (totalrowcount <= 0) Then
                        Me.linesRead = 0
                        Me.bytesRead = 0
                        Me.timeRead = 0
                    Else
                        Dim lineNO As Integer = 0
                        strl = file_contents(lineNO)
                        arr = Split(strl, ",")
                        If (arr.Length < 25) Then
                            Dim inf As String = "NFO/NCD file csv columns = " & arr.Length & " Expected = 27" & vbNewLine & strl
                            MsgBox(inf, , fullpath)
                        Else

                            Dim prevlinestart As Integer
                            Dim prevlineend As Integer
                            prevlinestart = CInt(Me.linesRead)
                            prevlineend = totalrowcount - 1
                            Dim wanttogoforward As Boolean = True
                            Dim currentLine As Integer
                            currentLine = 1
                            Dim ColTime As Integer = 17
                            Dim currentTime As Long
                            currentTime = 0
                            If totalrowcount > 1 Then
                                ' Field 17 holds seconds from EPOCH_DATE, so the times are
                                ' compared as numbers; a non-numeric value throws to the handler
                                ' below.
                                currentTime = CLng(arr(ColTime))
                                Dim arr2() As String = Split(file_contents(prevlineend), ",")
                                Dim lastTime As Long = CLng(arr2(ColTime))
                                If lastTime < currentTime Then
                                    wanttogoforward = False
                                End If
                            End If

                            If Not wanttogoforward Then
                                ' With no header the start is counted back from the last index: 20
                                ' lines with linesRead 12 give 19 - 12 = 7, so indexes 7 down to
                                ' 0, the eight new rows.
                                prevlinestart = prevlineend - CInt(Me.linesRead)
                                prevlineend = 0
                                currentLine = -1
                            End If

                            frmMDI.StatusLabelGneral.Text = "NFO TECH : " & wanttogoforward & " " & prevlinestart & " " & prevlineend
                            ' Holds the parser's result: True means the row was handled, and False
                            ' stops the walk.
                            Dim opterror As Boolean = False

                            Dim frline As Integer = prevlinestart
                            Dim toline As Integer = prevlineend
                            Dim incr As Integer = currentLine

                            For lineNO = frline To toline Step incr
                                strl = file_contents(lineNO).Trim
                                If Me.segment = eSegment.eNFO Or Me.segment = eSegment.eNCD Then
                                    opterror = LoadNFONCDRow(strl, posbuysell, affectedDealers, timeStr)
                                ElseIf segment = eSegment.eNCM Then
                                    opterror = LoadNCMRow(strl, posbuysell, affectedDealers, timeStr)
                                End If
                                If Not opterror Then
                                    issue = True
                                    Exit For
                                Else
                                    ctradded = ctradded + 1
                                End If
                                If (lineNO Mod 5000 = 0) Then
                                    frmMDI.StatusLabelGneral.Text = "NFO TECH : " & lineNO & " / " & totalrowcount
                                    frmMDI.StatusStrip.Refresh()
                                End If
                            Next
                            frmMDI.StatusLabelGneral.Text = "NFO TECH : " & totalrowcount
                            If Not issue Then
                                Me.linesRead = totalrowcount
                                Me.bytesRead = fi.Length
                            End If
                        End If
                    End If
                End If
                If (newmethod) Then

                    updatenetposnewmethod(posbuysell, affectedDealers)

                End If

                ' The label is chosen by segment: NFO and NCM both write the NFO label, anything
                ' else the NCD label.
                If segment = eSegment.eNFO Then
                    frmMDI.StatusLableNFO.Text = "NFO TECH : " & timeStr
                ElseIf segment = eSegment.eNCM Then
                    frmMDI.StatusLableNFO.Text = "NCM TECH : " & timeStr
                Else
                    frmMDI.StatusLableNCD.Text = "NCD TECH : " & timeStr
                End If
                frmMDI.StatusStrip.Refresh()
            Catch ex As Exception
                frmMDI.StatusLabelGneral.Text = "NOTIS NFO/NCD TECH : " & ex.Message
                oLog.Log(eLogCategory.eLogCategoryTradeFile, "NOTIS NFO/NCD TECH : " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the in-house 34-column NFO file from bytesRead. Rows with any other column count are
    ''' passed over with a message.
    ''' </summary>
    Private Sub loadTradeInhouse(ByVal fullpath As String, ByRef affectedDealers As List(Of String))
        Dim fi As New System.IO.FileInfo(fullpath)
        ' A shorter file is treated as replaced and reread from byte zero. linesRead and timeRead
        ' play no part here.
        If fi.Length < Me.bytesRead Then Me.bytesRead = 0
        If fi.Length > Me.bytesRead Then
            Dim sr As System.IO.StreamReader = Nothing
            Try
                sr = New System.IO.StreamReader(fullpath)
                sr.BaseStream.Seek(bytesRead, System.IO.SeekOrigin.Begin)
                Dim strl As String = ""
                Dim tradeno As Long = 0
                Dim TransactionLine As Long = 0
                Dim symbol As String = ""
                Dim expirydate As String = ""
                Dim strike As String = ""
                Dim opttype As String = ""
                Dim buysell As Long = 0
                Dim lot As Long = 0
                Dim price As Double = 0
                Dim RelationString As String = 0
                Dim client As Long = 0
                Dim dealer As String = ""
                Dim tradetime As String = ""
                Dim tradekey As String = ""
                Dim pricemult As Double = 100.0
                Dim lotmult As Long = 1
                Dim contractidforref As String = ""
                Dim posbuysell As Hashtable = New Hashtable
                AllDealers(False)
                Dim tsegment As eSegment = eSegment.eNFO
                Dim segmentstr As String = ""
                Do While Not sr.EndOfStream

                    strl = sr.ReadLine().Trim()
                    If (strl = "") Then
                        Continue Do
                    End If
                    Dim arr() As String
                    arr = Split(strl, ",")
                    If (arr.Length = 34) Then
                        tradeno = CLng(arr(6).Trim)
                        TransactionLine = CLng(arr(5).Trim)
                        tradekey = tradeno & "," & TransactionLine
                        If Not hash.ContainsKey(tradekey) Then
                            hash.Add(tradekey, strl)
                            symbol = arr(12).Trim
                            expirydate = arr(13).Trim
                            strike = arr(20).Trim
                            opttype = arr(26).Trim
                            buysell = CLng(arr(15).Trim)
                            lot = CLng(arr(17).Trim)
                            price = CDbl(arr(19).Trim)
                            tradetime = arr(9).Trim
                            RelationString = arr(29).Trim
                            dealer = arr(22).Trim
                            ' The client code "OWN" is stored as empty, the same value the CSV row
                            ' parsers give own trades.
                            If dealer = "OWN" Then
                                dealer = ""
                            End If
                            segmentstr = arr(10).Trim
                            ' Only the segment text "NSEFO" is accepted. Other rows are logged and
                            ' skipped with their key already recorded.
                            Select Case segmentstr
                                Case "NSEFO"
                                    tsegment = eSegment.eNFO
                                Case Else
                                    Console.WriteLine("Invalid segment " & segmentstr & vbNewLine & strl)
                                    Continue Do
                            End Select

                            ' Rows whose expiry is not a date are dropped without a message.
                            If (IsDate(expirydate)) Then

                                Dim expirydate2 As Long = DateDiff("d", Format(Now(), "ddMMMyyyy"), expirydate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                If expirydate2 < 0 Then
                                    Console.WriteLine("NOTIS file " & segment & " Expired contract " & expirydate)
                                    Continue Do
                                End If

                                pricemult = 100
                                lotmult = 1


                                Dim drcontract As Object
                                ' Contract resolution follows LoadNFONCDRow: a base key by symbol
                                ' and 14:30 expiry seconds, a table fallback, then strike and
                                ' option type for options.
                                contractidforref = segment & "," & symbol & "," & DateDiff("s", EPOCH_DATE, expirydate & " 14:30:00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                drcontract = secHash(contractidforref)
                                If drcontract Is Nothing Then
                                    Dim drs() As DataRow
                                    drs = tableContracts.Select("Segment = " & segment & " AND Symbol = '" & symbol.Replace("'", "''") & "' AND Expiry = " & DateDiff("s", EPOCH_DATE, expirydate & " 14:30:00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "")
                                    If drs.Count <= 0 Then
                                        Console.WriteLine("NOTIS file " & contractidforref & " contract not found")
                                        Continue Do
                                    End If
                                    drcontract = secHash(segment & "," & drs(0)("Token"))

                                End If
                                ' No contract even after the fallback: the row is logged to the
                                ' console and dropped.
                                If (drcontract Is Nothing) Then
                                    Console.WriteLine("NOTIS file " & contractidforref & " contract not found")
                                Else


                                    Dim contract As security
                                    contract = drcontract
                                    pricemult = contract.PriceMultiplierContract
                                    If IsNumeric(strike) Then
                                        If (CDbl(strike) > 0) And (UCase(opttype) Like "C*" Or UCase(opttype) Like "P*") Then
                                            contractidforref = contractidforref & "," & (CDbl(strike) * pricemult) & "," & opttype
                                        End If
                                    End If
                                    drcontract = secHash(contractidforref)
                                    If Not drcontract Is Nothing Then
                                        Dim contractincache As security
                                        contractincache = drcontract
                                        If contractincache.isSubscribed = False Then
                                            contractincache.Subscribe(False)
                                        End If

                                        ' Side 2 is a sell, posted as a negative quantity before
                                        ' the lot multiplier is applied.
                                        If buysell = 2 Then
                                            lot = -1 * lot
                                        End If

                                        lotmult = contractincache.LotMultiplier
                                        lot = lot * lotmult

                                        If (newmethod) Then
                                            Dim summedPosition As position
                                            summedPosition = posbuysell(RelationString & "," & contractincache.Token)
                                            If summedPosition Is Nothing Then
                                                summedPosition = New position(RelationString, ePosTable.eToday, contractincache)
                                                posbuysell.Add(RelationString & "," & contractincache.Token, summedPosition)
                                            End If
                                            summedPosition.AddPositionByAvgPrice(lot, price)

                                        Else

                                            Dim mappedDealer As Object = dealerMapHash(RelationString)
                                            If Not mappedDealer Is Nothing Then
                                                RelationString = CStr(mappedDealer)
                                            End If

                                            Dim tdealer As clsDealer = dealerHash(RelationString)
                                            If tdealer Is Nothing Then
                                                tdealer = New clsDealer(RelationString)
                                                If dealerHash(tdealer.MapDealer) Is Nothing Then
                                                    Dim mapdealer As New clsDealer(tdealer.MapDealer)
                                                End If

                                            End If
                                            tdealer.Enable = False
                                            'get the map dealer from the dealer if not possible then its the dealer who is mapping
                                            CType(dealerHash(tdealer.MapDealer), clsDealer).Enable = False
                                            tdealer.AddPositionByAvgPrice(ePosTable.eToday, contractincache, lot, price)

                                            If (Not affectedDealers.Contains(tdealer.id)) Then
                                                affectedDealers.Add(tdealer.id)
                                            End If
                                        End If
                                        ' Recorded with the mapped relation in the direct branch
                                        ' and the unmapped one when newmethod is set.
                                        addTrade(tradeno, TransactionLine, tradetime, segment, RelationString, symbol, expirydate, strike, opttype, dealer, lot, price)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' A row with another field count shows a message and is skipped, and
                        ' reading goes on with the next line.
                        MsgBox("NFO/NCD file csv columns = " & arr.Length & " Expected = 27")
                        Continue Do
                    End If

                Loop
                ' The offset becomes the stream position after reading to the end. An error skips
                ' this, so the next pass starts from the old offset.
                bytesRead = sr.BaseStream.Position
                sr.Close()
                If (newmethod) Then
                    updatenetposnewmethod(posbuysell, affectedDealers)
                End If
                If Me.segment = eSegment.eNFO Then
                    frmMDI.StatusLableNFO.Text = "NFO : " & tradetime
                Else
                    frmMDI.StatusLableNCD.Text = "NCD : " & tradetime
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "NOTIS NFO/NCD")
                oLog.Log(eLogCategory.eLogCategoryTradeFile, "NOTIS NFO/NCD Inhouse : " & ex.Message)
                If sr IsNot Nothing Then sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the 45-field BCD file from bytesRead and posts each trade to the dealer named by its
    ''' client code, with no mapping through dealerMapHash and no addTrade record. The first side's
    ''' fields are used when field 32 is numeric and above zero. Otherwise the counter fields 33, 19
    ''' and 41 are used and the quantity becomes negative. The contract is found in tableContracts
    ''' by symbol and expiry, then narrowed by scaled strike and option type, and must end as
    ''' exactly one row.
    ''' </summary>
    Private Sub loadTradeBCD(ByVal fullpath As String, ByRef affectedDealers As List(Of String))
        Dim sr As System.IO.StreamReader = Nothing
        Try
            Dim fi As New System.IO.FileInfo(fullpath)
            If fi.Length < bytesRead Then bytesRead = 0
            If fi.Length > bytesRead Then
                AllDealers(False)
                sr = New System.IO.StreamReader(fullpath)
                sr.BaseStream.Seek(bytesRead, IO.SeekOrigin.Begin)
                Do While Not sr.EndOfStream

                    Dim strl As String = sr.ReadLine()
                    If (strl.Trim = "") Then Continue Do
                    Dim arr() As String
                    arr = Split(strl, ",")
                    If (arr.Length = 45) Then
                        ' Implicit conversion: a non-numeric trade number throws and ends the pass
                        ' in the handler below.
                        Dim TradeNo As Long = arr(0).Trim
                        Dim symbol As String = arr(5).Trim
                        Dim exp As String = arr(6).Trim
                        Dim strike As String = arr(7).Trim
                        Dim optionType As String = arr(8).Trim
                        Dim Lots As Long = CLng(arr(14).Trim)
                        ' The price is taken as it stands, without dividing by the multiplier.
                        Dim normalprice As Double = arr(12).Trim
                        Dim tblPriceinhundreds As Double
                        Dim lotmult As Long
                        Dim TBCounterTrnNO As Long = 1
                        Dim buysell As String = arr(32).Trim
                        If (Not IsNumeric(buysell)) Then
                            TBCounterTrnNO = 2

                        Else
                            If (CDbl(buysell) <= 0) Then
                                TBCounterTrnNO = 2
                            End If
                        End If
                        ' The counter side reads side value 33, client 19 and name 41 instead of
                        ' 32, 16 and 40.
                        If TBCounterTrnNO = 2 Then buysell = arr(33).Trim
                        Dim client As String = arr(16).Trim
                        If TBCounterTrnNO = 2 Then client = arr(19).Trim
                        Dim drname As String = arr(40).Trim
                        If TBCounterTrnNO = 2 Then drname = arr(41).Trim

                        ' The key joins trade number and the chosen side value, so the two sides
                        ' of one trade number count as separate keys.
                        Dim securityid As String = CStr(TradeNo) & "," & buysell
                        If hash.ContainsKey(securityid) Then Continue Do
                        hash.Add(securityid, strl)

                        ' The client code is used as the dealer id directly; a new dealer is
                        ' constructed when dealerHash has none.
                        Dim dealer As Object = dealerHash(client)
                        Dim td As clsDealer
                        If dealer Is Nothing Then
                            td = New clsDealer(client)

                        Else
                            td = dealer
                        End If

                        ' Rows whose expiry is not a date are passed over with no position posted.
                        If IsDate(exp) Then
                            Dim expirydate As Long = DateDiff("d", Format(Now(), "ddMMMyyyy"), exp, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            If expirydate < 0 Then
                                Console.WriteLine("NOTIS file " & segment & " Expired contract " & exp)
                                Continue Do
                            End If


                            tblPriceinhundreds = 100.0
                            lotmult = 1

                            Dim drc() As DataRow
                            'LOADTHE CONTRACT
                            Dim securitysearch As String = "Segment = " & segment & " and Symbol = '" & symbol.Replace("'", "''") & "' and Expiry = " & DateDiff("s", EPOCH_DATE, exp & " 14:30:00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            drc = tableContracts.Select(securitysearch)
                            If drc.Count > 0 Then


                                Dim drcontract As Object
                                drcontract = secHash(drc(0)("Segment") & "," & drc(0)("Token"))
                                If Not drcontract Is Nothing Then
                                    Dim contract As security
                                    contract = drcontract
                                    ' The first row matching symbol and expiry supplies the price
                                    ' and lot multipliers. For an option, the search then adds
                                    ' Strike equal to strike times multiplier and OptType starting
                                    ' with the type's first letter; strike 250.5 with multiplier
                                    ' 100 gives Strike = 25050. Anything else adds Strike <= 0 to
                                    ' pick the future.
                                    tblPriceinhundreds = contract.PriceMultiplierContract
                                    lotmult = contract.LotMultiplier
                                    If IsNumeric(strike) Then
                                        If (CDbl(strike) > 0) And (UCase(optionType) Like "C*" Or UCase(optionType) Like "P*") Then
                                            securitysearch = securitysearch & " and Strike = " & (CDbl(strike) * tblPriceinhundreds) & " and OptType like '" & Left(optionType, 1).Replace("'", "''") & "%'"
                                        Else
                                            securitysearch = securitysearch & " and Strike <= 0"
                                        End If
                                    Else
                                        securitysearch = securitysearch & " and Strike <= 0"
                                    End If
                                    drc = tableContracts.Select(securitysearch)
                                    ' Zero or several matches drop the row silently, with its key
                                    ' already kept.
                                    If drc.Count = 1 Then
                                        Dim drcontract2 As Object
                                        drcontract2 = secHash(drc(0)("Segment") & "," & drc(0)("Token"))
                                        If Not drcontract2 Is Nothing Then
                                            Dim contractincache As security
                                            contractincache = drcontract2
                                            If contractincache.isSubscribed = False Then
                                                contractincache.Subscribe(False)
                                            End If

                                            If TBCounterTrnNO = 2 Then
                                                Lots = -1 * Lots
                                            End If

                                            ' Both the dealer and its map dealer are disabled
                                            ' before posting, and the map dealer must already be
                                            ' in dealerHash.
                                            td.Enable = False
                                            'get the map dealer from the dealer if not possible then its the dealer who is mapping
                                            CType(dealerHash(td.MapDealer), clsDealer).Enable = False
                                            ' Quantity is lots times the lot multiplier of the
                                            ' first matched contract, negative for the counter
                                            ' side.
                                            td.AddPositionByAvgPrice(ePosTable.eToday, contractincache, Lots * lotmult, normalprice)

                                            If (Not affectedDealers.Contains(td.id)) Then
                                                affectedDealers.Add(td.id)
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If


                    End If
                Loop

                ' Stored only after reading to the end of the stream, so an error leaves the old
                ' offset.
                bytesRead = sr.BaseStream.Position
                sr.Close()
            End If
        Catch ex As Exception
            ' On error the offset is not advanced. Rows posted before the failing one come back
            ' next pass, and hash skips them.
            MsgBox(ex.Message, , "NOTIS BCD")
            oLog.Log(eLogCategory.eLogCategoryTradeFile, "NOTIS BCD : " & ex.Message)
            If sr IsNot Nothing Then sr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Same procedure as loadTradeBCD on the 45-field BFO layout, with most fields one or two
    ''' places later: symbol 7, expiry 8, strike 9, option type 10, price 14 and lots 15. The first
    ''' side uses field 33 and client 17; the counter side uses 34 and client 20.
    ''' </summary>
    Private Sub loadTradeBFO(ByVal fullpath As String, ByRef affectedDealers As List(Of String))
        Dim sr As System.IO.StreamReader = Nothing
        Try
            Dim fi As New System.IO.FileInfo(fullpath)
            If fi.Length < bytesRead Then bytesRead = 0
            If fi.Length > bytesRead Then
                AllDealers(False)
                sr = New System.IO.StreamReader(fullpath)
                sr.BaseStream.Seek(bytesRead, IO.SeekOrigin.Begin)
                Do While Not sr.EndOfStream

                    Dim strl As String = sr.ReadLine()
                    If (strl.Trim = "") Then Continue Do
                    Dim arr() As String
                    arr = Split(strl, ",")
                    If (arr.Length = 45) Then
                        Dim TradeNo As Long = arr(0).Trim
                        Dim symbol As String = arr(7).Trim
                        Dim exp As String = arr(8).Trim
                        Dim strike As String = arr(9).Trim
                        Dim optionType As String = arr(10).Trim
                        Dim Lots As Long = CLng(arr(15).Trim)
                        Dim normalprice As Double = arr(14).Trim
                        Dim tblPriceinhundreds As Double
                        Dim lotmult As Long
                        Dim TBCounterTrnNO As Long = 1
                        Dim buysell As String = arr(33).Trim
                        If (Not IsNumeric(buysell)) Then
                            TBCounterTrnNO = 2

                        Else
                            If (CDbl(buysell) <= 0) Then
                                TBCounterTrnNO = 2
                            End If
                        End If
                        ' The counter side reads side value 34, client 20 and name 42 instead of
                        ' 33, 17 and 41.
                        If TBCounterTrnNO = 2 Then buysell = arr(34).Trim
                        Dim client As String = arr(17).Trim
                        If TBCounterTrnNO = 2 Then client = arr(20).Trim
                        Dim drname As String = arr(41).Trim
                        If TBCounterTrnNO = 2 Then drname = arr(42).Trim

                        ' The key joins trade number and the chosen side value, so each side of a
                        ' trade is taken once.
                        Dim securityid As String = CStr(TradeNo) & "," & buysell
                        If hash.ContainsKey(securityid) Then Continue Do
                        hash.Add(securityid, strl)

                        Dim dealer As Object = dealerHash(client)
                        Dim td As clsDealer
                        If dealer Is Nothing Then
                            td = New clsDealer(client)

                        Else
                            td = dealer
                        End If

                        ' Expired contracts are skipped with a console line; an expiry that is not
                        ' a date skips the row silently.
                        If IsDate(exp) Then
                            Dim expirydate As Long = DateDiff("d", Format(Now(), "ddMMMyyyy"), exp, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            If expirydate < 0 Then
                                Console.WriteLine("NOTIS file " & segment & " Expired contract " & exp)
                                Continue Do
                            End If


                            tblPriceinhundreds = 100.0
                            lotmult = 1

                            Dim drc() As DataRow
                            'LOADTHE CONTRACT
                            Dim securitysearch As String = "Segment = " & segment & " and Symbol = '" & symbol.Replace("'", "''") & "' and Expiry = " & DateDiff("s", EPOCH_DATE, exp & " 14:30:00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            drc = tableContracts.Select(securitysearch)
                            If drc.Count > 0 Then


                                Dim drcontract As Object
                                drcontract = secHash(drc(0)("Segment") & "," & drc(0)("Token"))
                                If Not drcontract Is Nothing Then
                                    Dim contract As security
                                    contract = drcontract
                                    tblPriceinhundreds = contract.PriceMultiplierContract
                                    lotmult = contract.LotMultiplier
                                    If IsNumeric(strike) Then
                                        If (CDbl(strike) > 0) And (UCase(optionType) Like "C*" Or UCase(optionType) Like "P*") Then
                                            ' Strike is scaled by the first match's price
                                            ' multiplier before the narrowed search, as in
                                            ' loadTradeBCD.
                                            securitysearch = securitysearch & " and Strike = " & (CDbl(strike) * tblPriceinhundreds) & " and OptType like '" & Left(optionType, 1).Replace("'", "''") & "%'"
                                        Else
                                            securitysearch = securitysearch & " and Strike <= 0"
                                        End If
                                    Else
                                        securitysearch = securitysearch & " and Strike <= 0"
                                    End If
                                    drc = tableContracts.Select(securitysearch)
                                    ' Exactly one contract must remain, or the row is dropped.
                                    If drc.Count = 1 Then
                                        Dim drcontract2 As Object
                                        drcontract2 = secHash(drc(0)("Segment") & "," & drc(0)("Token"))
                                        If Not drcontract2 Is Nothing Then
                                            Dim contractincache As security
                                            contractincache = drcontract2
                                            If contractincache.isSubscribed = False Then
                                                contractincache.Subscribe(False)
                                            End If

                                            If TBCounterTrnNO = 2 Then
                                                Lots = -1 * Lots
                                            End If

                                            td.Enable = False
                                            'get the map dealer from the dealer if not possible then its the dealer who is mapping
                                            CType(dealerHash(td.MapDealer), clsDealer).Enable = False
                                            td.AddPositionByAvgPrice(ePosTable.eToday, contractincache, Lots * lotmult, normalprice)

                                            If (Not affectedDealers.Contains(td.id)) Then
                                                affectedDealers.Add(td.id)
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If


                    End If
                Loop

                ' The next pass starts after the last byte read here.
                bytesRead = sr.BaseStream.Position
                sr.Close()
            End If
        Catch ex As Exception
            ' Errors show a message box and are logged, and the offset stays where it was.
            MsgBox(ex.Message, , "NOTIS BFO")
            oLog.Log(eLogCategory.eLogCategoryTradeFile, "NOTIS BFO : " & ex.Message)
            If sr IsNot Nothing Then sr.Close()
        End Try

    End Sub
End Class
