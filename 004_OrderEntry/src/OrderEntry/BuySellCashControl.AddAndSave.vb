' Drives the cash buy/sell order entry control, from preparing a fresh order through validation,
' confirmation and final insertion. AddOrder and AddArbitrageOrder build a new CashOrderEntry from
' the caller's CashOrderInfo, reset the fields and enable them; the Load handler wires key
' handlers and builds the mobjControls index that ValidateOrder and SaveOrder use to focus the
' field behind an error. SaveOrder copies the fields into mobjOrderEntry and saves it, then acts
' on the entry's OrderEntryState: GET_ORDER locks the fields and shows the confirm label, and
' INSERT_ORDER hides the control and hands focus elsewhere. mobjOrderEntry, mlbnOrderEntered and
' mobjControls are shared across these methods, so AddOrder or AddArbitrageOrder must run before
' any save or validate call.
Namespace OrderEntry
    Partial Public Class BuySellCashControl
        Inherits BuySellControlBase
        Implements IBuySellControl

#Region "Methods"

        'Private Methods
        Private Sub ClearControls()

            ' The flag is lowered while every field is blanked and raised again at the end, so any
            ' handler that checks it can tell this programmatic reset from user edits.
            mblnLoadingComplete = False

            cboExchange.Text = ""
            txtSymbol.Text = ""
            txtSeries.Text = ""
            txtVolume.Text = ""
            txtPrice.Text = ""
            chkProClient.Checked = False
            cboOrderRetentionStatus.Text = ""
            cboInstitutionalClient.Text = ""
            txtDisclosedVolume.Text = ""
            txtTriggerPrice.Text = ""
            txtParticipantCode.Text = ""
            chkDelivery.Checked = False
            btnSaveOrder.Text = ""
            chkImmediateOrCancel.Checked = False


            mblnLoadingComplete = True


        End Sub

        ''' <summary>
        ''' Used to put a cash Add Order 
        ''' </summary>
        Public Function AddOrder(ByVal pobjCashOrderInfo As CashOrderInfo, ByRef pstrErrorMessage As String, Optional ByVal pblnPrcNQty As Boolean = False) As Boolean
            '*****************************************************************************************************************
            '1. Purpose                         :  It will create Add/Modify/Query Orders 
            '2. Parameter(s)                    :  Cash Order Info
            '3. Return Value                    :  True/False
            '4. Required Files/DLL(s)/Libs     :  None                
            '*****************************************************************************************************************

            mintOrderPuncedCount = 0
            Try
                ' With a Nothing order info the function skips the whole body and returns the
                ' default False without setting pstrErrorMessage.
                If Not pobjCashOrderInfo Is Nothing Then

                    'This check should be done here because we kept common layout of cash and derivative
                    If gstrAccountPrefix.Trim.Length > 0 Then
                        ' The account prefix display is only ever switched on here, never off,
                        ' when the global prefix is non-blank.
                        ctlBackOfficeId.ShowAccountPrefix = True
                    End If

                    lblConfirm.Visible = False

                    ' The caller's CashOrderInfo is changed in place to AddMode before it is
                    ' wrapped, so the caller sees the new mode too.
                    pobjCashOrderInfo.Mode = CashOrderInfo.Modes.AddMode
                    ' When pblnPrcNQty is True the existing field values are kept, and the same
                    ' flag is passed on to PopulateControls.
                    If (Not pblnPrcNQty) Then
                        ClearControls()
                    End If

                    ' Resetting this flag re-arms SaveOrder, which does nothing at all while it is
                    ' True.
                    mlbnOrderEntered = False
                    mobjOrderEntry = New CashOrderEntry(pobjCashOrderInfo)
                    ' Removing before adding leaves exactly one OrderSentToServer subscription on
                    ' the new entry object.
                    RemoveHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
                    AddHandler mobjOrderEntry.OrderSent, AddressOf OrderSentToServer
                    ' The business logic is attached before PopulateControls runs further down.
                    mobjOrderEntry.BusinessLogic = mobjBusinessLogic

                    ' CONTROL_ON_ORDER_ENTRY is reached through the type name, so this copies the
                    ' control's setting into a value shared by every CashOrderEntry.
                    CashOrderEntry.CONTROL_ON_ORDER_ENTRY = Me.CONTROL_ON_ORDER_ENTRY

                    ' In add mode the fields are enabled before they are populated;
                    ' AddArbitrageOrder uses the opposite order.
                    EnableDisableControls(True)

                    PopulateControls(True, pblnPrcNQty)

                    Return True
                End If
            Catch objException As Exception
                ' Any exception is turned into the out message plus a False result rather than
                ' propagating to the caller.
                pstrErrorMessage = objException.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Prepares an arbitrage order like AddOrder, but it always clears the fields, attaches no
        ''' OrderSent handler, leaves the account prefix display alone, and populates before
        ''' enabling.
        ''' </summary>
        Public Function AddArbitrageOrder(ByVal pobjCashOrderInfo As CashOrderInfo, ByRef pstrErrorMessage As String) As Boolean

            Try
                If Not pobjCashOrderInfo Is Nothing Then

                    lblConfirm.Visible = False

                    pobjCashOrderInfo.Mode = CashOrderInfo.Modes.ArbitrageMode
                    ClearControls()
                    mlbnOrderEntered = False
                    mobjOrderEntry = New CashOrderEntry(pobjCashOrderInfo)
                    mobjOrderEntry.BusinessLogic = mobjBusinessLogic

                    CashOrderEntry.CONTROL_ON_ORDER_ENTRY = Me.CONTROL_ON_ORDER_ENTRY

                    PopulateControls(True, False)
                    EnableDisableControls(True)
                    Return True

                End If
            Catch objException As Exception
                pstrErrorMessage = objException.Message
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Locks only exchange, symbol and series, the fields that pick the scrip, leaving price
        ''' and quantity editable.
        ''' </summary>
        Private Sub DisabledScripChangingControls()
            Me.cboExchange.Enabled = False
            Me.txtSymbol.Enabled = False
            Me.txtSeries.Enabled = False
        End Sub

        ''' <summary>
        ''' Runs once when the control loads: it reads configuration, fills lists, wires handlers
        ''' and builds the error-focus map before marking loading complete.
        ''' </summary>
        Private Sub BuySellCashControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            mblnLoadingComplete = False
            Dim objAppReader As New System.Configuration.AppSettingsReader
            ' AppSettingsReader.GetValue throws when the ISSOR key is absent or cannot be
            ' converted to Boolean, so the setting must exist in configuration.
            gblnIsSOROrder = objAppReader.GetValue("ISSOR", GetType(System.Boolean))
            ' The SOR box always starts unchecked; its state is later passed to every SaveOrder
            ' call on the entry object.
            chkIsSOR.Checked = False
            If gblnIsSOROrder = True Then
                pnlISSOR.Visible = True
            Else
                pnlISSOR.Visible = False
            End If


            FillEOD(cboOrderRetentionStatus)
            txtSeries.CharacterCasing = CharacterCasing.Upper

            'Assign keycontrol enter & leave event handlers
            AddHandler Me.txtVolume.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress
            AddHandler Me.txtDisclosedVolume.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress
            AddHandler Me.txtTriggerPrice.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress
            AddHandler txtPrice.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress
            ' Price edits drive the trigger price label and enablement through
            ' HandlePriceChangeForProtectionPrice.
            AddHandler txtPrice.TextChanged, AddressOf HandlePriceChangeForProtectionPrice

            ' Attaches ControlKeyDown to every control, including nested ones, through the
            ' recursive SetKeyDownControl.
            Me.SetKeyDownControl(Me.Controls)

            ' Must run before ValidateOrder or SaveOrder can focus an offending field, because
            ' both index mobjControls with the returned error number.
            MapControlToProperties()

            ctlBackOfficeId.IS_INOrderEntryPanel = True

            ' The timer held in mobjLastOrderTimeStamp starts when the control loads.
            mobjLastOrderTimeStamp.Start()

            mblnLoadingComplete = True

        End Sub

        ''' <summary>
        ''' Optionally refills the back office id from the previous order, then moves focus to the
        ''' field named by gstrSetFocusOnControl.
        ''' </summary>
        Public Sub setFocusOnControl()

            ' The retain-client handling is skipped entirely when IVRS is configured.
            If Not gblnIVRS_Configured Then
                chkRetainClient.Visible = RETAIN_CLIENT
                ' Because AndAlso short-circuits, mobjOrderEntry is read only when a previous id
                ' is stored, but in that case AddOrder or AddArbitrageOrder must already have
                ' created it.
                If RETAIN_CLIENT AndAlso BACKOFFICE_ID_OF_PREVIOUS_ORDER.Trim.Length > 0 AndAlso mobjOrderEntry.Mode <> CashOrderInfo.Modes.QueryMode Then

                    ' With an account prefix configured the prefix is filled in instead of the
                    ' previous id, and the retain box is not ticked.
                    If gstrAccountPrefix.Length > 0 Then
                        ctlBackOfficeId.SetTxtBackOfficeId = gstrAccountPrefix
                    Else
                        chkRetainClient.Checked = True
                        ctlBackOfficeId.SetTxtBackOfficeId = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                        SetParticipantCodeOnBackOfficeIDChanged()
                    End If

                End If
            End If

            ' The match ignores case and surrounding spaces; any value other than Quantity, Price
            ' or LoginId leaves focus where it is.
            If (gstrSetFocusOnControl.Trim.ToUpper = "Quantity".Trim.ToUpper) Then
                txtVolume.Focus()
            ElseIf (gstrSetFocusOnControl.Trim.ToUpper = "Price".Trim.ToUpper) Then
                txtPrice.Focus()
            ElseIf (gstrSetFocusOnControl.Trim.ToUpper = "LoginId".Trim.ToUpper) Then
                ctlBackOfficeId.Focus()
            End If

        End Sub

        ''' <summary>
        ''' For BSE only, a zero, blank or "/" price turns the trigger field into a protection
        ''' percentage; for example "0.00" shows "Prot %" and enables the field, while "101.5" shows
        ''' "Trg Prc", clears the field and disables it.
        ''' </summary>
        Private Sub HandlePriceChangeForProtectionPrice(ByVal sender As System.Object, ByVal e As System.EventArgs)


            If gobjUtilityEMS.GetExchangeId(Me.cboExchange.Text) = Constants.General.EX_BSE_VALUE Then

                ''Change On Booktype sl sltp add for trigger NA
                If cboBookType.Text = Constants.General.ORDER_TYPE_SL Then
                    ' For a stop-loss book type the label and trigger field are left untouched.
                    Exit Sub

                ElseIf txtPrice.Text = "0.00" OrElse txtPrice.Text = "0" OrElse txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" Then

                    lblTriggerPrice.Text = "Prot %"
                    ' In query mode the protection field is relabelled but its enabled state is
                    ' not changed.
                    If mobjOrderEntry.Mode <> CashOrderInfo.Modes.QueryMode Then
                        txtTriggerPrice.Enabled = True
                    End If
                Else
                    lblTriggerPrice.Text = "Trg Prc"
                    txtTriggerPrice.Text = ""
                    txtTriggerPrice.Enabled = False
                End If
            Else
                ' For other exchanges only the label is reset; the trigger field's text and
                ' enabled state stay as they were.
                lblTriggerPrice.Text = "Trg Prc"
            End If
        End Sub


        ''' <summary>
        ''' Enables or disables every order field together and switches which save button is shown.
        ''' </summary>
        Private Sub EnableDisableControls(ByVal pblnEnable As Boolean)
            Me.cboExchange.Enabled = pblnEnable
            Me.txtSymbol.Enabled = pblnEnable
            Me.txtSeries.Enabled = pblnEnable
            Me.txtVolume.Enabled = pblnEnable
            Me.txtPrice.Enabled = pblnEnable
            Me.chkProClient.Enabled = pblnEnable
            Me.cboOrderRetentionStatus.Enabled = pblnEnable
            Me.cboInstitutionalClient.Enabled = pblnEnable
            Me.txtDisclosedVolume.Enabled = pblnEnable
            Me.chkRetainClient.Enabled = pblnEnable
            Me.ctlBackOfficeId.Enabled = pblnEnable
            Me.CmbSegment.Enabled = pblnEnable
            If pblnEnable Then
                ' The back office control display is reset only when enabling.
                Me.ctlBackOfficeId.ResetControlDisplay = True
            End If

            Me.txtParticipantCode.Enabled = pblnEnable

            Me.chkDelivery.Enabled = pblnEnable

            ' The add-save button's visibility follows the flag, but the modify-save button is
            ' hidden only when enabling; disabling leaves its visibility unchanged.
            Me.btnSaveOrder.Visible = pblnEnable
            If pblnEnable = True Then
                Me.btnSaveModifiedOrder.Visible = Not pblnEnable
            End If

            Me.chkImmediateOrCancel.Enabled = pblnEnable
            Me.cboBookType.Enabled = pblnEnable
            Me.CmbSegment.Enabled = pblnEnable
        End Sub

        ''' <summary>
        ''' NSE hides the institutional and retention panels and shows participant code per
        ''' DefaultInstitutionalOrders; BSE shows both panels but leaves the participant code panel
        ''' as it was; any other exchange changes no panel.
        ''' </summary>
        Private Sub VisibleInvisiblePanel(ByVal pstrExchange As String)
            If mobjBusinessLogic.EMS.GetExchangeId(pstrExchange) = Constants.General.EX_NSE_VALUE Then
                pnlInstitutionalClient.Visible = False
                pnlOrderRetentionStatus.Visible = False
                pnlParticipantCode.Visible = DefaultInstitutionalOrders
                pnlProClient.Visible = DefaultProClient
                pnlProClient.Enabled = DefaultProClient

            ElseIf mobjBusinessLogic.EMS.GetExchangeId(pstrExchange) = Constants.General.EX_BSE_VALUE Then
                pnlInstitutionalClient.Visible = True
                pnlOrderRetentionStatus.Visible = True
                pnlProClient.Visible = DefaultProClient
                pnlProClient.Enabled = DefaultProClient

            End If
            chkRetainClient.Visible = RETAIN_CLIENT

        End Sub


        ''' <summary>
        ''' Used in query mode instead of EnableDisableControls, so only the modifiable fields
        ''' (volume, price, book type, disclosed volume, IOC) and the modify-save button are
        ''' toggled.
        ''' </summary>
        Private Sub EnableDisableEditableControls(ByVal pblnEnable As Boolean)
            Me.txtVolume.Enabled = pblnEnable
            Me.txtPrice.Enabled = pblnEnable
            Me.cboBookType.Enabled = pblnEnable

            Me.txtDisclosedVolume.Enabled = pblnEnable
            Me.chkImmediateOrCancel.Enabled = pblnEnable
            Me.btnSaveModifiedOrder.Enabled = pblnEnable

            ' The modify-save button's visibility, not just its enabled state, follows the flag.
            Me.btnSaveModifiedOrder.Visible = pblnEnable
        End Sub

        ''' <summary>
        ''' Each LastFieldBeforeValidate value is used as an index into mobjControls, so an error
        ''' number returned by validation or save maps straight to the control to focus; the array
        ''' must be large enough for the highest value.
        ''' </summary>
        Private Sub MapControlToProperties()

            mobjControls(CashOrderInfo.LastFieldBeforeValidate.ExchangeLastBeforeValidate) = cboExchange
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.SymbolLastBeforeValidate) = txtSymbol
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.VolumeLastBeforeValidate) = txtVolume
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.PriceLastBeforeValidate) = txtPrice
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.TriggerPriceLastBeforeValidate) = txtTriggerPrice
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.DisclosedVolumeLastBeforeValidate) = txtDisclosedVolume
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.BackOfficeIDLastBeforeValidate) = ctlBackOfficeId
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.ProClientLastBeforeValidate) = chkProClient
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.ParticipantCodeLastBeforeValidate) = txtParticipantCode
            mobjControls(CashOrderInfo.LastFieldBeforeValidate.InstitutionalClientLastBeforeValidate) = cboInstitutionalClient

            mobjControls(CashOrderInfo.LastFieldBeforeValidate.Booktype) = cboBookType

        End Sub

        ''' <summary>
        ''' Builds the client type list from the two default flags; for example, pro-client off with
        ''' institutional orders on loads the FillBANK list without OWN and preselects FII.
        ''' </summary>
        Private Sub SetInstitutionalOrderList()

            If DefaultProClient AndAlso DefaultInstitutionalOrders Then
                Call FillBANK(cboInstitutionalClient)
            ElseIf DefaultProClient AndAlso Not DefaultInstitutionalOrders Then
                cboInstitutionalClient.Items.Clear()
                cboInstitutionalClient.Items.Add("")
                cboInstitutionalClient.Items.Add(Constants.General.CLIENT)
                cboInstitutionalClient.Items.Add(Constants.General.QFI)
                cboInstitutionalClient.Items.Add(Constants.General.OWN)
                cboInstitutionalClient.Text = Constants.General.CLIENT

            ElseIf Not DefaultProClient AndAlso DefaultInstitutionalOrders Then
                Call FillBANK(cboInstitutionalClient)
                cboInstitutionalClient.Items.Remove(Constants.General.OWN)
                cboInstitutionalClient.Text = Constants.General.FII
            ElseIf Not DefaultProClient AndAlso Not DefaultInstitutionalOrders Then
                cboInstitutionalClient.Items.Clear()
                cboInstitutionalClient.Items.Add("")
                cboInstitutionalClient.Items.Add(Constants.General.CLIENT)
                cboInstitutionalClient.Items.Add(Constants.General.QFI)
                cboInstitutionalClient.Text = Constants.General.CLIENT
            End If


            'Zero client selection for PBB order.
            If cboInstitutionalClient.SelectedIndex = -1 Then
                ' When the text set above matched no item, the selection falls back to CLIENT,
                ' provided the list has entries.
                If cboInstitutionalClient.Items.Count > 0 Then
                    cboInstitutionalClient.Text = Constants.General.CLIENT
                End If
            End If


        End Sub

        ''' <summary>
        ''' Copies the fields into mobjOrderEntry, validates without saving, and reports and focuses
        ''' any error; the result comes from the entry object whether or not a message was shown.
        ''' </summary>
        Public Function ValidateOrder() As Boolean Implements IBuySellControl.ValidateOrder
            Dim strErrorMessage As String = ""
            Dim intErrorControl As Integer = 0
            Dim blnRetValue As Boolean
            SetValuesFromControl()
            blnRetValue = mobjOrderEntry.ValidateOrder(strErrorMessage, intErrorControl, False)
            If Not strErrorMessage Is Nothing AndAlso strErrorMessage.Length > 0 Then
                ' Error number 0 means the message is informational; a positive number is also an
                ' index into mobjControls.
                If intErrorControl = 0 Then
                    'An MCv2.Information message.
                    CommonDialog.MyMessage.Show(strErrorMessage, gstrMyTitle, mstrTitle, CommonDialog.CustomDialogIcons.Information)
                Else
                    'An MCv2.Exclamation message.
                    CommonDialog.MyMessage.Show(strErrorMessage, gstrMyTitle, mstrTitle, CommonDialog.CustomDialogIcons.Exclamation)
                End If
            End If

            If intErrorControl > 0 Then
                If Not mobjControls Is Nothing AndAlso mobjControls.Length > 0 Then
                    If Not mobjControls(intErrorControl) Is Nothing Then
                        mobjControls(intErrorControl).Focus()
                    End If
                End If
            End If
            Return blnRetValue
        End Function

        ''' <summary>
        ''' A two-stage save: a call that leaves the entry in GET_ORDER locks the fields for
        ''' confirmation, and a later call that reaches INSERT_ORDER closes the entry; once
        ''' mlbnOrderEntered is set, further calls return False and do nothing.
        ''' </summary>
        Public Function SaveOrder() As Boolean Implements IBuySellControl.SaveOrder
            Dim blnMaxConfirmed As Boolean
            Dim blnRetValue As Boolean
            Dim intErrorControl As Integer
            Dim strKey As String
            Dim strErrorMessage As String = String.Empty
            intErrorControl = 0
            If Not mlbnOrderEntered Then


                'Find And Populate The Current Token Price 
                PopulateCurrentToken()
                strKey = CurrentKey
                SetValuesFromControl()


                ' The BSE group prompt appears only before the first save, when the option is on;
                ' answering No returns False before anything is saved.
                If gblnPromptIf_T_GroupScrip = True AndAlso (mobjOrderEntry.OrderEntryState = cComboOrderType.ENTER_ORDER) Then
                    If mobjBusinessLogic.EMS.GetExchangeId(mobjOrderEntry.Exchange) = Constants.General.EX_BSE_VALUE Then
                        If (mobjOrderEntry.SecurityInfo.BSEGroupName.Trim.ToUpper = "T" Or mobjOrderEntry.SecurityInfo.BSEGroupName.Trim.ToUpper = "TS" Or mobjOrderEntry.SecurityInfo.BSEGroupName.Trim.ToUpper = "Z") Then
                            If CommonDialog.MyMessage.Show("Do you want to place an Order in 'T','TS' OR 'Z' Group Scrip.", gstrMyTitle, "T,TS,Z Group Scrip.", CommonDialog.CustomDialogButtons.Yes_No, CommonDialog.CustomDialogIcons.Question) = CommonDialog.CustomDialogResults.No Then
                                Return False
                            End If
                        End If
                    End If
                End If

                ' The third argument is False on the first attempt; only the retry after the user
                ' accepts a MAX warning passes True.
                blnRetValue = mobjOrderEntry.SaveOrder(strErrorMessage, intErrorControl, False, False, chkIsSOR.Checked)
                ' Reaching INSERT_ORDER blocks further saves until AddOrder or AddArbitrageOrder
                ' clears the flag.
                If mobjOrderEntry.OrderEntryState = cComboOrderType.INSERT_ORDER Then
                    mlbnOrderEntered = True
                End If

                ' For error number 9 with a non-empty volume and a message containing MAX in any
                ' case, the user is asked whether to proceed; either answer sets blnMaxConfirmed,
                ' which suppresses the generic message box below.
                If (intErrorControl = 9) Then
                    If txtVolume.Text.Length > 0 Then ''IF BUG ID:6723.
                        If Not strErrorMessage Is Nothing AndAlso strErrorMessage.Length > 0 Then
                            If UCase(strErrorMessage).IndexOf("MAX") >= 0 Then
                                If CommonDialog.MyMessage.Show(strErrorMessage & vbCrLf & " Do you want to proceed ?", _
                                gstrMyTitle, mstrTitle, CommonDialog.CustomDialogButtons.Yes_No, CommonDialog.CustomDialogIcons.Exclamation) = CommonDialog.CustomDialogResults.Yes Then
                                    blnRetValue = mobjOrderEntry.SaveOrder(strErrorMessage, intErrorControl, True, False, chkIsSOR.Checked)
                                    blnMaxConfirmed = True
                                Else
                                    blnMaxConfirmed = True
                                End If
                            End If
                        End If
                    End If
                End If

                ' In add and arbitrage modes a ticked retain box stores the first back office id
                ' and keeps it; unticking clears it so the next order starts blank.
                If RETAIN_CLIENT Then
                    If mobjOrderEntry.Mode = CashOrderInfo.Modes.AddMode OrElse mobjOrderEntry.Mode = CashOrderInfo.Modes.ArbitrageMode Then
                        If chkRetainClient.Checked Then
                            If BACKOFFICE_ID_OF_PREVIOUS_ORDER = "" Then
                                BACKOFFICE_ID_OF_PREVIOUS_ORDER = mobjOrderEntry.BackOfficeId
                                SetParticipantCodeOnBackOfficeIDChanged()
                            End If
                        Else
                            BACKOFFICE_ID_OF_PREVIOUS_ORDER = ""
                        End If
                    End If
                End If
                ' The client type is recorded on every save attempt, whether or not it succeeded.
                CLIENT_TYPE_OF_PREVIOUS_ORDER = cboInstitutionalClient.Text


                ' A successful first stage for a non-bulk order locks the fields, optionally opens
                ' the details window, appends the confirm-key hint to the grandparent's caption,
                ' and focuses the confirm label.
                If blnRetValue AndAlso mobjOrderEntry.OrderEntryState = cComboOrderType.GET_ORDER AndAlso (mobjOrderEntry.UsedForBulkOrders = False) Then
                    If mobjOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then
                        EnableDisableEditableControls(False)
                    Else
                        EnableDisableControls(False)
                    End If

                    If gblnShowOrderDetails Then
                        ShowOrderDetails(mobjOrderEntry.Mode)
                    End If


                    If gblnCustomOrderEntryKeys AndAlso gstrOrderKey2 <> "" Then
                        Me.Parent.Parent.Text = Me.Parent.Parent.Text & " - Press " & gstrOrderKey2 & " To Confirm"
                    ElseIf gblnControlOnOrderEntry Then
                        Me.Parent.Parent.Text = Me.Parent.Parent.Text & " - Press Ctrl To Confirm"
                    End If

                    lblConfirm.Visible = True
                    lblConfirm.Focus()

                ElseIf blnRetValue = False AndAlso mobjOrderEntry.OrderEntryState = cComboOrderType.ENTER_ORDER Then
                    If mobjOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then
                        EnableDisableEditableControls(True)
                    Else
                        EnableDisableControls(True)
                    End If
                    lblConfirm.Visible = False
                End If


                ' The MAX prompt has already shown the message, so it is not repeated here.
                If Not blnMaxConfirmed AndAlso Not strErrorMessage Is Nothing AndAlso strErrorMessage.Length > 0 Then
                    If intErrorControl = 0 Then
                        'An MCv2.Information message.
                        CommonDialog.MyMessage.Show(strErrorMessage, gstrMyTitle, mstrTitle, CommonDialog.CustomDialogIcons.Information)
                    Else
                        'An MCv2.Exclamation message.
                        CommonDialog.MyMessage.Show(strErrorMessage, gstrMyTitle, mstrTitle, CommonDialog.CustomDialogIcons.Exclamation)
                    End If
                End If

                If intErrorControl > 0 Then
                    If Not mobjControls Is Nothing AndAlso mobjControls.Length > 0 Then
                        If Not mobjControls(intErrorControl) Is Nothing Then
                            mobjControls(intErrorControl).Focus()
                        End If
                    End If
                End If

                ' For bulk orders the values are handed out through ReturnOrderValues and the
                ' control hides itself, returning False even though the save succeeded.
                If mobjOrderEntry.UsedForBulkOrders AndAlso mobjOrderEntry.OrderEntryState = cComboOrderType.GET_ORDER Then
                    RaiseEvent ReturnOrderValues(mobjOrderEntry.GetValues)
                    Me.Hide()
                    Return False
                ElseIf mobjOrderEntry.OrderEntryState = cComboOrderType.INSERT_ORDER Then


                    ' On insertion the control, its parent and any open details window are closed.
                    Me.Hide()
                    ' Close order detail 
                    If gblnShowOrderDetails Then
                        If Not mobjOrderDetails Is Nothing Then
                            mobjOrderDetails.Close()
                        End If
                    End If

                    If Not Me.Parent Is Nothing Then
                        Me.Parent.Visible = False
                    End If

                    ' Query mode returns focus to the order book; other modes focus the active
                    ' popup window if it is visible, otherwise the active MDI child.
                    If mobjOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then
                        RaiseEvent SetFocusToOrderBook()
                    Else
                        Dim objForm As System.Windows.Forms.Form

                        If Not gfrmPopupWinColl Is Nothing Then
                            ' The popup collection is looked up by gstrActivePopupWin and cast to
                            ' cmpForm.
                            objForm = CType(gfrmPopupWinColl(gstrActivePopupWin), GUI.cmpForm)
                            If Not objForm Is Nothing Then
                                If objForm.Visible Then
                                    Putfocus(objForm.Handle.ToInt64)
                                    ' Returns early so focus is not then moved to the MDI child.
                                    Return blnRetValue
                                End If
                            End If
                        End If


                        Putfocus(gfrmMDIMain.ActiveMdiChild.Handle.ToInt64)

                    End If
                End If

            End If
            Return blnRetValue
        End Function

        ''' <summary>
        ''' Fills the parallel name and value arrays, then opens the details window; in add mode
        ''' nothing is highlighted, otherwise the fields that differ from mobjOldOrderEntry are
        ''' passed in.
        ''' </summary>
        Private Sub ShowOrderDetails(ByVal pintAddOrder As Integer)

            SetOrderDetailNamesForDisplay()
            SetOrderDetailValuesForDisplay(mobjOrderEntry)
            Dim aintChangedFields() As Integer
            If pintAddOrder = CashOrderInfo.Modes.AddMode Then
                mobjOrderDetails = New frmOrderDetails(mobjParameterNames, mobjParameterValues, Nothing)
            Else
                aintChangedFields = CompareOrderDetailForChanges(mobjOldOrderEntry)
                mobjOrderDetails = New frmOrderDetails(mobjParameterNames, mobjParameterValues, aintChangedFields)
            End If

            mobjOrderDetails.MdiParent = Me.ParentForm
            ' The window is shown at a fixed position, and SetSize is called only after Show.
            mobjOrderDetails.Location = New System.Drawing.Point(300, 300)
            mobjOrderDetails.Show()
            mobjOrderDetails.SetSize()
        End Sub

        ''' <summary>
        ''' Values are stored at the same indices (0 to 13) as the names in
        ''' SetOrderDetailNamesForDisplay, and CompareOrderDetailForChanges reads them by those
        ''' indices.
        ''' </summary>
        Private Sub SetOrderDetailValuesForDisplay(ByVal pobjOrderEntry As CashOrderEntry)

            System.Array.Clear(mobjParameterValues, 0, (mobjParameterValues.Length) - 1)
            If Not pobjOrderEntry Is Nothing Then
                mobjParameterValues(0) = pobjOrderEntry.BuySellIndicator ' Buy Sell
                mobjParameterValues(1) = pobjOrderEntry.Exchange
                mobjParameterValues(2) = pobjOrderEntry.Symbol
                mobjParameterValues(3) = pobjOrderEntry.Series
                mobjParameterValues(4) = pobjOrderEntry.Volume ' Total Quantity
                mobjParameterValues(5) = pobjOrderEntry.DisclosedVolume ' Disclosed Quantity / Lot Size 
                mobjParameterValues(6) = pobjOrderEntry.Price ' Price
                mobjParameterValues(7) = pobjOrderEntry.TriggerPrice ' Trigger Price

                ' Slot 8 is taken from the back office control, not from the order entry object.
                mobjParameterValues(8) = ctlBackOfficeId.SubUserDetail

                mobjParameterValues(9) = pobjOrderEntry.OrderRetentionStatus ' Time
                mobjParameterValues(10) = pobjOrderEntry.BookType
                mobjParameterValues(11) = pobjOrderEntry.InstitutionalClient ' Client Type
                mobjParameterValues(12) = pobjOrderEntry.Delivery
                mobjParameterValues(13) = pobjOrderEntry.ImmediateOrCancel ' fill or kill
            End If
        End Sub

        Private Sub SetOrderDetailNamesForDisplay()
            mobjParameterNames(0) = "BuySellIndicator"
            mobjParameterNames(1) = "Exchange"
            mobjParameterNames(2) = "Symbol"
            mobjParameterNames(3) = "Series"
            mobjParameterNames(4) = "Volume"
            mobjParameterNames(5) = "DisclosedVolume"
            mobjParameterNames(6) = "Price"

            ' The trigger name slot is blanked when the trigger field is disabled, the same
            ' condition CompareOrderDetailForChanges uses to skip index 7.
            If txtTriggerPrice.Enabled Then
                mobjParameterNames(7) = "TriggerPrice"
            Else
                mobjParameterNames(7) = ""
            End If
            mobjParameterNames(8) = "BackOfficeId"
            mobjParameterNames(9) = "OrderRetentionStatus"
            mobjParameterNames(10) = "BookType"
            mobjParameterNames(11) = "Client Type"
            mobjParameterNames(12) = "Delivery"
            mobjParameterNames(13) = "ImmediateOrCancel"
        End Sub

        ''' <summary>
        ''' Returns the indices of the detail values that differ from the old order; for example, an
        ''' old volume of "100" against "150" with everything else equal gives {4}.
        ''' </summary>
        Private Function CompareOrderDetailForChanges(ByVal pobjOldOrderEntryObject As ChangedOrderDetails) As Integer()

            Dim objChangedParameter As New ArrayList


            If mobjParameterValues(4).Trim <> pobjOldOrderEntryObject.Volume.Trim Then
                objChangedParameter.Add(4)
            End If

            If mobjParameterValues(6).Trim <> pobjOldOrderEntryObject.Price.Trim Then
                objChangedParameter.Add(6)
            End If

            If mobjParameterValues(5).Trim <> pobjOldOrderEntryObject.DisclosedVolume.Trim Then
                objChangedParameter.Add(5)
            End If

            If mobjParameterValues(10).Trim <> pobjOldOrderEntryObject.OrderType.Trim Then
                objChangedParameter.Add(10)
            End If

            If txtTriggerPrice.Enabled Then

                If mobjParameterValues(7).Trim <> pobjOldOrderEntryObject.TriggerPrice.Trim Then
                    objChangedParameter.Add(7)
                End If
            End If

            ' Delivery is compared without trimming, unlike the other fields.
            If mobjParameterValues(12) <> pobjOldOrderEntryObject.Delivery Then
                objChangedParameter.Add(12)
            End If
            ' The ArrayList of boxed indices becomes an Integer array for frmOrderDetails.
            Return objChangedParameter.ToArray(GetType(System.Int32))

        End Function

        ''' <summary>
        ''' Once the order is awaiting confirmation (GET_ORDER), validation is skipped and True is
        ''' returned.
        ''' </summary>
        Public Function ValidateArbitrageOrder() As Boolean Implements IBuySellControl.ValidateArbitrageOrder

            If mobjOrderEntry.OrderEntryState = cComboOrderType.GET_ORDER Then
                Return True
            Else
                Return ValidateOrder()
            End If
        End Function

