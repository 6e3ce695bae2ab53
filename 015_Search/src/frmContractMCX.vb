''' <summary>
''' Contract details window of the MCX commodities contracts (see frmContract).
''' </summary>
Public Class frmContractMCX
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_MCX_VALUE), CInt(Constants.General.MKT_COMMODITIES_VALUE))
    End Sub
End Class
