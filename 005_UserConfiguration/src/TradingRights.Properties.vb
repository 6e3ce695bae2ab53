' Edits one trading-rights record in a user control, moving values between the form's controls and
' a row held by mobjRecordHelper. Controls are tied to record fields by dropping the first three
' characters of each control name, so txtTRGSymbol maps to the field "TRGSymbol".
' FillValuesFromControls writes controls into the row and FillConrolsWithValues reads the row back
' into them. MakeDataString builds a field header from the same naming rule, ResetControls blanks
' the form, and ChkSegment checks the contract fields for the chosen segment. Setting ProfileId
' clears the form and may restart the mode through CheckMode.
Imports System
Imports Search
Imports Constants.General
Imports Constants.TradingRights
Imports GUI.clsGeneral
Imports GetDataForStocks.clsDataServer

Imports sysConstants = Constants

Partial Public Class TradingRights
    Inherits GUI.cmpUserControl

#Region "Form Data Members"

#End Region

#Region "Reader/Writer Property Declarations"

    ''' <summary>
    ''' Write-only: the parent form is only stored in mobjGetControlParent for other code in the
    ''' class to use.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal oParent As Form)
            mobjGetControlParent = oParent
        End Set
    End Property
    Public Property ListTradingRights() As ListTradingRights
        Get
            ListTradingRights = mobjListTradingRights
        End Get
        Set(ByVal Value As ListTradingRights)
            mobjListTradingRights = Value
        End Set
    End Property

    Public Property ProfileId() As String
        Get
            ProfileId = mstrProfileId
        End Get
        Set(ByVal Value As String)
            mstrProfileId = Value
            ' The form is cleared before the check below, so assigning any profile id, even
            ' Nothing, blanks every control.
            ResetControls(Me.Controls)
            ' Id is reset to 0 and CheckMode runs only when a profile id is given, a list is
            ' attached and its ShowTradingRights flag is set. Otherwise the controls are cleared
            ' but Id keeps its old value.
            If Not (mstrProfileId Is Nothing) AndAlso Not (mobjListTradingRights Is Nothing) AndAlso mobjListTradingRights.ShowTradingRights Then
                mlngId = 0
                CheckMode()
            End If
        End Set
    End Property

    Public Property ProfileName() As String
        Get
            ProfileName = mstrProfileName
        End Get
        Set(ByVal Value As String)
            mstrProfileName = Value
        End Set
    End Property
    Public Property UseAcceptButton() As Boolean
        Get
            UseAcceptButton = mblnUseAcceptButton
        End Get
        Set(ByVal Value As Boolean)
            mblnUseAcceptButton = Value
        End Set
    End Property
    Public Property UseCancelButton() As Boolean
        Get
            UseCancelButton = mblnUseCancelButton
        End Get
        Set(ByVal Value As Boolean)
            mblnUseCancelButton = Value
        End Set
    End Property

    Public Property Id() As Long
        Get
            Id = mlngId
        End Get
        Set(ByVal Value As Long)
            mlngId = Value
        End Set
    End Property
    Public Property Type() As Long
        Get
            Type = mlngTRGType
        End Get
        Set(ByVal Value As Long)
            mlngTRGType = Value
            ' The value is copied into txtTRGType, so FillValuesFromControls later stores it in
            ' field "TRGType". The Long is turned into text implicitly, so 1 becomes "1".
            Me.txtTRGType.Text = Value
        End Set
    End Property
    Public Property BrokerId() As Long
        Get
            BrokerId = mlngTRGBrokerId
        End Get
        Set(ByVal Value As Long)
            mlngTRGBrokerId = Value
            ' Mirrored into txtTRGBRID the same way, which maps to the record field "TRGBRID".
            Me.txtTRGBRID.Text = Value
        End Set
    End Property
    Public Property UserLevel() As Long
        Get
            UserLevel = mlngUserLevel
        End Get
        Set(ByVal Value As Long)
            mlngUserLevel = Value
            ' Mirrored into txtTRGUserLevel so that the record field "TRGUserLevel" picks it up
            ' from the text box.
            Me.txtTRGUserLevel.Text = Value
        End Set
    End Property
    Public Property SecurityGroup() As Long
        Get
            SecurityGroup = mlngSecurityGroup
        End Get
        Set(ByVal Value As Long)
            mlngSecurityGroup = Value
            ' Mirrored into txtTRGSecurityGroup in the same way as the other id properties.
            Me.txtTRGSecurityGroup.Text = Value
        End Set
    End Property
    Public Property IsMdiChild() As Boolean
        Get
            IsMdiChild = mblnMDIChild
        End Get
        Set(ByVal Value As Boolean)
            mblnMDIChild = Value
        End Set
    End Property
    ''' <summary>
    ''' This property is used when Trading Rights screen is called from call and trade screen.
    ''' Then a function has to be called to row of the grid which it came from the new selection
    ''' to reload the changed data from the usercontrol.
    ''' <remarks>This procedure is called when Trading Rights screen is called from call and trade screen.
    ''' the form object is passed from that screen and hence its properties are used for setting the values of the 
    ''' Instrument type etc.
    ''' </remarks>
    ''' </summary>
    ''' <value>
    ''' It should be the form object of the calling screen.
    ''' </value>
    ''' <returns>
    ''' No values are returned
    ''' </returns>
    Public Property CallingForm() As Object
        Get
            CallingForm = mobjCallingForm
        End Get
        Set(ByVal value As Object)
            ' The getter returns Object, but the setter casts to Form, so assigning any other
            ' non-Nothing object raises an InvalidCastException.
            mobjCallingForm = CType(value, Form)
        End Set
    End Property
    Public Property ProfileVisible() As Boolean
        Get
            ProfileVisible = mblnProfileVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnProfileVisible = Value
        End Set
    End Property

