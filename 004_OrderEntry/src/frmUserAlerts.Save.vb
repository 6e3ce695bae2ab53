' Saves a user price alert after validating the form, then sends it to the server as an add or
' edit request and closes the form on success. btnSave_Click checks the exchange, user, market,
' security or contract, index and volume, and then applies default values. It then builds an empty
' name/value record with MakeDataString and fills it through FillValuesFromControls.
' GetSelectedPriceItems rebuilds the shared mobjControlNames and mobjSelectedPriceTypes tables,
' and FillPriceTypeDetailsFromControls reads them by index, so it must run after
' GetSelectedPriceItems has been called for the same panel. In edit mode, existing detail values
' are copied from mobjRH, where record 5 holds the detail field names and records from 6 on hold
' the rows already assigned.
Imports System.Windows.Forms
Imports CommonDialog

Imports Constants
Imports RecordSplitter
Imports GUI
Imports UserConfiguration
Imports Utilities
Imports MyMenu_WPF
Imports ContractSelector
Partial Public Class frmUserAlerts
    Inherits cmpForm

#Region "Private Declarations"
#End Region
#Region "Controls"
#End Region
#Region "Events"

#End Region
#Region "Private Methods"

    ''' <summary>
    ''' Each failed check shows a message and exits before anything is sent, so the server is only
    ''' contacted once every check has passed.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If cboUAEXID.Text = "" Then
            MyMessage.Show("Please Select an Exchange", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            Exit Sub
        End If
        ' The user box is only checked when it is visible, so a hidden user field never blocks
        ' saving.
        If txtUserID.Visible = True Then
            If txtUserID.Text.Length = 0 Then
                MyMessage.Show("Please Select User", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If
        End If
        '-----Market Id not available
        If cboUASegmentId.Text = "" Then
            MyMessage.Show("Please Select A Market", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            Exit Sub
        Else
            If rbnUASecurity.Checked = True Then
                If gobjUtilityEMS.GetMarketId(cboUASegmentId.Text.ToUpper) = Constants.General.MKT_EQUITY_VALUE Then
                    ' A security is rejected only when symbol and series are both blank; if either
                    ' one is given, the lookup below is attempted.
                    If txtUASymbol.Text.Trim = "" AndAlso txtUASeries.Text.Trim = "" Then
                        MyMessage.Show("Please select a valid Security", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                        Exit Sub
                    End If


                    Dim objUASecurity As Utilities.Security

                    objUASecurity = gobjUtilityScript.GetScript(CInt(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.ToUpper)), _
                                                         CInt(gobjUtilityEMS.GetMarketId(cboUASegmentId.Text.ToUpper)), _
                                                          txtUASymbol.Text, txtUASeries.Text)
                    ' All three token boxes are cleared first, so a failed lookup or an exchange
                    ' that is neither BSE nor NSE leaves them empty instead of holding values from
                    ' an earlier security.
                    txtUAToken.Text = ""
                    txtUANSEToken.Text = ""
                    txtUABSEToken.Text = ""

                    If Not objUASecurity Is Nothing Then
                        txtUAToken.Text = objUASecurity.Token

                        ' The exchange-specific token is chosen by exchange id: BSE fills only the
                        ' BSE token box and NSE fills only the NSE token box.
                        If gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.ToUpper) = Constants.General.EX_BSE_VALUE Then
                            txtUABSEToken.Text = objUASecurity.BSEToken
                        ElseIf gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.ToUpper) = Constants.General.EX_NSE_VALUE Then
                            txtUANSEToken.Text = objUASecurity.NSEToken
                        End If
                    End If
                End If
                If gobjUtilityEMS.GetMarketId(cboUASegmentId.Text.ToUpper) = Constants.General.MKT_DERIVATIVE_VALUE OrElse _
                gobjUtilityEMS.GetMarketId(cboUASegmentId.Text.ToUpper) = Constants.General.MKT_CURRENCY_VALUE OrElse _
                gobjUtilityEMS.GetMarketId(cboUASegmentId.Text.ToUpper) = Constants.General.MKT_COMMODITIES_VALUE Then
                    ' The contract counts as unselected only when all five selector parts are
                    ' empty; any partial choice goes on to IsValidContract, whose non-empty return
                    ' text is the error shown.
                    If ctlContractSelector.InstrumentName = "" AndAlso _
                    ctlContractSelector.Symbol = "" AndAlso _
                    ctlContractSelector.ExpiryDate = "" AndAlso _
                    ctlContractSelector.DisplayStrikePrice = "" AndAlso _
                     ctlContractSelector.OptionType = "" Then
                        MyMessage.Show("Please Select a contract", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                        Exit Sub
                    Else
                        'Validate the contract
                        Dim strContractError As String
                        strContractError = ctlContractSelector.IsValidContract()
                        If strContractError <> "" Then
                            MyMessage.Show(strContractError, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                            Exit Sub
                        End If
                    End If
                End If
            End If
            If rbnUAIndex.Checked = True Then
                If cboUAIndexName.SelectedIndex = -1 Then
                    MyMessage.Show("Please select an Index", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    Exit Sub
                End If
            End If
            If txtTradeVolume.Text.Trim <> "" Then
                ' ValidateVolume returns the literal "Success" when the volume passes; any other
                ' text is an error message, and focus moves back to the volume box so it can be
                ' corrected.
                Dim strvalidateTmp As String = UtilityValidateChar.ValidateVolume(txtTradeVolume.Text, 9999999999, 0, 0, True)
                If strvalidateTmp <> "Success" Then
                    MyMessage.Show(strvalidateTmp, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    txtTradeVolume.Focus()
                    Exit Sub
                End If
            End If

            ' Defaults must be written into the controls before FillValuesFromControls reads the
            ' form, because that is when their text becomes record values.
            SetDefaultValues()

            txtUpperCircuit.Text = CStr(-1)
            txtLowerCircuit.Text = CStr(-1)

            Dim strBoundary As String = ""
            If rbnUASecurity.Checked Then
                ' The panel that is validated follows the alert kind, so price fields on the panel
                ' that is not in use are ignored.
                strBoundary = ValidatePriceTypeDetails(pnlSecurityAlert)
            ElseIf rbnUAIndex.Checked Then
                strBoundary = ValidatePriceTypeDetails(pnlIndexAlert)
            End If

            If Not strBoundary.Trim() = "" Then
                MyMessage.Show(strBoundary, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' MakeDataString returns only column names with empty values; the values are set
            ' afterwards by name in FillValuesFromControls.
            mobjRecordHelper = New RecordSplitter.RecordHelper(MakeDataString)

            FillValuesFromControls()

            Dim pstrColumnNames() As String, pstrColumnValues() As String

            ' The header row and the first data row are read back as parallel arrays, so the name
            ' at each index matches the value at the same index.
            pstrColumnNames = mobjRecordHelper.getRecord(Constants.General.ROW_COLUMN_NAME)
            pstrColumnValues = mobjRecordHelper.getRecord(Constants.General.ROW_DATA_START)

            ' ReDim with an upper bound of Length + 2 adds three empty trailing slots to each
            ' array while keeping the existing entries.
            ReDim Preserve pstrColumnNames(pstrColumnNames.Length + 2)
            ReDim Preserve pstrColumnValues(pstrColumnValues.Length + 2)

            Dim mstrServerResponse As String

            ' mlngId equal to ADD_MODE selects the add servlet; any other id is sent to the edit
            ' servlet with the same arrays.
            If mlngId = Constants.General.ADD_MODE Then

                Try
                    mstrServerResponse = GetDataFromServer(Constants.UserAlertBean.SERVLET_ADD_USERALERT, pstrColumnNames, pstrColumnValues, False, Nothing, False, "")
                Catch ex As Exception
                    ' The wait cursor is reset on the error path too, because Exit Sub skips the
                    ' reset further down.
                    MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try
            Else

                Try
                    mstrServerResponse = GetDataFromServer(Constants.UserAlertBean.SERVLET_EDIT_USERALERT, pstrColumnNames, pstrColumnValues, False, Nothing, False, "")
                Catch ex As Exception
                    MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try

            End If

            Me.Cursor = Cursors.Default
            mobjRecordHelper = New RecordHelper(mstrServerResponse)
            ' Field (0,0) of the reply is a status and field (0,1) a message; a non-zero status
            ' keeps the form open so the user can change the alert.
            If mobjRecordHelper.getField(0, 0) <> 0 Then
                MyMessage.Show(mobjRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            Else
                ' On success the message is shown first, then the form closes and AlertSaved is
                ' raised so listeners can react to the new or changed alert.
                MyMessage.Show(mobjRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Me.Close()
                RaiseEvent AlertSaved()

            End If
        End If



    End Sub
    ''' <summary>
    ''' Builds a record string with a fixed prefix, then pipe-separated column names, "~", and an
    ''' equal number of empty pipe-separated values; every name added gets exactly one empty value
    ''' so the two lists stay aligned.
    ''' </summary>
    Private Function MakeDataString() As String
        Dim strColumnNames As String = Nothing
        Dim strColumnValues As String = Nothing


        Dim objControl As Control
        Dim objInerChild As Control
        For Each objControl In Controls
            If objControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX OrElse _
                    objControl.GetType.ToString = "System.Windows.Forms.RichTextBox" OrElse _
                    objControl.GetType.ToString = Constants.General.TYPE_DATE_TIME_PICKER OrElse _
                    objControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX OrElse _
                    objControl.GetType.ToString = Constants.General.TYPE_AUTOCOMPLETE_TEXT_BOX OrElse _
                    objControl.GetType.ToString = Constants.General.TYPE_LIST_BOX Then


                'Skip the user id control
                If objControl.Name <> "txtUserID" Then
                    ' The column name is the control name without its first three characters;
                    ' txtUserID is left out.
                    strColumnNames &= objControl.Name.ToString.Substring(3) & "|"
                    strColumnValues &= "|"
                End If

            End If
            ' Other panels are flattened one level so their text and combo boxes become columns;
            ' the two alert panels are skipped here because their fields are added as numbered
            ' price-type detail columns below.
            If objControl.GetType.ToString = Constants.General.TYPE_PANEL AndAlso objControl.Name.ToUpper <> "PNLINDEXALERT" AndAlso objControl.Name.ToUpper <> "PNLSECURITYALERT" Then
                For Each objInerChild In objControl.Controls
                    If objInerChild.GetType.ToString = Constants.General.TYPE_TEXT_BOX OrElse _
                    objInerChild.GetType.ToString = "System.Windows.Forms.RichTextBox" OrElse _
                    objInerChild.GetType.ToString = Constants.General.TYPE_AUTOCOMPLETE_TEXT_BOX OrElse _
                    objInerChild.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then

                        'Skip the user id control
                        If objControl.Name <> "txtUserID" Then
                            strColumnNames &= objInerChild.Name.ToString.Substring(3) & "|"
                            strColumnValues &= "|"
                        End If
                    End If
                Next

            End If

            ' The contract selector adds four columns: instrument name, strike price, expiry date
            ' and option type.
            If objControl.GetType.ToString = "ContractSelector.ContractSelector" Then
                strColumnNames &= UserAlertBean.f_InstrumentName & "|"
                strColumnValues &= "|"
                strColumnNames &= UserAlertBean.f_StrikePrice & "|"
                strColumnValues &= "|"
                strColumnNames &= UserAlertBean.f_ExpiryDate & "|"
                strColumnValues &= "|"
                strColumnNames &= UserAlertBean.f_OptionType & "|"
                strColumnValues &= "|"
            End If
        Next objControl


        Dim lngCount As Integer
        If rbnUAIndex.Checked = True Then
            ' Only the panel of the chosen alert kind is counted, and the call also rebuilds the
            ' shared selection tables that later steps read.
            lngCount = GetSelectedPriceItems(pnlIndexAlert)
        ElseIf rbnUASecurity.Checked = True Then
            lngCount = GetSelectedPriceItems(pnlSecurityAlert)
        End If
        ' The row-count column is added empty here and filled with the selected count by
        ' FillValuesFromControls.
        strColumnNames &= Constants.AlertsConstants.PARAMROWCOUNT & "|"
        strColumnValues &= "|"
        If mlngId <> Constants.General.ADD_MODE Then

            ' The guard ensures record 5, which holds the detail field names, exists before it is
            ' read.
            If mobjRH.numberOfRecords > 5 Then
                If mobjRH.numberOfFields(5) > 0 Then
                    Dim boolExists As Boolean
                    Dim lngSelRec, lngRcd, lngFld, lngOldFld As Integer
                    For lngSelRec = 0 To lngCount - 1

                        boolExists = False
                        ' A selected price type is matched to an assigned row by its tag, ignoring
                        ' case; lngOldFld keeps that row's position, so its data is found at
                        ' record 6 + lngOldFld.
                        For lngRcd = 0 To mobjAssignedPriceTypes.Count - 1
                            If mobjSelectedPriceTypes.Item(lngSelRec).ToString.ToUpper = mobjAssignedPriceTypes.Item(lngRcd).ToString.ToUpper Then
                                boolExists = True
                                lngOldFld = lngRcd
                                Exit For
                            End If

                        Next
                        For lngFld = 0 To mobjRH.numberOfFields(5) - 1
                            ' Each detail field name gets the selection index as a suffix; with
                            ' two selections, every field name in record 5 appears once with
                            ' suffix 0 and once with suffix 1.
                            strColumnNames &= mobjRH.getField(5, lngFld) & lngSelRec & "|"

                            ' A matched price type keeps its stored value as a starting value,
                            ' while a new selection starts empty and is filled from the controls.
                            If boolExists Then
                                strColumnValues &= mobjRH.getField(6 + lngOldFld, lngFld) & "|"
                            Else
                                strColumnValues &= "|"
                            End If

                        Next

                    Next
                End If
            End If
        Else
            'Add mode

            For i As Integer = 0 To lngCount - 1
                ' In add mode there are no stored rows, so each selected item gets four empty
                ' columns: f_PriceType, f_Type, f_ValueType and f_Value, each followed by its
                ' index, for example the f_PriceType name followed by 0 for the first selection.
                strColumnNames &= UserAlertDetailBean.f_PriceType & i & "|"
                strColumnValues &= "|"
                strColumnNames &= UserAlertDetailBean.f_Type & i & "|"
                strColumnValues &= "|"
                strColumnNames &= UserAlertDetailBean.f_ValueType & i & "|"
                strColumnValues &= "|"
                strColumnNames &= UserAlertDetailBean.f_Value & i & "|"
                strColumnValues &= "|"
            Next
        End If
        Dim strData As String = "0||~1|~" & strColumnNames & "~" & strColumnValues
        Return strData

    End Function
    ''' <summary>
    ''' For each selected index, every child whose name without its prefix starts with that
    ''' checkbox's stored name supplies data for that index, including the checkbox itself.
    ''' </summary>
    Private Sub FillPriceTypeDetailsFromControls(ByVal pobjControl As Control)
        Dim objChild As Control
        Dim intCount As Integer
        Dim strMessage As String

        For Each objChild In pobjControl.Controls
            For intCount = 0 To mobjControlNames.Count - 1
                If objChild.Name.Substring(3).StartsWith(mobjControlNames.Item(intCount).ToString) Then
                    If objChild.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then

                        strMessage = CType(objChild, TextBox).Text
                        If CType(objChild, TextBox).Text.Trim <> "" Then
                            If CType(objChild, TextBox).Tag = Constants.General.AMOUNT_TAG Then
                                ' A non-blank value is multiplied by AMOUNT_FACTOR or
                                ' PERCENTAGE_FACTOR according to the box's tag; a blank or
                                ' untagged box is stored as typed.
                                strMessage = (CDbl(CType(objChild, TextBox).Text) * Constants.General.AMOUNT_FACTOR)
                            ElseIf CType(objChild, TextBox).Tag = Constants.General.PERCENTAGE_TAG Then
                                strMessage = (CDbl(CType(objChild, TextBox).Text) * Constants.General.PERCENTAGE_FACTOR)
                            End If
                        End If
                        ' Value and value type go into the columns with the matching index suffix,
                        ' which MakeDataString created for indices 0 to count - 1.
                        mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertDetailBean.f_Value & intCount, strMessage)
                        mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertDetailBean.f_ValueType & intCount, GetValueTypeId(CStr(CType(objChild, TextBox).Tag)))
                    End If

                    If objChild.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                        mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertDetailBean.f_Type & intCount, GetTypeId(CType(objChild, ComboBox).Text))
                    End If

                    If objChild.GetType.ToString = Constants.General.TYPE_CHECK_BOX Then
                        mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertDetailBean.f_PriceType & intCount, GetPriceTypeId(CStr(CType(objChild, CheckBox).Tag)))
                        ' For the lower and upper circuit price types, Type is forced to "-1";
                        ' this holds when the checkbox is processed after the combo box of the
                        ' same index.
                        If objChild.Tag = Constants.UserAlertDetailBean.PRICETYPE_LOWERCIRCUIT OrElse objChild.Tag = Constants.UserAlertDetailBean.PRICETYPE_UPPERCIRCUIT Then
                            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertDetailBean.f_Type & intCount, "-1")
                        End If
                    End If
                End If

            Next intCount

        Next objChild
    End Sub
    ''' <summary>
    ''' Fixed defaults are written into the hidden header fields: -1 for both circuits and the
    ''' value, count 0, interval 1, and valid-until set to the current time.
    ''' </summary>
    Private Sub SetDefaultValues()
        txtLowerCircuit.Text = CDbl(-1)
        txtUpperCircuit.Text = CDbl(-1)
        txtUAValue.Text = CDbl(-1)
        txtUACount.Text = CInt(0)
        dtpUAValidUpto.Value = Now
        txtUAInterval.Text = CInt(1)
    End Sub
    ''' <summary>
    ''' Returns the number of checked checkboxes directly inside the panel and rebuilds both tables
    ''' with keys 0 to count - 1, one holding each name without its prefix and the other its Tag;
    ''' each call discards the previous selection.
    ''' </summary>
    Public Function GetSelectedPriceItems(ByVal pobjControl As Control) As Integer
        Dim counter As Integer
        Dim objControl As Control
        'Setting controls for PriceType to be updated
        mobjControlNames = New Hashtable
        mobjSelectedPriceTypes = New Hashtable
        For Each objControl In pobjControl.Controls
            If objControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX Then
                If CType(objControl, CheckBox).Checked = True Then
                    mobjControlNames.Add(counter, (objControl.Name.Substring(3)))
                    mobjSelectedPriceTypes.Add(counter, objControl.Tag)
                    counter = counter + 1
                End If
            End If
        Next objControl
        Return counter
    End Function
    Private Sub FillValuesFromControls()
        ' General fields are filled first, and the price-type details and row count then fill the
        ' indexed columns for the active panel.
        FillValues(Me.Controls)
        If rbnUASecurity.Checked = True Then
            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.AlertsConstants.PARAMROWCOUNT, GetSelectedPriceItems(pnlSecurityAlert))
            FillPriceTypeDetailsFromControls(pnlSecurityAlert)
        ElseIf rbnUAIndex.Checked = True Then
            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.AlertsConstants.PARAMROWCOUNT, GetSelectedPriceItems(pnlIndexAlert))
            FillPriceTypeDetailsFromControls(pnlIndexAlert)
        End If

        'This change is needed for validating the contractselector
        If cboUASegmentId.Text = Constants.General.MKT_DERIVATIVE OrElse cboUASegmentId.Text = Constants.General.MKT_COMMODITIES Then
            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_Symbol, ctlContractSelector.Symbol)
        End If
    End Sub

#End Region
End Class
