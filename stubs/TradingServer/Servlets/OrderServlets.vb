' Stand-in trading server: the order entry and order book servlets (OrderEntry.CashOrderEntry /
' DerivativesOrderEntry, frmListOrders).
''' <summary>
''' AddOrder / AddSOROrder / EditOrder take the OrderBean names the order entry posts; DeleteOrder
''' takes OEID (a comma list, or OEID0..n); ListOrders / ListTrades answer in
''' the list layout with the order and trade record fields the order book maps by caption;
''' ManageUnSentOrders and CancelUnsentOrders have nothing to hold back (orders go to the book
''' at once); PreEditOrder gives the names and values of one order; UploadBulkOrders (release)
''' reports the posted orders as not suspended.
''' </summary>
Public NotInheritable Class OrderServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_ADD_ORDER", "AddOrder"), AddressOf AddOrder)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_ADD_SOR_ORDER", "AddSOROrder"), AddressOf AddOrder)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_EDIT_ORDER", "EditOrder"), AddressOf EditOrder)
        pobjRegistry.Register(ServerNames.Get("Orders", "SERVLET_NAME_DELETE_ORDER", "DeleteOrder"), AddressOf DeleteOrder)
        pobjRegistry.Register(ServerNames.Get("Orders", "SERVLET_NAME_PRE_EDIT_ORDER", "PreEditOrder"), AddressOf PreEditOrder)
        pobjRegistry.Register(ServerNames.Get("Orders", "SERVLET_NAME_DELETE_UNSENTORDER", "CancelUnsentOrders"), AddressOf UnsentOrders)
        pobjRegistry.Register("ManageUnSentOrders", AddressOf UnsentOrders)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_LIST_ORDER", "ListOrders"), AddressOf ListOrders)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_LIST_TRADE", "ListTrades"), AddressOf ListTrades)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_UPLOAD_BULK_ORDERS", "UploadBulkOrders"), AddressOf ReleaseOrders)
    End Sub

    Private Shared Function N(ByVal pstrMember As String, ByVal pstrDefault As String) As String
        Return ServerNames.Get("OrderBean", pstrMember, pstrDefault)
    End Function

    Private Shared Function ParseDecimal(ByVal pstrValue As String, ByRef pdecValue As Decimal) As Boolean
        pdecValue = 0
        If pstrValue.Trim().Length = 0 Then Return True
        Return Decimal.TryParse(pstrValue.Trim(), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, pdecValue)
    End Function

    Private Shared Function ParseLong(ByVal pstrValue As String, ByRef plngValue As Long) As Boolean
        plngValue = 0
        If pstrValue.Trim().Length = 0 Then Return True
        Dim ldecValue As Decimal
        If Not Decimal.TryParse(pstrValue.Trim(), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, ldecValue) OrElse ldecValue <> Math.Floor(ldecValue) Then Return False
        plngValue = CLng(ldecValue)
        Return True
    End Function

    ''' <summary>The instrument the order names: the exchange's own token for cash, else OEToken; by symbol, series / instrument, expiry, strike and option type when no token fits.</summary>
    Private Shared Function FindInstrument(ByVal r As ServletRequest, ByVal pstrExchange As String, ByVal pstrMarket As String) As Instrument
        Dim lobjTokens As New List(Of String)
        If pstrMarket = "1" AndAlso pstrExchange = "2" Then lobjTokens.Add(r(N("f_NseToken", "OENSEToken")))
        If pstrMarket = "1" AndAlso pstrExchange = "1" Then lobjTokens.Add(r(N("f_BseToken", "OEBSEToken")))
        lobjTokens.Add(r(N("f_Token", "OEToken")))
        For Each lstrToken As String In lobjTokens
            Dim lobjInstrument As Instrument = r.Store.FindInstrument(lstrToken.Trim() & "^" & pstrExchange & "^" & pstrMarket)
            If lobjInstrument IsNot Nothing Then Return lobjInstrument
        Next
        Dim lstrSymbol As String = r(N("f_Symbol", "OESymbol")).Trim()
        Dim lstrSeries As String = r(N("f_Series", "OESeries")).Trim()
        Return r.Store.Instruments.Values.FirstOrDefault(Function(i) CStr(i.ExchangeId) = pstrExchange AndAlso CStr(i.MarketId) = pstrMarket AndAlso
            String.Equals(i.Symbol, lstrSymbol, StringComparison.OrdinalIgnoreCase) AndAlso lstrSymbol.Length > 0 AndAlso
            (lstrSeries.Length = 0 OrElse String.Equals(i.Series, lstrSeries, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(i.InstrumentName, lstrSeries, StringComparison.OrdinalIgnoreCase)) AndAlso
            Fits(r(N("f_InstrumentType", "OEInstrumentType")), i.InstrumentName) AndAlso Fits(r(N("f_ExpiryDate", "OEExpiryDate")), i.Expiry) AndAlso
            Fits(r(N("f_StrikePrice", "OEStrikePrice")), i.Strike) AndAlso Fits(r(N("f_OptionType", "OEOptionType")), i.OptionType))
    End Function

    ''' <summary>Checks quantity, disclosed quantity, price and trigger against the instrument; "" when they pass.</summary>
    Private Shared Function CheckPrices(ByVal pobjInstrument As Instrument, ByVal pintBuySell As Integer, ByVal plngQuantity As Long, ByVal plngDisclosed As Long, ByVal pdecPrice As Decimal, ByVal pdecTrigger As Decimal) As String
        If plngQuantity <= 0 Then Return "Quantity should be greater than zero"
        If plngQuantity Mod pobjInstrument.LotSize <> 0 Then Return "Quantity should be in multiples of the lot size " & pobjInstrument.LotSize
        If plngDisclosed < 0 OrElse plngDisclosed > plngQuantity Then Return "Disclosed quantity should not exceed the quantity"
        If pdecPrice < 0 OrElse pdecTrigger < 0 Then Return "Price should not be negative"
        For Each ldecPrice As Decimal In New Decimal() {pdecPrice, pdecTrigger}
            If ldecPrice = 0 Then Continue For
            If ldecPrice > pobjInstrument.UpperCircuit OrElse ldecPrice < pobjInstrument.LowerCircuit Then
                Return "Price " & TradeOrder.Num(ldecPrice) & " is outside the circuit range " & TradeOrder.Num(pobjInstrument.LowerCircuit) & " - " & TradeOrder.Num(pobjInstrument.UpperCircuit)
            End If
            If pobjInstrument.TickSize > 0 AndAlso ldecPrice Mod pobjInstrument.TickSize <> 0 Then Return "Price should be in multiples of the tick size " & TradeOrder.Num(pobjInstrument.TickSize)
        Next
        If pdecTrigger > 0 AndAlso pdecPrice > 0 Then
            If pintBuySell = TradeOrder.BUY AndAlso pdecTrigger > pdecPrice Then Return "Trigger price should not be above the limit price for a buy order"
            If pintBuySell = TradeOrder.SELL AndAlso pdecTrigger < pdecPrice Then Return "Trigger price should not be below the limit price for a sell order"
        End If
        Return ""
    End Function

    ''' <summary>The account an order is for: the user (own or pro order, "BROKER") or a client under the user.</summary>
    Private Shared Function FindAccount(ByVal r As ServletRequest, ByVal pobjBook As OrderBook, ByVal pobjUser As TraderUser, ByRef pblnPro As Boolean, ByRef pstrError As String) As TraderUser
        Dim lstrBackOfficeId As String = r(ServerNames.Get("UserBean", "f_BackOfficeId", "USBackOfficeId")).Trim()
        pblnPro = String.Equals(lstrBackOfficeId, "BROKER", StringComparison.OrdinalIgnoreCase)
        If pblnPro Then
            If pobjUser("ProOrders").ToUpperInvariant() <> "Y" Then pstrError = "Pro orders are not allowed for " & pobjUser.LoginId
            Return pobjUser
        End If
        If lstrBackOfficeId.Length = 0 Then Return pobjUser
        Dim lobjAccount As TraderUser = r.Store.Users.FirstOrDefault(Function(u) String.Equals(u("BackOfficeId"), lstrBackOfficeId, StringComparison.OrdinalIgnoreCase))
        If lobjAccount Is Nothing Then
            pstrError = "Client " & lstrBackOfficeId & " does not exist"
        ElseIf Not pobjBook.IsVisibleTo(lobjAccount, pobjUser) Then
            pstrError = "Client " & lstrBackOfficeId & " is not mapped to " & pobjUser.LoginId
        ElseIf lobjAccount("Status").ToUpperInvariant() <> "A" Then
            pstrError = "Client " & lstrBackOfficeId & " is disabled"
        End If
        Return lobjAccount
    End Function

    Public Shared Function AddOrder(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrExchange As String = r(N("f_Destination", "OEDestination")).Trim()
        Dim lstrMarket As String = r(N("f_Market", "OEMarket")).Trim()
        Dim lintBuySell As Integer
        Integer.TryParse(r(N("f_BuySellIndicator", "OEBuySellIndicator")).Trim(), lintBuySell)
        If lintBuySell <> TradeOrder.BUY AndAlso lintBuySell <> TradeOrder.SELL Then Return "1|Buy/Sell indicator is missing|0"
        Dim llngQuantity, llngDisclosed As Long
        Dim ldecPrice, ldecTrigger As Decimal
        If Not ParseLong(r(N("f_Volume", "OEVolume")), llngQuantity) OrElse Not ParseLong(r(N("f_DisclosedVolume", "OEDisclosedVolume")), llngDisclosed) Then Return "1|Quantity should be a whole number|0"
        If Not ParseDecimal(r(N("f_Price", "OEPrice")), ldecPrice) OrElse Not ParseDecimal(r(N("f_TriggerPrice", "OETriggerPrice")), ldecTrigger) Then Return "1|Price should be a number|0"

        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjInstrument As Instrument = FindInstrument(r, lstrExchange, lstrMarket)
            If lobjInstrument Is Nothing Then Return "1|Instrument not found on exchange " & lstrExchange & " market " & lstrMarket & "|0"
            Dim lblnPro As Boolean
            Dim lstrError As String = ""
            Dim lobjAccount As TraderUser = FindAccount(r, lobjBook, lobjSession.User, lblnPro, lstrError)
            If lstrError.Length > 0 Then Return "1|" & lstrError & "|0"
            Dim lstrPair As String = lobjInstrument.ExchangeId & "^" & lobjInstrument.MarketId
            If Not lobjAccount.Exchanges.Contains(lstrPair) OrElse Not lobjSession.User.Exchanges.Contains(lstrPair) Then
                Return "1|" & NetPosition.ExchangeName(lobjInstrument.ExchangeId) & " market " & lobjInstrument.MarketId & " is not enabled for " & lobjAccount.LoginId & "|0"
            End If
            lstrError = CheckPrices(lobjInstrument, lintBuySell, llngQuantity, llngDisclosed, ldecPrice, ldecTrigger)
            If lstrError.Length > 0 Then Return "1|" & lstrError & "|0"

            Dim lobjOrder As New TradeOrder
            lobjOrder.PlacedBy = lobjSession.User
            lobjOrder.Account = lobjAccount
            lobjOrder.ProOrder = lblnPro
            lobjOrder.Instrument = lobjInstrument
            lobjOrder.BuySell = lintBuySell
            lobjOrder.Quantity = llngQuantity
            lobjOrder.DisclosedQuantity = llngDisclosed
            lobjOrder.Price = ldecPrice
            lobjOrder.TriggerPrice = ldecTrigger
            Dim lstrIOC As String = r(ServerNames.Get("OrderConstants", "PARAMORDERIOC", "IOC")).Trim().ToUpperInvariant()
            lobjOrder.ImmediateOrCancel = lstrIOC = "1" OrElse lstrIOC = "Y" OrElse lstrIOC = "IOC" OrElse lstrIOC = "TRUE"
            lobjOrder.Delivery = r(N("f_Field3", "OEFiled3")).Trim().ToUpperInvariant() = "Y"
            If r(N("f_BookType", "OEBookType")).Trim().Length > 0 Then lobjOrder.BookType = r(N("f_BookType", "OEBookType")).Trim()
            lobjOrder.Segment = r(N("f_Segment", "OESegment")).Trim()
            lobjOrder.Group = r(N("f_Group", "OEGroup")).Trim()
            lobjBook.Place(lobjOrder)
            Return "0|Order " & lobjOrder.ExchangeOrderNumber & " " & lobjOrder.StatusText & "|" & lobjOrder.Id
        End SyncLock
    End Function

    ''' <summary>The posted order ids: OEID as a comma list, and OEID0, OEID1 ... (cancel all).</summary>
    Private Shared Function PostedIds(ByVal r As ServletRequest) As List(Of Long)
        Dim lstrIdName As String = ServerNames.Get("Orders", "OE_ID", "OEID")
        Dim lobjIds As New List(Of Long)
        For Each lobjPair As KeyValuePair(Of String, String) In r.Values
            Dim lstrSuffix As String = If(lobjPair.Key.StartsWith(lstrIdName, StringComparison.OrdinalIgnoreCase), lobjPair.Key.Substring(lstrIdName.Length), Nothing)
            If lstrSuffix Is Nothing OrElse Not lstrSuffix.All(Function(c) Char.IsDigit(c)) Then Continue For
            For Each lstrId As String In lobjPair.Value.Split(New Char() {","c, "^"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim llngId As Long
                If Long.TryParse(lstrId.Trim(), llngId) Then lobjIds.Add(llngId)
            Next
        Next
        Return lobjIds
    End Function

    ''' <summary>Modifies quantity, price, trigger and disclosed quantity of an open order of the user.</summary>
    Public Shared Function EditOrder(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim llngId As Long
        If Not Long.TryParse(r(N("f_Id", "OEID")).Trim(), llngId) Then Return "1|Order id is missing|0"
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjOrder As TradeOrder = lobjBook.FindOrder(llngId)
            If lobjOrder Is Nothing OrElse Not lobjBook.IsVisibleTo(lobjOrder.Account, lobjSession.User) Then Return "1|Order " & llngId & " not found|0"
            If lobjOrder.Status <> TradeOrder.STATUS_OPEN Then Return "1|Order " & lobjOrder.ExchangeOrderNumber & " is " & lobjOrder.StatusText & " and cannot be modified|0"
            Dim llngQuantity, llngDisclosed As Long
            Dim ldecPrice, ldecTrigger As Decimal
            If Not ParseLong(r(N("f_Volume", "OEVolume")), llngQuantity) OrElse Not ParseLong(r(N("f_DisclosedVolume", "OEDisclosedVolume")), llngDisclosed) Then Return "1|Quantity should be a whole number|0"
            If Not ParseDecimal(r(N("f_Price", "OEPrice")), ldecPrice) OrElse Not ParseDecimal(r(N("f_TriggerPrice", "OETriggerPrice")), ldecTrigger) Then Return "1|Price should be a number|0"
            Dim lstrError As String = CheckPrices(lobjOrder.Instrument, lobjOrder.BuySell, llngQuantity, llngDisclosed, ldecPrice, ldecTrigger)
            If lstrError.Length = 0 AndAlso llngQuantity <= lobjOrder.Quantity - lobjOrder.Pending Then lstrError = "Quantity should exceed the quantity already traded"
            If lstrError.Length > 0 Then Return "1|" & lstrError & "|0"
            lobjBook.Modify(lobjOrder, llngQuantity, ldecPrice, ldecTrigger, llngDisclosed)
            Return "0|Order " & lobjOrder.ExchangeOrderNumber & " modified|" & lobjOrder.Id
        End SyncLock
    End Function

    ''' <summary>Cancels the posted open orders the user may see; refuses when none could be cancelled.</summary>
    Public Shared Function DeleteOrder(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjIds As List(Of Long) = PostedIds(r)
        If lobjIds.Count = 0 Then Return "1|No order selected|0"
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        Dim lobjRefused As New List(Of String)
        Dim lintCancelled As Integer
        SyncLock r.Store.SyncRoot
            For Each llngId As Long In lobjIds
                Dim lobjOrder As TradeOrder = lobjBook.FindOrder(llngId)
                If lobjOrder Is Nothing OrElse Not lobjBook.IsVisibleTo(lobjOrder.Account, lobjSession.User) Then
                    lobjRefused.Add(llngId & " not found")
                ElseIf lobjOrder.Status <> TradeOrder.STATUS_OPEN Then
                    lobjRefused.Add(lobjOrder.ExchangeOrderNumber & " is " & lobjOrder.StatusText)
                Else
                    lobjBook.Cancel(lobjOrder, "Cancelled by " & lobjSession.User.LoginId)
                    lintCancelled += 1
                End If
            Next
        End SyncLock
        If lintCancelled = 0 Then Return "1|Order " & String.Join(", ", lobjRefused) & "|0"
        Return "0|" & lintCancelled & " order(s) cancelled" & If(lobjRefused.Count > 0, "; not cancelled: " & String.Join(", ", lobjRefused), "") & "|" & lintCancelled
    End Function

    ''' <summary>Names (record 2) and values (record 3) of one order, under the OrderBean names.</summary>
    Public Shared Function PreEditOrder(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjIds As List(Of Long) = PostedIds(r)
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjOrder As TradeOrder = If(lobjIds.Count = 0, Nothing, lobjBook.FindOrder(lobjIds(0)))
            If lobjOrder Is Nothing OrElse Not lobjBook.IsVisibleTo(lobjOrder.Account, lobjSession.User) Then Return "1|Order not found|0"
            Dim i As Instrument = lobjOrder.Instrument
            Dim lobjPairs As New List(Of KeyValuePair(Of String, String)) From {
                P(N("f_Id", "OEID"), CStr(lobjOrder.Id)), P(N("f_OrderNumber", "OEOrderNumber"), lobjOrder.ExchangeOrderNumber),
                P(N("f_TransactionCode", "OETransactionCode"), lobjOrder.TransactionCode), P(N("f_Token", "OEToken"), CStr(i.Token)),
                P(N("f_NseToken", "OENSEToken"), If(i.ExchangeId = 2, CStr(i.Token), "")), P(N("f_BseToken", "OEBSEToken"), If(i.ExchangeId = 1, CStr(i.Token), "")),
                P(N("f_Destination", "OEDestination"), CStr(i.ExchangeId)), P(N("f_Market", "OEMarket"), CStr(i.MarketId)),
                P(N("f_Symbol", "OESymbol"), i.Symbol), P(N("f_Series", "OESeries"), i.Series), P(N("f_InstrumentType", "OEInstrumentType"), i.InstrumentName),
                P(N("f_ExpiryDate", "OEExpiryDate"), i.Expiry), P(N("f_StrikePrice", "OEStrikePrice"), i.Strike), P(N("f_OptionType", "OEOptionType"), i.OptionType),
                P(N("f_Volume", "OEVolume"), CStr(lobjOrder.Quantity)), P(N("f_VolumeRemaining", "OEVolumeRemaining"), CStr(lobjOrder.Pending)),
                P(N("f_DisclosedVolume", "OEDisclosedVolume"), CStr(lobjOrder.DisclosedQuantity)), P(N("f_Price", "OEPrice"), TradeOrder.Num(lobjOrder.Price)),
                P(N("f_TriggerPrice", "OETriggerPrice"), TradeOrder.Num(lobjOrder.TriggerPrice)), P(N("f_BuySellIndicator", "OEBuySellIndicator"), CStr(lobjOrder.BuySell)),
                P(ServerNames.Get("UserBean", "f_BackOfficeId", "USBackOfficeId"), If(lobjOrder.ProOrder, "BROKER", lobjOrder.Account("BackOfficeId"))),
                P(N("f_Field3", "OEFiled3"), If(lobjOrder.Delivery, "Y", "N")), P(N("f_BookType", "OEBookType"), lobjOrder.BookType),
                P(N("f_Status", "OEStatus"), CStr(lobjOrder.Status)), P(N("f_Segment", "OESegment"), lobjOrder.Segment), P(N("f_Group", "OEGroup"), lobjOrder.Group)}
            Return "0|~1|~" & String.Join("|", lobjPairs.Select(Function(x) x.Key)) & "~" & String.Join("|", lobjPairs.Select(Function(x) ListLayout.Clean(x.Value)))
        End SyncLock
    End Function

    Private Shared Function P(ByVal pstrName As String, ByVal pstrValue As String) As KeyValuePair(Of String, String)
        Return New KeyValuePair(Of String, String)(pstrName, pstrValue)
    End Function

    ''' <summary>Orders go to the book at once, so there are never unsent ones: an empty list, or nothing to cancel.</summary>
    Public Shared Function UnsentOrders(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        If r("whattodo").Trim().ToLowerInvariant() = "listunsent" Then
            Return ListLayout.FromRecords(TradeOrder.Columns, TradeOrder.ColumnTypes, New List(Of String())(), TradeOrder.Totalled)
        End If
        Return "1|There are no unsent orders|0"
    End Function

    ''' <summary>
    ''' Release of suspended orders (bulkordermode=RELEASE, OEID list): the stand-in never suspends an
    ''' order, so each posted order is reported with the status it has.
    ''' </summary>
    Public Shared Function ReleaseOrders(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        If Not String.Equals(r(ServerNames.Get("OrderConstants", "PARAMBULKORDERMODE", "bulkordermode")).Trim(), ServerNames.Get("OrderConstants", "PARAMBULKORDERMODERELEASE", "RELEASE"), StringComparison.OrdinalIgnoreCase) Then
            Return "1|Bulk order upload is not served by the stand-in server|0"
        End If
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjOrders As List(Of TradeOrder) = PostedIds(r).Select(Function(i) lobjBook.FindOrder(i)).Where(Function(o) o IsNot Nothing AndAlso lobjBook.IsVisibleTo(o.Account, lobjSession.User)).ToList()
            If lobjOrders.Count = 0 Then Return "1|No suspended order selected|0"
            Return "1|Not suspended: " & String.Join(", ", lobjOrders.Select(Function(o) o.ExchangeOrderNumber & " is " & o.StatusText)) & "|0"
        End SyncLock
    End Function

    ''' <summary>True when a search value is blank (or "0"/"-1"/"ALL") or equals the record's value.</summary>
    Public Shared Function Fits(ByVal pstrWanted As String, ByVal pstrValue As String) As Boolean
        Dim lstrWanted As String = If(pstrWanted, "").Trim()
        If lstrWanted.Length = 0 OrElse lstrWanted = "0" OrElse lstrWanted = "-1" OrElse lstrWanted.ToUpperInvariant() = "ALL" Then Return True
        Return String.Equals(lstrWanted, If(pstrValue, "").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The search fields frmListOrders posts for orders and trades alike.</summary>
    Private Shared Function FitsSearch(ByVal r As ServletRequest, ByVal pobjOrder As TradeOrder) As Boolean
        Dim i As Instrument = pobjOrder.Instrument
        Return Fits(r("exchange"), CStr(i.ExchangeId)) AndAlso Fits(r("market"), CStr(i.MarketId)) AndAlso Fits(r("token"), CStr(i.Token)) AndAlso
            Fits(r("symbol"), i.Symbol) AndAlso Fits(r("series"), i.Series) AndAlso Fits(r("instrumenttype"), i.InstrumentName) AndAlso
            Fits(r("optiontype"), i.OptionType) AndAlso Fits(r("expirydate"), i.Expiry) AndAlso Fits(r("buysellindicator"), CStr(pobjOrder.BuySell)) AndAlso
            Fits(r("account"), pobjOrder.Account("BackOfficeId")) AndAlso Fits(r("user"), CStr(pobjOrder.Account.UserId)) AndAlso
            Fits(r("ordernumber"), pobjOrder.ExchangeOrderNumber)
    End Function

    ''' <summary>The user's orders (and those of the clients under the user) that fit the search, newest first.</summary>
    Public Shared Function ListOrders(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjRows As IEnumerable(Of String()) = lobjBook.Orders.Where(Function(o) lobjBook.IsVisibleTo(o.Account, lobjSession.User) AndAlso FitsSearch(r, o) AndAlso
                Fits(r(N("f_Status", "OEStatus")), CStr(o.Status)) AndAlso Fits(r(N("f_BookType", "OEBookType")), o.BookType)).Reverse().Select(Function(o) o.ToRecord(OrderBook.ORDER_CODE))
            Return ListLayout.FromRecords(TradeOrder.Columns, TradeOrder.ColumnTypes, lobjRows.ToList(), TradeOrder.Totalled)
        End SyncLock
    End Function

    ''' <summary>The trades of those orders that fit the search, newest first.</summary>
    Public Shared Function ListTrades(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjRows As IEnumerable(Of String()) = lobjBook.Trades.Where(Function(t) lobjBook.IsVisibleTo(t.Order.Account, lobjSession.User) AndAlso FitsSearch(r, t.Order) AndAlso
                Fits(r(ServerNames.Get("TradeBean", "f_BookType", "TRBookType")), t.Order.BookType)).Reverse().Select(Function(t) t.ToRecord(OrderBook.TRADE_CODE))
            Return ListLayout.FromRecords(TradeFill.Columns, TradeFill.ColumnTypes, lobjRows.ToList(), TradeFill.Totalled)
        End SyncLock
    End Function
End Class
