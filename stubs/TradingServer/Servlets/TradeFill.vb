' Stand-in trading server: one trade (a fill of an order at the market price).
''' <summary>A trade of an order: number, quantity, price and time.</summary>
Public Class TradeFill
    Public Number As Long
    Public Order As TradeOrder
    Public Quantity As Long
    Public Price As Decimal
    Public Time As Date

    ''' <summary>Field positions of the trade record (frmListOrders.PopulateTradeNameLocationMapColl), by column caption.</summary>
    Public Shared ReadOnly Columns() As KeyValuePair(Of String, Integer) = {
        Col("TRID", 2), Col("Trd No.", 8), Col("ORD. NO", 11), Col("ClientId", 32), Col("Exch", 3), Col("Segment", 4), Col("Token", 5),
        Col("Inst Type", 35), Col("Symbol", 36), Col("Series", 37), Col("Expiry Dt", 38), Col("Strike Price", 39), Col("Option Type", 40),
        Col("Buy/Sell", 41), Col("Qty", 9), Col("Price", 10), Col("Value", 43), Col("Intra/Delv", 42), Col("MarketLot", 44),
        Col("USER/ADMIN", 17), Col("LogTime", 45), Col("Time", 46)}
    Public Shared ReadOnly ColumnTypes() As String = {
        "HLN", "SLA", "SLA", "SLA", "SLN", "SLN", "HLN", "SLA", "SLA", "SLA", "SLA", "SRN", "SLA",
        "SLA", "SRN", "SRN", "SRN", "SLA", "SRN", "SLA", "SLD", "SLA"}
    Public Const RECORD_FIELDS As Integer = 47
    ''' <summary>Columns summed in the list's totals row.</summary>
    Public Shared ReadOnly Totalled() As String = {"Qty", "Value"}
    Public Const TRADE_CONFIRMATION As String = "2222"

    Private Shared Function Col(ByVal pstrName As String, ByVal pintField As Integer) As KeyValuePair(Of String, Integer)
        Return New KeyValuePair(Of String, Integer)(pstrName, pintField)
    End Function

    ''' <summary>The trade record: field 0 the message code, 1 the trade confirmation code, 30 the order id.</summary>
    Public Function ToRecord(ByVal pstrCode As String) As String()
        Dim f(RECORD_FIELDS - 1) As String
        For i As Integer = 0 To f.Length - 1
            f(i) = ""
        Next
        Dim i1 As Instrument = Order.Instrument
        f(0) = pstrCode
        f(1) = TRADE_CONFIRMATION
        f(2) = CStr(Number)
        f(3) = CStr(i1.ExchangeId)
        f(4) = CStr(i1.MarketId)
        f(5) = CStr(i1.Token)
        f(8) = CStr(Number)
        f(9) = CStr(Quantity)
        f(10) = TradeOrder.Num(Price)
        f(11) = Order.ExchangeOrderNumber
        f(17) = If(Order.PlacedBy.UserId = Order.Account.UserId, "User", "Admin")
        f(30) = CStr(Order.Id)
        f(32) = Order.Account("BackOfficeId")
        f(35) = i1.InstrumentName
        f(36) = i1.Symbol
        f(37) = i1.Series
        f(38) = i1.Expiry
        f(39) = i1.Strike
        f(40) = i1.OptionType
        f(41) = If(Order.BuySell = TradeOrder.BUY, "Buy", "Sell")
        f(42) = If(Order.Delivery, "Delivery", "Intraday")
        f(43) = TradeOrder.Num(Quantity * Price)
        f(44) = CStr(i1.LotSize)
        f(45) = TradeOrder.Stamp(Time)
        f(46) = Time.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Return f
    End Function
End Class
