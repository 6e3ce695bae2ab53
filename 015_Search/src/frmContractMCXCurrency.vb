''' <summary>
''' Contract details window of the MCX currency contracts (see frmContract).
''' </summary>
Public Class frmContractMCXCurrency
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_MCX_VALUE), CInt(Constants.General.MKT_CURRENCY_VALUE))
    End Sub
End Class
