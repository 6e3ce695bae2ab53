' Stand-in trading server: one past day of an instrument.
''' <summary>Open, high, low, close and volume of one past day.</summary>
Public Class DailyBar
    Public [Date] As Date
    Public Open As Decimal
    Public High As Decimal
    Public Low As Decimal
    Public Close As Decimal
    Public Volume As Long
End Class
