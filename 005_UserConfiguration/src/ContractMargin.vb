' Provides the screen for adding or editing one contract-margin record for either a user or a
' profile, exchanging the record with a server. CheckMode drives loading: in edit mode it fetches
' the record by id, wraps it in a RecordHelper and pushes the fields into the controls with
' FillControlsWithValues and then FillintoUserControl; in add mode it builds an empty record from
' the controls' own names with MakeDataString. On save, btnSave_Click copies the contract selector
' into hidden text boxes, validates, writes every control back into the record with
' FillValuesFromControls and posts the column-name and value rows to the add or edit servlet.
' Record field names come from control names minus their first three characters, so renaming a
' control renames its field. Search forms return picks through SelectionFinished events, and the
' flags mblnFillingFromSearch, mblnLoading and mblnFillingOnEdit keep change handlers from
' clearing fields while code fills them.
Imports Utilities
Imports Utilities.UtilityValidateChar
Imports Utilities.UtilitiesHelper
Imports Utilities.UtilityKeyEvents
Imports RecordSplitter.RecordHelper
Imports Constants.General
Imports Constants.ContractMarginBean
Imports Search
Imports GUI
Imports CommonDialog
Imports DataForStocks.GetDataForStocks
Imports UserConfiguration.ListContractMargin


Partial Public Class ContractMargin
#Region "Declaration Part"

  Inherits GUI.cmpUserControl
  ''' <summary>
  ''' Assigned only in ContractMargin_Load from GetInstance, so CheckMode's edit fetch and every
  ''' save depend on the control having loaded first.
  ''' </summary>
  Dim mobjGetDataFromServer As DataForStocks.GetDataForStocks
  ''' <summary>
  ''' Host form set through GetParentForm; it is hidden while search forms are open, its cursor is
  ''' reset after searches, its Text is the caption of most dialogs, and it is closed after save or
  ''' cancel when a calling form is set.
  ''' </summary>
  Dim mobjGetControlParent As Windows.Forms.Form
  ''' <summary>
  ''' Converts between the exchange, market and segment combos' text and their ids, in both
  ''' directions; filled from GetInstance on load.
  ''' </summary>
  Dim mobjUtilityEMS As Utilities.UtilitiesHelper.UtilityEMS
  ''' <summary>
  ''' Shared, so every instance of this control uses one script utility, and each Load reassigns it
  ''' from GetInstance.
  ''' </summary>
  Public Shared mobjUtilityScript As Utilities.UtilitiesHelper.UtilityScript
  ''' <summary>
  ''' When True, the profile search form is given the host's MdiParent before it is shown.
  ''' </summary>
  Dim mblnMDIChild As Boolean

  ''' <summary>
  ''' When set, save and cancel close the host and re-show this form if its base type name equals
  ''' TYPE_FORM; CheckMode and the level combo handler also only unlock the user/profile choice when
  ''' this is set.
  ''' </summary>
  Private mobjCallingForm As Form
  ''' <summary>
  ''' List screen this control is embedded in; a successful save either flags it for refresh or
  ''' hides this editor and reloads the list, and cancel hides this editor through
  ''' ShowContractMargin.
  ''' </summary>
  Private mobjListContractMargin As ListContractMargin
  ''' <summary>
  ''' When not Nothing in add mode, CheckMode copies it into txtCMPFID and forces the level combo to
  ''' PROFILE, taking precedence over the list's login id.
  ''' </summary>
  Private mstrProfileId As String
  Private mstrProfileName As String
  ''' <summary>
  ''' Exchange token of the last commodity contract picked in ReceiveSelectedScript; sent as the
  ''' TOKEN column on commodity saves and cleared only when btnSave_Click runs to its end, so early
  ''' exits keep it.
  ''' </summary>
  Private mstrToken As String
  ''' <summary>
  ''' Read by cboCMMarketId_SelectedIndexChanged so setting the market from a stored record does not
  ''' wipe txtCMSymbol.
  ''' </summary>
  Private mblnFillingOnEdit As Boolean 'true while the values are being filled on edit
  ''' <summary>
  ''' Decides pnlProfile's visibility on load; when False the level combo is fixed to USER and
  ''' disabled.
  ''' </summary>
  Private mblnProfileVisible As Boolean = True
  ''' <summary>
  ''' Last index seen by cboUserProfilelevel_SelectedIndexChanged; re-selecting the same entry
  ''' returns early so typed user or profile values survive, and the start value -1 lets the first
  ''' real selection through.
  ''' </summary>
  Private mintPreviousIndex As Integer = -1
  ''' <summary>
  ''' Read in OnParentChanged to decide whether btnSave becomes, or stops being, the host form's
  ''' AcceptButton.
  ''' </summary>
  Private mblnUseAcceptButton As Boolean = True
  ''' <summary>
  ''' Read in OnParentChanged to decide whether btnCancel becomes, or stops being, the host form's
  ''' CancelButton.
  ''' </summary>
  Private mblnUseCancelButton As Boolean = True
  ''' <summary>
  ''' Passed to ShowScripSearchForm on each contract or security search; ReceiveSelectedScript
  ''' detaches its SelectionFinished handler after every pick.
  ''' </summary>
  Private mobjSearchedScriptSearchForm As Search.frmSearchContracts

#End Region


