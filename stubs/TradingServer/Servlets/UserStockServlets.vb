' Stand-in trading server: the DP (demat) holdings servlets of frmUserStocks (004), worked out from the
' holdings it holds per user (data/userstocks.txt) and the delivery sales traded since.
''' <summary>
''' ListUserStocks: the holdings of the posted client (USBackOfficeId, else USLoginId, which the
''' terminal fills with the back-office id for a user without sub-users), one row per stock, with what
''' is still available after today's delivery sales and its value at the last price; the reply ends
''' with "~" and the date the holdings are as on. DpSquareOff: sells the posted quantities
''' (NUMBEROFRECORDS rows of OEToken/OEDestination/OEMarket/Account/Qty) at the market, as delivery.
''' </summary>
Public NotInheritable Class UserStockServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("UserConstants", "URL_LIST_USER_STOCKS", "ListUserStocks"), AddressOf ListUserStocks)
        pobjRegistry.Register("DpSquareOff", AddressOf DpSquareOff)
    End Sub

    ''' <summary>LoginId|Token|ExchangeId|Quantity|AsOn lines of the data folder's userstocks.txt.</summary>
    Private Shared Function Holdings(ByVal pobjStore As DataStore, ByVal pobjUser As TraderUser) As List(Of String())
        Return pobjStore.ReadData("userstocks.txt").Select(Function(l) l.Split("|"c).Select(Function(f) f.Trim()).ToArray()).
            Where(Function(h) String.Equals(h(0), pobjUser.LoginId, StringComparison.OrdinalIgnoreCase)).ToList()
    End Function

    ''' <summary>The holding less the delivery sales of the same stock (on any exchange) traded for the account.</summary>
    Private Shared Function Available(ByVal pobjBook As OrderBook, ByVal pobjUser As TraderUser, ByVal pobjInstrument As Instrument, ByVal plngHeld As Long) As Long
        Return plngHeld - pobjBook.Trades.Where(Function(t) t.Order.Account Is pobjUser AndAlso t.Order.Delivery AndAlso t.Order.BuySell = TradeOrder.SELL AndAlso
                                                    t.Order.Instrument.MarketId = pobjInstrument.MarketId AndAlso t.Order.Instrument.Symbol = pobjInstrument.Symbol).Sum(Function(t) t.Quantity)
    End Function

    Private Shared Function ClientOf(ByVal r As ServletRequest, ByVal pobjBook As OrderBook, ByVal pobjViewer As TraderUser) As TraderUser
        Dim lstrBackOffice As String = r(ServerNames.Get("UserBean", "f_BackOfficeId", "USBackOfficeId")).Trim()
        Dim lstrLogin As String = r(ServerNames.Get("UserBean", "f_LoginId", "USLoginId")).Trim()
        Dim lobjUser As TraderUser = r.Store.Users.FirstOrDefault(Function(u) (lstrBackOffice.Length > 0 AndAlso String.Equals(u("BackOfficeId"), lstrBackOffice, StringComparison.OrdinalIgnoreCase)) OrElse
                                                                      (lstrBackOffice.Length = 0 AndAlso (String.Equals(u.LoginId, lstrLogin, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(u("BackOfficeId"), lstrLogin, StringComparison.OrdinalIgnoreCase))))
        If lobjUser Is Nothing OrElse Not pobjBook.IsVisibleTo(lobjUser, pobjViewer) Then Return Nothing
        Return lobjUser
    End Function

    Public Shared Function ListUserStocks(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjUser As TraderUser = ClientOf(r, lobjBook, lobjSession.User)
            If lobjUser Is Nothing Then Return "1|Client does not Exist|0"
            Dim lobjRows As New List(Of String())
            Dim lstrAsOn As String = ""
            For Each lstrHolding() As String In Holdings(r.Store, lobjUser)
                Dim lobjInstrument As Instrument = r.Store.FindInstrument(lstrHolding(1) & "^" & lstrHolding(2) & "^1")
                If lobjInstrument Is Nothing Then Continue For
                Dim llngAvailable As Long = Available(lobjBook, lobjUser, lobjInstrument, CLng(lstrHolding(3)))
                lobjRows.Add(New String() {lobjInstrument.Symbol, lobjInstrument.Series, CStr(lobjInstrument.Token), lstrHolding(3), CStr(CLng(lstrHolding(3)) - llngAvailable),
                    CStr(llngAvailable), TradeOrder.Num(lobjInstrument.LastPrice), TradeOrder.Num(llngAvailable * lobjInstrument.LastPrice), CStr(lobjUser.UserId), "Delivery"})
                If String.CompareOrdinal(lstrHolding(4), lstrAsOn) > 0 Then lstrAsOn = lstrHolding(4)
            Next
            Return ListLayout.Build({"Symbol", "Series", "Token", "DP Qty", "Sold", "Net Available", "CMP", "Value", "UserId", "Delv/Intra Day"},
                {"SLA", "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "HLN", "SLA"}, lobjRows) & "~" & If(lstrAsOn.Length = 0, Date.Today.ToString("yyyy-MM-dd"), lstrAsOn)
        End SyncLock
    End Function

    Public Shared Function DpSquareOff(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        Dim lintPlaced As Integer = 0
        SyncLock r.Store.SyncRoot
            For i As Integer = 0 To CInt(Val(r("NUMBEROFRECORDS"))) - 1
                Dim lobjUser As TraderUser = r.Store.Users.FirstOrDefault(Function(u) String.Equals(u("BackOfficeId"), r("Account" & i).Trim(), StringComparison.OrdinalIgnoreCase))
                Dim lobjInstrument As Instrument = r.Store.FindInstrument(r("OEToken" & i).Trim() & "^" & r("OEDestination" & i).Trim() & "^" & r("OEMarket" & i).Trim())
                If lobjUser Is Nothing OrElse lobjInstrument Is Nothing OrElse Not lobjBook.IsVisibleTo(lobjUser, lobjSession.User) Then Continue For
                Dim lstrHolding() As String = Holdings(r.Store, lobjUser).FirstOrDefault(Function(h) r.Store.FindInstrument(h(1) & "^" & h(2) & "^1") IsNot Nothing AndAlso r.Store.FindInstrument(h(1) & "^" & h(2) & "^1").Symbol = lobjInstrument.Symbol)
                If lstrHolding Is Nothing Then Continue For
                Dim llngQuantity As Long = Math.Min(CLng(Val(r("Qty" & i))), Available(lobjBook, lobjUser, lobjInstrument, CLng(lstrHolding(3))))
                If llngQuantity <= 0 Then Continue For
                Dim lobjOrder As New TradeOrder With {.PlacedBy = lobjSession.User, .Account = lobjUser, .Instrument = lobjInstrument, .BuySell = TradeOrder.SELL, .Quantity = llngQuantity, .Delivery = True}
                lobjBook.Place(lobjOrder)
                lintPlaced += 1
            Next
        End SyncLock
        If lintPlaced = 0 Then Return "1|There is no stock to sell|0"
        Return "0|" & lintPlaced & " sell order(s) placed|" & lintPlaced
    End Function
End Class
