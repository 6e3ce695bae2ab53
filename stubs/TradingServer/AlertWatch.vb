' Stand-in trading server: the user alerts (AlertServlets) checked against the prices as they move.
''' <summary>
''' After every price move each stored alert is checked: a security alert against its instrument
''' (UAToken^UAEXID^UASegmentId, else its symbol), an index alert (UAIndexName, CINID) against its
''' index. Each price condition n (UADPriceType n, UADType n, UADValue n as frmUserAlerts posts
''' them: amounts and percentages times 100, volumes and circuits as typed) that becomes true pushes
''' a "73" record (0 code, 1 time, 2 the text naming the alert) to the interactive connections of
''' the alert's user; it fires again once it has been false and UAInterval minutes have passed.
''' The terminal posts the time of the save as UAValidUpto, so an alert holds through that day.
''' </summary>
Public Class AlertWatch
    Public Const ALERT_CODE As String = "73"
    Private Const TYPE_GREATER_EQUAL As Integer = 1
    Private Const TYPE_LESS_EQUAL As Integer = 2
    Private Const TYPE_EQUAL As Integer = 3
    ''' <summary>UserAlertDetailBean.PRICETYPE_*_VALUE, 1 to 14, by name.</summary>
    Private Shared ReadOnly mstrPriceTypes() As String = {"", "LTP", "LTP Change", "MBP Buy", "MBP Sell", "Trade Volume", "Trade Volume Value",
        "Lower Circuit", "Upper Circuit", "Index", "Index Change", "Arbitrage", "LTP Change %", "Index Change %", "Arbitrage %"}
    Private ReadOnly mobjHost As ServerHost
    ''' <summary>alert id/condition of the conditions true at the last check</summary>
    Private mobjMet As New HashSet(Of String)
    ''' <summary>alert id/condition -> when it was last pushed</summary>
    Private ReadOnly mobjPushed As New Dictionary(Of String, Date)

    Private Sub New(ByVal pobjHost As ServerHost)
        mobjHost = pobjHost
        AddHandler pobjHost.Feed.Moved, AddressOf OnMoved
    End Sub

    ''' <summary>Has the alerts of a server checked on each of its price moves.</summary>
    Public Shared Sub Watch(ByVal pobjHost As ServerHost)
        Dim lobjWatch As New AlertWatch(pobjHost)
    End Sub

    Private Shared Function Number(ByVal pstrValue As String) As Decimal
        Dim ldecValue As Decimal
        Decimal.TryParse(If(pstrValue, "").Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldecValue)
        Return ldecValue
    End Function

    Private Shared Function Text(ByVal pdecValue As Decimal) As String
        Return pdecValue.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Runs under Store.SyncRoot (PriceFeed.Moved).</summary>
    Private Sub OnMoved(ByVal pobjMoved As List(Of Instrument))
        Dim lobjMet As New HashSet(Of String)
        For Each lobjAlert As Dictionary(Of String, String) In AlertServlets.Stored(mobjHost.Store)
            Dim ldtmValidUpto As Date
            If Date.TryParseExact(AlertServlets.Value(lobjAlert, "UAValidUpto"), "dd-MM-yyyy HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ldtmValidUpto) AndAlso ldtmValidUpto.Date < Date.Today Then Continue For
            Dim lobjIndex As MarketIndex = Nothing
            Dim lobjInstrument As Instrument = Nothing
            Dim lstrName As String
            If AlertServlets.Value(lobjAlert, ServerNames.Get("UserAlertBean", "f_IndexName", "UAIndexName")).Trim().Length > 0 Then
                lobjIndex = FindIndex(lobjAlert)
                If lobjIndex Is Nothing Then Continue For
                lstrName = lobjIndex.Name
            Else
                lobjInstrument = FindInstrument(lobjAlert)
                If lobjInstrument Is Nothing Then Continue For
                lstrName = (lobjInstrument.Symbol & " " & lobjInstrument.Series & " " & lobjInstrument.InstrumentName & " " & NetPosition.ExchangeName(lobjInstrument.ExchangeId)).Replace("  ", " ")
            End If
            Dim lstrId As String = AlertServlets.Value(lobjAlert, AlertServlets.IdName())
            For Each lintCondition As Integer In lobjAlert.Keys.Select(Function(k) AlertServlets.DetailIndex(k)).Where(Function(i) i >= 0).Distinct()
                Dim lintPriceType As Integer = CInt(Number(AlertServlets.Value(lobjAlert, ServerNames.Get("UserAlertDetailBean", "f_PriceType", "UADPriceType") & lintCondition)))
                Dim lintType As Integer = CInt(Number(AlertServlets.Value(lobjAlert, ServerNames.Get("UserAlertDetailBean", "f_Type", "UADType") & lintCondition)))
                Dim ldecValue As Decimal = Number(AlertServlets.Value(lobjAlert, ServerNames.Get("UserAlertDetailBean", "f_Value", "UADValue") & lintCondition))
                If lintPriceType < 1 OrElse lintPriceType >= mstrPriceTypes.Length Then Continue For
                If lintPriceType <> 5 AndAlso lintPriceType <> 7 AndAlso lintPriceType <> 8 Then ldecValue /= 100D
                Dim ldecActual As Decimal
                If Not Actual(lintPriceType, lobjInstrument, lobjIndex, ldecActual) Then Continue For
                Dim lblnMet As Boolean
                Dim lstrCondition As String
                Select Case lintPriceType
                    Case 7
                        lblnMet = ldecActual <= lobjInstrument.LowerCircuit
                        lstrCondition = "LTP at Lower Circuit " & Text(lobjInstrument.LowerCircuit)
                    Case 8
                        lblnMet = ldecActual >= lobjInstrument.UpperCircuit
                        lstrCondition = "LTP at Upper Circuit " & Text(lobjInstrument.UpperCircuit)
                    Case Else
                        Select Case lintType
                            Case TYPE_GREATER_EQUAL : lblnMet = ldecActual >= ldecValue
                            Case TYPE_LESS_EQUAL : lblnMet = ldecActual <= ldecValue
                            Case TYPE_EQUAL : lblnMet = Math.Round(ldecActual, 2) = Math.Round(ldecValue, 2)
                        End Select
                        lstrCondition = mstrPriceTypes(lintPriceType) & " " & {"", ">=", "<=", "="}(Math.Max(0, Math.Min(3, lintType))) & " " & Text(ldecValue)
                End Select
                If Not lblnMet Then Continue For
                Dim lstrKey As String = lstrId & "/" & lintCondition
                lobjMet.Add(lstrKey)
                If mobjMet.Contains(lstrKey) Then Continue For
                If mobjPushed.ContainsKey(lstrKey) AndAlso mobjPushed(lstrKey).AddMinutes(CDbl(Number(AlertServlets.Value(lobjAlert, "UAInterval")))) > Date.Now Then Continue For
                mobjPushed(lstrKey) = Date.Now
                Push(AlertServlets.Value(lobjAlert, "USID"), "Alert " & lstrId & ": " & lstrName & " " & lstrCondition & " (now " & Text(ldecActual) & ")")
            Next
        Next
        mobjMet = lobjMet
    End Sub

    Private Function FindIndex(ByVal pobjAlert As Dictionary(Of String, String)) As MarketIndex
        Dim lstrId As String = AlertServlets.Value(pobjAlert, "CINID").Trim()
        Dim lstrName As String = AlertServlets.Value(pobjAlert, ServerNames.Get("UserAlertBean", "f_IndexName", "UAIndexName")).Trim()
        Return mobjHost.Store.Indices.FirstOrDefault(Function(x) If(lstrId.Length > 0, x.Id = lstrId, String.Equals(x.Name, lstrName, StringComparison.OrdinalIgnoreCase)))
    End Function

    ''' <summary>By token, else by symbol (and series, instrument, expiry, strike, option type where posted).</summary>
    Private Function FindInstrument(ByVal pobjAlert As Dictionary(Of String, String)) As Instrument
        Dim lstrExchange As String = AlertServlets.Value(pobjAlert, "UAEXID").Trim()
        Dim lstrMarket As String = AlertServlets.Value(pobjAlert, "UASegmentId").Trim()
        Dim lobjInstrument As Instrument = mobjHost.Store.FindInstrument(AlertServlets.Value(pobjAlert, "UAToken").Trim() & "^" & lstrExchange & "^" & lstrMarket)
        If lobjInstrument IsNot Nothing Then Return lobjInstrument
        Dim Fits As Func(Of String, String, Boolean) = Function(pstrPosted, pstrHeld) pstrPosted.Trim().Length = 0 OrElse pstrPosted.Trim() = "0" OrElse String.Equals(pstrPosted.Trim(), pstrHeld, StringComparison.OrdinalIgnoreCase)
        Dim lstrStrike As String = AlertServlets.Value(pobjAlert, ServerNames.Get("UserAlertBean", "f_StrikePrice", "UAStrikePrice"))
        Return mobjHost.Store.Instruments.Values.FirstOrDefault(Function(i) Fits(lstrExchange, CStr(i.ExchangeId)) AndAlso Fits(lstrMarket, CStr(i.MarketId)) AndAlso
            String.Equals(AlertServlets.Value(pobjAlert, ServerNames.Get("UserAlertBean", "f_Symbol", "UASymbol")).Trim(), i.Symbol, StringComparison.OrdinalIgnoreCase) AndAlso
            Fits(AlertServlets.Value(pobjAlert, "UASeries"), i.Series) AndAlso Fits(AlertServlets.Value(pobjAlert, ServerNames.Get("UserAlertBean", "f_InstrumentName", "UAInstrumentName")), i.InstrumentName) AndAlso
            Fits(AlertServlets.Value(pobjAlert, ServerNames.Get("UserAlertBean", "f_ExpiryDate", "UAExpiryDate")), i.Expiry) AndAlso
            Fits(AlertServlets.Value(pobjAlert, ServerNames.Get("UserAlertBean", "f_OptionType", "UAOptionType")), i.OptionType) AndAlso
            (Number(lstrStrike) <= 0 OrElse Number(lstrStrike) * 100D = Number(i.Strike)))
    End Function

    ''' <summary>The price, change, volume, value or arbitrage a price type is compared on.</summary>
    Private Function Actual(ByVal pintPriceType As Integer, ByVal i As Instrument, ByVal x As MarketIndex, ByRef pdecActual As Decimal) As Boolean
        If x IsNot Nothing Then
            Select Case pintPriceType
                Case 9 : pdecActual = x.Value
                Case 10 : pdecActual = x.Change
                Case 13 : pdecActual = x.PercentChange
                Case Else : Return False
            End Select
            Return True
        End If
        Select Case pintPriceType
            Case 1, 7, 8 : pdecActual = i.LastPrice
            Case 2 : pdecActual = i.LastPrice - i.ClosePrice
            Case 12 : pdecActual = If(i.ClosePrice = 0, 0D, Math.Round((i.LastPrice - i.ClosePrice) * 100D / i.ClosePrice, 2))
            Case 3 : pdecActual = i.BuyPrice
            Case 4 : pdecActual = i.SellPrice
            Case 5 : pdecActual = i.Volume
            Case 6 : pdecActual = i.TradedValue
            Case 11, 14
                ' the same security on another exchange of the market
                Dim lobjOther As Instrument = mobjHost.Store.Instruments.Values.FirstOrDefault(Function(o) o.ExchangeId <> i.ExchangeId AndAlso o.MarketId = i.MarketId AndAlso o.Symbol = i.Symbol AndAlso o.Series = i.Series)
                If lobjOther Is Nothing Then Return False
                pdecActual = Math.Abs(i.LastPrice - lobjOther.LastPrice)
                If pintPriceType = 14 Then pdecActual = Math.Round(pdecActual * 100D / Math.Max(0.01D, Math.Min(i.LastPrice, lobjOther.LastPrice)), 2)
            Case Else : Return False
        End Select
        Return True
    End Function

    Private Sub Push(ByVal pstrUserId As String, ByVal pstrText As String)
        Dim lstrLine As String = String.Join("|", New String() {ALERT_CODE, Date.Now.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture), ListLayout.Clean(pstrText)})
        For Each lobjConnection As ClientConnection In mobjHost.Sockets.InteractiveTargetsOf(pstrUserId)
            lobjConnection.SendLine(lstrLine)
        Next
    End Sub
End Class
