' Saves a futures order from this control and handles the order-entry form's helper combos.
' SaveOrder copies the form into the order object, calls its SaveOrder, and calls it again when
' the user accepts a volume-range, price-range or protection-percent warning. It then updates the
' controls, the window caption, focus and visibility from the resulting order state. The combo
' helpers fill book type, validity and client type per exchange and market. The selection handlers
' enable the trigger price field, relabel it, and add or remove the IOC validity entry as the book
' type changes.
Imports Order = OrderEntry.clsOrderEntry
Imports CommonDialog
Imports Utilities
Imports System.Windows.Forms.Form


Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits OrderEntry.BuySellControlBase
    Implements OrderEntry.IBuySellControl


#Region " Declarations "

#End Region

#Region " Functions "

    ''' <summary>
    ''' Returns the result of the last SaveOrder call made on the order object. It returns False
    ''' without doing anything once mlbnOrderEntered is set, because llngRet keeps its default.
    ''' </summary>
    Public Function SaveOrder() As Boolean Implements IBuySellControl.SaveOrder
        Dim lstrMessage As String = ""
        Dim lintCount As Integer = 0
        Dim llngRet As Boolean
        Dim blnVolumeWarningError As Boolean = False
        Dim blnTriggerWarningError As Boolean = False
        Dim strCurrentActionKey As String


        If mlbnOrderEntered = False Then

            strCurrentActionKey = Me.CurrentKey

            ' Form values must reach the order object before it validates them, or the save would
            ' check the previous values.
            SetValuesFromControl()
            ' The code below reads lstrMessage as the validation text and lintCount as the id of
            ' the offending field after each call.
            llngRet = mobjOrderEntry.SaveOrder(lstrMessage, lintCount, False, False, True, False)


            ' Once the order is confirmed, later SaveOrder calls on this control are skipped by
            ' the guard above.
            If mobjOrderEntry.OrderEntryState = Constants.OrderState.ORDER_CONFIRMED Then
                mlbnOrderEntered = True
            End If

            '! If volume is blank - Don't call save order again

            If lintCount = OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Volume AndAlso txtVolume.Text.Length > 0 Then
                '! check for minorder and maxOrder
                If lstrMessage IsNot Nothing AndAlso lstrMessage.Length > 0 AndAlso (UCase(lstrMessage).IndexOf("MAX") >= 0 OrElse UCase(lstrMessage).IndexOf("MIN") >= 0) Then
                    ' A message counts as a range warning when it contains MAX or MIN in any case.
                    ' On Yes, the save is retried with the first two flags set to True. Both
                    ' answers set blnVolumeWarningError, so the generic message at the end is not
                    ' shown a second time.
                    If MyMessage.Show(lstrMessage & ControlChars.NewLine & " Do you want to proceed ?", gstrMyTitle, mstrTitle, CustomDialogButtons.YesNo, CustomDialogIcons.Question) = CustomDialogResults.Yes Then
                        llngRet = mobjOrderEntry.SaveOrder(lstrMessage, lintCount, True, True, True, False)
                        blnVolumeWarningError = True
                    Else
                        blnVolumeWarningError = True
                    End If
                End If
            End If
            ' The protection-percent prompt needs the Price field flagged, a price typed, and
            ' "PROT %" in the message. Its retry passes False as the third flag, unlike the range
            ' retries.
            If lintCount = OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price AndAlso txtPrice.Text.Length > 0 AndAlso lstrMessage IsNot Nothing AndAlso lstrMessage.Length > 0 AndAlso UCase(lstrMessage).IndexOf("PROT %") >= 0 Then
                If MyMessage.Show(lstrMessage & ControlChars.NewLine & " Do you want to proceed ?", gstrMyTitle, mstrTitle, CustomDialogButtons.YesNo, CustomDialogIcons.Question) = CustomDialogResults.Yes Then
                    llngRet = mobjOrderEntry.SaveOrder(lstrMessage, lintCount, True, True, False, False)
                    blnTriggerWarningError = True
                Else
                    blnTriggerWarningError = True
                End If
            End If


            ' This check uses OrderInfo's Price id rather than the derivatives enum. It sees
            ' lstrMessage and lintCount as left by any earlier retry, so accepting a volume
            ' warning can lead straight into this price prompt.
            If lintCount = OrderEntry.OrderInfo.AddOrderPropertyId.Price AndAlso txtVolume.Text.Length > 0 AndAlso txtPrice.Text.Trim.Length > 0 Then
                If lstrMessage IsNot Nothing AndAlso lstrMessage.Length > 0 AndAlso (UCase(lstrMessage).IndexOf("MAX") >= 0 OrElse UCase(lstrMessage).IndexOf("MIN") >= 0) Then
                    If MyMessage.Show(lstrMessage & ControlChars.NewLine & " Do you want to proceed ?", gstrMyTitle, mstrTitle, CustomDialogButtons.YesNo, CustomDialogIcons.Question) = CustomDialogResults.Yes Then
                        ' If a volume warning was already accepted, the retry keeps the first flag
                        ' True; otherwise only the second flag is set.
                        If blnVolumeWarningError = True Then
                            llngRet = mobjOrderEntry.SaveOrder(lstrMessage, lintCount, True, True, True, False)
                        Else
                            llngRet = mobjOrderEntry.SaveOrder(lstrMessage, lintCount, False, True, True, False)
                        End If
                        blnVolumeWarningError = True
                    Else
                        blnVolumeWarningError = True
                    End If
                End If
            End If

            ' With client retention on, the first back office id saved while the box is ticked is
            ' remembered for later orders. Unticking clears it. This only happens in Add or Modify
            ' mode.
            If RETAIN_CLIENT = True Then
                Select Case mobjOrderEntry.Mode
                    Case Constants.OrderMode.Add, OrderMode.Modify
                        If CType(chkRetainClient, Windows.Forms.CheckBox).Checked Then
                            If BACKOFFICE_ID_OF_PREVIOUS_ORDER = "" Then
                                BACKOFFICE_ID_OF_PREVIOUS_ORDER = mobjOrderEntry.BackOfficeId
                            End If
                        Else
                            BACKOFFICE_ID_OF_PREVIOUS_ORDER = ""
                        End If
                End Select

            End If
            ' The client type is recorded whatever the save outcome.
            CLIENT_TYPE_OF_PREVIOUS_ORDER = cboClientType.Text
            ' A successful save that leaves the order in SENT_TO_ROUTER is awaiting confirmation.
            ' Inputs are locked, details are optionally shown, a confirm hint is appended to the
            ' grandparent window's caption, and focus moves to the confirm label. Bulk-order use
            ' skips all of this.
            If llngRet = True AndAlso mobjOrderEntry.OrderEntryState = Constants.OrderState.SENT_TO_ROUTER Then
                If (mobjOrderEntry.UsedForBulkOrders = False) Then
                    ' Confirmation mode only locks the editable fields; other modes also disable
                    ' the remaining controls.
                    If (mobjOrderEntry.Mode = OrderMode.Confirmation) Then
                        EnableDisableEditableControls(False)
                    Else
                        EnableDisableEditableControls(False)
                        EnableDisableControls(False)
                    End If
                    If gblnShowOrderDetails = True Then
                        ShowOrderDetails(mobjOrderEntry.Mode)
                    End If
                    If gblnCustomOrderEntryKeys = True AndAlso gstrOrderKey2 <> "" Then
                        Me.Parent.Parent.Text = Me.Parent.Parent.Text & " - Press " & gstrOrderKey2 & " To Confirm"
                    ElseIf gblnControlOnOrderEntry Then
                        Me.Parent.Parent.Text = Me.Parent.Parent.Text & " - Press Ctrl To Confirm"
                    End If
                    lblConfirm.Visible = True
                    lblConfirm.Focus()
                End If
            ElseIf llngRet = False Then
                ' A failed save with NO_STATE unlocks the same controls and hides the confirm
                ' label so the input can be corrected.
                If mobjOrderEntry.OrderEntryState = Constants.OrderState.NO_STATE Then
                    If (mobjOrderEntry.Mode = OrderMode.Confirmation) Then
                        EnableDisableEditableControls(True)
                    Else
                        EnableDisableControls(True)
                    End If
                    lblConfirm.Visible = False
                End If

            End If
            ' The generic message appears only when no warning prompt was shown. It uses an
            ' Information icon when no field was flagged (lintCount 0) and a Question icon
            ' otherwise.
            If blnVolumeWarningError = False AndAlso blnTriggerWarningError = False AndAlso lstrMessage IsNot Nothing AndAlso lstrMessage.Length > 0 Then
                If lintCount = 0 Then
                    MyMessage.Show(lstrMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Else
                    MyMessage.Show(lstrMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Question)

                End If
            End If

            ' lintCount doubles as an index into mobjControls, so the flagged field gets focus.
            ' Zero and 90 are excluded.
            If lintCount > 0 AndAlso Not mobjControls Is Nothing AndAlso mobjControls.Length > 0 AndAlso lintCount <> 90 Then
                If Not mobjControls(lintCount) Is Nothing Then
                    CType(mobjControls(lintCount), Control).Focus()
                End If
            End If
            ' In bulk mode, any state past NO_STATE hands the order values to the host through
            ' ReturnOrderValues and hides this control.
            If mobjOrderEntry.UsedForBulkOrders AndAlso mobjOrderEntry.OrderEntryState <> Constants.OrderState.NO_STATE Then
                RaiseEvent ReturnOrderValues(mobjOrderEntry.GetValues())
                Me.Hide()
                Exit Function
            ElseIf mobjOrderEntry.OrderEntryState = Constants.OrderState.ORDER_CONFIRMED Then
                EnableDisableEditableControls(True)
                EnableDisableControls(True)
                Me.Hide()
                If gblnShowOrderDetails = True AndAlso (mobjOrderDetails Is Nothing) = False Then
                    mobjOrderDetails.Close()
                End If

                If Not Me.Parent Is Nothing Then
                    Me.Parent.Visible = False
                End If
                ' Outside Confirmation mode, focus goes back to the list-orders or market-by-price
                ' popup when that popup is active and visible, otherwise to the active MDI child.
                ' In Confirmation mode the host is told through SetFocusToOrderBook instead.
                If (mobjOrderEntry.Mode <> OrderMode.Confirmation) Then

                    If Not gfrmPopupWinColl Is Nothing Then
                        If gstrActivePopupWin = "frmListOrders" OrElse gstrActivePopupWin = "frmMarketByPrice" Then
                            Dim lfrmActive As Windows.Forms.Form
                            lfrmActive = CType(gfrmPopupWinColl.Item(gstrActivePopupWin), GUI.cmpForm)
                            If Not lfrmActive Is Nothing AndAlso lfrmActive.Visible Then
                                Putfocus(lfrmActive.Handle.ToInt64)
                                ' Returning here skips the MDI-child focus call below.
                                Return llngRet
                            End If
                        End If
                    End If

                    Putfocus(gfrmMDIMain.ActiveMdiChild.Handle.ToInt64)
                Else
                    RaiseEvent SetFocusToOrderBook()

                End If

            End If
        End If
        Return llngRet
    End Function
    ''' <summary>
    ''' This function is used to indicate that the control state must not change while an arbitrage order is being sent
    ''' </summary>
    ''' <returns></returns>
    Public Function ValidateArbitrageOrder() As Boolean Implements IBuySellControl.ValidateArbitrageOrder
        ' While the order is sent to the router, the locked fields are not revalidated and the
        ' result is True. Otherwise the normal ValidateOrder result is returned.
        If mobjOrderEntry.OrderEntryState = Constants.OrderState.SENT_TO_ROUTER Then
            Return True
        End If
        Return ValidateOrder()
    End Function

#Region " Combo-Box Filling Functions "

    ''' <summary>
    '''     Fills the book type combo.
    ''' </summary>
    ''' <param name="pstrExchange">     The exchange. </param>
    Private Sub FillBookType(ByVal pstrExchange As String)

        ' Clearing first lets this be called again on each exchange change without duplicating
        ' items.
        cboBookType.Items.Clear()

        ' NMCE, BSE and USE get limit, PF kill and PF conv, plus SL on BSE or stop-loss non-conv
        ' on the other two. Every other exchange gets only RL and SL. USE is compared through its
        ' resolved id, while the others use the VALUE constants.
        If (gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NMCE_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE)) Then
            cboBookType.Items.Add(Constants.General.ORDER_TYPE_LIMIT)
            cboBookType.Items.Add(Constants.General.ORDER_TYPE_PF_KILL)
            cboBookType.Items.Add(Constants.General.ORDER_TYPE_PF_CONV)
            If gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_BSE_VALUE Then
                cboBookType.Items.Add(Constants.General.ORDER_TYPE_SL)
            Else
                cboBookType.Items.Add(Constants.General.ORDER_TYPE_STOPLOSS_NONCONV)
            End If
        Else
            cboBookType.Items.Add(Constants.General.ORDER_TYPE_RL)
            cboBookType.Items.Add(Constants.General.ORDER_TYPE_SL)
        End If

    End Sub

    ''' <summary>
    '''     Fills the good till cancel combo.
    ''' </summary>
    ''' <param name="pstrExchange"> The exchange. </param>
    ''' <param name="pstrMarket">   The market. </param>
    Private Sub FillGoodTillCancel(ByVal pstrExchange As String, ByVal pstrMarket As String)

        ' The list is built in stages that can each add entries; NSE at the end replaces whatever
        ' was added before.
        cboGoodTillCancel.Items.Clear()

        ' This first test reads cboExchange.Text rather than pstrExchange. MCX and GBOT get a
        ' fixed list of four and leave immediately.
        If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_GBOT_VALUE Then
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_TILL_DATE)
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_TILL_CANCEL)
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_FOR_A_DAY)
            cboGoodTillCancel.Items.Add(Constants.General.EOSESS)


            Exit Sub
        ElseIf gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NCDEX_VALUE Then
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_FOR_DAY)
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_TILL_CANCEL)
        End If

        ' NMCE, BSE and USE add good-for-a-day; all other exchanges that reach here add
        ' good-till-date.
        If (gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NMCE_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE)) Then
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_FOR_A_DAY)
        Else
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_TILL_DATE)
        End If

        ' GTC is added for currency markets on exchanges other than NCDEX, BSE and USE, since
        ' NCDEX already has it.
        If gobjUtilityEMS.GetExchangeId(pstrExchange) <> Constants.General.EX_NCDEX_VALUE AndAlso gobjUtilityEMS.GetExchangeId(pstrExchange) <> Constants.General.EX_BSE_VALUE AndAlso gobjUtilityEMS.GetExchangeId(pstrExchange) <> gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) AndAlso gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_CURRENCY_VALUE Then
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_TILL_CANCEL)
        End If

        If (gobjUtilityEMS.GetExchangeId(pstrExchange) <> Constants.General.EX_BSE_VALUE AndAlso gobjUtilityEMS.GetExchangeId(pstrExchange) <> gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE)) AndAlso gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_CURRENCY_VALUE Then
            cboGoodTillCancel.Items.Add(Constants.General.GOOD_TILL_DAYS)
        End If
        ' For NSE the list is cleared and holds day plus IOC for the currency or derivative
        ' market. Any other NSE market ends up with an empty list.
        If gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NSE_VALUE Then
            cboGoodTillCancel.Items.Clear()
            If gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_CURRENCY_VALUE Then
                cboGoodTillCancel.Items.Add(Constants.General.GOOD_FOR_DAY)
                cboGoodTillCancel.Items.Add(Constants.OrderConstants.PARAMORDERIOC)
            ElseIf gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_DERIVATIVE_VALUE Then
                cboGoodTillCancel.Items.Add(Constants.General.GOOD_FOR_DAY)
                cboGoodTillCancel.Items.Add(Constants.OrderConstants.PARAMORDERIOC)
            End If
        End If

    End Sub

    ''' <summary>
    '''     Fills the client types combo.
    ''' </summary>
    Private Sub FillClientTypes()

        ' The four combinations of the pro-client flag and the institutional flag each start with
        ' a blank entry. The pro flag adds OWN, and the institutional flag adds INSTITUTION and
        ' OTHERS.
        If PRO_CLIENT_INDICATOR Then
            If mblnInstitutionalClient Then
                cboClientType.Items.Clear()
                cboClientType.Items.Add("")
                cboClientType.Items.Add(Constants.General.OWN)
                cboClientType.Items.Add(Constants.General.INSTITUTION)
                cboClientType.Items.Add(Constants.General.CLIENT)
                cboClientType.Items.Add(Constants.General.QFI)
                cboClientType.Items.Add(Constants.General.OTHERS)
            Else
                cboClientType.Items.Clear()
                cboClientType.Items.Add("")
                cboClientType.Items.Add(Constants.General.CLIENT)
                cboClientType.Items.Add(Constants.General.QFI)
                cboClientType.Items.Add(Constants.General.OWN)
                ' Three of the four branches preselect CLIENT; the pro and institutional branch
                ' leaves the text as it was.
                cboClientType.Text = Constants.General.CLIENT
            End If
        Else
            If mblnInstitutionalClient Then
                cboClientType.Items.Clear()
                cboClientType.Items.Add("")
                cboClientType.Items.Add(Constants.General.INSTITUTION)
                cboClientType.Items.Add(Constants.General.CLIENT)
                cboClientType.Items.Add(Constants.General.QFI)
                cboClientType.Items.Add(Constants.General.OTHERS)
                cboClientType.Text = Constants.General.CLIENT
            Else
                cboClientType.Items.Clear()
                cboClientType.Items.Add("")
                cboClientType.Items.Add(Constants.General.CLIENT)
                cboClientType.Items.Add(Constants.General.QFI)
                cboClientType.Text = Constants.General.CLIENT
            End If

        End If
        ' Since the list is never empty here, CLIENT becomes the fallback whenever nothing matched
        ' a list entry.
        If cboClientType.SelectedIndex = -1 AndAlso cboClientType.Items.Count > 0 Then
            cboClientType.Text = Constants.General.CLIENT
        End If
    End Sub

