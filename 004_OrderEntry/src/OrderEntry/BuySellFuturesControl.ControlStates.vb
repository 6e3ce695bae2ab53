' Keeps the futures buy/sell entry screen in step with the order being edited. It sets which
' panels show for each exchange and market, which fields are enabled, the buy/sell colour, and the
' good-till fields. It also sends save keys to the save path and reports validation failures. Most
' methods read and write the shared mobjOrderEntry object: its mode, buy/sell side, market, expiry
' and validity values. SetKeyDownControl must run before keyboard saves work.
' MapControlToProperties must fill mobjControls before ValidateOrder can move focus to a failing
' field.
Imports GUI
Imports Constants
Imports Utilities
Imports CommonDialog

Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits BuySellControlBase
    Implements IBuySellControl

    ''' <summary>
    ''' Runs when the expiry selection changes. It resolves the chosen contract, loads any orders
    ''' currently selected for that script into the form, restores the retained client and returns
    ''' focus to the combo box that raised the event.
    ''' </summary>
    Private Sub ExpDateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' StackTrace(1) skips this frame, so the text holds only the callers. If
            ' ExpDateChanged already appears there, the call is re-entrant and all work is
            ' skipped. This stops AddOrder or the Focus call at the end from running the whole
            ' lookup again.
            Dim objstackTrace As New StackTrace(1)
            If objstackTrace.ToString.IndexOf("BuySellFuturesControl.ExpDateChanged") = -1 Then
                ' Bulk-order use skips the lookup entirely, so no orders are loaded and focus is
                ' not moved.
                If mobjOrderEntry.UsedForBulkOrders = False Then
                    Dim objContract As Contract
                    Dim intBuySell As Integer = 1
                    Dim intCount As Integer
                    Dim lngScriptCode As Integer
                    Dim objselScriptInfo As ArrayList
                    Dim strKey As String
                    Dim strStrikePrice As String
                    Dim mstrExpiryDate As String
                    Dim objOrderInfo As OrderInfo
                    Dim intOrderCnt As Integer
                    ' The contract comes from one of two lookup paths, chosen by the LDB flags.
                    ' Both paths turn the display strike into the actual strike and widen the
                    ' short expiry to the long form before searching by exchange, market, symbol,
                    ' instrument, expiry, strike and option type.
                    If gblnLDBAll = True OrElse gblnLDBSelf = True Then
                        strStrikePrice = UtilitiesHelper.UtilityScritSql.GetActualStrikePrice(Me.ctlContractSelector.DisplayStrikePrice)
                        mstrExpiryDate = gobjUtilitySQLScript.GetLongExpiryDateForScript(Me.ctlContractSelector.ExchangeId, Me.ctlContractSelector.ExpiryDate, Me.ctlContractSelector.MarketId)
                        objContract = CType(gobjUtilitySQLScript.GetScript(Me.ctlContractSelector.ExchangeId, Me.ctlContractSelector.MarketId, Me.ctlContractSelector.Symbol, Me.ctlContractSelector.InstrumentName, mstrExpiryDate, strStrikePrice, Me.ctlContractSelector.OptionType), Contract)
                    Else
                        strStrikePrice = UtilitiesHelper.UtilityScript.GetActualStrikePrice(Me.ctlContractSelector.DisplayStrikePrice)
                        mstrExpiryDate = mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(Me.ctlContractSelector.ExchangeId, Me.ctlContractSelector.ExpiryDate, Me.ctlContractSelector.MarketId)
                        objContract = CType(mobjBusinessLogic.ScriptDetails.GetScript(Me.ctlContractSelector.ExchangeId, Me.ctlContractSelector.MarketId, Me.ctlContractSelector.Symbol, Me.ctlContractSelector.InstrumentName, mstrExpiryDate, strStrikePrice, Me.ctlContractSelector.OptionType), Contract)
                    End If

                    If objContract Is Nothing = False Then
                        ' The side code passed on is 1 for buy and 2 for sell; any other indicator
                        ' value stays at 1.
                        If UCase(mobjOrderEntry.BuySellIndicator) = "SELL" Then
                            intBuySell = 2
                        End If
                        ' The lookup key joins contract id, exchange id and market id with "^",
                        ' for example "1234^1^2". The same string is passed as both key arguments.
                        strKey = CStr(objContract.Id & "^" & objContract.ExchangeId & "^" & objContract.MarketId)
                        objselScriptInfo = gfrmMDIMain.GetCurrentlySelectedScript(strKey, intBuySell, 0, False, strKey, False)

                        If objselScriptInfo Is Nothing = False Then
                            'The Orders which are not for Bulk Orders , ie for Bulk Orders Search Dialog is used. Not For Order Entry Multiple
                            For intOrderCnt = 0 To objselScriptInfo.Count - 1
                                objOrderInfo = CType(objselScriptInfo(intOrderCnt), OrderInfo)
                                ' Each returned item is cast first to OrderInfo and then to
                                ' DerivativesOrderInfo, so every item must really be the
                                ' derivatives type, or the cast throws.
                                Me.AddOrder(CType(objOrderInfo, DerivativesOrderInfo), "", False)
                            Next
                        End If
                        objContract = Nothing
                    End If
                    'No need to check if retain client is checked or not.
                    chkRetainClient.Visible = RETAIN_CLIENT

                    ' The previous back-office id is only copied in when it holds non-blank text;
                    ' otherwise the check box and the id field keep their current state.
                    If RETAIN_CLIENT Then
                        If BACKOFFICE_ID_OF_PREVIOUS_ORDER.Trim.Length > 0 Then
                            chkRetainClient.Checked = True
                            ctlBackOfficeId.SetTxtBackOfficeId = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                        End If
                    End If
                    ' The sender must be a GUI.cmpCombobox; any other sender makes this cast
                    ' throw.
                    CType(sender, GUI.cmpCombobox).Focus()
                End If
            End If
            objstackTrace = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prefills the client field and then moves focus to the control named in
    ''' gstrSetFocusOnControl. Names are matched case-insensitively; an unknown name leaves focus
    ''' where it is.
    ''' </summary>
    Public Sub setFocusOnControl()
        If gblnIVRS_Configured = False Then
            chkRetainClient.Visible = RETAIN_CLIENT
            If RETAIN_CLIENT = True Then
                ' The retained id is applied only outside modification, when the id is not
                ' "BROKER" in any case, and when the order is not marked pro-client. A configured
                ' account prefix takes priority over the retained id, and in that case the retain
                ' box is not ticked.
                If BACKOFFICE_ID_OF_PREVIOUS_ORDER.Trim.Length > 0 AndAlso mobjOrderEntry.Mode <> OrderEntryState.Modification AndAlso BACKOFFICE_ID_OF_PREVIOUS_ORDER.Trim.ToUpper <> "BROKER" AndAlso chkProClient.Checked = False Then
                    If gstrAccountPrefix.Length > 0 Then
                        ctlBackOfficeId.SetTxtBackOfficeId = gstrAccountPrefix
                    Else
                        chkRetainClient.Checked = True
                        ctlBackOfficeId.SetTxtBackOfficeId = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                    End If
                End If
            End If
        End If
        If gstrSetFocusOnControl.Trim.ToUpper = "QUANTITY" Then
            'Don't Select the Quantity and shift the Focus to Price Control when user presses Buy/Sell 
            'Shortcut Key on Carry Forward Search Dialog.
            txtVolume.SelectAll()
            txtVolume.Focus()
        ElseIf gstrSetFocusOnControl.Trim.ToUpper = "PRICE" Then
            If mobjOrderEntry.Market = Constants.General.MKT_CURRENCY_VALUE Then
                ' In the currency market, a price longer than five characters has only its last
                ' gintHighlightedDecInMBPMW characters selected. For example, "74.2525" with a
                ' setting of 2 selects from index 5 for 2 characters, giving "25". In that branch
                ' Focus is not called; every other branch focuses the price box instead.
                If txtPrice.Text.Length > 5 Then
                    If CDbl(txtPrice.Text) >= gintHighlightedDecInMBPMW Then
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
        ElseIf gstrSetFocusOnControl.Trim.ToUpper = "LOGINID" Then
            ctlBackOfficeId.Focus()
        ElseIf gstrSetFocusOnControl.Trim.ToUpper = "BOOK TYPE" Then
            cboBookType.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Turns the entry fields and panels on or off together. The save button follows pblnEnable;
    ''' the modify button is only hidden when enabling and is left alone when disabling.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal pblnEnable As Boolean)
        Me.cboExchange.Enabled = pblnEnable
        Me.ctlContractSelector.Enabled = pblnEnable
        Me.txtVolume.Enabled = pblnEnable
        Me.txtPrice.Enabled = pblnEnable
        Me.cboBookType.Enabled = pblnEnable
        Me.cboClientType.Enabled = pblnEnable
        Me.txtTriggerPrice.Enabled = pblnEnable
        Me.txtDisclosedVolume.Enabled = pblnEnable
        Me.chkRetainClient.Enabled = pblnEnable
        Me.pnlBackOfficeId.Enabled = pblnEnable
        Me.cboGoodTillCancel.Enabled = pblnEnable
        Me.dtpGoodTillDate.Enabled = pblnEnable
        Me.txtParticipantCode.Enabled = pblnEnable
        Me.txtUserRemarks.Enabled = pblnEnable
        btnSaveOrder.Visible = pblnEnable
        If pblnEnable = True Then
            btnSaveModifiedOrder.Visible = Not pblnEnable
        End If
        Me.pnlGoogTill.Enabled = pblnEnable
        Me.pnlProClient.Enabled = pblnEnable
        Me.pnlProClient.Enabled = pblnEnable
        ' Outside modification, enabling makes the pro-client panel follow PRO_CLIENT_INDICATOR
        ' rather than pblnEnable. In modification it keeps the value set just above.
        If mobjOrderEntry.Mode <> OrderEntryState.Modification Then
            If pblnEnable = True Then
                Me.pnlProClient.Enabled = PRO_CLIENT_INDICATOR
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the optional panels and contract-selector parts by exchange. Exchanges
    ''' outside the listed groups only get the order-retention panel shown; all other panels keep
    ''' their previous visibility.
    ''' </summary>
    Private Sub VisibleInvisiblePanel(ByVal pstrExchange As String, ByVal pstrMarket As String)
        pnlOrderRetention.Visible = True
        ' NSE, BSE and the EX_USE exchange share this branch. Of these, only NSE hides the
        ' client-type panel.
        If gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_BSE_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) Then
            'Show the Pro Client check box.
            If gobjUtilityEMS.GetExchangeId(pstrExchange) <> gobjUtilityEMS.GetExchangeId(Constants.General.EX_NSE) Then
                pnlClientType.Visible = True
            Else
                pnlClientType.Visible = False
            End If
            pnlProClient.Visible = True
            pnlDisclosedVolume.Visible = True
            Me.pnlGoogTill.Visible = False
            If gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_CURRENCY_VALUE Then
                Me.pnlParticipantCode.Visible = False
            Else
                pnlParticipantCode.Visible = True
            End If
            pnlUserRemarks.Visible = False
            ctlContractSelector.ShowStrikePrice = True
            ctlContractSelector.ShowOptionType = True
            ' In the derivative market, NSE gets the participant code and good-till panels, and
            ' BSE hides the participant code. The currency market already hid it above.
            If gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_DERIVATIVE_VALUE Then
                If gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NSE_VALUE Then
                    pnlParticipantCode.Visible = True
                    Me.pnlGoogTill.Visible = True
                ElseIf gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_BSE_VALUE Then
                    Me.pnlParticipantCode.Visible = False
                End If
            End If
        ElseIf gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NCDEX_VALUE Then
            pnlClientType.Visible = False
            pnlProClient.Visible = True
            pnlParticipantCode.Visible = True
            pnlDisclosedVolume.Visible = True
            pnlUserRemarks.Visible = False
            Me.pnlGoogTill.Visible = True
            ctlContractSelector.ShowStrikePrice = True
            ctlContractSelector.ShowOptionType = True
        ElseIf gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NMCE_VALUE Then
            pnlGoogTill.Visible = True
            pnlProClient.Visible = True
            pnlParticipantCode.Visible = False
            pnlClientType.Visible = True
            pnlDisclosedVolume.Visible = False
            pnlUserRemarks.Visible = False
            ctlContractSelector.ShowStrikePrice = False
            ctlContractSelector.ShowOptionType = False
        ElseIf gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_GBOT_VALUE Then
            pnlGoogTill.Visible = True
            pnlProClient.Visible = True
            ' For MCX and GBOT, the participant code panel only shows for institutional clients.
            pnlParticipantCode.Visible = mblnInstitutionalClient
            pnlClientType.Visible = True
            pnlDisclosedVolume.Visible = True
            pnlUserRemarks.Visible = True
            ctlContractSelector.ShowStrikePrice = True
            ctlContractSelector.ShowOptionType = True
        End If
        ' Runs after every branch, so NSE derivatives always end with disclosed volume hidden,
        ' even though the NSE branch showed it.
        If gobjUtilityEMS.GetExchangeId(pstrExchange) = Constants.General.EX_NSE_VALUE Then
            If gobjUtilityEMS.GetMarketId(pstrMarket) = Constants.General.MKT_DERIVATIVE_VALUE Then
                pnlDisclosedVolume.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles only the fields that stay editable on an existing order, plus the modify button's
    ''' enabled and visible state. Exchange, contract and client fields are left untouched.
    ''' </summary>
    Private Sub EnableDisableEditableControls(ByVal pblnEnable As Boolean)
        Me.txtVolume.Enabled = pblnEnable
        Me.txtPrice.Enabled = pblnEnable
        Me.txtTriggerPrice.Enabled = pblnEnable
        btnSaveModifiedOrder.Enabled = pblnEnable
        btnSaveModifiedOrder.Visible = pblnEnable
        Me.txtDisclosedVolume.Enabled = pblnEnable
        Me.txtUserRemarks.Enabled = pblnEnable
        Me.cboGoodTillCancel.Enabled = pblnEnable
        Me.pnlGoogTill.Enabled = pblnEnable
        Me.cboBookType.Enabled = pblnEnable
    End Sub


    Public Sub SetBuySellIndicator(ByVal pstrBuySellIndicator As String)
        mobjOrderEntry.BuySellIndicator = pstrBuySellIndicator
        SetBuySellIndicatorColor()
    End Sub

    ''' <summary>
    ''' Colours the control and contract selector navy for buy and red for sell, and relabels the
    ''' save button with an Alt accelerator. The colour is only reassigned when it differs, and
    ''' layout is suspended so both changes show together. An indicator that is neither buy nor sell
    ''' changes nothing.
    ''' </summary>
    Private Sub SetBuySellIndicatorColor()
        Me.SuspendLayout()
        If mobjOrderEntry.BuySellIndicator.ToUpper = Constants.General.BUY.ToUpper Then
            If Me.BackColor.Name <> System.Drawing.Color.Navy.Name Then
                Me.BackColor = System.Drawing.Color.Navy
                Me.ctlContractSelector.BackColor = System.Drawing.Color.Navy
            End If
            btnSaveOrder.Text = "&Buy"
        ElseIf mobjOrderEntry.BuySellIndicator.ToUpper = Constants.General.SELL.ToUpper Then
            If Me.BackColor.Name <> System.Drawing.Color.Red.Name Then
                Me.BackColor = System.Drawing.Color.Red
                Me.ctlContractSelector.BackColor = System.Drawing.Color.Red
            End If
            btnSaveOrder.Text = "&Sell"
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Rearranges the validity fields for the chosen time-in-force: a blank choice, good-till-days,
    ''' good-till-date, good-till-cancel, good-for-a-day, IOC, or anything else. It also bounds the
    ''' date picker.
    ''' </summary>
    Private Sub cboGoodTillCancel_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGoodTillCancel.SelectedValueChanged
        Dim dtpGTD As Date
        Dim mstrGoodTillDate As String
        Dim DateVal As DateTime

        ' NCDEX re-enables disclosed volume on every change, so only the IOC branch below leaves
        ' it disabled.
        If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NCDEX_VALUE Then
            txtDisclosedVolume.Enabled = True
        End If

        If cboGoodTillCancel.Text = "" Then
            txtGTD.Text = ""
            txtGTD.Enabled = False
            txtGTD.Visible = True
            dtpGoodTillDate.Visible = False
            pnlGoogTill.Visible = False
        ElseIf cboGoodTillCancel.Text = Constants.General.GOOD_TILL_DAYS Then
            txtGTD.Enabled = True
            txtGTD.Visible = True
            dtpGoodTillDate.Visible = False
            pnlGoogTill.Visible = True
        ElseIf cboGoodTillCancel.Text = Constants.General.GOOD_TILL_DATE Then
            txtGTD.Enabled = True
            txtGTD.Visible = False
            dtpGoodTillDate.Visible = True
            dtpGoodTillDate.Enabled = True
            pnlGoogTill.Visible = True
            If mobjOrderEntry.Mode = OrderEntryState.Modification Then
                If mobjOrderEntry.GoodTillCancel.Trim.ToUpper() <> cboGoodTillCancel.Text.Trim.ToUpper() Then
                    ' 864000000000 ticks is one day, since a tick is 100 ns. The earliest date is
                    ' therefore tomorrow for new orders, or when a modification switches to
                    ' good-till-date from another validity. It is today when the order already had
                    ' good-till-date.
                    Me.dtpGoodTillDate.MinDate = New Date(DateTime.Today.Ticks + 864000000000L)
                Else
                    Me.dtpGoodTillDate.MinDate = New Date(DateTime.Today.Ticks)
                End If
            Else
                Me.dtpGoodTillDate.MinDate = New Date(DateTime.Today.Ticks + 864000000000L)
            End If
            If mobjOrderEntry.ExpiryDate IsNot Nothing Then
                ' The latest date is the contract expiry. If the earliest date is already past
                ' expiry, both limits become the expiry. For example, on expiry day tomorrow is
                ' later than expiry, so the picker is fixed to the expiry day.
                If dtpGoodTillDate.MinDate <= DateTime.Parse(mobjOrderEntry.ExpiryDate) Then
                    dtpGoodTillDate.MaxDate = DateTime.Parse(mobjOrderEntry.ExpiryDate)
                Else
                    dtpGoodTillDate.MinDate = DateTime.Parse(mobjOrderEntry.ExpiryDate)
                    dtpGoodTillDate.MaxDate = DateTime.Parse(mobjOrderEntry.ExpiryDate)
                End If
            End If
            If mobjOrderEntry.Mode = OrderEntryState.Modification Then

                ' The stored good-till value is read as a count of seconds after a base date,
                ' which is 1980-01-01, or 1970-01-01 for MCX and GBOT. For example, 86400 gives
                ' 1980-01-02. The picker is only set if the result lies inside the limits, so an
                ' out-of-range stored date leaves the picker's current value.
                mstrGoodTillDate = "1980-01-01"
                If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_GBOT_VALUE Then
                    mstrGoodTillDate = "1970-01-01"
                End If
                dtpGTD = DateAdd(DateInterval.Second, Double.Parse(mobjOrderEntry.GoodTillDate), Date.Parse(mstrGoodTillDate))
                If dtpGTD >= dtpGoodTillDate.MinDate AndAlso dtpGTD <= dtpGoodTillDate.MaxDate Then
                    dtpGoodTillDate.Value = dtpGTD
                End If
            End If
        ElseIf cboGoodTillCancel.Text = Constants.General.GOOD_TILL_CANCEL Then
            txtGTD.Text = ""
            txtGTD.Enabled = False
            txtGTD.Visible = False
            dtpGoodTillDate.Visible = False
            pnlGoogTill.Visible = False
        ElseIf cboGoodTillCancel.Text.Trim.ToUpper = Constants.General.GOOD_FOR_A_DAY.ToUpper Then
            txtGTD.Text = ""
            txtGTD.Enabled = False
            txtGTD.Visible = True
            dtpGoodTillDate.Visible = False
            pnlGoogTill.Visible = True
        ElseIf cboGoodTillCancel.Text.Trim.ToUpper = OrderConstants.PARAMORDERIOC Then
            txtTriggerPrice.Text = ""
            txtDisclosedVolume.Text = ""
            If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NCDEX_VALUE Then
                txtDisclosedVolume.Enabled = False
            End If
        Else
            txtGTD.Text = ""
            txtGTD.Enabled = False
            txtGTD.Visible = False
            dtpGoodTillDate.Visible = False
            pnlGoogTill.Visible = False
        End If
        ' For MCX and GBOT, disclosed volume is hidden and cleared under IOC and shown for every
        ' other choice, overriding what VisibleInvisiblePanel set.
        If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_GBOT_VALUE Then
            If cboGoodTillCancel.Text.Trim.ToUpper = OrderConstants.PARAMORDERIOC.Trim.ToUpper Then
                pnlDisclosedVolume.Visible = False
                txtDisclosedVolume.Text = ""
            Else
                pnlDisclosedVolume.Visible = True
            End If
        End If
    End Sub

    Private Sub btnSaveOrder_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnSaveOrder.Click

        ' In arbitrage mode the save goes out as an event with Enter as the key, and SaveOrder is
        ' not called here.
        If mobjOrderEntry.Mode = OrderEntryState.Arbitrage Then
            RaiseEvent SaveArbitrageOrder(Keys.Enter)
        Else
            SaveOrder()
        End If
    End Sub

    Private Sub btnSaveModifiedOrder_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnSaveModifiedOrder.Click
        SaveOrder()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first and attaches ControlKeyDown to every nested control, so
    ''' save and escape keys work from any field. Each call adds another handler, so running it
    ''' twice on the same controls makes every key press run ControlKeyDown twice.
    ''' </summary>
    Private Sub SetKeyDownControl(ByRef pobjControls As Control.ControlCollection)
        Dim objControl As Control
        For Each objControl In pobjControls
            AddHandler objControl.KeyDown, AddressOf ControlKeyDown
            If objControl.Controls.Count > 0 Then
                SetKeyDownControl(objControl.Controls)
            End If
        Next
    End Sub

    'To handle Save Button press
    Private Sub ControlKeyDown(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs)

        'Custom Hot Keys related handling
        If Not e.Handled Then
            ' Without custom keys, AndAlso binds tighter than OrElse. A save is triggered by Enter
            ' while entering an order, or by Ctrl while modifying one when CONTROL_ON_ORDER_ENTRY
            ' is set.
            If gblnCustomOrderEntryKeys = False Then
                If e.KeyCode = Keys.Enter AndAlso mobjOrderEntry.OrderEntryState = OrderEntry.OrderEntryStates.OrderEntry OrElse e.KeyCode = Keys.ControlKey AndAlso mobjOrderEntry.OrderEntryState = OrderEntry.OrderEntryStates.OrderModification AndAlso CONTROL_ON_ORDER_ENTRY Then
                    System.Diagnostics.Trace.WriteLine(mobjLastOrderTimeStamp.ElapsedMilliseconds)
                    ' Save keys less than 200 ms after the last accepted save are ignored, so a
                    ' held or bounced key cannot send duplicate orders. The stopwatch restarts
                    ' only when a save is accepted.
                    If (mobjLastOrderTimeStamp.ElapsedMilliseconds > 200) Then
                        mobjLastOrderTimeStamp.Reset()
                        mobjLastOrderTimeStamp.Restart()
                        If mobjOrderEntry.Mode = OrderEntryState.Arbitrage Then
                            RaiseEvent SaveArbitrageOrder(e.KeyCode)
                        Else
                            SaveOrder()
                        End If
                    Else
                        System.Diagnostics.Trace.WriteLine("Skipping Order Entry Key Press as the Order came before 200 MilliSeconds")
                    End If
                End If
            Else

                ' Custom keys need both key names set. They are compared with the KeyCode enum
                ' name, so a value such as "F5" matches the F5 key exactly and the match is
                ' case-sensitive.
                If gstrOrderKey1.Trim.Length > 0 AndAlso gstrOrderKey2.Trim.Length > 0 Then
                    If e.KeyCode.ToString() = gstrOrderKey1 AndAlso mobjOrderEntry.OrderEntryState = OrderEntry.OrderEntryStates.OrderEntry OrElse e.KeyCode.ToString() = gstrOrderKey2 AndAlso mobjOrderEntry.OrderEntryState = OrderEntry.OrderEntryStates.OrderModification Then
                        System.Diagnostics.Trace.WriteLine(mobjLastOrderTimeStamp.ElapsedMilliseconds)
                        If (mobjLastOrderTimeStamp.ElapsedMilliseconds > 200) Then
                            mobjLastOrderTimeStamp.Reset()
                            mobjLastOrderTimeStamp.Restart()
                            If mobjOrderEntry.Mode = OrderEntryState.Arbitrage Then
                                RaiseEvent SaveArbitrageOrder(e.KeyCode)
                            Else
                                SaveOrder()
                            End If
                        Else
                            System.Diagnostics.Trace.WriteLine("Skipping Order Entry Key Press as the Order came before 200 MilliSeconds")
                        End If
                    End If
                End If
            End If
            ' Escape hides the parent window and returns focus to a visible order-list or
            ' market-by-price popup if it is active, otherwise to the active MDI child. Delete is
            ' absorbed here and is not passed on to the main window.
            If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Escape Then
                If e.KeyCode = Keys.Escape Then
                    Me.Parent.Visible = False
                    If gfrmPopupWinColl IsNot Nothing Then
                        If gstrActivePopupWin = "frmListOrders" OrElse gstrActivePopupWin = "frmMarketByPrice" Then
                            Dim objform As cmpForm = gfrmPopupWinColl.Item(gstrActivePopupWin)
                            If objform IsNot Nothing AndAlso objform.Visible = True Then
                                Putfocus(objform.Handle.ToInt64())
                            Else
                                Putfocus(gfrmMDIMain.ActiveMdiChild.Handle.ToInt64())
                            End If
                        Else
                            Putfocus(gfrmMDIMain.ActiveMdiChild.Handle.ToInt64())
                        End If
                    Else
                        Putfocus(gfrmMDIMain.ActiveMdiChild.Handle.ToInt64())
                    End If
                End If
            ElseIf e.Control AndAlso e.KeyCode = Keys.Tab Then
                'Ctrl+Tab moves the focus to the parent of the order entry window.
                gfrmMDIMain.setFocusToOrdFormParent()
            Else
                ' Every other key is forwarded to the main window's key handler, so global
                ' shortcuts still work while a field in this control has focus.
                gfrmMDIMain.frmMDI_KeyDown(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the slots of mobjControls whose numbers match the faulty-field index that validation
    ''' reports. For example, index 10 focuses the price box. An index with no slot here stays
    ''' Nothing, and no focus move happens.
    ''' </summary>
    Private Sub MapControlToProperties()
        mobjControls(2) = cboExchange
        mobjControls(5) = ctlContractSelector
        mobjControls(9) = txtVolume
        mobjControls(10) = txtPrice
        mobjControls(11) = txtTriggerPrice
        mobjControls(17) = ctlBackOfficeId
        mobjControls(20) = chkProClient
        mobjControls(21) = txtParticipantCode
        mobjControls(18) = cboGoodTillCancel
        mobjControls(12) = txtGTD
        mobjControls(28) = cboClientType
        mobjControls(27) = cboBookType
        mobjControls(30) = txtDisclosedVolume


    End Sub

    ''' <summary>
    ''' Copies the control values into mobjOrderEntry and then validates there. It shows any
    ''' returned message, moves focus to the failing field, and returns the validation status.
    ''' </summary>
    Public Overloads Function ValidateOrder() As Boolean Implements IBuySellControl.ValidateOrder

        Dim mblnStatus As Boolean
        Dim mblnShowMsgBox As Boolean = True
        Dim mstrFaultyFieldList As String
        Dim mintFaultyIndex As Integer
        mstrFaultyFieldList = ""
        mintFaultyIndex = 0

        Me.SetValuesFromControl()

        mblnStatus = mobjOrderEntry.ValidateOrder(mstrFaultyFieldList, mintFaultyIndex, False, False, True)

        If mstrFaultyFieldList IsNot Nothing AndAlso mstrFaultyFieldList.Length > 0 Then
            ' A fault index of 0 means the message is shown as information; any other index shows
            ' it as an error.
            If mintFaultyIndex = 0 Then
                MyMessage.Show(mstrFaultyFieldList, gstrMyTitle, mstrTitle, CustomDialogIcons.Information)
            Else
                MyMessage.Show(mstrFaultyFieldList, gstrMyTitle, mstrTitle, CustomDialogIcons.MyError)
            End If
        End If


        ' Focus only moves for a positive index whose slot MapControlToProperties filled.
        If mintFaultyIndex > 0 Then
            If mobjControls IsNot Nothing AndAlso mobjControls.Length > 0 Then
                If mobjControls(mintFaultyIndex) IsNot Nothing Then
                    mobjControls(mintFaultyIndex).Focus()
                End If
            End If
        End If
        Return mblnStatus
    End Function


End Class
End Namespace
