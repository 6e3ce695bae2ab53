' Stand-in trading server: the net position servlets (frmListNetPosition, frmListNetPosition_TradeWise):
' positions listed from the trades, square off and partial square off at market.
''' <summary>
''' ListNetPosition lists one row per account, instrument and intraday/delivery, ListTradeNetPosition
''' one per trade with the position up to it, both in the net position record's fields by
''' caption. SquareOff / PartialSquareOff place market orders against the posted rows
''' (OEDestination&lt;n&gt;, OEToken&lt;n&gt;, OEMarket&lt;n&gt;, OEUSID&lt;n&gt;, INTRADELV&lt;n&gt;, OEQTY&lt;n&gt;).
''' </summary>
Public NotInheritable Class BookServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register("ListNetPosition", Function(r) ListPositions(r, False))
        pobjRegistry.Register("ListTradeNetPosition", Function(r) ListPositions(r, True))
        pobjRegistry.Register("SquareOff", AddressOf SquareOff)
        pobjRegistry.Register("PartialSquareOff", AddressOf SquareOff)
    End Sub

    Public Shared Function ListPositions(ByVal r As ServletRequest, ByVal pblnTradeWise As Boolean) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Dim lobjRows As List(Of String()) = lobjBook.Positions(pblnTradeWise).Where(Function(p) lobjBook.IsVisibleTo(p.Account, lobjSession.User) AndAlso
                OrderServlets.Fits(r("exchange"), CStr(p.Instrument.ExchangeId)) AndAlso OrderServlets.Fits(r("market"), CStr(p.Instrument.MarketId)) AndAlso
                OrderServlets.Fits(r("token"), CStr(p.Instrument.Token)) AndAlso OrderServlets.Fits(r("symbol"), p.Instrument.Symbol) AndAlso
                OrderServlets.Fits(r("series"), p.Instrument.Series) AndAlso OrderServlets.Fits(r("instrumenttype"), p.Instrument.InstrumentName) AndAlso
                OrderServlets.Fits(r("optiontype"), p.Instrument.OptionType) AndAlso OrderServlets.Fits(r("userId"), CStr(p.Account.UserId)) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("UserBean", "f_BackOfficeId", "USBackOfficeId")), p.Account("BackOfficeId"))).Select(Function(p) p.ToRecord(NetPosition.CODE)).ToList()
            Return ListLayout.FromRecords(NetPosition.Columns, NetPosition.ColumnTypes, lobjRows)
        End SyncLock
    End Function

    ''' <summary>
    ''' For each posted row: the position of that user in that instrument is closed (or reduced by
    ''' OEQTY&lt;n&gt;) with a market order placed by the logged-in user.
    ''' </summary>
    Public Shared Function SquareOff(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        Dim lobjDone As New List(Of String)
        Dim lobjRefused As New List(Of String)
        SyncLock r.Store.SyncRoot
            For Each lstrName As String In r.Values.Keys.Where(Function(k) k.StartsWith("OEToken", StringComparison.OrdinalIgnoreCase) AndAlso k.Length > 7).ToList()
                Dim lstrRow As String = lstrName.Substring(7)
                Dim lstrKey As String = r(lstrName).Trim() & "^" & r("OEDestination" & lstrRow).Trim() & "^" & r("OEMarket" & lstrRow).Trim()
                Dim lblnDelivery As Boolean = r("INTRADELV" & lstrRow).Trim().ToUpperInvariant().StartsWith("D")
                Dim lobjPosition As NetPosition = lobjBook.Positions(False).FirstOrDefault(Function(p) p.Instrument.Key = lstrKey AndAlso CStr(p.Account.UserId) = r("OEUSID" & lstrRow).Trim() AndAlso p.Delivery = lblnDelivery)
                If lobjPosition Is Nothing OrElse Not lobjBook.IsVisibleTo(lobjPosition.Account, lobjSession.User) Then
                    lobjRefused.Add(lstrKey & ": no position")
                    Continue For
                End If
                Dim llngQuantity As Long = Math.Abs(lobjPosition.NetQuantity)
                Dim llngWanted As Long
                If Long.TryParse(r("OEQTY" & lstrRow).Trim(), llngWanted) Then
                    If llngWanted <= 0 OrElse llngWanted > llngQuantity Then
                        lobjRefused.Add(lobjPosition.Instrument.Symbol & ": quantity should be between 1 and " & llngQuantity)
                        Continue For
                    End If
                    llngQuantity = llngWanted
                End If
                If llngQuantity = 0 Then
                    lobjRefused.Add(lobjPosition.Instrument.Symbol & ": position already square")
                    Continue For
                End If
                Dim lobjOrder As New TradeOrder
                lobjOrder.PlacedBy = lobjSession.User
                lobjOrder.Account = lobjPosition.Account
                lobjOrder.Instrument = lobjPosition.Instrument
                lobjOrder.BuySell = If(lobjPosition.NetQuantity > 0, TradeOrder.SELL, TradeOrder.BUY)
                lobjOrder.Quantity = llngQuantity
                lobjOrder.Delivery = lblnDelivery
                lobjBook.Place(lobjOrder)
                lobjDone.Add(lobjOrder.ExchangeOrderNumber)
            Next
        End SyncLock
        If lobjDone.Count = 0 Then Return "1|Nothing squared off" & If(lobjRefused.Count > 0, ": " & String.Join(", ", lobjRefused), "") & "|0"
        Return "0|Square off order(s) " & String.Join(", ", lobjDone) & " placed" & If(lobjRefused.Count > 0, "; " & String.Join(", ", lobjRefused), "") & "|" & lobjDone.Count
    End Function
End Class