#End Region

    'This method is used to initialize checkboxes used for trading rights with specific hardcoded value
    'this method is used by trading rights and trader master screen
    Private Sub InitializeTradingRights()
        ' The twelve permission check boxes are told apart by string tags "0" through "11". The
        ' tags are set here, before any permission string is read or written.
        chkBuyAllowed.Tag = "0"
        chkSellAllowed.Tag = "1"
        chkModificationAllowed.Tag = "2"
        chkCancellationAllowed.Tag = "3"
        chkSquareOffAllowed.Tag = "4"
        chkBuyForOtherAllowed.Tag = "5"
        chkSellForOtherAllowed.Tag = "6"
        chkModificationForOtherAllowed.Tag = "7"
        chkCancelForOtherAllowed.Tag = "8"
        chkSquareOffForOtherAllowed.Tag = "9"
        chkProOrdersAllowed.Tag = "10"
        chkBroadcastAllowed.Tag = "11"
        ' A later assignment to the Type property overwrites this default.
        txtTRGType.Text = "1" 'btype for trading acc.
        ' A new search form of each kind is created on every call, replacing any earlier
        ' instances.
        mobjFrmUserSearch = New frmUserSearch
        mobjFrmProfileSearch = New frmProfileSearch
    End Sub
    'This function is used for filling the UserControl Data 
    'If necessary information is available in another tradingrights Instance
    Private Sub FillintoUserControl()
        ' Despite its prefix this is a String. It holds the exchange field text exactly as stored
        ' in the row.
        Dim lngExchangeId As String = CStr(0)
        Dim strMarket As String = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, sysConstants.TradingRights.f_Market)
        Dim strSegment As String = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, sysConstants.TradingRights.f_Segment)
        lngExchangeId = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, sysConstants.TradingRights.f_Exchange)
        ' The selector gets the exchange and market when either one is non-blank, and the
        ' instrument name is copied along with them.
        If lngExchangeId.Trim.Length <> 0 OrElse strMarket.Trim.Length <> 0 Then
            ctlContractSelector.SetExchangeMarket(lngExchangeId, strMarket)
            ctlContractSelector.InstrumentName = Me.txtTRGInstrumentName.Text
        End If
        'COMFUT -- and symbol is not visible for COMFUT 
        'hence symbol is made blank for COMFUT and COMOPT
        If Not strSegment Is Nothing Then
            ' For the segment value "1" the symbol stays in txtTRGSymbol. For any other non-null
            ' segment it moves into the selector and the text box is blanked.
            If strSegment.ToUpper.Trim <> "1" Then 'When Not Futures
                ctlContractSelector.Symbol = txtTRGSymbol.Text
                txtTRGSymbol.Text = ""
            End If
        End If
        If Me.txtTRGExpiryDate.Text.Length > 0 Then
            ' The stored expiry is numeric text. It is turned into a display date by
            ' GetStringExpiryDate, which is given the exchange id, the number and the market.
            ctlContractSelector.ExpiryDate = mobjUtilityScript.GetStringExpiryDate(CInt(lngExchangeId), CLng(Me.txtTRGExpiryDate.Text), strMarket)
        Else
            ctlContractSelector.ExpiryDate = ""
        End If
        If Me.txtTRGStrikePrice.Text.Trim.Length > 0 Then
            ' The strike is stored in hundredths. For example "12550" becomes 12550 / 100, which
            ' displays as 125.5.
            ctlContractSelector.DisplayStrikePrice = CStr((CDbl(Me.txtTRGStrikePrice.Text) / 100))
        End If
        ' The option type is copied as-is, even when blank.
        ctlContractSelector.OptionType = Me.txtTRGOptionType.Text
    End Sub
    'Make Data String 
    Private Function MakeDataString() As String
        Dim ObjCtrl, objControl As Control
        Dim strTextBoxValues As String = ""
        Dim strTextBoxLen As String = ""
        ' Only top-level controls are walked, in Me.Controls order, which sets the order of the
        ' names in the result.
        For Each ObjCtrl In Me.Controls
            ''Text Box fields 
            If ObjCtrl.GetType.ToString = TYPE_TEXT_BOX Or _
            ObjCtrl.GetType.ToString = TYPE_GROUP_BOX Or _
            ObjCtrl.GetType.ToString = TYPE_COMBO_BOX Or _
            ObjCtrl.GetType.ToString = TYPE_DATE_TIME_PICKER Or _
            ObjCtrl.GetType.ToString = TYPE_LIST_BOX Then
                ' Text boxes, group boxes, combo boxes, date pickers and list boxes add their own
                ' name minus three characters. Group boxes add their own name, not their
                ' children's names. Substring(3) throws for names shorter than three characters.
                strTextBoxValues = strTextBoxValues & ObjCtrl.Name.ToString.Substring(3) & "|"
                ' A single "|" is added for every name, so both sections hold the same number of
                ' entries.
                strTextBoxLen = strTextBoxLen & "|"
            ElseIf ObjCtrl.GetType.ToString = TYPE_PANEL Then
                ' Panels add no name of their own; only the text boxes directly inside them are
                ' added.
                For Each objControl In ObjCtrl.Controls
                    If objControl.GetType.ToString = TYPE_TEXT_BOX Then
                        strTextBoxValues = strTextBoxValues & objControl.Name.ToString.Substring(3) & "|"
                        strTextBoxLen = strTextBoxLen & "|"
                    End If
                Next
            End If
        Next
        ' For example, with only txtTRGSymbol and cboTRGExchange on the form the result is
        ' "0||~1|~TRGSymbol|TRGExchange|~||".
        MakeDataString = "0||~1|~" & strTextBoxValues & "~" & strTextBoxLen
    End Function
    'This function is used for filling the parts of the row data 
    'which will depend on the controls. For reflecting 
    'Changes in controls to the data
    Private Sub FillValuesFromControls()
        Dim ObjCtrl, objControl As Control

        ' Each top-level control is handled by its runtime type name. The permission group is not
        ' walked here but is written at the end.
        For Each ObjCtrl In Me.Controls
            If ObjCtrl.GetType.ToString = TYPE_TEXT_BOX Then
                ''Text Box fields 
                If CStr(ObjCtrl.Tag) = AMOUNT_TAG Then
                    If ObjCtrl.Text.Trim.Length > 0 Then
                        mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), CStr(CDbl(ObjCtrl.Text.Trim) * AMOUNT_FACTOR))
                    Else
                        mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), ObjCtrl.Text.Trim)
                    End If
                Else
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), ObjCtrl.Text.Trim)
                End If
            ElseIf ObjCtrl.GetType.ToString = TYPE_PANEL Then
                ' Only the direct text-box children of a panel are saved, and they are saved
                ' without the amount conversion.
                For Each objControl In ObjCtrl.Controls
                    If objControl.GetType.ToString = TYPE_TEXT_BOX Then
                        mobjRecordHelper.setFieldByName(ROW_DATA_START, objControl.Name.ToString.Substring(3), objControl.Text.Trim)
                    End If
                Next
            ElseIf ObjCtrl.GetType.ToString = TYPE_COMBO_BOX Then
                ' Only these four named combo boxes write a converted id. Other combo boxes leave
                ' their field as it was but still go through the non-positive check below.
                If ObjCtrl.Name.ToString = "cboTRGSegment" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), mobjUtilityEMS.GetSegmentId(Me.cboTRGSegment))
                End If
                If ObjCtrl.Name.ToString = "cboTRGCategory" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), modGeneralUtility.GetCategoryTypeId(Me.cboTRGCategory.Text.Trim))
                End If
                If ObjCtrl.Name.ToString = "cboTRGExchange" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), mobjUtilityEMS.GetExchangeId(Me.cboTRGExchange))
                End If
                If ObjCtrl.Name.ToString = "cboTRGMarket" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), mobjUtilityEMS.GetMarketId(Me.cboTRGMarket))
                End If
                If ObjCtrl.Name.ToString <> "cboUserLevel" Then  'UserLevel can contain 0 as a valid value user levels start from 0.
                    ' After the write, a combo field whose stored text parses to zero or less is
                    ' blanked. For example, an exchange id of "0" becomes "".
                    If mobjRecordHelper.getFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3)).Trim.Length > 0 AndAlso CDbl(mobjRecordHelper.getFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3)).Trim) <= 0 Then mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), "")
                End If
            ElseIf ObjCtrl.GetType.ToString = TYPE_LIST_BOX Then
                ' Only lbxTRGOrderType is written. Other list boxes leave their fields untouched.
                If ObjCtrl.Name.ToString = "lbxTRGOrderType" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), modGeneralUtility.GetOrderTypes(Me.lbxTRGOrderType))
                End If
            ElseIf ObjCtrl.GetType.ToString = TYPE_DATE_TIME_PICKER Then
                If ObjCtrl.Visible Then
                    ' The picker's Value is a DateTime and is passed straight to setFieldByName.
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), CType(ObjCtrl, DateTimePicker).Value)
                Else 'when hidden, fill values with blank
                    ' Clearing hidden pickers keeps a date that is no longer shown from being
                    ' saved.
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ObjCtrl.Name.ToString.Substring(3), "")
                End If
            End If
        Next

        ' Permissions are written last, from the check boxes inside grpTRGPermissions, into the
        ' dedicated permissions field.
        mobjRecordHelper.setFieldByName(ROW_DATA_START, sysConstants.TradingRights.f_Permissions, GetPermissionFromControls(Me.grpTRGPermissions.Controls))
    End Sub
    'This function is used for filling the Controls with the values of
    'with respective data of the records
    Private Sub FillConrolsWithValues()
        Dim strExchangeId, strSegmentID, strCategoryId, strMarketID, strValue As String
        strExchangeId = ""
        strMarketID = ""
        strSegmentID = ""
        strCategoryId = ""
        Dim objControl, objCtrl As Control
        For Each objControl In Me.Controls
            If objControl.GetType.ToString = TYPE_TEXT_BOX Then
                ' The value read here is used only for the blank test. The text itself is fetched
                ' again below.
                strValue = mobjRecordHelper.getFieldByName(ROW_DATA_START, (objControl.Name.Substring(3)))
                If objControl.Tag = AMOUNT_TAG Then
                    If Not strValue = "" Then
                        ' This is the inverse of the save path. A stored amount of AMOUNT_FACTOR ×
                        ' 5 shows as 5.
                        objControl.Text = CStr(CDbl(mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, objControl.Name.Substring(3))) / AMOUNT_FACTOR)
                    Else
                        objControl.Text = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, objControl.Name.Substring(3))
                    End If
                Else
                    objControl.Text = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, objControl.Name.Substring(3))
                End If

            ElseIf objControl.GetType.ToString = TYPE_COMBO_BOX Then
                ' Combo ids are only collected during the loop and applied after it, so the combos
                ' are set in a fixed order no matter where they sit in Me.Controls.
                If objControl.Name.ToString = "cboTRGSegment" Then
                    strSegmentID = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, (objControl.Name.Substring(3)))
                End If
                If objControl.Name.ToString = "cboTRGExchange" Then
                    strExchangeId = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, (objControl.Name.Substring(3)))
                End If
                If objControl.Name.ToString = "cboTRGMarket" Then
                    strMarketID = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, (objControl.Name.Substring(3)))
                End If
                If objControl.Name.ToString = "cboTRGCategory" Then
                    If Not mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, (objControl.Name.Substring(3))) = "" Then
                        ' A non-blank category id is turned into its display text by
                        ' GetCategoryType and then assigned to cboTRGCategory after the loop.
                        strCategoryId = GetCategoryType(mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, (objControl.Name.Substring(3))))
                    Else
                        strCategoryId = ""
                    End If
                End If
            ElseIf objControl.GetType.ToString = TYPE_PANEL Then
                For Each objCtrl In objControl.Controls
                    If objCtrl.GetType.ToString = TYPE_TEXT_BOX Then
                        objCtrl.Text = mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, objCtrl.Name.Substring(3))
                    End If
                Next
            ElseIf objControl.GetType.ToString = TYPE_DATE_TIME_PICKER Then
                ' A blank date leaves the picker showing its current value.
                If Not mobjRecordHelper.getFieldByName(ROW_DATA_START, objControl.Name.ToString.Substring(3)) = "" Then
                    CType(objControl, DateTimePicker).Value = CDate(mobjRecordHelper.getFieldByName(ROW_DATA_START, objControl.Name.ToString.Substring(3)))
                End If
            ElseIf objControl.GetType.ToString = TYPE_LIST_BOX Then
                ' The field is read under the current list box's name, but the result is always
                ' applied to lbxTRGOrderType.
                SetOrderType(mobjRecordHelper.getFieldByName(ROW_DATA_START, objControl.Name.ToString.Substring(3)), Me.lbxTRGOrderType)
            End If
        Next
        Me.cboTRGCategory.Text = strCategoryId
        ' The exchange is selected before the market and the segment.
        mobjUtilityEMS.SetExchangeId(Me.cboTRGExchange, strExchangeId)
        ' The flag is True only while the market and segment are being selected and is set back to
        ' False right after.
        mblnFillingOnEdit = True
        mobjUtilityEMS.SetMarketId(Me.cboTRGMarket, strMarketID)
        mobjUtilityEMS.SetSegmentId(Me.cboTRGSegment, strSegmentID)
        mblnFillingOnEdit = False
        ' The permission check boxes are set from the permissions field after all the other
        ' controls are filled.
        SetPermissionsControls(Me.grpTRGPermissions.Controls, mobjRecordHelper.getFieldByName(sysConstants.General.ROW_DATA_START, sysConstants.TradingRights.f_Permissions))
    End Sub
    'This function is used to Reset All the Controls and the Buttonsof the Form to their default settings
    Private Sub ResetControls(ByRef pobjControls As Control.ControlCollection)
        ' Walks the given collection and recurses into group boxes and panels, so nested text
        ' boxes, check boxes, combos and list boxes are cleared as well.
        Dim objControl As Control
        For Each objControl In pobjControls
            If objControl.GetType.ToString = TYPE_TEXT_BOX Then
                objControl.Text = ""
            End If
            If objControl.GetType.ToString = TYPE_CHECK_BOX Then
                CType(objControl, CheckBox).Checked = False
            End If
            If objControl.GetType.ToString = TYPE_COMBO_BOX Then
                ' Setting SelectedIndex to -1 leaves the combo with no selection rather than its
                ' first item.
                CType(objControl, ComboBox).SelectedIndex = -1
            End If
            If objControl.GetType.ToString = TYPE_GROUP_BOX Then
                ResetControls(objControl.Controls)
            End If
            If objControl.GetType.ToString = TYPE_LIST_BOX Then
                CType(objControl, System.Windows.Forms.ListBox).ClearSelected()
            End If
            If objControl.GetType.ToString = TYPE_PANEL Then
                ResetControls(objControl.Controls)
            End If
        Next
        ' The contract selector is cleared only when mobjUtilityScript exists. The recursive calls
        ' clear it again, once for each group box or panel.
        If Not mobjUtilityScript Is Nothing Then
            ClearContract(Me.ctlContractSelector)
        End If
    End Sub
    'validates the segment type as weather its cash or commodity futures or commodity options
    Private Function ChkSegment() As Boolean
        ' A blank segment passes without any check and returns True.
        If Not Me.cboTRGSegment.Text = "" Then
            If Me.cboTRGSegment.Text.ToString.ToUpper = sysConstants.General.SGT_FUTURES.ToUpper OrElse _
            Me.cboTRGSegment.Text.ToString.ToUpper = sysConstants.General.SGT_OPTIONS.ToUpper OrElse _
            Me.cboTRGSegment.Text.ToString.ToUpper = sysConstants.General.SGT_COMM_FUTURES.ToUpper OrElse _
            Me.cboTRGSegment.Text.ToString.ToUpper = sysConstants.General.SGT_COMM_OPTIONS.ToUpper OrElse _
            Me.cboTRGSegment.Text.ToString.ToUpper = sysConstants.General.SGT_COMM_CASH.ToUpper Then
                Dim strUserContinue As String
                ' For futures, options and the commodity segments, a blank IsValidContract result
                ' means the contract is accepted; any other text returns False.
                strUserContinue = ctlContractSelector.IsValidContract
                If strUserContinue.Trim = "" Then
                Else
                    Return False
                End If
            ElseIf Me.cboTRGSegment.Text.ToString.ToUpper = sysConstants.General.SGT_EQUITY.ToUpper Then
                ' For equity, the symbol and the series must be both filled or both blank. For
                ' example, a symbol with no series returns False.
                If Me.txtTRGSymbol.Text.Trim <> "" AndAlso Me.txtTRGSeries.Text.Trim <> "" Then
                Else
                    If Me.txtTRGSymbol.Text.Trim = "" AndAlso Me.txtTRGSeries.Text.Trim = "" Then

                    Else
                        Return False
                    End If
                End If
            End If
        End If
        ' Segment texts that match none of the listed constants also reach this line and pass.
        Return True
    End Function

End Class
