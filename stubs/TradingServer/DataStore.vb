' Stand-in trading server: everything it holds, read from (and written back to) its data folder.
''' <summary>
''' Users, sessions, instruments, indices, market watches, auctions, action rights and server parameters.
''' Files are "|"-separated lines; lines starting with "#" are comments. Changes to users are
''' written back to users.txt.
''' </summary>
Public Class DataStore
    Public ReadOnly DataFolder As String
    Public ReadOnly SyncRoot As New Object
    Public Users As New List(Of TraderUser)
    Public Instruments As New Dictionary(Of String, Instrument)
    Public Indices As New List(Of MarketIndex)
    Public MarketWatches As New List(Of MarketWatchDef)
    Public Auctions As New List(Of Auction)
    ''' <summary>ActionId -> (name, user types allowed; "*" = all).</summary>
    Public Actions As New List(Of String())
    Public Parameters As Dictionary(Of String, String)
    Private ReadOnly mobjSessions As New Dictionary(Of String, TraderSession)
    Private mlngLastLoginLogId As Long
    Private ReadOnly mobjRandom As New Random

    Public Sub New(ByVal pstrDataFolder As String)
        DataFolder = pstrDataFolder
        For Each lstrLine As String In ReadData("users.txt")
            Users.Add(TraderUser.Parse(lstrLine))
        Next
        For Each lstrLine As String In ReadData("instruments.txt")
            Dim lobjInstrument As Instrument = Instrument.Parse(lstrLine)
            Instruments(lobjInstrument.Key) = lobjInstrument
        Next
        For Each lstrLine As String In ReadData("indices.txt")
            Indices.Add(MarketIndex.Parse(lstrLine))
        Next
        For Each lstrLine As String In ReadData("marketwatches.txt")
            MarketWatches.Add(MarketWatchDef.Parse(lstrLine))
        Next
        For Each lstrLine As String In ReadData("auctions.txt")
            Auctions.Add(Auction.Parse(lstrLine))
        Next
        For Each lstrLine As String In ReadData("actions.txt")
            Actions.Add(lstrLine.Split("|"c).Select(Function(s) s.Trim()).ToArray())
        Next
        Parameters = ServerSettings.ReadKeyValueFile(Path.Combine(DataFolder, "parameters.txt"))
    End Sub

    ''' <summary>The lines of a data file of the folder, less blank and # comment lines (none where it is missing).</summary>
    Public Function ReadData(ByVal pstrFile As String) As List(Of String)
        Dim lobjLines As New List(Of String)
        Dim lstrPath As String = Path.Combine(DataFolder, pstrFile)
        If Not File.Exists(lstrPath) Then
            Console.WriteLine("TradingServer: no " & lstrPath)
            Return lobjLines
        End If
        For Each lstrLine As String In File.ReadAllLines(lstrPath)
            If lstrLine.Trim().Length > 0 AndAlso Not lstrLine.TrimStart().StartsWith("#") Then lobjLines.Add(lstrLine)
        Next
        Return lobjLines
    End Function

    Public Function Parameter(ByVal pstrName As String, ByVal pstrDefault As String) As String
        Dim lstrValue As String = Nothing
        If Parameters.TryGetValue(pstrName, lstrValue) Then Return lstrValue
        Return pstrDefault
    End Function

    Public Function FindUser(ByVal pstrLoginId As String) As TraderUser
        SyncLock SyncRoot
            Return Users.FirstOrDefault(Function(u) String.Equals(u.LoginId, If(pstrLoginId, "").Trim(), StringComparison.OrdinalIgnoreCase))
        End SyncLock
    End Function

    Public Function FindUser(ByVal plngUserId As Long) As TraderUser
        SyncLock SyncRoot
            Return Users.FirstOrDefault(Function(u) u.UserId = plngUserId)
        End SyncLock
    End Function

    ''' <summary>Writes users.txt back, keeping its header.</summary>
    Public Sub SaveUsers()
        SyncLock SyncRoot
            Dim lobjLines As New List(Of String)
            lobjLines.Add("# " & String.Join("|", TraderUser.Columns))
            lobjLines.AddRange(Users.Select(Function(u) u.ToLine()))
            File.WriteAllLines(Path.Combine(DataFolder, "users.txt"), lobjLines)
        End SyncLock
    End Sub

    ''' <summary>Writes auctions.txt back.</summary>
    Public Sub SaveAuctions()
        SyncLock SyncRoot
            Dim lobjLines As New List(Of String)
            lobjLines.Add("# AuctionId|InstrumentKey|Market|AuctionNumber|SettlementNumber|NoticeNumber|BuySell|Quantity|Price|Status")
            lobjLines.AddRange(Auctions.Select(Function(a) a.ToLine()))
            File.WriteAllLines(Path.Combine(DataFolder, "auctions.txt"), lobjLines)
        End SyncLock
    End Sub

    Public Function NewSession(ByVal pobjUser As TraderUser) As TraderSession
        Dim lobjSession As New TraderSession
        lobjSession.User = pobjUser
        lobjSession.LoginTime = Date.Now
        lobjSession.LastSeen = Date.Now
        SyncLock mobjSessions
            lobjSession.LoginKey = Guid.NewGuid().ToString("N").Substring(0, 16).ToUpperInvariant()
            mlngLastLoginLogId += 1
            lobjSession.LoginLogId = mlngLastLoginLogId
            mobjSessions(lobjSession.LoginKey) = lobjSession
        End SyncLock
        Return lobjSession
    End Function

    ''' <summary>The session of a login key, or Nothing.</summary>
    Public Function FindSession(ByVal pstrLoginKey As String) As TraderSession
        If String.IsNullOrEmpty(pstrLoginKey) Then Return Nothing
        SyncLock mobjSessions
            Dim lobjSession As TraderSession = Nothing
            If mobjSessions.TryGetValue(pstrLoginKey.Trim(), lobjSession) Then
                lobjSession.LastSeen = Date.Now
                Return lobjSession
            End If
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>The session of a login key when it belongs to the user id given (socket commands carry both).</summary>
    Public Function FindSession(ByVal pstrUserId As String, ByVal pstrLoginKey As String) As TraderSession
        Dim lobjSession As TraderSession = FindSession(pstrLoginKey)
        If lobjSession Is Nothing OrElse lobjSession.User.UserId.ToString() <> If(pstrUserId, "").Trim() Then Return Nothing
        Return lobjSession
    End Function

    Public Sub EndSession(ByVal pstrLoginKey As String)
        SyncLock mobjSessions
            mobjSessions.Remove(pstrLoginKey)
        End SyncLock
    End Sub

    Public Function Sessions() As List(Of TraderSession)
        SyncLock mobjSessions
            Return mobjSessions.Values.ToList()
        End SyncLock
    End Function

    Public Function FindInstrument(ByVal pstrKey As String) As Instrument
        Dim lobjInstrument As Instrument = Nothing
        If pstrKey IsNot Nothing AndAlso Instruments.TryGetValue(pstrKey.Trim(), lobjInstrument) Then Return lobjInstrument
        Return Nothing
    End Function
End Class
