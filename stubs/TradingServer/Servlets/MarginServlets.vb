' Stand-in trading server: the risk servlets (frmAdminMarginSummary, frmExchangeSpanMargin), worked
' out from the orders, trades and prices the server holds.
''' <summary>
''' MarginSummary: one row per user under the logged-in user with turnover, open order value,
''' margin used (MARGINPERCENT of the open exposure at the last price and of the pending orders),
''' booked P/L, MTM and what is left of the DEPOSIT (parameters.txt); MarginDetails: that user's
''' positions; AdminDeleteOrder / AdminSquareOff: cancel the open orders / close the positions of
''' the posted users; ListContractMarginUser: the margin per lot of each instrument of an exchange
''' and market.
''' </summary>
Public NotInheritable Class MarginServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("RmsConstants", "URL_MARGIN_SUMMARY", "MarginSummary"), AddressOf MarginSummary)
        pobjRegistry.Register(ServerNames.Get("RmsConstants", "URL_MARGIN_DETAILS", "MarginDetails"), AddressOf MarginDetails)
        pobjRegistry.Register(ServerNames.Get("Orders", "SERVLET_NAME_ADMINDELETE_ORDER", "AdminDeleteOrder"), AddressOf AdminDeleteOrder)
        pobjRegistry.Register(ServerNames.Get("Orders", "SERVLET_NAME_ADMINSQUAREOFF_ORDER", "AdminSquareOff"), AddressOf AdminSquareOff)
        pobjRegistry.Register("ListContractMarginUser", AddressOf ContractMargins)
    End Sub

    Private Shared Function Rate(ByVal r As ServletRequest) As Decimal
        Return CDec(Val(r.Store.Parameter("MARGINPERCENT", "20"))) / 100D
    End Function

    Private Shared Function FitsMarket(ByVal r As ServletRequest, ByVal i As Instrument) As Boolean
        Return OrderServlets.Fits(r("exchange"), CStr(i.ExchangeId)) AndAlso OrderServlets.Fits(r("market"), CStr(i.MarketId))
    End Function

    ''' <summary>
    ''' Users under the logged-in user (itself included) that fit the posted id, login id and back-office
    ''' id. The login id may come as the back-office id: the terminal's back-office box gives that for
    ''' both when the user has no sub-users.
    ''' </summary>
    Private Shared Function UsersOf(ByVal r As ServletRequest, ByVal pobjBook As OrderBook, ByVal pobjViewer As TraderUser) As List(Of TraderUser)
        Return r.Store.Users.Where(Function(u) pobjBook.IsVisibleTo(u, pobjViewer) AndAlso OrderServlets.Fits(r(ServerNames.Get("UserBean", "f_Id", "USID")), CStr(u.UserId)) AndAlso
            (OrderServlets.Fits(r(ServerNames.Get("UserBean", "f_LoginId", "USLoginId")), u.LoginId) OrElse OrderServlets.Fits(r(ServerNames.Get("UserBean", "f_LoginId", "USLoginId")), u("BackOfficeId"))) AndAlso OrderServlets.Fits(r(ServerNames.Get("UserBean", "f_BackOfficeId", "USBackOfficeId")), u("BackOfficeId"))).ToList()
    End Function

    Public Shared Function MarginSummary(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        Dim ldecRate As Decimal = Rate(r)
        Dim ldecDeposit As Decimal = CDec(Val(r.Store.Parameter("DEPOSIT", "1000000")))
        Dim lintFilter As Integer = CInt(Val(r("MTMPFILTERTYPE")))
        Dim ldecFilterValue As Decimal = CDec(Val(r("MTMPFILTERVALUE")))
        Dim lobjRows As New List(Of String())
        SyncLock r.Store.SyncRoot
            Dim lobjPositions As List(Of NetPosition) = lobjBook.Positions(False).Where(Function(p) FitsMarket(r, p.Instrument)).ToList()
            For Each lobjUser As TraderUser In UsersOf(r, lobjBook, lobjSession.User)
                Dim lobjOwn As List(Of NetPosition) = lobjPositions.Where(Function(p) p.Account Is lobjUser).ToList()
                Dim lobjOpen As List(Of TradeOrder) = lobjBook.Orders.Where(Function(o) o.Account Is lobjUser AndAlso o.Status = TradeOrder.STATUS_OPEN AndAlso FitsMarket(r, o.Instrument)).ToList()
                Dim ldecOpenBuy As Decimal = lobjOpen.Where(Function(o) o.BuySell = TradeOrder.BUY).Sum(Function(o) o.Pending * If(o.Price = 0, o.Instrument.LastPrice, o.Price))
                Dim ldecOpenSell As Decimal = lobjOpen.Where(Function(o) o.BuySell = TradeOrder.SELL).Sum(Function(o) o.Pending * If(o.Price = 0, o.Instrument.LastPrice, o.Price))
                Dim ldecBuy As Decimal = lobjOwn.Sum(Function(p) p.BuyValue)
                Dim ldecSell As Decimal = lobjOwn.Sum(Function(p) p.SellValue)
                Dim ldecExposure As Decimal = lobjOwn.Sum(Function(p) Math.Abs(p.NetQuantity) * p.Instrument.LastPrice)
                Dim ldecMargin As Decimal = (ldecExposure + ldecOpenBuy + ldecOpenSell) * ldecRate
                Dim ldecBooked As Decimal = lobjOwn.Sum(Function(p) p.RealisedProfit)
                Dim ldecMtm As Decimal = lobjOwn.Sum(Function(p) p.MarkToMarket)
                Dim ldecMtmPercent As Decimal = If(ldecDeposit = 0, 0D, Math.Round((ldecMtm + ldecBooked) * 100D / ldecDeposit, 2))
                If lintFilter = 1 AndAlso ldecMtmPercent > ldecFilterValue Then Continue For
                If lintFilter = 2 AndAlso ldecMtmPercent < ldecFilterValue Then Continue For
                lobjRows.Add(New String() {CStr(lobjUser.UserId), lobjUser.LoginId, lobjUser("BackOfficeId"), (lobjUser("FirstName") & " " & lobjUser("LastName")).Trim(),
                    TradeOrder.Num(ldecDeposit), TradeOrder.Num(ldecBuy), TradeOrder.Num(ldecSell), TradeOrder.Num(ldecBuy + ldecSell), TradeOrder.Num(ldecOpenBuy),
                    TradeOrder.Num(ldecOpenSell), TradeOrder.Num(ldecExposure), TradeOrder.Num(ldecMargin), TradeOrder.Num(ldecBooked), TradeOrder.Num(ldecMtm),
                    TradeOrder.Num(ldecMtmPercent), TradeOrder.Num(ldecDeposit - ldecMargin + ldecBooked + ldecMtm), CStr(lobjOpen.Count),
                    CStr(lobjOwn.Where(Function(p) p.NetQuantity <> 0).Count()), CStr(lobjUser.UserId)})
            Next
        End SyncLock
        Return ListLayout.Build({"Id", "Login Id", "Back Office Id", "Name", "Deposit", "Buy Value", "Sell Value", "Turnover", "Open Buy Value", "Open Sell Value",
            "Exposure", "Margin Used", "Booked P/L", "MTM", "MTM %", "Available", "Open Orders", "Open Positions", "User Id"},
            {"HLN", "SLA", "SLA", "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SLN"}, lobjRows)
    End Function

    ''' <summary>The positions of one user (turnoversummarykey = its id) with exposure and margin.</summary>
    Public Shared Function MarginDetails(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        Dim ldecRate As Decimal = Rate(r)
        Dim lstrUserId As String = r(ServerNames.Get("RmsConstants", "PARAMTURNOVERSUMMARYKEY", "turnoversummarykey")).Trim()
        SyncLock r.Store.SyncRoot
            Dim lobjRows As List(Of String()) = lobjBook.Positions(False).Where(Function(p) CStr(p.Account.UserId) = lstrUserId AndAlso lobjBook.IsVisibleTo(p.Account, lobjSession.User)).
                Select(Function(p) New String() {p.Account.LoginId, NetPosition.ExchangeName(p.Instrument.ExchangeId), p.Instrument.Symbol, (p.Instrument.Series & " " & p.Instrument.InstrumentName).Trim(),
                    If(p.Delivery, "Delivery", "Intraday"), CStr(p.BuyQuantity), CStr(p.SellQuantity), CStr(p.NetQuantity), TradeOrder.Num(p.Instrument.LastPrice),
                    TradeOrder.Num(Math.Abs(p.NetQuantity) * p.Instrument.LastPrice), TradeOrder.Num(Math.Abs(p.NetQuantity) * p.Instrument.LastPrice * ldecRate),
                    TradeOrder.Num(p.RealisedProfit), TradeOrder.Num(p.MarkToMarket)}).ToList()
            Return ListLayout.Build({"Login Id", "Exch", "Symbol", "Series/Inst", "Delv/Intra", "Buy Qty", "Sell Qty", "Net Qty", "LTP", "Exposure", "Margin", "Booked P/L", "MTM"},
                {"SLA", "SLA", "SLA", "SLA", "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN"}, lobjRows)
        End SyncLock
    End Function

    Private Shared Function PostedUsers(ByVal r As ServletRequest, ByVal pobjBook As OrderBook, ByVal pobjViewer As TraderUser) As List(Of TraderUser)
        Dim lobjIds As New HashSet(Of String)(r(ServerNames.Get("SearchConstants", "PARAMUSERID", "userId")).Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0))
        Return r.Store.Users.Where(Function(u) lobjIds.Contains(CStr(u.UserId)) AndAlso pobjBook.IsVisibleTo(u, pobjViewer)).ToList()
    End Function

    Public Shared Function AdminDeleteOrder(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjUsers As List(Of TraderUser) = PostedUsers(r, lobjBook, lobjSession.User)
            If lobjUsers.Count = 0 Then Return "1|No user selected|0"
            Dim lobjOpen As List(Of TradeOrder) = lobjBook.Orders.Where(Function(o) o.Status = TradeOrder.STATUS_OPEN AndAlso lobjUsers.Contains(o.Account)).ToList()
            If lobjOpen.Count = 0 Then Return "1|There are no open orders of the selected users|0"
            For Each lobjOrder As TradeOrder In lobjOpen
                lobjBook.Cancel(lobjOrder, "Cancelled by administrator " & lobjSession.User.LoginId)
            Next
            Return "0|" & lobjOpen.Count & " order(s) cancelled|" & lobjOpen.Count
        End SyncLock
    End Function

    Public Shared Function AdminSquareOff(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Return SquareOff(lobjBook, lobjSession.User, PostedUsers(r, lobjBook, lobjSession.User))
        End SyncLock
    End Function

    ''' <summary>Closes the open positions of the users with market orders placed by pobjPlacedBy. Caller holds Store.SyncRoot.</summary>
    Friend Shared Function SquareOff(ByVal pobjBook As OrderBook, ByVal pobjPlacedBy As TraderUser, ByVal pobjUsers As List(Of TraderUser)) As String
        If pobjUsers.Count = 0 Then Return "1|No user selected|0"
        Dim lobjOpen As List(Of NetPosition) = pobjBook.Positions(False).Where(Function(p) p.NetQuantity <> 0 AndAlso pobjUsers.Contains(p.Account)).ToList()
        If lobjOpen.Count = 0 Then Return "1|The selected users have no open positions|0"
        For Each lobjPosition As NetPosition In lobjOpen
            Dim lobjOrder As New TradeOrder
            lobjOrder.PlacedBy = pobjPlacedBy
            lobjOrder.Account = lobjPosition.Account
            lobjOrder.Instrument = lobjPosition.Instrument
            lobjOrder.BuySell = If(lobjPosition.NetQuantity > 0, TradeOrder.SELL, TradeOrder.BUY)
            lobjOrder.Quantity = Math.Abs(lobjPosition.NetQuantity)
            lobjOrder.Delivery = lobjPosition.Delivery
            pobjBook.Place(lobjOrder)
        Next
        Return "0|" & lobjOpen.Count & " position(s) squared off|" & lobjOpen.Count
    End Function

    ''' <summary>Span margin per lot (MARGINPERCENT of a lot at the last price) of the instruments of the posted exchange and market.</summary>
    Public Shared Function ContractMargins(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim ldecRate As Decimal = Rate(r)
        SyncLock r.Store.SyncRoot
            Dim lobjRows As List(Of String()) = r.Store.Instruments.Values.Where(Function(i) FitsMarket(r, i)).OrderBy(Function(i) i.Symbol).
                Select(Function(i) New String() {NetPosition.ExchangeName(i.ExchangeId), i.Symbol, i.Series, i.InstrumentName, i.Expiry, i.Strike, i.OptionType, CStr(i.LotSize),
                    TradeOrder.Num(i.LastPrice), TradeOrder.Num(ldecRate * 100D), TradeOrder.Num(i.LotSize * i.LastPrice * ldecRate), CStr(i.Token)}).ToList()
            Return ListLayout.Build({"Exch", "Symbol", "Series", "Inst Type", "Expiry Dt", "Strike Price", "Option Type", "Lot", "LTP", "Margin %", "Margin Per Lot", "Token"},
                {"SLA", "SLA", "SLA", "SLA", "SLA", "SRN", "SLA", "SRN", "SRN", "SRN", "SRN", "HLN"}, lobjRows)
        End SyncLock
    End Function
End Class
