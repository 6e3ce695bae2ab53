Imports CommonDialog
Imports RecordSplitter

''' <summary>
''' The order book's Modify: frmListOrders raises EditOrderEvent with the order's id (OEID) and the
''' main window shows that order, as the server holds it, in the order window.
''' </summary>
Partial Class frmMDI

    ''' <summary>
    ''' The order's image (PreEditOrder, read as ExcelOrderEntry reads it) in the order window in
    ''' modify mode (frmFloatingOrder.EditOrder): the scrip, side, quantities, prices, client and the
    ''' order's ids, so the leg sends the changed price or quantity as a modification.
    ''' </summary>
    Public Sub EditOrder(ByVal plngOrderId As Long)
        Dim lobjImage As New RecordHelper(OrderEntry.ExcelOrderEntry.GetOrderImage(plngOrderId))
        If lobjImage.getField(0, 0) <> Constants.General.SUCCESS_FLAG Then
            MyMessage.Show(lobjImage.getField(0, 1), gstrMyTitle, "Order Book", CustomDialogIcons.Information)
            Exit Sub
        End If
        Dim lintRow As Integer = Constants.General.ROW_DATA_START
        Dim lstrExchange As String = lobjImage.getFieldByName(lintRow, OrderBean.f_Destination)
        Dim lstrMarket As String = lobjImage.getFieldByName(lintRow, OrderBean.f_Market)
        Dim lstrToken As String = lobjImage.getFieldByName(lintRow, OrderBean.f_Token)
        Dim lstrKey As String = lstrToken & "^" & lstrExchange & "^" & lstrMarket
        Dim lobjOrders As ArrayList = GetCurrentlySelectedScript(lstrKey, CInt(Val(lobjImage.getFieldByName(lintRow, OrderBean.f_BuySellIndicator))), 0, False, lstrKey, False)
        If lobjOrders.Count = 0 Then
            MyMessage.Show("Scrip of the order is not in the masters", gstrMyTitle, "Order Book", CustomDialogIcons.Information)
            Exit Sub
        End If

        Dim lobjOrder As OrderEntry.OrderInfo = CType(lobjOrders(0), OrderEntry.OrderInfo)
        lobjOrder.Volume = lobjImage.getFieldByName(lintRow, OrderBean.f_Volume)
        lobjOrder.VolumeRemaining = lobjImage.getFieldByName(lintRow, OrderBean.f_VolumeRemaining)
        lobjOrder.DisclosedVolume = lobjImage.getFieldByName(lintRow, OrderBean.f_DisclosedVolume)
        lobjOrder.Price = lobjImage.getFieldByName(lintRow, OrderBean.f_Price)
        lobjOrder.TriggerPrice = lobjImage.getFieldByName(lintRow, OrderBean.f_TriggerPrice)
        lobjOrder.BackOfficeId = lobjImage.getFieldByName(lintRow, OrderBean.f_USBackOfficeId)
        lobjOrder.BookType = lobjImage.getFieldByName(lintRow, OrderBean.f_BookType)
        lobjOrder.OrderId = lobjImage.getFieldByName(lintRow, OrderBean.f_Id)
        lobjOrder.OrderNumber = lobjImage.getFieldByName(lintRow, OrderBean.f_OrderNumber)
        lobjOrder.TransactionCode = lobjImage.getFieldByName(lintRow, OrderBean.f_TransactionCode)
        lobjOrder.RowState = lobjImage.getFieldByName(lintRow, OrderBean.f_RowState)
        If TypeOf lobjOrder Is OrderEntry.CashOrderInfo Then
            CType(lobjOrder, OrderEntry.CashOrderInfo).Delivery = (lobjImage.getFieldByName(lintRow, OrderBean.f_Field3) = "Y")
        Else
            Dim lobjContract As Utilities.Contract = CType(gobjUtilityScript.GetScript(CInt(lstrExchange), CLng(lstrToken), CInt(lstrMarket)), Utilities.Contract)
            If lobjContract IsNot Nothing Then
                With CType(lobjOrder, OrderEntry.DerivativesOrderInfo)
                    .ContractInfo = lobjContract
                    .InstrumentName = lobjContract.InstrumentName
                    .Symbol = lobjContract.Symbol
                    .Name = lobjContract.Name
                    .ExpiryDate = lobjContract.DisplayExpiryDate
                    .StrikePrice = CStr(lobjContract.DisplayStrikePrice)
                    .OptionType = lobjContract.OptionType
                End With
            End If
        End If

        OpenOrderWindow(0, "", CInt(lstrMarket), 0)
        gfrmFloatingOrder.EditOrder(lobjOrder)
    End Sub

    ''' <summary>
    ''' An order (75) or trade (76) record to the order and trade books, open or hidden (their
    ''' Closing only hides them), as their AutoRefresh takes it: the exchange order number, exchange
    ''' (field 3) and token (field 5), the trade number of a trade and the transaction code (field 1),
    ''' so only that order's row changes and a trade reaches the trade pane.
    ''' </summary>
    Private Sub RouteToBooks(ByVal pobjRecord As RecordHelper, ByVal pstrOrderNumber As String, ByVal pstrTradeNumber As String)
        For Each lstrBook As String In New String() {"frmListOrders", "frmListTrades"}
            If gfrmPopupWinColl.ContainsKey(lstrBook) Then
                CType(gfrmPopupWinColl(lstrBook), frmListOrders).ListOrder(False, False, pstrOrderNumber, "", pobjRecord.getField(0, 3), pobjRecord.getField(0, 5), pstrTradeNumber, pobjRecord.getField(0, 1), pobjRecord)
            End If
        Next
    End Sub

End Class
