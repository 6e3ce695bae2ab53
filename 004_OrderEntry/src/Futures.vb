''' <summary>
''' Prices a futures contract by continuously compounding spot over interest rate minus dividend
''' yield (both in percent) across days/365. For example, spot 100 at 10% rate, 0% yield and 365
''' days gives 110.52. Delta is always 1. Theta spreads the futures-over-spot premium evenly per
''' day, rounded to four places; zero days yields an infinite or NaN result.
''' </summary>
Public Class Futures

    Public Shared Function CalculateFuturesPrice(ByVal pSpotPrice As Double, _
                                                 ByVal pInterestRate As Double, _
                                                 ByVal pDivYield As Double, _
                                                 ByVal pDaysToExpire As Long) As Double
        Return Math.Round(pSpotPrice * Math.Exp(((pInterestRate - pDivYield) / 100) * (pDaysToExpire / 365)), 2)
    End Function

    Public Shared Function CalculateDelta() As Double
        Return 1
    End Function

    Public Shared Function CalculateTheta(ByVal pFuturesPrice As Double, _
                                          ByVal pSpotPrice As Double, _
                                          ByVal pDaysToExpire As Long) As Double
        Return Math.Round((pFuturesPrice - pSpotPrice) / pDaysToExpire, 4)


    End Function
End Class
