Namespace OrderEntry
Partial Class BuySellCashControl
    Inherits BuySellControlBase
    Implements IBuySellControl
    Friend WithEvents btnSaveOrder As System.Windows.Forms.Button
End Class
End Namespace
