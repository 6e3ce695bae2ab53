' Event handlers for the trading-rights user control. They keep the exchange, market, segment and
' category combos in step and switch input between a symbol/series panel (equity) and a contract
' selector (derivatives, commodities, currency). They open a script search form and take back the
' first script it selects. They also switch the user/profile level, set up the control on load,
' handle cancel, and tie the Save and Cancel buttons to the parent form. Load must set
' mobjUtilityEMS and mobjUtilityScript before the combo handlers can run. mblnFillingOnEdit and
' mobjSearchedScriptSearchForm are shared across several handlers.
Imports Constants.General

Partial Public Class TradingRights
    Inherits GUI.cmpUserControl

#Region " Enums "

    ''' <summary>
    ''' Members number from zero, so User is 0 and Group is 3, and No_Of_Keys_To_Check takes the
    ''' value 4, the count of keys above it.
    ''' </summary>
    Enum ValidCombinationKeys
        User
        Exchange
        Segment
        Group
        No_Of_Keys_To_Check
    End Enum

#End Region

#Region "Variables"

#End Region

#Region "Controls"

#End Region

    ''' <summary>
    ''' Index 0 and an empty selection (-1) are ignored. Any segment text that matches neither
    ''' branch leaves every control as it was.
    ''' </summary>
    Private Sub cboTRGSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTRGSegment.SelectedIndexChanged
        If Me.cboTRGSegment.SelectedIndex > 0 Then
            ' The comparison is case-insensitive, because both sides are upper-cased before
            ' comparing.
            If Me.cboTRGSegment.Text.ToUpper = SGT_EQUITY.ToUpper Then
                ClearContract(Me.ctlContractSelector)
                Me.ctlContractSelector.Enabled = False
                Me.btnFindContract.Enabled = False
                Me.btnClearContract.Enabled = False
                Me.pnlSymbolSeries.Enabled = True
                Me.btnFindSymbol.Enabled = True
                Exit Sub
            ElseIf Me.cboTRGSegment.Text.ToUpper = SGT_FUTURES.ToUpper _
                    Or Me.cboTRGSegment.Text.ToUpper = SGT_OPTIONS.ToUpper _
                    Or Me.cboTRGSegment.Text.ToUpper = SGT_COMM_CASH.ToUpper _
                    Or Me.cboTRGSegment.Text.ToUpper = SGT_COMM_FUTURES.ToUpper _
                    Or Me.cboTRGSegment.Text.ToUpper = SGT_COMM_OPTIONS.ToUpper Then
                ' While mblnFillingOnEdit is set, the symbol loaded for the record being edited is
                ' kept. The series is always cleared.
                If Not mblnFillingOnEdit Then
                    Me.txtTRGSymbol.Text = ""
                End If
                Me.txtTRGSeries.Text = ""
                Me.pnlSymbolSeries.Enabled = False
                Me.btnFindSymbol.Enabled = False
                Me.ctlContractSelector.Enabled = True
                ' The exchange, market and segment are each resolved from the trimmed combo text.
                ' The selector then gets the exchange/market pair, the expiry dates for that
                ' exchange, and the instrument names for all three ids.
                Me.ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text.Trim))
                Me.ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), "")
                Me.ctlContractSelector.InstrumentNames = mobjUtilityScript.FetchInstrumentNames(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text.Trim), mobjUtilityEMS.GetSegmentId(Me.cboTRGSegment.Text.Trim))
                Me.btnFindContract.Enabled = True
                Me.btnClearContract.Enabled = True
            End If
        End If
    End Sub
    Private Sub btnFindContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindContract.Click
        Dim lintExchangeId As Integer
        Dim lintMarketId As Integer
        Try
            lintExchangeId = mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text)
            lintMarketId = mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text)
            ' A market id of 0 means the market text did not resolve. Both that case and the
            ' equity market are refused here, because equity goes through btnFindSymbol.
            If lintMarketId <> 0 AndAlso lintMarketId <> MKT_EQUITY_VALUE Then
                ScriptSearch(lintExchangeId, lintMarketId)
            Else
                CommonDialog.MyMessage.Show(" Please select proper exchange market combination .", "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.Information)
            End If
        Catch ex As Exception
            ' The cursor is reset in both Catch and Finally, so it returns to default whether or
            ' not the search throws.
            mobjGetControlParent.Cursor = Cursors.Default
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.Error)
        Finally
            mobjGetControlParent.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnFindSymbol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindSymbol.Click
        ' The equity market id is passed whatever the market combo shows, so ScriptSearch takes
        ' its symbol/series branch.
        ScriptSearch(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text), MKT_EQUITY_VALUE)
    End Sub

    ''' <summary>
    ''' Opens the script search, prefilled from the symbol/series boxes for equity or from the
    ''' contract selector otherwise. The string "ReceiveSelectedScript" names the callback that
    ''' later gets the selection.
    ''' </summary>
    Private Sub ScriptSearch(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        Try
            Dim lFrmScriptSearchFormName As Object
            If pintMarketId = MKT_EQUITY_VALUE Then
                lFrmScriptSearchFormName = mobjSearchedScriptSearchForm
                ShowScripSearchForm(mobjUtilityScript, pintExchangeId, pintMarketId, lFrmScriptSearchFormName, _
                                    Me, Me.mobjGetControlParent.MdiParent, "ReceiveSelectedScript", Me.txtTRGSymbol.Text, "", "", "", Me.txtTRGSeries.Text, True)
            Else
                lFrmScriptSearchFormName = mobjSearchedScriptSearchForm
                ShowScripSearchForm(mobjUtilityScript, pintExchangeId, pintMarketId, lFrmScriptSearchFormName, _
                                    Me, Me.mobjGetControlParent.MdiParent, "ReceiveSelectedScript", Me.ctlContractSelector.Symbol, _
                                    Me.ctlContractSelector.InstrumentName, Me.ctlContractSelector.OptionType, Me.ctlContractSelector.ExpiryDate, "", True)
            End If
            ' The form object is cast back and stored, so mobjSearchedScriptSearchForm holds the
            ' form that ReceiveSelectedScript later detaches from. If the object is not a
            ' frmSearchContracts, the cast throws and the Catch shows the message.
            mobjSearchedScriptSearchForm = CType(lFrmScriptSearchFormName, Search.frmSearchContracts)
        Catch ex As Exception
            If Me.mobjGetControlParent.Parent IsNot Nothing Then
                Me.mobjGetControlParent.Parent.Cursor = Cursors.Default
            End If
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.Error)
        Finally
            If Me.mobjGetControlParent.Parent IsNot Nothing Then
                Me.mobjGetControlParent.Parent.Cursor = Cursors.Default
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only the first script in the returned collection is used. An empty collection, or a null
    ''' argument or script, changes no field but still runs the Finally cleanup.
    ''' </summary>
    Private Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As Search.ISearchEventArgs)
        Try
            If Not e Is Nothing Then
                If Not e.Script Is Nothing Then
                    Dim lobjScripts As Utilities.ScriptCollection = e.Script
                    If lobjScripts.Count > 0 Then
                        Dim lobjScript As Utilities.IScript = lobjScripts.Item(0)
                        ' Market ids at or above MKT_DERIVATIVE_VALUE are read as Contract and
                        ' fill the contract selector. Lower ids are read as Security and fill the
                        ' symbol and series boxes.
                        If lobjScript.MarketId >= MKT_DERIVATIVE_VALUE Then
                            Dim lobjScriptContract As Utilities.Contract = DirectCast(lobjScript, Utilities.Contract)
                            Me.ctlContractSelector.SetExchangeMarket(lobjScriptContract.ExchangeId, lobjScriptContract.MarketId)
                            Me.ctlContractSelector.InstrumentName = lobjScriptContract.InstrumentName
                            Me.ctlContractSelector.Symbol = lobjScriptContract.Symbol
                            Me.ctlContractSelector.ExpiryDate = lobjScriptContract.DisplayExpiryDate
                            Me.ctlContractSelector.DisplayStrikePrice = lobjScriptContract.DisplayStrikePrice
                            Me.ctlContractSelector.OptionType = lobjScriptContract.OptionType
                        Else
                            Me.txtTRGSymbol.Text = lobjScript.Symbol
                            Me.txtTRGSeries.Text = DirectCast(lobjScript, Utilities.Security).Series
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Me.mobjGetControlParent.Cursor = Cursors.Default
            CommonDialog.MyMessage.Show(ex.Message, "", Me.Text, CommonDialog.CustomDialogIcons.Error)
        Finally
            ' sender is typed Object, so Hide is a late-bound call on the search form.
            If sender IsNot Nothing Then
                sender.Hide()
            End If
            If Not Me.mobjGetControlParent Is Nothing Then
                Me.mobjGetControlParent.Visible = True
            End If
            Me.mobjGetControlParent.Cursor = Cursors.Default
            ' The handler is removed after every selection, so each ScriptSearch call starts with
            ' only the handler that ShowScripSearchForm attaches for it.
            RemoveHandler mobjSearchedScriptSearchForm.SelectionFinished, AddressOf ReceiveSelectedScript
        End Try
    End Sub

    Private Sub btnClearContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearContract.Click
        ' CreateControl creates the selector and its child controls if they do not exist yet,
        ' before ClearContract works on them.
        Me.ctlContractSelector.CreateControl()
        ClearContract(Me.ctlContractSelector)
        ' The four contract text boxes are cleared along with the selector.
        Me.txtTRGInstrumentName.Text = ""
        Me.txtTRGExpiryDate.Text = ""
        Me.txtTRGStrikePrice.Text = ""
        Me.txtTRGOptionType.Text = ""
    End Sub

    ''' <summary>
    ''' Runs only at run time. The utility singletons are fetched first because InitializeEMS, and
    ''' every combo handler, reads them.
    ''' </summary>
    Private Sub TradingRights_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'These line should be remain first line in the laod event
        If Not IsInDesignerMode() Then


            mobjUtilityEMS = Utilities.UtilitiesHelper.UtilityEMS.GetInstance
            mobjUtilityConnParameters = Utilities.UtilitiesHelper.UtilityConnParameters.GetInstance
            mobjUtilityScript = Utilities.UtilitiesHelper.UtilityScript.GetInstance
            mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance
            ' InitializeEMS sits outside the Try, so an exception from it is not caught by this
            ' handler's message box.
            InitializeEMS()
            Try
                InitializeTradingRights()
                ' When the profile panel is hidden, the level is forced to the first "USER" entry
                ' and locked. If there is no "USER" entry, the selection stays as it was but the
                ' combo is still disabled.
                Me.pnlProfile.Visible = mblnProfileVisible
                If Not mblnProfileVisible Then
                    Dim lintIndex As Integer
                    For lintIndex = 0 To Me.cboUserLevel.Items.Count - 1
                        If Me.cboUserLevel.Items(lintIndex) = "USER" Then
                            Me.cboUserLevel.SelectedIndex = lintIndex
                            Exit For
                        End If
                    Next
                    Me.cboUserLevel.Enabled = False
                Else
                    Me.cboUserLevel.Enabled = True
                End If
            Catch ex As Exception
                CommonDialog.MyMessage.Show(ex.Message, "", Me.Text, CommonDialog.CustomDialogIcons.Error)

            End Try
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The fields are reset first. What happens next depends on how the control was opened.
        ResetControls(Me.Controls)
        If Not mobjCallingForm Is Nothing Then
            Me.mobjGetControlParent.Close()
            ' The calling form is shown again only when its immediate base type's full name equals
            ' TYPE_FORM.
            If mobjCallingForm.GetType.BaseType.FullName = TYPE_FORM Then
                mobjCallingForm.Visible = True
            End If
        Else
            If Not mobjListTradingRights Is Nothing Then
                ' With no calling form, the control is hidden through the list's ShowTradingRights
                ' flag instead.
                mobjListTradingRights.ShowTradingRights = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the user lookup (login id, back office id, find button) and the profile lookup on or
    ''' off together. cboUserLevel_SelectedIndexChanged then enables only one of them.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal pblnEnable As Boolean)
        Me.txtUSLOGINID.Enabled = pblnEnable
        Me.txtUSBackOfficeId.Enabled = pblnEnable
        Me.btnFindUser.Enabled = pblnEnable

        Me.txtUSProfileId.Enabled = pblnEnable
        Me.btnProfileSearch.Enabled = pblnEnable

        Me.cboUserLevel.Enabled = pblnEnable

        Me.lblLoginId.Enabled = pblnEnable
        Me.lblPFName.Enabled = pblnEnable
        Me.lblBackOfficeId.Enabled = pblnEnable
    End Sub

    ''' <summary>
    ''' The counterpart of getUserProfile. Level "1" selects USER and "2" selects PROFILE. The
    ''' string is compared to a number through implicit conversion, and any other value leaves the
    ''' text unchanged.
    ''' </summary>
    Private Shared Sub SetUserProfile(ByRef pcboLevel As GUI.cmpCombobox, ByVal pLevel As String)
        If pLevel = 1 Then
            pcboLevel.Text = "USER"
        ElseIf pLevel = 2 Then
            pcboLevel.Text = "PROFILE"
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo text back to the level code: USER gives "1", PROFILE gives "2", and any other
    ''' text gives an empty string.
    ''' </summary>
    Private Shared Function getUserProfile(ByRef pcboLevel As System.Windows.Forms.ComboBox) As String
        Dim lstrLevel As String = ""
        If pcboLevel.Text = "USER" Then
            lstrLevel = CStr(1)
        ElseIf pcboLevel.Text = "PROFILE" Then
            lstrLevel = CStr(2)
        End If
        Return lstrLevel
    End Function
    ''' <summary>
    ''' The list is rebuilt in a fixed order, with USER at index 0 and PROFILE at index 1.
    ''' </summary>
    Private Shared Sub FillUserProfileLevel(ByRef pcboLevel As GUI.cmpCombobox)
        pcboLevel.Items.Clear()
        pcboLevel.Items.Add("USER")
        pcboLevel.Items.Add("PROFILE")
    End Sub
    Private Sub InitializeEMS()
        ' Skipped when the EMS utility is missing, which leaves every combo empty.
        If (Not mobjUtilityEMS Is Nothing) Then
            mobjUtilityEMS.FillExchangeCombo(Me.cboTRGExchange, True)
            mobjUtilityEMS.FillSegmentCombo(Me.cboTRGSegment, True)
            mobjUtilityEMS.FillMarketCombo(Me.cboTRGMarket, True)
            Me.cboTRGCategory.Items.Clear()
            ' The blank first entry gives an unselected state. cboTRGCategory_SelectedIndexChanged
            ' treats it as "show all exchanges, markets and segments".
            Me.cboTRGCategory.Items.Add("") '' To make unselect case
            Me.cboTRGCategory.Items.Add(CTGRY_SECURITIES)
            Me.cboTRGCategory.Items.Add(CTGRY_COMMODITIES)
            Me.cboTRGCategory.SelectedIndex = 0
            Me.cboTRGCategory.Sorted = False
            ' Securities is offered only if BSE, NSE or the exchange id that EX_USE resolves to is
            ' valid. For example, with only MCX valid, Securities is removed and Commodities
            ' stays.
            If Not mobjUtilityEMS.IsValidExchange(EX_BSE_VALUE) AndAlso _
                 Not mobjUtilityEMS.IsValidExchange(EX_NSE_VALUE) AndAlso _
                 Not mobjUtilityEMS.IsValidExchange(mobjUtilityEMS.GetExchangeId(EX_USE)) Then
                Me.cboTRGCategory.Items.Remove(CTGRY_SECURITIES)
            End If
            If Not mobjUtilityEMS.IsValidExchange(EX_MCX_VALUE) AndAlso _
                 Not mobjUtilityEMS.IsValidExchange(EX_NMCE_VALUE) AndAlso _
                 Not mobjUtilityEMS.IsValidExchange(EX_NCDEX_VALUE) Then
                Me.cboTRGCategory.Items.Remove(CTGRY_COMMODITIES)
            End If
            ' Order types are filled after the exchange, market and segment combos, which are
            ' passed in.
            FillOrderType(Me.cboTRGExchange, Me.cboTRGMarket, Me.cboTRGSegment, Me.lbxTRGOrderType)
            Utilities.UtilityKeyEvents.MapSpecialKeyPressEvent(Me.Controls)
            FillUserProfileLevel(Me.cboUserLevel)
        End If
    End Sub

    Private Sub cboUserLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserLevel.SelectedIndexChanged
        ' Acts only when the control was opened from a calling form and mlngId is 0. The ids below
        ' are cleared only on a real change of level.
        If Not mobjCallingForm Is Nothing And mlngId = 0 Then
            ' Selecting the same level again would wipe the typed ids, so that case returns early.
            If mintPreviousIndex = Me.cboUserLevel.SelectedIndex Then
                Exit Sub
            End If
            EnableDisableControls(True)
            Me.txtUSLOGINID.Text = ""
            Me.txtUSBackOfficeId.Text = ""
            Me.txtUSProfileId.Text = ""
            If Me.cboUserLevel.Text = "USER" Then
                ''Message = User Selected, Enable Controls for USER
                Me.txtUSLOGINID.Enabled = True
                Me.txtUSBackOfficeId.Enabled = True
                Me.lblBackOfficeId.Enabled = True
                Me.lblLoginId.Enabled = True
                Me.btnFindUser.Enabled = True
                Me.txtUSProfileId.Enabled = False
                Me.btnProfileSearch.Enabled = False
                Me.lblPFName.Enabled = False
            ElseIf Me.cboUserLevel.Text = "PROFILE" Then
                ''Message =   Enable Controls for PROFILE
                Me.txtUSProfileId.Enabled = True
                Me.btnProfileSearch.Enabled = True
                Me.lblPFName.Enabled = True
                Me.txtUSLOGINID.Enabled = False
                Me.txtUSBackOfficeId.Enabled = False
                Me.lblBackOfficeId.Enabled = False
                Me.lblLoginId.Enabled = False
                Me.btnFindUser.Enabled = False
            End If
        End If
        ' Updated on every call, including when the outer condition fails, so the next comparison
        ' always uses the latest index.
        mintPreviousIndex = Me.cboUserLevel.SelectedIndex
    End Sub


    ''' <summary>
    ''' Called when the control is placed on or moved to a form. It sets or unsets btnSave and
    ''' btnCancel as that form's accept and cancel buttons, following mblnUseAcceptButton and
    ''' mblnUseCancelButton.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Not Me.ParentForm Is Nothing Then
            ' A button already set by the form is never replaced. This control's own button is
            ' unset only when the flag is off, and it is recognised by comparing window handles.
            If Me.ParentForm.AcceptButton Is Nothing Then
                If Me.mblnUseAcceptButton Then
                    Me.ParentForm.AcceptButton = CType(Me.btnSave, System.Windows.Forms.IButtonControl)
                End If
            Else
                If DirectCast(Me.ParentForm.AcceptButton, Button).Handle.ToInt32 = Me.btnSave.Handle.ToInt32 Then
                    If Me.mblnUseAcceptButton = False Then
                        Me.ParentForm.AcceptButton = Nothing
                    End If
                End If
            End If
            If Me.ParentForm.CancelButton Is Nothing Then
                If Me.mblnUseCancelButton Then
                    Me.ParentForm.CancelButton = CType(Me.btnCancel, System.Windows.Forms.IButtonControl)
                End If
            Else
                If DirectCast(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = Me.btnCancel.Handle.ToInt32 Then
                    If Me.mblnUseCancelButton = False Then
                        Me.ParentForm.CancelButton = Nothing
                    End If
                End If
            End If
        End If
        ' The base method runs last, so ParentChanged is raised after the buttons are wired.
        MyBase.OnParentChanged(e)
    End Sub


    Private Sub chkSelectALL_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectALL.CheckStateChanged
        Dim lcntrObj As Control

        ' Only direct children of the permissions group whose exact type name equals
        ' TYPE_CHECK_BOX are changed. Nested or derived check boxes are skipped.
        For Each lcntrObj In grpTRGPermissions.Controls
            If lcntrObj.GetType.ToString = TYPE_CHECK_BOX Then
                CType(lcntrObj, CheckBox).Checked = Me.chkSelectALL.Checked
            End If
        Next
    End Sub

    Private Sub cboTRGExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTRGExchange.SelectedIndexChanged

        ' The selector gets the market id read before OnExchangesChanged updates the combos. The
        ' expiry dates are fetched afterwards for the exchange now shown.
        Me.ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text.Trim))
        mobjUtilityEMS.OnExchangesChanged(Me.cboTRGExchange, Me.cboTRGMarket, Me.cboTRGSegment, True, Me.cboTRGCategory)
        Me.ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), "")

    End Sub
    Private Sub cboTRGCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTRGCategory.SelectedIndexChanged
        ' A blank category refills all three combos with their full lists instead of filtering
        ' them by category.
        If Me.cboTRGCategory.Text <> "" Then
            mobjUtilityEMS.OnCategoryChanged(Me.cboTRGCategory, Me.cboTRGExchange, Me.cboTRGMarket, Me.cboTRGSegment)
        Else
            mobjUtilityEMS.FillExchangeCombo(Me.cboTRGExchange, True)
            mobjUtilityEMS.FillMarketCombo(Me.cboTRGMarket, True)
            mobjUtilityEMS.FillSegmentCombo(Me.cboTRGSegment, True)
        End If
    End Sub

    Private Sub cboTRGMarket_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTRGMarket.SelectedIndexChanged
        mobjUtilityEMS.OnMarketChanged(Me.cboTRGExchange, Me.cboTRGMarket, Me.cboTRGSegment, True, Me.cboTRGCategory)

        ' The equity market turns on the symbol/series panel and turns off the contract selector,
        ' the same as the equity segment does.
        If mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text) = MKT_EQUITY_VALUE Then
            ClearContract(Me.ctlContractSelector)
            Me.ctlContractSelector.Enabled = False
            Me.btnFindContract.Enabled = False
            Me.btnClearContract.Enabled = False
            Me.pnlSymbolSeries.Enabled = True
            Me.btnFindSymbol.Enabled = True
        Else
            If mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text) = MKT_DERIVATIVE_VALUE Or
               mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text) = MKT_COMMODITIES_VALUE Or
               mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text) = MKT_CURRENCY_VALUE Then
                ' The same rule as in the segment handler applies here. The symbol is kept while
                ' filling on edit, and the series is always cleared.
                If Not mblnFillingOnEdit Then
                    Me.txtTRGSymbol.Text = ""
                End If
                Me.txtTRGSeries.Text = ""
                Me.btnFindContract.Enabled = True
                Me.btnClearContract.Enabled = True
                Me.ctlContractSelector.Enabled = True
                Me.pnlSymbolSeries.Enabled = False
                Me.btnFindSymbol.Enabled = False
                Me.ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text.Trim))
                Me.ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text.Trim), "")
            ElseIf mobjUtilityEMS.GetMarketId(Me.cboTRGMarket.Text) = 0 Then
                ' The exchange id is used as a Boolean, so any non-zero id disables both input
                ' paths. With no exchange and no market, the controls stay as they were.
                If mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange.Text) Then
                    ClearContract(Me.ctlContractSelector)
                    Me.ctlContractSelector.Enabled = False
                    Me.btnFindContract.Enabled = False
                    Me.btnClearContract.Enabled = False
                    Me.pnlSymbolSeries.Enabled = False
                    Me.btnFindSymbol.Enabled = False
                End If
            End If
        End If

    End Sub

#Region " Clean Resource Function "
    ''' <summary>
    ''' removes the handlers pointing to the calling form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        ' Detaches the user and profile search callbacks so those forms no longer call into this
        ' control. The script search callback is removed in ReceiveSelectedScript.
        If Not mobjFrmUserSearch Is Nothing Then
            RemoveHandler mobjFrmUserSearch.SelectionFinished, AddressOf Me.ReceiveSelectedUser
        End If
        If Not mobjFrmProfileSearch Is Nothing Then
            RemoveHandler mobjFrmProfileSearch.SelectionFinished, AddressOf Me.ReceiveSelectedProfile
        End If
    End Sub
#End Region

End Class
