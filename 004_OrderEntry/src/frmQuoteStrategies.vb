''' <summary>
''' Auto quote strategies, opened by the menu's Auto Quote Entry; TokenColl holds the scrips
''' ("token^exchangeId^marketId") whose prices the strategies follow, which the market-by-price and
''' net position subscriptions keep open (modMDI.MessagesAndDatabases, frmListNetPosition.Subscriptions).
''' </summary>
Public Class frmQuoteStrategies
    Inherits GUI.cmpForm

    Public Shared TokenColl As New ArrayList

    Public Sub New()
        MyBase.New()
        Me.Text = "Quote Strategies"
    End Sub
End Class