#Region "Variable Declarations "

  'place holder for our record
  Dim mobjRecordHelper As RecordSplitter.RecordHelper

  ''' <summary>
  ''' Created in InitializeComponent_Custom and recreated with its handler in btnFindUserId_Click
  ''' once disposed.
  ''' </summary>
  Dim mobjFrmUserSearch As frmUserSearch
  ''' <summary>
  ''' Created in InitializeComponent_Custom and recreated with its handler in btnProfileSearch_Click
  ''' once disposed.
  ''' </summary>
  Private mobjFrmProfileSearch As frmProfileSearch
  ''' <summary>
  ''' True only while a search result is being written, so the login and back-office TextChanged
  ''' handlers do not clear the fields the search just filled.
  ''' </summary>
  Private mblnFillingFromSearch As Boolean
  ''' <summary>
  ''' True only for the duration of CheckMode, for the same reason as mblnFillingFromSearch.
  ''' </summary>
  Private mblnLoading As Boolean
  ''' <summary>
  ''' Id of the record being edited; ADD_MODE means a new record. Setting it does not reload the
  ''' screen: CheckMode must be called afterwards.
  ''' </summary>
  Private mlngId As Long = -1

#End Region

#Region "Constructor"

  ''' <summary>
  ''' InitializeComponent has to run first because InitializeComponent_Custom sets styles, tags and
  ''' handlers on the designer-created controls.
  ''' </summary>
  Public Sub New()
    'This call is required by the Component Designer.
    InitializeComponent()

    InitializeComponent_Custom()
  End Sub

#End Region


#Region "Properties"

  ''' <summary>
  ''' Write-only: the host is never read back by callers, only used internally for visibility,
  ''' cursor, captions and closing.
  ''' </summary>
  Public WriteOnly Property GetParentForm() As System.Windows.Forms.Form
    Set(ByVal Value As System.Windows.Forms.Form)
      mobjGetControlParent = Value
    End Set
  End Property

  Public Property IsMdiChild() As Boolean
    Get
      Return mblnMDIChild
    End Get
    Set(ByVal Value As Boolean)
      mblnMDIChild = Value
    End Set
  End Property

    ''' <summary>
    ''' Exposed as Object, but the setter stores into a Form field, so only a Form or Nothing can be
    ''' assigned.
    ''' </summary>
    Public Property CallingForm() As Object
        Get
            Return mobjCallingForm
        End Get
        Set(ByVal Value As Object)
            mobjCallingForm = Value
        End Set
    End Property

    Public Property ListContractMargin() As ListContractMargin
        Get
            Return mobjListContractMargin
        End Get
        Set(ByVal Value As ListContractMargin)
            mobjListContractMargin = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a non-Nothing id while the list is showing this editor switches to add mode and
    ''' reloads at once. ListContractMargin must be set before this property for the reload to
    ''' happen, and ProfileName before it for the name to appear, since CheckMode reads
    ''' mstrProfileName.
    ''' </summary>
    Public Property ProfileId() As String
        Get
            Return mstrProfileId
        End Get
        Set(ByVal Value As String)
            mstrProfileId = Value
            If Not mstrProfileId Is Nothing Then
                If Not mobjListContractMargin Is Nothing Then
                    If mobjListContractMargin.ShowContractMargin = True Then
                        ' Forcing ADD_MODE here discards any edit id set earlier, so a profile id
                        ' always means a new record.
                        mlngId = ADD_MODE
                        Call CheckMode()
                    End If
                End If
            End If
        End Set
    End Property

  Public Property ProfileName() As String
    Get
      ' Returns by assigning to the property name instead of using Return; the effect is the same.
      ProfileName = mstrProfileName
    End Get
    Set(ByVal Value As String)
      mstrProfileName = Value
    End Set
  End Property

  Public Property ProfileVisible() As Boolean
    Get
      Return mblnProfileVisible
    End Get
    Set(ByVal Value As Boolean)
      mblnProfileVisible = Value
    End Set
  End Property

  Public Property UseAcceptButton() As Boolean
    Get
      Return mblnUseAcceptButton
    End Get
    Set(ByVal Value As Boolean)
      mblnUseAcceptButton = Value
    End Set
  End Property

  Public Property UseCancelButton() As Boolean
    Get
      Return mblnUseCancelButton
    End Get
    Set(ByVal Value As Boolean)
      mblnUseCancelButton = Value
    End Set
  End Property

#End Region

#Region "Private SubRoutine - InitializeComponent_Custom "

  Private Sub InitializeComponent_Custom()
    'Remove Drop Down Style to DropDownList.
    cboCMEXID.DropDownStyle = ComboBoxStyle.DropDownList
    cboCMSegmentId.DropDownStyle = ComboBoxStyle.DropDownList
    cboCMMarginType.DropDownStyle = ComboBoxStyle.DropDownList
    cboCMSpecialMarginType.DropDownStyle = ComboBoxStyle.DropDownList
    cboCMLienMarginType.DropDownStyle = ComboBoxStyle.DropDownList
    cboCMFIELD3.DropDownStyle = ComboBoxStyle.DropDownList

    'Set various special characteristics
    txtCMSeries.CharacterCasing = CharacterCasing.Upper

    'Set tags to validate user input
    txtCMValue.Tag = AMOUNT_TAG
    txtCMSpecialValue.Tag = AMOUNT_TAG
    txtCMLienValue.Tag = AMOUNT_TAG
    txtCMStrikePrice.Tag = AMOUNT_OPTIONAL_TAG
    txtCMFIELD1.Tag = AMOUNT_TAG

    txtCMGroup.Text = "0"


    'Intialise the User and Profile Search forms
    '********************************************
    mobjFrmUserSearch = New frmUserSearch
    mobjFrmProfileSearch = New frmProfileSearch

    'Assign the callback which will be called by
    'the search form
    '**********************************************
    AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
    AddHandler mobjFrmProfileSearch.SelectionFinished, AddressOf ReceiveSelectedProfile

    'Fill level combo box with USER and PROFILE
    FillUserProfileLevel(cboUserProfilelevel)
  End Sub
#End Region

#Region "Private Sub - FillDefaultValuesInControls "

  ''' <summary>
  ''' Called only in add mode, just before MakeDataString, so a new record starts with empty SGId
  ''' and CNID and group "0".
  ''' </summary>
  Private Sub FillDefaultValuesInControls()
    txtCMSGId.Text = ""
    txtCMCNID.Text = ""
    txtCMGroup.Text = "0"

  End Sub
#End Region

#Region "Public Property Id "

  ''' <summary>
  ''' The backing field is a Long but the property is Integer; CInt throws OverflowException if the
  ''' stored value exceeds the Integer range.
  ''' </summary>
  Public Property Id() As Integer
    'This is a read-write property

    Get
      'Return the property value
      Id = CInt(mlngId)

    End Get
    Set(ByVal Value As Integer)
      'Set the value
      mlngId = Value
    End Set

  End Property
#End Region

#Region "Private Sub - ResetControls "

  ''' <summary>
  ''' Clears controls by comparing full runtime type names with the TYPE_ constants, so any control
  ''' whose type name differs from them, including a derived class, is left untouched. Group boxes
  ''' and panels recurse into their children.
  ''' </summary>
  Private Sub ResetControls(ByRef pobjControl As Control.ControlCollection)
    'To reset the various controls in the form
    'pobjControl  -       control where the reset is to take place

    Dim lobjControl As Control

    'To parse for the right set of controls,input parameter is
    'collection of control

    For Each lobjControl In pobjControl
      'Parse every active control inside this control
      'set it to resultant value

      If lobjControl.GetType().ToString() = TYPE_TEXT_BOX Then
        lobjControl.Text = ""
      End If

      If lobjControl.GetType().ToString() = TYPE_LIST_BOX Then
        CType(lobjControl, ListBox).ClearSelected()
      End If
      If lobjControl.GetType().ToString() = TYPE_CHECK_BOX Then
        CType(lobjControl, CheckBox).Checked = False
      End If
      If lobjControl.GetType().ToString() = TYPE_COMBO_BOX Then
        ' Setting SelectedIndex to -1 leaves the combo with no selection, unlike index 0, which
        ' the EMS combos use for their blank first entry.
        CType(lobjControl, ComboBox).SelectedIndex = -1
      End If
      If lobjControl.GetType().ToString() = TYPE_GROUP_BOX Then
        ' Recursion also runs the selector-clearing lines at the end of this method for each
        ' nested container, which clears the same selector again.
        ResetControls(lobjControl.Controls)
      End If
      If lobjControl.GetType().ToString() = TYPE_PANEL Then
        ResetControls(lobjControl.Controls)
      End If
    Next
    ' The contract selector is not a text box, so its fields are blanked explicitly after the
    ' loop.
    ctlContractSelector.InstrumentName = ""
    ctlContractSelector.Symbol = ""
    ctlContractSelector.ExpiryDate = ""
    ctlContractSelector.DisplayStrikePrice = ""
    ctlContractSelector.OptionType = ""
  End Sub
#End Region

#Region "Private SubRoutine - FillValuesFromControls "

  ''' <summary>
  ''' Writes each top-level control's value into the data row of the record under its name minus
  ''' three characters; for example txtCMValue is stored as field "CMValue". Amounts are scaled by
  ''' AMOUNT_FACTOR, combo text becomes ids, list boxes become order-type strings and date pickers
  ''' become date strings. Must run after MakeDataString or a fetch has created mobjRecordHelper.
  ''' </summary>
  Private Sub FillValuesFromControls()
    'This function is used to make the data to be submitted to the
    'server programmatically

    Dim lstrValue As String = ""
    Dim lobjControl As Control

    'Display values in all the individual controls

    For Each lobjControl In Me.Controls

      If lobjControl.GetType().ToString() = TYPE_TEXT_BOX Then
        ' Tags on the value boxes can be switched at run time by
        ' ComboBox_Custom_SelectedIndexChanged, so how a value is scaled follows the margin type
        ' chosen, not the designer setting.
        If CType(lobjControl, TextBox).Tag = AMOUNT_TAG _
          Or CType(lobjControl, TextBox).Tag = AMOUNT_OPTIONAL_TAG Then
          'If the text is not equal to "" then convert to float

          If lobjControl.Text.Trim().Length > 0 Then
            ' Example: "12.5" is stored as the text of 12.5 multiplied by AMOUNT_FACTOR;
            ' FillControlsWithValues divides by the same factor to show it again. CDbl throws on
            ' non-numeric text, and in the save path amount-tagged boxes have already passed
            ' ValidateAmountField.
            lstrValue = CStr(CDbl(lobjControl.Text.Trim()) * AMOUNT_FACTOR)
          Else
            lstrValue = ""
          End If

        ElseIf CType(lobjControl, TextBox).Tag = PERCENTAGE_TAG Then
          'If the text is not equal to "" then convert to float

          If lobjControl.Text.Trim().Length > 0 Then
            lstrValue = CStr(CDbl(lobjControl.Text.Trim()) * AMOUNT_FACTOR)
          Else
            lstrValue = ""
          End If

        ElseIf CType(lobjControl, TextBox).Tag = "" Then
          ' An untagged box is also matched here, because in Visual Basic a string comparison
          ' treats Nothing as equal to an empty string.
          lstrValue = lobjControl.Text.Trim()
        End If

        ' The field must exist in the record under this name; MakeDataString registers the same
        ' names for a new record.
        mobjRecordHelper.setFieldByName(ROW_DATA_START, lobjControl.Name.ToString().Substring(3), lstrValue)
      End If

      If lobjControl.GetType().ToString() = TYPE_COMBO_BOX Then
        If lobjControl.Name.ToString() = "cboCMSegmentId" Then
          ' Exchange, market and segment are stored as ids looked up from the combo, not as the
          ' displayed text.
          lstrValue = mobjUtilityEMS.GetSegmentId(cboCMSegmentId)
        End If

        If lobjControl.Name.ToString() = "cboCMEXID" Then
          lstrValue = mobjUtilityEMS.GetExchangeId(cboCMEXID)
        End If
        If lobjControl.Name.ToString() = "cboCMMarketId" Then
          lstrValue = mobjUtilityEMS.GetMarketId(cboCMMarketId)
        End If

        If (lobjControl.Name.ToString() = "cboCMMarginType" _
        Or lobjControl.Name.ToString() = "cboCMSpecialMarginType" _
        Or lobjControl.Name.ToString() = "cboCMLienMarginType" Or lobjControl.Name.ToString() = "cboCMFIELD3") Then
          ' All four margin-type combos share one lookup from displayed type to id.
          lstrValue = GetMarginTypeId(CType(lobjControl, cmpCombobox))
        End If

        ' Ids of zero or below mean no real choice, so they are sent as an empty field; for
        ' example a lookup returning "-1" or "0" stores "".
        If lstrValue.Trim.Length > 0 Then
          If CDbl(lstrValue.Trim) <= 0 Then
            lstrValue = ""
          End If
        End If

        mobjRecordHelper.setFieldByName(ROW_DATA_START, lobjControl.Name.ToString().Substring(3), lstrValue)
      End If

      ' Only text boxes directly inside a panel are read; nested containers in a panel are not
      ' descended into.
      If lobjControl.GetType().ToString() = TYPE_PANEL Then
        'take out each control from here and fill up as usual

        Dim lobjcontrol1 As Control

        For Each lobjcontrol1 In lobjControl.Controls
          If lobjcontrol1.GetType().ToString() = TYPE_TEXT_BOX Then

            If CStr(lobjcontrol1.Tag) = AMOUNT_TAG Or CStr(lobjcontrol1.Tag) = AMOUNT_OPTIONAL_TAG Then
              'If the text is not equal to "" then convert to float
              If lobjcontrol1.Text.Trim.Length > 0 Then
                mobjRecordHelper.setFieldByName(ROW_DATA_START, lobjcontrol1.Name.ToString().Substring(3), CStr(CDbl(lobjcontrol1.Text.Trim()) * AMOUNT_FACTOR))
              Else
                ' A blank amount inside a panel is stored as the blank, trimmed text, not as zero.
                mobjRecordHelper.setFieldByName(ROW_DATA_START, lobjcontrol1.Name.ToString().Substring(3), lobjcontrol1.Text.Trim())
              End If
            Else
              mobjRecordHelper.setFieldByName(ROW_DATA_START, lobjcontrol1.Name.ToString().Substring(3), lobjcontrol1.Text.Trim())
            End If

          End If

        Next
      End If

      If lobjControl.GetType().ToString() = TYPE_LIST_BOX Then
        If lobjControl.Name.ToString() = "lbxCMOrderType" Then
          ' Only the order-type list box is saved; other list boxes are skipped.
          mobjRecordHelper.setFieldByName(ROW_DATA_START, lobjControl.Name.ToString().Substring(3), _
          GetOrderTypes(lbxCMOrderType))
        End If

      End If

      If lobjControl.GetType().ToString() = TYPE_DATE_TIME_PICKER Then
        'convert dates from datetimepicker and then set it in job class

        If lobjControl.Visible Then
          ' Hidden pickers send an empty field instead of their current value.
          mobjRecordHelper.setFieldByName(ROW_DATA_START, _
          lobjControl.Name.ToString().Substring(3), CStr(CType(lobjControl, DateTimePicker).Value))
        Else
          mobjRecordHelper.setFieldByName(ROW_DATA_START, _
         lobjControl.Name.ToString().Substring(3), "")
        End If
      End If
    Next lobjControl
  End Sub
