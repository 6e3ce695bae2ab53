' Runs a loopback TCP server for one chart client at a time, and relays what that client sends to
' the trading server. A background thread started by startListner polls once a second. It accepts
' a waiting connection, reads any available bytes, and passes them to sendopenBroadCastMsg, which
' forwards them over the socket or HTTP. A close request is dropped if a visible window still
' shows that key. sendBroadcastToChart writes the other way, to the current client. The client and
' stream fields are shared between the listener thread and callers, and setting stopListner ends
' the polling loop.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports System.Net


Public Class ChartsListner
    ''' <summary>
    ''' The listener thread replaces the client and stream through acceptClient, while
    ''' sendBroadcastToChart reads them from the caller's thread.
    ''' </summary>
    Dim mtcpListener As TcpListener
    Dim mtcpClient As TcpClient
    Dim mtcpStream As NetworkStream
    Dim mintPort As Short = 6060
    Dim mlistenerThread As Thread
    Dim mblnStop As Boolean = False
    Public WriteOnly Property stopListner() As Boolean
        Set(ByVal value As Boolean)
            mblnStop = value
        End Set
    End Property

    ''' <summary>
    ''' Any earlier listener and thread are torn down before a new listener is built. The new
    ''' listener only starts listening once listenToClient runs on the new thread.
    ''' </summary>
    Public Sub startListner()
        If Not mtcpListener Is Nothing Then
            mtcpListener.Stop()
        End If
        mtcpListener = New TcpListener(IPAddress.Loopback, mintPort)
        If Not mlistenerThread Is Nothing Then
            mlistenerThread.Abort()
            mlistenerThread = Nothing
        End If

        mlistenerThread = New Thread(AddressOf listenToClient)
        mlistenerThread.Start()
    End Sub
    Public Sub stopListenerthread()
        If Not mtcpListener Is Nothing Then
            mtcpListener.Stop()
        End If
        If Not mlistenerThread Is Nothing Then
            mlistenerThread.Abort()
            mlistenerThread = Nothing
        End If
        If Not mtcpStream Is Nothing Then
            mtcpStream.Close()
            mtcpStream = Nothing
        End If
        If Not mtcpClient Is Nothing Then
            mtcpClient.Close()
            mtcpClient = Nothing
        End If
    End Sub

    ''' <summary>
    ''' AcceptTcpClient is called only when a connection is waiting, so this never blocks. The
    ''' previous stream and client are closed before being replaced, and any exception leaves the
    ''' fields unchanged.
    ''' </summary>
    Private Sub acceptClient()
        Try
            If mtcpListener.Pending Then
                If Not mtcpStream Is Nothing Then mtcpStream.Close()
                If Not mtcpClient Is Nothing Then mtcpClient.Close()
                mtcpClient = mtcpListener.AcceptTcpClient
                mtcpStream = mtcpClient.GetStream
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub listenToClient()
        ' A VB array bound of 4096 gives 4097 bytes, so one read takes at most that much, and a
        ' longer message arrives over several reads.
        Dim bytesFrom(4096) As Byte
        Dim dataFromClient As String = ""
        mtcpListener.Start()

        While Not mblnStop
            Try
                ' Polls for a client once a second until one connects or a stop is requested. It
                ' never runs again after the first client, since mtcpClient stays set.
                Do While mtcpClient Is Nothing AndAlso Not mblnStop
                    acceptClient()
                    System.Threading.Thread.Sleep(1000)
                Loop
                If Not mtcpStream Is Nothing Then
                    If mtcpStream.DataAvailable Then
                        Dim fintLength As Short
                        ' A read of 0 bytes yields an empty string, which the length check below
                        ' ignores.
                        fintLength = CShort(mtcpStream.Read(bytesFrom, 0, bytesFrom.Length))
                        dataFromClient = System.Text.Encoding.ASCII.GetString(bytesFrom, 0, fintLength)
                        If dataFromClient.Length > 0 Then
                            sendopenBroadCastMsg(dataFromClient)
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            System.Threading.Thread.Sleep(1000)
        End While
    End Sub

    ''' <summary>
    ''' Any write failure is swallowed, and acceptClient is tried so a waiting new chart connection
    ''' can take over.
    ''' </summary>
    Public Sub sendBroadcastToChart(ByVal pstrData As String)
        Try
            If Not mtcpClient Is Nothing Then
                If Not mtcpStream Is Nothing Then
                    If mtcpStream.CanWrite Then
                        ' ASCII encodes one byte per character, so the string length equals the
                        ' byte count.
                        mtcpStream.Write(System.Text.Encoding.ASCII.GetBytes(pstrData), 0, pstrData.Length)
                        mtcpStream.Flush()
                    End If
                End If
            End If
        Catch ex As Exception
            acceptClient()
        End Try
    End Sub

    ''' <summary>
    ''' Messages are "|"-separated, with the code in field 0 and the key in field 3. A message with
    ''' fewer than four fields throws inside the Try and is dropped.
    ''' </summary>
    Private Sub sendopenBroadCastMsg(ByVal pstrMsg As String)
        Try
            Dim fstrData As String = ""
            Dim fstrMsgCode As String = ""
            Dim fstrKey As String = ""
            Dim fstrMsgArr() As String
            fstrMsgArr = pstrMsg.Split(CChar("|"))
            fstrMsgCode = fstrMsgArr(0)
            fstrKey = fstrMsgArr(3)
            ' A CLOSEMBP request is not forwarded while another window still displays that key.
            If fstrMsgCode.Trim = "CLOSEMBP" Then
                If isTokenAlreadyOpen(fstrKey) Then
                    Exit Sub
                End If

            End If

            Dim objsocket As SocketConnection.SocketHelper = Nothing
            ' gobjHBSocket is preferred, and gobjReceiveSocket is used only when it is Nothing.
            ' With neither set, the message is dropped.
            If Not gobjHBSocket Is Nothing Then
                objsocket = gobjHBSocket
            Else
                If Not gobjReceiveSocket Is Nothing Then
                    objsocket = gobjReceiveSocket
                End If
            End If
            If Not objsocket Is Nothing Then
                ' On a socket, the message is sent only while connected. With gblnConnectOnHTTP
                ' set, it goes through SendMSGOverHTTP regardless of socket state.
                If gblnConnectOnHTTP = False Then
                    If objsocket.ConnectedToServer Then
                        objsocket.send(pstrMsg)
                        objsocket.MarketWatchSent = True
                    End If
                Else
                    SendMSGOverHTTP(pstrMsg)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True if the key appears in the visible market-by-price window, the visible listed
    ''' net-position window, or the online MTM window. Any exception in the outer block returns
    ''' False, even after an earlier match.
    ''' </summary>
    Private Function isTokenAlreadyOpen(ByVal pstrKey As String) As Boolean
        Dim fblnRes As Boolean = False
        Try
            Dim fstrToken As String = ""
            Dim fstrToken1 As String = ""
            If Not gfrmMarketByPrice Is Nothing Then
                If gfrmMarketByPrice.Visible Then
                    ' TokenString holds one or two "~"-separated entries, each "|"-separated. Only
                    ' the first two entries are checked.
                    Dim fstrArr() As String = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                    Dim fstrCurrString() As String = fstrArr(0).Split(CChar("|"))
                    ' The key is built as field 2, then the exchange id for field 4, then field 0,
                    ' joined by "^". This must match the format of the incoming key in field 3.
                    fstrToken = fstrCurrString(2) & "^" & gobjUtilityEMS.GetExchangeId(fstrCurrString(4)) & "^" & fstrCurrString(0)
                    If fstrToken = pstrKey Then
                        fblnRes = True
                    End If
                    If fstrArr.Length = 2 Then
                        fstrCurrString = fstrArr(1).Split(CChar("|"))
                        fstrToken1 = fstrCurrString(2) & "^" & gobjUtilityEMS.GetExchangeId(fstrCurrString(4)) & "^" & fstrCurrString(0)
                        If fstrToken1 = pstrKey Then
                            fblnRes = True
                        End If
                    End If
                    fstrCurrString = Nothing : fstrArr = Nothing
                End If
            End If
            'ListedNetPosition
            If Not gfrmPopupWinColl Is Nothing AndAlso gfrmPopupWinColl.ContainsKey("frmListNetPosition") = True Then
                Dim lfrmListedNetPosition As frmListNetPosition = CType(gfrmPopupWinColl.Item("frmListNetPosition"), frmListNetPosition)
                If lfrmListedNetPosition.Visible = True Then
                    If lfrmListedNetPosition.TokenColl IsNot Nothing AndAlso lfrmListedNetPosition.TokenColl.Contains(pstrKey) Then
                        fblnRes = True
                    End If
                End If
            End If
            ' Errors from the MTM window are caught here so they cannot reset a match already
            ' found in the earlier windows.
            If gblnOnlineMTMPL Then
                Try
                    If Not gfrmOnlineMTMPL Is Nothing Then
                        If gfrmOnlineMTMPL.TokenColl IsNot Nothing AndAlso gfrmOnlineMTMPL.TokenColl.Contains(pstrKey) Then
                            fblnRes = True
                        End If
                    End If

                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
            fblnRes = False
        End Try

        Return fblnRes
    End Function
End Class
