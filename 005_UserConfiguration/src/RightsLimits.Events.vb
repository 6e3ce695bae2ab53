' Handles the events of the rights-limits entry control, and its helpers. The user picks a user or
' profile, a category, exchange, market and segment, and then either a security symbol and series
' or a derivative contract. The segment choice decides whether the symbol/series panel or the
' contract selector is active, and the search buttons open script, user or profile search forms
' whose picks come back through the Receive methods. On submit the entry is checked, its name and
' value rows are read from mobjRecordHelper, and they go to the add or edit servlet chosen by
' mlngId. Afterwards the host closes or the list refreshes.
Partial Public Class RightsLimits
    Inherits GUI.cmpUserControl

#Region "All Public and Private Variables of Class"

    'object for utility class

#End Region

#Region "Controls"

#End Region

#Region "All Events of Forms , Buttons and other controls"


    ''' <summary>
    ''' Checks run in order and stop at the first failure: user/profile, category, exchange,
    ''' contract, then amounts. Only after all checks pass is the record sent to the server, so a
    ''' failed check never reaches the server.
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        'If only USER group is radio checked , then only clear other controls
        If Me.optUserGroup.Checked Then
            ' A user-group limit has no instrument, so both the contract selector and the plain
            ' symbol fields are blanked before any values are read.
            Me.ctlContractSelector.InstrumentName = ""
            Me.ctlContractSelector.Symbol = ""
            Me.ctlContractSelector.ExpiryDate = ""
            Me.ctlContractSelector.DisplayStrikePrice = ""
            Me.ctlContractSelector.OptionType = ""

            Me.txtRLInstrumentName.Text = ""
            Me.txtRLExpiryDate.Text = ""
            Me.txtRLStrikePrice.Text = ""
            Me.txtRLOptionType.Text = ""
            Me.txtRLSymbol.Text = ""
            Me.txtRLSeries.Text = ""
        End If
        ' With the default box ticked, the limit is not tied to one user or profile, so every
        ' identity field is blanked.
        If chkDefault.Checked Then
            Me.txtUSBackOfficeId.Text = ""
            Me.txtUSLOGINID.Text = ""
            Me.txtRLUSID.Text = ""
            Me.txtRLPFID.Text = ""
            Me.txtUSProfileId.Text = ""
        End If

        ' Index 0 is "USER" because FillUserProfileLevel adds USER first, so this check applies
        ' only to user-level limits.
        If Me.cboUserProfileLevel.SelectedIndex = 0 Then
            ' Or evaluates both sides; either field being blank or only spaces is enough to stop
            ' the submit.
            If (Me.txtUSLOGINID.Text.Trim = "" Or Me.txtUSBackOfficeId.Text.Trim = "") Then
                CommonDialog.MyMessage.Show("Enter User details", "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIMSEONLY)
                Exit Sub
            End If
        End If

        ' Both an empty text and the literal "ALL" are refused, because a rights limit needs one
        ' concrete category.
        If (Me.cboRLCategory.Text.Trim = "ALL" Or Me.cboRLCategory.Text.Trim = "") Then
            CommonDialog.MyMessage.Show("Category value can not be blank or All for Rights limits", "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIINFORMATION)
            Me.cboRLCategory.Focus()
            Exit Sub
        End If

        If (Me.cboRLExchange.Text.Trim = "" Or Me.cboRLExchange.Text.Trim = "ALL") Then
            CommonDialog.MyMessage.Show("Exchange value can not be blank or All for Rights limits", "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIINFORMATION)
            Me.cboRLExchange.Focus()
            Exit Sub
        End If
        ' CheckSegmentSecurityContractValid shows its own message, so this method just stops when
        ' it returns False.
        If CheckSegmentSecurityContractValid() = False Then
            Exit Sub
        End If

        ' The numeric fields are filled before ValidateAmountField, so the amount check sees the
        ' filled values.
        FillNumericFields()

        If Not ValidateAmountField() Then Exit Sub

        ' The two fill calls run before the rows are read from mobjRecordHelper, so the arrays
        ' below reflect the current screen.
        FillFromUserControl()
        FillValuesFromControls()

        ' The row at ROW_COLUMN_NAME gives the names and the row at ROW_DATA_START gives the
        ' values, passed side by side to the servlet.
        Dim strAllControlNames() As String = Me.mobjRecordHelper.getRecord(Constants.General.ROW_COLUMN_NAME)
        Dim strValues() As String = Me.mobjRecordHelper.getRecord(Constants.General.ROW_DATA_START)

        'resize array to make space for user id and profile id
        ReDim Preserve strAllControlNames(strAllControlNames.Length + 2)

        ' ReDim takes an upper bound, so Length + 2 grows each array by three slots. For example,
        ' 10 names become 13, and the new slots hold Nothing.
        ReDim Preserve strValues(strValues.Length + 2)

        Dim strDetailSplit() As String
        Dim strError As String
        Try
            ' mlngId equal to ADD_MODE picks the add servlet; any other value is treated as an
            ' edit of an existing limit.
            If (mlngId = Constants.General.ADD_MODE) Then
                strError = mobjGetDataFromServer.GetDataFromServer(Constants.RightsLimits.SERVLET_NAME_ADD_RIGHTSLIMITS, strAllControlNames, strValues, False, Nothing)
            Else
                strError = mobjGetDataFromServer.GetDataFromServer(Constants.RightsLimits.SERVLET_NAME_EDIT_RIGHTSLIMITS, strAllControlNames, strValues, False, Nothing)
            End If
        Catch ex As Exception
            ' A thrown call shows the exception text and leaves every field as entered, so the
            ' user can retry.
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIMSEONLY)
            Exit Sub
        End Try
        'taking db Error
        strDetailSplit = strError.Split("|"c)
        ' The reply is split on "|". The first part must equal SUCCESS_FLAG, and otherwise the
        ' second part is shown as the error text. For example, a reply whose first part is not
        ' SUCCESS_FLAG shows the text after the first "|".
        If (strDetailSplit(0) <> Constants.General.SUCCESS_FLAG) Then
            CommonDialog.MyMessage.Show(strDetailSplit(1).ToString(), "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIMSEONLY)

            ' Clearing DoRefresh keeps the list from reloading after a failed save.
            mobjListRightLimits.DoRefresh = False
            Exit Sub
        End If

        If (mlngId = Constants.General.ADD_MODE) Then
            CommonDialog.MyMessage.Show("Successfully Added", "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIINFORMATION)
        Else
            CommonDialog.MyMessage.Show("Successfully Updated", "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIINFORMATION)
        End If
        'Reset Controls
        ResetControls(Me.Controls, True)
        ' When a calling form exists, the host is closed and control goes back to that form.
        ' Otherwise the embedded list is hidden from rights-limit mode and reloaded.
        If Not (mobjCallingForm Is Nothing) Then
            mobjGetControlParent.Close()
            ' Only a caller whose base type matches TYPE_FORM is made visible again and told to
            ' refresh.
            If mobjCallingForm.GetType().BaseType.FullName = Constants.General.TYPE_FORM Then
                mobjCallingForm.Visible = True
                mobjListRightLimits.DoRefresh = True
            End If
        Else
            If (Not mobjListRightLimits Is Nothing) Then
                mobjListRightLimits.ShowRightsLimits = False
                mobjListRightLimits.GetData()
            End If
        End If

    End Sub
    
    ''' <summary>
    ''' Nothing changes while the user-group option is checked or while the first segment entry is
    ''' selected.
    ''' </summary>
    Private Sub cboRLSegment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRLSegment.SelectedIndexChanged
        If Not optUserGroup.Checked Then
            If (Me.cboRLSegment.SelectedIndex > 0) Then
                'if not equity combobox selected then contract selectors are enabled
                If Me.cboRLSegment.Text.ToUpper() = Constants.General.SGT_EQUITY.ToUpper Then
                    ClearContract(Me.ctlContractSelector)
                    pnlSymbolSeries.Enabled = True
                    btnFindSymbol.Enabled = True

                    ctlContractSelector.Enabled = False
                    btnSelectContract.Enabled = False
                    btnClearContract.Enabled = False

                Else
                    ' Segment ids from SGT_FUTURES_VALUE through SGT_COMM_OPTIONS_VALUE are
                    ' contract-based. The series is blanked, and the selector is loaded with the
                    ' chosen exchange and market, that exchange's expiry dates and the instrument
                    ' names for exchange, market and segment. Segments outside this range leave
                    ' the controls as they were.
                    If (mobjUtilityEMS.GetSegmentId(Me.cboRLSegment.Text) >= Constants.General.SGT_FUTURES_VALUE) And (mobjUtilityEMS.GetSegmentId(Me.cboRLSegment.Text) <= Constants.General.SGT_COMM_OPTIONS_VALUE) Then
                        Me.txtRLSeries.Text = ""
                        pnlSymbolSeries.Enabled = False
                        btnFindSymbol.Enabled = False

                        ctlContractSelector.Enabled = True
                        ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim), mobjUtilityEMS.GetMarketId(Me.cboRLMarket.Text.Trim))
                        ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim), "")
                        ctlContractSelector.InstrumentNames = mobjUtilityScript.FetchInstrumentNames(CInt(mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text.Trim)), CInt(mobjUtilityEMS.GetMarketId(Me.cboRLMarket.Text.Trim)), CInt(mobjUtilityEMS.GetSegmentId(Me.cboRLSegment.Text.Trim)))
                        btnSelectContract.Enabled = True
                        btnClearContract.Enabled = True

                    End If
                End If
            End If
        End If
    End Sub

    'CANCEL CLICK PRESSED
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ResetControls(Me.Controls, True)
        If Not (mobjCallingForm Is Nothing) Then
            mobjGetControlParent.Close()
            If mobjCallingForm.GetType().BaseType.FullName = Constants.General.TYPE_FORM Then
                mobjCallingForm.Visible = True
            End If
        Else
            If (Not mobjListRightLimits Is Nothing) Then
                mobjListRightLimits.ShowRightsLimits = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Symbol search runs only for the equity segment with the securities category.
    ''' </summary>
    Private Sub btnFindSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindSymbol.Click
        If Me.cboRLSegment.Text = Constants.General.SGT_EQUITY AndAlso Me.cboRLCategory.Text = Constants.General.CTGRY_SECURITIES Then
            Dim strExchangeId As String = mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text)
            ' An exchange id that is empty or Nothing becomes "0", so CInt does not throw on it.
            If strExchangeId Is Nothing OrElse strExchangeId.Trim.Length = 0 Then
                strExchangeId = "0"
            End If
            ' The market is always the equity market here, which makes ScriptSearch pass the
            ' symbol and series.
            ScriptSearch(CInt(strExchangeId), CInt(Constants.General.MKT_EQUITY_VALUE))
        Else
            CommonDialog.MyMessage.Show(" Please select a proper combination of exchange, market  and segment . ", "", MyBase.Text, CommonDialog.CustomDialogIcons.CDIINFORMATION)
        End If

    End Sub
    Private Sub btnSelectContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectContract.Click
        Try
            Dim lngExchangeid As Integer
            Dim lngMarketId As Integer

            ' CInt throws on an empty id; the Catch below shows that message.
            lngExchangeid = CInt(mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text))
            lngMarketId = CInt(mobjUtilityEMS.GetMarketId(Me.cboRLMarket.Text))

            ' For Integer, comparing with Nothing means comparing with 0, so a zero exchange or
            ' market id is refused, as is the equity market.
            If (lngExchangeid <> Nothing AndAlso lngMarketId <> Nothing) AndAlso (lngMarketId <> Constants.General.MKT_EQUITY_VALUE) Then
                ScriptSearch(lngExchangeid, lngMarketId)
            Else
                CommonDialog.MyMessage.Show(" Please select proper exchange market combination .", "", MyBase.Text, CommonDialog.CustomDialogIcons.CDIINFORMATION)
            End If
        Catch ex As Exception
            ' Both Catch and Finally reset the cursor, so it returns to default whether or not the
            ' search throws.
            mobjGetControlParent.Cursor = Cursors.Default
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIMSEONLY)
        Finally
            mobjGetControlParent.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The method is picked by market. Equity passes the plain symbol and series, and any other
    ''' market passes the contract selector's symbol, instrument, option type and expiry. The search
    ''' form is told to call back by the name "ReceiveSelectedScript".
    ''' </summary>
    Private Sub ScriptSearch(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        Try
            If pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
                ShowScripSearchForm(mobjUtilityScript, pintExchangeId, pintMarketId, mobjSearchedScriptSearchForm, Me, mobjGetControlParent.MdiParent, "ReceiveSelectedScript", Me.txtRLSymbol.Text, "", "", "", Me.txtRLSeries.Text, True)
            Else
                ShowScripSearchForm(mobjUtilityScript, pintExchangeId, pintMarketId, mobjSearchedScriptSearchForm, Me, mobjGetControlParent.MdiParent, "ReceiveSelectedScript", Me.ctlContractSelector.Symbol, Me.ctlContractSelector.InstrumentName, Me.ctlContractSelector.OptionType, Me.ctlContractSelector.ExpiryDate, "", True)

            End If
        Catch ex As Exception
            ' The cursor is reset on the host's parent, and only when the host has one.
            If mobjGetControlParent.Parent IsNot Nothing Then
                mobjGetControlParent.Parent.Cursor = Cursors.Default
            End If
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.CDIMSEONLY)
        Finally
            If mobjGetControlParent.Parent IsNot Nothing Then
                mobjGetControlParent.Parent.Cursor = Cursors.Default
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected script is used. Scripts from MKT_DERIVATIVE_VALUE upward are read as
    ''' contracts and loaded into the selector, and lower markets are read as securities giving
    ''' symbol and series.
    ''' </summary>
    Private Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As Search.ISearchEventArgs)
        Try
            If (Not e Is Nothing) AndAlso (Not e.Script Is Nothing) Then
                Dim objScripts As Utilities.ScriptCollection = e.Script
                If objScripts.Count > 0 Then
                    Dim objScript As Utilities.IScript = objScripts.Item(0)
                    If objScript.MarketId >= Constants.General.MKT_DERIVATIVE_VALUE Then
                        ' A script whose runtime type does not match the cast throws here and is
                        ' reported by the Catch below.
                        Dim objContract As Utilities.Contract = CType(objScript, Utilities.Contract)
                        ctlContractSelector.SetExchangeMarket(objContract.ExchangeId, objContract.MarketId)
                        ctlContractSelector.InstrumentName = objContract.InstrumentName
                        ctlContractSelector.Symbol = objContract.Symbol
                        ctlContractSelector.ExpiryDate = objContract.DisplayExpiryDate
                        ctlContractSelector.DisplayStrikePrice = objContract.DisplayStrikePrice
                        ctlContractSelector.OptionType = objContract.OptionType
                    Else
                        Me.txtRLSymbol.Text = objScript.Symbol
                        Me.txtRLSeries.Text = CType(objScript, Utilities.Security).Series
                    End If
                End If
            End If
        Catch ex As Exception
            mobjGetControlParent.Cursor = Cursors.Default
            CommonDialog.MyMessage.Show(ex.Message, "", MyBase.Text, CommonDialog.CustomDialogIcons.CDIMSEONLY)

        Finally
            ' The Finally block hides the search form, shows the host and detaches this method
            ' from SelectionFinished. This happens on every return, whether a script was picked or
            ' not.
            If (Not sender Is Nothing) Then
                sender.Hide()
            End If

            If (Not mobjGetControlParent Is Nothing) Then
                mobjGetControlParent.Visible = True
            End If
            mobjGetControlParent.Cursor = Cursors.Default

            RemoveHandler mobjSearchedScriptSearchForm.SelectionFinished, AddressOf ReceiveSelectedScript

        End Try
    End Sub

    Private Sub cmdFindUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindUser.Click
        ' A disposed search form cannot be shown again, so a new one is created. The host stays
        ' hidden during the modal dialog and is shown again when it closes, picked or not.
        If mobjFrmUserSearch.IsDisposed Then
            mobjFrmUserSearch = New Search.frmUserSearch()
            AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
        End If
        mobjFrmUserSearch.MultiSelect = False
        mobjFrmUserSearch.Clear()
        mobjGetControlParent.Visible = False
        mobjFrmUserSearch.ShowDialog()
        mobjGetControlParent.Visible = True
    End Sub

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection is 1-based, so Item(1) is the first picked user.
    ''' </summary>
    Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As Search.UserSearchEventArgs)
        If (Not e Is Nothing) AndAlso (Not e.Users Is Nothing) Then
            Dim objSearchedUsers As Microsoft.VisualBasic.Collection = e.Users
            If objSearchedUsers.Count > 0 Then
                Dim objSearchedUser As Search.SearchedUser = CType(objSearchedUsers.Item(1), Search.SearchedUser)
                ' The flag is raised while the three fields are written. Without it, writing the
                ' login id would fire txtUSLOGINID_TextChanged and clear the back-office id and
                ' user id just set.
                mblnFillingFromSearch = True
                Me.txtUSLOGINID.Text = objSearchedUser.LoginId
                Me.txtUSBackOfficeId.Text = objSearchedUser.BackOfficeID
                Me.txtRLUSID.Text = objSearchedUser.Id
                mblnFillingFromSearch = False
            End If
        End If
        ' The host is shown again even when nothing was picked.
        If Not sender Is Nothing Then
            sender.Hide()
        End If
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike user search, this form is shown modeless. The host stays hidden until
    ''' ReceiveSelectedProfile makes it visible again.
    ''' </summary>
    Private Sub btnProfileSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProfileSearch.Click
        mobjFrmProfileSearch.MultiSelect = False
        mobjFrmProfileSearch.Clear()
        ' The search form joins the host's MDI parent only when the control is an MDI child.
        If mblnMDIChild Then
            mobjFrmProfileSearch.MdiParent = mobjGetControlParent.MdiParent
        End If
        mobjGetControlParent.Visible = False
        mobjFrmProfileSearch.Show()
    End Sub

    ''' <summary>
    ''' The profile's id goes into the same txtRLUSID field that user search writes. So the last
    ''' search run, user or profile, decides the id sent.
    ''' </summary>
    Private Sub ReceiveSelectedProfile(ByVal sender As Object, ByVal e As Search.ProfileSearchEventArgs)
        If (Not e Is Nothing) AndAlso (Not e.Profiles Is Nothing) Then
            Dim objSearchedProfiles As Microsoft.VisualBasic.Collection = e.Profiles
            If objSearchedProfiles.Count > 0 Then
                Dim objSearchedProfile As Search.SearchedProfile = CType(objSearchedProfiles.Item(1), Search.SearchedProfile)
                ' The flag keeps the TextChanged handlers from wiping txtRLUSID while the
                ' profile's values are written.
                mblnFillingFromSearch = True
                Me.txtUSProfileId.Text = objSearchedProfile.ProfileName
                Me.txtRLUSID.Text = objSearchedProfile.ProfileId
                mblnFillingFromSearch = False
            End If
        End If
        If Not sender Is Nothing Then
            sender.Hide()
        End If
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' A ticked default box locks the user inputs; the fields themselves are blanked on submit.
    ''' </summary>
    Private Sub chkDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefault.CheckedChanged
        If chkDefault.Checked Then
            txtUSBackOfficeId.Enabled = False
            txtUSLOGINID.Enabled = False
            btnFindUser.Enabled = False
        Else
            txtUSBackOfficeId.Enabled = True
            txtUSLOGINID.Enabled = True
            btnFindUser.Enabled = True

        End If
    End Sub


    ''' <summary>
    ''' The user-group option disables the symbol, series and contract inputs, and btnSubmit also
    ''' blanks them when this option is checked.
    ''' </summary>
    Private Sub optUserGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUserGroup.CheckedChanged
        If Me.optUserGroup.Checked = True Then
            Me.txtRLSymbol.Enabled = False
            Me.txtRLSeries.Enabled = False
            Me.ctlContractSelector.Enabled = False
        Else
            Me.txtRLSymbol.Enabled = True
            Me.txtRLSeries.Enabled = True
            Me.ctlContractSelector.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The shown contract text boxes are cleared along with the selector, so no old contract detail
    ''' stays on screen.
    ''' </summary>
    Private Sub btnClearContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearContract.Click
        ClearContract(Me.ctlContractSelector)
        Me.txtRLInstrumentName.Text = ""
        Me.txtRLExpiryDate.Text = ""
        Me.txtRLStrikePrice.Text = ""
        Me.txtRLOptionType.Text = ""
    End Sub

    ''' <summary>
    ''' Typing a back-office id drops the stored id and the login id, so a user id never stays
    ''' paired with text the user has changed. This applies only after load and outside a search
    ''' fill.
    ''' </summary>
    Private Sub txtUSBackOfficeID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUSBackOfficeId.TextChanged
        If (mblnFillingFromSearch = False) And (mblnLoaded = True) Then
            Me.txtRLUSID.Text = ""
            Me.txtUSLOGINID.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the back-office handler: typing a login id clears the stored user id and the
    ''' back-office id.
    ''' </summary>
    Private Sub txtUSLOGINID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUSLOGINID.TextChanged
        If mblnFillingFromSearch = False And mblnLoaded = True Then
            Me.txtRLUSID.Text = ""
            Me.txtUSBackOfficeId.Text = ""
        End If
    End Sub