#End Region

#Region "Private SubRoutine - FillintoUserControl "
  ''' <summary>
  ''' Moves contract details held in hidden text boxes into the contract selector after a record is
  ''' loaded, so it must follow FillControlsWithValues, which fills those boxes and the exchange and
  ''' market combos read here. For any segment other than "1" the symbol moves into the selector and
  ''' its text box is cleared.
  ''' </summary>
  Private Sub FillintoUserControl()
    Dim lstrSegmentId As String = mobjRecordHelper.getFieldByName(ROW_DATA_START, f_SegmentId)
    Dim lstrExchangeId As String = mobjRecordHelper.getFieldByName(ROW_DATA_START, f_ExId)

    ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text), mobjUtilityEMS.GetMarketId(cboCMMarketId.Text))
    ctlContractSelector.InstrumentName = txtCMInstrumentName.Text

    If lstrSegmentId.ToUpper.Trim <> "1" Then ' EQUITY
      ctlContractSelector.Symbol = txtCMSymbol.Text
      txtCMSymbol.Text = ""
    End If
    ' Expiry dates for the record's exchange are loaded before ExpiryDate is set, so the selector
    ' has the list the date belongs to.
    ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(lstrExchangeId)
    If txtCMExpiryDate.Text.Trim.Length > 0 Then
      ' The stored expiry is numeric text; CLng and CInt throw if the record holds non-numeric
      ' values, and the converted display string is what the selector shows.
      ctlContractSelector.ExpiryDate = mobjUtilityScript.GetStringExpiryDate(CInt(lstrExchangeId), CLng(txtCMExpiryDate.Text), mobjUtilityEMS.GetMarketId(cboCMMarketId.Text))
    Else
      ctlContractSelector.ExpiryDate = ""
    End If

    ctlContractSelector.DisplayStrikePrice = txtCMStrikePrice.Text

    ctlContractSelector.OptionType = txtCMOptionType.Text

  End Sub

#End Region

#Region "Private SubRoutine - FillControlsWithValues "

  ''' <summary>
  ''' Fills controls from the record in two passes. The first pass reads combos only, collecting the
  ''' exchange, market and segment ids and setting the four margin types; the second fills text
  ''' boxes, panel text boxes, date pickers and the order-type list.
  ''' </summary>
  Private Sub FillControlsWithValues()
    'This function extracts the appropriate values from the record
    'variable and fills up the user controls with it

    Dim lstrValue As String

    'Display values in all the individual controls
    Dim lstrEXCHANGE As String = ""
    Dim lstrMARKET As String = ""
    Dim lstrSEGMENT As String = ""
    Dim lstrSymbol As String

    Dim lobjControl As Control
    Dim lobjControl1 As Control
    'Fills only combobox

    For Each lobjControl In Me.Controls

      If lobjControl.GetType().ToString() = TYPE_COMBO_BOX Then
        lstrValue = mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl.Name.Substring(3))

        If lobjControl.Name.ToString() = "cboCMSegmentId" Then
          lstrSEGMENT = lstrValue
        End If

        If lobjControl.Name.ToString() = "cboCMEXID" Then
          lstrEXCHANGE = lstrValue
        End If
        If lobjControl.Name.ToString() = "cboCMMarketId" Then
          lstrMARKET = lstrValue
        End If

        If (lobjControl.Name.ToString() = "cboCMMarginType" _
        Or lobjControl.Name.ToString() = "cboCMSpecialMarginType" _
        Or lobjControl.Name.ToString() = "cboCMLienMarginType" Or lobjControl.Name.ToString() = "cboCMFIELD3") Then

          ' Setting the margin-type combos first lets their SelectedIndexChanged handler set the
          ' value boxes' tags, and the second pass reads those tags to choose scaling.
          SetMarginTypeId(CType(lobjControl, cmpCombobox), lstrValue)
        End If

      End If
    Next

    ' Exchange is set before market and segment because its SelectedIndexChanged handler calls
    ' OnExchangesChanged on the market and segment combos, which would disturb values set earlier.
    mobjUtilityEMS.SetExchangeId(cboCMEXID, lstrEXCHANGE)
    ' Market and segment are set inside this flag so the market handler does not clear txtCMSymbol
    ' during an edit load.
    mblnFillingOnEdit = True ' for filling
    mobjUtilityEMS.SetMarketId(cboCMMarketId, lstrMARKET)
    mobjUtilityEMS.SetSegmentId(cboCMSegmentId, lstrSEGMENT)
    mblnFillingOnEdit = False ' filling is over 

    'Fills only textboxes
    For Each lobjControl In Me.Controls
      If lobjControl.GetType().ToString() = TYPE_TEXT_BOX Then
        lstrValue = mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl.Name.Substring(3))
        If lobjControl.Tag = AMOUNT_TAG Or lobjControl.Tag = AMOUNT_OPTIONAL_TAG Then
          'If the text is not equal to "" then convert to float

          If lstrValue.Trim() <> "" Then
            ' Inverse of FillValuesFromControls: a stored value of AMOUNT_FACTOR times 12.5 is
            ' shown as 12.5.
            lobjControl.Text = CStr(CDbl(lstrValue) / (AMOUNT_FACTOR))
          Else
            lobjControl.Text = ""
          End If

        ElseIf lobjControl.Tag = PERCENTAGE_TAG Then
          'If the text is not equal to "" then convert to float

          If lstrValue.Trim() <> "" Then
            lobjControl.Text = CStr(CDbl(lstrValue) / (AMOUNT_FACTOR))
          Else
            lobjControl.Text = ""
          End If
        Else
          ' Boxes with any other tag, including none, show the stored text unchanged.
          lobjControl.Text = lstrValue
        End If
      End If

      'take out each control from here and fill up as usual
      'it fills only textboxes in panel
      If lobjControl.GetType().ToString() = TYPE_PANEL Then
        For Each lobjControl1 In lobjControl.Controls
          If lobjControl1.GetType().ToString() = TYPE_TEXT_BOX Then
            lstrSymbol = mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl1.Name.Substring(3))
            If lobjControl1.Tag = AMOUNT_TAG Or lobjControl1.Tag = AMOUNT_OPTIONAL_TAG Then
              'If the text is not equal to "" then convert to float

              If lstrSymbol.Trim() <> "" Then
                ' The field is read a second time here instead of reusing lstrSymbol; both reads
                ' return the same field.
                lobjControl1.Text = CStr(CDbl(mobjRecordHelper.getFieldByName(ROW_DATA_START, _
                lobjControl1.Name.Substring(3))) / (AMOUNT_FACTOR))
              Else
                lobjControl1.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl1.Name.Substring(3))
              End If
            Else
              lobjControl1.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl1.Name.Substring(3))
            End If
          End If
        Next
      End If
      'fills datetimepicker
      If lobjControl.GetType().ToString() = TYPE_DATE_TIME_PICKER Then
        ' An empty stored date leaves the picker's current value in place rather than clearing it.
        If mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl.Name.ToString().Substring(3)) <> "" Then
          CType(lobjControl, DateTimePicker).Value = _
          CDate(mobjRecordHelper.getFieldByName(ROW_DATA_START, _
          lobjControl.Name.ToString().Substring(3)))
        End If
      End If
      'fills listbox
      If lobjControl.GetType().ToString() = TYPE_LIST_BOX Then
        If lobjControl.Name.ToString() = "lbxCMOrderType" Then
          ' SetOrderType receives the stored order-type string and selects the matching entries in
          ' the list box.
          SetOrderType(mobjRecordHelper.getFieldByName(ROW_DATA_START, lobjControl.Name.ToString().Substring(3)), lbxCMOrderType)
        End If

      End If
    Next lobjControl
  End Sub
#End Region

#Region "Private Function - MakeDataString "

  ''' <summary>
  ''' Builds a one-row record string with every field empty, in the layout RecordHelper parses, so
  ''' add mode has a record to write into. Example: controls txtCMValue and cboCMEXID give
  ''' "0||~1|~CMValue|CMEXID|~||". Fields appear in Me.Controls order, and panel text boxes are
  ''' included but group-box children are not.
  ''' </summary>
  Private Function MakeDataString() As String
    Dim lstrFields As String = ""
    Dim lstrValues As String = ""
    Dim lobjControl As Control
    Dim lobjcontrol1 As Control

        For Each lobjControl In Me.Controls
            If lobjControl.GetType().ToString() = TYPE_TEXT_BOX Or lobjControl.GetType().ToString() = TYPE_DATE_TIME_PICKER Or _
               lobjControl.GetType().ToString() = TYPE_GROUP_BOX Or lobjControl.GetType().ToString() = TYPE_COMBO_BOX Or _
               lobjControl.GetType().ToString() = TYPE_LIST_BOX Then
                lstrFields = lstrFields + lobjControl.Name.ToString().Substring(3) + "|"
                lstrValues = lstrValues + "|"
            End If

            'If control is panel then fill all the text boxes in to the
            'record variable
            If lobjControl.GetType().ToString() = TYPE_PANEL Then

                For Each lobjcontrol1 In lobjControl.Controls
                    If lobjcontrol1.GetType().ToString() = TYPE_TEXT_BOX Then
                        lstrFields = lstrFields + lobjcontrol1.Name.ToString().Substring(3) + "|"
                        lstrValues = lstrValues + "|"

                    End If
                Next
            End If
        Next lobjControl

    ' "0||" heads the string, "~1|" follows, then the field-name list and a value list made only
    ' of separators.
    MakeDataString = "0" + "||" + _
        "~" + "1" + "|" + _
        "~" + lstrFields + "~" + lstrValues

  End Function
#End Region

#Region "Private SubRoutine - ChkSegment "

  ''' <summary>
  ''' Returns False when a futures, options or commodity segment has a contract that the selector
  ''' reports as invalid, or when an equity segment has only one of symbol and series filled; a
  ''' blank segment always passes.
  ''' </summary>
  Private Function ChkSegment() As Boolean
    Dim lstrMessage As String

    If cboCMSegmentId.Text <> "" Then
      If cboCMSegmentId.Text.ToString().ToUpper() = SGT_FUTURES.ToUpper Or _
          cboCMSegmentId.Text.ToString().ToUpper() = SGT_OPTIONS Or _
          cboCMSegmentId.Text.ToString().ToUpper() = SGT_COMM_CASH Or _
          cboCMSegmentId.Text.ToString().ToUpper() = SGT_COMM_FUTURES Or _
          cboCMSegmentId.Text.ToString().ToUpper() = SGT_COMM_OPTIONS Then


        lstrMessage = ctlContractSelector.IsValidContract()

        If lstrMessage.Trim <> "" Then
          Return (False)
        End If
      ElseIf cboCMSegmentId.Text.ToString().ToUpper() = SGT_EQUITY.ToUpper Then
        ' Symbol and series must be both filled or both blank; the empty Then branch lets those
        ' two cases fall through to True.
        If (txtCMSymbol.Text.Trim <> "" And txtCMSeries.Text.Trim <> "") Or (txtCMSymbol.Text.Trim = "" And txtCMSeries.Text.Trim = "") Then
        Else
          Return (False)
        End If
      End If
    End If
    Return (True)
  End Function
