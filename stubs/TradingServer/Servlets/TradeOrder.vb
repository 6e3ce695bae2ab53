' Stand-in trading server: one order the server holds (order entry and order book servlets).
''' <summary>
''' An order as accepted from AddOrder/EditOrder: who placed it, for which account and instrument,
''' side, quantities and prices, and where it stands (open, traded, cancelled, rejected).
''' </summary>
Public Class TradeOrder
    Public Const STATUS_OPEN As Integer = 1
    Public Const STATUS_TRADED As Integer = 2
    Public Const STATUS_CANCELLED As Integer = 3
    Public Const STATUS_REJECTED As Integer = 4
    Public Const BUY As Integer = 1
    Public Const SELL As Integer = 2

    Public Id As Long
    Public ExchangeOrderNumber As String
    Public PlacedBy As TraderUser
    Public Account As TraderUser
    Public ProOrder As Boolean
    Public Instrument As Instrument
    Public BuySell As Integer
    Public Quantity As Long
    Public Pending As Long
    Public DisclosedQuantity As Long
    ''' <summary>0 = at market.</summary>
    Public Price As Decimal
    ''' <summary>0 = no stop loss; otherwise the order waits until the price crosses it.</summary>
    Public TriggerPrice As Decimal
    Public ImmediateOrCancel As Boolean
    Public Delivery As Boolean
    Public BookType As String = "1"
    Public Segment As String = ""
    Public Group As String = ""
    Public Status As Integer = STATUS_OPEN
    Public Reason As String = ""
    ''' <summary>Transaction code of the last confirmation (2073 entry, 2074 modify, 2075 cancel).</summary>
    Public TransactionCode As String = "2073"
    Public EntryTime As Date
    Public LastModified As Date
    Public TradedValue As Decimal

    ''' <summary>Field positions of the order record (frmListOrders.PopulateOrderNameLocationMapColl), by column caption.</summary>
    Public Shared ReadOnly Columns() As KeyValuePair(Of String, Integer) = {
        Col("OEID", 2), Col("Ex. Order No", 8), Col("User", 53), Col("Exch", 3), Col("Segment", 4), Col("OEToken", 5),
        Col("Inst Type", 54), Col("Symbol", 55), Col("Ser", 56), Col("Expiry Dt", 57), Col("Strike Price", 58), Col("OEOptionType", 59),
        Col("Buy/Sell", 60), Col("Qty", 10), Col("Pending Qty", 11), Col("D Qty", 12), Col("Price", 15), Col("Trg Price", 16),
        Col("Value", 64), Col("Status", 32), Col("Reason", 31), Col("Book", 9), Col("Pro Cli", 28), Col("Intra/Delv", 70),
        Col("GTD/GTC", 65), Col("User/Admin", 30), Col("Entry Date Time", 68), Col("Last Modified", 69), Col("Time", 67)}
    ''' <summary>Column types (shown/hidden, alignment, data) in Columns order.</summary>
    Public Shared ReadOnly ColumnTypes() As String = {
        "HLN", "SLA", "SLA", "SLN", "SLN", "HLN", "SLA", "SLA", "SLA", "SLA", "SRN", "SLA",
        "SLA", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SLA", "SLA", "SLA", "SLA", "SLA",
        "SLA", "SLA", "SLD", "SLD", "SLA"}
    Public Const RECORD_FIELDS As Integer = 71
    ''' <summary>Columns summed in the list's totals row (the book's TOTALQTY, TOTALPENDINGQTY, TOTALVALUE).</summary>
    Public Shared ReadOnly Totalled() As String = {"Qty", "Pending Qty", "Value"}

    Private Shared Function Col(ByVal pstrName As String, ByVal pintField As Integer) As KeyValuePair(Of String, Integer)
        Return New KeyValuePair(Of String, Integer)(pstrName, pintField)
    End Function

    Public ReadOnly Property StatusText() As String
        Get
            Select Case Status
                Case STATUS_OPEN : Return If(Pending < Quantity, "Partially Traded", "Pending")
                Case STATUS_TRADED : Return "Traded"
                Case STATUS_CANCELLED : Return "Cancelled"
                Case Else : Return "Rejected"
            End Select
        End Get
    End Property

    Public Shared Function Num(ByVal pdecValue As Decimal) As String
        Return pdecValue.ToString("0.00##", Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function Stamp(ByVal pdtmTime As Date) As String
        Return pdtmTime.ToString("dd MMM yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The order record: field 0 the message code, 1 the transaction code, then the fields at the
    ''' positions of Columns (the same record is pushed as "75" and listed by ListOrders).
    ''' </summary>
    Public Function ToRecord(ByVal pstrCode As String) As String()
        Dim f(RECORD_FIELDS - 1) As String
        For i As Integer = 0 To f.Length - 1
            f(i) = ""
        Next
        f(0) = pstrCode
        f(1) = TransactionCode
        f(2) = CStr(Id)
        f(3) = CStr(Instrument.ExchangeId)
        f(4) = CStr(Instrument.MarketId)
        f(5) = CStr(Instrument.Token)
        f(7) = If(Status = STATUS_REJECTED, "1", "0")
        f(8) = ExchangeOrderNumber
        f(9) = BookType
        f(10) = CStr(Quantity)
        f(11) = CStr(Pending)
        f(12) = CStr(DisclosedQuantity)
        f(13) = CStr(Math.Min(DisclosedQuantity, Pending))
        f(14) = CStr(Quantity - Pending)
        f(15) = Num(Price)
        f(16) = Num(TriggerPrice)
        f(18) = PlacedBy("BrokerId")
        f(19) = PlacedBy.LoginId
        f(27) = If(ImmediateOrCancel, "IOC", "DAY")
        f(28) = If(ProOrder, "PRO", "CLI")
        f(30) = If(PlacedBy.UserId = Account.UserId, "User", "Admin")
        f(31) = Reason
        f(32) = StatusText
        f(53) = Account("BackOfficeId")
        f(54) = Instrument.InstrumentName
        f(55) = Instrument.Symbol
        f(56) = Instrument.Series
        f(57) = Instrument.Expiry
        f(58) = Instrument.Strike
        f(59) = Instrument.OptionType
        f(60) = If(BuySell = BUY, "Buy", "Sell")
        f(61) = CStr(Id)
        f(64) = Num(If(Quantity > Pending, TradedValue, Quantity * If(Price = 0, Instrument.LastPrice, Price)))
        f(65) = f(27)
        f(66) = "N"
        f(67) = LastModified.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        f(68) = Stamp(EntryTime)
        f(69) = Stamp(LastModified)
        f(70) = If(Delivery, "Delivery", "Intraday")
        Return f
    End Function
End Class
