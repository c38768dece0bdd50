Imports System
Imports System.ComponentModel
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Imports System.Timers
Imports System.Collections.Generic

Imports System.Data
Module modFeeder
    ''' <summary>
    ''' Fixed port numbers kept as module constants. FeedHandler itself takes its TCP and UDP ports
    ''' from its constructor arguments.
    ''' </summary>
    Public Const feedTCpPort As Integer = 30001
    Public Const bcatPort As Integer = 2017
    Public feeder As FeedHandler
    ''' <summary>
    ''' Maps "segment,token" keys to security objects. ParsePkt looks prices up here, and connectTCP
    ''' walks it to resubscribe.
    ''' </summary>
    Public secHash As New Hashtable
    Public ncm, ncm2, ncm3, ncm4 As notisNFO
    Public nfo, nfo2, nfo3, nfo4 As notisNFO
    Public ncd As notisNFO
    Public bcm As notisNFO
    Public bcd As notisNFO
    Public bfo As notisNFO
    Public nfoInhouse As notisNFO

    Public tableContracts As New DataTable("Contracts")
    Public tableFutures As New DataTable("Futures")
    Public tableExpiry As New DataTable("Expiry")
    Public tableNetPos(3) As DataTable
    Public tableRMS As New DataTable("RMS")
    Public tableSpreadCharges As New DataTable("SpreadCharges")
    Public tableMarginReport As New DataTable("MarginReport")
    Public tableExposureMargin As New DataTable("ExposureMargin")
    Public tableTrades As New DataTable("Trades")

    Public allowedseg As New List(Of eSegment)
    Public doneBOD As Boolean
    Public doneIntraday As Boolean
    ''' <summary>
    ''' Indexed by the numeric value of eSegment, so the 11 slots cover segment values 0 to 10.
    ''' ParsePkt drops feed data for any segment whose flag is still False.
    ''' </summary>
    Public doneBODSeg(10) As Boolean
    Public doneEODSeg(10) As Boolean
    Public spanfilefullpath(10) As String
    Public globApplicationPath As String
    Public mypc As Boolean = False
    Public updateDataView As Boolean = False
    Public mtx(10) As Mutex
    Public blnLiveMargin As Boolean = False
    Public blnAutoLoadSpan As Boolean = False
    Public blnSpanThread As Boolean = False
    Public blnSpanBuzy As Boolean = False
    Public intervalAutoRefresh As Integer = 30
    Public intervalAutoLoadSpan As Integer = 60
    Public Const defaultMapid As String = "(HO)"
    Public Const defaultIntRate As Double = 10
    Public Const defaultExposureIndex As Double = 3.0
    Public Const defaultExposureStock As Double = 5.0
    Public blnAllowCreditSpan As Boolean = False
    Public ITMExtraMarginPercent As Double = 30.0
    Public ITMExtraMarginMultiplier = 1.5
    Public blnSkipNumericDealers As Boolean = False

    Public blnExportOnlyOpenPosition As Boolean = False
    Public blnExportOnlyActiveContract As Boolean = True
    Public blnAddExpiredProfitLoss As Boolean = True


    Public Const EPOCH_DATE As String = "01JAN1980"

    Public dealerMapHash As New Hashtable
    Public dealerHash As New Hashtable
    ''' <summary>
    ''' Filled by the clsRMSSettings constructor, using "dealer,symbol" keys.
    ''' </summary>
    Public rmsHash As New Hashtable

    ''' <summary>
    ''' Receives prices over UDP and keeps a TCP connection for subscription requests. Both run on
    ''' background threads and report status through lastMsg and the Change event.
    ''' </summary>
    Public Class FeedHandler
        Inherits Component
        Private sockTcp As TcpClient
        Private UDPClient As UdpClient
        Private iepRemoteEndPoint As IPEndPoint
        Private th As Thread, thTcp As Thread
        ''' <summary>
        ''' q is filled by queuePkt and drained by DequeuePkts. qrequest holds subscription strings
        ''' waiting for a TCP connection.
        ''' </summary>
        Private q As New System.Collections.Queue
        Private starttime As DateTime, endtime As DateTime
        Private noofpkts As Long
        Private fm As frmMDI
        Private bStarted As Boolean
        Private bConnected As Boolean
        Private tcpip As String
        Private tcpport As Long
        Private qrequest As New Queue
        Private timer As New System.Timers.Timer(60000) ''if not connected try connecting every 60 seconds. If connected remove timer and set event.
        Private tcpbuff(10) As Byte
        Private lastMsg As String = String.Empty
        ''' <summary>
        ''' Each counter goes up once per segment field in a packet, not once per price. The count
        ''' properties expose them as strings.
        ''' </summary>
        Private counterNCM As Long
        Private counterNFO As Long
        Private counterNCD As Long
        Private counterBSE As Long

        ''' <summary>
        ''' Only stores settings; no socket is opened until Start. The UDP endpoint listens on any
        ''' local address at UdpPort.
        ''' </summary>
        Public Sub New(ByRef f As frmMDI, ByVal ip As String, ByVal port As Long, ByVal UdpPort As Long)
            fm = f
            tcpip = ip
            tcpport = port
            iepRemoteEndPoint = New IPEndPoint(IPAddress.Any, UdpPort)
            bStarted = False
            bConnected = False
        End Sub
        ''' <summary>
        ''' Stops the UDP receive thread and the reconnect timer. It acts only after Start, and only
        ''' once, because th is cleared.
        ''' </summary>
        Public Sub Kill()
            If bStarted = True Then
                If Not th Is Nothing Then
                    th.Abort()
                    th = Nothing
                    timer.Enabled = False
                    RemoveHandler timer.Elapsed, AddressOf connectTCP
                End If
            End If
        End Sub
        Public ReadOnly Property isConnected() As Boolean
            Get
                Return bConnected
            End Get
        End Property
        Public ReadOnly Property Msg() As String
            Get
                Return lastMsg
            End Get
        End Property
        Public ReadOnly Property countNCM() As String
            Get
                Return CStr(counterNCM)
            End Get
        End Property
        Public ReadOnly Property countNFO() As String
            Get
                Return CStr(counterNFO)
            End Get
        End Property
        Public ReadOnly Property countNCD() As String
            Get
                Return CStr(counterNCD)
            End Get
        End Property
        Public ReadOnly Property countBSE() As String
            Get
                Return CStr(counterBSE)
            End Get
        End Property


        ''' <summary>
        ''' A second call to Start returns at once. The order matters: the UDP socket is bound and
        ''' its thread is running before the first TCP attempt, and the timer handler is attached
        ''' before connectTCP can enable the timer on failure.
        ''' </summary>
        Public Sub Start()
            If bStarted = True Then
                Exit Sub
            End If
            bStarted = True

            UDPClient = New UdpClient
            ' ReuseAddress lets more than one socket bind the same UDP port, so another listener
            ' on this machine does not block the bind.
            UDPClient.Client.SetSocketOption(SocketOptionLevel.Socket, _
                          SocketOptionName.ReuseAddress, True)
            UDPClient.Client.Bind(iepRemoteEndPoint)
            th = New Thread(AddressOf loopReceive)
            th.IsBackground = True
            th.Start()
            AddHandler timer.Elapsed, AddressOf connectTCP
            ' The timer stays off during this first attempt. connectTCP enables it only when the
            ' attempt fails.
            timer.Enabled = False
            connectTCP()
        End Sub

        ''' <summary>
        ''' Runs on its own thread for each connection and blocks for a single byte. Any outcome is
        ''' treated as a disconnect, whether a byte arrives, the peer closes or an exception is
        ''' thrown. The socket is then closed and the 60-second timer is started to reconnect.
        ''' </summary>
        Private Sub tcpReceive()
            Dim lngBytesReceived As Integer
            Dim buffer(1024) As Byte
            Try
                lngBytesReceived = sockTcp.Client.Receive(buffer, 1, SocketFlags.None)
            Catch ex As Exception
                bConnected = False
            End Try
            bConnected = False
            sockTcp.Close()
            ' Resets the interval to 60000 ms only when it differs, disabling the timer first so
            ' the new period starts when it is re-enabled.
            If timer.Interval <> 60000 Then
                timer.Enabled = False
                timer.Interval = 60000
            End If
            timer.Enabled = True
            lastMsg = "Disconnect Recv"
            RaiseEvent Change(Me, Nothing)
        End Sub

        ''' <summary>
        ''' Called by Start and by the timer's Elapsed event. The TcpClient constructor connects
        ''' synchronously, so an unreachable server throws and the catch turns the retry timer on.
        ''' </summary>
        Private Sub connectTCP()
            Try
                sockTcp = New TcpClient(tcpip, CInt(tcpport))
                If sockTcp.Connected Then
                    timer.Enabled = False
                    ' 134217728 bytes is 128 MiB for each socket buffer.
                    sockTcp.ReceiveBufferSize = 134217728
                    sockTcp.SendBufferSize = 134217728
                    ' Linger is disabled, so Close returns at once without waiting for unsent
                    ' data.
                    sockTcp.LingerState = New LingerOption(False, 0)
                    Dim stream As NetworkStream = sockTcp.GetStream
                    If stream.CanWrite And sockTcp.Connected Then
                        bConnected = True
                        lastMsg = "Connected"
                        RaiseEvent Change(Me, Nothing)
                        thTcp = New Thread(AddressOf tcpReceive)
                        thTcp.IsBackground = True
                        thTcp.Start()
                        ' Requests queued by Subscribe are replayed first. Only when the queue is
                        ' empty on connect does it resend a request for every security flagged
                        ' isSubscribed, which covers subscriptions made during an earlier
                        ' connection.
                        If qrequest.Count > 0 Then
                            While qrequest.Count > 0
                                If sockTcp.Client.Connected Then
                                    send(CStr(qrequest.Dequeue))
                                Else
                                    ' The rest wait in the queue for the next connect.
                                    Exit While
                                End If

                            End While
                        Else
                            Dim ads As IDictionaryEnumerator = secHash.GetEnumerator
                            Dim de As Object, s As security
                            While ads.MoveNext
                                de = ads.Current
                                s = CType(de.value, security)
                                If s.isSubscribed = True Then
                                    s.Subscribe(True)
                                    stream.Flush()
                                End If
                            End While
                        End If
                    Else
                        lastMsg = "Disconnect Stream"
                        RaiseEvent Change(Me, Nothing)
                    End If
                End If
            Catch ex As Exception

                bConnected = False
                timer.Enabled = True
                lastMsg = "Disconnect Connect"
                RaiseEvent Change(Me, Nothing)
            End Try
        End Sub
        ''' <summary>
        ''' Aborts the UDP thread without the started check that Kill makes, so Start must have run
        ''' first.
        ''' </summary>
        Public Sub Delete()
            th.Abort()
        End Sub
        ''' <summary>
        ''' Sends the string as ASCII bytes with no terminator added, so callers include their own
        ''' delimiter, as Subscribe does with the trailing pipe. It needs sockTcp to have been set
        ''' by connectTCP.
        ''' </summary>
        Public Sub send(ByVal str As String)
            If sockTcp.Client.Connected Then
                sockTcp.Client.Send(Encoding.ASCII.GetBytes(str))
            End If
        End Sub

        ''' <summary>
        ''' Receives datagrams in a loop and hands each one to ParsePkt through the delegate's
        ''' BeginInvoke. Packets are therefore parsed on thread-pool threads and may finish out of
        ''' order.
        ''' </summary>
        Private Sub BeginListenUdp()
            Dim Handler As del_RecvMcastPkt = AddressOf ParsePkt
            Dim resultIAsync As IAsyncResult

            Dim message As Byte()

            While (1)
                message = UDPClient.Receive(iepRemoteEndPoint)
                Dim strPkt As String = Encoding.ASCII.GetString(message)
                resultIAsync = Handler.BeginInvoke(strPkt, Nothing, Nothing)
            End While
        End Sub

        ''' <summary>
        ''' Async receive callback. It completes the pending receive, queues non-empty datagrams as
        ''' ASCII strings and immediately starts the next receive, so each callback re-arms the
        ''' following one.
        ''' </summary>
        Private Sub queuePkt(ByVal ar As IAsyncResult)
            Dim message As Byte() = UDPClient.EndReceive(ar, iepRemoteEndPoint)
            If message.Length > 0 Then
                q.Enqueue(Encoding.ASCII.GetString(message))
            End If
            UDPClient.BeginReceive(New AsyncCallback(AddressOf queuePkt), Nothing)
        End Sub

        ''' <summary>
        ''' Parses one datagram of comma-separated fields. A field with no pipe is a segment number
        ''' that applies to the fields after it, and a "token|price" field updates that security.
        ''' For example, "S,101|2500,102|0" with S a valid segment sets token 101's price to 2500 if
        ''' it differs and logs "Price &lt;= 0" for 102. Fields before any segment field use eNCM.
        ''' It returns 0 on every path.
        ''' </summary>
        Private Function ParsePkt(ByVal strMessage As String) As Integer
            noofpkts = noofpkts + 1
            If Trim(strMessage) = "" Then
                Return 0
            End If
            Dim array() As String, str As String
            Dim a() As String
            Dim seg As eSegment = eSegment.eNCM
            array = Split(strMessage, ",")
            If array.Length > 0 Then
                For Each str In array
                    If Trim(str) <> "" Then
                        a = Split(str, "|")
                        If a.Length = 1 Then
                            If IsNumeric(a(0)) Then
                                seg = CType(CInt(a(0)), eSegment)
                                ' An out-of-range segment abandons the rest of the packet. Price
                                ' fields earlier in the packet have already been applied.
                                If seg < eSegment.eNCM Or seg > eSegment.eBCD Then
                                    lastMsg = "invalid segment " & CStr(seg)
                                    RaiseEvent Change(Me, Nothing)
                                    Return 0
                                End If
                                ' Returning here also skips later segment groups in the same
                                ' packet, even groups whose flag is True.
                                If doneBODSeg(CInt(seg)) = False Then '//exit from here if the BOD is not done
                                    Return 0
                                End If
                                Select Case seg
                                    Case eSegment.eNCM
                                        counterNCM = counterNCM + 1
                                    Case eSegment.eNFO
                                        counterNFO = counterNFO + 1
                                    Case eSegment.eNCD
                                        counterNCD = counterNCD + 1
                                    Case eSegment.eBCM, eSegment.eBFO, eSegment.eBCD
                                        counterBSE = counterBSE + 1
                                End Select
                            End If
                        ElseIf a.Length = 2 Then
                            If IsNumeric(a(0)) Then
                                Dim ltoken As Long = CLng(a(0))
                                ' A non-positive token is logged and reported, but processing
                                ' still continues to the lookup.
                                If ltoken <= 0 Then
                                    lastMsg = "token <= 0 [" & "] for " & seg & "," & ltoken
                                    oLog.Log(eLogCategory.eLogCategoryFeed, lastMsg)
                                    RaiseEvent Change(Me, Nothing)
                                End If
                                Dim o As Object = secHash(CStr(seg) & "," & CStr(ltoken))
                                ' A miss under BCM falls back to BFO, then to BCD. seg keeps
                                ' whichever segment was tried last, and later pairs in the same
                                ' packet are looked up under it.
                                If seg = eSegment.eBCM AndAlso o Is Nothing Then
                                    seg = eSegment.eBFO
                                    o = secHash(CStr(seg) & "," & CStr(ltoken))
                                    If o Is Nothing Then
                                        seg = eSegment.eBCD
                                        o = secHash(CStr(seg) & "," & CStr(ltoken))
                                    End If
                                End If
                                If Not o Is Nothing Then
                                    Dim s As security = CType(o, security)
                                    If IsNumeric(a(1)) Then
                                        Dim ltlastprice As Long = CLng(a(1))
                                        If ltlastprice > 0 Then
                                            ' The price is assigned only when it changes, so the
                                            ' security's Price setter is not called for a repeated
                                            ' price.
                                            If s.Price <> ltlastprice Then
                                                s.Price = ltlastprice
                                            End If
                                        Else
                                            lastMsg = "Price <= 0 [" & ltlastprice & "] for " & seg & "," & ltoken
                                            oLog.Log(eLogCategory.eLogCategoryFeed, lastMsg)
                                            RaiseEvent Change(Me, Nothing)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            Return 0
        End Function
        ''' <summary>
        ''' Thread body started by Start. It blocks on each datagram and parses it inline, so
        ''' packets are handled one at a time in arrival order. Since ParsePkt returns 0, the loop
        ''' ends only when Receive throws or the thread is aborted.
        ''' </summary>
        Private Sub loopReceive()
            Dim message As Byte(), ret As Integer
            While 1
                message = UDPClient.Receive(iepRemoteEndPoint)
                ret = ParsePkt(Encoding.ASCII.GetString(message))
                If ret < -1 Then
                    Exit While
                End If
            End While
        End Sub

        ''' <summary>
        ''' Drains q on the calling thread and busy-polls with Sleep(0) when the queue is empty. It
        ''' stops on a -1 from ParsePkt, or on an exception, which is written to the console.
        ''' </summary>
        Private Sub DequeuePkts()
            Try
                Dim strMessage As String = String.Empty
                While 1
                    While q.Count > 0
                        strMessage = CStr(q.Dequeue())
                        If ParsePkt(strMessage) = -1 Then
                            Exit Sub
                        End If
                    End While
                    Thread.Sleep(0)
                End While
            Catch e As Exception
                Console.WriteLine(e.ToString())
            End Try
        End Sub
        ''' <summary>
        ''' Builds the request "seg,token|" and sends it at once only when the handler is started
        ''' and connected. Otherwise the request is queued once, with duplicates skipped by string
        ''' comparison, for connectTCP to replay. Returns False in every case.
        ''' </summary>
        Public Function Subscribe(ByVal seg As eSegment, ByVal token As Long) As Boolean
            Dim str As String = CStr(seg) & "," & CStr(token) & "|"
            If bStarted = True Then
                If bConnected = True Then
                    send(str)
                Else
                    If qrequest.Contains(str) = False Then
                        qrequest.Enqueue(str)
                    End If
                End If
            Else
                If qrequest.Contains(str) = False Then
                    qrequest.Enqueue(str)
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' Unlike in clsRMSSettings, RaiseEvent here invokes handlers synchronously on the raising
        ''' thread. That may be the UDP thread, the TCP thread or a timer thread, so handlers that
        ''' update UI must marshal to the UI thread.
        ''' </summary>
        Public Custom Event Change As EventHandler
            AddHandler(ByVal value As EventHandler)
                Events.AddHandler("Change", value)
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                Events.RemoveHandler("Change", value)
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
                CType(Events("Change"), EventHandler).Invoke(sender, e)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' Raises Change only when a handler is registered.
        ''' </summary>
        Protected Sub OnDealerChange(ByVal e As EventArgs)
            Dim handler As EventHandler = CType(Events("Change"), EventHandler)
            If Not handler Is Nothing Then
                handler.Invoke(Me, e)
            End If
        End Sub


    End Class
    ''' <summary>
    ''' Signature used by BeginListenUdp to dispatch ParsePkt. ParsePkt's Integer result is dropped
    ''' through relaxed delegate conversion.
    ''' </summary>
    Public Delegate Sub del_RecvMcastPkt(ByVal str As String)
    Public Delegate Sub del_clientRead(ByRef frmmdi As Object)
End Module