#End Region

#Region "Private Function - ChkMarginContraints "

 ''' <summary>
 ''' A value box whose tag is not empty, meaning its margin type is amount or percentage, must not
 ''' be blank. btnSave_Click calls this before filling blanks with 0, otherwise the check could
 ''' never fail.
 ''' </summary>
 Private Function ChkMarginContraints() As Boolean
    'Checks for minimum Margin Contraints
    If ((txtCMValue.Tag <> "")) Then

      If (txtCMValue.Text.Trim() = "") Then
        Return False
      End If
    End If

    If ((txtCMLienValue.Tag <> "")) Then

      If (txtCMLienValue.Text.Trim() = "") Then
        Return False
      End If
    End If

    If ((txtCMSpecialValue.Tag <> "")) Then

      If (txtCMSpecialValue.Text.Trim() = "") Then
        Return False
      End If
    End If

    If ((txtCMFIELD1.Tag <> "")) Then

      If (txtCMFIELD1.Text.Trim() = "") Then
        Return False
      End If
    End If


    Return (True)
  End Function
#End Region

#Region "Private Function - ValidateAmountField "

  ''' <summary>
  ''' Checks only top-level text boxes tagged as amounts, stopping at the first failure, showing
  ''' ValidatePrice's message and selecting the box. Percentage and untagged boxes are not checked
  ''' here.
  ''' </summary>
  Private Function ValidateAmountField() As Boolean
    'to loop thru all the controls and see where the Amount field violation is
    Dim strResult As String
    Dim lobjControl As Control
    For Each lobjControl In Me.Controls
      If lobjControl.GetType().ToString() = TYPE_TEXT_BOX Then
        If lobjControl.Tag = AMOUNT_TAG Then
          'Limit the Amount to 99999999
          strResult = ValidatePrice(lobjControl.Text, 99999999.0, -1.0, 2, False)
          ' ValidatePrice signals a pass with the literal "Success"; any other string is treated
          ' as the error text.
          If strResult <> "Success" Then
            MyMessage.Show(strResult, "FasTradePlus", Me.Text, CustomDialogIcons.IconExclamation)
            lobjControl.Select()
            Return False
          End If
        ElseIf lobjControl.Tag = AMOUNT_OPTIONAL_TAG Then 'skip the blank value
          strResult = ValidatePrice(lobjControl.Text, 99999999.0, -1.0, 2, True)
          If strResult <> "Success" Then
            MyMessage.Show(strResult, "FasTradePlus", Me.Text, CustomDialogIcons.IconExclamation)
            lobjControl.Select()
            Return False
          End If
        End If
      End If
    Next
    Return True
  End Function
#End Region

#Region "Private SubRoutine - ReceiveSelectedUser "

  ''' <summary>
  ''' Takes the first user from the search result and fills user id, login id and back-office id;
  ''' the finally block hides the search form and shows the host again.
  ''' </summary>
  Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As UserSearchEventArgs)

    Try
      'if there was something selected
      If e IsNot Nothing AndAlso e.Users IsNot Nothing Then
        'only use the 1st selected client
        Dim mobjColUsers As Collection = e.Users
        If mobjColUsers.Count > 0 Then
          ' Visual Basic Collection indexes from 1, so Item(1) is the first selected user.
          Dim myUser As SearchedUser = mobjColUsers.Item(1)
          ' Without this flag the TextChanged handlers would clear the login id when the
          ' back-office id is written, and the reverse.
          mblnFillingFromSearch = True
          txtCMUSID.Text = myUser.Id
          txtUSLOGINID.Text = myUser.LoginId
          txtUSBackOfficeId.Text = myUser.BackOfficeId
          mblnFillingFromSearch = False
        End If
      End If

    Catch ex As Exception
      mobjGetControlParent.Cursor = Cursors.Default
      MyMessage.Show(ex.Message, "FasTradePlus", Me.Text, CustomDialogIcons.IconExclamation)
    Finally
      If Not sender Is Nothing Then
        ' sender is typed Object, so Hide is bound late to the search form at run time.
        sender.Hide()
      End If
      If mobjGetControlParent IsNot Nothing Then
        mobjGetControlParent.Visible = True
      End If
      mobjGetControlParent.Cursor = Cursors.Default
    End Try

  End Sub
#End Region

#Region "Private SubRoutine - ReceiveSelectedProfile "

  ''' <summary>
  ''' Takes the first profile from the search result, putting its name in txtUSProfileId and its id
  ''' in txtCMPFID, which is the saved field.
  ''' </summary>
  Private Sub ReceiveSelectedProfile(ByVal sender As Object, ByVal e As ProfileSearchEventArgs)

    Try
      'if there was something selected
      If e IsNot Nothing AndAlso e.Profiles IsNot Nothing Then
        'only use the 1st selected client
        Dim lobjColProfiles As Collection = e.Profiles
        If lobjColProfiles.Count > 0 Then
          ' Visual Basic Collection indexes from 1, so Item(1) is the first selected profile.
          Dim myProfile As SearchedProfile = lobjColProfiles.Item(1)
          mblnFillingFromSearch = True
          txtUSProfileId.Text = myProfile.ProfileName
          txtCMPFID.Text = myProfile.ProfileId
          mblnFillingFromSearch = False
        End If
      End If

    Catch ex As Exception
      mobjGetControlParent.Cursor = Cursors.Default
      MyMessage.Show(ex.Message, "FasTradePlus", Me.Text, CustomDialogIcons.IconExclamation)
    Finally

      If Not sender Is Nothing Then
        sender.Hide()
      End If
      ' The profile search is shown modeless in btnProfileSearch_Click, so this is where the host
      ' becomes visible again.
      mobjGetControlParent.Visible = True
      mobjGetControlParent.Cursor = Cursors.Default

    End Try
  End Sub
#End Region

