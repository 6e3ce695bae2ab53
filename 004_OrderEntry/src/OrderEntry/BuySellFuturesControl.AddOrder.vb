' Fills a derivatives order-entry panel from a DerivativesOrderEntry held in mobjOrderEntry,
' starts new add or arbitrage orders, and builds the name and value arrays that an order-detail
' popup shows. AddOrder and AddArbitrageOrder wrap the caller's order info in a new entry with its
' mode forced, then hand off to PopulateControls. InitializeControl clears the panel and calls
' SetValuesToControl, which works through exchange, contract, quantities, back office id and
' client type in a fixed order because later steps read what earlier ones set. ShowOrderDetails
' fills mobjParameterNames and mobjParameterValues as parallel arrays indexed 0 to 14; for a
' modify it marks the indexes that differ from mobjOldOrderEntry. The load handler attaches the
' numeric key filters used by the quantity and price boxes.
Imports Constants
Imports Constants.General
Imports Utilities
Imports Utilities.MySharedFunctions
Imports Utilities.My.Resources
Imports System.ComponentModel
Imports DropDownPanel.DropDownPanel
Imports System.ComponentModel.Design
Imports LoginBackOfficeIdControl
Imports ISharedFunctions
Imports DropDownPanel
Imports GUI.GUI
Imports Utilities.UtilityEMS.enumExchanges
Imports Utilities.OrderTypes
Imports System.Windows.Forms.Form
Imports System.Windows.Forms
Imports ContractSelector
Imports ExpiryDatePicker
Imports Utilities.UtilityKeyEvents
Imports CommonDialog

Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits BuySellControlBase
    Implements IBuySellControl

