' Prices European-style calls and puts with Black-Scholes formulas that take rates, yields and
' volatility in percent and time in days over a 365-day year. It also searches for the volatility
' that reproduces a given option price. CalculateOptionPrice builds d1 and d2, prices the option,
' and then always calls CalculateGreeks. Every pricing call therefore overwrites the shared Greek
' fields that the Get properties read, including each trial price inside the implied-volatility
' searches. The search methods differ only in how they move their volatility guesses: bisection,
' paired guesses, or a fixed step that shrinks tenfold.
Imports Microsoft.VisualBasic
Imports SocketConnection

Public Class BlackScholes
    ''' <summary>
    ''' Provides StandardNormalCumulativeDistribution as an instance method; the density is called
    ''' through the Formula type itself.
    ''' </summary>
    Private mobjFormula As New Formula
    ''' <summary>
    ''' These five fields hold the Greeks from the most recent CalculateGreeks call, which includes
    ''' every CalculateOptionPrice call. They stay 0 until the first call.
    ''' </summary>
    Private mdblDelta As Double
    Private mdblTheta As Double
    Private mdblGamma As Double
    Private mdblVega As Double
    Private mdblRho As Double

#Region "ImpliedVolatility"

    ''' <summary>
    ''' Bisects volatility between 1 and an upper bound that doubles until its price reaches the
    ''' target. It returns 0 when the price at 1 already exceeds the target, and -1.0E+40 once the
    ''' bound passes 1E+10. Otherwise it returns the midpoint priced within 0.00001, or the last
    ''' midpoint.
    ''' </summary>
    Public Function CalculateImpliedVolatalityOld(ByVal pCallPutFlag As String, ByVal pEuropeanAmericanFlag As String, ByVal pUnderlyingAssetPrice As Double, ByVal pStrikePrice As Double, ByVal pTimeToExpiry As Double, ByVal pRiskFreeInterest As Double, ByVal pDividendYield As Double, ByVal pOptionPrice As Double, ByVal pDelta As Double, ByVal pintMaxIterations As Integer) As Double
        Dim ldblOptionValue As Double
        Dim lintcnt As Integer
        Dim ldblLow As Double
        Dim ldblMid As Double
        Dim ldblHigh As Double
        Dim ldblImpliedVolatility As Double
        Dim root1 As Double
        Dim root2 As Double

        ldblLow = 1
        ldblHigh = 100
        root1 = 0.00001
        root2 = 10000000000.0
        ldblImpliedVolatility = -1.0E+40
        ' CInt requires the flag text to be numeric or it throws. The flag has no effect on the
        ' price, because CalculateOptionPrice only forwards it to CalculateGreeks, which never
        ' reads it.
        ldblOptionValue = calculateOptionPrice(pCallPutFlag, CInt(pEuropeanAmericanFlag), pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblLow)

        If ldblOptionValue > pOptionPrice Then
            CalculateGreeks(pCallPutFlag, pEuropeanAmericanFlag, pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, 0, -1, -1)
            Return 0
        Else
            ldblOptionValue = calculateOptionPrice(pCallPutFlag, CInt(pEuropeanAmericanFlag), pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblHigh)
            While ldblOptionValue < pOptionPrice
                ldblHigh = ldblHigh * 2
                ldblOptionValue = calculateOptionPrice(pCallPutFlag, CInt(pEuropeanAmericanFlag), pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblHigh)
                ' The test runs after each doubling, so the bound goes 100, 200, 400 and so on.
                ' The 27th doubling gives about 1.34E+10, which passes 1E+10 and ends the search.
                If ldblHigh > root2 Then
                    Return ldblImpliedVolatility
                End If
            End While

            ' The loop keeps the target price between the prices at ldblLow and ldblHigh, assuming
            ' price rises with volatility. Because the range includes both ends, it runs
            ' pintMaxIterations + 1 times.
            For lintcnt = 0 To pintMaxIterations
                ldblMid = (ldblLow + ldblHigh) * 0.5
                ldblOptionValue = calculateOptionPrice(pCallPutFlag, CInt(pEuropeanAmericanFlag), pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblMid)
                Dim ldblFuctionMid As Double
                ldblFuctionMid = ldblOptionValue - pOptionPrice

                If System.Math.Abs(ldblFuctionMid) < root1 Then
                    CalculateGreeks(pCallPutFlag, pEuropeanAmericanFlag, pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblMid, -1, -1)
                    Return ldblMid

                End If

                ' If the midpoint price is too low, the root lies above the midpoint, so the lower
                ' bound moves up; otherwise the upper bound moves down.
                If ldblFuctionMid < 0 Then
                    ldblLow = ldblMid
                Else
                    ldblHigh = ldblMid
                End If


            Next

        End If

        ' Reached when no midpoint priced within tolerance. With a negative iteration count the
        ' loop never runs, and ldblMid is still 0.
        Return ldblMid

    End Function

    ''' <summary>
    ''' Keeps two guesses, a high one starting at 100 and a low one at 50, and moves one of them
    ''' each round. The two flags record which guess moved, so only that guess is repriced next
    ''' round while the other keeps its stored price. It stops when either price is within pDelta of
    ''' the target or when pMaxIterations rounds have run.
    ''' </summary>
    Public Function CalculateImpliedVolatality1(ByVal pCallPutFlag As String, ByVal pEuropeanAmericanFlag As Integer, ByVal pUnderlyingAssetPrice As Double, ByVal pStrikePrice As Double, ByVal pTimeToExpiry As Double, ByVal pRiskFreeInterest As Double, ByVal pDividendYield As Double, ByVal pOptionsPrice As Double, ByVal pDelta As Double, ByVal pMaxIterations As Long) As Double

        Dim ldblImpliedVolatility As Double = 0.0
        Dim ldblInitialGuessHigh As Double = 0.0
        Dim ldblInitialGuessLow As Double = 0.0
        Dim ldblCurrentOptionPrice As Double = 0.0
        Dim ldblY As Double = 0.0
        Dim lblnIsCorrectValueFound As Boolean = False
        Dim lblnCanCountinue As Boolean = True
        Dim lblnCanCountinue1 As Boolean = True
        Dim lintLoopCnt As Long
        ldblInitialGuessHigh = 100
        ldblInitialGuessLow = 50
        Dim ldblOldInitialGuessHigh As Double = ldblInitialGuessHigh
        Dim ldblOldInitialGuessLow As Double = ldblInitialGuessLow

        lintLoopCnt = 0
        While Not lblnIsCorrectValueFound And (lblnCanCountinue Or lblnCanCountinue1) And lintLoopCnt < pMaxIterations
            Console.WriteLine(CStr(lintLoopCnt) & " H " & CStr(ldblInitialGuessHigh) & " L " & CStr(ldblInitialGuessLow))
            If lblnCanCountinue Then
                ldblCurrentOptionPrice = calculateOptionPrice(pCallPutFlag, pEuropeanAmericanFlag, pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblInitialGuessHigh)
            End If
            If lblnCanCountinue1 Then
                ldblY = calculateOptionPrice(pCallPutFlag, pEuropeanAmericanFlag, pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblInitialGuessLow)
            End If
            ' The low guess is tested first and the high one second, so if both are within pDelta
            ' the high guess is returned.
            If System.Math.Abs(ldblY - pOptionsPrice) <= pDelta Then
                ldblImpliedVolatility = ldblInitialGuessLow
                lblnIsCorrectValueFound = True
            End If
            If System.Math.Abs(ldblCurrentOptionPrice - pOptionsPrice) <= pDelta Then
                ldblImpliedVolatility = ldblInitialGuessHigh
                lblnIsCorrectValueFound = True
            End If
            If lblnIsCorrectValueFound = False Then
                ' Both prices are above the target, so the pair shifts toward lower volatility.
                ' The cheaper guess takes the other one's place and a new guess is made below it.
                ' Example on the first round: the high guess 100 becomes 50, and the low guess 50
                ' halves to 25 because its saved old value equals it.
                If ldblCurrentOptionPrice > pOptionsPrice And ldblY > pOptionsPrice Then
                    If ldblCurrentOptionPrice > ldblY Then
                        ldblOldInitialGuessHigh = ldblInitialGuessHigh
                        ldblInitialGuessHigh = ldblInitialGuessLow
                        ldblCurrentOptionPrice = ldblY 'swap
                        ' Halving is used when there is no distinct earlier low to return to.
                        ' Otherwise the low guess goes back to its previous value, which narrows
                        ' the gap rather than widening it.
                        If (ldblOldInitialGuessLow = ldblInitialGuessLow Or ldblOldInitialGuessLow = ldblInitialGuessHigh) Or ldblOldInitialGuessLow > ldblInitialGuessHigh Then
                            ldblOldInitialGuessLow = ldblInitialGuessLow
                            ldblInitialGuessLow = ldblInitialGuessLow / 2
                        Else
                            ldblInitialGuessLow = ldblOldInitialGuessLow
                        End If

                        lblnCanCountinue = False
                        lblnCanCountinue1 = True
                    Else
                        ldblOldInitialGuessLow = ldblInitialGuessLow
                        ldblInitialGuessLow = ldblInitialGuessHigh
                        ldblY = ldblCurrentOptionPrice ' swap
                        If (ldblInitialGuessHigh = ldblOldInitialGuessHigh Or ldblInitialGuessLow = ldblOldInitialGuessHigh) Or ldblInitialGuessLow > ldblOldInitialGuessHigh Then
                            ldblOldInitialGuessHigh = ldblInitialGuessHigh
                            ldblInitialGuessHigh = ldblInitialGuessHigh * 2
                        Else
                            ldblInitialGuessHigh = ldblOldInitialGuessHigh
                        End If

                        lblnCanCountinue = True
                        lblnCanCountinue1 = False
                    End If
                ElseIf ldblCurrentOptionPrice > pOptionsPrice And ldblY < pOptionsPrice Then
                    ldblOldInitialGuessHigh = ldblInitialGuessHigh
                    ldblInitialGuessHigh = ldblInitialGuessHigh - (ldblInitialGuessHigh - ldblInitialGuessLow) / 2

                    lblnCanCountinue = True
                    lblnCanCountinue1 = False
                ElseIf ldblCurrentOptionPrice < pOptionsPrice And ldblY > pOptionsPrice Then
                    ldblOldInitialGuessLow = ldblInitialGuessLow
                    ldblInitialGuessLow = ldblInitialGuessLow + (ldblInitialGuessHigh - ldblInitialGuessLow) / 2
                    lblnCanCountinue = False
                    lblnCanCountinue1 = True
                ElseIf ldblCurrentOptionPrice < pOptionsPrice And ldblY < pOptionsPrice Then
                    'swaaping
                    If ldblY < ldblCurrentOptionPrice Then
                        ldblOldInitialGuessLow = ldblInitialGuessLow
                        ldblInitialGuessLow = ldblInitialGuessHigh
                        ldblY = ldblCurrentOptionPrice ' swap
                        If (ldblInitialGuessHigh = ldblOldInitialGuessHigh Or ldblInitialGuessLow = ldblOldInitialGuessHigh) Or ldblInitialGuessLow > ldblOldInitialGuessHigh Then
                            ldblOldInitialGuessHigh = ldblInitialGuessHigh
                            ldblInitialGuessHigh = ldblInitialGuessHigh * 2
                        Else
                            ldblInitialGuessHigh = ldblOldInitialGuessHigh
                        End If
                        lblnCanCountinue = True
                        lblnCanCountinue1 = False
                    Else
                        ldblOldInitialGuessHigh = ldblInitialGuessHigh
                        ldblInitialGuessHigh = ldblInitialGuessLow
                        ldblCurrentOptionPrice = ldblY 'swap
                        If (ldblOldInitialGuessLow = ldblInitialGuessLow Or ldblOldInitialGuessLow = ldblInitialGuessHigh) Or ldblOldInitialGuessLow > ldblInitialGuessHigh Then
                            ldblOldInitialGuessLow = ldblInitialGuessLow
                            ldblInitialGuessLow = ldblInitialGuessLow / 2
                        Else
                            ldblInitialGuessLow = ldblOldInitialGuessLow
                        End If

                        lblnCanCountinue = False
                        lblnCanCountinue1 = True
                    End If

                End If
            End If
            lintLoopCnt += 1
        End While
        ' With no exact hit, the guess whose last stored price is closer to the target is
        ' returned. A tie goes to the low guess.
        If lblnIsCorrectValueFound = False Then
            If System.Math.Abs(ldblY - pOptionsPrice) <= System.Math.Abs(ldblCurrentOptionPrice - pOptionsPrice) Then
                ldblImpliedVolatility = ldblInitialGuessLow
            Else
                ldblImpliedVolatility = ldblInitialGuessHigh
            End If
        End If
        Return ldblImpliedVolatility
    End Function
    ''' <summary>
    ''' Computes d1 = (ln(S/K) + (r - q + σ²/2)·t) / (σ·√t), with percent inputs divided by 100 and
    ''' t = days/365. Example: S = K = 100, r = 10, q = 0, σ = 20, 365 days gives (0 + 0.12·1) / 0.2
    ''' = 0.6. Zero days or zero volatility makes the divisor 0, and Double division then yields
    ''' infinity or NaN instead of throwing.
    ''' </summary>
    Private Shared Function CalculateDistribution1(ByVal pStockPrice As Double, ByVal pStrikePrice As Double, ByVal pContinousRate As Double, ByVal pDividendYield As Double, ByVal pAnnualVolatility As Double, ByVal pDaysToMatuirty As Long) As Double
        Dim ldblFirstHalf As Double
        Dim ldblSecondHalf As Double
        Dim ldblSecondHalfPart1 As Double
        Dim ldblSecondHalfPart2 As Double
        Dim ldblSecondHalfPart2Numerator As Double
        Dim ldblSecondHalfMolecule As Double
        Dim ldblSecondHalfDeno As Double
        Dim ldblDistribution As Double
        Dim ldblVolatilityPart As Double

        'Calculate Provably Grail
        ldblFirstHalf = System.Math.Log(pStockPrice / pStrikePrice)
        ldblSecondHalfPart1 = pContinousRate / 100 - pDividendYield / 100
        ldblSecondHalfPart2 = System.Math.Pow(pAnnualVolatility / 100, 2) / 2
        ldblSecondHalfMolecule = ldblSecondHalfPart1 + ldblSecondHalfPart2
        ' pDaysToMatuirty is a Long, so the year fraction is built from whole days only.
        ldblSecondHalfPart2Numerator = pDaysToMatuirty / 365
        ldblSecondHalf = ldblSecondHalfMolecule * ldblSecondHalfPart2Numerator

        ldblVolatilityPart = pAnnualVolatility / 100
        ldblSecondHalfDeno = ldblVolatilityPart * System.Math.Sqrt(pDaysToMatuirty / 365)

        'Now calculating Result
        ldblDistribution = (ldblFirstHalf + ldblSecondHalf) / ldblSecondHalfDeno

        Return ldblDistribution
    End Function

    ''' <summary>
    ''' Computes d2 = d1 - σ·√t. Continuing the example, 0.6 - 0.2·1 = 0.4.
    ''' </summary>
    Private Shared Function CalculateDistribution2(ByVal pDistribution1 As Double, ByVal pAnnualVolatiltiy As Double, ByVal pDayToMatuirty As Long) As Double
        Return (pDistribution1 - (pAnnualVolatiltiy / 100 * System.Math.Sqrt(pDayToMatuirty / 365)))

    End Function
#End Region

    ''' <summary>
    ''' Returns the discounted Black-Scholes value. As a side effect it refreshes all five Greek
    ''' fields at the given volatility.
    ''' </summary>
    Public Function CalculateOptionPrice(ByVal pCallPutFlag As String, ByVal pEuropeanAmericanFlag As Integer, ByVal pUnderlyingAssetPrice As Double, ByVal pStrikePrice As Double, ByVal pTimeToExpiry As Double, ByVal pRiskFreeInterest As Double, ByVal pDividendYield As Double, ByVal pVolatility As Double) As Double
        Dim ldblDistribution1 As Double
        Dim ldblDistribution2 As Double
        Dim ldblOptionValue As Double

        ' CLng rounds the expiry to whole days, using banker's rounding, so 2.5 becomes 2. The
        ' Greeks later receive the unrounded pTimeToExpiry for their own time terms.
        ldblDistribution1 = CalculateDistribution1(pUnderlyingAssetPrice, pStrikePrice, pRiskFreeInterest, pDividendYield, pVolatility, CLng(pTimeToExpiry))
        ldblDistribution2 = CalculateDistribution2(ldblDistribution1, pVolatility, CLng(pTimeToExpiry))
        ' The match is exact and case-sensitive: only "Call" prices a call, and any other text,
        ' including "call", prices a put.
        If pCallPutFlag.Equals("Call") Then
            ldblOptionValue = CalculateCall(pUnderlyingAssetPrice, CLng(pTimeToExpiry), pStrikePrice, pRiskFreeInterest, pDividendYield, pVolatility, ldblDistribution1, ldblDistribution2)
        Else
            ldblOptionValue = CalculatePut(pUnderlyingAssetPrice, CLng(pTimeToExpiry), pStrikePrice, pRiskFreeInterest, pDividendYield, pVolatility, ldblDistribution1, ldblDistribution2)
        End If

        ' The d values are passed in so CalculateGreeks skips recomputing them when they are
        ' non-negative.
        CalculateGreeks(pCallPutFlag, CStr(pEuropeanAmericanFlag), pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, pVolatility, ldblDistribution1, ldblDistribution2)
        Return ldblOptionValue
    End Function

    ''' <summary>
    ''' Computes S·e^(-qt)·N(d1) - K·e^(-rt)·N(d2). With the d1 = 0.6, d2 = 0.4 example this is
    ''' 100·0.7257 - 100·0.9048·0.6554, about 13.27.
    ''' </summary>
    Private Function CalculateCall(ByVal pStockPrice As Double, ByVal pDaysToMaturity As Long, ByVal pStrikePrice As Double, ByVal pContinousRate As Double, ByVal pDividendYield As Double, ByVal pAnnualVolatility As Double, ByVal pDistribution1 As Double, ByVal pDistribution2 As Double) As Double
        Dim ldblPart1 As Double
        Dim ldblNcDist1 As Double
        Dim ldblNcDist2 As Double
        Dim ldblCallPrice As Double

        ldblNcDist1 = mobjFormula.StandardNormalCumulativeDistribution(pDistribution1)
        ldblNcDist2 = mobjFormula.StandardNormalCumulativeDistribution(pDistribution2)
        ldblPart1 = (System.Math.Exp(-1 * (pDividendYield / 100) * (pDaysToMaturity / 365)))
        ldblCallPrice = (pStockPrice * ldblPart1 * ldblNcDist1) - (pStrikePrice * (System.Math.Exp(-(pContinousRate / 100) * (pDaysToMaturity / 365))) * ldblNcDist2)

        Return ldblCallPrice
    End Function


    ''' <summary>
    ''' Computes K·e^(-rt)·N(-d2) - S·e^(-qt)·N(-d1), using the symmetry of the normal distribution
    ''' instead of 1 - N(d).
    ''' </summary>
    Private Function CalculatePut(ByVal pStockPrice As Double, ByVal pDaysToMaturity As Long, ByVal pStrikePrice As Double, ByVal pContinousRate As Double, ByVal pDividendYield As Double, ByVal pAnnualVolatility As Double, ByVal pDistribution1 As Double, ByVal pDistribution2 As Double) As Double
        Dim ldblNcDist1 As Double
        Dim ldblNcDist2 As Double
        Dim ldblPutPrice As Double

        ldblNcDist1 = mobjFormula.StandardNormalCumulativeDistribution(-pDistribution1)
        ldblNcDist2 = mobjFormula.StandardNormalCumulativeDistribution(-pDistribution2)
        ldblPutPrice = (pStrikePrice * (System.Math.Exp(-(pContinousRate / 100) * pDaysToMaturity / 365)) * ldblNcDist2) - (pStockPrice * (System.Math.Exp(-(pDividendYield / 100) * pDaysToMaturity / 365)) * ldblNcDist1)

        Return ldblPutPrice
    End Function

    ''' <summary>
    ''' Writes delta, gamma, theta (per day), vega and rho into the fields. It takes volatility,
    ''' rates and yield in percent and time in days, and keeps the day count fractional.
    ''' </summary>
    Public Sub CalculateGreeks(ByVal pCallPutFlag As String, ByVal pEuropeanAmericanFlag As String, ByVal pUnderlyingAssetPrice As Double, ByVal pStrikePrice As Double, ByVal pTimeToExpiry As Double, ByVal pRiskFreeInterest As Double, ByVal pDividendYield As Double, ByVal pVolatality As Double, ByVal pDistribution1 As Double, ByVal pDistribution2 As Double)
        Dim ldblPart1 As Double
        Dim ldblPart2 As Double

        ' A negative argument, such as the -1 passed by the implied-volatility code, means
        ' "compute from the inputs". A genuinely negative d1 or d2 is simply recomputed to the
        ' same value.
        If pDistribution1 < 0 Then
            pDistribution1 = CalculateDistribution1(pUnderlyingAssetPrice, pStrikePrice, pRiskFreeInterest, pDividendYield, pVolatality, CLng(pTimeToExpiry))
        End If

        If pDistribution2 < 0 Then
            pDistribution2 = CalculateDistribution2(pDistribution1, pVolatality, CLng(pTimeToExpiry))
        End If
        'gamma is same for Call and Put
        'gamma = npd1/(s*x*sqrt(t))
        mdblGamma = (Formula.StandardNormalProbabilityDensity(pDistribution1)) / (pUnderlyingAssetPrice * (pVolatality / 100) * System.Math.Sqrt(pTimeToExpiry / 365))

        'Vega is Same
        ''calculate Theta is same for both call and puts
        'theta = -(s*x*e-yt*npd1)/2*sqrt(t) + qs*e-yt*nd1 - r*k*e-rt*nd2
        ldblPart1 = (-1 * pUnderlyingAssetPrice * Formula.StandardNormalProbabilityDensity(pDistribution1) * (pVolatality / 100) * (Math.Exp(-(pDividendYield / 100) * (pTimeToExpiry / 365)))) / (2 * Math.Sqrt(pTimeToExpiry / 365))

        'calculate Delta,Rho and for both
        If pCallPutFlag.Equals("Call") Then
            'we have call price here
            'calculate Delta
            'delta = e-yt*n(d1)
            mdblDelta = mobjFormula.StandardNormalCumulativeDistribution(pDistribution1) * Math.Exp(-(pDividendYield / 100) * (pTimeToExpiry / 365))

            'calculate Theta
            'theta = -(s*x*e-yt*npd1)/2*sqrt(t) + qs*e-yt*nd1 - r*k*e-rt*nd2
            ldblPart2 = ((pDividendYield / 100) * pUnderlyingAssetPrice * mobjFormula.StandardNormalCumulativeDistribution(pDistribution1) * (Math.Exp(-(pDividendYield / 100) * (pTimeToExpiry / 365))) - (pRiskFreeInterest / 100) * pStrikePrice * Math.Exp(-(pRiskFreeInterest / 100) * (pTimeToExpiry / 365)) * mobjFormula.StandardNormalCumulativeDistribution(pDistribution2))

            mdblTheta = ldblPart1 + ldblPart2

            'Calculate Rho: 
            'rho = tke-rtnd2
            mdblRho = (pStrikePrice * (pTimeToExpiry / 365) * Math.Exp((pTimeToExpiry / 365)) * mobjFormula.StandardNormalCumulativeDistribution(-pDistribution2))

            'Calculate Rho:
            'rho = k * t * exp(rt) * ncdfnd1 * exp (-dt)
            mdblRho = pStrikePrice * (pTimeToExpiry / 365) * Math.Exp(-1 * (pRiskFreeInterest / 100) * (pTimeToExpiry / 365)) * mobjFormula.StandardNormalCumulativeDistribution(pDistribution2) * Math.Exp(-1 * (pDividendYield / 100) * (pTimeToExpiry / 365))

        Else

            'calculate Delta
            '  delta = e-yt(n(d1) - 1)
            mdblDelta = -1 * mobjFormula.StandardNormalCumulativeDistribution(-pDistribution1) * Math.Exp(-(pDividendYield / 100) * (pTimeToExpiry / 365))

            'calculate Theta
            'theta = -(s*y*e-yt*npd1)/2*sqrt(t) - qs*e-yt*nd-1 + r*k*e-rt*nd-2
            ldblPart2 = ((-(pDividendYield / 100)) * pUnderlyingAssetPrice * mobjFormula.StandardNormalCumulativeDistribution(-pDistribution1) * (Math.Exp(-(pDividendYield / 100) * (pTimeToExpiry / 365))) + ((pRiskFreeInterest / 100) * pStrikePrice * Math.Exp(-(pRiskFreeInterest / 100) * (pTimeToExpiry / 365)) * mobjFormula.StandardNormalCumulativeDistribution(-pDistribution2)))
            mdblTheta = ldblPart1 + ldblPart2

            'Calculate Rho:
            'rho = -tKeXP(-rt)nd2
            mdblRho = -1 * pStrikePrice * (pTimeToExpiry / 365) * Math.Exp(pTimeToExpiry / 365) * mobjFormula.StandardNormalCumulativeDistribution(-pDistribution2)

            'Calculate Rho:
            'rho = -k * t * exp(rt) * ncdfnd1 * exp (-dt)
            mdblRho = -1 * pStrikePrice * (pTimeToExpiry / 365) * Math.Exp(-1 * (pRiskFreeInterest / 100) * (pTimeToExpiry / 365)) * mobjFormula.StandardNormalCumulativeDistribution(-pDistribution2) * Math.Exp(-1 * (pDividendYield / 100) * (pTimeToExpiry / 365))

        End If

        'Daily Theta is the change in value of the option with respect to time(one day)
        'Daily theta equal (theta/365)
        mdblTheta = mdblTheta / 365

        'vega is same for put and call
        mdblVega = (pUnderlyingAssetPrice * Math.Sqrt(pTimeToExpiry / 365) * Formula.StandardNormalProbabilityDensity(pDistribution1) * Math.Exp((-pDividendYield / 100) * (pTimeToExpiry / 365)))
    End Sub

    ''' <summary>
    ''' Like the other Get properties, this returns whatever the last pricing or CalculateGreeks
    ''' call stored.
    ''' </summary>
    Public ReadOnly Property GetGamma() As Double
        Get
            Return mdblGamma
        End Get
    End Property

    Public ReadOnly Property GetTheta() As Double
        Get
            Return mdblTheta
        End Get
    End Property

    Public ReadOnly Property GetDelta() As Double
        Get
            Return mdblDelta
        End Get
    End Property

    Public ReadOnly Property GetVega() As Double
        Get
            Return mdblVega
        End Get
    End Property

    Public ReadOnly Property GetRho() As Double
        Get
            Return mdblRho
        End Get
    End Property


    ''' <summary>
    ''' Walks volatility down from 100 in steps that start at 10. Each time a step lands at or below
    ''' the target price, it goes back one step and divides the step by 10. Example: if 30 prices
    ''' too low, it returns to 40 and tries 39, 38 and so on. It returns the volatility within
    ''' pDelta of the target, or 0 once the step reaches 0.0001 or the iteration cap is hit.
    ''' </summary>
    Public Function CalculateImpliedVolatalityDown(ByVal pCallPutFlag As String, ByVal pEuropeanAmericanFlag As Integer, ByVal pUnderlyingAssetPrice As Double, ByVal pStrikePrice As Double, ByVal pTimeToExpiry As Double, ByVal pRiskFreeInterest As Double, ByVal pDividendYield As Double, ByVal pOptionsPrice As Double, ByVal pDelta As Double, ByVal pMaxIterations As Long) As Double


        Dim lblnClosed As Boolean
        Dim lintStep As Double = 10
        Dim ldblIV As Double = 100
        Dim ldblOptionPrice As Double
        Dim ldblOldIV As Double = 100
        Dim lintIterationCnt As Integer

        While Not lblnClosed And lintIterationCnt < pMaxIterations And lintStep > 0.0001
            ldblOptionPrice = CalculateOptionPrice(pCallPutFlag, pEuropeanAmericanFlag, pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblIV)
            Console.WriteLine(CStr(lintIterationCnt) & " Down IV " & CStr(ldblIV) & " OP " & CStr(ldblOptionPrice))
            If System.Math.Abs(ldblOptionPrice - pOptionsPrice) <= pDelta Then
                lblnClosed = True
            End If
            If ldblOptionPrice > pOptionsPrice And lblnClosed = False Then
                ' Landing exactly on zero volatility would make the d1 divisor zero, so in that
                ' case the step shrinks instead.
                If ldblIV - lintStep <> 0 Then
                    ldblOldIV = ldblIV
                    ldblIV -= lintStep
                Else
                    lintStep = lintStep / 10
                End If

            Else
                If lblnClosed = False Then
                    ' ldblOldIV is the last volatility still priced above the target, so the finer
                    ' steps restart from there.
                    ldblIV = ldblOldIV
                    lintStep = lintStep / 10

                End If
            End If
            lintIterationCnt += 1

        End While
        If lblnClosed = True Then
            Return ldblIV
        Else

            Return 0

        End If

    End Function

    ''' <summary>
    ''' Mirrors the downward search, starting at 0.1 and stepping up by 10, so the trial values are
    ''' 0.1, 10.1, 20.1 and so on. An overshoot returns to the last volatility priced below the
    ''' target and divides the step by 10. It returns 0 when the tolerance is never met.
    ''' </summary>
    Public Function CalculateImpliedVolatalityUp(ByVal pCallPutFlag As String, ByVal pEuropeanAmericanFlag As Integer, ByVal pUnderlyingAssetPrice As Double, ByVal pStrikePrice As Double, ByVal pTimeToExpiry As Double, ByVal pRiskFreeInterest As Double, ByVal pDividendYield As Double, ByVal pOptionsPrice As Double, ByVal pDelta As Double, ByVal pMaxIterations As Long) As Double

        Dim lblnClosed As Boolean
        Dim lintStep As Double = 10
        Dim ldblIV As Double = 0.1
        Dim ldblOptionPrice As Double
        Dim ldblOldIV As Double = 0.1
        Dim lintIterationCnt As Integer

        While Not lblnClosed And lintIterationCnt < pMaxIterations And lintStep > 0.0001
            ldblOptionPrice = CalculateOptionPrice(pCallPutFlag, pEuropeanAmericanFlag, pUnderlyingAssetPrice, pStrikePrice, pTimeToExpiry, pRiskFreeInterest, pDividendYield, ldblIV)
            Console.WriteLine(CStr(lintIterationCnt) & " UP IV " & CStr(ldblIV) & " OP " & CStr(ldblOptionPrice))

            If System.Math.Abs(ldblOptionPrice - pOptionsPrice) <= pDelta Then
                lblnClosed = True
            End If
            If ldblOptionPrice < pOptionsPrice And lblnClosed = False Then
                If ldblIV - lintStep <> 0 Then
                    ldblOldIV = ldblIV
                    ldblIV += lintStep
                Else
                    lintStep = lintStep / 10
                End If

            Else
                If lblnClosed = False Then
                    ldblIV = ldblOldIV
                    lintStep = lintStep / 10
                End If
            End If

            lintIterationCnt += 1
        End While

        If lblnClosed = True Then
            Return ldblIV
        End If

        Return 0
    End Function
End Class
