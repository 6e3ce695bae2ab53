Namespace OrderEntry
    Partial Public Class BuySellCashControl
        ''' <summary>
        ''' Shows an order of the order book for modification (BuySellControl.EditOrder): the entry
        ''' in modify mode with the order's values in the fields, and the values it had kept in
        ''' mobjOldOrderEntry, so the confirmation marks what the user changed.
        ''' </summary>
        Public Function EditOrder(ByVal pobjCashOrderInfo As CashOrderInfo, ByRef pstrErrorMessage As String) As Boolean
            Try
                If pobjCashOrderInfo Is Nothing Then Return False
                lblConfirm.Visible = False
                ClearControls()
                pobjCashOrderInfo.Mode = CashOrderInfo.Modes.QueryMode
                mlbnOrderEntered = False
                mobjOrderEntry = New CashOrderEntry(pobjCashOrderInfo)
                RemoveHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
                AddHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
                mobjOrderEntry.BusinessLogic = mobjBusinessLogic
                CashOrderEntry.CONTROL_ON_ORDER_ENTRY = Me.CONTROL_ON_ORDER_ENTRY
                mobjOldOrderEntry = New ChangedOrderDetails(mobjOrderEntry)
                EnableDisableControls(True)
                PopulateControls(False, False)
                Return True
            Catch objException As Exception
                pstrErrorMessage = objException.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
