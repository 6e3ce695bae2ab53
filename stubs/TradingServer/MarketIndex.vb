' Stand-in trading server: one index of data/indices.txt with its live value.
''' <summary>An index (Id|Source|Segment|Label|Name|DisplayInfo|Close) whose value moves like a price.</summary>
Public Class MarketIndex
    Public Id As String
    Public Source As String
    Public Segment As String
    Public Label As String
    Public Name As String
    Public DisplayInfo As String
    Public CloseValue As Decimal
    Public OpenValue As Decimal
    Public Value As Decimal
    Public HighValue As Decimal
    Public LowValue As Decimal
    Public YearHigh As Decimal
    Public YearLow As Decimal

    Public Shared Function Parse(ByVal pstrLine As String) As MarketIndex
        Dim f() As String = pstrLine.Split("|"c)
        Dim lobjIndex As New MarketIndex
        lobjIndex.Id = f(0).Trim()
        lobjIndex.Source = f(1).Trim()
        lobjIndex.Segment = f(2).Trim()
        lobjIndex.Label = f(3).Trim()
        lobjIndex.Name = f(4).Trim()
        lobjIndex.DisplayInfo = f(5).Trim()
        lobjIndex.CloseValue = Decimal.Parse(f(6).Trim(), Globalization.CultureInfo.InvariantCulture)
        lobjIndex.OpenValue = lobjIndex.CloseValue
        lobjIndex.Value = lobjIndex.CloseValue
        lobjIndex.HighValue = lobjIndex.CloseValue
        lobjIndex.LowValue = lobjIndex.CloseValue
        lobjIndex.YearHigh = Math.Round(lobjIndex.CloseValue * 1.25D, 2)
        lobjIndex.YearLow = Math.Round(lobjIndex.CloseValue * 0.75D, 2)
        Return lobjIndex
    End Function

    Public ReadOnly Property Change() As Decimal
        Get
            Return Value - CloseValue
        End Get
    End Property

    Public ReadOnly Property PercentChange() As Decimal
        Get
            If CloseValue = 0 Then Return 0
            Return Math.Round(Change * 100D / CloseValue, 2)
        End Get
    End Property

    ''' <summary>Moves the value by a fraction of itself, kept within 10% of the close.</summary>
    Public Sub Move(ByVal pdecFraction As Decimal)
        Dim ldecValue As Decimal = Math.Round(Value * (1D + pdecFraction), 2)
        ldecValue = Math.Min(ldecValue, Math.Round(CloseValue * 1.1D, 2))
        ldecValue = Math.Max(ldecValue, Math.Round(CloseValue * 0.9D, 2))
        Value = ldecValue
        HighValue = Math.Max(HighValue, ldecValue)
        LowValue = Math.Min(LowValue, ldecValue)
        YearHigh = Math.Max(YearHigh, ldecValue)
        YearLow = Math.Min(YearLow, ldecValue)
    End Sub
End Class
