' Event handlers for a futures buy/sell order-entry control, reacting to user input and to pushes
' from other controls. Choosing an exchange rebuilds the exchange-specific panels, expiry dates,
' book types and good-till choices. Arrow keys step price fields by tick size and quantity fields
' by board lot, using contract details that are reloaded when the selected symbol no longer
' matches. Back-office ID and quantity changes are relayed as events only in arbitrage mode.
' Handlers share mobjOrderEntry (mode, market, exchange, contract info), skip work while
' mblnClearingControls is set, and keep the client ID in mstrTempBackOfficeId while pro-client
' mode is on.
Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits BuySellControlBase
    Implements IBuySellControl

#Region " Class declarations "

#End Region

#Region " Buttons "

    ''' <summary>
    ''' The three Fill/Set calls run before the label switch. Each is given the trimmed exchange
    ''' text and the current market, except FillBookType, which gets only the exchange.
    ''' </summary>
    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        VisibleInvisiblePanel(cboExchange.Text.Trim, mobjOrderEntry.Market)
        SetExpiryDates(cboExchange.Text.Trim, mobjOrderEntry.Market)
        FillBookType(cboExchange.Text.Trim())
        FillGoodTillCancel(cboExchange.Text.Trim, mobjOrderEntry.Market)
        ' On NMCE, BSE and USE the trigger box holds a protection percentage, so its label reads
        ' "Prot %". Every other exchange gets "Trg Prc". USE is matched through the id of its name
        ' constant, while the others are matched against id constants directly.
        If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NMCE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) Then
            lblTriggerPrice.Text = "Prot %"
        Else
            lblTriggerPrice.Text = "Trg Prc"
        End If
    End Sub

    ''' <summary>
    ''' Derives the book type to show for an order from the stored order data. The Finally block
    ''' writes lstrOrderType to cboBookType on every path, so add mode, any unhandled exchange and
    ''' any exception all leave the combo empty.
    ''' </summary>
    Private Sub SetOrderType()
        Dim lstrOrderType As String = String.Empty
        Try
            If Me.mobjOrderEntry.Mode = enumOrderMode.AddOrder Then
                lstrOrderType = ""
                ' Exit Sub inside the Try still runs the Finally block, which clears cboBookType.
                Exit Sub
            ElseIf Me.mobjOrderEntry.Mode = enumOrderMode.ModifyOrder Then
                If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NCDEX_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_GBOT_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_MCX_VALUE Then
                    ' On NSE, NCDEX, GBOT and MCX the book type follows the trigger price. A
                    ' trigger of "" or "0" gives RL and "105.5" gives SL. A trigger that CDbl
                    ' cannot parse raises, and the combo is cleared.
                    If mobjOrderEntry.TriggerPrice.Trim = "" OrElse CDbl(mobjOrderEntry.TriggerPrice.Trim) = 0 Then
                        lstrOrderType = Constants.General.ORDER_TYPE_RL
                    Else
                        lstrOrderType = Constants.General.ORDER_TYPE_SL
                    End If
                ElseIf gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NMCE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) Then
                    ' On NMCE, BSE and USE the type starts from GetOrderType and is then adjusted
                    ' by the three checks below, in order.
                    lstrOrderType = GetOrderType(mobjOrderEntry.OrderType)
                    'Book type in BSE should not be set to Market and IOC so following is added.
                    If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE AndAlso lstrOrderType = "IOC" Then
                        lstrOrderType = Constants.General.ORDER_TYPE_SL
                    End If
                    ' This runs after the IOC replacement. A BSE order that was remapped to SL
                    ' therefore stays SL, and only NMCE and USE turn SL into the non-converting
                    ' stop-loss type.
                    If lstrOrderType = Constants.General.ORDER_TYPE_SL AndAlso gobjUtilityEMS.GetExchangeId(cboExchange.Text) <> Constants.General.EX_BSE_VALUE Then
                        lstrOrderType = Constants.General.ORDER_TYPE_STOPLOSS_NONCONV
                    End If

                    ' An RL result is shown as LIMIT on these three exchanges.
                    If lstrOrderType = Constants.General.ORDER_TYPE_RL Then
                        lstrOrderType = Constants.General.ORDER_TYPE_LIMIT
                    End If
                End If
            End If
        Catch ex As Exception
            lstrOrderType = ""
        Finally
            cboBookType.Text = lstrOrderType
        End Try
    End Sub

    ''' <summary>
    ''' Serves both price and trigger boxes. Up and Down move the value by one tick, and Ctrl+Up and
    ''' Ctrl+Down move it by four ticks. Tick size comes from the cached contract when its symbol
    ''' matches the selector; otherwise the contract details are reloaded. Any exception, such as
    ''' non-numeric text, is absorbed and the key has no effect.
    ''' </summary>
    Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrice.KeyDown, txtTriggerPrice.KeyDown
        Dim ldblTickSize As Double = 0
        Dim ldblCurrentValue As Double = 0
        Dim lblnNegative As Boolean = False
        Dim lblnIsCurrency As Boolean = False
        Dim lblnMovedByControl As Boolean = False
        Dim ltxtFocusedTextBox As TextBox

        Try
            ltxtFocusedTextBox = CType(sender, TextBox)

            If mobjOrderEntry.ContractInfo IsNot Nothing AndAlso mobjOrderEntry.ContractInfo.Symbol.Trim.ToUpper = ctlContractSelector.Symbol.Trim.ToUpper Then
                ' For currency contracts whose symbol is longer than 6 characters, the keypad +
                ' and - keys are marked handled.
                If mobjBusinessLogic.EMS.GetMarketId(Me.mobjOrderEntry.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                    If ctlContractSelector.Symbol.Length > 6 Then
                        If e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.Add Then
                            e.Handled = True
                        End If
                    End If
                    ' Currency tick sizes are divided by 10,000,000 and all others by 100. A
                    ' currency TickSize of 25000 gives 0.0025, and a non-currency TickSize of 5
                    ' gives 0.05.
                    ldblTickSize = Double.Parse(mobjOrderEntry.ContractInfo.TickSize.ToString) / 10000000
                    lblnIsCurrency = True
                Else
                    ldblTickSize = Double.Parse(mobjOrderEntry.ContractInfo.TickSize.ToString) / 100
                End If
            Else
                ' The cached contract is missing or belongs to another symbol, so the details are
                ' reloaded. If there is still no contract, the key is ignored.
                mobjOrderEntry.SetScriptInfoDetails()
                If mobjOrderEntry.ContractInfo Is Nothing Then
                    Exit Sub
                End If
                If mobjBusinessLogic.EMS.GetMarketId(Me.mobjOrderEntry.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                    ldblTickSize = Double.Parse(mobjOrderEntry.ContractInfo.TickSize.ToString) / 10000000
                    lblnIsCurrency = True
                Else
                    ldblTickSize = Double.Parse(mobjOrderEntry.ContractInfo.TickSize.ToString) / 100
                End If
            End If

            ' Empty text and a lone "/" count as 0. Any other non-numeric text makes CDbl raise,
            ' and the handler ends without change.
            If ltxtFocusedTextBox.Text.Trim.Length = 0 OrElse ltxtFocusedTextBox.Text.Trim = "/" Then
                ldblCurrentValue = 0
            Else
                ldblCurrentValue = CDbl(ltxtFocusedTextBox.Text)
            End If

            If Math.Abs(ldblCurrentValue) <> ldblCurrentValue Then
                lblnNegative = True
            End If

            ' The Ctrl test requires exactly Control, so Ctrl+Shift+Down fails here and falls
            ' through to the one-tick Down branch below. Because the Ctrl branches are tested
            ' first, a plain Ctrl arrow never steps by one tick.
            If ldblTickSize > 0 AndAlso e.KeyCode = Keys.Down AndAlso (e.Modifiers = Keys.Control OrElse e.Modifiers = Keys.ControlKey) Then
                ' Outside currency, a value equal to exactly one tick is not lowered. For symbols
                ' of 6 characters or fewer, the step is applied only if the result stays above
                ' zero. With a tick of 0.05, Ctrl+Down from 0.15 would give -0.05, so the value
                ' stays at 0.15.
                If ldblCurrentValue <> ldblTickSize OrElse lblnIsCurrency = True Then
                    If ctlContractSelector.Symbol.Length > 6 Then
                        ltxtFocusedTextBox.Text = CStr(ldblCurrentValue - (ldblTickSize * 4))
                    Else
                        If ldblCurrentValue - (ldblTickSize * 4) > 0 Then
                            ltxtFocusedTextBox.Text = CStr(ldblCurrentValue - (ldblTickSize * 4))
                        End If
                    End If
                    lblnMovedByControl = True
                End If
                'Negative price
                If lblnIsCurrency = False AndAlso CDbl(ltxtFocusedTextBox.Text.Trim) < 0 Then
                    ltxtFocusedTextBox.Text = "0"
                End If
            ElseIf ldblTickSize > 0 AndAlso e.KeyCode = Keys.Up AndAlso (e.Modifiers = Keys.Control OrElse e.Modifiers = Keys.ControlKey) Then
                ' Stepping up has no upper bound. With a tick of 0.05, Ctrl+Up from 100 gives
                ' 100.2.
                ltxtFocusedTextBox.Text = CStr(ldblCurrentValue + (ldblTickSize * 4))
                lblnMovedByControl = True
            ElseIf ldblTickSize > 0 AndAlso e.KeyCode = Keys.Down Then
                'Moving ldblCurrentValue by only 1 tick
                If ldblCurrentValue <> ldblTickSize OrElse lblnIsCurrency = True Then
                    If ctlContractSelector.Symbol.Length > 6 Then
                        ltxtFocusedTextBox.Text = CStr(ldblCurrentValue - ldblTickSize)
                    Else
                        If ldblCurrentValue - ldblTickSize > 0 Then
                            ltxtFocusedTextBox.Text = CStr(ldblCurrentValue - ldblTickSize)
                        End If
                    End If
                    lblnMovedByControl = True
                End If
                If lblnIsCurrency = False AndAlso CDbl(ltxtFocusedTextBox.Text.Trim) < 0 Then
                    ltxtFocusedTextBox.Text = "0"
                End If
            ElseIf ldblTickSize > 0 AndAlso e.KeyCode = Keys.Up Then
                ltxtFocusedTextBox.Text = CStr(ldblCurrentValue + (ldblTickSize))
                lblnMovedByControl = True
            End If
            ' Only a nonzero value that was just moved by a key in the currency market is padded
            ' to four decimals. "74.25" becomes "74.2500" and "75" becomes "75.0000". The length
            ' checks run in sequence, and once padded to 4 the later checks no longer match;
            ' longer decimal parts are left as they are.
            If CDbl(ltxtFocusedTextBox.Text.Trim) <> 0 Then
                'If the market is currency make even the last two digits as zeros.
                If lblnMovedByControl AndAlso mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                    If ltxtFocusedTextBox.Text.IndexOf(".") > 0 Then    ' Show decimals of value
                        If ltxtFocusedTextBox.Text.Trim.Split(CChar("."))(1).Length = 3 Then
                            ltxtFocusedTextBox.Text = ltxtFocusedTextBox.Text & "0"
                        End If
                        If ltxtFocusedTextBox.Text.Trim.Split(CChar("."))(1).Length = 2 Then
                            ltxtFocusedTextBox.Text = ltxtFocusedTextBox.Text & "00"
                        End If
                        If ltxtFocusedTextBox.Text.Trim.Split(CChar("."))(1).Length = 1 Then
                            ltxtFocusedTextBox.Text = ltxtFocusedTextBox.Text & "000"
                        End If
                    Else  ' Only whole value
                        ltxtFocusedTextBox.Text = ltxtFocusedTextBox.Text & ".0000"
                    End If
                End If
            End If
        Catch ex As Exception
            'Just to absorb the exception raised by Windows when more decimals are entered
        End Try
    End Sub

    ''' <summary>
    ''' Steps volume and disclosed volume by the contract's board lot. Up on empty text makes CInt
    ''' raise, which is absorbed, so nothing changes. CInt also limits values to the Integer range.
    ''' </summary>
    Private Sub txtVolume_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVolume.KeyDown, txtDisclosedVolume.KeyDown
        Try
            Dim llngTickQty As Long = 0
            Dim ltxtFocusedTextBox As TextBox

            ltxtFocusedTextBox = CType(sender, TextBox)

            If mobjOrderEntry.ContractInfo IsNot Nothing AndAlso mobjOrderEntry.ContractInfo.Symbol.Trim.ToUpper = ctlContractSelector.Symbol.Trim.ToUpper Then
                llngTickQty = CLng(mobjOrderEntry.ContractInfo.BoardLotQuantity)
            Else
                mobjOrderEntry.SetScriptInfoDetails()
                If mobjOrderEntry.ContractInfo Is Nothing Then
                    Exit Sub
                End If
                llngTickQty = CLng(mobjOrderEntry.ContractInfo.BoardLotQuantity)
            End If
            ' The step is forced to 1 for currency on MCX, GBOT, NSE, BSE and USE, and for
            ' commodities on MCX.
            If ((mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_MCX_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_GBOT_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NSE_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE)) _
                AndAlso mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market) = Constants.General.MKT_CURRENCY_VALUE) _
                OrElse (mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_MCX_VALUE _
                AndAlso mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market) = Constants.General.MKT_COMMODITIES_VALUE) Then

                llngTickQty = 1
            End If

            ' A value equal to one lot is not lowered, and a result below zero is reset to one
            ' lot. With a lot of 50, repeated Down from 120 gives 70, then 20, then 50 (because 20
            ' - 50 = -30 is reset). Down on an empty box does nothing.
            If e.KeyCode = Keys.Down Then
                If ltxtFocusedTextBox.Text.Trim.Length > 0 Then
                    If CInt(ltxtFocusedTextBox.Text) <> llngTickQty Then
                        ltxtFocusedTextBox.Text = CStr(CInt(ltxtFocusedTextBox.Text) - llngTickQty)
                    End If
                    If CInt(ltxtFocusedTextBox.Text) < 0 Then
                        ltxtFocusedTextBox.Text = CStr(llngTickQty)
                    End If
                Else
                    Exit Sub
                End If
            ElseIf e.KeyCode = Keys.Up Then
                ltxtFocusedTextBox.Text = CStr(CInt(ltxtFocusedTextBox.Text) + llngTickQty)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When the default DQ percentage is in use, each key release in the volume box recomputes the
    ''' disclosed volume, rounding up. For example, 250 at 10 percent gives 25, and 255 at 10
    ''' percent gives 26. Text set by code raises no KeyUp, so it does not trigger this recompute.
    ''' </summary>
    Private Sub txtVolume_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVolume.KeyUp
        If gblnUseDefaultDQPercent Then
            If IsNumeric(txtVolume.Text.Trim) AndAlso CLng(txtVolume.Text.Trim) > 0 Then
                Dim llngOrderQty As Long = CLng(txtVolume.Text.Trim)
                txtDisclosedVolume.Text = CStr(Math.Ceiling(llngOrderQty * (glngDQPercentage / 100)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the text at "." and "-" and keeps only the pieces IsNumeric accepts, joined together.
    ''' So "12.5" becomes "125", "-40" becomes "40", and "10a" becomes "" because its only piece is
    ''' not numeric.
    ''' </summary>
    Private Sub Quantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVolume.TextChanged, txtDisclosedVolume.TextChanged
        'This was done purposefully so as to prevent a '000000000WIPRO000000000' type of input
        Dim delim() As Char = {"."c, "-"c}
        Dim oStrBuild As New System.Text.StringBuilder
        oStrBuild.Append("")
        Dim oTextBox As TextBox
        oTextBox = CType(sender, TextBox)
        Dim strSplitText() As String = oTextBox.Text.Split(delim)
        For i As Integer = 0 To strSplitText.Length - 1
            If IsNumeric(strSplitText(i)) Then
                oStrBuild.Append(strSplitText(i))
            End If
        Next
        ' Assigning Text here raises TextChanged again for the same box, including
        ' txtVolume_TextChanged for the volume box.
        oTextBox.Text = oStrBuild.ToString

    End Sub

    ''' <summary>
    ''' Keeps the host panel as wide as the contract selector whenever the selector resizes.
    ''' </summary>
    Private Sub ctlContractSelector_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlContractSelector.SizeChanged
        pnlContractSelector.Width = ctlContractSelector.Width
    End Sub

    Private Sub mntBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntBuy.Click
        SetBuySellIndicator(Constants.General.BUY)
    End Sub

    Private Sub mntSell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntSell.Click
        SetBuySellIndicator(Constants.General.SELL)
    End Sub

    Private Sub mnuOrderEntry_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrderEntry.Popup
        If Me.mobjOrderEntry.Mode <> enumOrderMode.ModifyOrder Then
            If Me.mobjOrderEntry.Mode = enumOrderMode.AddOrder Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If
    End Sub

#End Region

#Region " BackOfficeIdChanged "

    ''' <summary>
    ''' Lets the owner push a back-office ID into this control through the IBuySellControl contract.
    ''' </summary>
    Public Sub ReceiveBackOfficeIdChange(ByVal pstrBackOfficeId As String) Implements IBuySellControl.ReceiveBackOfficeIdChange
        ctlBackOfficeId.SetTxtBackOfficeId = pstrBackOfficeId
    End Sub

    ''' <summary>
    ''' Only arbitrage mode relays the new ID to listeners. The participant code is refreshed in
    ''' every mode, and with RETAIN_CLIENT on the ID is kept for the next order.
    ''' </summary>
    Private Sub ctlBackOfficeId_BackOfficeIdChanged() Handles ctlBackOfficeId.BackOfficeIdChanged
        If Me.mobjOrderEntry.Mode = enumOrderMode.AddArbitrage Then
            RaiseEvent BackOfficeIdChanged(Me, ctlBackOfficeId.SubUserBackOfficeId)
        End If
        SetParticipantCodeOnBackOfficeIDChanged()
        If RETAIN_CLIENT = True Then
            BACKOFFICE_ID_OF_PREVIOUS_ORDER = ctlBackOfficeId.SubUserBackOfficeId
        End If
    End Sub

    ''' <summary>
    ''' Copies the sub-user's participant code. When the code is Nothing or blank, the box is
    ''' cleared.
    ''' </summary>
    Private Sub SetParticipantCodeOnBackOfficeIDChanged()
        If (Not ctlBackOfficeId.SubUserParticipantCode Is Nothing) AndAlso ctlBackOfficeId.SubUserParticipantCode.Trim.Length > 0 Then
            txtParticipantCode.Text = ctlBackOfficeId.SubUserParticipantCode
        Else
            txtParticipantCode.Text = ""
        End If
    End Sub

#End Region

#Region " Quantity Changed "

    ''' <summary>
    ''' Setting txtVolume.Text runs the TextChanged handlers here: the numeric filter, and in
    ''' arbitrage mode the QuantityChanged relay.
    ''' </summary>
    Public Sub ReceiveQuantityChange(ByVal pstrQuantity As String) Implements IBuySellControl.ReceiveQuantityChange
        txtVolume.Text = pstrQuantity
    End Sub


    ''' <summary>
    ''' In arbitrage mode, every volume text change, typed or pushed in, is raised to listeners with
    ''' the raw text.
    ''' </summary>
    Private Sub txtVolume_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVolume.TextChanged
        If Me.mobjOrderEntry.Mode = enumOrderMode.AddArbitrage Then
            RaiseEvent QuantityChanged(Me, txtVolume.Text)
        End If
    End Sub

#End Region

#Region " Control Focus "

    ''' <summary>
    ''' When either save button loses focus, focus moves back to the exchange combo.
    ''' </summary>
    Private Sub Buttons_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveOrder.LostFocus, btnSaveModifiedOrder.LostFocus
        cboExchange.Focus()
    End Sub

#End Region

#Region " Pro Client CheckChanged "
    ''' <summary>
    ''' Does nothing while controls are being cleared. Checking the box saves the current client ID,
    ''' replaces it with BROKER_ID and locks it. Unchecking restores the saved ID once and unlocks
    ''' the client fields.
    ''' </summary>
    Private Sub chkProClient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkProClient.CheckedChanged
        If (Not mblnClearingControls) Then
            If chkProClient.Checked Then
                cboClientType.Text = ""
                cboClientType.Enabled = False
                mstrTempBackOfficeId = ctlBackOfficeId.SubUserBackOfficeId.Trim()
                ctlBackOfficeId.SetTxtBackOfficeId = BROKER_ID
                ctlBackOfficeId.Enabled = False
                ' In pro-client mode the participant code is locked only on NSE.
                If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NSE_VALUE Then
                    txtParticipantCode.Enabled = False
                Else
                    txtParticipantCode.Enabled = True
                End If

            Else
                If Not mstrTempBackOfficeId Is Nothing AndAlso mstrTempBackOfficeId.Trim.Length > 0 Then
                    ctlBackOfficeId.SetTxtBackOfficeId = mstrTempBackOfficeId
                    mstrTempBackOfficeId = ""
                End If
                ' If the ID still equals BROKER_ID, for example when no client ID had been saved,
                ' it is blanked so the broker ID is not kept as the client.
                If (ctlBackOfficeId.SubUserBackOfficeId.Trim.ToUpper = BROKER_ID) OrElse (ctlBackOfficeId.Text.Trim.ToUpper = BROKER_ID) Then
                    ctlBackOfficeId.SetTxtBackOfficeId = ""
                End If
                ctlBackOfficeId.Enabled = True
                ctlBackOfficeId.ResetControlDisplay = True

                txtParticipantCode.Enabled = True
                cboClientType.Enabled = True
            End If
        End If
    End Sub
#End Region

#Region " Trigger Price Keypress "
    ''' <summary>
    ''' Digits are limited only on BSE and USE with an empty or RL book type; any other book type
    ''' allows any trigger value. Non-digit keys such as Backspace are never refused. A digit typed
    ''' into an empty box passes, since a single digit cannot exceed 100.
    ''' </summary>
    Private Sub txtTriggerPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTriggerPrice.KeyPress
        If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) Then
            If cboBookType.Text.Trim.Length = 0 OrElse cboBookType.Text = Constants.General.ORDER_TYPE_RL Then
                'Validation part prevents trigger price more than 100
                If txtTriggerPrice.Text.Trim.Length > 0 AndAlso IsNumeric(txtTriggerPrice.Text) AndAlso IsNumeric(e.KeyChar) Then
                    ' On BSE or USE with an empty or RL book type, a digit is refused when
                    ' typing it at the caret, over any selection, would push the protection value
                    ' past 100. "10" then "5" is refused; "10" then "0" is accepted. The exchange
                    ' comes from the order rather than from cboExchange.
                    Dim lstrNewText As String = txtTriggerPrice.Text.Remove(txtTriggerPrice.SelectionStart, txtTriggerPrice.SelectionLength).Insert(txtTriggerPrice.SelectionStart, CStr(e.KeyChar))
                    ' A box that already holds a negative value also refuses further digits.
                    If CLng(txtTriggerPrice.Text) < 0 OrElse CLng(lstrNewText) > 100 Then
                        e.Handled = True
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region " If Price change nullify trigger price and enable it "
    ''' <summary>
    ''' Runs nothing while controls are being cleared or while the price is just "-". A blank price,
    ''' "/" or 0 counts as no price. On BSE and USE this switches the trigger box between a
    ''' protection percentage and a trigger price, and in currency it also switches the book type.
    ''' Other exchanges only get the "Trg Prc" label.
    ''' </summary>
    Private Sub HandlePriceChangeForProtectionPrice(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not mblnClearingControls Then
            If txtPrice.Text.Trim <> "-" Then
                If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) Then
                    If gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market.Trim) = Constants.General.MKT_CURRENCY_VALUE Then
                        ' Trace for a BSE currency contract with a 5-character symbol. Price "0"
                        ' sets the book type to PF conv, labels the box "Prot %" and enables it.
                        ' Changing the price to "74.5" turns PF conv back into LIMIT and sets "Trg
                        ' Prc"; LIMIT then keeps the trigger text.
                        If txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" OrElse (txtPrice.Text.Trim.Length > 0 AndAlso CDbl(txtPrice.Text) = 0) Then
                            If ctlContractSelector.Symbol.Length < 6 Then
                                ' USE switches to PF conv only from LIMIT, whereas BSE switches
                                ' from any book type. Symbols of 6 or more characters are never
                                ' switched.
                                If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_USE_VALUE Then
                                    If cboBookType.Text = Constants.General.ORDER_TYPE_LIMIT Then
                                        cboBookType.Text = Constants.General.ORDER_TYPE_PF_CONV
                                    End If
                                Else
                                    cboBookType.Text = Constants.General.ORDER_TYPE_PF_CONV
                                End If
                            End If
                        Else
                            If cboBookType.Text = Constants.General.ORDER_TYPE_PF_CONV Then
                                cboBookType.Text = Constants.General.ORDER_TYPE_LIMIT
                            End If
                        End If
                    End If
                    If txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" _
                    OrElse (txtPrice.Text.Trim.Length > 0 AndAlso CDbl(txtPrice.Text) = 0) Then
                        'Set Label to Protection %
                        lblTriggerPrice.Text = "Prot %"
                        txtTriggerPrice.Enabled = True
                    Else
                        lblTriggerPrice.Text = "Trg Prc"
                        'If Price > 0 and the order is not being modified then reset the trigger entry
                        If (Me.mobjOrderEntry.Mode <> enumOrderMode.ModifyOrder AndAlso cboBookType.Text <> Constants.General.ORDER_TYPE_STOPLOSS_NONCONV AndAlso cboBookType.Text <> Constants.General.ORDER_TYPE_SL AndAlso cboBookType.Text <> Constants.General.ORDER_TYPE_LIMIT) Then
                            txtTriggerPrice.Text = ""
                            txtTriggerPrice.Enabled = False

                        End If
                    End If
                Else
                    lblTriggerPrice.Text = "Trg Prc"
                End If
            End If
        End If
    End Sub