#Region "Private SubRoutine - ReceiveSelectedScript "

  'this method will be called by the search form
  'when a script is selected

  Private Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As ISearchEventArgs)

    ' Handles a script picked in the search form: a script with a market id at or above
    ' MKT_DERIVATIVE_VALUE is treated as a contract and loaded into the selector, any other as a
    ' security whose symbol and series fill the text boxes.
    Try
      'if there was something selected
      If e IsNot Nothing AndAlso e.Script IsNot Nothing Then
        'only use the 1st selected pScript
        Dim lobjScripts As Utilities.ScriptCollection = e.Script
        If lobjScripts.Count > 0 Then


          ' ScriptCollection indexes from 0 here, unlike the 1-based Collection used in the user
          ' and profile handlers.
          Dim objScript As IScript = lobjScripts.Item(0)
          If objScript.MarketId >= MKT_DERIVATIVE_VALUE Then

            ' The cast to Contract throws if a derivative-market script is not a Contract; the
            ' catch below shows the message.
            Dim myContract As Utilities.Contract = CType(objScript, Utilities.Contract)
            'pScript is a Contract
            ctlContractSelector.InstrumentName = myContract.InstrumentName
            ctlContractSelector.Symbol = myContract.Symbol
            ctlContractSelector.ExpiryDate = myContract.DisplayExpiryDate
            ctlContractSelector.DisplayStrikePrice = myContract.DisplayStrikePrice
            ctlContractSelector.OptionType = myContract.OptionType
            If objScript.MarketId = MKT_COMMODITIES_VALUE Then
              ' Only commodity contracts keep a token; btnSave_Click sends it for commodity
              ' futures and options.
              mstrToken = objScript.Token
            End If
          Else

            'pScript is a Security
            txtCMSymbol.Text = objScript.Symbol
            txtCMSeries.Text = CType(objScript, Utilities.Security).Series
          End If
        End If
      End If

    Catch ex As Exception
      mobjGetControlParent.Cursor = Cursors.Default
      MyMessage.Show(ex.Message, "FasTradePlus", Me.Text, CustomDialogIcons.IconExclamation)
    Finally
      If Not sender Is Nothing Then
        sender.Hide()
      End If
      If mobjGetControlParent IsNot Nothing Then
        mobjGetControlParent.Visible = True
      End If
      mobjGetControlParent.Cursor = Cursors.Default
      ' The handler is detached after every pick; the next ScriptSearch attaches it again through
      ' ShowScripSearchForm, which is given this method's name.
      RemoveHandler mobjSearchedScriptSearchForm.SelectionFinished, AddressOf ReceiveSelectedScript
    End Try

  End Sub
#End Region

#Region "Public SubRoutine - CheckMode "

  ''' <summary>
  ''' Reloads the screen for the current mlngId. In edit mode it fetches the record by id, fills the
  ''' controls, picks the user or profile level from which fields came back and locks the owner
  ''' fields; in add mode it pre-fills the owner from ProfileId or the list's login, creates an
  ''' empty record and disables symbol and contract entry until a market or segment is chosen.
  ''' </summary>
  Public Sub CheckMode()

    Dim lstrExtractedString As String = ""
    ' Each array holds four entries, but only index 0 is filled, so the fetch is keyed on the id
    ' alone.
    Dim larrKeyValue(3), larrKeyColumns(3) As String
    Dim lstrSegmentText As String
    ' Suppresses the login and back-office TextChanged handlers while controls are reset and
    ' filled.
    mblnLoading = True
    ' Matches the selector's background to this control before it is shown.
    ctlContractSelector.BackColor = Me.BackColor

    ResetControls(Me.Controls)


    If Not mlngId = ADD_MODE Then
      'optionally fill multiple records for a multiselect list
      larrKeyColumns(0) = f_Id
      larrKeyValue(0) = CStr(mlngId)
      Try

        ' If the fetch throws, the message is shown and the record is built from the empty string
        ' instead.
        lstrExtractedString = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_PREEDIT_CONTRACT_MARGIN, _
        larrKeyColumns, larrKeyValue, False, Nothing)

      Catch ex As Exception
        MyMessage.Show(ex.Message, "FasTradePlus", Me.Text, CustomDialogIcons.IconExclamation)
      End Try

      mobjRecordHelper = New RecordSplitter.RecordHelper(lstrExtractedString)
      lstrSegmentText = mobjRecordHelper.getFieldByName(ROW_DATA_START, f_SegmentId)

      FillControlsWithValues()
      FillintoUserControl()

      ' Segment "1" or a blank segment is treated as equity, so contract selection stays disabled.
      If lstrSegmentText = "1" Or lstrSegmentText = "" Then 'EQUITY
        ctlContractSelector.Enabled = False
        btnClearContract.Enabled = False
        btnSelectContract.Enabled = False
      End If

      ' Profile name without login or back-office id means a profile-level record; login and
      ' back-office id both present mean user level; any other mix leaves the level combo as it
      ' is.
      If txtUSProfileId.Text <> "" And txtUSLOGINID.Text = "" And txtUSBackOfficeId.Text = "" Then
        SetUserProfile(cboUserProfilelevel, 2)
      ElseIf txtUSLOGINID.Text <> "" And txtUSBackOfficeId.Text <> "" Then
        SetUserProfile(cboUserProfilelevel, 1)
      End If
      ' In edit mode the owner of the margin cannot be changed.
      EnableDisableControls(False)

    Else
      ' In add mode the owner fields start disabled; cboUserProfilelevel_SelectedIndexChanged
      ' enables the set matching the level chosen.
      EnableDisableControls(False)

      If Not mstrProfileId Is Nothing Then
        txtCMPFID.Text = mstrProfileId
        SetUserProfile(cboUserProfilelevel, 2)
        If Not mstrProfileName Is Nothing Then
          txtUSProfileId.Text = mstrProfileName
        End If
      ElseIf Not mobjListContractMargin Is Nothing Then
        ' Both login id and back-office id must be present to pre-fill a user.
        If Not mobjListContractMargin.LoginId Is Nothing And Not mobjListContractMargin.BackofficeId Is Nothing Then
          txtUSLOGINID.Text = mobjListContractMargin.LoginId
          txtUSBackOfficeId.Text = mobjListContractMargin.BackofficeId
          SetUserProfile(cboUserProfilelevel, 1)
        End If
      End If

      If Not mobjCallingForm Is Nothing Then
        If mblnProfileVisible Then
          cboUserProfilelevel.Enabled = True
        Else
          ' With the profile panel hidden the level is forced to USER.
          SetUserProfile(cboUserProfilelevel, 1)
        End If
      End If
      FillDefaultValuesInControls()
      ' An empty record is needed so FillValuesFromControls has fields to write into on save.
      mobjRecordHelper = New RecordSplitter.RecordHelper(MakeDataString())
      pnlSymbolSeries.Enabled = False
      btnSelectSecurity.Enabled = False
      ctlContractSelector.Enabled = False
      btnClearContract.Enabled = False
      btnSelectContract.Enabled = False

    End If
    mblnLoading = False
  End Sub


#End Region

