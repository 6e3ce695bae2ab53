' Stand-in trading server: the MTM surveillance servlets of FrmMTMBlockedUser (004), worked out from
' the users it holds as blocked by their mark-to-market loss (data/mtmblocks.txt) and their positions.
''' <summary>
''' ListMtmBlockUsers: the blocked users the logged-in user looks after (itself and the users under
''' it), one row per MTM trading right: back-office id, trading right id, login id, name, the loss it
''' was blocked at and when. DeleteMtmTradingRight: drops the posted trading rights (TRGID, comma
''' separated), which unblocks those users. MTMSquareOff: closes the open positions of the posted
''' users (USLOGINID, comma separated) with market orders.
''' </summary>
Public NotInheritable Class MtmBlockServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Const FILE_NAME As String = "mtmblocks.txt"

    ''' <summary>One MTM trading right: Id|LoginId|MTM|BlockedAt.</summary>
    Private Shared ReadOnly mobjBlocks As New Runtime.CompilerServices.ConditionalWeakTable(Of DataStore, List(Of String()))

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register("ListMtmBlockUsers", AddressOf ListMtmBlockUsers)
        pobjRegistry.Register("DeleteMtmTradingRight", AddressOf DeleteMtmTradingRight)
        pobjRegistry.Register("MTMSquareOff", AddressOf MtmSquareOff)
    End Sub

    ''' <summary>The blocks of the store, read from its data folder the first time. Caller holds Store.SyncRoot.</summary>
    Private Shared Function Blocks(ByVal pobjStore As DataStore) As List(Of String())
        Return mobjBlocks.GetValue(pobjStore, Function(s) s.ReadData(FILE_NAME).Select(Function(l) l.Split("|"c).Select(Function(f) f.Trim()).ToArray()).ToList())
    End Function

    Private Shared Sub Save(ByVal pobjStore As DataStore)
        Dim lobjLines As New List(Of String) From {"# MTM trading rights (users blocked by their MTM loss): Id|LoginId|MTM|BlockedAt"}
        lobjLines.AddRange(Blocks(pobjStore).Select(Function(b) String.Join("|", b)))
        IO.File.WriteAllLines(IO.Path.Combine(pobjStore.DataFolder, FILE_NAME), lobjLines)
    End Sub

    Public Shared Function ListMtmBlockUsers(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjRows As New List(Of String())
            For Each lstrBlock() As String In Blocks(r.Store)
                Dim lobjUser As TraderUser = r.Store.FindUser(lstrBlock(1))
                If lobjUser Is Nothing OrElse Not lobjBook.IsVisibleTo(lobjUser, lobjSession.User) Then Continue For
                lobjRows.Add(New String() {lobjUser("BackOfficeId"), lstrBlock(0), lobjUser.LoginId, (lobjUser("FirstName") & " " & lobjUser("LastName")).Trim(), lstrBlock(2), lstrBlock(3)})
            Next
            Return ListLayout.Build({"Back Office Id", "Trading Right Id", "Login Id", "Name", "MTM", "Blocked At"}, {"SLA", "SRN", "SLA", "SLA", "SRN", "SLA"}, lobjRows)
        End SyncLock
    End Function

    Public Shared Function DeleteMtmTradingRight(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjIds As New HashSet(Of String)(r(ServerNames.Get("TradingRights", "f_Id", "TRGID")).Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0))
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lintRemoved As Integer = Blocks(r.Store).RemoveAll(Function(b) lobjIds.Contains(b(0)) AndAlso r.Store.FindUser(b(1)) IsNot Nothing AndAlso lobjBook.IsVisibleTo(r.Store.FindUser(b(1)), lobjSession.User))
            If lintRemoved = 0 Then Return "1|No such MTM trading right|0"
            Save(r.Store)
            Return "0|" & lintRemoved & " user(s) unblocked|" & lintRemoved
        End SyncLock
    End Function

    Public Shared Function MtmSquareOff(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjLogins As New HashSet(Of String)(r("USLOGINID").Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0), StringComparer.OrdinalIgnoreCase)
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Return MarginServlets.SquareOff(lobjBook, lobjSession.User, r.Store.Users.Where(Function(u) lobjLogins.Contains(u.LoginId) AndAlso lobjBook.IsVisibleTo(u, lobjSession.User)).ToList())
        End SyncLock
    End Function
End Class