#End Region

#Region " Event raised on successful order placement on the server "
    ''' <summary>
    ''' Raises ForceFullOrderSent with the server message and the buy/sell indicator.
    ''' </summary>
    Private Sub OrderSentToServer(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
        RaiseEvent ForceFullOrderSent(pstrMessage, pstrBuySellIndicator)
    End Sub
#End Region

#Region " Event raised when price gets the focus "
    ''' <summary>
    ''' In the currency market, a price longer than 5 characters gets its last
    ''' gintHighlightedDecInMBPMW characters selected, so typing replaces only those digits. With
    ''' "74.2500" and a setting of 4, "2500" is selected. In every other case, including a setting
    ''' of 0, the selection is left as is.
    ''' </summary>
    Private Sub txtPrice_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.GotFocus
        If gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = Constants.General.MKT_CURRENCY_VALUE Then
            'Allow to change only the decimal places of the price text box if the market is currency
            If txtPrice.Text.Length > 5 Then
                If txtPrice.Text.Length > 5 AndAlso gintHighlightedDecInMBPMW > 0 AndAlso txtPrice.Text.Length >= gintHighlightedDecInMBPMW Then
                    txtPrice.Select(txtPrice.Text.Length - gintHighlightedDecInMBPMW, gintHighlightedDecInMBPMW)
                Else
                    txtPrice.Focus()
                End If
            Else
                txtPrice.Focus()
            End If
        Else
            txtPrice.Focus()
        End If
    End Sub
#End Region

#Region " Good Till Cancel validation "

    ''' <summary>
    ''' Hides the good-till panel when the text box is visible but disabled and the date picker is
    ''' hidden, or when both are hidden. Nothing here shows the panel again.
    ''' </summary>
    Private Sub dtpGoodTillDate_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpGoodTillDate.VisibleChanged, pnlGoogTill.VisibleChanged, txtGTD.VisibleChanged
        If txtGTD.Visible = True AndAlso txtGTD.Enabled = False AndAlso dtpGoodTillDate.Visible = False Then
            pnlGoogTill.Visible = False
        ElseIf txtGTD.Visible = False AndAlso dtpGoodTillDate.Visible = False Then
            pnlGoogTill.Visible = False
        End If
    End Sub

#End Region

#Region " Events and Structures "
    Partial Public Structure ChangedOrderDetails
        ''' <summary>
        ''' The structure holds an order's volume, price, book type, disclosed volume, trigger
        ''' price, good-till date and good-till-cancel values as private strings.
        ''' </summary>
        Private lstrVolume As String
        Private lstrPrice As String
        Private lstrBookType As String
        Private lstrDisclosedVolume As String
        Private lstrTriggerPrice As String
        Private lstrGoodTillDate As String
        Private lstrGoodTillCancel As String
    End Structure
#End Region

End Class
End Namespace
