' Holds the field-level helpers of the rights-and-limits editor, which moves values between its
' form controls, a contract selector control and a server record. CheckMode drives the screen: it
' resets the controls, sets the level from the caller name, and then either loads a record from
' the server or builds an empty record from the form's own controls. In edit mode the loaded
' fields are copied into the controls, then into the contract selector by FillintoUserControl;
' FillFromUserControl copies the selection back into the hidden text fields. Checkbox groups are
' stored as one integer bitmask, where each box's Tag gives its bit position.
Partial Public Class RightsLimits
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' Shows a stored bitmask on a group of checkboxes. For example, 5 (binary 101) checks the
    ''' boxes tagged 0 and 2 and leaves every other box clear.
    ''' </summary>
    Private Shared Sub SetLimitsPercentage(ByRef pobjControls As Control.ControlCollection, ByVal pintPermission As Integer)
        Dim objControl, objTemp As Control

        'FIRST : Deselect all the checkboxes
        For Each objControl In pobjControls
            If objControl.GetType().ToString() = Constants.General.TYPE_CHECK_BOX Then
                CType(objControl, CheckBox).Checked = False
            End If
        Next

        'THEN : Loop through thecontrols and mark all bits
        For Each objTemp In pobjControls
            If objTemp.GetType().ToString() = Constants.General.TYPE_CHECK_BOX Then
                ' Each checkbox Tag must convert to an integer bit position, or CType throws.
                If (pintPermission And (2 ^ CType(objTemp.Tag, Integer))) <> 0 Then
                    CType(objTemp, CheckBox).Checked = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does the reverse of SetLimitsPercentage by adding 2 to the power of each checked box's Tag.
    ''' Boxes tagged 0 and 2 give 1 + 4 = 5. No checked boxes, or no checkboxes at all, give 0.
    ''' </summary>
    Private Shared Function GetCheckedLimitsPercentage(ByRef pobjControls As Control.ControlCollection) As Integer
        Dim intPermission As Integer = 0
        Dim objControl As Control

        For Each objControl In pobjControls
            If objControl.GetType().ToString() = Constants.General.TYPE_CHECK_BOX Then
                If CType(objControl, CheckBox).Checked = True Then
                    intPermission = intPermission + 2 ^ objControl.Tag
                End If
            End If
        Next

        If intPermission = 0 Then
            Return 0
        Else : Return intPermission
        End If
    End Function

    Public Property Id() As Long
        Get
            Return mlngId
        End Get
        Set(ByVal Value As Long)
            mlngId = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an empty record whose field names come from the form's own controls, so that
    ''' CheckMode can create a RecordHelper in add mode. Only text boxes directly inside panels are
    ''' included, one level deep.
    ''' </summary>
    Private Function MakeDataString() As String
        Dim strData As String = ""
        Dim strAllTags As String = ""
        Dim objControl, objChildControl As Control

        For Each objControl In Me.Controls
            If objControl.GetType().ToString() = Constants.General.TYPE_TEXT_BOX Or objControl.GetType().ToString() = Constants.General.TYPE_DATE_TIME_PICKER Or objControl.GetType().ToString() = Constants.General.TYPE_GROUP_BOX Or objControl.GetType().ToString() = Constants.General.TYPE_COMBO_BOX Or objControl.GetType().ToString() = Constants.General.TYPE_LIST_BOX Then
                ' Substring(3) drops the three-letter prefix, so "txtRLSymbol" becomes "RLSymbol".
                ' A name shorter than three characters throws ArgumentOutOfRangeException.
                strData = strData & objControl.Name.ToString().Substring(3) & "|"
                strAllTags = strAllTags & "|"
            End If
            If objControl.GetType().ToString() = Constants.General.TYPE_PANEL Then
                For Each objChildControl In objControl.Controls
                    If objChildControl.GetType().ToString() = Constants.General.TYPE_TEXT_BOX Then
                        strData = strData & objChildControl.Name.ToString().Substring(3) & "|"
                        strAllTags = strAllTags & "|"
                    End If
                Next
            End If
        Next

        ' With only txtRLSymbol and cboRLMarket found, this returns
        ' "0||~1|~RLSymbol|RLMarket|~||". The value part has one empty slot per name.
        Return "0||~1|~" & strData & "~" & strAllTags
    End Function
    ''' <summary>
    ''' Each control takes the old Top of the control above it, moving the block up one slot into
    ''' the hidden security panel's place. The order matters, because each line reads a Top that has
    ''' not yet been overwritten.
    ''' </summary>
    Private Sub ControlSpacing()
        'Change the spacing between the controls to avoid overlapping
        If Not pnlSecurity.Visible Then
            pnlRightsControls.Top = ctlContractSelector.Top
            ctlContractSelector.Top = pnlSymbolSeries.Top
            pnlSymbolSeries.Top = pnlSecurity.Top
            btnFindSymbol.Top = pnlSymbolSeries.Top
            btnSelectContract.Top = pnlSymbolSeries.Top
            btnClearContract.Top = pnlSymbolSeries.Top
        End If
    End Sub

    ''' <summary>
    ''' Copies the contract selector's current choice into the hidden text fields, based on the
    ''' selected market and segment. A user-group record clears all contract fields, including
    ''' symbol and series.
    ''' </summary>
    Private Sub FillFromUserControl()

        If optUserGroup.Checked Then
            txtRLInstrumentName.Text = ""
            txtRLExpiryDate.Text = ""
            txtRLStrikePrice.Text = ""
            txtRLOptionType.Text = ""
            txtRLSymbol.Text = ""
            txtRLSeries.Text = ""
        ElseIf mobjUtilityEMS.GetMarketId(cboRLMarket.Text) > Constants.General.MKT_EQUITY_VALUE AndAlso CDbl(mobjUtilityEMS.GetSegmentId(cboRLSegment.Text)) > 0 Then
            txtRLInstrumentName.Text = ctlContractSelector.InstrumentName
            If ctlContractSelector.DisplayStrikePrice = "-1" Then
                txtRLStrikePrice.Text = ""
            Else
                txtRLStrikePrice.Text = ctlContractSelector.DisplayStrikePrice
            End If
            txtRLOptionType.Text = ctlContractSelector.OptionType
            txtRLSymbol.Text = ctlContractSelector.Symbol
            txtRLSeries.Text = ""
            If ctlContractSelector.ExpiryDate.Trim.Length > 0 Then
                ' Turns the selector's expiry into the long stored form, using the exchange and
                ' market ids taken from the combo box texts.
                txtRLExpiryDate.Text = mobjUtilityScript.GetLongExpiryDateForScript(CInt(mobjUtilityEMS.GetExchangeId(cboRLExchange.Text)), ctlContractSelector.ExpiryDate, (mobjUtilityEMS.GetMarketId(cboRLMarket.Text)))
            Else
                txtRLExpiryDate.Text = ""
            End If
        ElseIf mobjUtilityEMS.GetMarketId(cboRLMarket.Text) > Constants.General.MKT_EQUITY_VALUE AndAlso CDbl(mobjUtilityEMS.GetSegmentId(cboRLSegment.Text)) = 0 Then
            txtRLInstrumentName.Text = ""
            txtRLExpiryDate.Text = ""
            txtRLStrikePrice.Text = ""
            txtRLOptionType.Text = ""
            txtRLSymbol.Text = ctlContractSelector.Symbol
        Else
            txtRLInstrumentName.Text = ""
            txtRLExpiryDate.Text = ""
            txtRLStrikePrice.Text = ""
            txtRLOptionType.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Does the reverse of FillFromUserControl for a loaded record. It needs mobjRecordHelper to
    ''' already hold the server data and the text fields to be filled, which is why CheckMode calls
    ''' it after FillControlsWithValues.
    ''' </summary>
    Private Sub FillintoUserControl()
        Dim strSegment, strMarket, strExchange As String

        ' Market, segment and exchange are read from the first data row of the record, not from
        ' the combo boxes.
        strMarket = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.RightLimitBean.f_Market)
        strSegment = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.RightLimitBean.f_Segment)

        strExchange = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.RightLimitBean.f_Exchange)

        'Set the Exchange and Market
        ctlContractSelector.SetExchangeMarket(strExchange, strMarket)

        'Set the Instrument name, symbol and expiry date
        ctlContractSelector.InstrumentName = txtRLInstrumentName.Text

        ' For a non-equity segment the symbol belongs to the selector. The text box is then
        ' cleared, so the symbol is not also kept in the text box.
        If strSegment.ToUpper.Trim <> Constants.General.SGT_EQUITY_VALUE Then
            ctlContractSelector.Symbol = txtRLSymbol.Text
            txtRLSymbol.Text = ""
        End If


        If txtRLExpiryDate.Text.Trim.Length > 0 Then
            ' The stored expiry must be numeric for CLng, and the exchange field must be numeric
            ' for CInt; otherwise the conversion throws.
            ctlContractSelector.ExpiryDate = mobjUtilityScript.GetStringExpiryDate(CInt(strExchange), CLng(txtRLExpiryDate.Text), strMarket)
        Else
            ctlContractSelector.ExpiryDate = ""
        End If

        'Set the Strike price and Option type
        ctlContractSelector.DisplayStrikePrice = txtRLStrikePrice.Text
        ctlContractSelector.OptionType = txtRLOptionType.Text

    End Sub
    ''' <summary>
    ''' Turns every blank or whitespace-only amount box into "0", so that later numeric handling
    ''' never sees an empty string. Boxes that already hold text are not changed.
    ''' </summary>
    Private Sub FillNumericFields()
        'To fill rightslimits with numeric values(amount fields)
        Dim strValue As String = "0"
        If txtRLMaxOrderQuantity.Text.Trim = "" Then txtRLMaxOrderQuantity.Text = strValue
        If txtRLTradeTurnoverLimit.Text.Trim = "" Then txtRLTradeTurnoverLimit.Text = strValue
        If txtRLTurnoverLimit.Text.Trim = "" Then txtRLTurnoverLimit.Text = strValue
        If txtRLTradeGrossExposure.Text.Trim = "" Then txtRLTradeGrossExposure.Text = strValue
        If txtRLTradeNetExposure.Text.Trim = "" Then txtRLTradeNetExposure.Text = strValue
        If txtRLGrossExposure.Text.Trim = "" Then txtRLGrossExposure.Text = strValue
        If txtRLNetExposure.Text.Trim = "" Then txtRLNetExposure.Text = strValue
        If txtRLBuyAmount.Text.Trim = "" Then txtRLBuyAmount.Text = strValue
        If txtRLSellAmount.Text.Trim = "" Then txtRLSellAmount.Text = strValue
        If txtRLBuyOutstandingAmount.Text.Trim = "" Then txtRLBuyOutstandingAmount.Text = strValue
        If txtRLSellOutstandingAmount.Text.Trim = "" Then txtRLSellOutstandingAmount.Text = strValue
        If txtRLTotalBuyAmount.Text.Trim = "" Then txtRLTotalBuyAmount.Text = strValue
        If txtRLTotalSellAmount.Text.Trim = "" Then txtRLTotalSellAmount.Text = strValue
        If txtRLMaxOrderValue.Text.Trim = "" Then txtRLMaxOrderValue.Text = strValue
    End Sub

    ''' <summary>
    ''' Checks only text boxes one level inside panels whose Tag equals the amount tag, with an
    ''' upper bound of 999999999999999. The first failure shows the message, focuses that box and
    ''' returns False. A form with no such boxes returns True.
    ''' </summary>
    Private Function ValidateAmountField() As Boolean
        'Validates value entered in dynamic textboxes
        'Purpose : it first checks the tag of control and then calls validation function 

        Dim strError As String
        For Each objControl As Control In Controls
            If objControl.GetType.ToString = Constants.General.TYPE_PANEL Then
                For Each objChildControl As Control In objControl.Controls
                    If objChildControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then
                        If objChildControl.Tag = Constants.General.AMOUNT_TAG Then
                            strError = Utilities.UtilityValidateChar.ValidatePrice(objChildControl.Text, 999999999999999.0, -1, 2, False)
                            ' Any "-1" inside the validator's message is shown as "0" before
                            ' display.
                            strError = strError.Replace("-1", "0")
                            If strError <> "Success" Then
                                CommonDialog.MyMessage.Show(strError, "", Me.Text, CommonDialog.CustomDialogIcons.MSG_Error)
                                objChildControl.Select()
                                Return False
                            End If
                        End If
                    End If
                Next
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Prepares the screen for add or edit mode. Edit mode loads the record for mlngId from the
    ''' server, while add mode works from an empty record built by MakeDataString.
    ''' </summary>
    Sub CheckMode()
        'To check mode(for viewing/editing purpose)
        'if ADD_MODE then new data will be loaded else data will be loaded for editing purpose
        Dim strKeys(3), strValues(3), strSegment As String, strReturn As String = ""


        Me.ResetControls(Me.Controls, True)

        'Set the BackColor of contract selector control so that it blends with the color of the tabpage
        ctlContractSelector.BackColor = Me.BackColor

        ' Rows 0 and 1 each get seven 12-character Y/N patterns. Rows 2 and 3 get one slot each,
        ' which is left as Nothing.
        marrValidCombination = New String(3)() {New String(6) {}, New String(6) {}, New String(0) {}, New String(0) {}}

        marrValidCombination(0)(0) = "YYYYYNNNNNNN"
        marrValidCombination(0)(1) = "YYYYNNNNNNNN"
        marrValidCombination(0)(2) = "YYNYYNNNNNNN"
        marrValidCombination(0)(3) = "YYNYNNNNNNNN"
        marrValidCombination(0)(4) = "YYYNNNNNNNNN"
        marrValidCombination(0)(5) = "YYNNNNNNNNNN"
        marrValidCombination(0)(6) = "YNNNNNNNNNNN"
        marrValidCombination(1)(0) = "YYYYYNNNNNNN"
        marrValidCombination(1)(1) = "YYYYNNNNNNNN"
        marrValidCombination(1)(2) = "YYNYYNNNNNNN"
        marrValidCombination(1)(3) = "YYNYNNNNNNNN"
        marrValidCombination(1)(4) = "YYYNNNNNNNNN"
        marrValidCombination(1)(5) = "YYNNNNNNNNNN"
        marrValidCombination(1)(6) = "YNNNNNNNNNNN"

        'Dont load the data import tab data here
        mblnLoaded = False

        ' Any non-Nothing caller name forces add mode, even a name that matches no case. An
        ' unmatched name changes only the mode, not the level fields.
        If Not mstrCallerName Is Nothing Then
            Select Case mstrCallerName.ToUpper
                Case "USER LEVEL"            ' This case is for user level
                    Me.Text = "User Level"
                    optUser.Checked = True
                    txtRLUserLevel.Text = "1"
                    txtRLType.Text = "1"

                Case "USER GROUP LEVEL"      ' This case is for user group level
                    Me.Text = "UserGroup Level"
                    optUserGroup.Checked = True
                    txtRLUserLevel.Text = "2"
                    txtRLType.Text = "1"
                Case "SECURITY LEVEL"        ' This case for security level
                    Me.Text = "Security Level"
                    txtRLUserLevel.Text = "1"
                    txtRLType.Text = "0"
                    ' Security and default levels both store type 0 with the default box ticked.
                    ' The user-group level is the only one that stores user level 2.
                    chkDefault.Checked = True
                    optUser.Checked = True
                Case "DEFAULT"               ' This case is for default level
                    Me.Text = "Default"
                    txtRLUserLevel.Text = "1"
                    txtRLType.Text = "0"
                    chkDefault.Checked = True
                    optUser.Checked = True
            End Select
            mlngId = Constants.General.ADD_MODE
        End If


        ' Edit mode: fetch the record by its RLID key. strKeys and strValues are sized for four
        ' entries, but only the first is used.
        If mlngId <> Constants.General.ADD_MODE Then
            strKeys(0) = Constants.RightsLimits.RLID
            strValues(0) = CStr(mlngId)

            ' If the server call throws, the message is shown and the record is not loaded.
            Try
                strReturn = mobjGetDataFromServer.GetDataFromServer(Constants.RightsLimits.SERVLET_NAME_PREEDIT_RIGHTSLIMITS, strKeys, strValues, False, Nothing)

            Catch ex As Exception
                CommonDialog.MyMessage.Show(ex.Message, "", Me.Text, CommonDialog.CustomDialogIcons.MSG_Error)
                ' Leaving here keeps the previous record helper and the reset controls unfilled.
                Exit Sub
            End Try

            mobjRecordHelper = New RecordSplitter.RecordHelper(strReturn)

            'Fills the Rights limits controls with the value(retrieved from server) 
            FillControlsWithValues()
            'Fills the UserControl with the overall instrument name, symbol and expiry date(if applicable)
            FillintoUserControl()


            strSegment = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.RightLimitBean.f_Segment)

            ' Segment "1" or a missing segment disables contract selection.
            If strSegment = "1" Or strSegment = "" Then
                ctlContractSelector.Enabled = False
                btnClearContract.Enabled = False
                btnSelectContract.Enabled = False
            End If

            ' A profile id without login and back-office ids means profile level 2. Having both
            ' login and back-office ids means level 1; any other mix leaves the level unchanged.
            If txtUSProfileId.Text <> "" And txtUSLOGINID.Text = "" And txtUSBackOfficeId.Text = "" Then
                SetUserProfile(cboUserProfileLevel, 2)
            ElseIf txtUSLOGINID.Text <> "" And txtUSBackOfficeId.Text <> "" Then
                SetUserProfile(cboUserProfileLevel, 1)
            End If

            EnableDisableControls(False)

        Else
            EnableDisableControls(False)
            ' The empty record lets later getFieldByName calls work before anything has been
            ' saved.
            mobjRecordHelper = New RecordSplitter.RecordHelper(Me.MakeDataString)

            ' A profile id passed in takes priority over a list entry's login. Either source locks
            ' the default checkbox.
            If Not mstrProfileId Is Nothing Then
                txtRLPFID.Text = mstrProfileId
                SetUserProfile(cboUserProfileLevel, 2)
                If Not mstrProfileName Is Nothing Then
                    txtUSProfileId.Text = mstrProfileName
                End If
                chkDefault.Enabled = False
            ElseIf Not mobjListRightLimits Is Nothing Then
                ' Level 1 with login data is set only when both the login id and the back-office
                ' id are present.
                If Not mobjListRightLimits.LoginId Is Nothing And Not mobjListRightLimits.BackofficeId Is Nothing Then
                    SetUserProfile(cboUserProfileLevel, 1)
                    txtUSLOGINID.Text = mobjListRightLimits.LoginId
                    txtUSBackOfficeId.Text = mobjListRightLimits.BackofficeId
                End If
                chkDefault.Enabled = False
            End If


            If Not mobjCallingForm Is Nothing Then

                ' With a calling form, the profile level stays editable only when profiles are
                ' visible; otherwise it is forced to level 1.
                If mblnProfileVisible Then
                    cboUserProfileLevel.Enabled = True
                Else
                    SetUserProfile(cboUserProfileLevel, 1)
                End If

            End If

            txtRLBRID.Text = "1"

            ' New records start with contract and symbol selection disabled, whatever the level.
            ctlContractSelector.Enabled = False
            btnClearContract.Enabled = False
            btnSelectContract.Enabled = False
            pnlSymbolSeries.Enabled = False
            btnFindSymbol.Enabled = False
        End If

    End Sub
End Class
