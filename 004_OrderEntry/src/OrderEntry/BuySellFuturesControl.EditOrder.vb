Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    ''' <summary>
    ''' Shows an order of the order book for modification (BuySellControl.EditOrder): the entry
    ''' in modify mode with the order's values in the fields, and the values it had kept in
    ''' mobjOldOrderEntry, so the confirmation marks what the user changed.
    ''' </summary>
    Public Function EditOrder(ByVal pobjDerivativesOrderInfo As DerivativesOrderInfo, ByRef pstrErrorMessage As String) As Boolean
        Try
            If pobjDerivativesOrderInfo Is Nothing Then Return False
            lblConfirm.Visible = False
            ClearControls()
            pobjDerivativesOrderInfo.Mode = enumOrderMode.ModifyOrder
            mlbnOrderEntered = False
            mobjOrderEntry = New DerivativesOrderEntry(pobjDerivativesOrderInfo)
            RemoveHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
            AddHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
            mobjOrderEntry.BusinessLogic = mobjBusinessLogic
            DerivativesOrderEntry.CONTROL_ON_ORDER_ENTRY = CONTROL_ON_ORDER_ENTRY
            mobjOldOrderEntry = New ChangedOrderDetails(mobjOrderEntry)
            EnableDisableControls(True)
            PopulateControls(False, False)
            Return True
        Catch ex As Exception
            pstrErrorMessage = ex.Message
            Return False
        End Try
    End Function
End Class
End Namespace
