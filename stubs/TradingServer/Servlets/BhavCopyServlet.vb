' Stand-in trading server: the bhav copy (frmBhavCopy), the day's prices of each instrument as the
' price walk made them.
''' <summary>
''' Open, high, low, close (the last price), previous close, volume and traded value of the
''' instruments of the posted exchange and market that fit the posted symbol, series, instrument
''' and option type.
''' </summary>
Public NotInheritable Class BhavCopyServlet
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Shared ReadOnly mstrNames() As String = {"Symbol", "Series", "Inst Type", "Expiry Dt", "Strike", "Opt Type", "Open", "High", "Low", "Close", "Prev Close", "Volume", "Value", "Token"}
    Private Shared ReadOnly mstrTypes() As String = {"SLA", "SLA", "SLA", "SLA", "SRN", "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "HLN"}

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_LIST_BHAVCOPY", "ListBhavCopy"), AddressOf ListBhavCopy)
    End Sub

    Public Shared Function ListBhavCopy(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        SyncLock r.Store.SyncRoot
            Dim lobjRows As List(Of String()) = r.Store.Instruments.Values.Where(Function(i) _
                OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMEXCHANGE", "exchange")), CStr(i.ExchangeId)) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMMARKET", "market")), CStr(i.MarketId)) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMSYMBOL", "symbol")), i.Symbol) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMSERIES", "series")), i.Series) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMINSTRUMENTTYPE", "instrumenttype")), i.InstrumentName) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMOPTIONTYPE", "optiontype")), i.OptionType)).
                OrderBy(Function(i) i.Symbol).Select(Function(i) New String() {
                    i.Symbol, i.Series, i.InstrumentName, i.Expiry, i.Strike, i.OptionType, TradeOrder.Num(i.OpenPrice), TradeOrder.Num(i.HighPrice),
                    TradeOrder.Num(i.LowPrice), TradeOrder.Num(i.LastPrice), TradeOrder.Num(i.ClosePrice), CStr(i.Volume), TradeOrder.Num(i.TradedValue),
                    CStr(i.Token)}).ToList()
            If lobjRows.Count = 0 Then Return "1|No bhav copy for the given search|0"
            Return ListLayout.Build(mstrNames, mstrTypes, lobjRows)
        End SyncLock
    End Function
End Class
