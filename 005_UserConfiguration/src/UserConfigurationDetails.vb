' Edits one user configuration record, which belongs either to a user or to a profile, and sends
' it to the server. SetUserConfigurationDetails asks the pre-edit servlet for the record and
' parses the reply into a RecordHelper. FillConrolsWithValues then copies each field into the
' control whose name, minus its three-character prefix, matches the field. btnSave_Click reverses
' this with FillValuesFromControl and posts the column-name row and data row to the edit servlet.
' The host must set GetParentForm and GetDataFromServer before loading, searching or saving. Id,
' UserId and ProfileId must be set before SetUserConfigurationDetails runs, because that method
' sends them to the server.
Option Strict Off
Option Explicit On

Imports Utilities
Imports CommonDialog
Imports Constants
Imports Search
Imports GUI.Constants
Imports DataForStocks
Imports RecordSplitter
Imports System.Windows.Forms.Control

Public Class UserConfigurationDetails
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' Created once in the constructor; its SelectionFinished event feeds ReceiveSelectedUser,
    ''' which fills the back-office panel.
    ''' </summary>
    Dim mobjFrmUserSearch As frmUserSearch    'form obj
    ''' <summary>
    ''' Created only in the constructor; its SelectionFinished event feeds ReceiveSelectedProfile,
    ''' which fills the profile panel.
    ''' </summary>
    Dim mobjFrmProfileSearch As frmProfileSearch    'form obj
    ''' <summary>
    ''' Carries both the pre-edit load request and the edit save request, so it must be assigned
    ''' before either runs.
    ''' </summary>
    Private mobjGetDataFromServer As GetDataForStocks

    ''' <summary>
    ''' The host form; it is hidden while a search dialog is open and closed after Save or Cancel
    ''' when a calling form is set.
    ''' </summary>
    Private mobjGetControlParent As Form 'form obj
    Private mobjBusinessLogic As BusinessLogic
    Private mobjUtilityConnParameters As UtilitiesHelper.UtilityConnParameters
    Private mblnMDIChild As Boolean
    ''' <summary>
    ''' Holds the record being edited; each load replaces it, and so does a save of a new record,
    ''' with a blank template.
    ''' </summary>
    Private mobjRecordHelper As RecordHelper

    ''' <summary>
    ''' Caller-supplied keys and display values: the id, user id and profile id are sent on load,
    ''' and the rest are written back into the panels by SetDefaultValues.
    ''' </summary>
    Private mstrUCId, _
            mstrUSBackofficeId, _
            mstrUSLoginId, _
            mstrProfileId, _
            mstrUserId, _
            mstrProfileName As String
    Private mblnProfileVisible As Boolean = True
    ''' <summary>
    ''' Read only in OnParentChanged, so it must be set before the control is placed on its form to
    ''' have any effect.
    ''' </summary>
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True
    ''' <summary>
    ''' When set, Save and Cancel close the host and re-show this form instead of reloading the
    ''' record in place.
    ''' </summary>
    Private mobjCallingForm As Form
    ''' <summary>
    ''' Refreshed through FillListView after a successful save made with a calling form set.
    ''' </summary>
    Private mobjListUserConfiguration As ListUserConfiguration

    ''' <summary>
    ''' The combo lists are filled and the search dialogs wired before any property can be set, so
    ''' the first load already finds them ready.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitializeComponentCustom()
    End Sub

    Private Sub InitializeComponentCustom()
        FillUserProfileLevel()
        FillBroadCastModes()
        mobjFrmProfileSearch = New frmProfileSearch
        AddHandler mobjFrmProfileSearch.SelectionFinished, AddressOf ReceiveSelectedProfile
        mobjFrmUserSearch = New frmUserSearch
        AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
    End Sub

    ''' <summary>
    ''' The getter returns the stored business layer unchanged.
    ''' </summary>
    Public Property BusinessLayer() As BusinessLogic
        Get
            BusinessLayer = mobjBusinessLogic
        End Get
        Set(ByVal Value As BusinessLogic)
            ' Setting a business layer also replaces the connection parameters with its own, so a
            ' value set earlier through ConnectionParameters is overwritten. Setting Nothing keeps
            ' the previous parameters.
            mobjBusinessLogic = Value
            If Not mobjBusinessLogic Is Nothing Then
                mobjUtilityConnParameters = mobjBusinessLogic.ConnectionParameters
            End If
        End Set
    End Property
    Public Property ConnectionParameters() As UtilitiesHelper.UtilityConnParameters
        Get
            ConnectionParameters = mobjUtilityConnParameters
        End Get
        Set(ByVal Value As UtilitiesHelper.UtilityConnParameters)
            mobjUtilityConnParameters = Value
        End Set
    End Property
    ''' <summary>
    ''' Both search handlers and both result handlers change this form's Visible or Cursor, so it
    ''' must be assigned before a search button is used.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal Value As Form)
            '************************************
            '*ASSUME CORRECT FORM OBJECT IN VALUE                NOT CHECKED
            '************************************
            mobjGetControlParent = Value
        End Set
    End Property
    Public Property GetDataFromServer() As GetDataForStocks
        Get
            GetDataFromServer = mobjGetDataFromServer
        End Get
        Set(ByVal Value As GetDataForStocks)
            mobjGetDataFromServer = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object here but stored in a Form field, so with Option Strict Off a value that is not
    ''' a Form fails at the conversion in the setter.
    ''' </summary>
    Public Property CallingForm() As Object
        Get
            CallingForm = mobjCallingForm
        End Get
        Set(ByVal Value As Object)
            mobjCallingForm = Value
        End Set
    End Property
    Public Property Id() As String
        Get
            Id = mstrUCId
        End Get
        Set(ByVal Value As String)
            mstrUCId = Value
        End Set
    End Property
    Public Property ProfileId() As String
        Get
            ProfileId = mstrProfileId
        End Get
        Set(ByVal Value As String)
            mstrProfileId = Value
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
    Public Property BackofficeId() As String
        Get
            BackofficeId = mstrUSBackofficeId
        End Get
        Set(ByVal Value As String)
            mstrUSBackofficeId = Value
        End Set
    End Property
    Public Property LoginId() As String
        Get
            LoginId = mstrUSLoginId
        End Get
        Set(ByVal Value As String)
            mstrUSLoginId = Value
        End Set
    End Property

    Public Property UserId() As String
        Get
            UserId = mstrUserId
        End Get
        Set(ByVal Value As String)
            mstrUserId = Value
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

    Public Property ListUserConfiguration() As ListUserConfiguration
        Get
            ListUserConfiguration = mobjListUserConfiguration
        End Get
        Set(ByVal Value As ListUserConfiguration)
            mobjListUserConfiguration = Value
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
    ''' The blank first entry lets the level be cleared; choosing it runs the Else branch of the
    ''' SelectedIndexChanged handler, which empties and hides both panels.
    ''' </summary>
    Private Sub FillUserProfileLevel()
        cboUserProfileLevel.Items.Clear()
        cboUserProfileLevel.Items.Add("")
        cboUserProfileLevel.Items.Add(Constants.General.LEVEL_USER)
        cboUserProfileLevel.Items.Add(Constants.General.LEVEL_PROFILE)

    End Sub
    ''' <summary>
    ''' A fixed list of three modes; loading sets the combo's Text from the record rather than
    ''' picking an index.
    ''' </summary>
    Private Sub FillBroadCastModes()
        cboUCBroadcastMode.Items.Clear()
        cboUCBroadcastMode.Items.Add("TCP")
        cboUCBroadcastMode.Items.Add("UDP")
        cboUCBroadcastMode.Items.Add("MULTICAST")
    End Sub


    ''' <summary>
    ''' Shows only the panel for the chosen level and empties the other panel's fields, so a saved
    ''' record carries either user fields or profile fields. The match ignores case and surrounding
    ''' spaces.
    ''' </summary>
    Private Sub cboUserProfileLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserProfileLevel.SelectedIndexChanged

        If cboUserProfileLevel.Text.Trim.ToUpper = Constants.General.LEVEL_USER.ToUpper Then
            txtprofile.Text = ""
            txtUCPFId.Text = ""
            pnlProfile.Visible = False
            pnlBackOfficeID.Visible = True

        ElseIf cboUserProfileLevel.Text.Trim.ToUpper = Constants.General.LEVEL_PROFILE.ToUpper Then
            txtUSBackOfficeId.Text = ""
            txtUSLOGINID.Text = ""
            txtUCUsId.Text = ""
            pnlBackOfficeID.Visible = False
            pnlProfile.Visible = True
        Else
            txtUSBackOfficeId.Text = ""
            txtUSLOGINID.Text = ""
            txtUCUsId.Text = ""
            txtprofile.Text = ""
            txtUCPFId.Text = ""
            pnlBackOfficeID.Visible = False
            pnlProfile.Visible = False
        End If

    End Sub

    Private Sub UserConfigurationDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The key filter is attached at load time, not in the constructor; the handler lives in
        ' UtilityKeyEvents.
        AddHandler txtUCBroadCastIP.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
    End Sub

    ''' <summary>
    ''' The dialog is recreated if it was disposed. The parent form is hidden while the modal search
    ''' is open, and shown again when the search closes, whether or not a user was picked.
    ''' </summary>
    Private Sub btnUserSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserSearch.Click
        If mobjFrmUserSearch.IsDisposed Then
            mobjFrmUserSearch = New frmUserSearch
            AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
        End If
        mobjFrmUserSearch.MultiSelect = False
        mobjFrmUserSearch.Clear()
        mobjGetControlParent.Visible = False
        mobjFrmUserSearch.ShowDialog()
        mobjGetControlParent.Visible = True
    End Sub

    ''' <summary>
    ''' Unlike the user search, this dialog is shown modeless, and it is reused rather than
    ''' recreated. The host stays hidden until the Finally block of ReceiveSelectedProfile shows it
    ''' again.
    ''' </summary>
    Private Sub btnProfileSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfileSearch.Click

        mobjFrmProfileSearch.MultiSelect = False
        mobjFrmProfileSearch.Clear()
        If mblnMDIChild Then
            ' Under MDI the dialog joins the same MDI parent as the host form.
            mobjFrmProfileSearch.MdiParent = mobjGetControlParent.MdiParent
        End If

        mobjGetControlParent.Visible = False
        mobjFrmProfileSearch.Show()
    End Sub

    ''' <summary>
    ''' Copies the name and id of the item at index 1 into the profile panel; a Nothing argument or
    ''' an empty list leaves the fields unchanged.
    ''' </summary>
    Private Sub ReceiveSelectedProfile(ByVal sender As Object, ByVal e As Search.ProfileSearchEventArgs)
        Try
            If (e IsNot Nothing AndAlso e.Profiles IsNot Nothing) Then
                With e.Profiles
                    If .Count > 0 Then
                        Dim lp As SearchedProfile
                        lp = .Item(1)
                        txtprofile.Text = lp.ProfileName
                        txtUCPFId.Text = lp.ProfileId
                    End If
                End With
            End If
        Catch exp As Exception
            mobjGetControlParent.Cursor = Cursors.Default
            MyMessage.Show(exp.Message, "", MY_TITLE, CustomDialogIcons.CustomDialogIcons_Error)
        Finally
            ' With Option Strict Off, Hide binds at run time on the Object sender. The parent is
            ' restored on every path, so closing the search without a choice still brings it back.
            If Not sender Is Nothing Then sender.Hide()
            If Not mobjGetControlParent Is Nothing Then mobjGetControlParent.Visible = True
            mobjGetControlParent.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ReceiveSelectedProfile, filling the back-office id, login id and user id from
    ''' the item at index 1.
    ''' </summary>
    Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As Search.UserSearchEventArgs)
        Dim lu As SearchedUser
        Try
            If (e IsNot Nothing AndAlso e.Users IsNot Nothing) Then
                With e.Users
                    If .Count > 0 Then

                        lu = .Item(1)
                        txtUSBackOfficeId.Text = lu.BackOfficeId
                        txtUSLOGINID.Text = lu.LoginId
                        txtUCUsId.Text = lu.Id
                    End If
                End With
            End If
        Catch exp As Exception
            mobjGetControlParent.Cursor = Cursors.Default
            MyMessage.Show(exp.Message, "", MY_TITLE, CustomDialogIcons.CustomDialogIcons_Error)
        Finally
            ' Hides the search form and re-shows the host whether or not a user was chosen or an
            ' error was shown.
            If Not sender Is Nothing Then sender.Hide()
            If Not mobjGetControlParent Is Nothing Then mobjGetControlParent.Visible = True
            mobjGetControlParent.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Writes each input control's value into the data row, under the field named by the control's
    ''' name minus its first three characters; for example txtUCBroadcastIP becomes UCBroadcastIP.
    ''' Controls are matched by exact type-name string. A failure on one control, such as
    ''' non-numeric text in an amount box, is swallowed and skips only that control.
    ''' </summary>
    Private Sub FillValuesFromControl(ByRef pobjControls As Control.ControlCollection)

        Dim lstrData As String = ""
        Dim lobjControl As Control
        Dim lobjException As Exception

        For Each lobjControl In pobjControls
            Try
                If lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then

                    If CType(lobjControl, TextBox).Tag = Constants.General.AMOUNT_TAG Then
                        If lobjControl.Text.Trim.Length > 0 Then
                            ' Amount boxes store the entered number multiplied by AMOUNT_FACTOR;
                            ' FillConrolsWithValues divides by the same factor, so a value
                            ' round-trips. An empty box stores an empty field instead of zero.
                            lstrData = CStr(Convert.ToDouble(lobjControl.Text.Trim) * Constants.General.AMOUNT_FACTOR)
                        Else
                            lstrData = ""
                        End If
                    ElseIf CType(lobjControl, TextBox).Tag = Constants.General.PERCENTAGE_TAG Then
                        If lobjControl.Text.Trim.Length > 0 Then
                            ' Percentage boxes are scaled the same way with PERCENTAGE_FACTOR.
                            lstrData = CStr(CType(lobjControl.Text.Trim, Double) * Constants.General.PERCENTAGE_FACTOR)
                        Else
                            lstrData = ""
                        End If
                    ElseIf CType(lobjControl, TextBox).Tag = "" Then
                        lstrData = lobjControl.Text.Trim
                    End If

                    mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3), lstrData)

                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_DATE_TIME_PICKER Then
                    ' Dates are sent as text in CUSTOM_DATE_FORMAT.
                    mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3), Format(CType(lobjControl, DateTimePicker).Value, Constants.General.CUSTOM_DATE_FORMAT))
                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX Then
                    If CType(lobjControl, CheckBox).Checked Then
                        ' Check boxes are stored as the YESNO_Y or YESNO_N flag.
                        mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3), Constants.General.YESNO_Y)
                    Else
                        mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3), Constants.General.YESNO_N)
                    End If
                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                    ' Takes the combo's text rather than its index, so typed text is saved as
                    ' entered.
                    lstrData = CType(lobjControl, ComboBox).Text.Trim
                    mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3), lstrData)
                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_PANEL OrElse lobjControl.GetType.ToString = Constants.General.TYPE_GROUP_BOX Then
                    ' Recursion reaches controls nested at any depth inside panels and group
                    ' boxes.
                    FillValuesFromControl(lobjControl.Controls)
                End If
            Catch lobjException
            End Try
        Next

    End Sub
    ''' <summary>
    ''' The inverse of FillValuesFromControl: it reads each field by the control's stripped name and
    ''' applies the reverse scaling. Each control is wrapped in its own Try, so a field missing from
    ''' the reply skips only that control.
    ''' </summary>
    Private Sub FillConrolsWithValues(ByRef pobjControls As Control.ControlCollection)
        Dim lstrData As String
        Dim lobjControl As Control
        Dim lobjException As Exception

        For Each lobjControl In pobjControls
            Try
                If lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then
                    lstrData = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3))
                    ' An empty or "0" amount is shown as stored, without division; any other value
                    ' is divided by its factor.
                    If lobjControl.Tag = Constants.General.AMOUNT_TAG And (lstrData <> "" And lstrData <> "0") Then
                        lobjControl.Text = CStr(Convert.ToDouble(lstrData) / Constants.General.AMOUNT_FACTOR)
                    ElseIf lobjControl.Tag = Constants.General.PERCENTAGE_TAG And (lstrData <> "" And lstrData <> "0") Then
                        lobjControl.Text = CStr(Convert.ToDouble(lstrData) / Constants.General.PERCENTAGE_FACTOR)
                    Else
                        lobjControl.Text = lstrData
                    End If
                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_DATE_TIME_PICKER Then
                    modGeneralUtility.SetDateControlValue(lobjControl, mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3)))
                End If

                If lobjControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX Then
                    lstrData = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3))
                    ' Only an exact YESNO_Y checks the box; Nothing or any other value leaves it
                    ' unchecked.
                    If Not lstrData Is Nothing AndAlso lstrData = Constants.General.YESNO_Y Then
                        CType(lobjControl, CheckBox).Checked = True
                    Else
                        CType(lobjControl, CheckBox).Checked = False
                    End If
                End If
                If lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                    lstrData = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, lobjControl.Name.Substring(3))
                    CType(lobjControl, ComboBox).Text = lstrData
                End If
                If lobjControl.GetType.ToString = Constants.General.TYPE_PANEL OrElse lobjControl.GetType.ToString = Constants.General.TYPE_GROUP_BOX Then
                    FillConrolsWithValues(lobjControl.Controls)
                End If

            Catch lobjException
            End Try

        Next

    End Sub

    ''' <summary>
    ''' A record with no id and no row state counts as new, so a blank template with one column per
    ''' input is built. Otherwise the record from the last load is reused, keeping its id and row
    ''' state.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim lstrParamNames() As String
        Dim lstrParamValues() As String
        Dim lstrResult As String
        Dim lobjAddResult As RecordHelper
        Dim lobjException As Exception

        If txtUCId.Text.Trim = "" AndAlso txtUCROWSTATE.Text.Trim = "" Then
            mobjRecordHelper = New RecordHelper(MakeDataString())
        End If

        FillValuesFromControl(Me.Controls())
        ' The column-name row and data row come out as parallel arrays that become the request's
        ' parameter names and values.
        lstrParamNames = mobjRecordHelper.getRecord(Constants.General.ROW_COLUMN_NAME)
        lstrParamValues = mobjRecordHelper.getRecord(Constants.General.ROW_DATA_START)

        ' Both arrays get the same three added slots, left as Nothing, so names and values stay
        ' paired by index.
        ReDim Preserve lstrParamNames(lstrParamNames.Length + 2)
        ReDim Preserve lstrParamValues(lstrParamValues.Length + 2)

        Try
            ' A request that throws is reported under the host form's title and leaves the entered
            ' values in place.
            lstrResult = mobjGetDataFromServer.GetDataFromServer(Constants.UserConfigurationBean.SERVLET_NAME_EDIT_USERCONFIGURATION, lstrParamNames, lstrParamValues, False, Nothing)

        Catch lobjException
            MyMessage.Show(lobjException.Message, "", mobjGetControlParent.Text, CustomDialogIcons.CustomDialogIcons_Error)
            Exit Sub
        End Try
        lobjAddResult = New RecordHelper(lstrResult)
        ' A zero in the reply's first field means success; the second field holds the server
        ' message, which is shown on both outcomes.
        If lobjAddResult.getField(0, 0) = 0 Then
            'Successful addition
            MyMessage.Show(lobjAddResult.getField(0, 1).ToString, "", MY_TITLE, CustomDialogIcons.CustomDialogIcons_Info)
            ResetControls(Me.Controls())
            ' With a calling form, the host is closed, the caller is re-shown only when its base
            ' type matches TYPE_FORM, and the list is refreshed. Without one, the record is
            ' reloaded from the server in place.
            If Not mobjCallingForm Is Nothing Then
                mobjGetControlParent.Close()
                If mobjCallingForm.GetType.BaseType.FullName = Constants.General.TYPE_FORM Then
                    mobjCallingForm.Visible = True
                End If
                If Not mobjListUserConfiguration Is Nothing Then
                    mobjListUserConfiguration.FillListView()
                End If
            Else
                SetUserConfigurationDetails()
            End If

        Else
            MyMessage.Show(lobjAddResult.getField(0, 1).ToString, "", MY_TITLE, CustomDialogIcons.CustomDialogIcons_Info)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Clears the inputs, then loads the record identified by the id, user id and profile id
    ''' properties. The parameter arrays have upper bound 5, which gives six slots, but only the
    ''' first three are filled.
    ''' </summary>
    Public Sub SetUserConfigurationDetails()
        Dim pobjParamNames(5) As String
        Dim pobjParamValues(5) As String
        Dim lstrResult As String = ""
        ResetControls(Me.Controls())
        pobjParamNames(0) = Constants.UserConfigurationBean.f_Id
        pobjParamValues(0) = mstrUCId
        pobjParamNames(1) = Constants.UserConfigurationBean.f_UsId
        pobjParamValues(1) = mstrUserId
        pobjParamNames(2) = Constants.UserConfigurationBean.f_PFId
        pobjParamValues(2) = mstrProfileId
        Try
            ' A request that throws is shown, and the configuration is not loaded.
            lstrResult = mobjGetDataFromServer.GetDataFromServer(Constants.UserConfigurationBean.SERVLET_NAME_PREEDIT_USERCONFIGURATION, pobjParamNames, pobjParamValues, False, Nothing)
        Catch ex As Exception
            MyMessage.Show(ex.Message, "", MY_TITLE, CustomDialogIcons.CustomDialogIcons_Error)
            Exit Sub
        End Try

        ' The reply's first field is its status, read the same way as in btnSave_Click.
        mobjRecordHelper = New RecordHelper(lstrResult)

        If Convert.ToInt16(mobjRecordHelper.getField(0, 0)) = 0 Then
            FillConrolsWithValues(Me.Controls)
        Else
            ' Clearing the id and row state makes the next Save take the new-record path and build
            ' a fresh template.
            txtUCId.Text = ""
            txtUCROWSTATE.Text = ""
            ResetControls(Me.Controls)
        End If
        ' Caller-supplied values are applied after the server data, so they override it; the level
        ' is then derived from the final field contents.
        SetDefaultValues()
        SetUserProfileLevel()
    End Sub


    ''' <summary>
    ''' Selects the level from whichever panel has text, checking the profile first, then locks the
    ''' panel that belongs to the caller-supplied key. Changing the combo's Text can raise
    ''' SelectedIndexChanged, which empties the other panel.
    ''' </summary>
    Private Sub SetUserProfileLevel()
        If txtprofile.Text.Trim <> "" Then
            cboUserProfileLevel.Text = Constants.General.LEVEL_PROFILE
        ElseIf txtUSBackOfficeId.Text.Trim <> "" Then
            cboUserProfileLevel.Text = Constants.General.LEVEL_USER
        End If
        ' A profile id takes precedence over a user id; with neither, the level can be chosen
        ' freely.
        If Not mstrProfileId Is Nothing AndAlso mstrProfileId.Trim <> "" Then
            cboUserProfileLevel.Enabled = False
            pnlProfile.Enabled = False
        ElseIf Not mstrUserId Is Nothing AndAlso mstrUserId.Trim <> "" Then
            cboUserProfileLevel.Enabled = False
            pnlBackOfficeID.Enabled = False
        Else
            cboUserProfileLevel.Enabled = True
            pnlProfile.Enabled = True
            pnlBackOfficeID.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the level first, because its change handler clears the opposite panel, and then fills
    ''' and locks the fields. A profile id wins when both ids are set.
    ''' </summary>
    Private Sub SetDefaultValues()
        If Not mstrProfileId Is Nothing AndAlso mstrProfileId.Trim <> "" Then
            cboUserProfileLevel.Text = Constants.General.LEVEL_PROFILE
            txtprofile.Text = mstrProfileName
            txtUCPFId.Text = mstrProfileId
            cboUserProfileLevel.Enabled = False
            pnlBackOfficeID.Visible = False
            pnlProfile.Visible = True
            pnlProfile.Enabled = False
        ElseIf Not mstrUserId Is Nothing AndAlso mstrUserId.Trim <> "" Then
            cboUserProfileLevel.Text = Constants.General.LEVEL_USER
            txtUCUsId.Text = mstrUserId
            txtUSBackOfficeId.Text = mstrUSBackofficeId
            txtUSLOGINID.Text = mstrUSLoginId
            pnlProfile.Visible = False
            pnlBackOfficeID.Visible = True
            pnlBackOfficeID.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Empties text boxes, deselects list boxes, unchecks check boxes and clears combo selections,
    ''' recursing into panels and group boxes.
    ''' </summary>
    Private Sub ResetControls(ByRef pobjControl As Control.ControlCollection)
        Dim lobjControl As Control

        For Each lobjControl In pobjControl
            If lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX Then CType(lobjControl, TextBox).Text = ""
            If lobjControl.GetType.ToString = Constants.General.TYPE_LIST_BOX Then CType(lobjControl, ListBox).ClearSelected()
            If lobjControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX Then CType(lobjControl, CheckBox).Checked = False
            ' Setting SelectedIndex to -1 on the level combo leaves its text blank, so its handler
            ' hides both panels.
            If lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then CType(lobjControl, ComboBox).SelectedIndex = -1
            If lobjControl.GetType.ToString = Constants.General.TYPE_GROUP_BOX Then
                ResetControls(lobjControl.Controls)
            End If
            If lobjControl.GetType.ToString = Constants.General.TYPE_PANEL OrElse lobjControl.GetType.ToString = Constants.General.TYPE_GROUP_BOX Then
                ResetControls(lobjControl.Controls)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Turning charts off disables the chart group and blanks both chart addresses, so the next
    ''' save sends them empty.
    ''' </summary>
    Private Sub chkUCShowCharts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUCShowCharts.CheckedChanged
        If chkUCShowCharts.Checked Then
            grpCharts.Enabled = True
        ElseIf Not chkUCShowCharts.Checked Then
            grpCharts.Enabled = False
            txtUCChartsBroadcastIP.Text = ""
            txtUCChartsServerIP.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds a blank record for a new configuration: a header with one column per input control,
    ''' and a data row with as many empty cells. Top-level text boxes, date pickers, combos, check
    ''' boxes and list boxes are included. Inside a panel or group box only text boxes, combos and
    ''' check boxes are included, one level deep.
    ''' </summary>
    Private Function MakeDataString() As String
        Dim lobjControl As Control
        Dim lobjInnerControl As Control

        Dim lstrHeaderString As String = ""
        Dim lstrDataString As String = ""

        For Each lobjControl In Me.Controls
            If Not (lobjControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX) AndAlso _
            Not (lobjControl.GetType.ToString = Constants.General.TYPE_DATE_TIME_PICKER) AndAlso _
            Not (lobjControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX) AndAlso _
            Not (lobjControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX) AndAlso _
            Not (lobjControl.GetType.ToString = Constants.General.TYPE_LIST_BOX) Then GoTo CheckLoopRecursive
            ' For example, a top-level txtUCId and a panel holding cboUCBroadcastMode give the
            ' header "UCId|UCBroadcastMode|" and the data row "||".
            lstrHeaderString = lstrHeaderString & lobjControl.Name.ToString.Substring(3) & "|"
            lstrDataString = lstrDataString & "|"

