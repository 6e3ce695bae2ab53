' Runs the order-list window's cancel, cancel-all and edit commands, keeps a running totals row,
' and handles its keys, closing and button states. A single cancel collects the checked or
' selected rows, asks for confirmation and disables the buttons. It then either writes a
' pipe-delimited message to the interactive socket or calls a servlet and parses the reply.
' SelectedNodes turns the chosen rows into the comma-joined order-ID string that both the socket
' message and the servlet parameters carry. Parameter names come from the shared arrays that
' SetNameParameters fills. Button state is switched through EnabledDisable, which also works when
' called off the UI thread.
Imports System.Text
Imports RecordSplitter

Partial Public Class frmListOrders
    Inherits GUI.cmpForm

#Region "Variable Declarations"

    ''' <summary>
    ''' Passed to ShowHideSearchPnl on F5 and then read to decide whether the search control or the
    ''' form gets focus. It is reset to False when the form is hidden on close.
    ''' </summary>
    Private mblnDockpnlstate As Boolean

    ''' <summary>
    ''' Fragments of the socket cancel message. sentCancelOrdOverTcp appends the three headers and
    ''' then the values in declaration order. It puts the user ID plus "|" after mstrValue3045 and
    ''' the order-ID list plus "|" after mstrValue4760, so the order of these fields is the wire
    ''' layout.
    ''' </summary>
    Private mstrHeader04 As String
    Private mstrHeader58 As String
    Private mstrHeader921 As String

    Private mstrValue08 As String
    Private mstrValue929 As String
    Private mstrValue3045 As String
    Private mstrValue4760 As String
    Private mstrValue62 As String

    ''' <summary>
    ''' EnabledDisable toggles these with the two delete buttons, and AreButtonsDiabled reads all
    ''' four.
    ''' </summary>
    Friend WithEvents cmdFind As GUI.cmpButton
    Friend WithEvents btnEditorder As GUI.cmpButton
#End Region

