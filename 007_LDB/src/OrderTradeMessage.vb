
''' <summary>
''' Order and trade messages in the per-user transaction database of the local-database mode:
''' table Constants.General.TABLE_ORDER_TRADE_MESSAGES with the OrderTradeMessages columns.
''' </summary>
Public Class OrderTradeMessage

    Public Shared Sub OpenTable(ByVal pobjConnection As SqlClient.SqlConnection, ByVal plngUserId As Long, ByVal pstrAppPath As String, ByVal pblnRecreate As Boolean)
        Order.EnsureTable(pobjConnection, Constants.General.TABLE_ORDER_TRADE_MESSAGES, Order.BeanFields(GetType(Constants.OrderTradeMessages)))
    End Sub

End Class