CheckLoopRecursive:
            If lobjControl.GetType.ToString = Constants.General.TYPE_PANEL OrElse lobjControl.GetType.ToString = Constants.General.TYPE_GROUP_BOX Then
                For Each lobjInnerControl In lobjControl.Controls
                    If Not (lobjInnerControl.GetType.ToString = Constants.General.TYPE_TEXT_BOX) AndAlso _
                    Not (lobjInnerControl.GetType.ToString = Constants.General.TYPE_COMBO_BOX) AndAlso _
                    Not (lobjInnerControl.GetType.ToString = Constants.General.TYPE_CHECK_BOX) Then GoTo CheckLoopDeep
                    lstrHeaderString = lstrHeaderString & lobjInnerControl.Name.ToString.Substring(3) & "|"
                    lstrDataString = lstrDataString & "|"
CheckLoopDeep:
                Next
            End If

        Next

        ' Rows are joined with "~" and fields with "|". The first row starts with 0, then come a
        ' second row, the column names and the empty values, matching the shape of a server reply.
        Return ("0||" & "~" & "1|" & "~" & lstrHeaderString & "~" & lstrDataString)
    End Function
    ''' <summary>
    ''' With a calling form, edits are discarded and the host is closed, re-showing the caller when
    ''' it is a form. Without one, the record is reloaded from the server, which drops unsaved
    ''' edits.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Not mobjCallingForm Is Nothing Then
            ResetControls(Me.Controls())
            mobjGetControlParent.Close()
            If mobjCallingForm.GetType.BaseType.FullName = Constants.General.TYPE_FORM Then
                mobjCallingForm.Visible = True
            End If
        Else
            SetUserConfigurationDetails()
        End If
    End Sub

    ''' <summary>
    ''' When the control lands on a form, Save and Cancel become the form's Accept and Cancel
    ''' buttons unless the form already has other ones. If the form already uses this control's
    ''' button and the matching Use flag is False, the binding is removed.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Not Me.ParentForm Is Nothing Then
            If Me.ParentForm.AcceptButton Is Nothing Then
                If Me.UseAcceptButton = True Then
                    Me.ParentForm.AcceptButton = Me.btnSave
                End If
            ElseIf CType(Me.ParentForm.AcceptButton(), System.Windows.Forms.Button).Handle.ToInt32 = Me.btnSave.Handle.ToInt32 Then
                If Me.UseAcceptButton = False Then
                    Me.ParentForm.AcceptButton = Nothing
                End If
            End If
            If Me.ParentForm.CancelButton Is Nothing Then
                If Me.UseCancelButton = True Then
                    Me.ParentForm.CancelButton = Me.btnCancel
                End If
            ElseIf CType(Me.ParentForm.CancelButton(), System.Windows.Forms.Button).Handle.ToInt32 = Me.btnCancel.Handle.ToInt32 Then
                If Me.UseCancelButton = False Then
                    Me.ParentForm.CancelButton = Nothing
                End If
            End If
        End If

        ' The base handler runs after the buttons are set up, so that ParentChanged subscribers
        ' see the final Accept and Cancel buttons.
        MyBase.OnParentChanged(e)
    End Sub

End Class
