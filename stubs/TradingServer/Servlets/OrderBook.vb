' Stand-in trading server: the orders and trades of one server, matched against its moving prices.
''' <summary>
''' Orders are accepted after checks against the instrument and the user, filled at the last price
''' when they cross it (a market order at once, a limit or a triggered stop-loss when the price
''' reaches it; resting ones on later moves), modified or cancelled. Each change is pushed to the
''' interactive connections of the placing user and of the account as a "75" order record, each
''' fill as a "76" trade record, the account's "82" net position record, then the order's "75"
''' (now traded).
''' Everything is held in memory under Store.SyncRoot.
''' </summary>
Public Class OrderBook
    Public Const ORDER_CODE As String = "75"
    Public Const TRADE_CODE As String = "76"
    Public Const ENTRY_CONFIRMATION As String = "2073"
    Public Const MODIFICATION_CONFIRMATION As String = "2074"
    Public Const CANCELLATION_CONFIRMATION As String = "2075"

    Public ReadOnly Orders As New List(Of TradeOrder)
    Public ReadOnly Trades As New List(Of TradeFill)
    Private ReadOnly mobjHost As ServerHost
    Private mlngLastOrderId As Long
    Private mlngLastTradeNumber As Long
    Private Shared ReadOnly mobjBooks As New Runtime.CompilerServices.ConditionalWeakTable(Of ServerHost, OrderBook)

    Private Sub New(ByVal pobjHost As ServerHost)
        mobjHost = pobjHost
        AddHandler pobjHost.Feed.Moved, AddressOf OnMoved
    End Sub

    ''' <summary>The order book of a server (made on first use).</summary>
    Public Shared Function [Of](ByVal pobjHost As ServerHost) As OrderBook
        Return mobjBooks.GetValue(pobjHost, Function(h) New OrderBook(h))
    End Function

    ''' <summary>True when pobjViewer is the account itself or one of its parents (dealer, admin).</summary>
    Public Function IsVisibleTo(ByVal pobjAccount As TraderUser, ByVal pobjViewer As TraderUser) As Boolean
        Dim lobjUser As TraderUser = pobjAccount
        For lintDepth As Integer = 0 To 10
            If lobjUser Is Nothing Then Return False
            If lobjUser.UserId = pobjViewer.UserId Then Return True
            If lobjUser.ParentUserId = 0 OrElse lobjUser.ParentUserId = lobjUser.UserId Then Return False
            lobjUser = mobjHost.Store.Users.FirstOrDefault(Function(u) u.UserId = lobjUser.ParentUserId)
        Next
        Return False
    End Function

    Public Function FindOrder(ByVal plngId As Long) As TradeOrder
        Return Orders.FirstOrDefault(Function(o) o.Id = plngId)
    End Function

    ''' <summary>Numbers a checked order, books it and fills it when it crosses the price. Caller holds Store.SyncRoot.</summary>
    Public Sub Place(ByVal pobjOrder As TradeOrder)
        mlngLastOrderId += 1
        pobjOrder.Id = mlngLastOrderId
        pobjOrder.ExchangeOrderNumber = Date.Today.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & mlngLastOrderId.ToString("000000")
        pobjOrder.EntryTime = Date.Now
        pobjOrder.LastModified = pobjOrder.EntryTime
        pobjOrder.Pending = pobjOrder.Quantity
        pobjOrder.TransactionCode = ENTRY_CONFIRMATION
        Orders.Add(pobjOrder)
        Push(pobjOrder, ORDER_CODE, pobjOrder.ToRecord(ORDER_CODE))
        TryFill(pobjOrder)
        If pobjOrder.ImmediateOrCancel AndAlso pobjOrder.Status = TradeOrder.STATUS_OPEN Then Cancel(pobjOrder, "IOC order not matched at once")
    End Sub

    ''' <summary>Changes quantity and prices of an open order and fills it if it now crosses.</summary>
    Public Sub Modify(ByVal pobjOrder As TradeOrder, ByVal plngQuantity As Long, ByVal pdecPrice As Decimal, ByVal pdecTrigger As Decimal, ByVal plngDisclosed As Long)
        Dim llngTraded As Long = pobjOrder.Quantity - pobjOrder.Pending
        pobjOrder.Quantity = plngQuantity
        pobjOrder.Pending = plngQuantity - llngTraded
        pobjOrder.Price = pdecPrice
        pobjOrder.TriggerPrice = pdecTrigger
        pobjOrder.DisclosedQuantity = plngDisclosed
        pobjOrder.LastModified = Date.Now
        pobjOrder.TransactionCode = MODIFICATION_CONFIRMATION
        Push(pobjOrder, ORDER_CODE, pobjOrder.ToRecord(ORDER_CODE))
        TryFill(pobjOrder)
    End Sub

    Public Sub Cancel(ByVal pobjOrder As TradeOrder, ByVal pstrReason As String)
        pobjOrder.Status = TradeOrder.STATUS_CANCELLED
        pobjOrder.Pending = 0
        pobjOrder.Reason = pstrReason
        pobjOrder.LastModified = Date.Now
        pobjOrder.TransactionCode = CANCELLATION_CONFIRMATION
        Push(pobjOrder, ORDER_CODE, pobjOrder.ToRecord(ORDER_CODE))
    End Sub

    ''' <summary>Resting orders of the instruments that moved are checked against their new price.</summary>
    Private Sub OnMoved(ByVal pobjMoved As List(Of Instrument))
        Dim lobjMoved As New HashSet(Of Instrument)(pobjMoved)
        For Each lobjOrder As TradeOrder In Orders.Where(Function(o) o.Status = TradeOrder.STATUS_OPEN AndAlso lobjMoved.Contains(o.Instrument)).ToList()
            TryFill(lobjOrder)
        Next
    End Sub

    ''' <summary>
    ''' True when the order may trade at the last price: a stop-loss only once the price has
    ''' reached its trigger; then a market order always, a buy limit at or above the price, a sell
    ''' limit at or below it.
    ''' </summary>
    Public Shared Function Crosses(ByVal pobjOrder As TradeOrder, ByVal pdecLast As Decimal) As Boolean
        Dim lblnBuy As Boolean = pobjOrder.BuySell = TradeOrder.BUY
        If pobjOrder.TriggerPrice > 0 Then
            If lblnBuy AndAlso pdecLast < pobjOrder.TriggerPrice Then Return False
            If Not lblnBuy AndAlso pdecLast > pobjOrder.TriggerPrice Then Return False
        End If
        If pobjOrder.Price = 0 Then Return True
        Return If(lblnBuy, pobjOrder.Price >= pdecLast, pobjOrder.Price <= pdecLast)
    End Function

    Private Sub TryFill(ByVal pobjOrder As TradeOrder)
        If pobjOrder.Status <> TradeOrder.STATUS_OPEN OrElse pobjOrder.Pending <= 0 Then Exit Sub
        Dim ldecLast As Decimal = pobjOrder.Instrument.LastPrice
        If Not Crosses(pobjOrder, ldecLast) Then Exit Sub
        mlngLastTradeNumber += 1
        Dim lobjTrade As New TradeFill
        lobjTrade.Number = mlngLastTradeNumber
        lobjTrade.Order = pobjOrder
        lobjTrade.Quantity = pobjOrder.Pending
        lobjTrade.Price = ldecLast
        lobjTrade.Time = Date.Now
        Trades.Add(lobjTrade)
        pobjOrder.TradedValue += lobjTrade.Quantity * lobjTrade.Price
        pobjOrder.Pending = 0
        pobjOrder.Status = TradeOrder.STATUS_TRADED
        pobjOrder.LastModified = lobjTrade.Time
        Push(pobjOrder, TRADE_CODE, lobjTrade.ToRecord(TRADE_CODE))
        Dim lobjPosition As NetPosition = Positions(False).FirstOrDefault(Function(p) p.Account Is pobjOrder.Account AndAlso p.Instrument Is pobjOrder.Instrument AndAlso p.Delivery = pobjOrder.Delivery)
        If lobjPosition IsNot Nothing Then Push(pobjOrder, NetPosition.CODE, lobjPosition.ToRecord(NetPosition.CODE))
        Push(pobjOrder, ORDER_CODE, pobjOrder.ToRecord(ORDER_CODE))
    End Sub

    ''' <summary>
    ''' Net positions from the trades: one per account, instrument and intraday/delivery; with
    ''' pblnTradeWise one per trade, carrying the position of its instrument up to that trade.
    ''' </summary>
    Public Function Positions(ByVal pblnTradeWise As Boolean) As List(Of NetPosition)
        Dim lobjPositions As New List(Of NetPosition)
        Dim lobjRunning As New Dictionary(Of String, NetPosition)
        For Each lobjTrade As TradeFill In Trades
            Dim lobjOrder As TradeOrder = lobjTrade.Order
            Dim lstrKey As String = lobjOrder.Account.UserId & "|" & lobjOrder.Instrument.Key & "|" & lobjOrder.Delivery
            Dim lobjPosition As NetPosition = Nothing
            If Not lobjRunning.TryGetValue(lstrKey, lobjPosition) Then
                lobjPosition = New NetPosition
                lobjPosition.Account = lobjOrder.Account
                lobjPosition.Instrument = lobjOrder.Instrument
                lobjPosition.Delivery = lobjOrder.Delivery
                lobjRunning(lstrKey) = lobjPosition
                If Not pblnTradeWise Then lobjPositions.Add(lobjPosition)
            End If
            lobjPosition.Dealer = lobjOrder.PlacedBy
            lobjPosition.Add(lobjTrade)
            If pblnTradeWise Then
                Dim lobjCopy As NetPosition = DirectCast(lobjPosition.MemberwiseCloneOf(), NetPosition)
                lobjPositions.Add(lobjCopy)
            End If
        Next
        Return lobjPositions
    End Function

    ''' <summary>Sends a record to the interactive connections of the placing user and of the account.</summary>
    Private Sub Push(ByVal pobjOrder As TradeOrder, ByVal pstrCode As String, ByVal pstrFields() As String)
        Dim lstrLine As String = String.Join("|", pstrFields.Select(Function(v) ListLayout.Clean(v)))
        Dim lobjSent As New HashSet(Of ClientConnection)
        For Each lstrUserId As String In New String() {CStr(pobjOrder.PlacedBy.UserId), CStr(pobjOrder.Account.UserId)}
            For Each lobjConnection As ClientConnection In mobjHost.Sockets.InteractiveTargetsOf(lstrUserId)
                If lobjSent.Add(lobjConnection) Then lobjConnection.SendLine(lstrLine)
            Next
        Next
    End Sub
End Class
