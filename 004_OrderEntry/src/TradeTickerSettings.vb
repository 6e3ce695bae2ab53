''' <summary>
''' User settings of the trade ticker in the main window's status area: shown or not, number of
''' panels, and the colours of buy and sell trades (ARGB integers as text). Read and saved with the
''' other user settings (GetUserSettings / SaveUserSettings).
''' </summary>
Public Class TradeTickerSettings
    Public Shared ShowTradeTicker As Boolean = False
    Public Shared NoOfPanels As String = "5"
    Public Shared BuyColor As String = System.Drawing.Color.Blue.ToArgb().ToString()
    Public Shared SellColor As String = System.Drawing.Color.Red.ToArgb().ToString()
End Class
