' Stand-in for the price feed server, which can't be had here. It listens on TCP for the
' program's subscriptions, "segment,token|" each, and sends the prices it is given, by UDP to the
' subscriber's address, for the tokens subscribed, as the program's feed reads them:
' "segment,token|price". Prices come one per line, "segment,token,price" in the feed's integer
' units (paise for equity and F&O), from the file named on the command line or from standard
' input. A token subscribed after its price came gets the last price at once.
'   FeedServer.exe [prices file] [TCP port, 30001] [UDP port, 2017]
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module FeedServer
    Private ReadOnly lastPrice As New Dictionary(Of String, String)
    Private ReadOnly subscribers As New Dictionary(Of String, List(Of IPEndPoint))
    Private ReadOnly udp As New UdpClient
    Private udpPort As Integer = 2017

    Sub Main(ByVal args() As String)
        Dim tcpPort As Integer = 30001
        If args.Length > 1 Then tcpPort = CInt(args(1))
        If args.Length > 2 Then udpPort = CInt(args(2))
        Dim listener As New TcpListener(IPAddress.Loopback, tcpPort)
        listener.Start()
        Console.WriteLine("listening on " & tcpPort)
        Dim accept As New Threading.Thread(Sub()
                                               While True
                                                   Dim client As TcpClient = listener.AcceptTcpClient()
                                                   Dim reader As New Threading.Thread(Sub() ReadSubscriptions(client))
                                                   reader.IsBackground = True
                                                   reader.Start()
                                               End While
                                           End Sub)
        accept.IsBackground = True
        accept.Start()
        Dim input As IO.TextReader = Console.In
        If args.Length > 0 AndAlso args(0) <> "-" Then input = New IO.StreamReader(args(0))
        Dim line As String = input.ReadLine()
        While line IsNot Nothing
            Dim f() As String = line.Split(","c)
            If f.Length = 3 Then Publish(f(0).Trim & "," & f(1).Trim, f(2).Trim)
            line = input.ReadLine()
        End While
        ' With a prices file, keep serving subscriptions after the last line.
        If args.Length > 0 AndAlso args(0) <> "-" Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Private Sub ReadSubscriptions(ByVal client As TcpClient)
        Dim peer As New IPEndPoint(CType(client.Client.RemoteEndPoint, IPEndPoint).Address, udpPort)
        Dim stream As NetworkStream = client.GetStream()
        Dim buffer(4095) As Byte
        Dim pending As String = ""
        Do
            Dim n As Integer
            Try
                n = stream.Read(buffer, 0, buffer.Length)
            Catch ex As IO.IOException
                n = 0
            End Try
            If n <= 0 Then Exit Do
            pending &= Encoding.ASCII.GetString(buffer, 0, n)
            While pending.Contains("|")
                Dim key As String = pending.Substring(0, pending.IndexOf("|"c)).Trim
                pending = pending.Substring(pending.IndexOf("|"c) + 1)
                Subscribe(key, peer)
            End While
        Loop
    End Sub

    Private Sub Subscribe(ByVal key As String, ByVal peer As IPEndPoint)
        Dim price As String = Nothing
        SyncLock subscribers
            If Not subscribers.ContainsKey(key) Then subscribers(key) = New List(Of IPEndPoint)
            If Not subscribers(key).Contains(peer) Then subscribers(key).Add(peer)
            lastPrice.TryGetValue(key, price)
        End SyncLock
        Console.WriteLine("subscribed " & key)
        If price IsNot Nothing Then Send(key, price, {peer})
    End Sub

    Private Sub Publish(ByVal key As String, ByVal price As String)
        Dim peers() As IPEndPoint = {}
        SyncLock subscribers
            lastPrice(key) = price
            If subscribers.ContainsKey(key) Then peers = subscribers(key).ToArray
        End SyncLock
        Send(key, price, peers)
    End Sub

    Private Sub Send(ByVal key As String, ByVal price As String, ByVal peers As IEnumerable(Of IPEndPoint))
        Dim packet() As Byte = Encoding.ASCII.GetBytes(key & "|" & price)
        For Each peer As IPEndPoint In peers
            udp.Send(packet, packet.Length, peer)
        Next
    End Sub
End Module
