''' <summary>
''' Contract details window of the NSE currency contracts (see frmContract).
''' </summary>
Public Class frmContractNseCurrency
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_NSE_VALUE), CInt(Constants.General.MKT_CURRENCY_VALUE))
    End Sub
End Class
