''' <summary>
''' Contract details window of the GBOT commodities contracts (see frmContract).
''' </summary>
Public Class frmContractGBOT
    Inherits frmContract

    Public Sub New()
        MyBase.New(CInt(Constants.General.EX_GBOT_VALUE), CInt(Constants.General.MKT_COMMODITIES_VALUE))
    End Sub
End Class
