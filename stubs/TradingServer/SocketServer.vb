' Stand-in trading server: the broadcast, interactive and heartbeat sockets.

''' <summary>
''' Listens on the socket ports and takes the terminal's "|"-separated commands (any case, trimmed):
''' CONNECT, HeartBeat, OPEN/ADD/REMOVE/CLOSE (market watch), OPENMBP/CLOSEMBP, SETCOLUMNS,
''' OPENINDEX/CLOSEINDEX. Each command carries user id and login key, checked against the
''' sessions. Records for what a user subscribed go to the user's connections that sent CONNECT
''' (or, when there is none, back on the connection the subscription came on): a snapshot at
''' once, then on every price move.
''' </summary>
Public Class SocketServer
    Private ReadOnly mobjStore As DataStore
    Private ReadOnly mobjListeners As New List(Of TcpListener)
    Private ReadOnly mobjConnections As New List(Of ClientConnection)
    Private ReadOnly mobjSubscriptions As New Dictionary(Of String, UserSubscriptions)
    Private mblnRunning As Boolean
    Public Const BROADCAST As String = "broadcast"
    Public Const INTERACTIVE As String = "interactive"
    Public Const HEARTBEAT As String = "heartbeat"

    Public Sub New(ByVal pobjStore As DataStore)
        mobjStore = pobjStore
    End Sub

    Public Sub Listen(ByVal pstrAddress As String, ByVal pstrName As String)
        Dim lobjListener As New TcpListener(IPAddress.Parse(ServerSettings.HostOf(pstrAddress)), ServerSettings.PortOf(pstrAddress))
        lobjListener.Start()
        mblnRunning = True
        mobjListeners.Add(lobjListener)
        Dim lobjThread As New Thread(Sub() AcceptLoop(lobjListener, pstrName))
        lobjThread.IsBackground = True
        lobjThread.Name = "accept " & pstrName
        lobjThread.Start()
        Console.WriteLine("TradingServer: " & pstrName & " socket on " & pstrAddress)
    End Sub

    Public Sub StopAll()
        mblnRunning = False
        For Each lobjListener As TcpListener In mobjListeners
            Try
                lobjListener.Stop()
            Catch
            End Try
        Next
        For Each lobjConnection As ClientConnection In Connections()
            lobjConnection.Close()
        Next
    End Sub

    Private Function Connections() As List(Of ClientConnection)
        SyncLock mobjConnections
            Return mobjConnections.Where(Function(c) Not c.Closed).ToList()
        End SyncLock
    End Function

    Private Sub AcceptLoop(ByVal pobjListener As TcpListener, ByVal pstrName As String)
        Do While mblnRunning
            Try
                Dim lobjConnection As New ClientConnection(pobjListener.AcceptTcpClient(), pstrName)
                SyncLock mobjConnections
                    mobjConnections.RemoveAll(Function(c) c.Closed)
                    mobjConnections.Add(lobjConnection)
                End SyncLock
                Dim lobjThread As New Thread(Sub() ReadLoop(lobjConnection))
                lobjThread.IsBackground = True
                lobjThread.Name = "client " & pstrName
                lobjThread.Start()
            Catch ex As Exception
                Exit Do
            End Try
        Loop
    End Sub

    Private Sub ReadLoop(ByVal pobjConnection As ClientConnection)
        Try
            Using lobjReader As New StreamReader(pobjConnection.Client.GetStream(), Encoding.ASCII)
                Do
                    Dim lstrLine As String = lobjReader.ReadLine()
                    If lstrLine Is Nothing Then Exit Do
                    If lstrLine.Trim().Length > 0 Then
                        Try
                            HandleCommand(pobjConnection, lstrLine.Trim())
                        Catch ex As Exception
                            Console.WriteLine("TradingServer: command failed " & lstrLine & ": " & ex.Message)
                        End Try
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try
        pobjConnection.Close()
    End Sub

    Private Function Subscriptions(ByVal pstrUserId As String) As UserSubscriptions
        SyncLock mobjSubscriptions
            Dim lobjSubscriptions As UserSubscriptions = Nothing
            If Not mobjSubscriptions.TryGetValue(pstrUserId, lobjSubscriptions) Then
                lobjSubscriptions = New UserSubscriptions
                mobjSubscriptions(pstrUserId) = lobjSubscriptions
            End If
            Return lobjSubscriptions
        End SyncLock
    End Function

    Private Shared Function Field(ByVal f() As String, ByVal i As Integer) As String
        If i < f.Length Then Return f(i).Trim()
        Return ""
    End Function

    Private Shared Function SplitKeys(ByVal pstrKeys As String) As List(Of String)
        Return pstrKeys.Split(New Char() {"~"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(k) k.Trim()).Where(Function(k) k.Length > 0).ToList()
    End Function

    Public Sub HandleCommand(ByVal pobjConnection As ClientConnection, ByVal pstrLine As String)
        Dim f() As String = pstrLine.Split("|"c)
        Dim lstrCommand As String = Field(f, 0).ToUpperInvariant()
        Dim lstrUserId As String = Field(f, 1)
        Dim lobjSession As TraderSession = mobjStore.FindSession(lstrUserId, Field(f, 2))
        If lobjSession Is Nothing Then
            Console.WriteLine("TradingServer: refused (no session for user " & lstrUserId & "): " & lstrCommand)
            Exit Sub
        End If
        pobjConnection.UserId = lstrUserId
        Dim lobjSubs As UserSubscriptions = Subscriptions(lstrUserId)
        Dim lobjNewKeys As New List(Of String)
        Dim lobjNewMbp As New List(Of String)
        Dim lobjNewSources As New List(Of String)
        Dim lobjNewIndexIds As New List(Of String)

        SyncLock lobjSubs
            Select Case lstrCommand
                Case "CONNECT"
                    ' Market data goes to broadcast connections; order, trade and message
                    ' records (later screens) to interactive ones, so nothing arrives twice.
                    If pobjConnection.PortName = INTERACTIVE Then
                        pobjConnection.IsInteractive = True
                    Else
                        pobjConnection.IsBroadcast = True
                    End If
                Case "HEARTBEAT"
                    ' The session lookup above already marked the session as seen.
                Case "OPEN", "ADD"
                    Dim lstrWatch As String = Field(f, 3)
                    If Not lobjSubs.MarketWatches.ContainsKey(lstrWatch) Then lobjSubs.MarketWatches(lstrWatch) = New HashSet(Of String)
                    For Each lstrKey As String In SplitKeys(Field(f, 4))
                        If lobjSubs.MarketWatches(lstrWatch).Add(lstrKey) Then lobjNewKeys.Add(lstrKey)
                    Next
                Case "REMOVE"
                    Dim lstrWatch As String = Field(f, 3)
                    If lobjSubs.MarketWatches.ContainsKey(lstrWatch) Then
                        For Each lstrKey As String In SplitKeys(Field(f, 4))
                            lobjSubs.MarketWatches(lstrWatch).Remove(lstrKey)
                        Next
                    End If
                Case "CLOSE"
                    lobjSubs.MarketWatches.Remove(Field(f, 3))
                Case "OPENMBP"
                    For Each lstrKey As String In SplitKeys(Field(f, 3))
                        If lobjSubs.MarketByPrice.Add(lstrKey) Then lobjNewMbp.Add(lstrKey)
                    Next
                Case "CLOSEMBP"
                    For Each lstrKey As String In SplitKeys(Field(f, 3))
                        lobjSubs.MarketByPrice.Remove(lstrKey)
                    Next
                Case "SETCOLUMNS"
                    lobjSubs.Columns = Field(f, 4)
                Case "OPENINDEX"
                    Dim lstrSource As String = Field(f, 3)
                    If lobjSubs.IndexSources.Add(lstrSource) Then lobjNewSources.Add(lstrSource)
                Case "CLOSEINDEX"
                    If Field(f, 3) = "" Then lobjSubs.IndexSources.Clear() Else lobjSubs.IndexSources.Remove(Field(f, 3))
                Case "OPENCONCISEINDEX"
                    If lobjSubs.ConciseIndexIds.Add(Field(f, 3)) Then lobjNewIndexIds.Add(Field(f, 3))
                Case "CLOSECONCISEINDEX"
                    lobjSubs.ConciseIndexIds.Remove(Field(f, 3))
                Case "OPENAUCTION"
                    lobjSubs.Auctions = True
                Case "CLOSEAUCTION"
                    lobjSubs.Auctions = False
                Case Else
                    Console.WriteLine("TradingServer: command not served: " & lstrCommand)
            End Select
        End SyncLock

        If lobjNewKeys.Count + lobjNewMbp.Count + lobjNewSources.Count + lobjNewIndexIds.Count = 0 Then Exit Sub
        Dim lobjTargets As List(Of ClientConnection) = TargetsOf(lstrUserId, pobjConnection)
        SyncLock mobjStore.SyncRoot
            For Each lstrKey As String In lobjNewKeys
                Dim lobjInstrument As Instrument = mobjStore.FindInstrument(lstrKey)
                If lobjInstrument IsNot Nothing Then SendAll(lobjTargets, BroadcastRecords.MarketWatch(lobjInstrument))
            Next
            For Each lstrKey As String In lobjNewMbp
                Dim lobjInstrument As Instrument = mobjStore.FindInstrument(lstrKey)
                If lobjInstrument IsNot Nothing Then SendAll(lobjTargets, BroadcastRecords.MarketByPrice(lobjInstrument))
            Next
            For Each lobjIndex As MarketIndex In mobjStore.Indices
                If lobjNewSources.Any(Function(s) IndexMatches(s, lobjIndex)) OrElse lobjNewIndexIds.Contains(lobjIndex.Id) Then SendAll(lobjTargets, BroadcastRecords.IndexUpdate(lobjIndex))
            Next
        End SyncLock
    End Sub

    ''' <summary>An empty source asks for every index.</summary>
    Private Shared Function IndexMatches(ByVal pstrSource As String, ByVal pobjIndex As MarketIndex) As Boolean
        Return pstrSource = "" OrElse String.Equals(pstrSource, pobjIndex.Source, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The user's interactive connections (for order, trade and message records).</summary>
    Public Function InteractiveTargetsOf(ByVal pstrUserId As String) As List(Of ClientConnection)
        Return Connections().Where(Function(c) c.UserId = pstrUserId AndAlso c.IsInteractive).ToList()
    End Function

    Private Function TargetsOf(ByVal pstrUserId As String, ByVal pobjOrigin As ClientConnection) As List(Of ClientConnection)
        Dim lobjTargets As List(Of ClientConnection) = Connections().Where(Function(c) c.UserId = pstrUserId AndAlso c.IsBroadcast).ToList()
        If lobjTargets.Count = 0 AndAlso pobjOrigin IsNot Nothing AndAlso Not pobjOrigin.Closed AndAlso pobjOrigin.PortName <> INTERACTIVE Then lobjTargets.Add(pobjOrigin)
        Return lobjTargets
    End Function

    Private Shared Sub SendAll(ByVal pobjTargets As List(Of ClientConnection), ByVal pstrRecord As String)
        For Each lobjConnection As ClientConnection In pobjTargets
            lobjConnection.SendLine(pstrRecord)
        Next
    End Sub

    ''' <summary>Called after each price move: pushes the moved instruments and indices to every subscriber.</summary>
    Public Sub Publish(ByVal pobjMoved As List(Of Instrument), ByVal pobjMovedIndices As List(Of MarketIndex))
        Dim lobjUsers As List(Of KeyValuePair(Of String, UserSubscriptions))
        SyncLock mobjSubscriptions
            lobjUsers = mobjSubscriptions.ToList()
        End SyncLock
        For Each lobjEntry As KeyValuePair(Of String, UserSubscriptions) In lobjUsers
            Dim lobjWatched As HashSet(Of String)
            Dim lobjMbp As HashSet(Of String)
            Dim lobjSources As List(Of String)
            Dim lobjIndexIds As HashSet(Of String)
            Dim lblnAuctions As Boolean
            SyncLock lobjEntry.Value
                lobjWatched = lobjEntry.Value.WatchedKeys()
                lobjMbp = New HashSet(Of String)(lobjEntry.Value.MarketByPrice)
                lobjSources = lobjEntry.Value.IndexSources.ToList()
                lobjIndexIds = New HashSet(Of String)(lobjEntry.Value.ConciseIndexIds)
                lblnAuctions = lobjEntry.Value.Auctions
            End SyncLock
            If lobjWatched.Count + lobjMbp.Count + lobjSources.Count + lobjIndexIds.Count = 0 AndAlso Not lblnAuctions Then Continue For
            Dim lobjTargets As List(Of ClientConnection) = TargetsOf(lobjEntry.Key, Nothing)
            If lobjTargets.Count = 0 Then
                ' No CONNECT yet: fall back to the connections the user's commands came on.
                lobjTargets = Connections().Where(Function(c) c.UserId = lobjEntry.Key AndAlso c.PortName <> INTERACTIVE).ToList()
            End If
            If lobjTargets.Count = 0 Then Continue For
            For Each lobjInstrument As Instrument In pobjMoved
                If lobjWatched.Contains(lobjInstrument.Key) Then SendAll(lobjTargets, BroadcastRecords.MarketWatch(lobjInstrument))
                If lobjMbp.Contains(lobjInstrument.Key) Then SendAll(lobjTargets, BroadcastRecords.MarketByPrice(lobjInstrument))
                If lblnAuctions Then
                    For Each lobjAuction As Auction In mobjStore.Auctions.Where(Function(a) a.InstrumentKey = lobjInstrument.Key)
                        SendAll(lobjTargets, lobjAuction.Record(lobjInstrument))
                    Next
                End If
            Next
            For Each lobjIndex As MarketIndex In pobjMovedIndices
                If lobjSources.Any(Function(s) IndexMatches(s, lobjIndex)) OrElse lobjIndexIds.Contains(lobjIndex.Id) Then SendAll(lobjTargets, BroadcastRecords.IndexUpdate(lobjIndex))
            Next
        Next
    End Sub
End Class
