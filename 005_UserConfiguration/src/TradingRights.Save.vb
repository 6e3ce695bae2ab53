' Manages the trading-rights editor: it checks which combinations of fields are allowed, converts
' permission check boxes to and from a bit mask, and takes in users or profiles picked on search
' forms. It also loads a record for editing and saves it through the server. CheckMode fills the
' form either for a new record (mlngId = 0) or from the server through GetData, and raises
' mblnLoading while it works. btnSave_Click checks and normalises the contract fields and writes
' them into mobjRecordHelper. It then posts the row to the add or edit servlet and reads the
' "|"-separated reply. Search forms get a handler just before they are shown, and the receiving
' method removes that handler once it runs.
Imports System.Text


Imports CommonDialog.MyMessage
Imports Utilities.UtilitiesHelper
Imports RecordSplitter
Imports Search
Imports DataForStocks.GetDataForStocks


Imports Constants.TradingRights
Imports Constants.General
Imports CommonDialog

Partial Public Class TradingRights
    Inherits GUI.cmpUserControl

    'object to get user selected from search screen.


    Private Function CheckValidCombination() As Boolean
        ' Builds a twelve-character string with one Y/N flag per field group, in a fixed order,
        ' and accepts the form only if the whole string equals an entry in arrValidCombination.
        ' Example: user fields all filled, category, exchange and market selected, a futures
        ' segment, instrument, symbol and expiry set, no series or strike, on an exchange outside
        ' the three listed below, with no option type, gives "NYYYYNYYNYNN".
        Dim i As Int32
        Dim strCheckString As New StringBuilder

        ' A failed segment check rejects the form before any flags are built.
        If Not ChkSegment() Then
            Return False
        End If
        ' The first flag is Y when any one of the five user or profile fields is blank, and N only
        ' when all five hold text.
        If txtTRGUSID.Text.Trim.Length = 0 OrElse txtUSLOGINID.Text.Trim.Length = 0 OrElse txtUSBackOfficeId.Text.Trim.Length = 0 OrElse txtUSProfileId.Text.Trim.Length = 0 OrElse txtTRGPFID.Text.Trim.Length = 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If


        ' Index 0 counts as no selection for the category, exchange and market combos.
        If cboTRGCategory.SelectedIndex > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        If cboTRGExchange.SelectedIndex > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        If cboTRGMarket.SelectedIndex > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        ' The segment flag is Y only for the futures, options and three commodity segments,
        ' compared without regard to case. Every other segment gives N.
        If (cboTRGSegment.Text.Trim.ToUpper = SGT_FUTURES.ToUpper) OrElse (cboTRGSegment.Text.Trim.ToUpper = SGT_OPTIONS.ToUpper) OrElse (cboTRGSegment.Text.Trim.ToUpper = SGT_COMM_FUTURES.ToUpper) OrElse (cboTRGSegment.Text.Trim.ToUpper = SGT_COMM_OPTIONS.ToUpper) OrElse (cboTRGSegment.Text.Trim.ToUpper = SGT_COMM_CASH.ToUpper) Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        ' The sixth position is always N here, so only table entries with N in that place can
        ' match.
        strCheckString.Append("N") 'it will never be used for Trading Rights 


        'Instrument
        If ctlContractSelector.InstrumentName.Trim.Length > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        'Symbol
        If ctlContractSelector.Symbol.Trim.Length > 0 Or txtTRGSymbol.Text.Trim.Length > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        If txtTRGSeries.Text.Trim.Length > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        'expiry date
        If ctlContractSelector.ExpiryDate.Trim.Length > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If


        If ctlContractSelector.DisplayStrikePrice.Trim.Length > 0 Then
            strCheckString.Append("Y")
        Else
            strCheckString.Append("N")
        End If

        ' On these three exchanges the option-type flag is forced to Y, whatever the selector
        ' holds.
        If cboTRGExchange.Text.ToUpper = EX_NMCE.ToUpper OrElse cboTRGExchange.Text.ToUpper = EX_MCX_VALUE.ToUpper OrElse cboTRGExchange.Text.ToUpper = EX_GBOT_VALUE.ToUpper Then
            strCheckString.Append("Y")
        Else
            If ctlContractSelector.OptionType.Trim.Length > 0 Then
                strCheckString.Append("Y")
            Else
                strCheckString.Append("N")
            End If
        End If

        ' The string must match an entry exactly, including length and order, so any change to the
        ' flag order needs the same change in arrValidCombination.
        For i = 0 To arrValidCombination.Length - 1
            If strCheckString.ToString = arrValidCombination(i).ToString Then
                Return True
            End If
        Next
        Return False
    End Function 'CheckValidCombination

    ''' <summary>
    ''' Purpose: Getting value of permission from controls on the form
    ''' passed in as ParentForm, any control of the form  
    ''' </summary>
    ''' <returns>integer value of permission to be set in mobjListTradingRights</returns>
    Private Shared Function GetPermissionFromControls(ByRef pobjControls As System.Windows.Forms.Control.ControlCollection) As Integer
        'Purpose: Getting value of permission from controls on the form
        'passed in as ParentForm, any control of the form  

        Dim pobjControl As Control
        ' Each checked box adds 2 to the power of its Tag, so every Tag acts as a bit position.
        ' Example: boxes tagged 0 and 3 checked give 1 + 8 = 9. Only the direct children in the
        ' collection are looked at, not controls nested inside them.
        Dim pintTotalPermission As Integer = 0

        For Each pobjControl In pobjControls
            If pobjControl.GetType.ToString = TYPE_CHECK_BOX Then
                If CType(pobjControl, CheckBox).Checked = True Then
                    pintTotalPermission = pintTotalPermission + 2 ^ pobjControl.Tag
                End If
            End If
        Next
        If pintTotalPermission = 0 Then
            Return 0
        Else
            Return pintTotalPermission
        End If
    End Function 'GetPermissionFromControls


    ''' <summary>
    ''' Purpose: Setting controls on the form with value of permission stored in ParentForm, 
    ''' passed in as ParentForm, pintPermission, 
    ''' </summary>
    Private Shared Sub SetPermissionsControls(ByRef pobjControls As System.Windows.Forms.Control.ControlCollection, ByVal pintPermission As Integer)
        'Purpose: Setting controls on the form with value of permission stored in ParentForm, 
        'passed in as ParentForm, pintPermission, 


        Dim pobjControl As Control

        ' Every box is cleared first, so a box whose bit is not set in pintPermission ends up
        ' unchecked rather than keeping its old state.
        For Each pobjControl In pobjControls
            If pobjControl.GetType.ToString = TYPE_CHECK_BOX Then
                CType(pobjControl, CheckBox).Checked = False
            End If
        Next

        ' This reverses GetPermissionFromControls: a box is checked when the bit at its Tag is
        ' set. Example: 9 checks the boxes tagged 0 and 3.
        For Each pobjControl In pobjControls
            If pobjControl.GetType.ToString = TYPE_CHECK_BOX Then
                If pintPermission And 2 ^ CInt(pobjControl.Tag) Then
                    CType(pobjControl, CheckBox).Checked = True
                End If
            End If
        Next
    End Sub 'SetPermissionsControls

    Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As UserSearchEventArgs)
        Dim colUser As Collection
        Dim objSelectedUser As Search.SearchedUser

        ' Only the first user in the collection is used, and Collection indexes start at 1.
        If Not e Is Nothing AndAlso Not e.Users Is Nothing Then
            colUser = e.Users
            If colUser.Count > 0 Then
                objSelectedUser = colUser.Item(1)
                ' The flag stays up only while the three text boxes are written, so other code of
                ' the class can tell these changes came from a search.
                mblnFillingFromSearch = True
                txtUSBackOfficeId.Text = objSelectedUser.BackOfficeId
                txtUSLOGINID.Text = objSelectedUser.LoginId
                txtTRGUSID.Text = objSelectedUser.Id
                mblnFillingFromSearch = False
            End If
        End If

        ' The search form is hidden rather than closed, so btnFindUser_Click can reuse it until it
        ' is disposed.
        If Not sender Is Nothing Then sender.Hide()
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Visible = True
        End If
        ' Removing the handler here keeps the handler added on each button click from piling up,
        ' which would otherwise run this method once per earlier click.
        RemoveHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
    End Sub 'ReceiveSelectedUser


    Private Sub btnFindUser_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindUser.Click
        ' A disposed search form cannot be shown again, so a new one is created.
        If mobjFrmUserSearch.IsDisposed Then
            mobjFrmUserSearch = New frmUserSearch
        End If

        AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
        mobjFrmUserSearch.MultiSelect = False
        mobjFrmUserSearch.Clear()
        ' The user search is shown modally, and ReceiveSelectedUser runs when its
        ' SelectionFinished event fires.
        mobjFrmUserSearch.ShowDialog()
    End Sub 'btnFindUser_Click

    Private Sub btnProfileSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProfileSearch.Click
        ' The handler is paired with the RemoveHandler in ReceiveSelectedProfile.
        AddHandler mobjFrmProfileSearch.SelectionFinished, AddressOf ReceiveSelectedProfile
        mobjFrmProfileSearch.MultiSelect = False
        mobjFrmProfileSearch.Clear()
        If mblnMDIChild Then
            mobjFrmProfileSearch.MdiParent = mobjGetControlParent.MdiParent
        End If
        ' The parent is hidden while the non-modal profile search is open. ReceiveSelectedProfile
        ' makes it visible again.
        mobjGetControlParent.Visible = False
        mobjFrmProfileSearch.Show()

    End Sub 'btnProfileSearch_Click


    Private Sub ReceiveSelectedProfile(ByVal sender As Object, ByVal e As ProfileSearchEventArgs)
        Dim colProfile As Collection
        Dim objSelectedProfile As Search.SearchedProfile

        If Not e Is Nothing AndAlso Not e.Profiles Is Nothing Then
            colProfile = e.Profiles
            If colProfile.Count > 0 Then
                ' Takes the first selected profile: its id goes to txtTRGPFID and its name to
                ' txtUSProfileId.
                objSelectedProfile = colProfile.Item(1)
                mblnFillingFromSearch = True
                txtTRGPFID.Text = objSelectedProfile.ProfileId
                txtUSProfileId.Text = objSelectedProfile.ProfileName
                mblnFillingFromSearch = False
            End If
        End If
        If Not sender Is Nothing Then sender.Hide()
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Visible = True
        End If
        RemoveHandler mobjFrmProfileSearch.SelectionFinished, AddressOf ReceiveSelectedProfile
    End Sub 'ReceiveSelectedProfile


    ''' <summary>
    ''' All controls are reset to their default value.
    ''' </summary>
    Public Sub CheckMode()
        Dim strSegment As String
        ' mblnLoading stays True until the end of the method, so other code of the class can tell
        ' form changes made while loading from user edits.
        mblnLoading = True
        ctlContractSelector.BackColor = Me.BackColor

        ResetControls(Me.Controls)

        txtTRGType.Text = "1"
        txtTRGUserLevel.Text = "1"
        ' An id of 0 means a new record. The record helper starts from the empty data string and
        ' the contract controls stay disabled.
        If mlngId = 0 Then
            mobjRecordHelper = New RecordHelper(MakeDataString)
            ctlContractSelector.Enabled = False
            pnlSymbolSeries.Enabled = False
            btnClearContract.Enabled = False
            btnFindSymbol.Enabled = False
            btnFindContract.Enabled = False
            EnableDisableControls(False)
            ' A profile passed in fills the profile fields and, when profiles are visible, sets
            ' user level 2. Otherwise the login and back-office ids from the list set level 1.
            If Not mstrProfileId Is Nothing Then
                txtTRGPFID.Text = mstrProfileId
                If mblnProfileVisible Then
                    SetUserProfile(cboUserLevel, 2)
                End If

                If Not mstrProfileName Is Nothing Then
                    txtUSProfileId.Text = mstrProfileName
                End If
            ElseIf Not mobjListTradingRights Is Nothing AndAlso (Not mobjListTradingRights.LoginId Is Nothing And Not mobjListTradingRights.BackOfficeId Is Nothing) Then
                SetUserProfile(cboUserLevel, 1)
                txtUSLOGINID.Text = mobjListTradingRights.LoginId
                txtUSBackOfficeId.Text = mobjListTradingRights.BackOfficeId
            End If
            ' When opened from a calling form with profiles hidden, the level is fixed at 1 and
            ' the combo is locked.
            If Not mobjCallingForm Is Nothing Then
                If mblnProfileVisible Then
                    cboUserLevel.Enabled = True
                Else
                    SetUserProfile(cboUserLevel, 1)
                    cboUserLevel.Enabled = False
                End If
            End If
        Else
            ' For an existing record, GetData leaves mobjRecordHelper as Nothing on failure, and
            ' then the filling below is skipped.
            GetData(mlngId)

            If Not mobjRecordHelper Is Nothing Then
                strSegment = mobjRecordHelper.getFieldByName(ROW_DATA_START, f_Segment)
                FillConrolsWithValues()
                FillintoUserControl()
                ' A segment of "1" or an empty segment keeps the contract selector and its buttons
                ' disabled.
                If strSegment = "1" Or strSegment = "" Then
                    ctlContractSelector.Enabled = False
                    btnClearContract.Enabled = False
                    btnFindContract.Enabled = False
                End If
                ' The level follows the loaded fields: a profile with no login or back-office id
                ' means level 2, and both ids present mean level 1.
                If txtUSProfileId.Text <> "" And txtUSLOGINID.Text = "" And txtUSBackOfficeId.Text = "" Then
                    If mblnProfileVisible Then
                        SetUserProfile(cboUserLevel, 2)
                    End If
                ElseIf txtUSLOGINID.Text <> "" And txtUSBackOfficeId.Text <> "" Then
                    SetUserProfile(cboUserLevel, 1)
                End If
            End If
            EnableDisableControls(False)
        End If
        mblnLoading = False


    End Sub 'CheckMode


    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click


        Dim strMarketId As String
        Dim strSegId As String
        Dim strServerString As String = ""
        Dim strReceivedValues() As String
        Dim rowColumnName() As String
        Dim rowData() As String

        strMarketId = mobjUtilityEMS.GetMarketId(cboTRGMarket)
        strSegId = mobjUtilityEMS.GetSegmentId(cboTRGSegment)

        ' The checks below run in order, and the first one that fails stops the save without
        ' touching the form.
        If txtUSLOGINID.Text.Trim = "" Then
            MyMessage.Show("Please enter login id.", "", Me.Text, CustomDialogIcons.CDI_INFORMATION)
            Exit Sub
        End If

        If cboTRGCategory.Text.Trim = "" OrElse cboTRGCategory.Text.Trim = "ALL" Then
            MyMessage.Show("Category value can not be blank or All for Trading Rights", "", Me.Text, CustomDialogIcons.CDI_WARNING)
            cboTRGCategory.Focus()
            Exit Sub
        End If

        If cboTRGExchange.Text.Trim = "" OrElse cboTRGExchange.Text.Trim = "ALL" Then
            MyMessage.Show("Exchange value can not be blank or All for Trading Rights", "", Me.Text, CustomDialogIcons.CDI_WARNING)
            cboTRGExchange.Focus()
            Exit Sub
        End If

        ' A non-equity market with a symbol chosen needs a segment, and a segment id of 0 counts
        ' as none.
        If strMarketId > MKT_EQUITY_VALUE AndAlso ctlContractSelector.Symbol.Trim.Length > 0 AndAlso strSegId = 0 Then
            MyMessage.Show("Please specify a segment .", "", Me.Text, CustomDialogIcons.CDI_INFORMATION)
            Exit Sub
        End If

        ' On a non-equity segment or market, the contract text fields are cleared and then
        ' refilled from the contract selector, so no stale values are saved.
        If strSegId > SGT_EQUITY_VALUE OrElse strMarketId > MKT_EQUITY_VALUE Then
            txtTRGExpiryDate.Text = ""
            txtTRGInstrumentName.Text = ""
            txtTRGStrikePrice.Text = ""
            txtTRGOptionType.Text = ""

            ' With no instrument and no expiry chosen, an options segment saves expiry 0 and a
            ' futures segment saves strike -1.
            If ctlContractSelector.InstrumentName = "" AndAlso ctlContractSelector.ExpiryDate = "" Then
                If strSegId = SGT_OPTIONS_VALUE Then
                    txtTRGExpiryDate.Text = 0
                ElseIf strSegId = SGT_FUTURES_VALUE Then
                    txtTRGStrikePrice.Text = -1
                End If
            Else
                ' The selector's expiry is converted to its long form using the exchange id and
                ' market id.
                txtTRGExpiryDate.Text = mobjUtilityScript.GetLongExpiryDateForScript(mobjUtilityEMS.GetExchangeId(cboTRGExchange.Text), ctlContractSelector.ExpiryDate, mobjUtilityEMS.GetMarketId(cboTRGMarket.Text))
                txtTRGInstrumentName.Text = ctlContractSelector.InstrumentName

                ' A strike of "-1" from the selector is saved as an empty strike.
                If ctlContractSelector.ActualStrikePrice = "-1" Then
                    txtTRGStrikePrice.Text = ""
                Else
                    txtTRGStrikePrice.Text = ctlContractSelector.ActualStrikePrice
                End If
                txtTRGOptionType.Text = ctlContractSelector.OptionType
            End If


            ' The series is always cleared here and the symbol is taken from the selector, not
            ' from the symbol text box.
            txtTRGSymbol.Text = ""
            txtTRGSeries.Text = ""
            txtTRGSymbol.Text = ctlContractSelector.Symbol
        ElseIf strSegId = SGT_EQUITY_VALUE OrElse strMarketId = MKT_EQUITY_VALUE Then
            txtTRGInstrumentName.Text = ""
            txtTRGExpiryDate.Text = ""
            txtTRGStrikePrice.Text = ""
            txtTRGOptionType.Text = ""

        End If


        ' A blank or "ALL" market is replaced by the market derived from the segment and
        ' instrument name.
        If cboTRGMarket.Text.Trim.Length = 0 OrElse cboTRGMarket.Text.Trim = "ALL" Then
            cboTRGMarket.Text = mobjUtilityEMS.GetMarketString(mobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(strSegId, ctlContractSelector.InstrumentName))
        End If

        If strSegId <> -1 Then
            ' The segment text is rewritten from its id, except when the id is -1.
            cboTRGSegment.Text = mobjUtilityEMS.GetSegmentString(strSegId)
        End If

        ' Edit mode may have left mobjRecordHelper as Nothing, so an empty record is built before
        ' the form values are copied in.
        If mobjRecordHelper Is Nothing Then
            mobjRecordHelper = New RecordHelper(MakeDataString)
        End If

        FillValuesFromControls()

        rowColumnName = mobjRecordHelper.getRecord(ROW_COLUMN_NAME)
        rowData = mobjRecordHelper.getRecord(ROW_DATA_START)

        ' ReDim takes an upper bound, so each array now holds Length + 3 elements, and the added
        ' trailing slots are Nothing.
        ReDim Preserve rowColumnName(rowColumnName.Length + 2) 'For USBackOfficeID and BackOfficeID
        ReDim Preserve rowData(rowData.Length + 2) 'For USBackOfficeID and BackOfficeID

        Try
            ' mlngId picks the servlet: 0 adds a new trading right, and any other value edits the
            ' record loaded earlier.
            If mlngId = 0 Then
                strServerString = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_ADD_TRADING_RIGHT, rowColumnName, rowData, False, Nothing)
            Else
                strServerString = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_EDIT_TRADING_RIGHT, rowColumnName, rowData, False, Nothing)
            End If
        Catch exc As Exception
            ' A failed request shows the message and leaves the form unchanged so the user can try
            ' again.
            MyMessage.Show(exc.Message, "", mobjGetControlParent.Text, CustomDialogIcons.CDI_WARNING)
            Exit Sub
        End Try

        ' The reply is split on "|": field 0 is the status flag, field 1 the message, and an
        ' optional field 2 is the id of an existing record.
        strReceivedValues = strServerString.Split("|")
        If (strReceivedValues(0) <> SUCCESS_FLAG) Then

            MyMessage.Show(strReceivedValues(1).ToString, "", mobjGetControlParent.Text, CustomDialogIcons.CDI_WARNING)
            ' Example: a failure reply carrying id 42 in field 2 sets mlngId to 42 and offers to
            ' load that record.
            If strReceivedValues.Length >= 3 Then 'after the failure if record already exists and its id is givenif record saved and an id is returned due to any reason
                If strReceivedValues(2).ToUpper <> "NULL" And strReceivedValues(2).ToUpper <> "" Then
                    mlngId = strReceivedValues(2).ToString

                    If mlngId > 0 Then
                        Dim objConfResult As CustomDialogResults
                        objConfResult = MyMessage.Show("Do You Want to Modify the Existing Record" & vbCrLf & " 'Yes' will fetch the existing record to be modified ", "", mobjGetControlParent.Text, CustomDialogButtons.CDB_YESNO, CustomDialogIcons.CDI_QUESTION)
                        ' Yes reloads the form from the existing record, with the same level rules
                        ' as in CheckMode. No resets the form to new-record mode and discards the
                        ' helper.
                        If objConfResult = CustomDialogResults.CDR_YES Then
                            mblnLoading = True
                            ResetControls(Controls)
                            GetData(mlngId)

                            If Not mobjRecordHelper Is Nothing Then
                                FillConrolsWithValues()
                                FillintoUserControl()
                            End If
                            If txtUSProfileId.Text <> "" And txtUSLOGINID.Text = "" And txtUSBackOfficeId.Text = "" Then
                                If mblnProfileVisible Then
                                    SetUserProfile(cboUserLevel, 2)
                                End If
                            ElseIf txtUSLOGINID.Text <> "" And txtUSBackOfficeId.Text <> "" Then
                                If mblnProfileVisible Then
                                    SetUserProfile(cboUserLevel, 1)
                                End If
                            End If
                            mblnLoading = False
                        Else
                            ResetControls(Controls)
                            mlngId = 0
                            mobjRecordHelper = Nothing
                            If Not mobjListTradingRights Is Nothing Then
                                mobjListTradingRights.ShowTradingRights = False
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' On success the form is reset. Without a calling form the list is refreshed directly.
            ' Otherwise the parent closes, the caller is shown again, and the list is only flagged
            ' with DoRefresh.
            MyMessage.Show(strReceivedValues(1).ToString, "", mobjGetControlParent.Text, CustomDialogIcons.CDI_INFORMATION)
            ResetControls(Controls)
            If mobjCallingForm Is Nothing Then
                If Not mobjListTradingRights Is Nothing Then
                    mobjListTradingRights.ShowTradingRights = False
                    mobjListTradingRights.GetData()
                End If
            Else
                mobjGetControlParent.Close()
                mobjCallingForm.Visible = True
                If Not mobjListTradingRights Is Nothing Then

                    mobjListTradingRights.DoRefresh = True
                End If

            End If
        End If


    End Sub 'btnSave_Click

    Private Sub GetData(ByVal pintTRGId As Integer)
        ' Both arrays hold four slots, but only index 0 is filled, with the record id.
        Dim rowColumnName(3) As String
        Dim rowData(3) As String
        Dim strServerString As String = ""

        '   Getting column names and its data.  
        rowColumnName(0) = Constants.TradingRights.f_Id
        rowData(0) = pintTRGId

        Try
            ' The pre-edit servlet's reply becomes the new mobjRecordHelper, which
            ' FillConrolsWithValues and FillintoUserControl read from.
            strServerString = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_PRE_EDIT_TRADING_RIGHT, rowColumnName, rowData, False, Nothing)
            mobjRecordHelper = New RecordHelper(strServerString)
        Catch exc As Exception
            MyMessage.Show(exc.Message, "", mobjGetControlParent.Text, CustomDialogIcons.CDI_WARNING)
            ' On failure the helper is set to Nothing, which tells callers to skip filling the
            ' controls.
            mobjRecordHelper = Nothing
        End Try
    End Sub 'GetData
End Class 'TradingRights
