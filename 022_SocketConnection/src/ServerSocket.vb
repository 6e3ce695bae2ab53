''' <summary>
''' The local listener (127.0.0.1:2222) that Chart.exe and the Excel add-in connect to. Every
''' client gets a clsgState in gobjList; what it sends is raised as SocketMessageDataReceive, one
''' event per CRLF line, or per read when the client sends no line ends (Chart.exe). Send writes
''' the text as given (the Excel path adds its own CRLF).
''' </summary>
Public Class ServerSocket

    ''' <summary>
    ''' Every event is raised on a background thread: SocketListen on the accept thread, the others
    ''' on a client's receive thread or the caller's thread. Handlers that touch windows must
    ''' marshal to the UI thread.
    ''' </summary>
    Public Event SocketListen(ByVal state As clsgState)
    Public Event SocketMessageDataReceive(ByVal pstrData As String, ByVal state As clsgState)
    Public Event SocketDisconnect(ByVal state As clsgState)
    Public Event SocketError(ByVal [error] As String)

    ''' <summary>
    ''' Entries are only added, so a client's index stays fixed for the life of this object and
    ''' grows with each new connection.
    ''' </summary>
    Public gobjList As New clsgList
    Private mstrIP As String
    Private mintPort As Integer
    Private mobjListener As TcpListener
    Private mobjAcceptThread As Thread
    ''' <summary>
    ''' Set before the accept thread starts and cleared by DisconnectSocket, so AcceptLoop can tell
    ''' a deliberate stop from a real accept error.
    ''' </summary>
    Private mblnListening As Boolean

    ''' <summary>
    ''' Only stores the address; CInt throws here on a non-numeric port. Listen takes its own IP and
    ''' port and replaces these.
    ''' </summary>
    Public Sub New(ByVal pstrIP As String, ByVal pstrPort As String)
        mstrIP = pstrIP
        mintPort = CInt(pstrPort)
    End Sub

    ''' <summary>Index of the last client still connected, or -1 when none is.</summary>
    Public ReadOnly Property ConnectedIndex() As Integer
        Get
            ' Scans from the end, so the most recent live client wins. With clients 0, 1 and 2
            ' where 2 has closed, the result is 1.
            For i As Integer = gobjList.Count - 1 To 0 Step -1
                Dim lobjState As clsgState = gobjList.Item(i)
                If lobjState IsNot Nothing AndAlso lobjState.Connected Then Return i
            Next
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' When the listener cannot start (for example, the port is taken), SocketError is raised and
    ''' no accept thread is created.
    ''' </summary>
    Public Sub Listen(ByVal pstrIP As String, ByVal pstrPort As String)
        mstrIP = pstrIP
        mintPort = CInt(pstrPort)
        Try
            Dim lobjAddress As IPAddress = Nothing
            ' An empty or unparsable address falls back to loopback. For example, "localhost"
            ' fails IPAddress.TryParse and becomes 127.0.0.1.
            If String.IsNullOrEmpty(mstrIP) OrElse Not IPAddress.TryParse(mstrIP, lobjAddress) Then lobjAddress = IPAddress.Loopback
            mobjListener = New TcpListener(lobjAddress, mintPort)
            mobjListener.Start()
            ' Must be set before the thread starts, or AcceptLoop would exit at once.
            mblnListening = True
            mobjAcceptThread = New Thread(AddressOf AcceptLoop)
            mobjAcceptThread.IsBackground = True
            mobjAcceptThread.Name = "ServerSocket accept " & mintPort
            mobjAcceptThread.Start()
        Catch ex As Exception
            RaiseEvent SocketError(ex.Message)
        End Try
    End Sub

    Private Sub AcceptLoop()
        Do While mblnListening
            Try
                ' Blocks until a client connects. Listener.Stop makes it throw, and with
                ' mblnListening already False that ends the loop without an error event.
                Dim lobjClient As TcpClient = mobjListener.AcceptTcpClient()
                ' The client is added before SocketListen is raised, so the handler already sees
                ' its intIndex and Connected = True.
                Dim lobjState As clsgState = gobjList.Add(lobjClient)
                RaiseEvent SocketListen(lobjState)
                Dim lobjThread As New Thread(AddressOf ReceiveLoop)
                lobjThread.IsBackground = True
                lobjThread.Name = "ServerSocket client " & lobjState.intIndex
                lobjThread.Start(lobjState)
            Catch ex As Exception
                ' Any accept error ends the loop, so no further clients are accepted until Listen
                ' is called again.
                If mblnListening Then RaiseEvent SocketError(ex.Message)
                Exit Do
            End Try
        Loop
    End Sub

    Private Sub ReceiveLoop(ByVal pobjState As Object)
        Dim lobjState As clsgState = CType(pobjState, clsgState)
        Dim larrBuffer(8191) As Byte
        Try
            Dim lobjStream As NetworkStream = lobjState.Client.GetStream()
            Do
                ' A return of 0 means the client closed its end gracefully.
                Dim lintRead As Integer = lobjStream.Read(larrBuffer, 0, larrBuffer.Length)
                If lintRead <= 0 Then Exit Do
                ' ASCII decoding turns any byte above 127 into "?".
                lobjState.Buffer.Append(Encoding.ASCII.GetString(larrBuffer, 0, lintRead))
                Dim lstrText As String = lobjState.Buffer.ToString()
                ' Everything up to the last LF is complete and the rest waits for the next read.
                ' For example, "A\r\nB\r\nC" delivers A and B and keeps "C".
                Dim lintEnd As Integer = lstrText.LastIndexOf(vbLf)
                Dim lstrComplete As String
                If lintEnd >= 0 Then
                    lstrComplete = lstrText.Substring(0, lintEnd)
                    lobjState.Buffer.Clear()
                    lobjState.Buffer.Append(lstrText.Substring(lintEnd + 1))
                ElseIf Not lobjStream.DataAvailable Then
                    lstrComplete = lstrText
                    lobjState.Buffer.Clear()
                Else
                    Continue Do
                End If
                For Each lstrLine As String In lstrComplete.Split(New Char() {vbLf(0)})
                    ' Strips the CR of a CRLF ending; empty lines raise nothing.
                    lstrLine = lstrLine.TrimEnd(vbCr(0))
                    If lstrLine.Length > 0 Then
                        ' A failing handler is reported through SocketError instead of ending this
                        ' client's receive loop.
                        Try
                            RaiseEvent SocketMessageDataReceive(lstrLine, lobjState)
                        Catch ex As Exception
                            RaiseEvent SocketError(ex.Message)
                        End Try
                    End If
                Next
            Loop
        Catch ex As Exception
            ' Closed by DisconnectSocket or by the client.
        End Try
        ' CloseClient clears Connected first, so a client already closed by Send or
        ' DisconnectSocket does not get a second SocketDisconnect here.
        If lobjState.Connected Then
            CloseClient(lobjState)
            RaiseEvent SocketDisconnect(lobjState)
        End If
    End Sub

    ''' <summary>Writes the text to the client at pintIndex; a closed client is skipped.</summary>
    Public Sub Send(ByVal pstrData As String, ByVal pintIndex As Integer)
        ' Item returns Nothing for an index out of range, so a bad index is simply ignored.
        Dim lobjState As clsgState = gobjList.Item(pintIndex)
        If lobjState Is Nothing OrElse Not lobjState.Connected OrElse pstrData Is Nothing Then Exit Sub
        Try
            Dim larrBytes() As Byte = Encoding.ASCII.GetBytes(pstrData)
            ' Locking the state keeps writes from different threads to the same client from
            ' interleaving.
            SyncLock lobjState
                lobjState.Client.GetStream().Write(larrBytes, 0, larrBytes.Length)
            End SyncLock
        Catch ex As Exception
            RaiseEvent SocketError(ex.Message)
            ' After a failed write the client is closed, and its receive thread then finds
            ' Connected False and raises nothing more.
            CloseClient(lobjState)
            RaiseEvent SocketDisconnect(lobjState)
        End Try
    End Sub

    ''' <summary>Closes the client at pintIndex, or, without an index, every client and the listener.</summary>
    Public Sub DisconnectSocket(Optional ByVal pintIndex As Integer = -1)
        ' Closing one client leaves the listener running. No SocketDisconnect is raised for it,
        ' here or in its receive thread.
        If pintIndex >= 0 Then
            Dim lobjState As clsgState = gobjList.Item(pintIndex)
            If lobjState IsNot Nothing Then CloseClient(lobjState)
            Exit Sub
        End If
        ' Cleared before Stop so the exception Stop causes in AcceptLoop is not reported.
        mblnListening = False
        Try
            If mobjListener IsNot Nothing Then mobjListener.Stop()
        Catch
        End Try
        For i As Integer = 0 To gobjList.Count - 1
            CloseClient(gobjList.Item(i))
        Next
    End Sub

    Private Sub CloseClient(ByVal pobjState As clsgState)
        If pobjState Is Nothing Then Exit Sub
        ' Cleared before Close so that the receive thread woken by the close knows the disconnect
        ' was already handled.
        pobjState.Connected = False
        Try
            pobjState.Client.Close()
        Catch
        End Try
    End Sub

End Class
