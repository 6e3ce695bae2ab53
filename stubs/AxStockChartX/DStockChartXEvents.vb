' Stand-in for the event argument classes and delegates of the StockChartX interop
' (AxSTOCKCHARTXLib._DStockChartXEvents_*), only the two events 008_Chart handles.
Namespace AxSTOCKCHARTXLib

    Public Class _DStockChartXEvents_EnumPriceStyleEvent
        Public priceStyle As Integer
        Public priceStyleName As String
        Public Sub New(ByVal priceStyle As Integer, ByVal priceStyleName As String)
            Me.priceStyle = priceStyle
            Me.priceStyleName = priceStyleName
        End Sub
    End Class

    Public Class _DStockChartXEvents_EnumIndicatorEvent
        Public indicatorType As Integer
        Public indicatorName As String
        Public Sub New(ByVal indicatorType As Integer, ByVal indicatorName As String)
            Me.indicatorType = indicatorType
            Me.indicatorName = indicatorName
        End Sub
    End Class

    Public Delegate Sub _DStockChartXEvents_EnumPriceStyleEventHandler(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumPriceStyleEvent)
    Public Delegate Sub _DStockChartXEvents_EnumIndicatorEventHandler(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumIndicatorEvent)

End Namespace
