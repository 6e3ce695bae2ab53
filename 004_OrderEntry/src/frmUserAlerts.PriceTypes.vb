' Shows, checks and toggles the price-type details of a user alert, alongside the general alert
' fields, all read from the record rows in mobjRecordHelper. Controls are tied to each other by
' name: the first three characters (a type prefix) are dropped, and any control whose remaining
' name starts with a check box's remainder belongs to that check box.
' FillControlsWithPriceTypeDetails records the checked price types in mobjControlNames and
' mobjAssignedPriceTypes, keyed by detail row, and then fills the linked controls.
' ValidatePriceTypeDetails reads mobjControlNames again after calling GetSelectedPriceItems. The
' CheckedChanged handler, wired by SetEventHandler, enables or clears the linked controls in
' whichever alert panel the security/index radio buttons select.
Imports GUI
Imports RecordSplitter

Partial Public Class frmUserAlerts
    Inherits cmpForm

    'Holds the record helper object

#Region "PriceTypes"

    ''' <summary>
    ''' Runs in two passes over the direct children of pobjControl: the first checks the box for
    ''' each detail row's price type, and the second fills the text, combo and radio controls linked
    ''' to each checked box from that same row.
    ''' </summary>
    Private Sub FillControlsWithPriceTypeDetails(ByVal pobjControl As Control)
        ' The row count sits at ROW_DATA_START + 1, column 0. Detail rows start at ROW_DATA_START
        ' + 3, and field names are looked up in the header row at ROW_DATA_START + 2, so detail
        ' row 0 is record row ROW_DATA_START + 3.
        Dim lintRows As Integer = mobjRecordHelper.getField(Constants.General.ROW_DATA_START + 1, 0)
        ' Both tables are rebuilt on every call, so nothing is left over from an earlier load.
        mobjControlNames = New Hashtable
        mobjAssignedPriceTypes = New Hashtable
        Dim lintCount As Integer = 0
        Dim lstrPriceValue As String
        For lintRow As Integer = lintCount To lintRows - 1
            Dim lstrPriceType As String
            Dim lstrCount As String
            lstrPriceType = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START + 3 + lintRow, Constants.UserAlertDetailBean.f_PriceType, Constants.General.ROW_DATA_START + 2)
            lstrCount = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START + 3 + lintRow, Constants.UserAlertDetailBean.f_Count, Constants.General.ROW_DATA_START + 2)
            ' Keyed by detail row index, so keys are distinct. The count of this table sets the
            ' bound of the second pass.
            mobjAssignedPriceTypes.Add(lintRow, GetPriceTypeName(lstrPriceType))

            For Each lobjControl As Control In pobjControl.Controls
                ' Each control gets its own Try. A failure, such as a second check box whose tag
                ' matches the same row (duplicate key in Add), is swallowed and the scan moves on.
                Try
                    If lobjControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX Then
                        If Not lobjControl.Tag Is Nothing Then
                            ' The tag is compared with the price type name without regard to case.
                            If lobjControl.Tag.ToString.ToUpper.Equals(GetPriceTypeName(lstrPriceType).ToUpper) Then
                                CType(lobjControl, CheckBox).Checked = True
                                ' Stores the name minus its prefix. That remainder is what the
                                ' second pass and validation use to find the sibling controls.
                                mobjControlNames.Add(lintRow, CType(lobjControl, CheckBox).Name.Substring(3))
                                If Not lstrCount = "" Then
                                    If lstrCount > 0 Then
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

            Next
        Next

        ' Rows whose price type matched no check box have no key in mobjControlNames and are
        ' skipped. The check box itself also matches the prefix test, but no branch below handles
        ' its type.
        For Each lobjControl As Control In pobjControl.Controls
            For y As Integer = 0 To mobjAssignedPriceTypes.Count - 1
                If mobjControlNames.ContainsKey(y) Then
                    If lobjControl.Name.Substring(3).StartsWith(mobjControlNames(y)) Then
                        If lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then
                            ' The value is read from the same detail row y that produced the check
                            ' box match.
                            lstrPriceValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START + 3 + y, Constants.UserAlertDetailBean.f_Value, Constants.General.ROW_DATA_START + 2)
                            If Not lstrPriceValue Is Nothing AndAlso Not lstrPriceValue = "" Then
                                If Not CType(lobjControl, TextBox).Tag Is Nothing Then
                                    If CType(lobjControl, TextBox).Tag = Constants.General.AMOUNT_TAG Then
                                        ' Under late binding the string is divided as a number and
                                        ' stored back as text, scaling the stored amount by
                                        ' AMOUNT_FACTOR for display.
                                        lstrPriceValue = lstrPriceValue / Constants.General.AMOUNT_FACTOR
                                    ElseIf CType(lobjControl, TextBox).Tag = Constants.General.PERCENTAGE_TAG Then
                                        lstrPriceValue = lstrPriceValue / Constants.General.PERCENTAGE_FACTOR
                                    End If
                                End If
                            Else
                                ' A missing or empty value blanks the box so that no earlier text
                                ' stays shown.
                                lstrPriceValue = ""
                            End If
                            CType(lobjControl, TextBox).Text = lstrPriceValue
                        End If
                        If lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                            ' The stored type code goes through GetTypeValue and is shown as the
                            ' combo's text.
                            CType(lobjControl, ComboBox).Text = GetTypeValue(mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START + 3 + y, Constants.UserAlertDetailBean.f_Type, Constants.General.ROW_DATA_START + 2))
                        End If
                        ' A radio button is checked when its tag equals GetValueType of the row's
                        ' value-type field, ignoring case. This pass has no Try, so radio buttons
                        ' reached here need a Tag.
                        If lobjControl.GetType.ToString = Constants.General.TYPE_RADIO_BUTTON Then
                            lstrPriceValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START + 3 + y, Constants.UserAlertDetailBean.f_ValueType, Constants.General.ROW_DATA_START + 2)
                            If CType(lobjControl, RadioButton).Tag.ToString.ToUpper = GetValueType(lstrPriceValue).ToString.ToUpper Then
                                CType(lobjControl, RadioButton).Checked = True
                            End If
                        End If
                        ' Radio buttons grouped in a panel are searched one level deep with the
                        ' same value-type rule.
                        If lobjControl.GetType.ToString = Constants.General.TYPE_PANEL Then
                            For Each lioboptControl As Control In lobjControl.Controls
                                If lioboptControl.GetType.ToString = Constants.General.TYPE_RADIO_BUTTON Then
                                    lstrPriceValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START + 3 + y, Constants.UserAlertDetailBean.f_ValueType, Constants.General.ROW_DATA_START + 2)
                                    If CType(lioboptControl, RadioButton).Tag.ToString.ToUpper = GetValueType(lstrPriceValue).ToString.ToUpper Then
                                        CType(lioboptControl, RadioButton).Checked = True
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns an empty string when every selected price type is complete. Otherwise it returns the
    ''' message for the first gap it finds and moves focus to the control at fault.
    ''' </summary>
    Public Function ValidatePriceTypeDetails(ByVal pobjControl As Control) As String

        GetSelectedPriceItems(pobjControl)
        ' No selected price type at all is reported before any control is examined.
        If mobjControlNames.Count = 0 Then
            Return "Please Select Any PriceType"
        End If

        For Each lobjControl As Windows.Forms.Control In pobjControl.Controls
            For index As Integer = 0 To mobjControlNames.Count - 1
                ' Hashtable lookup by key, so this relies on keys 0 to Count - 1 being present in
                ' mobjControlNames.
                If lobjControl.Name.Substring(3).StartsWith(mobjControlNames(index).ToString()) Then
                    If lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then
                        If CType(lobjControl, TextBox).Text = "" Then
                            CType(lobjControl, TextBox).Focus()
                            Return "Please Enter a value for the Selected PriceType"
                        End If
                    End If
                    If lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                        ' A combo fails if nothing is selected or if its text is empty.
                        If CType(lobjControl, ComboBox).SelectedIndex = -1 OrElse CType(lobjControl, ComboBox).Text = "" Then
                            CType(lobjControl, ComboBox).Focus()
                            Return "Please Select the Type for the Selected PriceType "
                        End If
                    End If
                End If
            Next
        Next
        ' An empty string is the success result callers test for.
        Return ""
    End Function

#End Region

    ''' <summary>
    ''' Fills the general alert controls from the first data row (ROW_DATA_START). Each control's
    ''' name minus its three-character prefix is used as the field name, and panels are walked
    ''' recursively. Exceptions are swallowed per control, so a failing field leaves that control as
    ''' it was and the rest still load.
    ''' </summary>
    Private Sub FillControlsWithValues(ByVal pobjControlCollection As System.Windows.Forms.Control.ControlCollection)
        Dim lstrValue As String
        For Each lobjControl As Control In pobjControlCollection
            Try
                If lobjControl.GetType.ToString = Constants.General.TYPE_AUTOCOMPLETE_TEXT_BOX Then
                    lstrValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.ToString.Substring(3))
                    lobjControl.Text = lstrValue
                ElseIf lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then
                    lstrValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.ToString.Substring(3))
                    If Not lstrValue Is Nothing AndAlso Not lstrValue = "" Then
                        If CType(lobjControl, TextBox).Tag = Constants.General.AMOUNT_TAG Then
                            ' CDbl on non-numeric text throws, and the Catch below leaves the box
                            ' unchanged.
                            lstrValue = CDbl(lstrValue.Trim) / Constants.General.AMOUNT_FACTOR
                        ElseIf CType(lobjControl, TextBox).Tag = Constants.General.PERCENTAGE_TAG Then
                            lstrValue = CDbl(lstrValue.Trim) / Constants.General.PERCENTAGE_FACTOR
                        End If
                    Else
                        lstrValue = ""
                    End If
                    lobjControl.Text = lstrValue
                End If

                ' RichTextBox is matched by its literal type name, ignoring case, and gets the raw
                ' value.
                If lobjControl.GetType.ToString.ToUpper = "System.Windows.Forms.RichTextBox".ToString.ToUpper Then
                    lstrValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.ToString.Substring(3))
                    lobjControl.Text = lstrValue
                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                    lstrValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.ToString.Substring(3))
                    ' Segment and exchange combos are set through gobjUtilityEMS with the stored
                    ' value rather than by assigning text.
                    If lobjControl.Name.ToUpper.ToString = "CBOUASEGMENTID" Then
                        gobjUtilityEMS.SetMarketId(CType(cboUASegmentId, ComboBox), lstrValue)
                    End If
                    If lobjControl.Name.ToUpper.ToString = "CBOUAEXID" Then
                        gobjUtilityEMS.SetExchangeId(CType(cboUAEXID, ComboBox), lstrValue)
                    End If
                    If lobjControl.Name.ToUpper.ToString = "CBOUAINDEXNAME" Then
                        lstrValue = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.ToString.Substring(3))
                        ' A non-empty index name makes the combo visible and selects the item
                        ' whose IndexName matches, ignoring case. With no match the selection is
                        ' left as is.
                        If lstrValue <> "" Then
                            lobjControl.Visible = True
                            For Each lobjItem As IndexItem In cboUAIndexName.Items
                                If lobjItem.IndexName.ToUpper = lstrValue.ToString.ToUpper Then
                                    cboUAIndexName.SelectedItem = lobjItem
                                    cboUAIndexName.Text = lstrValue
                                End If
                            Next
                        Else
                            cboUAIndexName.Text = ""
                        End If

                    End If
                End If


                If lobjControl.GetType.ToString = Constants.General.TYPE_PANEL Then
                    ' The two alert panels are skipped here because their controls are filled from
                    ' the detail rows by FillControlsWithPriceTypeDetails.
                    If lobjControl.Name.ToUpper() <> "PNLINDEXALERT" Then
                        If lobjControl.Name.ToUpper() <> "PNLSECURITYALERT" Then
                            FillControlsWithValues(lobjControl.Controls)
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        ' Runs when no index name was loaded and the segment's market id is above
        ' MKT_EQUITY_VALUE. The contract selector then gets its exchange and market before the
        ' instrument, symbol, expiry, strike and option type fields are assigned.
        If cboUAIndexName.Text = "" AndAlso gobjUtilityEMS.GetMarketId(cboUASegmentId.Text) > Constants.General.MKT_EQUITY_VALUE Then
            ctlContractSelector.SetExchangeMarket(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text), _
                                                  gobjUtilityEMS.GetMarketId(cboUASegmentId.Text))
            ctlContractSelector.InstrumentName = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, _
                                          Constants.UserAlertBean.f_InstrumentName)
            ctlContractSelector.Symbol = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, _
                                         Constants.UserAlertBean.f_Symbol)
            ' The stored expiry is read as a Long and turned into display text for the current
            ' exchange and market.
            ctlContractSelector.ExpiryDate = gobjUtilityScript.GetStringExpiryDate(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text), _
             CLng(mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_ExpiryDate)), _
                                  gobjUtilityEMS.GetMarketId(cboUASegmentId.Text))
            ctlContractSelector.DisplayStrikePrice = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_StrikePrice)
            ctlContractSelector.OptionType = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_OptionType)
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the price type check boxes.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub chkPriceType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only check box senders are handled. Any other sender leaves the form untouched.
        If sender.GetType.ToString.ToUpper = Constants.General.TYPE_CHECK_BOX.ToUpper Then
            Dim pblnIsChecked As Boolean = CType(sender, CheckBox).Checked
            ' One of rbnUASecurity or rbnUAIndex must be checked. If neither is, lControl stays
            ' Nothing and the loop below fails.
            Dim lControl As Control = Nothing
            If CType(rbnUASecurity, RadioButton).Checked = True Then
                lControl = pnlSecurityAlert
            ElseIf CType(rbnUAIndex, RadioButton).Checked = True Then
                lControl = pnlIndexAlert
            End If

            For Each lobjContr As Control In lControl.Controls
                ' Prefix match ignoring case: for a sender named chkLTP the remainder is LTP, so
                ' txtLTPValue (LTPVALUE) is linked. Any longer remainder that starts with LTP is
                ' linked too.
                If ((lobjContr.Name.ToUpper().Substring(3)).StartsWith(CType(sender, Control).Name.Substring(3).ToUpper)) Then
                    If lobjContr.GetType.ToString.ToUpper = Constants.General.TYPE_COMBO_BOX.ToUpper Then
                        ' Unchecking clears the combo before disabling it, while checking only
                        ' enables it and leaves it empty for input.
                        If pblnIsChecked = False Then
                            CType(lobjContr, ComboBox).SelectedIndex = -1
                        End If
                        lobjContr.Enabled = pblnIsChecked
                    ElseIf lobjContr.GetType.ToString.ToUpper = Constants.General.TYPE_TEXT_BOX.ToUpper Then
                        If pblnIsChecked = False Then
                            lobjContr.Text = ""
                        End If
                        lobjContr.Enabled = pblnIsChecked
                    ElseIf lobjContr.GetType.ToString.ToUpper = Constants.General.TYPE_PANEL.ToUpper Then
                        ' Enabling or disabling a panel covers the radio buttons inside it.
                        lobjContr.Enabled = pblnIsChecked
                    End If

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Clears and disables every combo and text box, and disables every panel, directly inside the
    ''' given panel. Check boxes are left untouched, so they can still enable their controls again
    ''' through the CheckedChanged handler.
    ''' </summary>
    Private Shared Sub DisablePriceTypeOptions(ByVal pobjControl As Windows.Forms.Panel)

        For Each lobjControl As System.Windows.Forms.Control In pobjControl.Controls
            If lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_COMBO_BOX.ToUpper Then
                CType(lobjControl, ComboBox).SelectedIndex = -1
                lobjControl.Enabled = False
            ElseIf lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_TEXT_BOX.ToUpper Then
                lobjControl.Text = ""
                lobjControl.Enabled = False
            ElseIf lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_PANEL.ToUpper Then
                lobjControl.Enabled = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same reset as the Panel overload, for controls held in a GroupBox.
    ''' </summary>
    Private Shared Sub DisablePriceTypeOptions(ByVal pobjControl As Windows.Forms.GroupBox)

        For Each lobjControl As System.Windows.Forms.Control In pobjControl.Controls
            If lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_COMBO_BOX.ToUpper Then
                CType(lobjControl, ComboBox).SelectedIndex = -1
                lobjControl.Enabled = False
            ElseIf lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_TEXT_BOX.ToUpper Then
                lobjControl.Text = ""
                lobjControl.Enabled = False
            ElseIf lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_PANEL.ToUpper Then
                lobjControl.Enabled = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds chkPriceType_CheckedChanged to each check box directly in the panel. Each call adds the
    ''' handler again, so calling twice makes it run twice per change.
    ''' </summary>
    Private Sub SetEventHandler(ByVal pAlertPanel As Windows.Forms.Panel)

        For Each lobjControl As System.Windows.Forms.Control In pAlertPanel.Controls
            If lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_CHECK_BOX.ToUpper Then
                AddHandler CType(lobjControl, CheckBox).CheckedChanged, AddressOf chkPriceType_CheckedChanged
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same wiring as the Panel overload, for check boxes held in a GroupBox.
    ''' </summary>
    Private Sub SetEventHandler(ByVal pAlertPanel As Windows.Forms.GroupBox)

        For Each lobjControl As System.Windows.Forms.Control In pAlertPanel.Controls
            If lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_CHECK_BOX.ToUpper Then
                AddHandler CType(lobjControl, CheckBox).CheckedChanged, AddressOf chkPriceType_CheckedChanged
            End If
        Next

    End Sub

    ''' <summary>
    ''' Closes the form without reading or saving any field.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Works like the CheckedChanged handler, but the enabled state is passed in and the name
    ''' prefix comes from pobjControl. It needs the same choice of security or index radio button to
    ''' pick the panel.
    ''' </summary>
    Private Sub DisableNonEditableRecords(ByVal pobjControl As System.Windows.Forms.Control, ByVal pblnEnabled As Boolean)

        Dim lobjAlert As Control = Nothing
        If CType(rbnUASecurity, RadioButton).Checked = True Then
            lobjAlert = pnlSecurityAlert
        ElseIf CType(rbnUAIndex, RadioButton).Checked = True Then
            lobjAlert = pnlIndexAlert
        End If

        For Each lobjControl As System.Windows.Forms.Control In lobjAlert.Controls
            If lobjControl.Name.ToUpper.Substring(3).StartsWith(pobjControl.Name.Substring(3).ToUpper) Then
                If lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_COMBO_BOX.ToUpper Then
                    ' Values are cleared only when disabling, and enabling leaves existing content
                    ' in place.
                    If pblnEnabled = False Then CType(lobjControl, ComboBox).SelectedIndex = -1
                    lobjControl.Enabled = pblnEnabled
                ElseIf lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_TEXT_BOX.ToUpper Then
                    If pblnEnabled = False Then lobjControl.Text = ""
                    lobjControl.Enabled = pblnEnabled
                ElseIf lobjControl.GetType.ToString.ToUpper = Constants.General.TYPE_PANEL.ToUpper Then
                    lobjControl.Enabled = pblnEnabled
                End If
            End If
        Next

    End Sub

End Class