#Region "Events"
    ''' <summary>
    ''' The last list row is treated as a totals row. The quantity, pending quantity and value of
    ''' row pintRowNum are added to it, or subtracted when pblnRemove is True, and written back to
    ''' that row and to the status strip. The two quantity totals are Integer and parse as whole
    ''' numbers, while the value uses CDbl. Any exception lands in the empty Catch, leaving the
    ''' strip unchanged, and the Finally block always ends the update.
    ''' </summary>
    Private Sub CalculateTotals(ByVal pintRowNum As Integer, ByVal pblnRemove As Boolean)
        Dim intQty As Integer = 0
        Dim intPendingQty As Integer = 0
        Dim dblValue As Double = 0
        Dim intRowIndx As Integer

        Dim dblTotQty As Integer = 0
        Dim dblTotPendingQty As Integer = 0
        Dim dblTotValue As Double = 0

        Try
            intRowIndx = ctlInheritedList.GetItemCount - 1

            'get the currrently added orders quantity , value etc
            If intRowIndx >= 0 Then
                ' The list is non-empty here, so the row being added or removed is read before any
                ' total is touched.
                intQty = Integer.Parse(ctlInheritedList.GetItemAt(pintRowNum, mintQtyColumnIndex))
                intPendingQty = Integer.Parse(ctlInheritedList.GetItemAt(pintRowNum, mintPendingQtyColumnIndex))
                dblValue = CDbl(ctlInheritedList.GetItemAt(pintRowNum, mintValueColumnIndex))
            End If


            'get current total of all orders quantity , value etc 
            ctlInheritedList.SuspendLayout()
            ctlInheritedList.BeginUpdate()
            If intRowIndx >= 0 Then
                ' The totals live in the last row (index GetItemCount - 1), so the running sums
                ' continue from whatever that row already shows.
                dblTotQty = Integer.Parse(ctlInheritedList.GetItemAt(intRowIndx, mintQtyColumnIndex))
                dblTotPendingQty = Integer.Parse(ctlInheritedList.GetItemAt(intRowIndx, mintPendingQtyColumnIndex))
                dblTotValue = CDbl(ctlInheritedList.GetItemAt(intRowIndx, mintValueColumnIndex))
            End If


            'Add or remove from total 
            If pblnRemove = False Then
                ' Add path: the row's figures are folded into the totals row and that single row
                ' is redrawn.
                dblTotQty = dblTotQty + intQty
                dblTotPendingQty = dblTotPendingQty + intPendingQty
                dblTotValue = dblTotValue + dblValue

                ctlInheritedList.SetModifiedValueToRecord(CStr(dblTotQty), intRowIndx, mintQtyColumnIndex, True)
                ctlInheritedList.SetModifiedValueToRecord(CStr(dblTotPendingQty), intRowIndx, mintPendingQtyColumnIndex, True)
                ctlInheritedList.SetModifiedValueToRecord(CStr(dblTotValue), intRowIndx, mintValueColumnIndex, True)
                ctlInheritedList.RefreshRow(intRowIndx)

            Else
                If intRowIndx >= 0 Then
                    dblTotQty = dblTotQty - intQty
                    dblTotPendingQty = dblTotPendingQty - intPendingQty
                    dblTotValue = dblTotValue - dblValue

                    ctlInheritedList.SetModifiedValueToRecord(CStr(dblTotQty), intRowIndx, mintQtyColumnIndex, True)
                    ctlInheritedList.SetModifiedValueToRecord(CStr(dblTotPendingQty), intRowIndx, mintPendingQtyColumnIndex, True)
                    ctlInheritedList.SetModifiedValueToRecord(CStr(dblTotValue), intRowIndx, mintValueColumnIndex, True)
                    ctlInheritedList.RefreshRow(intRowIndx)

                    ' One order fewer is reported after a removal. For example, with 5 rows (4
                    ' orders plus the totals row) the strip shows 3 instead of 4.
                    intRowIndx = intRowIndx - 1
                Else
                    ' Removing from an empty list just clears it and resets the strip instead of
                    ' computing totals.
                    ctlInheritedList.Items.Clear()
                    ClearStatusStrip()
                    Return
                End If
            End If
            ' The order count is the index of the totals row, so 5 rows after an add shows
            ' "Tot.Ords. = 4".
            sbarTotal.Text = "Tot.Ords. = " & CStr(intRowIndx)
            sbpQty.Text = "Tot.Qty. = " & CStr(dblTotQty)
            sbpPendingQty.Text = "Tot.Pen.Qty. = " & CStr(dblTotPendingQty)
            sbpValue.Text = "Tot.Ord.Val. = " & CStr(dblTotValue)
        Catch ex As Exception

        Finally
            ctlInheritedList.EndUpdate()
            ctlInheritedList.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the traded-value figure from the trade list's last row into the status strip. It does
    ''' this only when that list has rows and mintTotalValueIndex is a real column; otherwise the
    ''' label keeps its old text.
    ''' </summary>
    Private Sub SetTradeBookStatusStrip()
        If ctlTradeInheritedListview.GetItemCount > 0 Then
            If ctlTradeInheritedListview.GetItemCount > 0 Then
                If mintTotalValueIndex >= 0 Then
                    sbpTradedValue.Text = "Tot.Trd.Val.=" & ctlTradeInheritedListview.GetItemAt(ctlTradeInheritedListview.GetItemCount - 1, mintTotalValueIndex)
                End If
            End If
        End If

    End Sub

#Region "Process Events Called from Button Events"
    ''' <summary>
    ''' Removes every row from the order list, including the totals row CalculateTotals relies on.
    ''' </summary>
    Private Sub ClearList(ByVal pobjDumpVariable As RecordHelper)
        ctlInheritedList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Removes every row from the trade book list.
    ''' </summary>
    Private Sub ClearTradeBook(ByVal pobjDumpVariable As RecordHelper)
        ctlTradeInheritedListview.Items.Clear()
    End Sub

#End Region