#Region " Function to set values to Controls "
    ''' <summary>
    ''' Copies the entry's fields into the controls. pblnAddOrderEntry is true only when
    ''' InitializeControl runs for an add or arbitrage order, and it lets a configured default
    ''' exchange replace the entry's exchange. The exchange is set first because the client-type
    ''' list, the CLIENT default and the back office rules below all read the exchange id from
    ''' cboExchange.Text.
    ''' </summary>
    Private Sub SetValuesToControl(ByVal pblnAddOrderEntry As Boolean)
        With cboExchange
            .Text = mobjOrderEntry.Exchange
        End With

        With cboGoodTillCancel
            .Text = mobjOrderEntry.GoodTillCancel
        End With
        txtGTD.Text = mobjOrderEntry.GoodTillDate

        ' A modify keeps the order's own exchange. The default is applied only when the setting is
        ' on and the default string is not empty.
        If pblnAddOrderEntry Then
            If ALWAYS_USE_DEFAULT_EXCHANGE Then
                If DEFAULT_EXCHANGE.Length > 0 Then
                    cboExchange.Text = DEFAULT_EXCHANGE
                End If
            End If
        End If

        ' The client-type list is rebuilt only for these two exchange ids. Any other exchange
        ' keeps whatever items the list already has.
        If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = EX_USE_VALUE Then
            cboClientType.Items.Clear()
            cboClientType.Items.Add("")
            cboClientType.Items.Add(INSTITUTION)
            cboClientType.Items.Add(OTHERS)
        ElseIf gobjUtilityEMS.GetExchangeId(cboExchange.Text) = EX_BSE_VALUE Then
            cboClientType.Items.Clear()
            cboClientType.Items.Add("")
            cboClientType.Items.Add(DFI)
            cboClientType.Items.Add(FII)
            cboClientType.Items.Add(MF)
            cboClientType.Items.Add(NRI)
            cboClientType.Items.Add(BANK)
            cboClientType.Items.Remove(OTHERS)
        End If

        ' Events are suppressed while instrument, symbol, expiry, name, strike and option type are
        ' set one by one, so that a half-set contract does not start selector handlers. Events
        ' come back on before PopulateCurrentToken resolves the token from the final values.
        ctlContractSelector.DoNotFireAnyEvents = True

        ctlContractSelector.InstrumentName = mobjOrderEntry.InstrumentName
        ctlContractSelector.Symbol = mobjOrderEntry.Symbol
        ctlContractSelector.ExpiryDate = mobjOrderEntry.ExpiryDate
        ctlContractSelector.Name = mobjOrderEntry.Name
        txtVolume.Focus()

        ctlContractSelector.DisplayStrikePrice = mobjOrderEntry.StrikePrice
        ctlContractSelector.OptionType = mobjOrderEntry.OptionType
        ctlContractSelector.DoNotFireAnyEvents = False

        ctlContractSelector.PopulateCurrentToken()

        ' With a default quantity configured, a new order leaves the box alone here, and the
        ' defaults block further down fills it. A modify always shows the order's own value. Price
        ' and disclosed quantity follow the same rule.
        If gblnUseDefaultQuantity = False OrElse mobjOrderEntry.Mode = enumOrderMode.ModifyOrder Then
            txtVolume.Text = mobjOrderEntry.Volume
        End If

        If gblnUseDefaultPrice = False OrElse mobjOrderEntry.Mode = enumOrderMode.ModifyOrder Then

            txtPrice.Text = mobjOrderEntry.Price
        End If

        If gblnUseDefaultDQ = False OrElse mobjOrderEntry.Mode = enumOrderMode.ModifyOrder Then
            txtDisclosedVolume.Text = mobjOrderEntry.DisclosedVolume
        End If
        cboClientType.Text = mobjOrderEntry.ClientType
        txtTriggerPrice.Text = mobjOrderEntry.TriggerPrice

        SetOrderType()
        txtUserRemarks.Text = mobjOrderEntry.UserRemarks
        txtParticipantCode.Text = mobjOrderEntry.ParticipantCode

        ' Without IVRS the back office id depends on the pro-client flag. With retain-client on,
        ' an add or arbitrage order reuses the previous order's id, but not when that id was
        ' BROKER or the client type is institution or others. Otherwise the id is filled only when
        ' the control has login details.
        If gblnIVRS_Configured = False Then
            If mobjOrderEntry.ProClientIndicator = False Then
                chkProClient.Checked = False
                If RETAIN_CLIENT Then
                    If mobjOrderEntry.Mode = enumOrderMode.AddOrder OrElse mobjOrderEntry.Mode = enumOrderMode.AddArbitrage Then
                        If BACKOFFICE_ID_OF_PREVIOUS_ORDER.Trim.ToUpper <> "BROKER" Then
                            If cboClientType.Text.Trim <> INSTITUTION AndAlso cboClientType.Text.Trim <> OTHERS Then
                                ctlBackOfficeId.SetTxtBackOfficeId = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                                chkRetainClient.Checked = True
                            End If
                        End If
                    End If
                Else
                    If Not ctlBackOfficeId.LoginDetails Is Nothing Then
                        ' For a new order with a non-empty account prefix, the box is seeded with
                        ' the prefix instead of the order's id.
                        If mobjOrderEntry.Mode = enumOrderMode.AddOrder AndAlso gstrAccountPrefix.Trim.Length > 0 Then
                            ctlBackOfficeId.SetTxtBackOfficeId = gstrAccountPrefix
                        Else
                            ctlBackOfficeId.SetTxtBackOfficeId = mobjOrderEntry.BackOfficeId
                        End If
                    End If

                End If
            Else
                ' For a pro-client order whose login id is OWN (trimmed, any case), the entry
                ' object itself is changed to BackOfficeId BROKER. The control is not changed.
                chkProClient.Checked = True
                If mobjOrderEntry.LoginId.Trim.ToUpper = "OWN" Then
                    mobjOrderEntry.BackOfficeId = "BROKER"
                End If
            End If
        Else
            ' With IVRS configured, the IVRS login id always fills the back office box, whatever
            ' the pro-client flag says.
            ctlBackOfficeId.SetTxtBackOfficeId = IVRS_UserLoginId
        End If

        ' A new plain add order on any of these four exchanges gets client type CLIENT. The flag
        ' stops the previous order's client type from overwriting it further down.
        Dim blnClientDefaultSet As Boolean = False
        If (gobjUtilityEMS.GetExchangeId(cboExchange.Text) = EX_NMCE_VALUE _
            OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = EX_MCX_VALUE _
            OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = EX_GBOT_VALUE _
            OrElse gobjUtilityEMS.GetExchangeId(cboExchange.Text) = EX_BSE_VALUE) _
        AndAlso mobjOrderEntry.Mode = enumOrderMode.AddOrder Then
            cboClientType.Text = CLIENT
            blnClientDefaultSet = True
        End If

        ' A modify whose back office id equals BROKER_ID is shown with client type OWN. A
        ' pro-client modify shows BROKER in the box.
        If mobjOrderEntry.Mode = enumOrderMode.ModifyOrder Then
            If gblnIVRS_Configured = False Then
                If mobjOrderEntry.BackOfficeId = BROKER_ID Then
                    cboClientType.Text = OWN
                End If
                If mobjOrderEntry.ProClientIndicator Then
                    ctlBackOfficeId.SetTxtBackOfficeId = "BROKER"
                    If mobjOrderEntry.LoginId.Trim.ToUpper = "OWN" Then
                        mobjOrderEntry.BackOfficeId = "BROKER"
                    End If
                Else
                    ctlBackOfficeId.SetTxtBackOfficeId = mobjOrderEntry.BackOfficeId
                End If
            Else
                ctlBackOfficeId.SetTxtBackOfficeId = IVRS_UserLoginId
            End If
        Else
            ' For any order that is not a modify, the client type starts from the previous order,
            ' unless the exchange CLIENT default was applied above.
            ' Institutional mode replaces it, except for bulk orders.
            If Not blnClientDefaultSet Then
                cboClientType.Text = CLIENT_TYPE_OF_PREVIOUS_ORDER
            End If

            ' Bulk orders skip the institutional override, the quantity and price defaults and the
            ' pro-client default. For them the controls keep the entry's values.
            If Not mobjOrderEntry.UsedForBulkOrders Then
                If gblnInstitutionalOrders Then
                    cboClientType.Text = INSTITUTION
                End If

                ' A contract that does not carry its own order settings takes the global defaults.
                ' One that does carries its own DQ, quantity and price, and each is applied only
                ' when numeric.
                If Not mobjOrderEntry.ContractInfo Is Nothing Then
                    If mobjOrderEntry.ContractInfo.IsDefaultOrdSettings = False Then
                        If gblnUseDefaultDQ Then
                            txtDisclosedVolume.Text = glngDefaultDisclosedQuantity
                        End If
                        If gblnUseDefaultPrice Then
                            txtPrice.Text = glngDefaultPrice
                        End If
                        If gblnUseDefaultQuantity Then
                            txtVolume.Text = glngDefaultQuantity
                        End If
                        ' Runs after the default quantity, so it uses the quantity just filled in.
                        ' For example, volume 255 with 10 percent gives 255 × 0.1 = 25.5, which
                        ' rounds up to 26. Volume 250 gives exactly 25. A blank or zero volume
                        ' leaves DQ unchanged.
                        If gblnUseDefaultDQPercent Then
                            Dim lngDQ As Long
                            If IsNumeric(txtVolume.Text.Trim) AndAlso CLng(txtVolume.Text.Trim) > 0 Then
                                lngDQ = txtVolume.Text.Trim
                                txtDisclosedVolume.Text = System.Math.Ceiling(lngDQ * (glngDQPercentage / 100))
                            End If
                        End If
                    Else
                        If IsNumeric(mobjOrderEntry.ContractInfo.defaultDQ) Then
                            txtDisclosedVolume.Text = mobjOrderEntry.ContractInfo.defaultDQ
                        End If
                        If IsNumeric(mobjOrderEntry.ContractInfo.defaultQTY) Then
                            txtVolume.Text = mobjOrderEntry.ContractInfo.defaultQTY
                        End If

                        If IsNumeric(mobjOrderEntry.ContractInfo.defaultPrice) Then
                            txtPrice.Text = mobjOrderEntry.ContractInfo.defaultPrice
                        End If
                    End If
                End If

                If gblnIVRS_Configured = False Then
                    ' pnlProClient.Enabled is set in the load handler from PRO_CLIENT_INDICATOR
                    ' for non-modify orders, so this default only ticks when that setting allows
                    ' it.
                    If pnlProClient.Enabled AndAlso gblnDefaultSettingOfProClientIfApplicable Then
                        chkProClient.Checked = True
                    End If
                End If
            End If
        End If

        SetBuySellIndicatorColor()

        If Me.ForeColor.Name <> Color.White.Name Then
            Me.ForeColor = Color.White
        End If

        ' Focus is set again at the end, so the user starts at the quantity after all the defaults
        ' are applied.
        txtVolume.Focus()
    End Sub
#End Region

#Region " Function to show Order details "

    ''' <summary>
    ''' Fills the name slots 0 to 14 that line up by index with mobjParameterValues. Slots for
    ''' strike, option type, DQ, trigger price and client type are set to an empty string when the
    ''' field is hidden, disabled or, for strike, has the value -1 or 0.
    ''' </summary>
    Private Sub SetOrderDetailNamesForDisplay()

        '*********************************************************************************
        'Purpose    :   Set the values of controls in Names array
        'Parameters :   
        'Returns    :   Nothing
        '*********************************************************************************
        mobjParameterNames(0) = "BuySellIndicator"
        mobjParameterNames(1) = "Exchange"
        mobjParameterNames(2) = "Symbol"
        mobjParameterNames(3) = "InstrumentType"
        mobjParameterNames(4) = "ExpiryDate"
        mobjParameterNames(7) = "Volume"
        mobjParameterNames(8) = "GoodTillDate"
        mobjParameterNames(10) = "Price"
        mobjParameterNames(12) = "BackOfficeId"
        mobjParameterNames(13) = "OrderType"

        If ctlContractSelector.ShowStrikePrice AndAlso mobjOrderEntry.StrikePrice <> -1 AndAlso mobjOrderEntry.StrikePrice <> 0 Then
            mobjParameterNames(5) = "StrikePrice"
        Else
            mobjParameterNames(5) = ""
        End If

        If ctlContractSelector.ShowOptionType Then
            mobjParameterNames(6) = "OptionType"
        Else
            mobjParameterNames(6) = ""
        End If

        If txtDisclosedVolume.Enabled Then
            mobjParameterNames(9) = "DisclosedVolume"
        Else
            mobjParameterNames(9) = ""
        End If

        If txtTriggerPrice.Enabled Then
            mobjParameterNames(11) = "TriggerPrice"
        Else
            mobjParameterNames(11) = ""
        End If

        If cboClientType.Enabled Then
            mobjParameterNames(14) = "ClientType"
        Else
            mobjParameterNames(14) = ""
        End If

        '**************************************************************************
    End Sub

    ''' <summary>
    ''' Values follow the same index layout as the names. Slot 8 is special: its name is replaced by
    ''' the entry's good-till-cancel text, and its value holds the date picker's date.
    ''' CompareOrderDetailForChanges reads both. With a null entry, the values are cleared and none
    ''' are set.
    ''' </summary>
    Private Sub SetOrderDetailValuesForDisplay(ByVal pobjOrderEntry As DerivativesOrderEntry)
        '*********************************************************************************
        'Purpose        : Set the values of existing control values in value array corresponding to the names array
        '*********************************************************************************
        Array.Clear(mobjParameterValues, 0, (mobjParameterValues.Length - 1))

        If Not pobjOrderEntry Is Nothing Then


            mobjParameterValues(0) = pobjOrderEntry.BuySellIndicator

            mobjParameterValues(1) = pobjOrderEntry.Exchange
            mobjParameterValues(2) = pobjOrderEntry.Symbol
            mobjParameterValues(3) = pobjOrderEntry.InstrumentName
            mobjParameterValues(4) = pobjOrderEntry.ExpiryDate
            mobjParameterValues(5) = pobjOrderEntry.StrikePrice
            mobjParameterValues(6) = pobjOrderEntry.OptionType
            mobjParameterValues(7) = pobjOrderEntry.Volume
            mobjParameterNames(8) = pobjOrderEntry.GoodTillCancel
            mobjParameterValues(8) = dtpGoodTillDate.Value.Date
            mobjParameterValues(9) = pobjOrderEntry.DisclosedVolume
            ' A price of zero is shown as "Market Order" rather than as a number. This text is
            ' also what the modify comparison sees in slot 10.
            If pobjOrderEntry.Price = 0 Then
                mobjParameterValues(10) = "Market Order"
            Else
                mobjParameterValues(10) = pobjOrderEntry.Price
            End If

            mobjParameterValues(11) = pobjOrderEntry.TriggerPrice
            ' The back office slot takes the control's sub-user detail rather than the entry's
            ' BackOfficeId.
            mobjParameterValues(12) = ctlBackOfficeId.SubUserDetail

            ' Order types other than Regular and StopLoss leave slot 13 as it was after clearing.
            If pobjOrderEntry.OrderType = enumOrderType.Regular Then
                mobjParameterValues(13) = "Regular Lot"
            ElseIf pobjOrderEntry.OrderType = enumOrderType.StopLoss Then
                mobjParameterValues(13) = "StopLoss"
            End If

            mobjParameterValues(14) = pobjOrderEntry.ClientType

        End If

        '**************************************************************************
    End Sub

    ''' <summary>
    ''' The names are built before the values because the values step overwrites name slot 8.
    ''' pintAddOrder 1 means a new order with no change marks. Any other value compares against
    ''' mobjOldOrderEntry.
    ''' </summary>
    Private Sub ShowOrderDetails(ByVal pintAddOrder As Integer)
        Dim lngChangedFields() As Integer

        SetOrderDetailNamesForDisplay()
        SetOrderDetailValuesForDisplay(mobjOrderEntry)

        If pintAddOrder = 1 Then
            mobjOrderDetails = New frmOrderDetails(mobjParameterNames, mobjParameterValues, Nothing)
        Else
            lngChangedFields = CompareOrderDetailForChanges(mobjOldOrderEntry)
            mobjOrderDetails = New frmOrderDetails(mobjParameterNames, mobjParameterValues, lngChangedFields)
        End If

        ' The popup becomes an MDI child of this control's parent form at a fixed position.
        ' SetSize is called only after Show.
        mobjOrderDetails.MdiParent = ParentForm
        mobjOrderDetails.Location = New Point(300, 300)
        mobjOrderDetails.Show()
        mobjOrderDetails.SetSize()
    End Sub

    ''' <summary>
    ''' Returns the slot indexes whose shown value differs from the old order, compared as trimmed
    ''' text. For example, old volume "100" and new 150 with nothing else changed gives {7}. Order
    ''' type compares without regard to case. Trigger price counts only while its box is enabled.
    ''' Slot 8 counts when either the date or the good-till-cancel text differs.
    ''' </summary>
    Private Function CompareOrderDetailForChanges(ByVal pobjOldOrderEntryObject As ChangedOrderDetails) As Integer()
        Dim lngChangedFields As New ArrayList()

        If mobjParameterValues(7).Trim <> pobjOldOrderEntryObject.Volume.Trim Then lngChangedFields.Add(7)
        If mobjParameterValues(10).Trim <> pobjOldOrderEntryObject.Price.Trim Then lngChangedFields.Add(10)
        If mobjParameterValues(9).Trim <> pobjOldOrderEntryObject.DisclosedVolume.Trim Then lngChangedFields.Add(9)
        If mobjParameterValues(13).Trim.ToUpper <> pobjOldOrderEntryObject.OrderType.Trim.ToUpper OrElse mobjParameterValues(13).Trim.ToUpper <> pobjOldOrderEntryObject.OrderType.Trim.ToUpper Then lngChangedFields.Add(13)

        If txtTriggerPrice.Enabled AndAlso mobjParameterValues(11).Trim <> pobjOldOrderEntryObject.TriggerPrice.Trim Then lngChangedFields.Add(11)

        If mobjParameterValues(8) <> pobjOldOrderEntryObject.GoodTillDate OrElse mobjParameterNames(8) <> pobjOldOrderEntryObject.GoodTillCancel Then lngChangedFields.Add(8)

        Return CType(lngChangedFields.ToArray(GetType(Integer)), Integer())
    End Function

#End Region

#Region " Function to Publicly Accessible to initialize Control"

    ''' <summary>
    ''' mblnClearingControls is true only around the exchange, contract, volume, price and trigger
    ''' resets. The resets after it run with the flag false.
    ''' </summary>
    Private Sub ClearControls()

        mblnClearingControls = True

        cboExchange.Text = ""
        ClearContract(ctlContractSelector)
        txtVolume.Text = ""
        txtPrice.Text = ""
        txtTriggerPrice.Text = ""
        mblnClearingControls = False
        ctlBackOfficeId.ResetControlDisplay = True

        cboGoodTillCancel.Text = ""
        chkRetainClient.Checked = False
        btnSaveOrder.Text = ""
        chkProClient.Checked = False

    End Sub

    ''' <summary>
    ''' Always returns False. Add and arbitrage orders load script details into the entry first, so
    ''' SetValuesToControl sees them.
    ''' </summary>
    Public Function InitializeControl() As Boolean
        'Method Description : To initialize the control.
        '********************************************************************************************************************
        ClearControls()

        If mobjOrderEntry.Mode = enumOrderMode.AddOrder OrElse mobjOrderEntry.Mode = enumOrderMode.AddArbitrage Then
            mobjOrderEntry.SetScriptInfoDetails()
            SetValuesToControl(True)
        Else
            SetValuesToControl(False)
        End If

        '***********************************************************************************************************************

        Return False

    End Function

#End Region

#Region " Public subs of the form "
    ''' <summary>
    ''' An empty exchange clears the expiry dates and the exchange/market, and the method still goes
    ''' on to the lookup below. In local-database mode with no gobjUtilitySQLScript it exits without
    ''' loading any dates.
    ''' </summary>
    Private Sub SetExpiryDates(ByVal pstrExchangeString As String, ByVal pstrMarketString As String)
        'To set the Expiry dates of the Scrip

        If pstrExchangeString Is Nothing OrElse pstrExchangeString.Trim = "" Then
            ctlContractSelector.ExpiryDates = Nothing
            ctlContractSelector.SetExchangeMarket(0, 0)
        End If

        ' Nothing is loaded unless both the business logic and its ScriptDetails exist. Exchange
        ' and market names are turned into ids through EMS for both the selector and the date
        ' lookup.
        If Not mobjBusinessLogic Is Nothing Then
            If Not mobjBusinessLogic.ScriptDetails Is Nothing Then

                'Not fetching data from local database when it is not open
                If (gblnLDBSelf OrElse gblnLDBAll) AndAlso gobjUtilitySQLScript Is Nothing Then Exit Sub
                ' The selector's exchange and market are set before its expiry dates. The
                ' local-database flags then choose whether the dates come from the local script
                ' store or from ScriptDetails.
                ctlContractSelector.SetExchangeMarket(mobjBusinessLogic.EMS.GetExchangeId(pstrExchangeString), mobjBusinessLogic.EMS.GetMarketId(pstrMarketString))
                If gblnLDBSelf OrElse gblnLDBAll Then
                    ctlContractSelector.ExpiryDates = gobjUtilitySQLScript.FetchScriptExpiryDates(mobjBusinessLogic.EMS.GetExchangeId(pstrExchangeString), mobjBusinessLogic.EMS.GetMarketId(pstrMarketString))
                Else
                    ctlContractSelector.ExpiryDates = mobjBusinessLogic.ScriptDetails.FetchScriptExpiryDates(mobjBusinessLogic.EMS.GetExchangeId(pstrExchangeString), mobjBusinessLogic.EMS.GetMarketId(pstrMarketString))
                End If
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------------------------------------
    Public Function AddOrder(ByVal pobjDerivativesOrderInfo As DerivativesOrderInfo, ByRef pstrErrorMessage As String, Optional ByVal pblnPrcNQty As Boolean = False) As Boolean
        'To Add Order Entry to the Control
        Try

            ' A null order info returns False without setting the error message.
            If Not pobjDerivativesOrderInfo Is Nothing Then
                If gstrAccountPrefix.Trim.Length > 0 Then
                    ctlBackOfficeId.ShowAccountPrefix = True
                End If
                lblConfirm.Visible = False
                ' The mode is written onto the caller's info object, so it changes for the caller
                ' too.
                pobjDerivativesOrderInfo.Mode = enumOrderMode.AddOrder
                ' When price and quantity are being passed in, the current controls are not
                ' cleared. The same flag goes on to PopulateControls.
                If pblnPrcNQty = False Then
                    ClearControls()
                End If

                mlbnOrderEntered = False
                mobjOrderEntry = New DerivativesOrderEntry(pobjDerivativesOrderInfo)
                ' The remove-then-add pair leaves exactly one OrderSentToServer subscription on
                ' the new entry.
                RemoveHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
                AddHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
                mobjOrderEntry.BusinessLogic = mobjBusinessLogic
                ' An order given by its token alone (a market watch row) takes its contract's details.
                If mobjOrderEntry.ContractInfo Is Nothing Then PopulateOrderEntrObjWithStaticData()
                ' Copies this control's setting into the shared field that DerivativesOrderEntry
                ' reads.
                DerivativesOrderEntry.CONTROL_ON_ORDER_ENTRY = CONTROL_ON_ORDER_ENTRY
                ' Controls are re-enabled on the first load, or whenever the price box was left
                ' disabled.
                If mblnLoadedFirst OrElse Not txtPrice.Enabled Then
                    EnableDisableControls(True)
                    mblnLoadedFirst = False
                End If
                ' Only bulk orders let the selector change strike and option type when the expiry
                ' date changes.
                ctlContractSelector.ChangeStrikeNOptionOnExpiryDate = mobjOrderEntry.UsedForBulkOrders
                PopulateControls(True, pblnPrcNQty)
                Return True
            End If
        Catch ex As Exception
            ' Any exception is turned into the error message and a False result, and is not
            ' rethrown.
            pstrErrorMessage = ex.Message
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Unlike AddOrder, this always clears the controls and always re-enables them. It adds no
    ''' OrderSent handler, fills no static contract data and does not touch the account prefix
    ''' display.
    ''' </summary>
    Public Function AddArbitrageOrder(ByVal pobjDerivativesOrderInfo As DerivativesOrderInfo, ByRef pstrErrorMessage As String) As Boolean
        Try
            If Not pobjDerivativesOrderInfo Is Nothing Then
                lblConfirm.Visible = False
                pobjDerivativesOrderInfo.Mode = enumOrderMode.AddArbitrage
                mlbnOrderEntered = False
                ClearControls()
                mobjOrderEntry = New DerivativesOrderEntry(pobjDerivativesOrderInfo)
                mobjOrderEntry.BusinessLogic = mobjBusinessLogic

                EnableDisableControls(True)
                PopulateControls(True, False)
                Return True
            End If
        Catch ex As Exception
            pstrErrorMessage = ex.Message
            Return False
        End Try
        Return False
    End Function

#End Region

#Region " Private Subs of the form "
    ''' <summary>
    ''' Locks the exchange and contract so the scrip of the order on screen cannot change.
    ''' </summary>
    Private Sub DisabledScripChangingControls()
        cboExchange.Enabled = False
        ctlContractSelector.Enabled = False
    End Sub

    ''' <summary>
    ''' Quantity and DQ boxes get the plain numeric filter. Price and trigger price get the filter
    ''' that also allows a minus sign on the currency market. Price changes are also routed to the
    ''' protection-price handler.
    ''' </summary>
    Private Sub BuySellFuturesControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AddHandler txtVolume.KeyPress, AddressOf TextBox_Numeric_KeyPress
        AddHandler txtTriggerPrice.KeyPress, AddressOf TextBox_Numeric_KeyPress_withMinusPlus
        AddHandler txtPrice.KeyPress, AddressOf TextBox_Numeric_KeyPress_withMinusPlus
        AddHandler txtPrice.TextChanged, AddressOf HandlePriceChangeForProtectionPrice
        AddHandler txtDisclosedVolume.KeyPress, AddressOf TextBox_Numeric_KeyPress

        SetKeyDownControl(Me.Controls)

        VisibleInvisiblePanel(mobjOrderEntry.Exchange, mobjOrderEntry.Market)
        ctlContractSelector.SelectFirstExpiryDate = True

        ' For a new order on the NMCE, BSE or USE exchange ids, the good-till panel is hidden.
        If mobjOrderEntry.Mode = enumOrderMode.AddOrder Then
            If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_NMCE_VALUE _
                OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_BSE_VALUE _
                OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = gobjUtilityEMS.GetExchangeId(EX_USE) Then
                pnlGoogTill.Visible = False
            End If
        End If

        MapControlToProperties()
        ' A modify keeps the pro-client panel's current enabled state. Other modes take it from
        ' PRO_CLIENT_INDICATOR.
        If mobjOrderEntry.Mode <> enumOrderMode.ModifyOrder Then
            pnlProClient.Enabled = PRO_CLIENT_INDICATOR
        End If
        ctlBackOfficeId.IS_INOrderEntryPanel = True
        ctlBackOfficeId.CheckInstrumentFlag = True
        mobjLastOrderTimeStamp.Start()
        AddHandler Me.ctlContractSelector.ExpiryDateValueChanged, AddressOf ExpDateChanged
    End Sub

    ''' <summary>
    ''' Starts by rejecting the key, then accepts digits, backspace, dot, tab and slash, plus minus
    ''' on the USE currency market. Keys already handled elsewhere are left alone. For example,
    ''' typing a dot into "12.5" is rejected.
    ''' </summary>
    Private Sub TextBox_Numeric_KeyPress_withMinusPlus(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If mobjBusinessLogic.EMS.GetExchangeId(mobjOrderEntry.Exchange) = gobjUtilityEMS.GetExchangeId(EX_USE) AndAlso mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market) = MKT_CURRENCY_VALUE Then
            If e.Handled = False Then
                e.Handled = True
                If IsNumeric(e.KeyChar) = False AndAlso _
               e.KeyChar <> ControlChars.Back AndAlso _
               e.KeyChar <> "."c AndAlso _
               e.KeyChar <> ControlChars.Tab AndAlso _
               e.KeyChar <> "/"c AndAlso _
               e.KeyChar <> "-"c Then
                Else
                    e.Handled = False

                    ' On the currency market a second minus is always rejected, while the one-dot
                    ' limit applies only when the selector's symbol is shorter than six
                    ' characters.
                    If ctlContractSelector.Symbol.Length < 6 AndAlso e.KeyChar <> "-"c Then

                        e.Handled = False
                        If e.KeyChar = "."c AndAlso InStr(CType(sender, TextBox).Text, ".") > 0 Then e.Handled = True
                        If e.KeyChar = "-"c AndAlso InStr(CType(sender, TextBox).Text, "-") > 0 Then e.Handled = True

                    ElseIf e.KeyChar = "-"c AndAlso InStr(CType(sender, TextBox).Text, "-") > 0 Then
                        e.Handled = True
                    End If

                End If
            End If
        Else
            If e.Handled = False Then
                e.Handled = True

                If IsNumeric(e.KeyChar) = False AndAlso _
               e.KeyChar <> ControlChars.Back AndAlso _
               e.KeyChar <> "."c AndAlso _
               e.KeyChar <> ControlChars.Tab AndAlso _
               e.KeyChar <> "/"c Then
                Else
                    e.Handled = False
                    ' Outside the currency market only one dot is allowed in the box.
                    If e.KeyChar = "."c AndAlso InStr(CType(sender, TextBox).Text, ".") > 0 Then e.Handled = True
                End If
            End If
        End If

    End Sub
#End Region

End Class
End Namespace
