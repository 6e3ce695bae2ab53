''' <summary>
''' Contract details window of the BSE currency contracts (see frmContract).
''' </summary>
Public Class frmContractBSECurrency
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_BSE_VALUE), CInt(Constants.General.MKT_CURRENCY_VALUE))
    End Sub
End Class
