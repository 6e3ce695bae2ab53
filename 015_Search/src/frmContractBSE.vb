''' <summary>
''' Contract details window of the BSE derivatives contracts (see frmContract).
''' </summary>
Public Class frmContractBSE
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_BSE_VALUE), CInt(Constants.General.MKT_DERIVATIVE_VALUE))
    End Sub
End Class
