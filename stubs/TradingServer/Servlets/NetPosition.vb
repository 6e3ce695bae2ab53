' Stand-in trading server: a net position, worked out from the trades of one account in one instrument.
''' <summary>Buy and sell totals of an account's trades in one instrument (intraday or delivery), their averages, carry-forward and P/L.</summary>
Public Class NetPosition
    Public Account As TraderUser
    Public Dealer As TraderUser
    Public Instrument As Instrument
    Public Delivery As Boolean
    Public BuyQuantity As Long
    Public BuyValue As Decimal
    Public SellQuantity As Long
    Public SellValue As Decimal

    ''' <summary>
    ''' Field positions of the net position record (frmListNetPosition.PopulateNetPosColMap), by column
    ''' caption; the token (Select) first, the column the screen's square off reads and ticks.
    ''' </summary>
    Public Shared ReadOnly Columns() As KeyValuePair(Of String, Integer) = {
        Col("Select", 7), Col("Client", 5), Col("Exchange", 9), Col("Symbol", 49), Col("Ser", 50), Col("Inst Name", 48), Col("Expiry Date", 51),
        Col("Strike Price", 52), Col("Opt.Type", 53), Col("B. Qty", 21), Col("B. Val", 22), Col("Av B. Pr", 10),
        Col("S. Qty.", 23), Col("S. Val", 24), Col("Av S. Pr", 11), Col("C/F Qty", 29), Col("C/F Av Pr", 30), Col("C/F Val", 31),
        Col("CMP", 60), Col("P/L", 33), Col("M2M", 61), Col("M2M+PL", 62), Col("Delv/Intra Day", 25), Col("Dealer", 59),
        Col("Exch", 3), Col("Mkt", 6), Col("Seg", 8), Col("UserId", 4)}
    Public Shared ReadOnly ColumnTypes() As String = {
        "SRN", "SLA", "SLA", "SLA", "SLA", "SLA", "SLA", "SRN", "SLA", "SRN", "SRN", "SRN",
        "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SRN", "SLA", "SLA",
        "HLN", "HLN", "HLN", "HLN"}
    Public Const RECORD_FIELDS As Integer = 67
    Public Const CODE As String = "82"

    Private Shared Function Col(ByVal pstrName As String, ByVal pintField As Integer) As KeyValuePair(Of String, Integer)
        Return New KeyValuePair(Of String, Integer)(pstrName, pintField)
    End Function

    Public Sub Add(ByVal pobjTrade As TradeFill)
        If pobjTrade.Order.BuySell = TradeOrder.BUY Then
            BuyQuantity += pobjTrade.Quantity
            BuyValue += pobjTrade.Quantity * pobjTrade.Price
        Else
            SellQuantity += pobjTrade.Quantity
            SellValue += pobjTrade.Quantity * pobjTrade.Price
        End If
    End Sub

    Public ReadOnly Property NetQuantity() As Long
        Get
            Return BuyQuantity - SellQuantity
        End Get
    End Property

    Public ReadOnly Property AverageBuyPrice() As Decimal
        Get
            Return If(BuyQuantity = 0, 0D, Math.Round(BuyValue / BuyQuantity, 4))
        End Get
    End Property

    Public ReadOnly Property AverageSellPrice() As Decimal
        Get
            Return If(SellQuantity = 0, 0D, Math.Round(SellValue / SellQuantity, 4))
        End Get
    End Property

    ''' <summary>Booked profit on the quantity bought and sold back.</summary>
    Public ReadOnly Property RealisedProfit() As Decimal
        Get
            Return Math.Min(BuyQuantity, SellQuantity) * (AverageSellPrice - AverageBuyPrice)
        End Get
    End Property

    ''' <summary>The open quantity marked to the last price.</summary>
    Public ReadOnly Property MarkToMarket() As Decimal
        Get
            If NetQuantity > 0 Then Return NetQuantity * (Instrument.LastPrice - AverageBuyPrice)
            If NetQuantity < 0 Then Return -NetQuantity * (AverageSellPrice - Instrument.LastPrice)
            Return 0D
        End Get
    End Property

    ''' <summary>The 67-field net position record (pushed as "82", listed by ListNetPosition).</summary>
    Public Function ToRecord(ByVal pstrCode As String) As String()
        Dim f(RECORD_FIELDS - 1) As String
        For i As Integer = 0 To f.Length - 1
            f(i) = ""
        Next
        Dim lstrIntraDelv As String = If(Delivery, "Delivery", "Intraday")
        f(0) = pstrCode
        f(3) = CStr(Instrument.ExchangeId)
        f(4) = CStr(Account.UserId)
        f(5) = Account("BackOfficeId")
        f(6) = CStr(Instrument.MarketId)
        f(7) = CStr(Instrument.Token)
        f(8) = If(Delivery, "2", "1")
        f(9) = ExchangeName(Instrument.ExchangeId)
        f(10) = TradeOrder.Num(AverageBuyPrice)
        f(11) = TradeOrder.Num(AverageSellPrice)
        f(20) = lstrIntraDelv
        f(21) = CStr(BuyQuantity)
        f(22) = TradeOrder.Num(BuyValue)
        f(23) = CStr(SellQuantity)
        f(24) = TradeOrder.Num(SellValue)
        f(25) = lstrIntraDelv
        f(29) = CStr(NetQuantity)
        f(30) = TradeOrder.Num(If(NetQuantity = 0, 0D, Math.Abs((SellValue - BuyValue) / NetQuantity)))
        f(31) = TradeOrder.Num(SellValue - BuyValue)
        f(33) = TradeOrder.Num(RealisedProfit)
        f(42) = f(22)
        f(43) = f(24)
        f(47) = CStr(Instrument.MarketId)
        f(48) = Instrument.InstrumentName
        f(49) = Instrument.Symbol
        f(50) = Instrument.Series
        f(51) = Instrument.Expiry
        f(52) = Instrument.Strike
        f(53) = Instrument.OptionType
        f(54) = (Instrument.Symbol & " " & Instrument.Series & Instrument.InstrumentName).Trim()
        f(55) = If(Account.ParentUserId = 0, Account.LoginId, CStr(Account.ParentUserId))
        f(58) = CStr(Dealer.UserId)
        f(59) = Dealer.LoginId
        f(60) = TradeOrder.Num(Instrument.LastPrice)
        f(61) = TradeOrder.Num(MarkToMarket)
        f(62) = TradeOrder.Num(MarkToMarket + RealisedProfit)
        Return f
    End Function

    ''' <summary>A copy of the totals so far (the trade-wise list keeps one per trade).</summary>
    Public Function MemberwiseCloneOf() As NetPosition
        Return DirectCast(MemberwiseClone(), NetPosition)
    End Function

    Public Shared Function ExchangeName(ByVal pintExchangeId As Integer) As String
        Select Case pintExchangeId
            Case 1, 7 : Return "BSE"
            Case 2 : Return "NSE"
            Case 3 : Return "NCDEX"
            Case 4 : Return "NMCE"
            Case 5 : Return "MCX"
            Case 6 : Return "GBOT"
            Case Else : Return CStr(pintExchangeId)
        End Select
    End Function
End Class
