''' <summary>
''' The standard normal distribution as BlackScholes (004) prices options with it: N(x), the
''' cumulative probability, and n(x), the density.
''' </summary>
Public Class Formula

    ''' <summary>N(x), after Abramowitz and Stegun 26.2.17 (error below 7.5E-8).</summary>
    Public Function StandardNormalCumulativeDistribution(ByVal pdblX As Double) As Double
        Dim ldblT As Double = 1 / (1 + 0.2316419 * Math.Abs(pdblX))
        Dim ldblTail As Double = StandardNormalProbabilityDensity(pdblX) * ldblT * (0.31938153 + ldblT * (-0.356563782 + ldblT * (1.781477937 + ldblT * (-1.821255978 + ldblT * 1.330274429))))
        If pdblX >= 0 Then Return 1 - ldblTail
        Return ldblTail
    End Function

    ''' <summary>n(x) = e^(-x^2/2) / sqrt(2 pi).</summary>
    Public Shared Function StandardNormalProbabilityDensity(ByVal pdblX As Double) As Double
        Return Math.Exp(-pdblX * pdblX / 2) / Math.Sqrt(2 * Math.PI)
    End Function

End Class
