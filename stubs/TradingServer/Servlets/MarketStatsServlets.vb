' Stand-in trading server: the market statistics servlets (frmListTopGainers / TopLosers /
' MostActiveByValue / MostActiveByVolume, frmListMarketByMovement, frmIndices), worked out from the
' live prices.
''' <summary>
''' Top gainers and losers by % change from the close, most active by traded value or volume, for
''' the posted exchange and market (TOP = how many, blank or "All" = all); the market movement of
''' one instrument in quarter-hours of its day's trades; the indices of one source.
''' </summary>
Public NotInheritable Class MarketStatsServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Const QUARTER_MINUTES As Integer = 15
    ''' <summary>
    ''' Columns of the statistics lists; Token, Exch (exchange name) and Segment (segment name) are
    ''' what the key maps read, and the screens turn the names into ids (UtilityEMS).
    ''' </summary>
    Private Shared ReadOnly mstrStatNames() As String = {"Symbol", "Series", "Inst Type", "Expiry Dt", "LTP", "Change", "% Change", "Volume", "Value", "Open", "High", "Low", "Close", "Token", "Exch", "Segment"}
    Private Shared ReadOnly mstrStatTypes() As String = {"SLA", "SLA", "SLA", "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "HLN", "HLN", "HLN"}

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("TopGainerBean", "SERVLET_NAME_LIST_TOP_GAINERS", "ListTopGainers"),
            Function(r) Statistics(r, Function(i) i.ClosePrice <> 0 AndAlso i.LastPrice > i.ClosePrice, Function(i) -PercentChange(i)))
        pobjRegistry.Register(ServerNames.Get("TopLoserBean", "SERVLET_NAME_LIST_TOP_LOSERS", "ListTopLosers"),
            Function(r) Statistics(r, Function(i) i.ClosePrice <> 0 AndAlso i.LastPrice < i.ClosePrice, Function(i) PercentChange(i)))
        pobjRegistry.Register(ServerNames.Get("MostActiveByValueBean", "SERVLET_NAME_LIST_MOSTACTIVE_BY_VALUE", "ListMostActiveByValue"),
            Function(r) Statistics(r, Function(i) i.Volume > 0, Function(i) -i.TradedValue))
        pobjRegistry.Register(ServerNames.Get("MostActiveByVolumeBean", "SERVLET_NAME_LIST_MOSTACTIVE_BY_VOLUME", "ListMostActiveByVolume"),
            Function(r) Statistics(r, Function(i) i.Volume > 0, Function(i) -CDec(i.Volume)))
        pobjRegistry.Register(ServerNames.Get("SecurityByQuarterBean", "SERVELET_NAME_LIST_SECURITY_BY_QUARTER", "ListSecurityByQuarter"), AddressOf MarketMovement)
        pobjRegistry.Register(ServerNames.Get("MarketConstants", "URL_LIST_INDICES", "ListIndices"), AddressOf ListIndices)
    End Sub

    ''' <summary>The exchange id of an index source named by exchange ("NSE" -> 2), or the source itself.</summary>
    Private Shared Function ExchangeIdOf(ByVal pstrSource As String) As String
        For lintId As Integer = 1 To 7
            If String.Equals(NetPosition.ExchangeName(lintId), pstrSource, StringComparison.OrdinalIgnoreCase) Then Return CStr(lintId)
        Next
        Return pstrSource
    End Function

    Private Shared Function PercentChange(ByVal i As Instrument) As Decimal
        Return Math.Round((i.LastPrice - i.ClosePrice) * 100D / i.ClosePrice, 2)
    End Function

    Private Shared Function Statistics(ByVal r As ServletRequest, ByVal pobjWanted As Func(Of Instrument, Boolean), ByVal pobjOrder As Func(Of Instrument, Decimal)) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim lintTop As Integer
        If Not Integer.TryParse(r("TOP").Trim(), lintTop) OrElse lintTop <= 0 Then lintTop = Integer.MaxValue
        SyncLock r.Store.SyncRoot
            Dim lobjRows As List(Of String()) = r.Store.Instruments.Values.Where(Function(i) OrderServlets.Fits(r(ServerNames.Get("TopGainerBean", "f_ExId", "exchangeid")), CStr(i.ExchangeId)) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("TopGainerBean", "f_Market", "market")), CStr(i.MarketId)) AndAlso pobjWanted(i)).
                OrderBy(pobjOrder).Take(lintTop).Select(Function(i) New String() {
                    i.Symbol, i.Series, i.InstrumentName, i.Expiry, TradeOrder.Num(i.LastPrice), TradeOrder.Num(i.LastPrice - i.ClosePrice),
                    TradeOrder.Num(If(i.ClosePrice = 0, 0D, PercentChange(i))), CStr(i.Volume), TradeOrder.Num(i.TradedValue),
                    TradeOrder.Num(i.OpenPrice), TradeOrder.Num(i.HighPrice), TradeOrder.Num(i.LowPrice), TradeOrder.Num(i.ClosePrice),
                    CStr(i.Token), NetPosition.ExchangeName(i.ExchangeId), SegmentName(i)}).ToList()
            Return ListLayout.Build(mstrStatNames, mstrStatTypes, lobjRows)
        End SyncLock
    End Function

    ''' <summary>The segment of an instrument by the terminal's names: Equity, Futures, Options, or Comm Cash / Futures / Options.</summary>
    Private Shared Function SegmentName(ByVal i As Instrument) As String
        Dim lstrKind As String = If(i.InstrumentName, "").ToUpperInvariant()
        Dim lstrSegment As String = If(lstrKind.StartsWith("FUT"), "Futures", If(lstrKind.StartsWith("OPT"), "Options", ""))
        If i.MarketId = 3 Then Return "Comm " & If(lstrSegment = "", "Cash", lstrSegment)
        Return If(lstrSegment = "", "Equity", lstrSegment)
    End Function

    ''' <summary>Open, high, low, close and volume of each quarter-hour of the instrument's trades today.</summary>
    Public Shared Function MarketMovement(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrKey As String = r(ServerNames.Get("SecurityByQuarterBean", "f_Token", "token")).Trim() & "^" & r(ServerNames.Get("SecurityByQuarterBean", "f_ExId", "exchangeid")).Trim() & "^" & r(ServerNames.Get("SecurityByQuarterBean", "f_Market", "market")).Trim()
        SyncLock r.Store.SyncRoot
            Dim lobjInstrument As Instrument = r.Store.FindInstrument(lstrKey)
            If lobjInstrument Is Nothing Then Return "1|Instrument " & lstrKey & " not found|0"
            Dim lobjRows As New List(Of String())
            Dim llngVolumeBefore As Long = 0
            For Each lobjQuarter As IGrouping(Of Date, PriceTick) In lobjInstrument.Ticks.GroupBy(Function(t) t.Time.Date.AddMinutes(Math.Floor(t.Time.TimeOfDay.TotalMinutes / QUARTER_MINUTES) * QUARTER_MINUTES))
                Dim llngVolume As Long = lobjQuarter.Last().Volume
                lobjRows.Add(New String() {lobjQuarter.Key.ToString("HH:mm", Globalization.CultureInfo.InvariantCulture) & " - " & lobjQuarter.Key.AddMinutes(QUARTER_MINUTES).ToString("HH:mm", Globalization.CultureInfo.InvariantCulture),
                    lobjInstrument.Symbol, lobjInstrument.Series, TradeOrder.Num(lobjQuarter.First().Price), TradeOrder.Num(lobjQuarter.Max(Function(t) t.Price)),
                    TradeOrder.Num(lobjQuarter.Min(Function(t) t.Price)), TradeOrder.Num(lobjQuarter.Last().Price), TradeOrder.Num(lobjQuarter.Last().Price - lobjInstrument.ClosePrice),
                    CStr(llngVolume - llngVolumeBefore)})
                llngVolumeBefore = llngVolume
            Next
            Return ListLayout.Build({"Quarter", "Symbol", "Series", "Open", "High", "Low", "LTP", "Change", "Volume"}, {"SLA", "SLA", "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN"}, lobjRows)
        End SyncLock
    End Function

    ''' <summary>
    ''' The indices of the posted source (and segment): record 0 "0|rows", then names, types,
    ''' widths and one row per index with the "72" record's fields from Name on (frmIndices reads
    ''' the reply with a "~" before it).
    ''' </summary>
    Public Shared Function ListIndices(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        SyncLock r.Store.SyncRoot
            Dim lstrSource As String = r(ServerNames.Get("MarketConstants", "PARAMINDEXSOURCE", "indexsource"))
            Dim lobjIndices As List(Of MarketIndex) = r.Store.Indices.Where(Function(x) (OrderServlets.Fits(lstrSource, x.Source) OrElse OrderServlets.Fits(lstrSource, ExchangeIdOf(x.Source))) AndAlso
                OrderServlets.Fits(r(ServerNames.Get("MarketConstants", "PARAMINDEXSEGMENT", "indexsegment")), x.Segment)).ToList()
            If lobjIndices.Count = 0 Then Return "1|No indices for source " & lstrSource & "|0"
            Dim lobjRecords As New List(Of String)
            lobjRecords.Add("0|" & lobjIndices.Count)
            lobjRecords.Add("Name|Value|High|Low|Open|Close|Change|% Change|Year High|Year Low")
            lobjRecords.Add("SLA|SRN|SRN|SRN|SRN|SRN|SRN|SRN|SRN|SRN")
            lobjRecords.Add("120|80|80|80|80|80|70|70|80|80")
            For Each lobjIndex As MarketIndex In lobjIndices
                lobjRecords.Add(String.Join("|", BroadcastRecords.IndexUpdate(lobjIndex).Split("|"c).Skip(4)))
            Next
            Return String.Join("~", lobjRecords)
        End SyncLock
    End Function
End Class
