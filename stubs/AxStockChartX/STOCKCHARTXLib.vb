' Stand-in for the enums of the StockChartX ActiveX type library (STOCKCHARTXLib), only the
' members 008_Chart uses. The order of Indicator and PriceStyle is the order in which
' AxStockChartX.EnumIndicators / EnumPriceStyles list them, since the chart combos index by it.
Namespace STOCKCHARTXLib

    Public Enum SeriesType
        stLineChart = 0
        stCandleChart = 1
        stStockBarChart = 2
        stVolumeChart = 3
    End Enum

    Public Enum ScaleType
        stLinearScale = 0
        stSemiLogScale = 1
    End Enum

    Public Enum StudyType
        lsTrendLine = 0
        lsEllipse
        lsRectangle
        lsSpeedLines
        lsGannFan
        lsFibonacciArcs
        lsFibonacciFan
        lsFibonacciRetracements
        lsFibonacciTimeZones
        lsTironeLevels
        lsQuadrantLines
        lsRaffRegression
        lsErrorChannel
    End Enum

    Public Enum SymbolType
        soBuySymbolObject = 0
        soSellSymbolObject
        soExitSymbolObject
    End Enum

    Public Enum Indicator
        indSimpleMovingAverage = 0
        indExponentialMovingAverage
        indWeightedMovingAverage
        indBollingerBands
        indWilliamsPctR
        indMassIndex
        indCustomIndicator
    End Enum

    Public Enum ParamType
        ptSymbol = 1
        ptPeriods = 2
        ptPointsOrPercent = 3
        ptLimitMoveValue = 4
    End Enum

    Public Enum PriceStyle
        psStandard = 0
        psLine
        psHeikinAshi
        psThreeLineBreak
    End Enum

End Namespace