#Region "List Items Delete"

    ''' <summary>
    ''' Button handler that runs CancelOrder with the default False, so a missing selection is
    ''' reported instead of auto-selecting a row.
    ''' </summary>
    Private Sub CancelSelectedOrder(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CancelOrder()
    End Sub
    ''' <summary>
    ''' The first chosen row is only used to check that an order exists, while SelectedNodes sends
    ''' the IDs of all chosen rows. Buttons are disabled for the request and re-enabled on both the
    ''' success and the failure branch. With pblnIsCalledFromOutSide and nothing chosen, the first
    ''' row is picked and confirmed.
    ''' </summary>
    Public Sub CancelOrder(Optional ByVal pblnIsCalledFromOutSide As Boolean = False)
        Dim strReturn As String
        Dim lstItem As System.Windows.Forms.ListViewItem
        Dim strNameParameters(5) As String
        Dim strValueParameters(5) As String
        Dim strArray() As String
        Dim intItemCounts As Integer
        Dim blnOrderCancelOverTcp As Boolean = False
        Dim drOrdersData As RecordHelper

        strReturn = Nothing
        lstItem = Nothing

        ' A list showing checkboxes uses its checked items; otherwise the highlighted selection is
        ' used. SelectedNodes applies the same rule.
        If ctlInheritedList.CheckBoxes Then
            intItemCounts = ctlInheritedList.CheckedItems.Count
            If ctlInheritedList.CheckedItems.Count > 0 Then
                lstItem = ctlInheritedList.CheckedItems(0)
            End If
        Else
            intItemCounts = ctlInheritedList.SelectedItems.Count
            If ctlInheritedList.SelectedItems.Count > 0 Then
                lstItem = ctlInheritedList.SelectedItems(0)
            End If
        End If

        ' For outside callers with nothing chosen, row 0 is selected and confirmed here. Unless
        ' gblnDisableConfirmationPopUp is set, the confirmation below is asked as well.
        If pblnIsCalledFromOutSide AndAlso intItemCounts = 0 AndAlso ctlInheritedList.GetItemCount > 0 Then
            ctlInheritedList.SetFocusNSelection(0, True)
            lstItem = ctlInheritedList.Items(0)
            intItemCounts = 1
            If CommonDialog.MyMessage.Show("Are you Sure you want to Cancel selected Order?", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.YesNo, CommonDialog.CustomDialogIcons.Information) <> CommonDialog.CustomDialogResults.Yes Then
                Return
            End If
        End If

        If intItemCounts = 0 Then
            CommonDialog.MyMessage.Show("Select Order to Cancel", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            Me.Cursor = Cursors.Default
            Return
        Else
            ' A blank first column marks a row with no order, so nothing is sent.
            If lstItem.SubItems(0).Text.Trim = "" Then
                CommonDialog.MyMessage.Show("There is no Order to Cancel", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
                Me.Cursor = Cursors.Default
                Return
            End If
            If Not gblnDisableConfirmationPopUp Then
                If CommonDialog.MyMessage.Show("Are you Sure you want to Cancel selected Order?", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.YesNo, CommonDialog.CustomDialogIcons.Information) <> CommonDialog.CustomDialogResults.Yes Then
                    Return
                End If
            End If
        End If

        ' SelectedNodes clears this Tag back to "" once it has built the ID list.
        btnDelete.Tag = "CANCEL".ToUpper
        EnabledDisable(False)

        Me.Cursor = Cursors.WaitCursor

        ' The "Unsent Orders" view cancels through the ManageUnSentOrders servlet with the
        ' "cancelunsent" action. Every other view sends the cancellation transaction.
        If cboStatus.Text.Trim.ToUpper() <> "Unsent Orders".Trim.ToUpper Then
            ' The socket is tried only when order routing over TCP is on and the socket reports a
            ' live connection. If it is not used or fails, the servlet call below runs instead.
            If gblnOrdOverTCP AndAlso gobjInteractiveSocket IsNot Nothing AndAlso gobjInteractiveSocket.ConnectedToServer Then
                blnOrderCancelOverTcp = sentCancelOrdOverTcp()
            End If
            If Not blnOrderCancelOverTcp Then
                ' Only slots 0 to 2 are filled: the comma-joined order IDs, the cancellation
                ' transcode and OEDestination "1".
                strNameParameters(0) = Constants.Orders.OE_ID
                strValueParameters(0) = SelectedNodes(False)
                strNameParameters(1) = Constants.Orders.OE_TRANSCODE
                strValueParameters(1) = Constants.Orders.ORDER_CANCELLATION_TRANSCODE
                strNameParameters(2) = "OEDestination"
                strValueParameters(2) = "1"
                ' The same servlet and parameters go either to the interactive server or to the
                ' regular server, depending on gblnSendOrderOverInteractiveIP.
                If gblnSendOrderOverInteractiveIP Then
                    strReturn = GetDataFromInteractiveServer(Constants.Orders.SERVLET_NAME_DELETE_ORDER, strNameParameters, strValueParameters, False, Nothing, False, "")
                Else
                    strReturn = GetDataFromServer(Constants.Orders.SERVLET_NAME_DELETE_ORDER, strNameParameters, strValueParameters, False, Nothing, False, "")
                End If
            End If
        Else
            ' These shared arrays take their names ("oeid", "whattodo") from SetNameParameters, so
            ' that method must have run first.
            mstrUnsentOrdersValueParameters(0) = SelectedNodes(False)
            mstrUnsentOrdersValueParameters(1) = "cancelunsent"
            strReturn = GetDataFromServer("ManageUnSentOrders", mstrUnsentOrdersNameParameters, mstrUnsentOrdersValueParameters, False, Nothing, False, "")
        End If

        ' A socket send returns no reply, so a RecordHelper is built only for servlet replies. The
        ' OrElse below never reads drOrdersData on the socket path.
        If Not blnOrderCancelOverTcp Then
            drOrdersData = New RecordHelper(strReturn)
        End If

        ' A cancel handed to the socket is treated as sent. Any other reply whose first field is
        ' not "0" shows field 1 as the message and re-enables the buttons.
        If blnOrderCancelOverTcp OrElse drOrdersData.getField(0, 0) = "0" Then

            ' The broadcast takes "1" when the row's Buy/Sell value is BUY, "2" for any other
            ' value, and "" when no value is found.
            If gblnShowOrderSent Then
                Dim objTmp As Object
                objTmp = GetValue("Buy/Sell")
                If objTmp IsNot Nothing Then
                    If CStr(objTmp).Trim.ToUpper = "BUY" Then
                        gfrmMDIMain.OrderSentShowBroadCastMsg("Order Submitted For Cancellation. Time " & DateTime.Now.ToString, "1")
                    Else
                        gfrmMDIMain.OrderSentShowBroadCastMsg("Order Submitted For Cancellation. Time " & DateTime.Now.ToString, "2")
                    End If
                Else
                    gfrmMDIMain.OrderSentShowBroadCastMsg("Order Submitted For Cancellation. Time " & DateTime.Now.ToString, "")
                End If
            End If

            Try
                If Not blnOrderCancelOverTcp Then
                    Dim intStatus As Integer
                    intStatus = cboStatus.SelectedIndex
                    ' With no status selected, index 1 of mStrStatus is used.
                    If intStatus = -1 Then
                        intStatus = 1
                    End If
                    ' A bare "0~" reply is rewritten to "0|" so the split below still finds the
                    ' flag in element 0.
                    If strReturn IsNot Nothing AndAlso strReturn.Trim.Length > 0 AndAlso strReturn.Trim = "0~" Then
                        strReturn = "0|"
                    End If
                    strArray = strReturn.Split("|"c)
                    ' A flag other than SUCCESS_FLAG shows element 1 as the reason. On success the
                    ' list is reloaded only when the selected status code is 5; otherwise it is
                    ' left as is.
                    If strArray(0) <> Constants.General.SUCCESS_FLAG Then
                        'Here Order Could not be cancelled.
                        CommonDialog.MyMessage.Show(strArray(1).ToString(), gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
                    ElseIf CDbl(mStrStatus(intStatus, 0)) = 5 Then
                        gfrmMDIMain.OrderSentShowBroadCastMsg("Order Successfully Cancelled. Time " & DateTime.Now.ToString, "")
                        ListOrder(True, True, "", "", "", "", "", "", Nothing)
                    End If
                End If

            Catch exp As Exception
                ' Exceptions here are only traced. Finally still re-enables the buttons and
                ' restores the cursor.
                Trace.WriteLine(" Exception" & exp.Message)
            Finally
                EnabledDisable(True)
                Me.Cursor = Cursors.Default
            End Try
        Else
            ' A reply whose first field is not "0" shows field 1 of that record as the reason.
            CommonDialog.MyMessage.Show(drOrdersData.getField(0, 1), gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            EnabledDisable(True)
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds one message from the header and value fields with the user ID and order-ID list
    ''' inserted. It returns True only after writing it to a connected socket. A closed socket or
    ''' any exception returns False, which makes CancelOrder fall back to a servlet call.
    ''' </summary>
    Private Function sentCancelOrdOverTcp() As Boolean
        Try
            Dim sbf As New StringBuilder
            sbf.Append(mstrHeader04)
            sbf.Append(mstrHeader58)
            sbf.Append(mstrHeader921)
            sbf.Append(mstrValue08)
            sbf.Append(mstrValue929)
            sbf.Append(mstrValue3045)
            sbf.Append(gobjUtilityLoginDetails.UserId & "|")
            sbf.Append(mstrValue4760)
            sbf.Append(SelectedNodes(False) & "|")
            sbf.Append(mstrValue62)

            If gblnOrdOverTCP AndAlso gobjInteractiveSocket IsNot Nothing AndAlso gobjInteractiveSocket.ConnectedToServer Then
                gobjInteractiveSocket.send(sbf.ToString)
                sbf.Length = 0
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the chosen rows' OEID values joined with commas, or every row's values when pblnAll
    ''' is True. It returns "" when GetColumnIndex gives -999 or, in selection mode, nothing is
    ''' chosen. Building a list also clears the Tag of both delete buttons.
    ''' </summary>
    Private Function SelectedNodes(ByVal pblnAll As Boolean) As String
        Dim strArray() As String
        Dim lstSelectedItem As System.Windows.Forms.ListViewItem
        Dim lstItems As IList
        Dim intCount As Integer
        Dim intValCount As Integer
        Dim intItemCounts As Integer
        Dim strSelectedColumnNames As String
        Dim sintOrderIDIndex As Int16 = -999

        If ctlInheritedList.CheckBoxes Then
            intItemCounts = ctlInheritedList.CheckedItems.Count
            lstItems = ctlInheritedList.CheckedItems
        Else
            intItemCounts = ctlInheritedList.SelectedItems.Count
            lstItems = ctlInheritedList.SelectedItems
        End If
        ' ReDim takes an upper bound, so the array has one slot more than there are items, and the
        ' last slot stays Nothing.
        ReDim strArray(intItemCounts)

        intCount = 0
        strSelectedColumnNames = ""
        sintOrderIDIndex = ctlInheritedList.GetColumnIndex("OEID")

        If sintOrderIDIndex <> -999 Then
            If Not pblnAll Then
                If intItemCounts = 0 Then
                    Return ""
                Else
                    For Each lstSelectedItem In lstItems
                        strArray(intCount) = lstSelectedItem.SubItems(sintOrderIDIndex).Text.Trim
                        intCount = intCount + 1
                    Next

                    strSelectedColumnNames = strArray(0)
                    ' The join runs up to GetLength - 2, which skips that spare slot. For example,
                    ' IDs A, B, C give an array of length 4, the loop covers indexes 1 and 2, and
                    ' the result is "A,B,C".
                    For intCount = 1 To strArray.GetLength(0) - 2
                        strSelectedColumnNames = strSelectedColumnNames & "," & strArray(intCount)
                    Next
                    btnDelete.Tag = ""
                    btnDeleteAll.Tag = ""

                    Return strSelectedColumnNames
                End If
            ElseIf pblnAll Then
                ' All-rows mode reads by row index instead of ListViewItem. For an empty list the
                ' array has one Nothing slot, and that Nothing is what gets returned.
                ReDim strArray(ctlInheritedList.GetItemCount)
                For intValCount = 0 To ctlInheritedList.GetItemCount - 1
                    strArray(intCount) = ctlInheritedList.GetItemAt(intValCount, sintOrderIDIndex)
                    intCount = intCount + 1
                Next
                strSelectedColumnNames = strArray(0)
                For intCount = 1 To strArray.GetLength(0) - 2
                    strSelectedColumnNames = strSelectedColumnNames & "," & strArray(intCount)
                Next
                btnDelete.Tag = ""
                btnDeleteAll.Tag = ""

                Return strSelectedColumnNames
            End If
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Column settings are saved only when gblnLDBAll or gblnLDBSelf is set. The order list is
    ''' reloaded either way.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete()
        If gblnLDBAll OrElse gblnLDBSelf Then
            mobjOrderScreen.ColumnSettingChanged()
        End If

        ListOrder(True, True, "", "", "", "", "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Trade-list column changes are always saved, and the list is not reloaded.
    ''' </summary>
    Private Sub ctlTradeInheritedListview_ColumnResizePositionComplete()
        mobjTradeScreen.ColumnSettingChanged()
    End Sub

    ''' <summary>
    ''' Sends every order ID except the last row's in comma-terminated batches named OEID0, OEID1
    ''' and so on. The transcode and OEDestination follow the last batch. Answering No still runs
    ''' Finally, so the buttons and cursor are restored. Exceptions are traced and shown to the
    ''' user.
    ''' </summary>
    Private Sub CancelAllOrders(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim intOrderIDIndex As Int16
            Dim lngNoOfItems As Integer

            Dim strOrderIDDetails As System.Text.StringBuilder

            Dim strNameParameters() As String
            Dim strValueParameters() As String
            Dim intNoOfSets As Int16
            Dim intCounter As Int16
            Dim intCount As Integer
            Dim intStatus As Integer

            If ctlInheritedList.GetItemCount > 0 Then
                Dim strReturn As String
                intOrderIDIndex = -999
                Me.Cursor = Cursors.WaitCursor

                If Not gblnDisableConfirmationPopUp Then
                    If CommonDialog.MyMessage.Show("Are you Sure you want to Cancel All Orders?", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.YesNo, CommonDialog.CustomDialogIcons.Information) <> CommonDialog.CustomDialogResults.Yes Then
                        Return
                    End If
                End If

                btnDeleteAll.Tag = "CANCELALL".ToUpper

                intOrderIDIndex = ctlInheritedList.GetColumnIndex("OEID")
                If intOrderIDIndex <> -999 Then
                    ' The loop runs to lngNoOfItems - 1, i.e. GetItemCount - 2, so the last row
                    ' (the totals row in CalculateTotals) is excluded.
                    lngNoOfItems = ctlInheritedList.GetItemCount - 1
                    intNoOfSets = 0

                    If lngNoOfItems > 100 Then
                        ' This sizes the arrays with spare slots. For example, 251 rows give
                        ' lngNoOfItems 250, and 250 / 100 + 1 = 3.5 rounds to 4. The arrays then
                        ' get upper bound 8; unused slots stay Nothing.
                        intNoOfSets = CShort((lngNoOfItems / 100) + 1)
                    Else
                        intNoOfSets = 1
                    End If
                    ReDim strNameParameters(intNoOfSets + 4)
                    ReDim strValueParameters(intNoOfSets + 4)
                    intCounter = 0
                    strOrderIDDetails = New System.Text.StringBuilder
                    If cboStatus.Text.Trim.ToUpper <> "Unsent Orders".Trim.ToUpper Then
                        For intCount = 0 To lngNoOfItems - 1
                            If ctlInheritedList.GetItemAt(intCount, intOrderIDIndex).Trim.Length > 0 Then
                                strOrderIDDetails.Append(ctlInheritedList.GetItemAt(intCount, intOrderIDIndex)).Append(",")
                                If intCount <> 0 Then
                                    ' A batch is flushed after the ID at each non-zero multiple of
                                    ' 100. The first batch therefore holds rows 0 to 100 (101 IDs)
                                    ' and later batches hold 100 each. With 250 loop rows, OEID0
                                    ' and OEID1 are flushed here and rows 201 to 249 become OEID2
                                    ' below.
                                    If (intCount Mod 100 = 0) Then
                                        strNameParameters(intCounter) = "OEID" & intCounter
                                        strValueParameters(intCounter) = strOrderIDDetails.ToString()

                                        strOrderIDDetails.Length = 0
                                        intCounter += 1
                                    End If
                                End If
                            Else
                                ' Rows with a blank OEID are skipped and traced. They also never
                                ' trigger a batch flush, even at a multiple of 100.
                                Trace.WriteLine("Error in CancelALL. OEID Missing ")
                            End If

                        Next
                        If strOrderIDDetails.Length > 0 Then
                            strNameParameters(intCounter) = "OEID" & intCounter
                            strValueParameters(intCounter) = strOrderIDDetails.ToString()
                        End If

                        strNameParameters(intCounter + 1) = Constants.Orders.OE_TRANSCODE
                        strValueParameters(intCounter + 1) = Constants.Orders.ORDER_CANCELLATION_TRANSCODE
                        strNameParameters(intCounter + 2) = "OEDestination"
                        strValueParameters(intCounter + 2) = "1"

                        EnabledDisable(False)

                        intStatus = cboStatus.SelectedIndex
                        If intStatus = -1 Then
                            intStatus = 1
                        End If
                        ' Status code 5 sends through GetDataByCallingServlet tagged "CANCELALL".
                        ' Other statuses call GetDataFromServer, and its reply is not read here.
                        If CDbl(mStrStatus(intStatus, 0)) = 5 Then
                            GetDataByCallingServlet(Constants.Orders.SERVLET_NAME_DELETE_ORDER, strNameParameters, strValueParameters, False, "CANCELALL", "")
                        Else
                            GetDataFromServer(Constants.Orders.SERVLET_NAME_DELETE_ORDER, strNameParameters, strValueParameters, False, Nothing, False, "")
                        End If

                    Else
                        ' Unsent orders send all rows' IDs in one value, tagged "CANCELUNSEND".
                        mstrUnsentOrdersValueParameters(0) = SelectedNodes(True)
                        mstrUnsentOrdersValueParameters(1) = "cancelunsent"
                        GetDataByCallingServlet("ManageUnSentOrders", mstrUnsentOrdersNameParameters, mstrUnsentOrdersValueParameters, False, "CANCELUNSEND", "")
                    End If
                    If gblnShowOrderSent Then
                        gfrmMDIMain.OrderSentShowBroadCastMsg("Orders Sent To Exchange For Cancellation. Time " & DateTime.Now.ToString, "")
                    End If
                End If
            End If
        Catch exp As Exception
            Trace.WriteLine(" Exception" & exp.Message)
            CommonDialog.MyMessage.Show(exp.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
        Finally
            EnabledDisable(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub EditOrder(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EditOrder()
    End Sub

    ''' <summary>
    ''' If nothing is chosen but the list has rows, the first row is selected. More than one chosen
    ''' row, or a blank order-ID cell, is refused with a message. Otherwise EditOrderEvent is raised
    ''' with that cell converted by CLng, so its text must be numeric.
    ''' </summary>
    Public Sub EditOrder(Optional ByVal pblnCalledFromOrderEntryForm As Boolean = False)

        Dim intItemCount As Integer
        Dim lstItem As System.Windows.Forms.ListViewItem = Nothing

        If ctlInheritedList.CheckBoxes Then
            intItemCount = ctlInheritedList.CheckedItems.Count
            If ctlInheritedList.CheckedItems.Count > 0 Then
                lstItem = ctlInheritedList.CheckedItems(0)
            End If
        Else
            intItemCount = ctlInheritedList.SelectedItems.Count
            If ctlInheritedList.SelectedItems.Count > 0 Then
                lstItem = ctlInheritedList.SelectedItems(0)
            End If
        End If

        If intItemCount = 0 AndAlso ctlInheritedList.GetItemCount > 0 Then
            ctlInheritedList.SetFocusNSelection(0, True)
            lstItem = ctlInheritedList.Items(0)
            intItemCount = 1
        End If

        If intItemCount = 0 Then
            CommonDialog.MyMessage.Show("Please Select an Order/Auction to modify", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            Return
        ElseIf intItemCount > 1 Then
            CommonDialog.MyMessage.Show("Single order can be modified at a time", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            Return
        Else
            If lstItem.SubItems(mintOrderIDIndex).Text.Trim <> "" Then
                RaiseEvent EditOrderEvent(CLng(lstItem.SubItems(mintOrderIDIndex).Text.Trim))
            Else
                CommonDialog.MyMessage.Show("There is no Order/Auction to modify", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
                Return
            End If
        End If
    End Sub

#End Region
#End Region

#Region "Form Events"
    Private Sub frmListOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Delete is caught by this branch so it is not forwarded to the MDI handler, even though
        ' only Escape acts here.
        If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Delete Then
            ' Escape acts only when SetMultiFrmOnwer is Nothing. It closes the window (which hides
            ' it) unless gblnFeezeKeyBooks is set, in which case it only moves to another popup.
            If e.KeyCode = Keys.Escape AndAlso SetMultiFrmOnwer Is Nothing Then
                If Not gblnFeezeKeyBooks Then
                    Me.Close()
                    ShiftBetweenPopupWindowsOnEscape(True)
                Else
                    ShiftBetweenPopupWindows(True)
                End If
            End If
        ElseIf e.Control AndAlso (e.KeyCode = Keys.Tab) Then
            ShiftBetweenPopupWindows(True)
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 toggles the search panel, and e.Handled keeps the key from going further.
            ShowHideSearchPnl(dockmanger, mblnDockpnlstate)
            If mblnDockpnlstate Then
                ctlSearchControl.setFocusOnExchange()
            Else
                Me.Activate()
            End If
            e.Handled = True
        Else
            ' Every other key goes to the MDI window's key handler.
            gfrmMDIMain.frmMDI_KeyDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form is hidden instead, so Me.Close from Escape or the Cancel
    ''' button keeps the instance. It is also removed from the popup-switch collection, and the
    ''' search-panel state is reset.
    ''' </summary>
    Private Sub frmListOrders_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Me.Hide()
        gfrmSwitchPopupWinColl.Remove("frmListOrders")
        mblnDockpnlstate = False
        e.Cancel = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
#End Region

#Region "List Related Methods"

    'Sets the Enable Disable of Buttons
    Private Sub EnabledDisable(ByVal pblnEnabled As Boolean)
        ' Off the UI thread, the call is posted with BeginInvoke and polled every 5 ms until
        ' complete. It therefore returns only after the buttons have changed, just like a direct
        ' call.
        Dim ar As IAsyncResult
        Dim args(0) As Object

        If Me.InvokeRequired Then
            args(0) = pblnEnabled
            ar = BeginInvoke(New del_EnabledDisable(AddressOf EnabledDisable), args)
            While Not ar.IsCompleted
                Threading.Thread.Sleep(5)
            End While
            EndInvoke(ar)
        Else
            btnDelete.Enabled = pblnEnabled
            btnDeleteAll.Enabled = pblnEnabled
            cmdFind.Enabled = pblnEnabled
            btnEditorder.Enabled = pblnEnabled
        End If

    End Sub

    Public Sub RefreshControls()
        ctlSearchControl.RefreshControls()
    End Sub

    ''' <summary>
    ''' Returns True when at least one of the four command buttons is disabled.
    ''' </summary>
    Private Function AreButtonsDiabled() As Boolean
        If btnDelete.Enabled = False Or _
        btnDeleteAll.Enabled = False Or _
        cmdFind.Enabled = False Or _
        btnEditorder.Enabled = False Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills the name slots of three shared parameter arrays by fixed index; value code must write
    ''' to the same positions. The trade array puts token at 14 and expiry at 15, while the order
    ''' array uses 15 and 16. Each array's values must follow its own layout.
    ''' </summary>
    Private Sub SetNameParameters()
        mstrNameParameters(0) = Constants.SearchConstants.PARAMEXCHANGE
        mstrNameParameters(1) = Constants.SearchConstants.PARAMSEGMENT
        mstrNameParameters(2) = Constants.SearchConstants.PARAMSYMBOL
        mstrNameParameters(15) = Constants.SearchConstants.PARAMTOKEN
        mstrNameParameters(3) = Constants.SearchConstants.PARAMMARKET
        mstrNameParameters(4) = Constants.SearchConstants.PARAMSERIES
        mstrNameParameters(5) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrNameParameters(6) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrNameParameters(7) = Constants.SearchConstants.PARAMUSER
        mstrNameParameters(8) = Constants.SearchConstants.PARAMACCOUNT
        mstrNameParameters(9) = Constants.SearchConstants.PARAMINTRADAY
        mstrNameParameters(10) = Constants.SearchConstants.PARAMBUYSELLINDICATOR
        mstrNameParameters(11) = Constants.SearchConstants.PARAMGROUP
        mstrNameParameters(12) = Constants.OrderBean.f_BookType
        mstrNameParameters(13) = Constants.SearchConstants.PARAMAGGREGATE
        mstrNameParameters(14) = Constants.OrderBean.f_Status
        mstrNameParameters(16) = Constants.SearchConstants.PARAMEXPIRYDATE
        mstrNameParameters(17) = Constants.SearchConstants.PARAMORDERNUMBER
        mstrNameParameters(18) = "StartTime"
        mstrNameParameters(19) = "EndTime"
        mstrNameParameters(20) = Constants.SearchConstants.PARAMSTRIKEPRICE

        ' CancelOrder and CancelAllOrders fill the matching value slots 0 and 1 with the order IDs
        ' and the "cancelunsent" action.
        mstrUnsentOrdersNameParameters(0) = "oeid"
        mstrUnsentOrdersNameParameters(1) = "whattodo"

        mstrTradeNameParameters(0) = Constants.SearchConstants.PARAMEXCHANGE
        mstrTradeNameParameters(1) = Constants.SearchConstants.PARAMSEGMENT
        mstrTradeNameParameters(14) = Constants.SearchConstants.PARAMTOKEN
        mstrTradeNameParameters(2) = Constants.SearchConstants.PARAMSYMBOL
        mstrTradeNameParameters(4) = Constants.SearchConstants.PARAMSERIES
        mstrTradeNameParameters(3) = Constants.SearchConstants.PARAMMARKET
        mstrTradeNameParameters(5) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrTradeNameParameters(6) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrTradeNameParameters(7) = Constants.SearchConstants.PARAMUSER
        mstrTradeNameParameters(8) = Constants.SearchConstants.PARAMACCOUNT
        mstrTradeNameParameters(9) = Constants.SearchConstants.PARAMINTRADAY
        mstrTradeNameParameters(10) = Constants.SearchConstants.PARAMBUYSELLINDICATOR
        mstrTradeNameParameters(11) = Constants.SearchConstants.PARAMGROUP
        mstrTradeNameParameters(12) = Constants.TradeBean.f_BookType
        mstrTradeNameParameters(13) = Constants.SearchConstants.PARAMAGGREGATE
        mstrTradeNameParameters(15) = Constants.SearchConstants.PARAMEXPIRYDATE
        mstrTradeNameParameters(16) = Constants.SearchConstants.PARAMORDERNUMBER
        mstrTradeNameParameters(18) = Constants.SearchConstants.PARAMSTRIKEPRICE
    End Sub

#End Region

End Class