#Region "Private Event - btnSave_Click "

  ''' <summary>
  ''' Saves the form: moves the contract selector's values into the hidden contract text boxes or
  ''' clears them for equity, fixes the market and segment text, checks and defaults the margin
  ''' values, builds the record and posts it to the add or edit servlet. On success it resets the
  ''' controls and either closes the host or returns to the list.
  ''' </summary>
  Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click


        Dim larrColNames(), larrValues() As String
        Dim lstrMarketId As String
        Dim lstrResult As String, larrResults() As String
        Dim lstrSegmentId As String
        lstrMarketId = mobjUtilityEMS.GetMarketId(cboCMMarketId.Text)
        lstrSegmentId = mobjUtilityEMS.GetSegmentId(cboCMSegmentId)

        ' A market or segment beyond equity means a contract, whose details live in the selector
        ' and must be copied into text boxes for FillValuesFromControls to save them.
        If (lstrMarketId > MKT_EQUITY_VALUE) OrElse (lstrSegmentId > SGT_EQUITY_VALUE) Then
            If (ctlContractSelector.InstrumentName = "" AndAlso ctlContractSelector.Symbol = "" AndAlso ctlContractSelector.ExpiryDate = "" AndAlso ctlContractSelector.DisplayStrikePrice = "" AndAlso ctlContractSelector.OptionType = "") Then
                ' An entirely blank selector saves no expiry; the other contract boxes keep
                ' whatever they held.
                txtCMExpiryDate.Text = ""
            Else
                ' The selector's display expiry is turned back into the stored long form for the
                ' chosen exchange and market.
                txtCMExpiryDate.Text = mobjUtilityScript.GetLongExpiryDateForScript(CInt(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text)), ctlContractSelector.ExpiryDate, mobjUtilityEMS.GetMarketId(cboCMMarketId.Text))
                txtCMInstrumentName.Text = ctlContractSelector.InstrumentName

                'Strike price will be 0 for Futures symbol
                If ctlContractSelector.DisplayStrikePrice = "-1" Then
                    txtCMStrikePrice.Text = ""
                Else
                    txtCMStrikePrice.Text = ctlContractSelector.DisplayStrikePrice
                End If

                'Strike price will be 0 for Futures Symbol
                If ctlContractSelector.Symbol.Trim = "" Then
                    ' Without a symbol no strike price is saved, whatever the selector shows.
                    txtCMStrikePrice.Text = ""
                End If
                txtCMOptionType.Text = ctlContractSelector.OptionType
            End If
            txtCMSymbol.Text = ""
            txtCMSeries.Text = ""
            ' For contracts the symbol field carries the selector's symbol and the series is
            ' always blank.
            txtCMSymbol.Text = ctlContractSelector.Symbol
        ElseIf (lstrMarketId = MKT_EQUITY_VALUE) OrElse (lstrSegmentId = SGT_EQUITY_VALUE) Then
            ' Equity records keep symbol and series from their text boxes and drop all contract
            ' details.
            txtCMInstrumentName.Text = ""
            txtCMExpiryDate.Text = ""
            txtCMStrikePrice.Text = ""
            txtCMOptionType.Text = ""
        End If

        ' to fill market if it is All to contain MCX and USD MCX
        If cboCMMarketId.Text.Trim.Length = 0 OrElse cboCMMarketId.Text.Trim = "ALL" Then
            ' A blank or ALL market is replaced with the one derived from the segment and
            ' instrument name, so a specific market is saved.
            cboCMMarketId.Text = mobjUtilityEMS.GetMarketString(mobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(lstrSegmentId, ctlContractSelector.InstrumentName))
        End If
        If lstrSegmentId <> -1 Then
            ' Re-selecting the segment by id; -1 means no segment was chosen.
            cboCMSegmentId.Text = mobjUtilityEMS.GetSegmentString(lstrSegmentId)
        End If

        If Not ChkMarginContraints() Then
            ' Stops the save when a margin value is required by its type but left blank.
            MyMessage.Show("Please fill Margin Value", "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconExclamation)
            Exit Sub
        End If

        'checks for null values in numeric fields and corrects them
        If txtCMValue.Text.Trim.Length = 0 Then
            ' Blank margin values become 0 so they pass ValidateAmountField and are sent as
            ' numbers.
            txtCMValue.Text = 0
        End If
        If txtCMSpecialValue.Text.Trim.Length = 0 Then
            txtCMSpecialValue.Text = 0
        End If
        If txtCMLienValue.Text.Trim.Length = 0 Then
            txtCMLienValue.Text = 0
        End If
        If txtCMFIELD1.Text.Trim.Length = 0 Then
            txtCMFIELD1.Text = 0
        End If

        If Not ValidateAmountField() Then
            Exit Sub
        End If

        ' Group is always saved as "0".
        txtCMGroup.Text = "0"
        FillValuesFromControls()
        ' The column-name row and data row of the record become the parallel arrays posted to the
        ' server.
        larrColNames = mobjRecordHelper.getRecord(ROW_COLUMN_NAME)
        larrValues = mobjRecordHelper.getRecord(ROW_DATA_START)

        If cboCMSegmentId.Text.ToUpper = SGT_COMM_FUTURES.ToUpper Or cboCMSegmentId.Text.ToUpper = SGT_COMM_OPTIONS.ToUpper Then
            ' ReDim with upper bound Length + 3 grows each array by four entries; with 30 columns
            ' the arrays reach 34 entries, TOKEN lands at index 31 and indices 30, 32 and 33 stay
            ' Nothing.
            ReDim Preserve larrColNames(larrColNames.Length + 3)
            ReDim Preserve larrValues(larrValues.Length + 3)
            larrColNames(larrColNames.Length - 3) = "TOKEN"
            ' The value index is computed from the column array's length, so both rows must start
            ' with the same length for TOKEN and its value to line up.
            larrValues(larrColNames.Length - 3) = mstrToken
        Else
            ' Other segments grow each array by three entries, which stay Nothing.
            ReDim Preserve larrColNames(larrColNames.Length + 2)
            ReDim Preserve larrValues(larrValues.Length + 2)
        End If


        Try
            ' ADD_MODE chooses the add servlet; any other id sends an edit of that record.
            If mlngId = ADD_MODE Then
                lstrResult = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_ADD_CONTRACT_MARGIN, _
                larrColNames, larrValues, False, Nothing)
            Else
                lstrResult = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_EDIT_CONTRACT_MARGIN, _
                larrColNames, larrValues, False, Nothing)
            End If

        Catch ex As Exception
            MyMessage.Show(ex.Message, "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconError)
            Exit Sub
        End Try

        ' The reply is split on "|": the first part is the status flag and, on failure, the second
        ' part is the message shown.
        larrResults = lstrResult.Split("|"c)

        If larrResults(0) <> SUCCESS_FLAG Then
            MyMessage.Show(larrResults(1).ToString(), "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconExclamation)
        Else
            If mlngId = ADD_MODE Then
                MyMessage.Show("Successfully Added", "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconExclamation)
                ResetControls(Me.Controls)
                txtCMGroup.Text = "0" 'it's not displayed if the value is "0"
            Else
                MyMessage.Show("Successfully Updated", "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconExclamation)
                ResetControls(Me.Controls)
                txtCMGroup.Text = "0" 'it's not displayed if the value is "0"
            End If
            ' Resetting again here covers both branches above, which already reset; the group
            ' value set to "0" there is cleared by this call.
            ResetControls(Me.Controls)
            If Not mobjCallingForm Is Nothing Then
                ' When opened from another form, the host closes and that form is shown again,
                ' with the list flagged for refresh if one is attached.
                mobjGetControlParent.Close()
                If mobjCallingForm.GetType().BaseType.FullName = TYPE_FORM Then
                    mobjCallingForm.Visible = True
                    If Not mobjListContractMargin Is Nothing Then
                        mobjListContractMargin.DoRefresh = True
                    End If
                End If
            ElseIf Not mobjListContractMargin Is Nothing Then
                ' When embedded in the list, this editor is hidden and the list reloads to show
                ' the saved record.
                mobjListContractMargin.ShowContractMargin = False
                mobjListContractMargin.GetData()
            End If
        End If
        mstrToken = ""
    End Sub
#End Region

#Region "Private Event - btnCancel_Click "

  ''' <summary>
  ''' Clears the controls and leaves the same way a successful save does, but without refreshing the
  ''' list.
  ''' </summary>
  Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
    ResetControls(Me.Controls)
    If Not mobjCallingForm Is Nothing Then
      mobjGetControlParent.Close()
      If mobjCallingForm.GetType().BaseType.FullName = TYPE_FORM Then
        mobjCallingForm.Visible = True
      End If
    ElseIf Not mobjListContractMargin Is Nothing Then
      mobjListContractMargin.ShowContractMargin = False
    End If
  End Sub
#End Region

#Region "Private Event - ComboBox_Custom_SelectedIndexChanged "

  ''' <summary>
  ''' Ties each margin-type combo to its value box and sets that box's tag from the type chosen:
  ''' both amount types mark it as an amount, PERCENTAGE as a percentage, and anything else,
  ''' including a blank choice, clears the tag so the value is neither required nor scaled.
  ''' </summary>
  Private Sub ComboBox_Custom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCMMarginType.SelectedIndexChanged, cboCMSpecialMarginType.SelectedIndexChanged, cboCMLienMarginType.SelectedIndexChanged, cboCMFIELD3.SelectedIndexChanged
    Dim comboMargin As ComboBox
    Dim txtValueToSet As TextBox = Nothing
    comboMargin = CType(sender, ComboBox)

    Select Case comboMargin.Name.ToUpper
      Case "cboCMMarginType".ToUpper
        txtValueToSet = txtCMValue
      Case "cboCMSpecialMarginType".ToUpper
        txtValueToSet = txtCMSpecialValue
      Case "cboCMLienMarginType".ToUpper
        txtValueToSet = txtCMLienValue
      Case "cboCMFIELD3".ToUpper
        txtValueToSet = txtCMFIELD1
    End Select

    ' Text is compared in upper case, so the match does not depend on how the combo items are
    ' cased.
    Select Case comboMargin.Text.ToUpper
      Case "AMOUNT/BOARD LOT".ToUpper
        txtValueToSet.Tag = AMOUNT_TAG
      Case "AMOUNT FOR SINGLE SECURITY".ToUpper
        txtValueToSet.Tag = AMOUNT_TAG
      Case "PERCENTAGE".ToUpper
        txtValueToSet.Tag = PERCENTAGE_TAG
      Case Else
        txtValueToSet.Tag = ""
    End Select
  End Sub
#End Region

#Region "Private Event - cboRLSegment_SelectedIndexChanged "

  ''' <summary>
  ''' Switches entry mode when the segment changes. Index 0 is skipped because the segment combo is
  ''' filled with a blank first entry. Equity enables symbol and series entry; segment ids from
  ''' SGT_FUTURES_VALUE to SGT_COMM_OPTIONS_VALUE enable the contract selector and load its expiry
  ''' dates and instrument names.
  ''' </summary>
  Private Sub cboRLSegment_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCMSegmentId.SelectedIndexChanged
    'Set the appropriate size for the symbol textbox

    If cboCMSegmentId.SelectedIndex > 0 Then
      If cboCMSegmentId.Text.ToUpper() = SGT_EQUITY.ToUpper Then
        ClearContract(ctlContractSelector)
        ctlContractSelector.Enabled = False
        btnSelectContract.Enabled = False
        btnClearContract.Enabled = False
        pnlSymbolSeries.Enabled = True
        btnSelectSecurity.Enabled = True


      ElseIf Integer.Parse(mobjUtilityEMS.GetSegmentId(cboCMSegmentId.Text.Trim)) >= Integer.Parse(SGT_FUTURES_VALUE) And Integer.Parse(mobjUtilityEMS.GetSegmentId(cboCMSegmentId.Text.Trim)) <= Integer.Parse(SGT_COMM_OPTIONS_VALUE) Then
        txtCMSeries.Text = ""
        txtCMSymbol.Text = ""
        pnlSymbolSeries.Enabled = False
        btnSelectSecurity.Enabled = False
        btnSelectContract.Enabled = True
        btnClearContract.Enabled = True
        ctlContractSelector.Enabled = True

        ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim), mobjUtilityEMS.GetMarketId(cboCMMarketId.Text.Trim))
        ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim))
        ctlContractSelector.InstrumentNames = mobjUtilityScript.FetchInstrumentNames(CInt(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim)), CInt(mobjUtilityEMS.GetMarketId(cboCMMarketId.Text.Trim)), CInt(mobjUtilityEMS.GetSegmentId(cboCMSegmentId.Text.Trim)))

      End If
    End If
  End Sub


#End Region

#Region "Private Event - btnFindUserId_Click "

  ''' <summary>
  ''' The form is recreated if it was closed. It is shown modally while the host form is hidden, and
  ''' the host is shown again when it closes, whether or not a user was picked.
  ''' </summary>
  Private Sub btnFindUserId_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFindUserId.Click
    ' Closing the search form disposes it, so a new one is created and its handler attached again
    ' before reuse.
    If mobjFrmUserSearch.IsDisposed Then
      mobjFrmUserSearch = New frmUserSearch
      AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
    End If
    mobjFrmUserSearch.MultiSelect = False
    mobjFrmUserSearch.Clear()

    mobjGetControlParent.Visible = False
    ' ShowDialog blocks until the search closes; the host is shown again afterwards whether or not
    ' a user was picked.
    mobjFrmUserSearch.ShowDialog()
    mobjGetControlParent.Visible = True

  End Sub
#End Region

#Region "Private Event - btnProfileSearch_Click "

  ''' <summary>
  ''' Unlike the user search, the profile search is shown modeless, so this method returns at once
  ''' and the host stays hidden until ReceiveSelectedProfile's finally block shows it again.
  ''' </summary>
  Private Sub btnProfileSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnProfileSearch.Click

    If mobjFrmProfileSearch.IsDisposed Then
      mobjFrmProfileSearch = New frmProfileSearch
      AddHandler mobjFrmProfileSearch.SelectionFinished, AddressOf ReceiveSelectedProfile
    End If
    mobjFrmProfileSearch.MultiSelect = False
    mobjFrmProfileSearch.Clear()

    If mblnMDIChild Then
      ' In an MDI host the search form joins the same MDI parent so it opens inside the main
      ' window.
      mobjFrmProfileSearch.MdiParent = mobjGetControlParent.MdiParent
    End If
    mobjGetControlParent.Visible = False
    mobjFrmProfileSearch.Show()
  End Sub
#End Region

#Region "Private Event - btnSelectContract_Click "

  ''' <summary>
  ''' Opens the contract search only when an exchange and a non-equity market are chosen; an id of 0
  ''' means nothing is selected.
  ''' </summary>
  Private Sub btnSelectContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelectContract.Click
    Dim lintExchangeId As Integer
    Dim lintMarketId As Integer

    Try
      lintExchangeId = CInt(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text))
      lintMarketId = CInt(mobjUtilityEMS.GetMarketId(cboCMMarketId.Text))

      'If the user has selected an exchange and a market, then select the scrip
      'Check scripcode and exchangeid supplied is valid
      If lintExchangeId <> 0 AndAlso lintMarketId <> 0 AndAlso lintMarketId <> MKT_EQUITY_VALUE Then
        ScriptSearch(lintExchangeId, lintMarketId)
      Else
        MyMessage.Show(" Please select proper exchange market combination .", "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconExclamation)
      End If
    Catch ex As Exception
      mobjGetControlParent.Cursor = System.Windows.Forms.Cursors.Default
      MyMessage.Show(ex.Message, "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconError)
    Finally
      mobjGetControlParent.Cursor = System.Windows.Forms.Cursors.Default
    End Try
  End Sub

#End Region

#Region "Private SubRoutine - ScriptSearch "

  ''' <summary>
  ''' Opens the script search with the current text as a starting point: symbol and series for
  ''' equity, the selector's symbol, instrument, option type and expiry otherwise. The handler is
  ''' passed by name and removed again in ReceiveSelectedScript.
  ''' </summary>
  Private Sub ScriptSearch(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)

    Try

      If pintMarketId = MKT_EQUITY_VALUE Then
        ShowScripSearchForm(mobjUtilityScript,
        pintExchangeId,
          pintMarketId,
          mobjSearchedScriptSearchForm,
          Me,
          mobjGetControlParent.MdiParent,
          "ReceiveSelectedScript",
          txtCMSymbol.Text, , , , txtCMSeries.Text, True)

      Else
        ShowScripSearchForm(mobjUtilityScript,
        pintExchangeId,
          pintMarketId,
          mobjSearchedScriptSearchForm,
          Me,
          mobjGetControlParent.MdiParent,
          "ReceiveSelectedScript",
          ctlContractSelector.Symbol, ctlContractSelector.InstrumentName, ctlContractSelector.OptionType, ctlContractSelector.ExpiryDate, , True)

      End If

    Catch ex As Exception
      If mobjGetControlParent.Parent IsNot Nothing Then
        mobjGetControlParent.Parent.Cursor = System.Windows.Forms.Cursors.Default
      End If
      MyMessage.Show(ex.Message, "FasTradePlus", mobjGetControlParent.Text, CustomDialogIcons.IconError)
    Finally
      If mobjGetControlParent.Parent IsNot Nothing Then
        mobjGetControlParent.Parent.Cursor = System.Windows.Forms.Cursors.Default
      End If

    End Try


  End Sub
#End Region

#Region "Private Event - btnFindSymbol_Click "

  Private Sub btnFindSymbol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelectSecurity.Click
    ' The security search always uses the EX_BSE_VALUE exchange and the equity market, whatever
    ' the exchange combo shows.
    ScriptSearch(CInt(EX_BSE_VALUE), CInt(MKT_EQUITY_VALUE))
  End Sub

#End Region

#Region "Private Event - btnClearContract_Click "

  ''' <summary>
  ''' Clears the selector and the hidden contract boxes together, so a save after clearing does not
  ''' send old contract details.
  ''' </summary>
  Private Sub btnClearContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClearContract.Click
    ClearContract(ctlContractSelector)
    txtCMInstrumentName.Text = ""
    txtCMExpiryDate.Text = ""
    txtCMStrikePrice.Text = ""
    txtCMOptionType.Text = ""
  End Sub
#End Region

#Region "Private Event - txtUSBackOfficeId_TextChanged "

  ''' <summary>
  ''' Editing the back-office id by hand clears the login id and the user id, so a stale user id is
  ''' not saved with a different identity.
  ''' </summary>
  Private Sub txtUSBackOfficeId_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUSBackOfficeId.TextChanged
    'handler for the backoffice  - searchs is turned off if it is filling from search
    If Not mblnFillingFromSearch And Not mblnLoading Then
      Me.txtUSLOGINID.Text = ""
      Me.txtCMUSID.Text = ""
    End If
  End Sub
#End Region

#Region "Private Event - txtUSLOGINID_TextChanged "

  ''' <summary>
  ''' Editing the login id by hand clears the back-office id and the user id, for the same reason.
  ''' </summary>
  Private Sub txtUSLOGINID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUSLOGINID.TextChanged
    'handler for the loginid  - searchs is turned off if it is filling from search
    If Not mblnFillingFromSearch And Not mblnLoading Then
      Me.txtUSBackOfficeId.Text = ""
      Me.txtCMUSID.Text = ""
    End If
  End Sub
#End Region

#Region "Private sub - EnableDisableControls "
  ''' <summary>
  ''' Turns all user and profile owner fields, their search buttons, labels and the level combo on
  ''' or off together.
  ''' </summary>
  Private Sub EnableDisableControls(ByVal pblnEnable As Boolean)
    Me.txtUSLOGINID.Enabled = pblnEnable
    Me.txtUSBackOfficeId.Enabled = pblnEnable
    Me.btnFindUserId.Enabled = pblnEnable
    Me.txtUSProfileId.Enabled = pblnEnable
    Me.btnProfileSearch.Enabled = pblnEnable
    Me.cboUserProfilelevel.Enabled = pblnEnable
    Me.lblCMUSID.Enabled = pblnEnable
    Me.lblPFName.Enabled = pblnEnable
    Me.lblCMLoginId.Enabled = pblnEnable
  End Sub
#End Region

#Region "Private Sub - SetUserProfile "

  Private Shared Sub SetUserProfile(ByRef pcboLevel As cmpCombobox, ByVal pLevel As String)
    ' pLevel is a String compared with numbers, so callers pass 1 for USER and 2 for PROFILE; any
    ' other value leaves the combo unchanged.
    If pLevel = 1 Then ' if loginId and backofficeId is filled
      pcboLevel.Text = "USER"
    ElseIf pLevel = 2 Then ' if profileId is filled
      pcboLevel.Text = "PROFILE"
    End If
  End Sub

#End Region

#Region "Private Function - GetUserProfile "

  ''' <summary>
  ''' Inverse of SetUserProfile: returns "1" for USER, "2" for PROFILE and an empty string for
  ''' anything else.
  ''' </summary>
  Private Shared Function getUserProfile(ByRef pcboLevel As ComboBox) As String
    Dim lstrLevel As String = ""
    If pcboLevel.Text = "USER" Then ' if loginId and backofficeId is filled
      lstrLevel = 1
    ElseIf pcboLevel.Text = "PROFILE" Then ' if profileId is filled
      lstrLevel = 2
    End If
    Return (lstrLevel)
  End Function
#End Region

#Region " Private Sub - FillUserProfileLevel "

  Private Shared Sub FillUserProfileLevel(ByRef pcboLevel As cmpCombobox)
    'Clear the Combo
    pcboLevel.Items.Clear()
    'Use the Add: AddItem is for 1 item at a time

    pcboLevel.Items.Add("USER")
    ' USER is added first, so it is always index 0; ContractMargin_Load relies on that order.
    pcboLevel.Items.Add("PROFILE")
  End Sub
#End Region

#Region "Private SubRoutine - InitializeEMS "
  ''' <summary>
  ''' Fills the exchange, market and segment combos with a blank first entry, the order-type list
  ''' for those combos, and the four margin-type combos, then hooks the special key handling on all
  ''' controls. Nothing is filled if the EMS utility is missing.
  ''' </summary>
  Private Sub InitializeEMS()
    If mobjUtilityEMS IsNot Nothing Then
      'Fill ComboBoxes from EMS
      'These combos will always fill all the values
      ' and has a blank record at the start 
      mobjUtilityEMS.FillExchangeCombo(cboCMEXID, True)
      mobjUtilityEMS.FillMarketCombo(cboCMMarketId, True)
      mobjUtilityEMS.FillSegmentCombo(cboCMSegmentId, True)
      FillOrderType(cboCMEXID, cboCMMarketId, cboCMSegmentId, lbxCMOrderType)
      FillMarginType(cboCMMarginType)
      FillMarginType(cboCMSpecialMarginType)

      FillMarginType(cboCMLienMarginType)
      FillMarginType(cboCMFIELD3)

      MapSpecialKeyPressEvent(Me.Controls)
    End If
  End Sub
#End Region

#Region "Private Event - cboUserProfilelevel_SelectedIndexChanged "

  Private Sub cboUserProfilelevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserProfilelevel.SelectedIndexChanged
    ' Level switching only applies when adding a record from a calling form; in edit mode the
    ' owner stays locked.
    If Not mobjCallingForm Is Nothing And mlngId = ADD_MODE Then
      If mintPreviousIndex = cboUserProfilelevel.SelectedIndex Then
        Exit Sub
      End If

      EnableDisableControls(True)

      ' Changing level clears every owner field, so a user and a profile are never saved together.
      Me.txtUSLOGINID.Text = ""
      Me.txtUSBackOfficeId.Text = ""
      Me.txtUSProfileId.Text = ""

      If cboUserProfilelevel.Text = "USER" Then
        txtUSLOGINID.Enabled = True
        txtUSBackOfficeId.Enabled = True
        lblCMUSID.Enabled = True
        lblCMLoginId.Enabled = True
        Me.btnFindUserId.Enabled = True

        txtUSProfileId.Enabled = False
        btnProfileSearch.Enabled = False
        lblPFName.Enabled = False


      ElseIf cboUserProfilelevel.Text = "PROFILE" Then
        txtUSProfileId.Enabled = True
        btnProfileSearch.Enabled = True
        lblPFName.Enabled = True

        txtUSLOGINID.Enabled = False
        txtUSBackOfficeId.Enabled = False
        lblCMUSID.Enabled = False
        lblCMLoginId.Enabled = False
        Me.btnFindUserId.Enabled = False

      End If
    End If
    ' Recorded even when the change was ignored, so the next comparison uses the index actually
    ' shown.
    mintPreviousIndex = cboUserProfilelevel.SelectedIndex
  End Sub
#End Region

#Region "Private Event - ContractMargin_Load "

  ''' <summary>
  ''' Obtains the shared utilities, fills the combos and sets up the profile panel and level combo.
  ''' Any error is only written to the trace output, leaving the control partly initialised.
  ''' </summary>
  Private Sub ContractMargin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim lintCount As Integer = 0

    Try
      mobjUtilityScript = Utilities.UtilitiesHelper.UtilityScript.GetInstance
      mobjUtilityEMS = Utilities.UtilitiesHelper.UtilityEMS.GetInstance
      mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance
      Call InitializeEMS()


      pnlProfile.Visible = mblnProfileVisible
      If mblnProfileVisible = False Then
        For lintCount = 0 To cboUserProfilelevel.Items.Count - 1
          If cboUserProfilelevel.Items(lintCount) = "USER" Then
            cboUserProfilelevel.SelectedIndex = lintCount
            Exit For
          End If
        Next
        cboUserProfilelevel.Enabled = False
      Else
        cboUserProfilelevel.Enabled = True
      End If
      ' Index 0 is USER, the same entry the loop above selects, so the level always starts as
      ' USER.
      cboUserProfilelevel.SelectedIndex = 0
    Catch ex As Exception
      Trace.WriteLine("Error in ContractMargin_load " + ex.Message)
    End Try
  End Sub
#End Region

#Region " Protected Overrides Sub OnParentChanged "

  'Used to override the FORM's Accept Button aceept button
  'to the save button Only accept button were
  'you press the Enter Used to override the FORM's

  Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
    ' Runs whenever the control is placed in a container; it claims or gives up the host's Enter
    ' and Escape buttons according to UseAcceptButton and UseCancelButton, and never replaces a
    ' button belonging to another control.
    If Not Me.ParentForm Is Nothing Then
      If Me.ParentForm.AcceptButton Is Nothing Then

        If mblnUseAcceptButton Then
          Me.ParentForm.AcceptButton = btnSave
        End If
      Else
        ' Buttons are matched by window handle, so reading Handle creates the handles if they do
        ' not exist yet.
        If CType(Me.ParentForm.AcceptButton, Windows.Forms.Button).Handle.ToInt32 = _
          Me.btnSave.Handle.ToInt32 Then
          If Not mblnUseAcceptButton Then
            Me.ParentForm.AcceptButton = Nothing
          End If
        End If
      End If
      If Me.ParentForm.CancelButton Is Nothing Then

        If mblnUseCancelButton Then
          Me.ParentForm.CancelButton = btnCancel
        End If
      Else
        If CType(Me.ParentForm.CancelButton, Windows.Forms.Button).Handle.ToInt32 = _
          Me.btnCancel.Handle.ToInt32 Then
          If Not mblnUseCancelButton Then
            Me.ParentForm.CancelButton = Nothing
          End If
        End If
      End If
    End If
    MyBase.OnParentChanged(e)
  End Sub
#End Region

#Region "Exchange/Market/Segment combos"

  'Selected Index Changed events written for the alteration of the
  'appearance/functionality of various other controls on screen.
  Private Sub cboCMEXID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCMEXID.SelectedIndexChanged
    ' The selector's exchange and market are updated before OnExchangesChanged refreshes the
    ' market and segment combos.
    ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim()), mobjUtilityEMS.GetMarketId(cboCMMarketId.Text.Trim()))
    If cboCMEXID.Text <> "" Then
      ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim))
    End If

    mobjUtilityEMS.OnExchangesChanged(cboCMEXID, cboCMMarketId, cboCMSegmentId, True)
  End Sub

  Private Sub cboCMMarketId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCMMarketId.SelectedIndexChanged
    ' Refreshes the segment combo for the new market, then picks the entry mode: equity enables
    ' symbol entry, derivative, commodity and currency markets enable the contract selector, and
    ' an "all" market with an exchange chosen disables both.
    mobjUtilityEMS.OnMarketChanged(cboCMEXID, cboCMMarketId, cboCMSegmentId, True)
    If mobjUtilityEMS.GetMarketId(cboCMMarketId.Text) = MKT_EQUITY_VALUE Then
      ClearContract(ctlContractSelector)
      ctlContractSelector.Enabled = False
      btnSelectContract.Enabled = False
      btnClearContract.Enabled = False
      pnlSymbolSeries.Enabled = True
      btnSelectSecurity.Enabled = True

    ElseIf mobjUtilityEMS.GetMarketId(cboCMMarketId.Text) = MKT_DERIVATIVE_VALUE OrElse mobjUtilityEMS.GetMarketId(cboCMMarketId.Text) = MKT_COMMODITIES_VALUE OrElse mobjUtilityEMS.GetMarketId(cboCMMarketId.Text) = MKT_CURRENCY_VALUE Then
      txtCMSeries.Text = ""
      ' During an edit load the symbol read from the record is kept; otherwise switching market
      ' clears it.
      If Not mblnFillingOnEdit Then txtCMSymbol.Text = ""
      btnSelectContract.Enabled = True
      btnClearContract.Enabled = True
      ctlContractSelector.Enabled = True
      pnlSymbolSeries.Enabled = False
      btnSelectSecurity.Enabled = False

      ctlContractSelector.SetExchangeMarket(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim()), mobjUtilityEMS.GetMarketId(cboCMMarketId.Text.Trim()))

      ctlContractSelector.ExpiryDates = mobjUtilityScript.FetchScriptExpiryDates(mobjUtilityEMS.GetExchangeId(cboCMEXID.Text.Trim))
    ElseIf mobjUtilityEMS.GetMarketId(cboCMMarketId.Text) = 0 AndAlso mobjUtilityEMS.GetExchangeId(cboCMEXID.Text) Then ' all market
      ClearContract(ctlContractSelector)
      ctlContractSelector.Enabled = False
      btnSelectContract.Enabled = False
      btnClearContract.Enabled = False
      pnlSymbolSeries.Enabled = False
      btnSelectSecurity.Enabled = False

    End If
  End Sub

#End Region

End Class