#End Region


        Private Sub btnSaveModifiedOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveModifiedOrder.Click
            '*****************************************************************************************************************
            '1. Purpose                         :  Save The Modified Saved Order.
            '2. Parameter(s)                    :  Events of the control.
            '*****************************************************************************************************************
            Me.SaveOrder()
        End Sub
        ''' <summary>
        ''' In arbitrage mode the save is raised to the container through SaveArbitrageOrder with
        ''' the Return key instead of being run here.
        ''' </summary>
        Private Sub btnSaveOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOrder.Click
            '*****************************************************************************************************************
            '1. Purpose                         :  Save The Order.
            '2. Parameter(s)                    :  Events of the control.
            '*****************************************************************************************************************

            If mobjOrderEntry.Mode = CashOrderInfo.Modes.ArbitrageMode Then
                RaiseEvent SaveArbitrageOrder(Keys.Return)
            Else
                Me.SaveOrder()
            End If

        End Sub


#Region "Control Event Handlers"

        ''' <summary>
        ''' Changing the exchange swaps the symbol choices to the BSE or NSE equity list (Nothing
        ''' for others), updates panel visibility, reapplies the book type rules and refreshes the
        ''' current token.
        ''' </summary>
        Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
            If Not Me.mobjBusinessLogic Is Nothing AndAlso Not Me.mobjBusinessLogic.EMS Is Nothing Then
                If mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                    Me.txtSymbol.Choices = SymbolEquityBse
                ElseIf mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text) = Constants.General.EX_NSE_VALUE Then
                    Me.txtSymbol.Choices = SymbolEquityNse
                Else
                    Me.txtSymbol.Choices = Nothing
                End If
                VisibleInvisiblePanel(cboExchange.SelectedItem.ToString())

                ' The book type handler is called directly with Nothing arguments to recompute the
                ' settings that depend on the exchange.
                cboBookType_SelectedIndexChanged(Nothing, Nothing)

                PopulateCurrentToken()
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Walks the control tree depth-first so nested containers' children also get
        ''' ControlKeyDown.
        ''' </summary>
        Private Sub SetKeyDownControl(ByRef pobjControls As System.Windows.Forms.Control.ControlCollection)
            For Each objControl As System.Windows.Forms.Control In pobjControls
                AddHandler objControl.KeyDown, AddressOf ControlKeyDown
                If objControl.Controls.Count > 0 Then
                    SetKeyDownControl(objControl.Controls)
                End If
            Next
        End Sub


    End Class

End Namespace