#End Region

#Region "All Functions and Sub Procedures of Form"

    ''' <summary>
    ''' Turns the user/profile inputs, search buttons, level combo and their labels on or off as one
    ''' group.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal pblnEnable As Boolean)
        Me.txtUSLOGINID.Enabled = pblnEnable
        Me.txtUSBackOfficeId.Enabled = pblnEnable
        Me.btnFindUser.Enabled = pblnEnable
        Me.txtUSProfileId.Enabled = pblnEnable
        Me.btnProfileSearch.Enabled = pblnEnable
        Me.cboUserProfileLevel.Enabled = pblnEnable
        Me.lblLoginId.Enabled = pblnEnable
        Me.lblPFName.Enabled = pblnEnable
        Me.lblUSID.Enabled = pblnEnable
    End Sub

    ''' <summary>
    ''' Controls are matched by full type-name text, so only these exact types are reset, not
    ''' subclasses. pValue True resets disabled controls too.
    ''' </summary>
    Private Sub ResetControls(ByRef pobjControls As System.Windows.Forms.Control.ControlCollection, Optional ByVal pValue As Boolean = False)
        Dim objcontrol1 As System.Windows.Forms.Control
        'Iterate through all the controls in the passed in collection
        
        For Each objcontrol1 In pobjControls
            'If control is disabled then don't bother with it, i.e reset controls that are enabled
            If (objcontrol1.Enabled) Or pValue Then
                ' The type name is compared again for each kind, so each control can match at most
                ' one of the branches.
                If (objcontrol1.GetType.ToString = Constants.General.TYPE_TEXT_BOX) Then
                    objcontrol1.Text = ""
                End If
                If (objcontrol1.GetType.ToString = Constants.General.TYPE_CHECK_BOX) Then
                    CType(objcontrol1, System.Windows.Forms.CheckBox).Checked = False
                End If
                If (objcontrol1.GetType.ToString = Constants.General.TYPE_COMBO_BOX) Then
                    ' SelectedIndex -1 leaves the combo with nothing selected, not the first item.
                    CType(objcontrol1, System.Windows.Forms.ComboBox).SelectedIndex = -1
                End If
                ' The recursive call passes no pValue, so inside group boxes and panels only
                ' enabled controls are reset.
                If (objcontrol1.GetType.ToString = Constants.General.TYPE_GROUP_BOX) Then
                    'if control is a groupbox then get all controls inside group-box and repeat process
                    'recursive action
                    ResetControls(CType(objcontrol1, System.Windows.Forms.Control).Controls)
                End If
                If (objcontrol1.GetType.ToString = Constants.General.TYPE_LIST_BOX) Then
                    CType(objcontrol1, System.Windows.Forms.ListBox).ClearSelected()
                End If

                If (objcontrol1.GetType.ToString = Constants.General.TYPE_PANEL) Then
                    'if control is a panel then get all controls inside panel and repeat process
                    'recursive action
                    ResetControls(CType(objcontrol1, System.Windows.Forms.Control).Controls)
                End If
            End If

        Next objcontrol1
        ' The contract selector is cleared at every level of the recursion, once per group box or
        ' panel visited, but only once mobjUtilityScript exists.
        If mobjUtilityScript IsNot Nothing Then
            ClearContract(Me.ctlContractSelector)
        End If
    End Sub

    ''' <summary>
    ''' pLevel is compared as a number: 1 gives "USER", 2 gives "PROFILE", and any other number
    ''' leaves the combo text unchanged. A non-numeric string throws on the conversion.
    ''' </summary>
    Private Shared Sub SetUserProfile(ByRef pcboLevel As GUI.cmpCombobox, ByVal pLevel As String)
        If pLevel = 1 Then
            pcboLevel.Text = "USER"
        ElseIf pLevel = 2 Then
            pcboLevel.Text = "PROFILE"
        End If
    End Sub

    ''' <summary>
    ''' Returns "1" for USER and "2" for PROFILE, the integers turned to text on assignment, and ""
    ''' for any other combo text.
    ''' </summary>
    Private Shared Function getUserProfile(ByRef pcboLevel As GUI.cmpCombobox) As String
        getUserProfile = ""
        If pcboLevel.Text = "USER" Then
            getUserProfile = 1
        ElseIf pcboLevel.Text = "PROFILE" Then
            getUserProfile = 2
        End If
    End Function


    ''' <summary>
    ''' Item order matters: USER must be index 0 for the level check in btnSubmit_Click.
    ''' </summary>
    Private Shared Sub FillUserProfileLevel(ByRef pcboLevel As GUI.cmpCombobox)
        pcboLevel.Items.Clear()
        pcboLevel.Items.Add("USER")
        pcboLevel.Items.Add("PROFILE")
    End Sub

    ''' <summary>
    ''' Nothing is set up when mobjUtilityEMS is Nothing, so the combos stay empty.
    ''' </summary>
    Private Sub InitializeEMS()
        If Not (mobjUtilityEMS) Is Nothing Then
            'Populate all exchange comboboxes
            mobjUtilityEMS.FillExchangeCombo(Me.cboRLExchange, False)
            'Populate segment combobox accross the form
            mobjUtilityEMS.FillSegmentCombo(Me.cboRLSegment, True)
            ' Exchange is filled with False and segment and market with True as their second
            ' argument, so exchange is filled differently from the other two.
            mobjUtilityEMS.FillMarketCombo(Me.cboRLMarket, True)

            Me.cboRLCategory.Items.Clear()
            Me.cboRLCategory.Items.Add(Constants.General.CTGRY_SECURITIES)
            Me.cboRLCategory.Items.Add(Constants.General.CTGRY_COMMODITIES)
            ' Sorting is off, so securities stays ahead of commodities in the list.
            Me.cboRLCategory.Sorted = False
            ' Securities is removed only when BSE, NSE and the EX_USE exchange are all invalid,
            ' and commodities only when MCX, NCDEX and NMCE are all invalid. If every check fails,
            ' the category combo is left empty.
            If mobjUtilityEMS.IsValidExchange(Constants.General.EX_BSE_VALUE) = False AndAlso mobjUtilityEMS.IsValidExchange(Constants.General.EX_NSE_VALUE) = False AndAlso mobjUtilityEMS.IsValidExchange(mobjUtilityEMS.GetExchangeId(Constants.General.EX_USE)) = False Then
                Me.cboRLCategory.Items.Remove(Constants.General.CTGRY_SECURITIES)
            End If
            If mobjUtilityEMS.IsValidExchange(Constants.General.EX_MCX_VALUE) = False AndAlso mobjUtilityEMS.IsValidExchange(Constants.General.EX_NCDEX_VALUE) = False AndAlso mobjUtilityEMS.IsValidExchange(Constants.General.EX_NMCE_VALUE) = False Then
                Me.cboRLCategory.Items.Remove(Constants.General.CTGRY_COMMODITIES)
            End If

            FillOrderType(cboRLExchange, cboRLMarket, cboRLSegment, lbxRLOrderType)
            ' The max order quantity box gets the numeric key-press filter on top of the
            ' special-key mapping applied to all controls.
            AddHandler Me.txtRLMaxOrderQuantity.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress
            Utilities.UtilityKeyEvents.MapSpecialKeyPressEvent(Me.Controls)

        End If
    End Sub


#End Region

End Class
