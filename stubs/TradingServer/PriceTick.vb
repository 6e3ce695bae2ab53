' Stand-in trading server: one trade of an instrument's day.
''' <summary>A trade: rising id (server-wide), time, price and the day's volume after it.</summary>
Public Class PriceTick
    Public Id As Long
    Public Time As Date
    Public Price As Decimal
    Public Volume As Long
End Class
