Namespace OrderEntry
''' <summary>
''' Base of the order legs (BuySellCashControl, BuySellFuturesControl): the leg's right-click menu
''' (Buy / Sell switch the side), its title for messages, and the events by which a leg asks the
''' order panel (BuySellControl) to add another leg or remove itself.
''' </summary>
Public Class BuySellControlBase
    Inherits GUI.cmpUserControl

    Protected mstrTitle As String = modMDI.gstrMyTitle
    Protected WithEvents mntBuy As New MenuItem("Buy")
    Protected WithEvents mntSell As New MenuItem("Sell")
    Protected WithEvents mnuOrderEntry As New ContextMenu

    Public Event AddBuySellControl(ByVal pintControlType As Integer)
    Public Event RemoveBuySellControl(ByRef pobjControl As Control)

    Public Sub New()
        MyBase.New()
        mnuOrderEntry.MenuItems.AddRange(New MenuItem() {mntBuy, mntSell})
        Me.ContextMenu = mnuOrderEntry
    End Sub

End Class
End Namespace
