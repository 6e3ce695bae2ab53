' Builds and reads the cash-segment buy/sell order form. PopulateControls fills the exchange,
' book-type and retention lists first, then SetValuesToControl copies the order entry object into
' the controls and layers defaults on top, chosen by order mode, exchange, user type and global
' settings. SetValuesFromControl copies the controls back into the same object, taking a different
' set of fields in each mode. setPriceNQty reuses an open form for a new price and quantity. All
' of these share mobjOrderEntry and mobjBusinessLogic, so an order object must be assigned through
' OrderInfo before PopulateControls runs.
Imports Constants.OrderWindow
Imports GUI.clsModifyColumn
Imports OrderEntry.clsBulkOrders
Imports RaiseEvents.cmdStrip
Imports Modification
Imports Constants
Imports Constants.General
Imports Constants.Order
Imports Constants.PriceField
Imports GUI
Imports System.Data.OleDb
Imports System.Math
Imports Constants.UserBean

Namespace OrderEntry
    Partial Public Class BuySellCashControl
        Inherits BuySellControlBase
        Implements IBuySellControl


#Region "Events"

#End Region

#Region "Variables Classwise Declarations"


#End Region


#Region "Properties Implementation"

        ''' <summary>
        ''' The key is rebuilt on every read and cached in mstrCurrentKey: token, exchange id of the
        ''' selected exchange text and the equity market value, joined by "^". For example, token
        ''' 2885 on exchange id 1 gives "2885^1^" followed by MKT_EQUITY_VALUE.
        ''' </summary>
        Public ReadOnly Property CurrentKey() As String Implements IBuySellControl.CurrentKey
            Get

                mstrCurrentKey = mintToken & "^" & gobjUtilityEMS.GetExchangeId(cboExchange.Text) & "^" & MKT_EQUITY_VALUE
                Return mstrCurrentKey

            End Get
        End Property

#End Region

#Region "Interface Implementations"

        ''' <summary>
        ''' SetRemainingControls runs before the price and volume boxes are filled, so every other
        ''' field is reset first. The global default price and quantity then override the incoming
        ''' values, so with defaults on the passed price and volume reach the order object but not
        ''' the text boxes.
        ''' </summary>
        Public Sub setPriceNQty(ByVal pobjOrderInfo As OrderInfo) Implements IBuySellControl.setPriceNQty

            mobjOrderEntry.Price = pobjOrderInfo.Price
            mobjOrderEntry.Volume = pobjOrderInfo.Volume
            mobjOrderEntry.BuySellIndicator = pobjOrderInfo.BuySellIndicator
            SetRemainingControls()

            If gblnUseDefaultPrice Then
                txtPrice.Text = glngDefaultPrice
            Else
                txtPrice.Text = mobjOrderEntry.Price
            End If

            If gblnUseDefaultQuantity Then
                txtVolume.Text = glngDefaultQuantity

            Else
                txtVolume.Text = mobjOrderEntry.Volume
            End If

            ' With no default disclosed quantity, the box stays blank from SetRemainingControls.
            If gblnUseDefaultDQ Then
                txtDisclosedVolume.Text = glngDefaultDisclosedQuantity
            End If

            Dim blnStatusBeforeClick As Boolean
            Dim dlnStatusAfterClick As Boolean


            ' When IVRS is configured, the back office ID and pro-client flag are left as they
            ' are.
            If gblnIVRS_Configured = False Then
                If Not RETAIN_CLIENT Then
                    If (gstrAccountPrefix.Trim.Length = 0) Then
                        ctlBackOfficeId.SetTxtBackOfficeId = ""
                    Else
                        ctlBackOfficeId.SetTxtBackOfficeId = gstrAccountPrefix
                    End If

                End If

                ' WinForms raises CheckedChanged only when the value actually changes. When the
                ' box already holds the target value, the handler is called by hand so its side
                ' effects run on both paths.
                If pnlProClient.Enabled AndAlso gblnDefaultSettingOfProClientIfApplicable Then
                    blnStatusBeforeClick = chkProClient.Checked

                    chkProClient.Checked = True

                    If blnStatusBeforeClick Then

                        chkProClient_CheckedChanged(Nothing, Nothing)

                    End If
                Else
                    ' This is True when the box is already unchecked, so setting False raises no
                    ' event and the handler is called directly.
                    dlnStatusAfterClick = Not chkProClient.Checked

                    chkProClient.Checked = False

                    If dlnStatusAfterClick Then
                        chkProClient_CheckedChanged(Nothing, Nothing)

                    End If
                End If
            End If

            ' Runs last so the colour reflects the BuySellIndicator copied above.
            SetBuySellIndicatorColor()

        End Sub

#End Region


#Region "Methods"

        ''' <summary>
        ''' Resets everything except price and volume to a fresh regular-lot order. Book type
        ''' becomes ORDER_TYPE_RL, IOC is cleared, retention becomes the global setting or EOTODY
        ''' when that is blank, and segment and delivery are cleared. Each combo is written only
        ''' when its text differs from the target.
        ''' </summary>
        Private Sub SetRemainingControls()
            txtDisclosedVolume.Text = ""
            txtTriggerPrice.Text = ""
            If cboBookType.Text <> ORDER_TYPE_RL Then
                cboBookType.Text = ORDER_TYPE_RL
            End If

            If chkImmediateOrCancel.Checked Then
                chkImmediateOrCancel.Checked = False
            End If

            If gstrOrdRetentionStatus.Trim.Length > 0 Then
                If cboOrderRetentionStatus.Text <> gstrOrdRetentionStatus Then
                    cboOrderRetentionStatus.Text = gstrOrdRetentionStatus
                End If
            Else
                If cboOrderRetentionStatus.Text <> EOTODY Then
                    cboOrderRetentionStatus.Text = EOTODY
                End If
            End If

            If cboInstitutionalClient.Text <> CLIENT Then
                cboInstitutionalClient.Text = CLIENT_TYPE_OF_PREVIOUS_ORDER
            End If

            ' Reset the value of the new segment
            If CmbSegment.Text <> "" Then
                CmbSegment.Text = ""
            End If

            chkDelivery.Checked = False

        End Sub

        ''' <summary>
        ''' A Nothing value falls back to the global BusinessLogic. The user id and the
        ''' institutional default are then read from its LoginDetails, and the instance is passed on
        ''' to an existing order entry so both use the same one.
        ''' </summary>
        Public Property BusinessLogic() As Utilities.BusinessLogic Implements IBuySellControl.BusinessLogic
            Get
                Return mobjBusinessLogic
            End Get
            Set(ByVal value As Utilities.BusinessLogic)
                If (value Is Nothing) Then
                    mobjBusinessLogic = gobjBusinessLogic
                Else
                    mobjBusinessLogic = value
                End If
                mlngUserId = mobjBusinessLogic.LoginDetails.UserId

                DefaultInstitutionalOrders = mobjBusinessLogic.LoginDetails.InstitutionalClient


                If Not mobjOrderEntry Is Nothing Then
                    mobjOrderEntry.BusinessLogic = mobjBusinessLogic
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the live CashOrderEntry. The setter replaces mobjOrderEntry with a
        ''' new CashOrderEntry built from the value, so PopulateControls must run afterwards to show
        ''' it.
        ''' </summary>
        Public Property OrderInfo() As CashOrderInfo
            Get
                Return mobjOrderEntry
            End Get
            Set(ByVal value As CashOrderInfo)
                mobjOrderEntry = New CashOrderEntry(value)
            End Set
        End Property


        ''' <summary>
        ''' Fills the exchange combo from EMS, then removes the NCDEX, NMCE, MCX and GBOT exchange
        ''' strings. Each is removed only if EMS added it. Without an EMS object the combo is left
        ''' untouched.
        ''' </summary>
        Private Sub PopulateExchange()
            If mobjBusinessLogic Is Nothing Then
                mobjBusinessLogic = gobjBusinessLogic
            End If
            If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing Then
                mobjBusinessLogic.EMS.FillExchangeCombo(cboExchange, False)
                If cboExchange.Items.Contains(gobjUtilityEMS.GetExchangeString(EX_NCDEX_VALUE)) Then  'This check adde because CDS should not be availiable for cash segment
                    cboExchange.Items.Remove(gobjUtilityEMS.GetExchangeString(EX_NCDEX_VALUE))
                End If

                If cboExchange.Items.Contains(gobjUtilityEMS.GetExchangeString(EX_NMCE_VALUE)) Then  'This check adde because NMC should not be availiable for cash segment
                    cboExchange.Items.Remove(gobjUtilityEMS.GetExchangeString(EX_NMCE_VALUE))
                End If

                If cboExchange.Items.Contains(gobjUtilityEMS.GetExchangeString(EX_MCX_VALUE)) Then  'This check adde because MCX should not be availiable for cash segment
                    cboExchange.Items.Remove(gobjUtilityEMS.GetExchangeString(EX_MCX_VALUE))
                End If

                If cboExchange.Items.Contains(gobjUtilityEMS.GetExchangeString(EX_GBOT_VALUE)) Then  'GBOT should not be availiable for cash segment
                    cboExchange.Items.Remove(gobjUtilityEMS.GetExchangeString(EX_GBOT_VALUE))
                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns True only when a security is found for the order's exchange, token and market.
        ''' It then copies the symbol from that security. With either LDB flag set, the lookup uses
        ''' the SQL script store; otherwise it uses the global script details. A missing security or
        ''' any exception returns False, leaving SecurityInfo as whatever was assigned.
        ''' </summary>
        Private Function PopulateOrderEntrObjWithStaticData() As Boolean
            Try
                ' get the static data of script
                Dim objScriptInfo As Utilities.Security
                If gblnLDBAll OrElse gblnLDBSelf Then
                    objScriptInfo = gobjUtilitySQLScript.GetScript(gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange), mobjOrderEntry.Token, gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market))
                Else
                    objScriptInfo = gobjBusinessLogic.ScriptDetails.GetScript(gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange), mobjOrderEntry.Token, gobjUtilityEMS.GetMarketId(mobjOrderEntry.Market))
                End If

                mobjOrderEntry.SecurityInfo = objScriptInfo
                If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                    mobjOrderEntry.Symbol = mobjOrderEntry.SecurityInfo.Symbol
                Else
                    Return False
                End If

            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Full mode fills the list controls before SetValuesToControl, because that method tests
        ''' SelectedIndex against those lists to choose fallbacks. Price-and-quantity mode only
        ''' rewrites the back office ID, and only under IVRS.
        ''' </summary>
        Private Sub PopulateControls(ByVal pblnAddOrderEntry As Boolean, Optional ByVal pbnUpdateOnlyPrcNQty As Boolean = False)
            If pbnUpdateOnlyPrcNQty = False Then
                PopulateExchange()
                FillBookType()
                FillEOD(cboOrderRetentionStatus)
                If Not mobjBusinessLogic Is Nothing Then
                    If Not mobjBusinessLogic.LoginDetails Is Nothing Then
                        ctlBackOfficeId.LoginDetails = mobjBusinessLogic.LoginDetails()
                    End If
                End If

                SetValuesToControl(pblnAddOrderEntry)
                ' A bulk order keeps its exchange fixed.
                If mobjOrderEntry.UsedForBulkOrders Then
                    cboExchange.Enabled = False
                End If
            Else
                If gblnIVRS_Configured Then

                    ctlBackOfficeId.SetTxtBackOfficeId = IVRS_UserLoginId

                End If

            End If

        End Sub

        ''' <summary>
        ''' Add and arbitrage modes take every field from the form, including exchange, symbol and
        ''' series. They also reset the remaining volume, admin id and batch flag. Query mode leaves
        ''' exchange, symbol and series as they were and fetches the security if it is missing.
        ''' Other modes copy only the segment value.
        ''' </summary>
        Private Sub SetValuesFromControl()
            If mobjOrderEntry.Mode = CashOrderInfo.Modes.AddMode OrElse mobjOrderEntry.Mode = CashOrderInfo.Modes.ArbitrageMode Then
                mobjOrderEntry.Exchange = cboExchange.Text
                mobjOrderEntry.Symbol = txtSymbol.Text.Trim()
                mobjOrderEntry.Series = txtSeries.Text.Trim()
                mobjOrderEntry.Volume = txtVolume.Text.Trim()
                mobjOrderEntry.DisclosedVolume = txtDisclosedVolume.Text.Trim()
                mobjOrderEntry.Price = txtPrice.Text.Trim()
                mobjOrderEntry.TriggerPrice = txtTriggerPrice.Text.Trim()
                ' When the box shows the sub-user detail text, the real ID comes from
                ' SubUserBackOfficeId; otherwise the typed text is the ID.
                If (ctlBackOfficeId.SubUserDetail = ctlBackOfficeId.MyTextData) Then
                    mobjOrderEntry.BackOfficeId = ctlBackOfficeId.SubUserBackOfficeId()
                Else
                    mobjOrderEntry.BackOfficeId = ctlBackOfficeId.MyTextData()
                End If
                mobjOrderEntry.ProClientIndicator = chkProClient.Checked
                mobjOrderEntry.OrderRetentionStatus = cboOrderRetentionStatus.Text
                mobjOrderEntry.InstitutionalClient = cboInstitutionalClient.Text
                mobjOrderEntry.ParticipantCode = txtParticipantCode.Text.Trim()
                mobjOrderEntry.Delivery = chkDelivery.Checked

                mobjOrderEntry.ActualApproverId = mlngUserId
                ' A new order starts with a blank remaining volume, and its remaining disclosed
                ' volume equals the disclosed volume entered.
                mobjOrderEntry.VolumeRemaining = ""
                mobjOrderEntry.DisclosedVolumeRemaining = txtDisclosedVolume.Text.Trim()
                mobjOrderEntry.AdminUsId = ""
                mobjOrderEntry.BatchOrder = False
                mobjOrderEntry.ImmediateOrCancel = chkImmediateOrCancel.Checked()
                ' OrderType and BookType both come from the same combo.
                mobjOrderEntry.OrderType = cboBookType.Text.Trim()
                mobjOrderEntry.BookType = cboBookType.Text.Trim()

            ElseIf mobjOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then
                mobjOrderEntry.Volume = txtVolume.Text.Trim()
                mobjOrderEntry.DisclosedVolume = txtDisclosedVolume.Text.Trim()
                mobjOrderEntry.Price = txtPrice.Text.Trim()
                mobjOrderEntry.TriggerPrice = txtTriggerPrice.Text.Trim()
                ' Query mode always reads the sub-user back office ID, without the text comparison
                ' used above.
                mobjOrderEntry.BackOfficeId = ctlBackOfficeId.SubUserBackOfficeId()
                mobjOrderEntry.ProClientIndicator = chkProClient.Checked
                mobjOrderEntry.OrderRetentionStatus = cboOrderRetentionStatus.Text
                mobjOrderEntry.InstitutionalClient = cboInstitutionalClient.Text
                mobjOrderEntry.ParticipantCode = txtParticipantCode.Text.Trim()
                mobjOrderEntry.Delivery = chkDelivery.Checked
                ' Unlike PopulateOrderEntrObjWithStaticData, this lookup goes by symbol and series
                ' rather than token.
                If mobjOrderEntry.SecurityInfo Is Nothing Then

                    Dim objScripInfo As Utilities.Security
                    If gblnLDBAll OrElse gblnLDBSelf Then
                        objScripInfo = gobjUtilitySQLScript.GetScript(mobjBusinessLogic.EMS.GetExchangeId(mobjOrderEntry.Exchange), mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market), mobjOrderEntry.Symbol, mobjOrderEntry.Series)
                    Else
                        objScripInfo = mobjBusinessLogic.ScriptDetails.GetScript(mobjBusinessLogic.EMS.GetExchangeId(mobjOrderEntry.Exchange), mobjBusinessLogic.EMS.GetMarketId(mobjOrderEntry.Market), mobjOrderEntry.Symbol, mobjOrderEntry.Series)
                    End If
                    mobjOrderEntry.SecurityInfo = objScripInfo
                End If


                mobjOrderEntry.ImmediateOrCancel = chkImmediateOrCancel.Checked()
                mobjOrderEntry.OrderType = cboBookType.Text.Trim()
                mobjOrderEntry.BookType = cboBookType.Text.Trim()
            End If

            ' Get the value for new segment in case of frmNewOrderEntry
            If CmbSegment.Visible = True Then
                ' The segment is captured only when its combo is shown; otherwise SegmentValue
                ' keeps its previous value.
                mobjOrderEntry.SegmentValue = CmbSegment.SelectedValue
            End If

        End Sub

        ''' <summary>
        ''' Copies the order object into the controls, then applies the rules that depend on them.
        ''' The order matters: exchange and book type are set before the trigger-price logic reads
        ''' them. The user-type delivery rules overwrite the order's Delivery value. Defaults for
        ''' non-query modes come last so they win over the order's stored values.
        ''' </summary>
        Private Sub SetValuesToControl(ByVal pblnAddOrderEntry As Boolean)
            txtSymbol.Text = mobjOrderEntry.Symbol
            txtSeries.Text = mobjOrderEntry.Series
            txtVolume.Text = mobjOrderEntry.Volume
            txtPrice.Text = mobjOrderEntry.Price

            cboExchange.Text = mobjOrderEntry.Exchange
            ' giving precadence to add mode orders and then set to default.
            If pblnAddOrderEntry Then
                ' In add mode the configured default exchange replaces the order's exchange, but
                ' only when it is always to be used and is non-empty.
                If ALWAYS_USE_DEFAULT_EXCHANGE AndAlso DEFAULT_EXCHANGE.Length > 0 Then
                    cboExchange.Text = DEFAULT_EXCHANGE
                End If
            End If
            chkProClient.Checked = mobjOrderEntry.ProClientIndicator
            cboOrderRetentionStatus.Text = mobjOrderEntry.OrderRetentionStatus
            ' EOTODY/EOSESS clash
            If cboOrderRetentionStatus.SelectedIndex = -1 AndAlso cboOrderRetentionStatus.Items.Count > 0 Then
                ' Stored retention text missing from a non-empty list on BSE falls back to EOSESS;
                ' on other exchanges the combo is left unmatched.
                If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing AndAlso mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = EX_BSE_VALUE Then
                    cboOrderRetentionStatus.Text = EOSESS
                End If
            End If

            txtDisclosedVolume.Text = mobjOrderEntry.DisclosedVolume
            ' Clears the back office ID before it is filled in below.
            ctlBackOfficeId.ResetText()
            ' Without IVRS, add mode uses the account prefix and other modes use the order's own
            ' ID. With RETAIN_CLIENT on, add and arbitrage modes instead take the previous order's
            ' non-blank ID and refresh the participant code from it. With IVRS, the IVRS login id
            ' is always used.
            If Not gblnIVRS_Configured Then


                If (mobjOrderEntry.Mode = CashOrderInfo.Modes.AddMode AndAlso gstrAccountPrefix.Trim.Length > 0) Then
                    ctlBackOfficeId.SetTxtBackOfficeId = gstrAccountPrefix
                Else
                    ctlBackOfficeId.SetTxtBackOfficeId = mobjOrderEntry.BackOfficeId
                End If


                If RETAIN_CLIENT Then
                    If mobjOrderEntry.Mode = CashOrderInfo.Modes.AddMode OrElse mobjOrderEntry.Mode = CashOrderInfo.Modes.ArbitrageMode Then
                        If BACKOFFICE_ID_OF_PREVIOUS_ORDER.Trim.Length > 0 Then
                            ctlBackOfficeId.SetTxtBackOfficeId = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                            SetParticipantCodeOnBackOfficeIDChanged()
                        End If
                        chkRetainClient.Checked = True

                    End If
                End If
            Else
                ctlBackOfficeId.SetTxtBackOfficeId = IVRS_UserLoginId

            End If

            txtParticipantCode.Text = mobjOrderEntry.ParticipantCode
            chkDelivery.Checked = mobjOrderEntry.Delivery
            SetBuySellIndicatorColor()

            If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.LoginDetails Is Nothing Then

                ' NRI users are locked to delivery. Other non-admin, non-employee users without
                ' sub-users get delivery on and locked unless speculative; speculative users get
                ' it off and editable.
                If mobjBusinessLogic.LoginDetails.UserType = UserBean.USER_TYPE_NRI Then
                    'case for NRI
                    chkDelivery.Checked = True
                    chkDelivery.Enabled = False

                ElseIf mobjBusinessLogic.LoginDetails.UserType <> UserBean.USER_TYPE_ADMINISTRATOR AndAlso _
                 mobjBusinessLogic.LoginDetails.UserType <> UserBean.USER_TYPE_EMPLOYEE AndAlso _
                  mobjBusinessLogic.LoginDetails.HasSubUsers = False Then
                    chkDelivery.Checked = Not SpeculativeUser
                    chkDelivery.Enabled = SpeculativeUser

                End If

            End If

            chkImmediateOrCancel.Checked = mobjOrderEntry.ImmediateOrCancel
            cboBookType.Text = mobjOrderEntry.BookType

            ' An unknown stored book type falls back to regular lot when the list has entries.
            If cboBookType.SelectedIndex = -1 Then
                If cboBookType.Items.Count > 0 Then
                    cboBookType.Text = ORDER_TYPE_RL
                End If
            End If

            ' Outside BSE, the trigger price is used only for non-RL book types. On BSE a blank or
            ' RL book type turns the field into a protection percentage when there is no price.
            If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) <> EX_BSE_VALUE Then
                If cboBookType.Text.Trim.Length = 0 OrElse cboBookType.Text = ORDER_TYPE_RL Then
                    txtTriggerPrice.Text = ""
                    txtTriggerPrice.Enabled = False
                Else
                    txtTriggerPrice.Text = mobjOrderEntry.TriggerPrice
                    txtTriggerPrice.Enabled = True
                End If


            Else

                ' Protection Percentage is entered only when Trigger Price is Blank

                If cboBookType.Text.Trim.Length = 0 OrElse cboBookType.Text = ORDER_TYPE_RL Then
                    txtTriggerPrice.Text = ""

                    ' For example, price "0.00" relabels the field "Prot %", enables it and may
                    ' fill the default percentage. Price "105.50" keeps "Trg Prc" and disables the
                    ' field.
                    If txtPrice.Text = "0" OrElse txtPrice.Text = "0.00" OrElse txtPrice.Text = "" OrElse txtPrice.Text.Trim = "/" Then

                        lblTriggerPrice.Text = "Prot %"
                        txtTriggerPrice.Enabled = True
                        If gblnUseDefaultProtectionPercentage Then
                            txtTriggerPrice.Text = glngDefaultProtectionPercentage

                        End If

                    Else
                        lblTriggerPrice.Text = "Trg Prc"
                        txtTriggerPrice.Enabled = False
                    End If
                Else

                    txtTriggerPrice.Text = mobjOrderEntry.TriggerPrice
                    txtTriggerPrice.Enabled = True

                    ' A BSE order in query mode cannot change its book type.
                    If mobjOrderEntry.Mode = CashOrderInfo.Modes.QueryMode AndAlso gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_BSE_VALUE Then
                        cboBookType.Enabled = False
                    End If

                End If
            End If

            If Me.ForeColor.Name <> Color.White.Name Then
                Me.ForeColor = Color.White
            End If
            ' The institutional list and segment combo are filled before query mode restores their
            ' saved values, since the selections need their items present.
            Call SetInstitutionalOrderList()
            '*****************************************************************************************
            ' Enable combo box for speculative user marking
            ' if user does not have Trading B segment
            Call FillSegmentValues()
            ' Query mode keeps the order's own values. Other modes apply the previous order's
            ' client type and the configured defaults.
            If mobjOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then
                txtVolume.Focus()
                CmbSegment.SelectedValue = mobjOrderEntry.SegmentValue

                cboInstitutionalClient.Text = mobjOrderEntry.InstitutionalClient
                If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = EX_BSE_VALUE Then
                    cboBookType.Enabled = False
                End If
            Else
                cboInstitutionalClient.Text = CLIENT_TYPE_OF_PREVIOUS_ORDER
                txtSymbol.Focus()
                If gblnUseDefaultDQ Then
                    txtDisclosedVolume.Text = glngDefaultDisclosedQuantity

                End If

                If gblnUseDefaultPrice Then
                    txtPrice.Text = glngDefaultPrice

                End If

                If gblnUseDefaultQuantity Then
                    txtVolume.Text = glngDefaultQuantity

                End If

                ' Runs after the default quantity, so the percentage applies to the quantity shown
                ' and replaces any fixed default disclosed quantity. For example, volume 250 at 15
                ' percent gives 37.5, rounded up to 38. A non-numeric or zero volume leaves the
                ' disclosed box unchanged.
                If gblnUseDefaultDQPercent Then
                    If IsNumeric(txtVolume.Text.Trim) AndAlso CLng(txtVolume.Text.Trim) > 0 Then
                        txtDisclosedVolume.Text = Math.Ceiling(CLng(txtVolume.Text.Trim) * (glngDQPercentage / 100))
                    End If
                End If
                ' The pro-client default needs the panel enabled and no IVRS.
                If Not gblnIVRS_Configured AndAlso pnlProClient.Enabled AndAlso gblnDefaultSettingOfProClientIfApplicable Then
                    chkProClient.Checked = True
                End If
                If gstrOrdRetentionStatus.Trim.Length > 0 Then
                    cboOrderRetentionStatus.Text = gstrOrdRetentionStatus

                End If

            End If
            '*****************************************************************************************

        End Sub

        ''' <summary>
        '''  Fills the segment combo (speculative or investing user)
        '''  from the global segment string, ex (9|Investing~1|Speculative)
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub FillSegmentValues()
            ' Each "~"-separated piece of SEGMENT_VALUES is "value|display". For example,
            ' "9|Investing~1|Speculative" yields two items, with values "9" and "1". Blank pieces
            ' are skipped. A piece without "|" throws inside the catch, so the combo is never
            ' bound and stays empty.
            Dim objHashSegment As Hashtable
            Dim objClsSegment As ClsSegment
            'Declaration 

            Dim arrDisplayItemArray As System.Collections.ArrayList
            Try
                If SEGMENT_VALUES.Trim <> "" Then
                    'Showing panel if string is not empty
                    pnlSegment.Visible = True
                    ' After data binding the item count is non-zero, so the list is parsed only on
                    ' the first call. Later calls only reselect the first entry.
                    If CmbSegment.Items.Count = 0 Then
                        CmbSegment.Items.Clear()
                        Dim strdata As String = SEGMENT_VALUES 'Getting Global variable to Local Variable
                        Dim arrstr() As String = strdata.Split(CChar("~")) 'spliting on ~ character to get individual segment value
                        'arrstr consists of values as follows -  9|Investing ,0|Investing , 1|Speculative
                        objHashSegment = New Hashtable
                        arrDisplayItemArray = New ArrayList
                        For Each strMydata As String In arrstr 'Looping arrstr to get each string containing value , display
                            If strMydata.Trim <> "" Then       'Checking data is not empty
                                objClsSegment = New ClsSegment

                                objClsSegment.mstrDisplay = strMydata.Split(CChar("|"))(1) 'Getting display value 
                                objClsSegment.ItemValue = strMydata.Split(CChar("|"))(0)    ' Getting Actual Value like 1 0 9 

                                arrDisplayItemArray.Add(objClsSegment)

                                objClsSegment = Nothing
                            End If
                        Next
                        ' Display and value members are set before DataSource so the binding uses
                        ' the ClsSegment fields.
                        CmbSegment.DisplayMember = "mstrDisplay"
                        CmbSegment.ValueMember = "ItemValue"
                        CmbSegment.DataSource = arrDisplayItemArray

                    End If
                    ' Each fill resets the selection to the first segment; query mode reapplies
                    ' the saved segment afterwards.
                    If CmbSegment.Items.Count > 0 Then
                        CmbSegment.SelectedIndex = 0
                    End If
                Else            'If there are no segment values the panel will be hidden
                    ' An empty segment string hides the panel, and SetValuesFromControl then skips
                    ' the segment value.
                    pnlSegment.Visible = False
                End If
            Catch ex As System.Exception
            End Try
        End Sub
        ''' <summary>
        ''' When the current call stack includes frmUserStocks, delivery is left alone. Otherwise
        ''' segment values 1 or 9 clear delivery and make it editable, and any other value forces
        ''' delivery on and locks it. The string SelectedValue is compared with numbers through VB's
        ''' loose conversion. Because FillSegmentValues runs after the user-type delivery rules, a
        ''' selection change it causes re-applies these rules to chkDelivery.
        ''' </summary>
        Private Sub CmbSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSegment.SelectedIndexChanged

            Dim stk As New StackTrace
            If stk.ToString.IndexOf("frmUserStocks") <> -1 Then
                'Doing nothing here
            Else
                If CmbSegment.SelectedValue = 1 OrElse CmbSegment.SelectedValue = 9 Then
                    chkDelivery.Checked = False
                    chkDelivery.Enabled = True
                Else
                    chkDelivery.Checked = True
                    chkDelivery.Enabled = False
                End If
            End If
            ' The trace is only needed for the frame check above.
            stk = Nothing

        End Sub

        '*************************************************************************************

#End Region

    End Class

End Namespace
