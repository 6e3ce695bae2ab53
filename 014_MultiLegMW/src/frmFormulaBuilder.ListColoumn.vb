Partial Public Class frmFormulaBuilder
    ''' <summary>
    ''' The market watch fields a formula may use: the name written as "leg.Name" and the
    ''' position of the field in the market watch (61) record that MWRef keeps.
    ''' </summary>
    Partial Public Class ListColoumn
        Public Shared ReadOnly Property listColumn() As Column()
            Get
                If mColumns Is Nothing Then
                    mColumns = New Column() {
                        New Column(8, "LTP", "Last Traded Price"), New Column(16, "BuyPrice", "Buy Price"),
                        New Column(19, "SellPrice", "Sell Price"), New Column(15, "BuyQty", "Buy Qty"),
                        New Column(18, "SellQty", "Sell Qty"), New Column(14, "ATP", "Average Traded Price"),
                        New Column(22, "Open", "Open"), New Column(23, "High", "High"), New Column(24, "Low", "Low"),
                        New Column(21, "Close", "Close"), New Column(10, "NetChange", "Net Change"),
                        New Column(11, "PercentChange", "% Change"), New Column(12, "LTQ", "Last Traded Qty"),
                        New Column(7, "Volume", "Volume"), New Column(17, "TotBuyQty", "Total Buy Qty"),
                        New Column(20, "TotSellQty", "Total Sell Qty"), New Column(34, "OI", "Open Interest")}
                End If
                Return mColumns
            End Get
        End Property
    End Class
End Class
