''' <summary>
''' Client of one server socket (broadcast, interactive or heartbeat). Commands go out as ASCII
''' text lines ending in CRLF; pushed records come in the same way, one MessageArrived per line.
''' When message and sleepTime are set, the socket repeats message every sleepTime milliseconds
''' while it is connected (the heartbeat).
''' </summary>
Public Class SocketHelper

    ''' <summary>Socket compression setting: plain text.</summary>
    Public Const Compression_Normal As String = "N"
    ''' <summary>
    ''' send appends this only to lines that do not already end in LF.
    ''' </summary>
    Public Const LINE_END As String = vbCrLf

    ''' <summary>Raised on the receive thread for every line that arrives.</summary>
    Public Event MessageArrived(ByVal sender As Object, ByVal e As MessageArrivedEventArgs)
    ''' <summary>Raised once when the connection drops or is closed.</summary>
    Public Event Disconnected(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Loopback until a constructor, ServerIP or Connect sets another host. The port stays 0 until
    ''' it is set.
    ''' </summary>
    Private mstrServerIP As String = "127.0.0.1"
    Private mintServerPort As Integer
    Private mstrSocketType As String = "TCP"
    Private mstrCompression As String = Compression_Normal
    Private mobjClient As TcpClient
    Private mobjStream As NetworkStream
    ''' <summary>
    ''' Serializes writes from callers and from the heartbeat thread so lines never interleave on
    ''' the stream.
    ''' </summary>
    Private ReadOnly mobjSendLock As New Object
    Private mobjReceiveThread As Thread
    Private mobjHeartBeatThread As Thread
    Private mstrMessage As String
    Private mintSleepTime As Integer
    Private mblnConnected As Boolean
    ''' <summary>
    ''' Reset on every Connect, so the program sends its subscriptions again after a reconnect.
    ''' </summary>
    Private mblnMarketWatchSent As Boolean
    ''' <summary>Set by Disconnect: the heartbeat stops until the next Connect.</summary>
    Private mblnStopped As Boolean = True

    Public Sub New()
    End Sub

    Public Sub New(ByVal pstrServerIP As String, ByVal pintServerPort As Integer)
        mstrServerIP = pstrServerIP
        mintServerPort = pintServerPort
    End Sub

    Public Property ServerIP() As String
        Get
            Return mstrServerIP
        End Get
        Set(ByVal Value As String)
            mstrServerIP = Value
        End Set
    End Property

    Public Property ServerPort() As Integer
        Get
            Return mintServerPort
        End Get
        Set(ByVal Value As Integer)
            mintServerPort = Value
        End Set
    End Property

    ''' <summary>"TCP" (only TCP is carried here).</summary>
    Public Property SocketType() As String
        Get
            Return mstrSocketType
        End Get
        Set(ByVal Value As String)
            mstrSocketType = Value
        End Set
    End Property

    Public Property Compression() As String
        Get
            Return mstrCompression
        End Get
        Set(ByVal Value As String)
            mstrCompression = Value
        End Set
    End Property

    Public ReadOnly Property ConnectedToServer() As Boolean
        Get
            Return mblnConnected
        End Get
    End Property

    ''' <summary>Set by the program once the market-watch subscriptions went out on this socket.</summary>
    Public Property MarketWatchSent() As Boolean
        Get
            Return mblnMarketWatchSent
        End Get
        Set(ByVal Value As Boolean)
            mblnMarketWatchSent = Value
        End Set
    End Property

    ''' <summary>The line repeated every sleepTime milliseconds (HeartBeat|user|key).</summary>
    Public Property message() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
            ' Starts the heartbeat only while connected and once both message and a positive
            ' sleepTime are set; otherwise Connect starts it later.
            StartHeartBeat()
        End Set
    End Property

    Public Property sleepTime() As Integer
        Get
            Return mintSleepTime
        End Get
        Set(ByVal Value As Integer)
            mintSleepTime = Value
            StartHeartBeat()
        End Set
    End Property

    ''' <summary>Connects to host:port and starts receiving. Returns False when the server cannot be reached.</summary>
    Public Function Connect(ByVal pstrServerIP As String, ByVal pintServerPort As Integer) As Boolean
        mstrServerIP = pstrServerIP
        mintServerPort = pintServerPort
        Return Connect()
    End Function

    ''' <summary>
    ''' Calling Connect again closes the old connection first. The old receive thread then sees that
    ''' its stream is no longer current and raises no Disconnected.
    ''' </summary>
    Public Function Connect() As Boolean
        Try
            Disconnect()
            mobjClient = New TcpClient()
            ' NoDelay sends each short command at once instead of holding it back to be combined
            ' with later writes.
            mobjClient.NoDelay = True
            ' Blocks until connected. On failure, the earlier Disconnect has left mblnStopped
            ' True, so no heartbeat runs.
            mobjClient.Connect(mstrServerIP, mintServerPort)
            mobjStream = mobjClient.GetStream()
            mblnConnected = True
            mblnStopped = False
            mblnMarketWatchSent = False
            mobjReceiveThread = New Thread(AddressOf ReceiveLoop)
            mobjReceiveThread.IsBackground = True
            mobjReceiveThread.Name = "Socket receive " & mstrServerIP & ":" & mintServerPort
            mobjReceiveThread.Start()
            ' Covers the case where message and sleepTime were set before connecting.
            StartHeartBeat()
            Return True
        Catch ex As Exception
            Trace.WriteLine("SocketHelper: cannot connect to " & mstrServerIP & ":" & mintServerPort & " " & ex.Message)
            mblnConnected = False
            Return False
        End Try
    End Function

    ''' <summary>Sends one command line; CRLF is added. Nothing is sent while not connected.</summary>
    Public Sub send(ByVal pstrMessage As String)
        ' Lines sent while disconnected are dropped silently; callers can check ConnectedToServer
        ' first.
        If pstrMessage Is Nothing OrElse Not mblnConnected Then Exit Sub
        Dim lstrLine As String = pstrMessage
        ' "X" goes out as "X\r\n", and "X\r\n" goes out unchanged.
        If Not lstrLine.EndsWith(vbLf) Then lstrLine &= LINE_END
        Dim larrBytes() As Byte = Encoding.ASCII.GetBytes(lstrLine)
        Try
            SyncLock mobjSendLock
                mobjStream.Write(larrBytes, 0, larrBytes.Length)
                mobjStream.Flush()
            End SyncLock
        Catch ex As Exception
            Trace.WriteLine("SocketHelper: send failed " & ex.Message)
            ' A write failure is reported as a lost connection, which raises Disconnected.
            ConnectionLost()
        End Try
    End Sub

    ''' <summary>
    ''' Disconnected is not raised here; only ConnectionLost raises it. Setting mblnStopped ends the
    ''' heartbeat loop after its current sleep.
    ''' </summary>
    Public Sub Disconnect()
        mblnConnected = False
        mblnStopped = True
        Try
            If mobjClient IsNot Nothing Then mobjClient.Close()
        Catch
        End Try
        mobjClient = Nothing
        mobjStream = Nothing
    End Sub

    Private Sub ConnectionLost()
        ' Disconnect clears mblnConnected, so a later call does nothing. A send failure followed
        ' by the receive thread ending therefore reports only one Disconnected.
        If mblnConnected Then
            Disconnect()
            RaiseEvent Disconnected(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub ReceiveLoop()
        ' Keeps this thread's own stream so the check at the end can tell whether it is still the
        ' current connection.
        Dim lobjStream As NetworkStream = mobjStream
        Dim larrBuffer(8191) As Byte
        Dim lobjPending As New StringBuilder
        Try
            Do
                Dim lintRead As Integer = lobjStream.Read(larrBuffer, 0, larrBuffer.Length)
                If lintRead <= 0 Then Exit Do
                lobjPending.Append(Encoding.ASCII.GetString(larrBuffer, 0, lintRead))
                Dim lstrText As String = lobjPending.ToString()
                ' Unlike ServerSocket, text without an LF is held until one arrives. For example,
                ' "61|A\r\n60|" raises "61|A" and keeps "60|".
                Dim lintEnd As Integer = lstrText.LastIndexOf(vbLf)
                If lintEnd >= 0 Then
                    lobjPending.Clear()
                    lobjPending.Append(lstrText.Substring(lintEnd + 1))
                    For Each lstrLine As String In lstrText.Substring(0, lintEnd).Split(New Char() {vbLf(0)})
                        lstrLine = lstrLine.TrimEnd(vbCr(0))
                        If lstrLine.Length > 0 Then
                            Try
                                ' Raised on the receive thread; UI handlers must marshal to the UI
                                ' thread.
                                RaiseEvent MessageArrived(Me, New MessageArrivedEventArgs(lstrLine))
                            Catch ex As Exception
                                Trace.WriteLine("SocketHelper: message handler failed " & ex.Message)
                            End Try
                        End If
                    Next
                End If
            Loop
        Catch ex As Exception
            ' Closed by Disconnect or dropped by the server.
        End Try
        ' After Disconnect (mobjStream Nothing) or a reconnect (a new stream), nothing is raised;
        ' only a drop of the current connection is reported.
        If lobjStream Is mobjStream Then ConnectionLost()
    End Sub

    Private Sub StartHeartBeat()
        ' At most one heartbeat thread runs; a live one picks up new values of message and
        ' sleepTime by itself.
        If mobjHeartBeatThread IsNot Nothing AndAlso mobjHeartBeatThread.IsAlive Then Exit Sub
        If mblnStopped OrElse String.IsNullOrEmpty(mstrMessage) OrElse mintSleepTime <= 0 Then Exit Sub
        mobjHeartBeatThread = New Thread(AddressOf HeartBeatLoop)
        mobjHeartBeatThread.IsBackground = True
        mobjHeartBeatThread.Name = "Socket heartbeat"
        mobjHeartBeatThread.Start()
    End Sub

    Private Sub HeartBeatLoop()
        ' The loop re-reads the fields on each pass, so clearing message, setting sleepTime to 0
        ' or calling Disconnect ends it after the current sleep.
        Do While Not mblnStopped AndAlso Not String.IsNullOrEmpty(mstrMessage) AndAlso mintSleepTime > 0
            If mblnConnected Then send(mstrMessage)
            Thread.Sleep(mintSleepTime)
        Loop
    End Sub

End Class
