' Stand-in trading server: one NSE auction of data/auctions.txt.
''' <summary>
''' An auction on an instrument: its own number, quantity and price (changed by ModifyAuction),
''' and rates and best prices worked out from the instrument's live prices.
''' </summary>
Public Class Auction
    Public Id As Integer
    Public InstrumentKey As String
    Public Market As String
    Public AuctionNumber As String
    Public SettlementNumber As String
    Public NoticeNumber As String
    Public BuySell As String
    Public Quantity As Long
    Public Price As Decimal
    Public Status As String
    ''' <summary>the auction rates around the close: cut-off and close-out 20% above, floor 20% below</summary>
    Private Const RATE_BAND As Decimal = 0.2D

    Public Shared Function Parse(ByVal pstrLine As String) As Auction
        Dim f() As String = pstrLine.Split("|"c).Select(Function(s) s.Trim()).ToArray()
        Return New Auction With {.Id = CInt(f(0)), .InstrumentKey = f(1), .Market = f(2), .AuctionNumber = f(3), .SettlementNumber = f(4), .NoticeNumber = f(5),
            .BuySell = f(6), .Quantity = CLng(f(7)), .Price = Decimal.Parse(f(8), Globalization.CultureInfo.InvariantCulture), .Status = f(9)}
    End Function

    Public Function ToLine() As String
        Return String.Join("|", CStr(Id), InstrumentKey, Market, AuctionNumber, SettlementNumber, NoticeNumber, BuySell, CStr(Quantity), TradeOrder.Num(Price), Status)
    End Function

    ''' <summary>The 29 columns of the auction market watch (frmNSEAuctionMarketWatch), the auction id first.</summary>
    Public Function Row(ByVal i As Instrument) As String()
        Return New String() {CStr(Id), NetPosition.ExchangeName(i.ExchangeId), Market, CStr(i.Token), If(i.ExchangeId = 2, CStr(i.Token), "0"), If(i.ExchangeId = 1, CStr(i.Token), "0"),
            AuctionNumber, SettlementNumber, NoticeNumber, TradeOrder.Num(i.RoundToTick(i.ClosePrice * (1 + RATE_BAND))), TradeOrder.Num(i.ClosePrice), TradeOrder.Num(i.ClosePrice),
            TradeOrder.Num(i.RoundToTick(i.ClosePrice * (1 + RATE_BAND))), TradeOrder.Num(i.RoundToTick(i.ClosePrice * (1 - RATE_BAND))), "T+1", CStr(i.LotSize), TradeOrder.Num(i.TickSize),
            "", "", BuySell, Date.Today.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture), TradeOrder.Num(Price), CStr(i.TotalBuyQuantity), TradeOrder.Num(i.BuyPrice),
            CStr(i.TotalSellQuantity), TradeOrder.Num(i.SellPrice), CStr(Quantity), Status, ""}
    End Function

    ''' <summary>The "80" record: field 3 the auction's market (the screen's row key), from field 16 on the row's columns.</summary>
    Public Function Record(ByVal i As Instrument) As String
        Dim lstrHeader(15) As String
        lstrHeader(0) = "80"
        lstrHeader(1) = Date.Now.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        lstrHeader(2) = CStr(i.ExchangeId)
        lstrHeader(3) = Market
        Return String.Join("|", lstrHeader.Select(Function(s) If(s, "")).Concat(Row(i)))
    End Function
End Class
