''' <summary>
''' Contract details window of the NMCE commodities contracts (see frmContract).
''' </summary>
Public Class frmContractNMCE
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_NMCE_VALUE), CInt(Constants.General.MKT_COMMODITIES_VALUE))
    End Sub
End Class
