' Runs the load and selection-change logic of this user control. On load it gets the shared
' utility singletons and, when the profile panel is hidden, fixes the level combo at USER. The
' category, exchange and market handlers form a cascade: each calls the EMS utility to refill the
' combos that depend on it. The market handler also decides whether limits are entered by symbol
' and series or through the contract selector. The level handler uses mintPreviousIndex, which it
' updates on every call, to ignore a repeated selection. When the control is reparented it links
' its submit and cancel buttons to the host form's accept and cancel keys.
Imports Constants
Imports ContractSelector
Imports Search
Imports System.Windows.Forms
Imports Utilities.UtilitiesHelper
Imports DataForStocks.GetDataForStocks

Partial Public Class RightsLimits
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' Three levels at which a limit can be set; with implicit numbering they take the values 0, 1
    ''' and 2.
    ''' </summary>
    Enum Limit
        UserLevel
        UserGroupLevel
        DefaultLevel
    End Enum

    Enum ValidCombinationKeys
        User
        Exchange
        Segment
        Group
        ''' <summary>
        ''' Placed last so its implicit value, 4, equals the number of keys declared before it; a
        ''' key added above it raises this count with no other change.
        ''' </summary>
        No_Of_Keys_To_Check
    End Enum



    Private Sub cboUserProfileLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserProfileLevel.SelectedIndexChanged
        ' Acts only in add mode with a calling form set; since And does not short-circuit, both
        ' sides are always evaluated.
        If Not mobjCallingForm Is Nothing And mlngId = General.ADD_MODE Then
            ' Without this check, choosing the same entry again would wipe the three ID boxes the
            ' user has already filled.
            If mintPreviousIndex = Me.cboUserProfileLevel.SelectedIndex Then Exit Sub
            EnableDisableControls(True)
            txtUSLOGINID.Text = ""
            txtUSBackOfficeId.Text = ""
            txtUSProfileId.Text = ""
            ' USER enables the login and back-office inputs and the user search, while PROFILE
            ' enables only the profile ID and its search; any other text leaves the state set by
            ' EnableDisableControls.
            If Me.cboUserProfileLevel.Text = "USER" Then
                txtUSLOGINID.Enabled = True
                txtUSBackOfficeId.Enabled = True
                lblUSID.Enabled = True
                lblLoginId.Enabled = True
                btnFindUser.Enabled = True
                txtUSProfileId.Enabled = False
                btnProfileSearch.Enabled = False
                lblPFName.Enabled = False
            ElseIf Me.cboUserProfileLevel.Text = "PROFILE" Then
                txtUSProfileId.Enabled = True
                btnProfileSearch.Enabled = True
                lblPFName.Enabled = True
                txtUSLOGINID.Enabled = False
                txtUSBackOfficeId.Enabled = False
                lblUSID.Enabled = False
                lblLoginId.Enabled = False
                btnFindUser.Enabled = False
            End If
        End If
        ' Stored on every change, even outside add mode, so the check above always compares
        ' against the last selection seen.
        mintPreviousIndex = Me.cboUserProfileLevel.SelectedIndex
    End Sub

    Private Sub RightsLimits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Skipped in the designer, so mobjUtilityEMS and the other singletons, which every handler
        ' below relies on, exist only at run time.
        If (Not modGeneralUtility.IsInDesignerMode()) Then
            mobjUtilityEMS = UtilityEMS.GetInstance()
            mobjUtilityScript = UtilityScript.GetInstance()
            mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance

            InitializeEMS()
        End If

        Try
            pnlProfile.Visible = mblnProfileVisible

            If (mblnProfileVisible = False) Then
                Dim intIndex As Integer
                ' Setting SelectedIndex here raises cboUserProfileLevel_SelectedIndexChanged,
                ' which in add mode clears the ID boxes and enables the user-level inputs.
                For intIndex = 0 To cboUserProfileLevel.Items.Count - 1
                    If cboUserProfileLevel.Items(intIndex) = "USER" Then
                        cboUserProfileLevel.SelectedIndex = intIndex
                        Exit For
                    End If
                Next

                cboUserProfileLevel.Enabled = False
                ' Leaves the Try before the combo is re-enabled, so with the profile panel hidden
                ' the level stays locked.
                Exit Try
            End If

            cboUserProfileLevel.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Not Me.ParentForm Is Nothing Then
            If Me.ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton = True Then Me.ParentForm.AcceptButton = Me.btnSubmit
            Else
                ' Buttons are matched by window handle; the accept button is cleared only when it
                ' is this control's submit button, so a button set by another control stays in
                ' place.
                If CType(Me.ParentForm.AcceptButton, Button).Handle.ToInt32 = btnSubmit.Handle.ToInt32 Then
                    If mblnUseAcceptButton = False Then
                        Me.ParentForm.AcceptButton = Nothing
                    End If
                End If
            End If
            If Me.ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton = True Then Me.ParentForm.CancelButton = Me.cmdCancel
            Else
                If CType(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = cmdCancel.Handle.ToInt32 Then
                    If mblnUseCancelButton = False Then
                        Me.ParentForm.CancelButton = Nothing
                    End If
                End If
            End If
        End If
        MyBase.OnParentChanged(e)
    End Sub


    Private Sub cboRLCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRLCategory.SelectedIndexChanged
        If cboRLCategory.Text <> "" Then
            ' An empty category is ignored, so clearing the combo does not cascade into the
            ' exchange, market and segment combos.
            mobjUtilityEMS.OnCategoryChanged(cboRLCategory, cboRLExchange, cboRLMarket, cboRLSegment)
        End If
    End Sub

    Private Sub cboRLExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRLExchange.SelectedIndexChanged
        ' The contract selector gets the new exchange before the market combo is refilled, so the
        ' market id comes from the text still shown.
        ctlContractSelector.SetExchangeMarket(Me.mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim), Me.mobjUtilityEMS.GetMarketId(Me.cboRLMarket.Text.Trim)) 'PASS EXCHANGE 
        If Me.cboRLExchange.Text <> "" Then
            ' Expiry dates are looked up by exchange id alone, with an empty second argument.
            ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(Me.mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim), "")
        End If
        mobjUtilityEMS.OnExchangesChanged(cboRLExchange, cboRLMarket, cboRLSegment, True, Nothing)
    End Sub

    Private Sub cboRLMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRLMarket.SelectedIndexChanged
        mobjUtilityEMS.OnMarketChanged(cboRLExchange, cboRLMarket, cboRLSegment, True, Nothing)
        ' Equity limits are entered by symbol and series, so any chosen contract is cleared and
        ' the contract selector and its buttons are disabled.
        If mobjUtilityEMS.GetMarketId(cboRLMarket.Text) = General.MKT_EQUITY_VALUE Then
            ClearContract(ctlContractSelector)
            pnlSymbolSeries.Enabled = True
            btnFindSymbol.Enabled = True
            ctlContractSelector.Enabled = False
            Me.btnSelectContract.Enabled = False
            Me.btnClearContract.Enabled = False


        ElseIf (mobjUtilityEMS.GetMarketId(cboRLMarket.Text) = General.MKT_DERIVATIVE_VALUE) _
        OrElse (mobjUtilityEMS.GetMarketId(cboRLMarket.Text) = General.MKT_COMMODITIES_VALUE) _
        OrElse (mobjUtilityEMS.GetMarketId(cboRLMarket.Text) = General.MKT_CURRENCY_VALUE) Then
            ' While the form is being filled for editing, the loaded symbol is kept; the series is
            ' cleared either way.
            If Not mblnFillingOnEdit Then
                txtRLSymbol.Text = ""
            End If
            txtRLSeries.Text = ""
            Me.btnSelectContract.Enabled = True
            Me.btnClearContract.Enabled = True
            ctlContractSelector.Enabled = True
            pnlSymbolSeries.Enabled = False
            btnFindSymbol.Enabled = False

            ' The exchange, market and expiry dates are sent again because the market can change
            ' while the exchange stays the same.
            ctlContractSelector.SetExchangeMarket(Me.mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim), Me.mobjUtilityEMS.GetMarketId(Me.cboRLMarket.Text.Trim))
            ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(Me.mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim), "")
        ElseIf mobjUtilityEMS.GetMarketId(cboRLMarket.Text) = 0 AndAlso mobjUtilityEMS.GetExchangeId(cboRLExchange.Text) Then
            ClearContract(ctlContractSelector)
            pnlSymbolSeries.Enabled = False
            btnFindSymbol.Enabled = False
            ctlContractSelector.Enabled = False
            Me.btnSelectContract.Enabled = False
            Me.btnClearContract.Enabled = False

        End If

    End Sub

End Class
