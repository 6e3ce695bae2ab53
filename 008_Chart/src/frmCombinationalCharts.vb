' frmCombinationalCharts: the picker of price and volume chart types for the basic chart.
' frmChart listens to its shared onChartTypeSelection (LoadInitialSettings ->
' SetCombinationalCharts); nothing shows it.
Public Class frmCombinationalCharts
    Inherits GUI.cmpForm

    Public Shared Event onChartTypeSelection(ByVal pintPriceChart As Integer, ByVal pintVolChart As Integer)

End Class
