''' <summary>
''' Fetches a list from the local database (local-database mode) and hands the list message back
''' through ReturnLDBData. The order book only detaches from it (frmListOrders.ListRefresh.vb:506-527).
''' </summary>
Public Class FetchDataFromLDB
    Public Event ReturnLDBData(ByVal pstrListMessage As String, ByRef pobjClassInstance As FetchDataFromLDB, ByRef pobjThreadReference As System.Threading.Thread)
End Class
