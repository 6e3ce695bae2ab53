' Stand-in trading server: one instrument of data/instruments.txt with its live prices.
''' <summary>
''' An instrument (key Token^ExchangeId^MarketId) and its day so far: the last price moves by a
''' bounded random step from the previous close, kept inside the circuit band.
''' </summary>
Public Class Instrument
    Public Token As Long
    Public ExchangeId As Integer
    Public MarketId As Integer
    Public Symbol As String
    Public Series As String
    Public InstrumentName As String
    Public Expiry As String
    Public Strike As String
    Public OptionType As String
    Public ClosePrice As Decimal
    Public TickSize As Decimal = 0.05D
    Public LotSize As Integer = 1

    Public OpenPrice As Decimal
    Public HighPrice As Decimal
    Public LowPrice As Decimal
    Public LastPrice As Decimal
    Public LastQuantity As Long
    Public LastTradeTime As Date
    Public Volume As Long
    Public TradedValue As Decimal
    Public NumberOfTrades As Long
    Public BuyPrice As Decimal
    Public SellPrice As Decimal
    Public BuyQuantity As Long
    Public SellQuantity As Long
    Public TotalBuyQuantity As Long
    Public TotalSellQuantity As Long
    Public YearHigh As Decimal
    Public YearLow As Decimal
    ''' <summary>Every trade of the day, oldest first (the open is the first).</summary>
    Public ReadOnly Ticks As New List(Of PriceTick)
    ''' <summary>Past days, oldest first.</summary>
    Public ReadOnly DailyBars As New List(Of DailyBar)
    Private Shared mlngLastTickId As Long
    ''' <summary>Circuit band around the close, as a fraction.</summary>
    Public Const CIRCUIT_BAND As Decimal = 0.1D

    Public ReadOnly Property Key() As String
        Get
            Return Token & "^" & ExchangeId & "^" & MarketId
        End Get
    End Property

    Public ReadOnly Property UpperCircuit() As Decimal
        Get
            Return RoundToTick(ClosePrice * (1D + CIRCUIT_BAND))
        End Get
    End Property

    Public ReadOnly Property LowerCircuit() As Decimal
        Get
            Return RoundToTick(ClosePrice * (1D - CIRCUIT_BAND))
        End Get
    End Property

    Public Function RoundToTick(ByVal pdecPrice As Decimal) As Decimal
        If TickSize <= 0 Then Return Math.Round(pdecPrice, 2)
        Return Math.Round(pdecPrice / TickSize) * TickSize
    End Function

    ''' <summary>Token|ExchangeId|MarketId|Symbol|Series|InstrumentName|Expiry|Strike|OptionType|ClosePrice|TickSize|LotSize</summary>
    Public Shared Function Parse(ByVal pstrLine As String) As Instrument
        Dim f() As String = pstrLine.Split("|"c)
        Dim lobjInstrument As New Instrument
        lobjInstrument.Token = CLng(f(0))
        lobjInstrument.ExchangeId = CInt(f(1))
        lobjInstrument.MarketId = CInt(f(2))
        lobjInstrument.Symbol = Field(f, 3)
        lobjInstrument.Series = Field(f, 4)
        lobjInstrument.InstrumentName = Field(f, 5)
        lobjInstrument.Expiry = Field(f, 6)
        lobjInstrument.Strike = Field(f, 7)
        lobjInstrument.OptionType = Field(f, 8)
        lobjInstrument.ClosePrice = Decimal.Parse(Field(f, 9, "100"), Globalization.CultureInfo.InvariantCulture)
        lobjInstrument.TickSize = Decimal.Parse(Field(f, 10, "0.05"), Globalization.CultureInfo.InvariantCulture)
        lobjInstrument.LotSize = CInt(Field(f, 11, "1"))
        lobjInstrument.StartDay()
        Return lobjInstrument
    End Function

    Private Shared Function Field(ByVal f() As String, ByVal i As Integer, Optional ByVal pstrDefault As String = "") As String
        If i < f.Length AndAlso f(i).Trim() <> "" Then Return f(i).Trim()
        Return pstrDefault
    End Function

    ''' <summary>Opens the day at the previous close.</summary>
    Public Sub StartDay()
        LastPrice = ClosePrice
        OpenPrice = ClosePrice
        HighPrice = ClosePrice
        LowPrice = ClosePrice
        YearHigh = RoundToTick(ClosePrice * 1.3D)
        YearLow = RoundToTick(ClosePrice * 0.7D)
        LastTradeTime = Date.Now
        Volume = 0
        TradedValue = 0
        NumberOfTrades = 0
        Ticks.Clear()
        AddTick(LastTradeTime)
        SetQuotes()
    End Sub

    Private Sub AddTick(ByVal pdtmTime As Date)
        Dim lobjTick As New PriceTick
        lobjTick.Id = Threading.Interlocked.Increment(mlngLastTickId)
        lobjTick.Time = pdtmTime
        lobjTick.Price = LastPrice
        lobjTick.Volume = Volume
        Ticks.Add(lobjTick)
    End Sub

    ''' <summary>
    ''' Fills the day from 09:15 up to now (at most 15:30) with one move a minute, and the past
    ''' pintDays weekdays with daily bars walking back from the close.
    ''' </summary>
    Public Sub BackFill(ByVal pobjRandom As Random, ByVal pintMaxTicks As Integer, ByVal pintDays As Integer)
        Dim ldtmOpen As Date = Date.Today.AddHours(9).AddMinutes(15)
        Dim ldtmEnd As Date = If(Date.Now < Date.Today.AddHours(15).AddMinutes(30), Date.Now, Date.Today.AddHours(15).AddMinutes(30))
        If ldtmEnd > ldtmOpen Then
            Ticks.Clear()
            AddTick(ldtmOpen)
            Dim ldtmTime As Date = ldtmOpen.AddMinutes(1)
            Do While ldtmTime <= ldtmEnd
                Move(pobjRandom.Next(-pintMaxTicks, pintMaxTicks + 1), pobjRandom.Next(1, 20))
                Ticks(Ticks.Count - 1).Time = ldtmTime
                LastTradeTime = ldtmTime
                ldtmTime = ldtmTime.AddMinutes(1)
            Loop
        End If
        DailyBars.Clear()
        Dim ldecClose As Decimal = ClosePrice
        Dim ldtmDay As Date = Date.Today.AddDays(-1)
        Do While DailyBars.Count < pintDays
            If ldtmDay.DayOfWeek <> DayOfWeek.Saturday AndAlso ldtmDay.DayOfWeek <> DayOfWeek.Sunday Then
                Dim lobjBar As New DailyBar
                lobjBar.Date = ldtmDay
                lobjBar.Close = ldecClose
                lobjBar.Open = RoundToTick(ldecClose + pobjRandom.Next(-pintMaxTicks * 10, pintMaxTicks * 10 + 1) * TickSize)
                If lobjBar.Open <= 0 Then lobjBar.Open = ldecClose
                lobjBar.High = Math.Max(lobjBar.Open, lobjBar.Close) + RoundToTick(pobjRandom.Next(0, pintMaxTicks * 5 + 1) * TickSize)
                lobjBar.Low = Math.Max(TickSize, Math.Min(lobjBar.Open, lobjBar.Close) - RoundToTick(pobjRandom.Next(0, pintMaxTicks * 5 + 1) * TickSize))
                lobjBar.Volume = pobjRandom.Next(100, 5000) * CLng(LotSize)
                DailyBars.Insert(0, lobjBar)
                ldecClose = lobjBar.Open
            End If
            ldtmDay = ldtmDay.AddDays(-1)
        Loop
    End Sub

    ''' <summary>Moves the price by pintTicks ticks (bounded by the circuit band) and books one trade of pintQuantity.</summary>
    Public Sub Move(ByVal pintTicks As Integer, ByVal pintQuantity As Integer)
        Dim ldecPrice As Decimal = RoundToTick(LastPrice + pintTicks * TickSize)
        If ldecPrice > UpperCircuit Then ldecPrice = UpperCircuit
        If ldecPrice < LowerCircuit Then ldecPrice = LowerCircuit
        If ldecPrice <= 0 Then ldecPrice = TickSize
        LastPrice = ldecPrice
        If ldecPrice > HighPrice Then HighPrice = ldecPrice
        If ldecPrice < LowPrice Then LowPrice = ldecPrice
        If ldecPrice > YearHigh Then YearHigh = ldecPrice
        If ldecPrice < YearLow Then YearLow = ldecPrice
        LastQuantity = pintQuantity * LotSize
        Volume += LastQuantity
        TradedValue += LastQuantity * ldecPrice
        NumberOfTrades += 1
        LastTradeTime = Date.Now
        AddTick(LastTradeTime)
        SetQuotes()
    End Sub

    Private Sub SetQuotes()
        BuyPrice = RoundToTick(LastPrice - TickSize)
        SellPrice = RoundToTick(LastPrice + TickSize)
        BuyQuantity = 10 * LotSize + (NumberOfTrades Mod 7) * LotSize
        SellQuantity = 12 * LotSize + (NumberOfTrades Mod 5) * LotSize
        TotalBuyQuantity = BuyQuantity * 5 + Volume \ 10
        TotalSellQuantity = SellQuantity * 5 + Volume \ 12
    End Sub

    Public ReadOnly Property AveragePrice() As Decimal
        Get
            If Volume = 0 Then Return LastPrice
            Return Math.Round(TradedValue / Volume, 2)
        End Get
    End Property
End Class
