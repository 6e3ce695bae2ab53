''' <summary>
''' Contract details window of the NCDEX commodities contracts (see frmContract).
''' </summary>
Public Class frmContractNCDEX
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_NCDEX_VALUE), CInt(Constants.General.MKT_COMMODITIES_VALUE))
    End Sub
End Class
