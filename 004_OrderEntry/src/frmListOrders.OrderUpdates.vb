' Keeps the order list on this form in step with incoming order and trade messages, and switches
' the layout between the order panel alone and a combined order and trade view. UpdateReqOrdEntry
' takes one of two inputs. The first is a raw order message, which it parses and uses to load,
' replace, insert or delete a row matched by exchange order number, exchange, segment and
' instrument. The second is an already parsed trade-stream record, which adjusts the matched row's
' pending quantity, price, value or stop state. In the trade path the last list row is treated as
' the totals row and the status bar labels are refreshed from it. List edits run under a lock on
' the list control, and exceptions are swallowed, so a failing message leaves any changes made
' before the failure in place. GetOrdersToDisplay supplies the filter text that decides which
' stored orders are loaded.
Imports System.Text
Imports FasTradeListview
Imports Constants
Imports LocalDb
Imports LDB
Imports GUI
Imports Utilities

Partial Public Class frmListOrders
    Inherits cmpForm

#Region " Class member variables "
    ''' <summary>
    ''' Toggled by ShowBookPanels: pnlOrder is docked either to fill the form or to its top, while
    ''' pnlSeperator and pnlTrade are visible only when the combined view is on.
    ''' </summary>
    Friend WithEvents pnlSeperator As cmpPanel
    Friend WithEvents pnlTrade As cmpPanel
    Friend WithEvents pnlOrder As cmpPanel


    ''' <summary>
    ''' Applies one update to the order list. When pobjTradeRecordHelper is Nothing, pstrMessage is
    ''' parsed as an order message whose record 5 carries the order row. Otherwise the trade record
    ''' drives the update and pstrMessage is not read. pstrOrdNum is the exchange order number used
    ''' to find the row. pstrOrdTrnsCd only matters for the cancellation check on a placeholder
    ''' list. A row matches when its exchange order number, exchange, segment and instrument all
    ''' agree; if several rows match, the last one found is used.
    ''' </summary>
    Private Sub UpdateReqOrdEntry(ByVal pstrMessage As String, ByVal pstrOrdNum As String, Optional ByVal pstrOrdTrnsCd As String = "", Optional ByVal pobjTradeRecordHelper As RecordSplitter.RecordHelper = Nothing)

        Try
            ' Locking the list control stops concurrent calls to this method from interleaving
            ' their row-index lookups with their writes, since an index found by one call would be
            ' stale after another call inserts or removes a row.
            SyncLock Me.ctlInheritedList
                Dim litem As System.Windows.Forms.ListViewItem = Nothing
                Dim sh_ItemIndex As Short
                Dim str_OrderID As String
                Dim lstr_Exchange, lstr_Instrument, lstr_Segment As String
                Dim l_i_ItemIndex, larr_MatchedRows() As Integer
                Dim lblnFoundExOrdNo As Boolean = False
                Dim lobjRecordHelper As RecordSplitter.RecordHelper

                If pobjTradeRecordHelper Is Nothing Then
                    lobjRecordHelper = New RecordSplitter.RecordHelper(pstrMessage)
                    ' A first header field equal to 1 makes the message go unapplied. Messages
                    ' reporting fewer than 5 records are also skipped, because the branches below
                    ' read the order row from record 5.
                    If CDbl(lobjRecordHelper.getField(0, 0)) <> 1 Then
                        If lobjRecordHelper.numberOfRecords >= 5 Then
                            '*5 table is used to put/insert the Total                
                            If ctlInheritedList.GetItemCount = 0 Then
                                ctlInheritedList.SetMessage(lobjRecordHelper)
                                If gblnLDBSelf Or gblnLDBAll Then
                                    lobjRecordHelper = _
                                        New RecordSplitter.RecordHelper(pstrMessage & "~" & ConstructBlankRecord(lobjRecordHelper))
                                    lobjRecordHelper.setField(0, 2, CStr(2))
                                    lobjRecordHelper.setField(0, 4, CStr(1))
                                    lobjRecordHelper.setField(6, Me.mintQtyColumnIndex, lobjRecordHelper.getField(5, Me.mintQtyColumnIndex))
                                    lobjRecordHelper.setField(6, Me.mintPendingQtyColumnIndex, lobjRecordHelper.getField(5, Me.mintPendingQtyColumnIndex))
                                    lobjRecordHelper.setField(6, Me.mintValueColumnIndex, lobjRecordHelper.getField(5, Me.mintValueColumnIndex))
                                    ctlInheritedList.SetMessage(lobjRecordHelper)
                                    InitializeColumnIndexes()
                                End If
                                GetLablelNSetFocus(Nothing)
                            ElseIf (ctlInheritedList.GetItemCount = 1 AndAlso ctlInheritedList.GetItemAt(0, 0).Length = 0) Then
                                lobjRecordHelper = New RecordSplitter.RecordHelper(pstrMessage)
                                ' For a cancellation confirmation, an empty first field in record
                                ' 5 leaves nothing to build from, so the update is abandoned after
                                ' a trace message.
                                If pstrOrdTrnsCd = StockConstants.ORDER_CANCELLATION_CONFIRMATION Then
                                    If lobjRecordHelper.getField(5, 0).Trim.Length = 0 Then
                                        System.Diagnostics.Trace.WriteLine("Error while trying to remove an order entry on cancellation confirmation as the total line was not present.")
                                        Exit Try
                                    End If
                                End If
                                ctlInheritedList.SetMessage(lobjRecordHelper)
                                lobjRecordHelper = _
                                    New RecordSplitter.RecordHelper(pstrMessage & "~" & ConstructBlankRecord(lobjRecordHelper))
                                lobjRecordHelper.setField(0, 2, CStr(2))
                                lobjRecordHelper.setField(0, 4, CStr(1))
                                lobjRecordHelper.setField(6, Me.mintQtyColumnIndex, lobjRecordHelper.getField(5, Me.mintQtyColumnIndex))
                                lobjRecordHelper.setField(6, Me.mintPendingQtyColumnIndex, lobjRecordHelper.getField(5, Me.mintPendingQtyColumnIndex))
                                lobjRecordHelper.setField(6, Me.mintValueColumnIndex, lobjRecordHelper.getField(5, Me.mintValueColumnIndex))
                                ctlInheritedList.SetMessage(lobjRecordHelper)
                                InitializeColumnIndexes()
                                GetLablelNSetFocus(Nothing)
                            Else
                                ' From here the list already holds real rows. A non-empty order ID
                                ' in record 5 means add or replace; an empty one means the order's
                                ' row is deleted.
                                str_OrderID = lobjRecordHelper.getField(5, Me.mintOrderIDIndex)
                                Try
                                    sh_ItemIndex = 0
                                    ' FindTextMatchsInRange returns the indexes of rows whose
                                    ' exchange-order-number column holds pstrOrdNum. The same
                                    ' number can appear under different exchanges or segments, so
                                    ' exchange, segment and instrument are compared as well,
                                    ' trimmed and case-insensitively.
                                    larr_MatchedRows = ctlInheritedList.FindTextMatchsInRange(pstrOrdNum, 0, Me.mintExOrderNoIndex)
                                    '*lets check if we have to modify the order or add a new order received from LDB                
                                    For l_i_ItemIndex = 0 To larr_MatchedRows.Length - 1
                                        lstr_Exchange = ctlInheritedList.GetItemAt(larr_MatchedRows(l_i_ItemIndex), Me.mintExchangeIndex)
                                        lstr_Segment = ctlInheritedList.GetItemAt(larr_MatchedRows(l_i_ItemIndex), Me.mintSegmentIndex)
                                        lstr_Instrument = ctlInheritedList.GetItemAt(larr_MatchedRows(l_i_ItemIndex), Me.mintInstrumentIndex)
                                        If lstr_Exchange.Trim.ToUpper = lobjRecordHelper.records(5)(Me.mintExchangeIndex).ToString().Trim.ToUpper AndAlso _
                                           lstr_Segment.Trim.ToUpper = lobjRecordHelper.records(5)(Me.mintSegmentIndex).ToString().Trim.ToUpper AndAlso _
                                           lstr_Instrument.Trim.ToUpper = lobjRecordHelper.records(5)(Me.mintInstrumentIndex).ToString().Trim.ToUpper Then
                                            sh_ItemIndex = larr_MatchedRows(l_i_ItemIndex)
                                            lblnFoundExOrdNo = True
                                        End If
                                    Next

                                    If str_OrderID.Length > 0 Then
                                        If lblnFoundExOrdNo Then
                                            ' CalculateTotals is called with True before the row
                                            ' changes and with False after it, bracketing the
                                            ' edit. If the list has no items after the first call,
                                            ' the whole message is loaded instead and the method
                                            ' ends.
                                            CalculateTotals(sh_ItemIndex, True)
                                            If ctlInheritedList.GetItemCount = 0 Then
                                                ctlInheritedList.SetMessage(lobjRecordHelper)
                                                GetLablelNSetFocus(Nothing)
                                                Exit Try
                                            End If
                                            ' Layout and painting are held off while the row is
                                            ' rewritten. The inner Try swallows errors so that
                                            ' EndUpdate and ResumeLayout still run and the control
                                            ' is not left frozen.
                                            ctlInheritedList.stopFlicker = True
                                            ctlInheritedList.SuspendLayout()
                                            ctlInheritedList.BeginUpdate()
                                            Try
                                                ctlInheritedList.SetModifiedValueToRecord(lobjRecordHelper, sh_ItemIndex)
                                                ctlInheritedList.RefreshRow(sh_ItemIndex)
                                                If ctlInheritedList.GetItemCount > 0 Then
                                                    ctlInheritedList.CheckSetNRemoveFocusNSelection(sh_ItemIndex, Me.ctlInheritedList.SelectedIndices)
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            ctlInheritedList.EndUpdate()
                                            ctlInheritedList.ResumeLayout(True)
                                        Else
                                            ctlInheritedList.SuspendLayout()
                                            ctlInheritedList.BeginUpdate()
                                            ' A new order is inserted from record 5. sh_ItemIndex
                                            ' is still 0 here, so the selection adjustment is made
                                            ' against row 0. RowIndexOfTotals is reset to the new
                                            ' last row only when rows are selected.
                                            ctlInheritedList.insertItem(lobjRecordHelper, 5, Nothing)
                                            If Me.ctlInheritedList.SelectedIndices.Count > 0 Then
                                                ctlInheritedList.RowIndexOfTotals = ctlInheritedList.GetItemCount - 1
                                                ctlInheritedList.CheckSetNRemoveFocusNSelection(sh_ItemIndex, Me.ctlInheritedList.SelectedIndices)
                                            End If
                                            ctlInheritedList.EndUpdate()
                                            ctlInheritedList.ResumeLayout(True)
                                        End If
                                        ' Second half of the CalculateTotals bracket. For an
                                        ' insert there was no matching row, so only this call is
                                        ' made, with index 0.
                                        CalculateTotals(sh_ItemIndex, False)
                                    Else
                                        'Delete the row.
                                        If lblnFoundExOrdNo Then
                                            ' Deletion runs CalculateTotals with True before
                                            ' removal, as in the replace path, but no False call
                                            ' follows. DecrementRecordCount precedes
                                            ' RemoveObjectAt, and the same index is then selected,
                                            ' which lands on the row that moved up into its place.
                                            CalculateTotals(sh_ItemIndex, True)
                                            If ctlInheritedList.GetItemCount > 0 Then
                                                ctlInheritedList.SuspendLayout()
                                                ctlInheritedList.BeginUpdate()
                                                ctlInheritedList.DecrementRecordCount()
                                                ctlInheritedList.RemoveObjectAt(sh_ItemIndex)
                                                If ctlInheritedList.GetItemCount > 0 Then
                                                    ctlInheritedList.SetFocusNSelection(sh_ItemIndex, True)
                                                End If
                                                ctlInheritedList.EndUpdate()
                                                ctlInheritedList.ResumeLayout(True)
                                            Else
                                                ' With no items left, the control is only repainted.
                                                ctlInheritedList.Refresh()
                                            End If
                                        Else
                                            ' A deletion with no matching row is traced and
                                            ' otherwise ignored.
                                            System.Diagnostics.Trace.WriteLine("Tryed to cancel order but could not find Order Number " & pstrOrdNum)
                                        End If
                                    End If
                                Catch ex As Exception

                                Finally
                                End Try
                            End If
                        End If
                        ' Ends the update for every order-message path, including messages that
                        ' were skipped above.
                        Exit Try
                    End If
                Else
                    Dim blnIsTransactImmed As Boolean = True
                    Try
                        ' Trade-stream records carry the order ID in field 30 and the transaction
                        ' code in field 1; only record 0 is read.
                        str_OrderID = pobjTradeRecordHelper.getField(0, 30)

                        Dim lstrListExchange As String
                        Dim lstrListSegment As String
                        Dim lstrListInst As String
                        Dim lstrExchange As String = ""
                        Dim lstrSegment As String = ""
                        Dim lstrInst As String = ""

                        ' Where the matching exchange, segment and instrument are read from
                        ' depends on the record kind. Trade confirmations use the trade field map
                        ' and price confirmations use the order field map. Stop notifications take
                        ' fields 3 and 4, with the instrument from the trade map. For any other
                        ' code all three stay empty, so only rows with blank values in those
                        ' columns could match.
                        If pobjTradeRecordHelper.getField(0, 1) = StockConstants.TRADE_CONFIRMATION Then
                            lstrExchange = pobjTradeRecordHelper.getField(0, CInt(mobjTradeNameLocationMap.Item("EXCH"))).ToString.Trim.ToUpper
                            lstrSegment = pobjTradeRecordHelper.getField(0, CInt(mobjTradeNameLocationMap.Item("SEGMENT"))).ToString.Trim.ToUpper
                            lstrInst = pobjTradeRecordHelper.getField(0, CInt(mobjTradeNameLocationMap.Item("INST TYPE"))).ToString.Trim.ToUpper

                        ElseIf pobjTradeRecordHelper.getField(0, 1) = StockConstants.ON_STOP_NOTIFICATION Then
                            ' The stop notification comes on the trade stream in the trade record's
                            ' layout (order id in field 30), so its instrument is read by the trade map.
                            lstrExchange = pobjTradeRecordHelper.getField(0, 3).ToString.Trim.ToUpper
                            lstrSegment = pobjTradeRecordHelper.getField(0, 4).ToString.Trim.ToUpper
                            lstrInst = pobjTradeRecordHelper.getField(0, CInt(mobjTradeNameLocationMap.Item("INST TYPE"))).ToString.Trim.ToUpper
                        ElseIf pobjTradeRecordHelper.getField(0, 1) = StockConstants.ORDER_PRICE_CONFIRMATION Then
                            lstrExchange = pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("EXCH"))).ToString.Trim.ToUpper
                            lstrSegment = pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("SEGMENT"))).ToString.Trim.ToUpper
                            lstrInst = pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("INST TYPE"))).ToString.Trim.ToUpper
                        End If

                        ' Same lookup and three-column comparison as the order-message path; the
                        ' last matching row is kept.
                        larr_MatchedRows = ctlInheritedList.FindTextMatchsInRange(pstrOrdNum, 0, Me.mintExOrderNoIndex)

                        For l_i_ItemIndex = 0 To larr_MatchedRows.Length - 1
                            lstrListExchange = ctlInheritedList.GetItemAt(larr_MatchedRows(l_i_ItemIndex), Me.mintExchangeIndex).Trim.ToUpper
                            lstrListSegment = ctlInheritedList.GetItemAt(larr_MatchedRows(l_i_ItemIndex), Me.mintSegmentIndex).Trim.ToUpper
                            lstrListInst = ctlInheritedList.GetItemAt(larr_MatchedRows(l_i_ItemIndex), Me.mintInstrumentIndex).Trim.ToUpper
                            If lstrExchange = lstrListExchange _
                              AndAlso lstrSegment = lstrListSegment _
                              AndAlso lstrInst = lstrListInst _
                            Then
                                lblnFoundExOrdNo = True
                                sh_ItemIndex = larr_MatchedRows(l_i_ItemIndex)
                            End If
                        Next

                        ' Nothing changes unless the record has an order ID, a matching row exists
                        ' and the list is not empty.
                        If str_OrderID.Length > 0 Then
                            'update the pending qty from trade value + pending qty to the order book.
                            If lblnFoundExOrdNo Then
                                If ctlInheritedList.GetItemCount > 0 Then
                                    If pobjTradeRecordHelper.getField(0, 1) = StockConstants.TRADE_CONFIRMATION Then
                                        Dim lstrTotOrdValue As String
                                        Dim lstrPendingQty As String
                                        Dim lstrOrdQty As String
                                        Dim lstrTradeValue As String
                                        Dim lstrTradeQty As String

                                        ' The totals row's value is read before any edit, so both
                                        ' branches subtract the trade from the pre-trade total.
                                        lstrTotOrdValue = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex)
                                        lstrTradeValue = pobjTradeRecordHelper.getField(0, CInt(mobjTradeNameLocationMap.Item("VALUE")))

                                        ' A pending-quantity column index of -1 means the column
                                        ' is absent. All trade-confirmation handling below,
                                        ' including the status bar refresh, is then skipped.
                                        If mintPendingQtyColumnIndex > -1 Then
                                            lstrPendingQty = ctlInheritedList.GetItemAt(sh_ItemIndex, Me.mintPendingQtyColumnIndex)
                                            lstrOrdQty = ctlInheritedList.GetItemAt(sh_ItemIndex, Me.mintQtyColumnIndex)
                                            lstrTradeQty = pobjTradeRecordHelper.getField(0, CInt(mobjTradeNameLocationMap.Item("QTY")))

                                            ' Partial fill, where pending quantity stays above
                                            ' zero after the trade. Example: pending 100 and trade
                                            ' quantity 40 leave 60 on the row, and a total pending
                                            ' of 250 becomes 210. Column 0 of the row is also
                                            ' overwritten with the order ID from the trade.
                                            ' Non-numeric text makes CInt throw, which the outer
                                            ' Catch swallows.
                                            If CInt(lstrPendingQty) - CInt(lstrTradeQty) > 0 Then
                                                ctlInheritedList.SuspendLayout()
                                                ctlInheritedList.BeginUpdate()

                                                ctlInheritedList.SetModifiedValueToRecord(CStr(CInt(lstrPendingQty) - CInt(lstrTradeQty)), sh_ItemIndex, Me.mintPendingQtyColumnIndex, False)
                                                ctlInheritedList.SetModifiedValueToRecord(str_OrderID, sh_ItemIndex, 0, False)
                                                Dim lstrTotPendingQty As String
                                                lstrTotPendingQty = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex)
                                                ' The total is adjusted only when the totals cell
                                                ' holds a number. A result of zero or below is
                                                ' written as "0.00".
                                                If lstrTotPendingQty.Trim.Length > 0 AndAlso IsNumeric(lstrTotPendingQty) Then
                                                    lstrTotPendingQty = CInt(lstrTotPendingQty) - CInt(lstrTradeQty)
                                                    If CDbl(lstrTotPendingQty) > 0 Then
                                                        ctlInheritedList.SetModifiedValueToRecord(lstrTotPendingQty, ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex, True)
                                                    Else
                                                        ctlInheritedList.SetModifiedValueToRecord("0.00", ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex, True)
                                                    End If
                                                End If

                                                If lstrTotOrdValue.Trim.Length > 0 AndAlso IsNumeric(lstrTotOrdValue) AndAlso lstrTradeValue.Trim.Length > 0 AndAlso IsNumeric(lstrTradeValue) Then
                                                    ' Both values keep their fractional parts in the
                                                    ' subtraction.
                                                    lstrTotOrdValue = CDbl(lstrTotOrdValue) - CDbl(lstrTradeValue)
                                                    ' Example: a total of 5000 minus a trade value of
                                                    ' 5200 gives -200, which is written as "0.00".
                                                    If CDbl(lstrTotOrdValue) > 0 Then
                                                        ctlInheritedList.SetModifiedValueToRecord(lstrTotOrdValue, ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex, True)
                                                    ElseIf CDbl(lstrTotOrdValue) < 0 Then
                                                        ctlInheritedList.SetModifiedValueToRecord("0.00", ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex, True)
                                                    Else
                                                        ctlInheritedList.SetModifiedValueToRecord("0.00", ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex, True)
                                                    End If
                                                End If
                                                ctlInheritedList.RefreshRow(sh_ItemIndex)

                                                ctlInheritedList.ResumeLayout()
                                                ctlInheritedList.EndUpdate()
                                            Else
                                                ' Full fill: the row is removed, and the totals row,
                                                ' still the last row, is reduced three ways. Pending
                                                ' loses the trade quantity, quantity loses the row's
                                                ' whole ordered quantity, and value loses the trade
                                                ' value. lstrOrdQty was read before removal, so it
                                                ' still refers to the removed row. Example: a total
                                                ' quantity of 500 and an order quantity of 100 give
                                                ' 400.
                                                ctlInheritedList.SuspendLayout()
                                                ctlInheritedList.BeginUpdate()

                                                ' DecrementRecordCount runs before RemoveObjectAt,
                                                ' in the same order as the deletion path above.
                                                ctlInheritedList.DecrementRecordCount()
                                                ctlInheritedList.RemoveObjectAt(sh_ItemIndex)

                                                Dim lstrTotPendingQty As String
                                                lstrTotPendingQty = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex)
                                                If lstrTotPendingQty.Trim.Length > 0 AndAlso IsNumeric(lstrTotPendingQty) Then
                                                    lstrTotPendingQty = CInt(lstrTotPendingQty) - CInt(lstrTradeQty)
                                                    If CDbl(lstrTotPendingQty) > 0 Then
                                                        ctlInheritedList.SetModifiedValueToRecord(lstrTotPendingQty, ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex, True)
                                                    Else
                                                        ctlInheritedList.SetModifiedValueToRecord("0.00", ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex, True)
                                                    End If
                                                End If

                                                Dim lstrTotQty As String
                                                lstrTotQty = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintQtyColumnIndex)
                                                If lstrTotQty.Trim.Length > 0 AndAlso IsNumeric(lstrTotQty) Then
                                                    lstrTotQty = CDbl(lstrTotQty) - CDbl(lstrOrdQty)
                                                    If CDbl(lstrTotQty) > 0 Then
                                                        ctlInheritedList.SetModifiedValueToRecord(lstrTotQty, ctlInheritedList.GetItemCount - 1, Me.mintQtyColumnIndex, True)
                                                    Else
                                                        ctlInheritedList.SetModifiedValueToRecord("0.00", ctlInheritedList.GetItemCount - 1, Me.mintQtyColumnIndex, True)
                                                    End If
                                                End If

                                                If lstrTotOrdValue.Trim.Length > 0 AndAlso IsNumeric(lstrTotOrdValue) AndAlso lstrTradeValue.Trim.Length > 0 AndAlso IsNumeric(lstrTradeValue) Then
                                                    lstrTotOrdValue = CDbl(lstrTotOrdValue) - CDbl(lstrTradeValue)
                                                    If CDbl(lstrTotOrdValue) > 0 Then
                                                        ctlInheritedList.SetModifiedValueToRecord(lstrTotOrdValue, ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex, True)
                                                    Else
                                                        ctlInheritedList.SetModifiedValueToRecord("0.00", ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex, True)
                                                    End If
                                                End If
                                                ctlInheritedList.RefreshRow(ctlInheritedList.GetItemCount - 1)

                                                ctlInheritedList.ResumeLayout()
                                                ctlInheritedList.EndUpdate()
                                                ' Selection moves to row 0 rather than to the
                                                ' removed index.
                                                If ctlInheritedList.GetItemCount > 0 Then
                                                    ctlInheritedList.SetFocusNSelection(0, True)
                                                End If
                                            End If
                                            ' The order count excludes the totals row, hence the
                                            ' minus one; the other labels copy the totals row's
                                            ' cells as text.
                                            sbarTotal.Text = "Tot.Ords.= " & CStr(ctlInheritedList.GetItemCount - 1)
                                            sbpQty.Text = "Tot.Qty = " & ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintQtyColumnIndex)
                                            sbpPendingQty.Text = "Tot.Pen.Qty = " & ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintPendingQtyColumnIndex)
                                            sbpValue.Text = "Tot.Ord.Val = " & ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex)
                                        End If

                                    ElseIf pobjTradeRecordHelper.getField(0, 1) = StockConstants.ON_STOP_NOTIFICATION Then
                                        ' A triggered stop order is turned into a normal one: book
                                        ' type becomes "Normal", trigger price becomes "0.00", and
                                        ' the order ID is replaced by the one in field 30. Each
                                        ' write is skipped when its column index is -1.
                                        If mintBookTypeIndex > -1 Then ctlInheritedList.SetModifiedValueToRecord("Normal", sh_ItemIndex, Me.mintBookTypeIndex, False)
                                        If mintTriggerPrgIndex > -1 Then ctlInheritedList.SetModifiedValueToRecord("0.00", sh_ItemIndex, Me.mintTriggerPrgIndex, False)
                                        If mintOrderIDIndex > -1 Then ctlInheritedList.SetModifiedValueToRecord(pobjTradeRecordHelper.getField(0, 30), sh_ItemIndex, Me.mintOrderIDIndex, False)
                                        ctlInheritedList.RefreshRow(sh_ItemIndex)

                                    ElseIf pobjTradeRecordHelper.getField(0, 1) = StockConstants.ORDER_PRICE_CONFIRMATION Then
                                        ' The row's previous value is kept so the total changes by
                                        ' the difference only. Example: a total of 1000, an old
                                        ' row value of 200 and a new value of 300 give 1100. That
                                        ' figure is shown in the status bar and written to the
                                        ' totals row. A missing or non-numeric old value counts as
                                        ' 0.
                                        Dim ldblOldRowValue As Double = 0
                                        If mintValueColumnIndex > -1 AndAlso IsNumeric(ctlInheritedList.GetItemAt(sh_ItemIndex, Me.mintValueColumnIndex)) Then ldblOldRowValue = CDbl(ctlInheritedList.GetItemAt(sh_ItemIndex, Me.mintValueColumnIndex))
                                        If mintPriceIndex > -1 Then ctlInheritedList.SetModifiedValueToRecord(pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("Price".ToUpper))), sh_ItemIndex, Me.mintPriceIndex, False)
                                        If mintValueColumnIndex > -1 Then ctlInheritedList.SetModifiedValueToRecord(pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("Value".ToUpper))), sh_ItemIndex, Me.mintValueColumnIndex, False)
                                        ctlInheritedList.RefreshRow(sh_ItemIndex)
                                        sbpValue.Text = "Tot.Ord.Val = " & (CDbl(ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex)) + CDbl(pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("Value".ToUpper)))) - ldblOldRowValue).ToString
                                        ctlInheritedList.SetModifiedValueToRecord(CDbl(CDbl(ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex)) + CDbl(pobjTradeRecordHelper.getField(0, CInt(mobjOrderNameLocationMap.Item("Value".ToUpper)))) - ldblOldRowValue).ToString, ctlInheritedList.GetItemCount - 1, Me.mintValueColumnIndex, True)
                                        ctlInheritedList.RefreshRow(ctlInheritedList.GetItemCount - 1)
                                    End If
                                End If
                            End If

                        End If

                    Catch ex As Exception

                    Finally
                    End Try
                End If

            End SyncLock
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the text of a record with one empty field per column, taking the column count from
    ''' header field 3. A count of 3 gives "|||", and a count of 0 or less gives an empty string.
    ''' UpdateReqOrdEntry appends it after "~" and then writes totals into record 6.
    ''' </summary>
    Private Function ConstructBlankRecord(ByVal pobjRecordHelper As RecordSplitter.RecordHelper) As String
        Dim lstrNewRow As New System.Text.StringBuilder

        Dim lintRecords As Integer = CInt(pobjRecordHelper.getField(0, 3))

        For l_i_Index As Integer = 0 To lintRecords - 1
            lstrNewRow.Append("")
            lstrNewRow.Append("|")
        Next

        Return lstrNewRow.ToString
    End Function

    ''' <summary>
    ''' Checks whether the pending quantity of the order is empty or zero.
    ''' </summary>
    Private Function ISOrderTraded(ByVal pobjRecordHelper As RecordSplitter.RecordHelper) As Boolean
        ' The pending-quantity field is found by display name, compared trimmed and
        ' case-insensitively, and its position is then looked up in the order field map. False is
        ' returned when the screen has no such field or the value is non-zero. A non-numeric value
        ' makes CDbl throw to the caller.
        For l_i_ItemIndex As Integer = 0 To mobjOrderScreen.GetUserScreenFields.Count - 1
            With CType(mobjOrderScreen.GetUserScreenFields.Item(l_i_ItemIndex), ScreenSQL.ScreenField)
                If .DisplayName.Trim.ToUpper = "Pending Qty".Trim.ToUpper Then
                    Dim lintPosition As String = mobjOrderNameLocationMap.Item(.DisplayName.ToUpper)
                    If pobjRecordHelper.getField(5, CInt(lintPosition)) = "" OrElse CDbl(pobjRecordHelper.getField(5, CInt(lintPosition))) = 0 Then
                        Return True
                    End If
                End If
            End With
        Next
        Return False
    End Function

    Private Sub chkShowCombinedBook_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shows or hides the trade part of the form to match the checkbox.
        ShowBookPanels(chkShowCombinedBook.Checked)
    End Sub

    ''' <summary>
    ''' Showing docks the order panel to the top before revealing the splitter, separator and trade
    ''' panel. Hiding removes those three first and then lets the order panel fill the form.
    ''' </summary>
    Private Sub ShowBookPanels(ByVal pblnValue As Boolean)
        If pblnValue Then
            pnlOrder.Dock = DockStyle.Top
            SplitterDtls.Visible = True
            pnlSeperator.Visible = True
            pnlTrade.Visible = True
        Else
            SplitterDtls.Visible = False
            pnlSeperator.Visible = False
            pnlTrade.Visible = False
            pnlOrder.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' Applies the layout directly and then updates the checkbox. Setting Checked to its current
    ''' value raises no CheckedChanged event in Windows Forms, so the direct call keeps the panels
    ''' right in that case too.
    ''' </summary>
    Public Sub showCombinedBook(ByVal pblnvalue As Boolean)
        ShowBookPanels(pblnvalue)
        chkShowCombinedBook.Checked = pblnvalue
    End Sub

    ''' <summary>
    ''' Returns a WHERE-clause fragment rather than a full query. It selects the order IDs from
    ''' GetOrderIdsToBeDisplayed, limited to entry, price, modification and mirage confirmations
    ''' with volume remaining above zero. The text starts and ends with a space so it can be joined
    ''' to other clause text.
    ''' </summary>
    Public Overridable Function GetOrdersToDisplay() As String
        Dim strOrderIds As String = Nothing
        Dim lclsOrder As Order
        Dim strbuilder As New StringBuilder
        Try
            ' The shared transaction connection is locked while the order table is opened and the
            ' IDs are read, so other users of that connection wait until the fragment is built.
            SyncLock gobjTransactionConn
                lclsOrder = New Order
                Order.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, False)
                ''To get Order_Id in orders to be displayed
                strOrderIds = Order.GetOrderIdsToBeDisplayed(gobjTransactionConn)
                strbuilder.Append(" ")
                strbuilder.Append(OrderBean.f_Id)
                strbuilder.Append(" IN ( ").Append(strOrderIds).Append(")")
                strbuilder.Append(" AND ")
                strbuilder.Append(OrderBean.f_TransactionCode)
                strbuilder.Append(" IN ( ")
                strbuilder.Append(StockConstants.ORDER_ENTRY_CONFIRMATION)
                strbuilder.Append(", ")
                strbuilder.Append(StockConstants.ORDER_PRICE_CONFIRMATION)
                strbuilder.Append(", ")
                strbuilder.Append(StockConstants.ORDER_MODIFICATION_CONFIRMATION)
                strbuilder.Append(", ")
                strbuilder.Append(StockConstants.ORDER_MIRAGE)
                strbuilder.Append(" ) ")
                strbuilder.Append(" AND ")
                strbuilder.Append(OrderBean.f_VolumeRemaining)
                strbuilder.Append(" > 0 ")

            End SyncLock
            Return strbuilder.ToString
        Catch ex As Exception
            '*to handle condition where table does not exist in the database, in that case show none record.
            Return ""
        End Try

    End Function

#End Region

#Region "Designer Code"
#End Region

    ''' <summary>
    ''' Status bar label for the total quantity, set from the totals row after trade confirmations.
    ''' </summary>
    Private WithEvents sbpQty As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Splitter between the order and trade panels, visible only in the combined view.
    ''' </summary>
    Friend WithEvents SplitterDtls As System.Windows.Forms.Splitter
End Class