#End Region
#Region " Combo-Box Selection Changed Events "

    ''' <summary>
    '''     Processes the book type selection changed event.
    ''' </summary>
    ''' <param name="sender"> Source of the event. </param>
    ''' <param name="e">      Event information to send to registered event handlers. </param>
    Private Sub cboBookType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBookType.SelectedValueChanged
        ' LIMIT disables the trigger field. On BSE or USE, a blank, "/" or zero price turns the
        ' field into a protection-percent input labelled "Prot %". A real price restores "Trg Prc"
        ' and keeps the field cleared.
        If cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_LIMIT.ToUpper Then
            txtTriggerPrice.Enabled = False
            txtTriggerPrice.Text = ""
            If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) Then
                If txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" OrElse (txtPrice.Text.Trim.Length > 0 AndAlso CDbl(txtPrice.Text) = 0) Then
                    lblTriggerPrice.Text = "Prot %"
                    txtTriggerPrice.Enabled = True
                Else
                    lblTriggerPrice.Text = "Trg Prc"
                    txtTriggerPrice.Text = ""
                    txtTriggerPrice.Enabled = False
                End If
            End If
        ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_PF_CONV.ToUpper Then
            ' PF conv uses the same protection-percent rule, but only for currency markets outside
            ' BSE and USE. Elsewhere the field stays disabled under the "Trg Prc" label.
            txtTriggerPrice.Enabled = False
            If gobjUtilityEMS.GetExchangeId(cboExchange.Text) <> Constants.General.EX_BSE_VALUE AndAlso gobjUtilityEMS.GetExchangeId(cboExchange.Text) <> gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) AndAlso mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                If txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" OrElse (txtPrice.Text.Trim.Length > 0 AndAlso CDbl(txtPrice.Text) = 0) Then
                    lblTriggerPrice.Text = "Prot %"
                    txtTriggerPrice.Enabled = True
                Else
                    txtTriggerPrice.Text = ""
                    lblTriggerPrice.Text = "Trg Prc"
                End If
            Else
                txtTriggerPrice.Text = ""
                lblTriggerPrice.Text = "Trg Prc"
            End If
        ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_PF_KILL.ToUpper Then
            txtTriggerPrice.Enabled = False
            txtTriggerPrice.Text = ""
        ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_STOPLOSS_CONV.ToUpper Then
            txtTriggerPrice.Enabled = False
            txtTriggerPrice.Text = ""
        ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_STOPLOSS_NONCONV.ToUpper Then
            ' Stop-loss types that take a trigger enable the field and reset its label from any
            ' earlier "Prot %".
            txtTriggerPrice.Enabled = True
            lblTriggerPrice.Text = "Trg Prc"
        ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_RL.ToUpper Then
            txtTriggerPrice.Enabled = False
            txtTriggerPrice.Text = ""
            ' RL puts IOC back into the validity list if it is missing, and SL below removes it.
            ' IOC therefore follows the chosen book type, for example after NSE filled it in.
            If cboGoodTillCancel.Items.Contains(Constants.OrderConstants.PARAMORDERIOC) = False Then
                cboGoodTillCancel.Items.Add(Constants.OrderConstants.PARAMORDERIOC)
            End If
        ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_SL.ToUpper Then
            txtTriggerPrice.Enabled = True
            lblTriggerPrice.Text = "Trg Prc"
            If cboGoodTillCancel.Items.Contains(Constants.OrderConstants.PARAMORDERIOC) Then
                cboGoodTillCancel.Items.Remove(Constants.OrderConstants.PARAMORDERIOC)
            End If
        Else
            ' An unrecognised book type leaves the trigger field open.
            txtTriggerPrice.Enabled = True
        End If
    End Sub

    ''' <summary>
    '''     Processes the client type selection changed event.
    ''' </summary>
    ''' <param name="sender"> Source of the event. </param>
    ''' <param name="e">      Event information to send to registered event handlers. </param>
    Private Sub cboClientType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClientType.SelectedIndexChanged
        ' Skipped in Confirmation mode, so the client details of a pending order stay fixed.
        If mobjOrderEntry.Mode <> OrderMode.Confirmation Then
            If (cboClientType.Text.Trim.ToUpper() = Constants.General.OWN.ToUpper()) Then
                ' OWN orders are booked to the broker's own id, and the id panel is locked.
                ctlBackOfficeId.SetTxtBackOfficeId = BROKER_ID
                pnlBackOfficeId.Enabled = False
            Else
                ' The id is cleared only if it is the broker's id left over from OWN, so a client
                ' id already entered is kept.
                If ctlBackOfficeId.SubUserBackOfficeId = BROKER_ID Then
                    ctlBackOfficeId.SetTxtBackOfficeId = ""
                End If
                pnlBackOfficeId.Enabled = True
                ctlBackOfficeId.ResetControlDisplay = True
            End If
            ' On USE, INSTITUTION and OTHERS clear the id and limit the search to institutional
            ' clients; any other type lifts that limit.
            If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_USE_VALUE Then
                If cboClientType.Text.Trim.ToUpper() = Constants.General.INSTITUTION.Trim.ToUpper() OrElse cboClientType.Text.Trim.ToUpper() = Constants.General.OTHERS.Trim.ToUpper() Then
                    ctlBackOfficeId.SetTxtBackOfficeId = ""
                    ctlBackOfficeId.SearchInstitutionalClientsOnly = True
                Else
                    ctlBackOfficeId.SearchInstitutionalClientsOnly = False
                End If
            End If
        End If

    End Sub
    ''' <summary>
    '''     Gets the type of the order.
    ''' </summary>
    ''' <param name="pstrOrderType">    Type of the pstr order. </param>
    ''' <returns>
    '''     The order type.
    ''' </returns>
    Private Shared Function GetOrderType(ByVal pstrOrderType As String) As String
        ' Maps a stored order-type code to its display text; unknown codes are returned unchanged.
        ' There is no case for the "1" and "3" codes that GetOrderTypeId returns for RL and SL.
        Select Case pstrOrderType
            Case Constants.General.ORDER_TYPE_LIMIT_VALUE
                Return Constants.General.ORDER_TYPE_LIMIT
            Case Constants.General.ORDER_TYPE_PF_CONV_VALUE
                Return Constants.General.ORDER_TYPE_PF_CONV
            Case Constants.General.ORDER_TYPE_PF_KILL_VALUE
                Return Constants.General.ORDER_TYPE_PF_KILL
            Case Constants.General.ORDER_TYPE_STOPLOSS_CON_VALUE
                Return Constants.General.ORDER_TYPE_STOPLOSS_CONV
            Case Constants.General.ORDER_TYPE_STOPLOSS_NONCONV_VALUE
                Return Constants.General.ORDER_TYPE_STOPLOSS_NONCONV
            Case Else
                Return pstrOrderType
        End Select
    End Function
    ''' <summary>
    ''' This is the reverse of GetOrderType. Matching ignores case and surrounding spaces, but
    ''' unknown input is returned untrimmed.
    ''' </summary>
    Private Shared Function GetOrderTypeId(ByVal pstrOrderType As String) As String
        Try
            Select Case pstrOrderType.Trim.ToUpper
                Case Constants.General.ORDER_TYPE_LIMIT.ToUpper
                    Return Constants.General.ORDER_TYPE_LIMIT_VALUE
                Case Constants.General.ORDER_TYPE_PF_CONV.ToUpper
                    Return Constants.General.ORDER_TYPE_PF_CONV_VALUE
                Case Constants.General.ORDER_TYPE_PF_KILL.ToUpper
                    Return Constants.General.ORDER_TYPE_PF_KILL_VALUE
                Case Constants.General.ORDER_TYPE_STOPLOSS_CONV.ToUpper
                    Return Constants.General.ORDER_TYPE_STOPLOSS_CON_VALUE
                Case Constants.General.ORDER_TYPE_STOPLOSS_NONCONV.ToUpper
                    Return Constants.General.ORDER_TYPE_STOPLOSS_NONCONV_VALUE
                Case Constants.General.ORDER_TYPE_RL.ToUpper
                    ' RL and SL use literal codes instead of VALUE constants.
                    Return "1"
                Case Constants.General.ORDER_TYPE_SL.ToUpper
                    Return "3"
                Case Else
                    Return pstrOrderType
            End Select
        Catch ex As Exception
            Return pstrOrderType
        End Try

    End Function

#End Region
#Region " KeyDown Event "

    ''' <summary>
    '''     Processes the form controls key down event.
    ''' </summary>
    ''' <param name="sender"> Source of the event. </param>
    ''' <param name="e">      Key event information. </param>
    Private Sub BuySellFuturesControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' All key handling, including any confirm-key logic, is left to ControlKeyDown.
        ControlKeyDown(sender, e)
    End Sub


#End Region

#End Region
End Class

End Namespace
