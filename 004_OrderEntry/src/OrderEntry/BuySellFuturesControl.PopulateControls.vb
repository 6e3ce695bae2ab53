' Moves data between the futures buy/sell order form and the order entry held in mobjOrderEntry.
' PopulateControls fills the exchange, book-type, retention and client-type combos, then applies
' defaults and enable rules that depend on order mode and exchange. setPriceNQty copies price,
' volume and side from a chosen order, then calls SetRemainingControls to reset the fields that
' depend on market and exchange. PopulateOrderEntrObjWithStaticData loads contract details for the
' current exchange, token and market. SetValuesFromControl writes the form back into the entry.
' The BusinessLogic property and PopulateExchange share mobjBusinessLogic, falling back to the
' global instance, and pass it to the entry through SetLoginRelatedInfo.
Imports Constants

Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits BuySellControlBase
    Implements IBuySellControl


#Region "Events defined"

#End Region

#Region "Common Properties and methods"
#Region "Modified Properties"

    ''' <summary>
    ''' Joins the selector's token, the exchange id of the exchange combo text and the market id of
    ''' the order's market with "^". For example, token 1234, exchange id 1 and market id 2 give
    ''' "1234^1^2". The key is rebuilt on each read and cached in mstrCurrentKey.
    ''' </summary>
    Public ReadOnly Property CurrentKey() As String Implements IBuySellControl.CurrentKey
        Get
            mstrCurrentKey = CStr(ctlContractSelector.CurrentToken) & "^" & gobjUtilityEMS.GetExchangeId(cboExchange.Text) & "^" & gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market)
            Return mstrCurrentKey
        End Get
    End Property

    ' sets value in fields according to selected order 
    ' also used to book arbitrage orders

    Public Sub setPriceNQty(ByVal pobjOrderInfo As OrderInfo) Implements IBuySellControl.setPriceNQty
        ' The order fields are copied first because the fallback branches below and
        ' SetRemainingControls read them from mobjOrderEntry.
        mobjOrderEntry.Price = pobjOrderInfo.Price
        mobjOrderEntry.Volume = pobjOrderInfo.Volume
        mobjOrderEntry.BuySellIndicator = pobjOrderInfo.BuySellIndicator
        ' A configured default price takes precedence over the selected order's price.
        If gblnUseDefaultPrice = True Then
            txtPrice.Text = glngDefaultPrice
        Else
            txtPrice.Text = mobjOrderEntry.Price
        End If
        ' Runs after the price box is filled because the USE currency branch reads txtPrice to
        ' pick the book type. It also blanks disclosed volume and trigger price, so the default
        ' disclosed quantity below must be applied after it.
        SetRemainingControls()
        If gblnUseDefaultQuantity = True Then
            txtVolume.Text = glngDefaultQuantity
        Else
            txtVolume.Text = mobjOrderEntry.Volume
        End If
        ' Without a configured default, the disclosed volume stays blank as SetRemainingControls
        ' left it.
        If gblnUseDefaultDQ = True Then
            txtDisclosedVolume.Text = glngDefaultDisclosedQuantity
        End If
        ' Client fields are reset only when IVRS is not configured. With IVRS, the back-office id
        ' is set in the price-only path of PopulateControls.
        If gblnIVRS_Configured = False Then
            If RETAIN_CLIENT = False Then
                ' Unless RETAIN_CLIENT keeps the previous client, the back-office id is reset to
                ' the account prefix, or to empty when the prefix is blank.
                If gstrAccountPrefix.Trim.Length = 0 Then
                    ctlBackOfficeId.SetTxtBackOfficeId = ""
                Else
                    ctlBackOfficeId.SetTxtBackOfficeId = gstrAccountPrefix
                End If
            End If

            ' The handler is called directly with Nothing arguments so the pro/client dependent
            ' controls refresh even when Checked does not change and no event fires.
            If pnlProClient.Enabled = True AndAlso gblnDefaultSettingOfProClientIfApplicable = True Then
                chkProClient.Checked = True
                chkProClient_CheckedChanged(Nothing, Nothing)
            Else
                chkProClient.Checked = False
                chkProClient_CheckedChanged(Nothing, Nothing)
            End If
        End If
        ' The colour follows the BuySellIndicator copied from the selected order above.
        SetBuySellIndicatorColor()

    End Sub
    ''' <summary>
    ''' Blanks disclosed volume and trigger price, then picks defaults by market (currency,
    ''' derivative, commodities) and exchange. In each of these markets the retention list is
    ''' refilled for the order's exchange and market before any value is chosen. Other markets only
    ''' get the two boxes cleared.
    ''' </summary>
    Private Sub SetRemainingControls()
        txtDisclosedVolume.Text = ""
        txtTriggerPrice.Text = ""
        If gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = MKT_CURRENCY_VALUE Then
            FillGoodTillCancel(mobjOrderEntry.Exchange, mobjOrderEntry.Market)
            If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_USE_VALUE Then

                ' For USE currency, any client type other than CLIENT is replaced with the
                ' previous order's client type.
                If cboClientType.Text <> CLIENT Then
                    cboClientType.Text = CLIENT_TYPE_OF_PREVIOUS_ORDER
                End If

                ' Only for symbols shorter than six characters, the book type is chosen from the
                ' price box. An empty box selects ORDER_TYPE_PF_CONV; for other text the numeric
                ' test decides between that and ORDER_TYPE_LIMIT.
                If ctlContractSelector.Symbol.Length < 6 Then
                    If (txtPrice.Text.Trim.Length = 0 _
                        OrElse IsNumeric(txtPrice.Text) AndAlso Not (CDbl(txtPrice.Text) = 0) = 0) Then
                        cboBookType.Text = ORDER_TYPE_PF_CONV
                    Else
                        cboBookType.Text = ORDER_TYPE_LIMIT
                    End If
                End If

            ElseIf gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_NSE_VALUE Then
                cboBookType.Text = ORDER_TYPE_RL
            ElseIf gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE Then
                ' MCX currency forces the regular book type, the CLIENT type, empty remarks and
                ' good-for-day retention. Retention is set after the combo is refilled at the top
                ' of this branch.
                cboBookType.Text = ORDER_TYPE_RL
                'Setting cboClientType to Client
                If cboClientType.Text <> CLIENT Then
                    cboClientType.Text = CLIENT
                End If
                'Setting Remarks Empty
                If txtUserRemarks.Text.Trim.Length <> 0 Then
                    txtUserRemarks.Text = ""
                End If
                cboGoodTillCancel.Text = RETENTION_GFD
            End If
        ElseIf gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = MKT_DERIVATIVE_VALUE Then
            FillGoodTillCancel(mobjOrderEntry.Exchange, mobjOrderEntry.Market)
            If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_NSE_VALUE Then
                cboBookType.Text = ORDER_TYPE_RL
                If cboClientType.Text <> CLIENT Then
                    cboClientType.Text = CLIENT
                End If


            ElseIf gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_BSE_VALUE Then
                ' BSE derivatives, like NCDEX commodities below, clear the participant code and
                ' default to a limit order.
                txtParticipantCode.Text = ""
                cboBookType.Text = ORDER_TYPE_LIMIT
            End If
        ElseIf gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = MKT_COMMODITIES_VALUE Then
            FillGoodTillCancel(mobjOrderEntry.Exchange, mobjOrderEntry.Market)
            If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE Then
                ' MCX commodities always clear remarks and reset retention to good-for-day after
                ' the combo refill above.
                cboBookType.Text = ORDER_TYPE_RL
                '634919: FasTrade - Commodities & NSE Currency - GTC/GFD should behave as per CTCL

                txtUserRemarks.Text = ""
                cboGoodTillCancel.Text = RETENTION_GFD
            ElseIf gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_NCDEX_VALUE Then
                txtParticipantCode.Text = ""
                cboBookType.Text = ORDER_TYPE_LIMIT
            End If
        End If

    End Sub

    ''' <summary>
    ''' The setter treats Nothing as a request for the global gobjBusinessLogic. Every set re-runs
    ''' SetLoginRelatedInfo, so the institutional flag and the order entry follow the new value.
    ''' </summary>
    Public Property BusinessLogic() As Utilities.BusinessLogic Implements IBuySellControl.BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal value As Utilities.BusinessLogic)
            If value Is Nothing Then
                mobjBusinessLogic = gobjBusinessLogic
            Else
                mobjBusinessLogic = value
            End If
            SetLoginRelatedInfo()
        End Set
    End Property

    ''' <summary>
    ''' Requires mobjBusinessLogic and its LoginDetails to be non-Nothing; otherwise reading
    ''' InstitutionalClient throws. The business logic is pushed to the order entry only when an
    ''' entry already exists.
    ''' </summary>
    Private Sub SetLoginRelatedInfo()
        mblnInstitutionalClient = mobjBusinessLogic.LoginDetails.InstitutionalClient

        If Not mobjOrderEntry Is Nothing Then
            mobjOrderEntry.BusinessLogic = mobjBusinessLogic
        End If
    End Sub


    Public Property OrderInfo() As DerivativesOrderInfo
        Get
            Return mobjOrderEntry
        End Get
        Set(ByVal value As DerivativesOrderInfo)
            ' Each set replaces the current entry with a new DerivativesOrderEntry built from
            ' value. The getter returns that entry typed as DerivativesOrderInfo.
            mobjOrderEntry = New DerivativesOrderEntry(value)
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Populates Exchange combo
    ''' </summary>
    Private Sub PopulateExchange()


        ' Falls back to the global business logic when none was assigned, so the combo can be
        ' filled before the BusinessLogic property is ever set.
        If mobjBusinessLogic Is Nothing Then
            mobjBusinessLogic = gobjBusinessLogic
            SetLoginRelatedInfo()
        End If

        ' Without an EMS object, the exchange combo is left untouched.
        If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing Then
            mobjBusinessLogic.EMS.FillExchangeCombo(cboExchange, False)
        End If
    End Sub

    ''' <summary>
    ''' Populates OrderEntry object with static contract data
    ''' </summary>
    Private Function PopulateOrderEntrObjWithStaticData() As Boolean
        ' Returns False when no contract is found or when any exception is raised during the
        ' lookup. Callers get only this flag.
        Try
            'gets contract information (Contract class) for exchange/market/token
            Dim lobjContract As Utilities.Contract
            ' Takes the contract from the local SQL script utility or from the business logic's
            ' script details. Both lookups are keyed by exchange id, token and market id.
            If gblnLDBSelf = True OrElse gblnLDBSelf = True Then
                lobjContract = gobjUtilitySQLScript.GetScript(gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange), mobjOrderEntry.Token, gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market))
            Else
                lobjContract = gobjBusinessLogic.ScriptDetails.GetScript(gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange), mobjOrderEntry.Token, gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market))
            End If
            ' Assigned even when Nothing, so a failed lookup also clears any earlier contract.
            mobjOrderEntry.ContractInfo = lobjContract

            If Not mobjOrderEntry.ContractInfo Is Nothing Then

                mobjOrderEntry.InstrumentName = mobjOrderEntry.ContractInfo.InstrumentName
                mobjOrderEntry.Symbol = mobjOrderEntry.ContractInfo.Symbol
                mobjOrderEntry.Name = mobjOrderEntry.ContractInfo.Name
                mobjOrderEntry.ExpiryDate = mobjOrderEntry.ContractInfo.DisplayExpiryDate
                mobjOrderEntry.StrikePrice = mobjOrderEntry.ContractInfo.DisplayStrikePrice
                mobjOrderEntry.OptionType = mobjOrderEntry.ContractInfo.OptionType
                ' MCX, GBOT and USE currency default the volume to 1. Other exchanges use the
                ' board lot, so a board lot of 50 gives a volume of 50.
                If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_GBOT_VALUE _
                    OrElse (gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = gobjUtilityEMS.GetExchangeId(EX_USE) AndAlso gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = MKT_CURRENCY_VALUE) Then
                    mobjOrderEntry.Volume = 1
                Else
                    mobjOrderEntry.Volume = mobjOrderEntry.ContractInfo.BoardLotQuantity
                End If

            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' pblnAddOrderEntery marks a new order. When pbnUpdateOnlyPrcNQty is True, no combos are
    ''' filled, and only the IVRS login id may be applied.
    ''' </summary>
    Private Sub PopulateControls(ByVal pblnAddOrderEntery As Boolean, Optional ByVal pbnUpdateOnlyPrcNQty As Boolean = False)
        'Price and qty population will only be handled
        If pbnUpdateOnlyPrcNQty = False Then
            PopulateExchange()
            ' For a new order with the always-use-default switch on and a non-empty default
            ' exchange, the book-type and retention lists are built for that exchange instead of
            ' the order's own.
            If pblnAddOrderEntery = True AndAlso BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE = True AndAlso BuySellControl.DEFAULT_EXCHANGE.Length > 0 Then
                FillBookType(BuySellControl.DEFAULT_EXCHANGE)
                FillGoodTillCancel(BuySellControl.DEFAULT_EXCHANGE, mobjOrderEntry.Market.Trim)
            Else
                FillBookType(mobjOrderEntry.Exchange.Trim.ToUpper)
                FillGoodTillCancel(mobjOrderEntry.Exchange.Trim.ToUpper, mobjOrderEntry.Market.Trim)
            End If
            FillClientTypes()

            If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.LoginDetails Is Nothing Then
                ctlBackOfficeId.LoginDetails = mobjBusinessLogic.LoginDetails
            End If

            ' The client-type panel is hidden unless institutional orders are enabled.
            If gblnInstitutionalOrders = False Then pnlClientType.Visible = False

            ' Called after every list has been filled, so the values it writes can match items
            ' already in the combos.
            SetValuesToControl(pblnAddOrderEntery)


            ' Normal and basket orders start on the first book type and recompute the protection
            ' price for it.
            If mobjOrderEntry.Mode = Constants.OrderMode.Normal OrElse mobjOrderEntry.Mode = Constants.OrderMode.BasketOrder Then
                If cboBookType.Items.Count > 0 Then
                    cboBookType.SelectedIndex = 0
                    HandlePriceChangeForProtectionPrice(Nothing, Nothing)

                    ' When the trigger label reads "Prot %", a blank, "/", or zero price gets the
                    ' default protection percentage. For example, price "0" with a default of 2
                    ' puts "2" in the trigger box.
                    If gblnUseDefaultProtectionPercentage = True AndAlso lblTriggerPrice.Text = "Prot %" Then
                        If txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" _
                            OrElse (txtPrice.Text.Trim.Length > 0 AndAlso IsNumeric(txtPrice.Text) AndAlso CDbl(txtPrice.Text) = 0) Then
                            txtTriggerPrice.Text = glngDefaultProtectionPercentage
                        End If
                    End If
                End If

                ' MCX and GBOT retention is forced to good-for-day after the other defaults.
                If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_GBOT_VALUE Then
                    cboGoodTillCancel.Text = GOOD_FOR_A_DAY
                End If
            End If

            ' For the RMS administrator, the book type stays editable for NSE derivatives or when
            ' the current type is stop-loss. The currency block below then overrides this for NSE,
            ' USE, BSE and MCX.
            If mobjOrderEntry.Mode = Constants.OrderMode.RMS_Administrator Then
                If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_NSE_VALUE AndAlso gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = MKT_DERIVATIVE_VALUE Then
                    'Code for only NSEFO, because IR: 267764
                    cboBookType.Enabled = True
                ElseIf cboBookType.Text.ToUpper = ORDER_TYPE_SL.ToUpper Then
                    cboBookType.Enabled = True
                Else
                    cboBookType.Enabled = False
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''IRIS IR: 635515
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market) = MKT_CURRENCY_VALUE Then
                    If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_NSE_VALUE Then
                        cboBookType.Enabled = True
                    ElseIf gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_USE_VALUE OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_BSE_VALUE Then
                        cboBookType.Enabled = False
                    ElseIf gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE Then
                        cboBookType.Enabled = False
                    End If
                End If


                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''IRIS IR: 635515
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If cboGoodTillCancel.Text.ToUpper = GOOD_FOR_A_DAY Then
                    txtGTD.Enabled = False
                Else
                    txtGTD.Enabled = True
                End If
            End If

            ' Bulk orders lock the exchange so all of them stay on one exchange.
            If mobjOrderEntry.UsedForBulkOrders = True Then
                cboExchange.Enabled = False
            End If

        Else
            If gblnIVRS_Configured = True Then
                ctlBackOfficeId.SetTxtBackOfficeId = IVRS_UserLoginId
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets values from form (control) to OrderEntry object
    ''' </summary>
    Private Sub SetValuesFromControl()
        ' Normal and basket modes copy exchange, contract and all order fields. RMS administrator
        ' mode copies only quantities, prices, retention, client, type and remarks, and leaves
        ' exchange and contract as they are. Any other mode writes nothing.
        If mobjOrderEntry.Mode = Constants.OrderMode.Normal OrElse mobjOrderEntry.Mode = Constants.OrderMode.BasketOrder Then

            mobjOrderEntry.Exchange = cboExchange.Text
            mobjOrderEntry.InstrumentName = ctlContractSelector.InstrumentName
            ' A blank or missing symbol stores empty symbol and name, rather than whatever the
            ' selector's Name holds.
            If Not ctlContractSelector.Symbol Is Nothing AndAlso Not ctlContractSelector.Symbol.Trim = "" Then
                mobjOrderEntry.Symbol = ctlContractSelector.Symbol
                mobjOrderEntry.Name = ctlContractSelector.Name
            Else
                mobjOrderEntry.Symbol = ""
                mobjOrderEntry.Name = ""
            End If
            mobjOrderEntry.ExpiryDate = ctlContractSelector.ExpiryDate
            mobjOrderEntry.StrikePrice = ctlContractSelector.DisplayStrikePrice
            mobjOrderEntry.OptionType = ctlContractSelector.OptionType

            mobjOrderEntry.Volume = txtVolume.Text.Trim
            mobjOrderEntry.DisclosedVolume = txtDisclosedVolume.Text.Trim
            mobjOrderEntry.Price = txtPrice.Text.Trim

            mobjOrderEntry.TriggerPrice = txtTriggerPrice.Text.Trim
            ' When the back-office text equals the sub-user detail, the sub-user's own back-office
            ' id is stored instead of the displayed text.
            If ctlBackOfficeId.SubUserDetail = ctlBackOfficeId.MyTextData Then
                mobjOrderEntry.BackOfficeId = ctlBackOfficeId.SubUserBackOfficeId
            Else
                mobjOrderEntry.BackOfficeId = ctlBackOfficeId.MyTextData
            End If
            mobjOrderEntry.UserId = ctlBackOfficeId.UserId

            ' Derivative and currency markets take retention from the combo, clear the retention
            ' status and use the GTD text box.
            If mobjOrderEntry.Market.Trim.ToUpper = MKT_DERIVATIVE.ToUpper OrElse mobjOrderEntry.Market.Trim.ToUpper = MKT_CURRENCY.ToUpper Then
                mobjOrderEntry.GoodTillCancel = cboGoodTillCancel.Text
                mobjOrderEntry.OrderRetentionStatus = ""
                mobjOrderEntry.GoodTillDate = txtGTD.Text.Trim
            ElseIf mobjOrderEntry.Market.Trim.ToUpper = MKT_COMMODITIES.ToUpper Then
                mobjOrderEntry.GoodTillCancel = cboGoodTillCancel.Text
                ' A commodities good-till-date is stored as the seconds from a per-exchange base
                ' date (MCX and GBOT use a different base) to midnight of the picked date. A date
                ' one day after the base gives 86400. The .Date call drops the picker's time part.
                If cboGoodTillCancel.Text.Trim.ToUpper = GOOD_TILL_DATE.ToUpper Then
                    Dim lstrDefaultDate As String = "1980-01-01"
                    If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE.ToUpper OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_GBOT_VALUE Then
                        lstrDefaultDate = "1970-01-01"
                    End If
                    mobjOrderEntry.GoodTillDate = DateDiff(DateInterval.Second, CDate(lstrDefaultDate), dtpGoodTillDate.Value.Date)
                Else
                    mobjOrderEntry.GoodTillDate = txtGTD.Text.Trim
                End If
            End If

            mobjOrderEntry.ProClientIndicator = chkProClient.Checked
            mobjOrderEntry.ClientType = cboClientType.Text.Trim

            ' This final assignment stores the trimmed combo text and replaces any value set in
            ' the market branch above.
            mobjOrderEntry.GoodTillCancel = cboGoodTillCancel.Text.Trim

            ' BSE with PF_KILL is sent as order type 0 with immediate-or-cancel set, instead of
            ' mapping the book-type name through GetOrderTypeId.
            If mobjOrderEntry.Exchange = EX_BSE AndAlso cboBookType.Text = ORDER_TYPE_PF_KILL Then
                mobjOrderEntry.ImmediateOrCancel = True
                mobjOrderEntry.OrderType = 0
            Else
                mobjOrderEntry.OrderType = GetOrderTypeId(cboBookType.Text.Trim)
            End If

            mobjOrderEntry.UserRemarks = txtUserRemarks.Text
            mobjOrderEntry.ParticipantCode = txtParticipantCode.Text
        ElseIf mobjOrderEntry.Mode = Constants.OrderMode.RMS_Administrator Then
            mobjOrderEntry.Volume = txtVolume.Text.Trim
            mobjOrderEntry.DisclosedVolume = txtDisclosedVolume.Text.Trim
            mobjOrderEntry.Price = txtPrice.Text.Trim

            mobjOrderEntry.TriggerPrice = txtTriggerPrice.Text.Trim
            If mobjOrderEntry.Market.Trim.ToUpper = MKT_DERIVATIVE.ToUpper OrElse mobjOrderEntry.Market.Trim.ToUpper = MKT_CURRENCY.ToUpper Then
                ' The blank retention set here is replaced further down by the trimmed combo text.
                mobjOrderEntry.GoodTillCancel = ""
                mobjOrderEntry.OrderRetentionStatus = ""
                mobjOrderEntry.GoodTillDate = txtGTD.Text.Trim
            ElseIf mobjOrderEntry.Market.Trim.ToUpper = MKT_COMMODITIES.ToUpper Then
                mobjOrderEntry.GoodTillCancel = cboGoodTillCancel.Text
                If cboGoodTillCancel.Text.Trim.ToUpper = GOOD_TILL_DATE.ToUpper Then
                    Dim lstrDefaultDate As String = "1980-01-01"
                    If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_MCX_VALUE OrElse gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_GBOT_VALUE Then
                        lstrDefaultDate = "1970-01-01"
                    End If
                    mobjOrderEntry.GoodTillDate = DateDiff(DateInterval.Second, CDate(lstrDefaultDate), dtpGoodTillDate.Value.Date)
                Else
                    mobjOrderEntry.GoodTillDate = txtGTD.Text.Trim
                End If
            End If

            ' The contract is resolved from the selector only when the entry has none, so an
            ' existing contract is kept.
            If mobjOrderEntry.ContractInfo Is Nothing Then
                Dim lobjContractInfo As Utilities.Contract = modMDI.GetContractBasedOnExchange(Me.ctlContractSelector, gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange))
                mobjOrderEntry.ContractInfo = lobjContractInfo
            End If

            mobjOrderEntry.ProClientIndicator = chkProClient.Checked
            mobjOrderEntry.ClientType = cboClientType.Text.Trim
            mobjOrderEntry.GoodTillCancel = cboGoodTillCancel.Text.Trim

            If mobjOrderEntry.Exchange = EX_BSE AndAlso cboBookType.Text = ORDER_TYPE_PF_KILL Then
                mobjOrderEntry.ImmediateOrCancel = True
                mobjOrderEntry.OrderType = 0
            Else
                mobjOrderEntry.OrderType = GetOrderTypeId(cboBookType.Text.Trim)
            End If

            mobjOrderEntry.UserRemarks = txtUserRemarks.Text
            mobjOrderEntry.ParticipantCode = txtParticipantCode.Text
        End If

    End Sub
#End Region
#End Region
End Class
End Namespace
