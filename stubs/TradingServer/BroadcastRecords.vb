' Stand-in trading server: the pushed records (field 0 = message code) built from live prices.
''' <summary>Builds the 61 (market watch), 60 (market by price) and 72 (index) records.</summary>
Public NotInheritable Class BroadcastRecords
    Public Const MARKET_WATCH As String = "61"
    Public Const MARKET_BY_PRICE As String = "60"
    Public Const INDEX_UPDATE As String = "72"
    Private Const DEPTH As Integer = 5

    Private Sub New()
    End Sub

    Private Shared Function N(ByVal pdecValue As Decimal) As String
        Return pdecValue.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Prices with as many decimals as the tick size needs (at least 2).</summary>
    Private Shared Function P(ByVal i As Instrument, ByVal pdecValue As Decimal) As String
        Dim lintDecimals As Integer = Math.Max(2, CInt((Decimal.GetBits(i.TickSize)(3) >> 16) And &HFF))
        Return Math.Round(pdecValue, lintDecimals).ToString("F" & lintDecimals, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Stamp(ByVal pdtmTime As Date) As String
        Return pdtmTime.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 36 fields: 0 id, 1 LogTime, 2 Exchange, 3 Market, 4 Token, 5 NseToken, 6 BseToken, 7 Volume,
    ''' 8 LTP, 9 NetChangeInd, 10 NetChange, 11 %, 12 LTQ, 13 LTT, 14 ATP, 15 BuyQty, 16 BuyPrice,
    ''' 17 TotBuyQty, 18 SellQty, 19 SellPrice, 20 TotSellQty, 21 Close, 22 Open, 23 High, 24 Low,
    ''' 25 YrLow, 26 YrHigh, 27 Value, 28 NoOfTrades, 29 UpperCkt, 30 LowerCkt, 31 BuyExch,
    ''' 32 SellExch, 33 AbsLTPDiff, 34 %LTPDiff, 35 SecurityKey.
    ''' </summary>
    Public Shared Function MarketWatch(ByVal i As Instrument) As String
        Dim ldecChange As Decimal = i.LastPrice - i.ClosePrice
        Dim ldecPercent As Decimal = If(i.ClosePrice = 0, 0D, Math.Round(ldecChange * 100D / i.ClosePrice, 2))
        Dim f(35) As String
        f(0) = MARKET_WATCH
        f(1) = Stamp(Date.Now)
        f(2) = CStr(i.ExchangeId)
        f(3) = CStr(i.MarketId)
        f(4) = CStr(i.Token)
        f(5) = If(i.ExchangeId = 2, CStr(i.Token), "0")
        f(6) = If(i.ExchangeId = 1, CStr(i.Token), "0")
        f(7) = CStr(i.Volume)
        f(8) = P(i, i.LastPrice)
        f(9) = If(ldecChange < 0, "-", "+")
        f(10) = P(i, Math.Abs(ldecChange))
        f(11) = N(ldecPercent)
        f(12) = CStr(i.LastQuantity)
        f(13) = Stamp(i.LastTradeTime)
        f(14) = P(i, i.AveragePrice)
        f(15) = CStr(i.BuyQuantity)
        f(16) = P(i, i.BuyPrice)
        f(17) = CStr(i.TotalBuyQuantity)
        f(18) = CStr(i.SellQuantity)
        f(19) = P(i, i.SellPrice)
        f(20) = CStr(i.TotalSellQuantity)
        f(21) = P(i, i.ClosePrice)
        f(22) = P(i, i.OpenPrice)
        f(23) = P(i, i.HighPrice)
        f(24) = P(i, i.LowPrice)
        f(25) = P(i, i.YearLow)
        f(26) = P(i, i.YearHigh)
        f(27) = N(i.TradedValue)
        f(28) = CStr(i.NumberOfTrades)
        f(29) = P(i, i.UpperCircuit)
        f(30) = P(i, i.LowerCircuit)
        f(31) = CStr(i.ExchangeId)
        f(32) = CStr(i.ExchangeId)
        f(33) = P(i, Math.Abs(ldecChange))
        f(34) = N(ldecPercent)
        f(35) = i.Key
        Return String.Join("|", f)
    End Function

    ''' <summary>
    ''' 58 fields: 0 id, 1 LogTime, 2 Exchange, 3 Market, 4 Token, 5 NseToken, 6 BseToken, 7 LTQ, 8 LTT,
    ''' 9 ATP, 10 TotBuyQty, 11 TotSellQty, 12 NetChange, 13 Volume, 14 LTP (read by Chart.exe and the
    ''' net-position MTM), 15-29 five buy levels (quantity, price, orders), 30-44 five sell levels,
    ''' 45 %Change, 46 NoOfTrades, 47 Value, 48 UpperCkt, 49 LowerCkt, 50 YrHigh, 51 YrLow,
    ''' 52 NetChangeInd, 53 Close, 54 Open, 55 High, 56 Low, 57 SecurityKey.
    ''' </summary>
    Public Shared Function MarketByPrice(ByVal i As Instrument) As String
        Dim ldecChange As Decimal = i.LastPrice - i.ClosePrice
        Dim f As New List(Of String)
        f.Add(MARKET_BY_PRICE)
        f.Add(Stamp(Date.Now))
        f.Add(CStr(i.ExchangeId))
        f.Add(CStr(i.MarketId))
        f.Add(CStr(i.Token))
        f.Add(If(i.ExchangeId = 2, CStr(i.Token), "0"))
        f.Add(If(i.ExchangeId = 1, CStr(i.Token), "0"))
        f.Add(CStr(i.LastQuantity))
        f.Add(Stamp(i.LastTradeTime))
        f.Add(P(i, i.AveragePrice))
        f.Add(CStr(i.TotalBuyQuantity))
        f.Add(CStr(i.TotalSellQuantity))
        f.Add(P(i, Math.Abs(ldecChange)))
        f.Add(CStr(i.Volume))
        f.Add(P(i, i.LastPrice))
        For lintLevel As Integer = 0 To DEPTH - 1
            f.Add(CStr(i.BuyQuantity + lintLevel * i.LotSize * 3))
            f.Add(P(i, i.RoundToTick(i.BuyPrice - lintLevel * i.TickSize)))
            f.Add(CStr(1 + (lintLevel + i.NumberOfTrades) Mod 4))
        Next
        For lintLevel As Integer = 0 To DEPTH - 1
            f.Add(CStr(i.SellQuantity + lintLevel * i.LotSize * 2))
            f.Add(P(i, i.RoundToTick(i.SellPrice + lintLevel * i.TickSize)))
            f.Add(CStr(1 + (lintLevel + i.NumberOfTrades) Mod 3))
        Next
        f.Add(N(If(i.ClosePrice = 0, 0D, Math.Round(ldecChange * 100D / i.ClosePrice, 2))))
        f.Add(CStr(i.NumberOfTrades))
        f.Add(N(i.TradedValue))
        f.Add(P(i, i.UpperCircuit))
        f.Add(P(i, i.LowerCircuit))
        f.Add(P(i, i.YearHigh))
        f.Add(P(i, i.YearLow))
        f.Add(If(ldecChange < 0, "-", "+"))
        f.Add(P(i, i.ClosePrice))
        f.Add(P(i, i.OpenPrice))
        f.Add(P(i, i.HighPrice))
        f.Add(P(i, i.LowPrice))
        f.Add(i.Key)
        Return String.Join("|", f)
    End Function

    ''' <summary>
    ''' 0 id, 1 LogTime, 2 Source, 3 Index id, 4 Name, 5 Value, 6 High, 7 Low, 8 Open, 9 Close,
    ''' 10 Change, 11 %Change, 12 YrHigh, 13 YrLow (frmIndices.IndicesSequence).
    ''' </summary>
    Public Shared Function IndexUpdate(ByVal x As MarketIndex) As String
        Return String.Join("|", New String() {INDEX_UPDATE, Stamp(Date.Now), x.Source, x.Id, x.Name, N(x.Value), N(x.HighValue), N(x.LowValue), N(x.OpenValue), N(x.CloseValue), N(x.Change), N(x.PercentChange), N(x.YearHigh), N(x.YearLow)})
    End Function
End Class
