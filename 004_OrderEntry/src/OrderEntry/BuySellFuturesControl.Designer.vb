Namespace OrderEntry
Partial Class BuySellFuturesControl
    Inherits OrderEntry.BuySellControlBase

    Friend WithEvents ctlBackOfficeId As LoginBackOfficeIdControl.BackOffice
    Friend WithEvents chkRetainClient As GUI.cmpCheckbox
    Friend WithEvents lblBackOfficeId As GUI.cmpLabel
End Class
End Namespace
