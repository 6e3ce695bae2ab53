' Edits a record that holds a cut-off percentage and up to five warning percentages for either a
' single user or a profile, loading and saving it through the GetDataForStocks server helper.
' CheckMode picks add or edit mode from mlngMTMID, and in edit mode FillControlsWithValues fetches
' the record and locks the target. Choosing a warning count creates that many text boxes at run
' time. They are tracked by name in mobjControlsCollection, which ConcatWarningPercentage,
' ValidateInputValues and ClearWarningLevelTextBoxes all read. On Save the target check,
' validation and concatenation run in that order, and percentages are scaled by 10000.
' SaveMTMValues then posts to the add or edit servlet, and control returns to the calling form or
' to the list control.
Imports Constants
Public Class MarkToMarket
    Inherits GUI.cmpUserControl

#Region "Class Level Declarations"
    ''' <summary>
    ''' Search forms are created once and reused. btnFind makes a new user search form if the old
    ''' one has been disposed, and it shows the profile search form modally.
    ''' </summary>
    Private mobjfrmSearchUsers As New Search.frmUserSearch
    Private mobjfrmSearchProfile As New Search.frmProfileSearch
    ''' <summary>
    ''' Record ID of the setting being edited. Code throughout compares it with General.ADD_MODE to
    ''' choose between add and edit behavior, so it must be assigned before CheckMode runs.
    ''' </summary>
    Private mlngMTMID As Long = -1
    ''' <summary>
    ''' Number of warning levels counted in the loaded record's comma-separated warning string.
    ''' </summary>
    Private mintWarningLevels As Integer
    ''' <summary>
    ''' Level code sent to the server: 1 for the first cboMTMLevel entry and 2 for the second.
    ''' </summary>
    Private mintMTMLevel As Integer
    ''' <summary>
    ''' Row state read from the loaded record and sent back unchanged with an edit request.
    ''' </summary>
    Private mstrRowState As String

    Private mobjRecordHelper As RecordSplitter.RecordHelper

    ''' <summary>
    ''' True when the text in the ID boxes no longer matches what a search returned. SaveMTMValues
    ''' then sends the typed text instead of mintSearchedID.
    ''' </summary>
    Private mblnUserOrProfileIdChanged As Boolean
    ''' <summary>
    ''' ID of the user or profile last chosen by search or loaded for editing. It is sent as the key
    ''' when the typed ID is unchanged.
    ''' </summary>
    Private mintSearchedID As Integer
    Private mstrSearchedBackOfficeID As String
    Private mstrSearchedLoginId As String
    Private mstrSearchedProfileName As String
    ''' <summary>
    ''' Raw comma-separated warning values from the loaded record, each scaled by 10000.
    ''' FillTextBoxWithValues reads this string to prefill the boxes.
    ''' </summary>
    Private mstrWarningPercentage As String
    ''' <summary>
    ''' Profile ID from the loaded record, sent back in the edit request.
    ''' </summary>
    Private mstrUserProfileID As String


    ''' <summary>
    ''' Warning-level text boxes created at run time, keyed by name (txtWarningLevel1,
    ''' txtWarningLevel2, ...). Nothing or an empty table means no such boxes are on the control.
    ''' </summary>
    Private mobjControlsCollection As Hashtable
    ''' <summary>
    ''' Slot positions in the request arrays built by SaveMTMValues. UsId, BackOfficeId, LoginId,
    ''' ProfileId and ProfileName all share slot 1 because exactly one of them identifies the
    ''' target. The Add_ slots are filled only for an edit.
    ''' </summary>
    Enum MTM
        MTMLevel = 0
        UsId = 1
        BackOfficeId = 1
        LoginId = 1
        ProfileId = 1
        ProfileName = 1
        ExchangeId = 2
        MarketId = 3
        SegmentId = 4
        CutOffPercentage = 5
        WarningPercentage = 6
        OrderType = 7
        CategoryId = 8
        Add_MTMID = 9
        Add_RowState = 10
        Add_ProfileId = 11
    End Enum

    Private mblnMDIChild As Boolean


    Private mobjGetDataFromServer As DataForStocks.GetDataForStocks
    Private mobjGetControlParent As Form
    Private mobjUtilityConnParameters As Utilities.UtilitiesHelper.UtilityConnParameters
    Private mobjUtilityEMS As Utilities.UtilitiesHelper.UtilityEMS
    Private mobjListMarkToMarket As ListMarkToMarket
    Private mstrProfileId As String
    Private mstrProfileName As String
    Private mobjCallingForm As Form
    Private mblnProfileVisible As Boolean

#End Region

#Region " Initialize "
    Public Sub New()
        InitializeComponent()
        InitializeComponentCustom()
    End Sub

    Private Sub InitializeComponentCustom()
        InitializeControlsInMTM()
    End Sub

    ''' <summary>
    ''' Services are fetched only at run time. FillControlsWithValues, SaveMTMValues,
    ''' ValidateInputValues and InitializeEMS use them, so those calls need Load to have run first.
    ''' </summary>
    Private Sub MarkToMarket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsInDesignerMode = False Then
            mobjUtilityEMS = Utilities.UtilitiesHelper.UtilityEMS.GetInstance
            mobjUtilityConnParameters = Utilities.UtilitiesHelper.UtilityConnParameters.GetInstance
            mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance
            InitializeEMS()
        End If
    End Sub
#End Region


#Region "Public Properties"
    ''' <summary>
    ''' Host form. Its Text titles the error messages, and it is hidden after Save or Cancel when a
    ''' calling form exists, so it should be set before the user interacts.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal value As Form)
            mobjGetControlParent = value
        End Set
    End Property

    Public Property ListMarkToMarket() As ListMarkToMarket
        Get
            Return mobjListMarkToMarket
        End Get
        Set(ByVal value As ListMarkToMarket)
            mobjListMarkToMarket = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a profile ID clears the dynamic boxes and all inputs. If the list control is
    ''' showing this editor, the setter switches to add mode so CheckMode can preselect the Profile
    ''' level for this profile.
    ''' </summary>
    Public Property ProfileId() As String

        Get
            Return mstrProfileId
        End Get
        Set(ByVal value As String)
            mstrProfileId = value
            ClearWarningLevelTextBoxes()
            ResetControls(Me.Controls)

            If Not mobjListMarkToMarket Is Nothing Then
                If mobjListMarkToMarket.ShowMarkToMarket Then
                    ' Add mode must be set before CheckMode so that CheckMode takes its add
                    ' branch.
                    mlngMTMID = General.ADD_MODE
                    Me.CheckMode()
                End If
            End If
        End Set
    End Property

    Public Property ProfileName() As String
        Get
            Return mstrProfileName
        End Get

        Set(ByVal value As String)
            mstrProfileName = value
            ' Index 1 is "Profile". Selecting it raises cboLevel's change handler, which clears
            ' the ID text box and rebuilds the warning combo.
            If Not mstrProfileName Is Nothing Or Not mstrProfileId Is Nothing Then
                cboLevel.SelectedIndex = 1
            End If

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

    Public Property CallingForm() As Form
        Get
            Return mobjCallingForm
        End Get
        Set(ByVal value As Form)
            mobjCallingForm = value
        End Set
    End Property

    Public Property ProfileVisible() As Boolean
        Get
            Return mblnProfileVisible
        End Get
        Set(ByVal value As Boolean)
            mblnProfileVisible = value
        End Set
    End Property


    ''' <summary>
    ''' When True, OnParentChanged may set btnSave as the host form's AcceptButton.
    ''' </summary>
    Private mblnUseAcceptButton As Boolean = True
    Public Property UseAcceptButton() As Boolean
        Get
            Return mblnUseAcceptButton
        End Get
        Set(ByVal Value As Boolean)
            mblnUseAcceptButton = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, OnParentChanged may set btnCancel as the host form's CancelButton.
    ''' </summary>
    Private mblnUseCancelButton As Boolean = True
    Public Property UseCancelButton() As Boolean
        Get
            Return mblnUseCancelButton
        End Get
        Set(ByVal Value As Boolean)
            mblnUseCancelButton = Value
        End Set
    End Property

#End Region

#Region "Control Handlers"

    Private Sub cboMTMLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMTMLevel.SelectedIndexChanged
        Try
            ' Maps the combo position to the server code: "Individual" (index 0) gives 1 and
            ' "Group" (index 1) gives 2. A cleared selection (-1) keeps the previous code.
            If cboMTMLevel.SelectedIndex >= 0 Then
                Select Case cboMTMLevel.SelectedIndex
                    Case 0
                        mintMTMLevel = 1
                    Case 1
                        mintMTMLevel = 2

                End Select
            End If
        Catch ex As Exception
            ' The error dialog is titled with the host form's text.
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.icoError)
        End Try
    End Sub

    ''' <summary>
    ''' Save sequence: detect a typed target, validate, collect the warning levels, post, and then
    ''' reset the editor and hand control back to whoever opened it.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Order matters here. This call sets the changed flag to True or False, while
            ' CheckLoginIDChange can only raise it to True. Reversing them would let a changed
            ' login ID be overwritten.
            CheckBackOfficeIdOrProfileNameChange()
            CheckLoginIDChange()
            If Not ValidateInputValues() Then
                Exit Sub
            End If
            If mblnUserOrProfileIdChanged Then
                ' A typed ID replaces the searched one, so the stale search key is dropped.
                mintSearchedID = 0
            End If
            ' Warning levels must be collected before the boxes are cleared further down.
            Dim pstrWarningPercentage As String = ConcatWarningPercentage()
            If SaveMTMValues(pstrWarningPercentage) Then
                Cursor.Current = Cursors.Default
                ClearWarningLevelTextBoxes()
                ' Clearing the count and then the level leaves the editor ready for a new entry.
                cboWarningPercentage.SelectedIndex = -1
                cboLevel.SelectedIndex = -1
                cboLevel.Enabled = True
                grpLevel.Enabled = True
                ResetControls(Me.Controls)

                ' With a calling form, the host is hidden and the caller is shown again with a
                ' refreshed list. Otherwise the list control is refreshed and told to hide this
                ' editor.
                If Not (mobjCallingForm Is Nothing) Then
                    mobjGetControlParent.Hide()
                    mobjCallingForm.Visible = True
                    If Not mobjListMarkToMarket Is Nothing Then
                        mobjListMarkToMarket.FillInheritedListView()
                    End If
                Else
                    If Not (mobjListMarkToMarket Is Nothing) Then
                        mobjListMarkToMarket.FillInheritedListView()
                        mobjListMarkToMarket.ShowMarkToMarket = False
                    End If
                End If
                ' Drops the table so later validation sees no warning boxes until a count is
                ' chosen again.
                mobjControlsCollection = Nothing
            End If

        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.icoError)
        End Try
    End Sub

    Private Sub cboWarningPercentage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWarningPercentage.SelectedIndexChanged
        Try
            ' SelectedItem is one of the Integers 1 to 5 added by InitializeWarningPercentCombo.
            ' After a reset to -1 it is Nothing, which converts to 0, and LoadTextBox then builds
            ' no boxes.
            Dim intNumberOfWarningLevel As Integer = cboWarningPercentage.SelectedItem
            lblWarningPercentage.Visible = True
            ClearWarningLevelTextBoxes()
            ' In edit mode the new boxes are prefilled from the loaded record. In add mode they
            ' start empty.
            If mlngMTMID <> General.ADD_MODE Then
                LoadTextBox(intNumberOfWarningLevel, True)
            Else
                LoadTextBox(intNumberOfWarningLevel, False)

            End If
        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.icoError)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the search that matches the chosen level. The selected result arrives later in
    ''' ReceiveSelectedUser or ReceiveSelectedProfile.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            btnCancel.Enabled = True
            ' Clears both ID boxes so that only the search result fills them.
            txtBackOfficeID.Clear()
            txtLoginID.Clear()
            If Not ParentForm Is Nothing Then ParentForm.Focus()
            If mobjfrmSearchUsers.IsDisposed Then mobjfrmSearchUsers = New Search.frmUserSearch
            Select Case cboLevel.SelectedIndex
                Case 0
                    mobjfrmSearchUsers.Clear()
                    mobjfrmSearchUsers.MultiSelect = False
                    ' The handler is attached on every click and removed by ReceiveSelectedUser,
                    ' so each search result is received once.
                    AddHandler mobjfrmSearchUsers.SelectionFinished, AddressOf ReceiveSelectedUser
                    mobjfrmSearchUsers.Show()
                Case 1
                    mobjfrmSearchProfile.Clear()
                    mobjfrmSearchProfile.MultiSelect = False
                    AddHandler mobjfrmSearchProfile.SelectionFinished, AddressOf ReceiveSelectedProfile
                    ' ShowDialog blocks until the profile search closes, unlike the user search,
                    ' which is opened with Show.
                    mobjfrmSearchProfile.ShowDialog()
            End Select
        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.icoError)
        End Try
    End Sub

    Private Sub cboLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel.SelectedIndexChanged
        Try
            'Enable Group box Groups
            lblWarningPercentage.Visible = False
            grpLevel.Enabled = True
            grpExchange.Enabled = True
            btnFind.Enabled = True
            ' Changing the level discards any earlier search result, so the save logic will not
            ' send an ID that belongs to the other level.
            mblnUserOrProfileIdChanged = False
            mintSearchedID = 0
            txtBackOfficeID.Clear()
            txtCutOffPercentage.Enabled = True

            ' Rebuilds the 1 to 5 warning choices and removes any warning boxes already on the
            ' control.
            InitializeWarningPercentCombo()

            Select Case cboLevel.SelectedIndex
                Case 0
                    ' User level shows both boxes. Profile level reuses txtBackOfficeID for the
                    ' profile name and hides the login box.
                    lblBackOfficeID.Text = "BackOffice ID"
                    lblLoginID.Text = "Login ID"
                    lblLoginID.Visible = True
                    txtLoginID.Visible = True
                    ClearWarningLevelTextBoxes()
                Case 1
                    lblBackOfficeID.Text = "Profile Name"
                    lblLoginID.Visible = False
                    txtLoginID.Visible = False
                    ClearWarningLevelTextBoxes()
            End Select

        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, "", mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.icoError)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel discards the inputs. With a calling form it hides the host and resets the editor;
    ''' otherwise it asks the list control to hide the editor.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Not (mobjCallingForm Is Nothing) Then
            mobjGetControlParent.Hide()
            Try
                ClearWarningLevelTextBoxes()
                cboWarningPercentage.SelectedIndex = -1
                cboLevel.SelectedIndex = -1
                cboLevel.Enabled = True
                grpLevel.Enabled = True
                ResetControls(Me.Controls)
                If (Not mobjCallingForm Is Nothing) Then
                    ' The caller is made visible again only when its base type's full name equals
                    ' General.TYPE_FORM.
                    If (mobjCallingForm.GetType().BaseType.FullName = General.TYPE_FORM) Then
                        mobjCallingForm.Visible = True
                    End If
                End If

            Catch
            End Try
        Else
            ' Without a calling form, the list control hosts this editor and is told to hide it.
            If Not (mobjListMarkToMarket Is Nothing) Then
                mobjListMarkToMarket.ShowMarkToMarket = False
            End If
        End If

    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Loads the record for mlngMTMID from the pre-edit servlet and copies its fields into the
    ''' controls. The level choice stays locked so the target cannot change during an edit.
    ''' </summary>
    Public Sub FillControlsWithValues()

        ' Three slots are declared, but only slot 0 is filled, with the record ID.
        Dim strFields(2) As String
        Dim strValues(2) As String

        strFields(0) = MTMPercentage.f_MTMPID
        strValues(0) = mlngMTMID
        Dim pstrRetVal As String = mobjGetDataFromServer.GetDataFromServer(MTMPercentage.SERVLET_PRE_EDIT_MTMPERCENTAGE, strFields, strValues, False, Nothing)
        mobjRecordHelper = New RecordSplitter.RecordHelper(pstrRetVal)
        ' Status field 0,0 is 0 on success. Any other value shows the message in field 0,1 and
        ' leaves the controls untouched.
        If mobjRecordHelper.getField(0, 0) <> 0 Then
            CommonDialog.MyMessage.Show(mobjRecordHelper.getField(0, 1), _
            "", _
            Me.Text, CommonDialog.CustomDialogIcons.icoError)
        Else
            Dim pstrMTMLevel As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPLevel)
            Dim pstrUsID As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPUSId)
            Dim pstrMTMPusid As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPUSId)

            mstrUserProfileID = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPPFID)

            Dim pstrMTMPFID As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPPFID)

            Dim pstrBackOfficeId As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, UserBean.f_BackOfficeId)
            Dim pstrUSLoginId As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, UserBean.f_LoginId)
            Dim pstrPFName As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, UserBean.f_ProfileName)
            Dim pstrMTMExchangeId As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPExchangeId)
            Dim pstrMTMMarketId As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPMarketId)
            Dim pstrMTMSegmentId As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPSegmentId)
            Dim pstrWarningPercentage As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPWarningPercents)
            Dim pstrMTMCutOffPercent As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPCutOffPercent)
            Dim pstrMTMCategory As String = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_MTMPCategory)

            ' Kept so that boxes created for the warning count can be prefilled by
            ' FillTextBoxWithValues.
            mstrWarningPercentage = pstrWarningPercentage
            ' Returned to the server by SaveMTMValues in the edit request.
            mstrRowState = mobjRecordHelper.getFieldByName(General.ROW_DATA_START, MTMPercentage.f_RowState)

            If Not pstrMTMCategory Is Nothing AndAlso pstrMTMCategory.Trim <> "" Then
                cboCategory.Text = GetCategoryType(pstrMTMCategory)
            End If

            'Fill LEVEL SELECTORS 
            If pstrMTMLevel <> "" Then
                ' Level "1" shows "Individual". Any other non-empty code shows "Group", and an
                ' empty code leaves the combo as it is.
                If pstrMTMLevel = 1 Then
                    cboMTMLevel.Text = "Individual"
                Else
                    cboMTMLevel.Text = "Group"
                End If
            End If

            cboLevel.Enabled = False
            ' An empty user ID marks a profile-level record, whose profile ID becomes the search
            ' key. Otherwise the user ID is the key.
            Select Case pstrMTMPusid
                Case ""
                    cboLevel.Text = "Profile"
                    txtBackOfficeID.Text = pstrPFName
                    lblBackOfficeID.Text = "Profile Name"
                    lblLoginID.Visible = False
                    txtLoginID.Visible = False
                    mintSearchedID = pstrMTMPFID
                Case Else
                    cboLevel.Text = "User"
                    lblBackOfficeID.Text = "BackOffficeID"
                    lblLoginID.Text = "LoginID"
                    txtBackOfficeID.Text = pstrBackOfficeId
                    txtLoginID.Text = pstrUSLoginId
                    mintSearchedID = pstrMTMPusid
            End Select
            grpLevel.Enabled = False

            'FILL EMS SELECTORS
            mobjUtilityEMS.SetExchangeId(cboExchange, pstrMTMExchangeId)
            mobjUtilityEMS.SetMarketId(cboMarket, pstrMTMMarketId)
            mobjUtilityEMS.SetSegmentId(cboSegment, pstrMTMSegmentId)
            cboMarket.Text = pstrMTMMarketId
            cboSegment.Text = pstrMTMSegmentId
            ' Cut-off is stored multiplied by 10000. For example, a stored 25000 shows as 2.5.
            txtCutOffPercentage.Text = System.Convert.ToDecimal(pstrMTMCutOffPercent) / 10000
            Dim strWarningPercentage As String = pstrWarningPercentage
            ' Counts warning levels by splitting on commas: "10000,20000" gives 2, which is
            ' written into the count combo.
            Dim pstrWarningLevels() As String = strWarningPercentage.Split(New Char() {","c})
            mintWarningLevels = pstrWarningLevels.Length
            cboWarningPercentage.Text = mintWarningLevels
        End If

    End Sub

    ''' <summary>
    ''' Resets the editor to an empty state. It refills the fixed combo choices, hides the warning
    ''' label, removes any warning boxes and re-enables the edit group.
    ''' </summary>
    Public Sub InitializeControlsInMTM()
        txtCutOffPercentage.Clear()
        FillComboMTMLevel()
        FillComboLevel()
        FillComboCategory()
        cboWarningPercentage.Visible = True
        lblWarningPercentage.Visible = False
        InitializeWarningPercentCombo()
        grpEdit.Enabled = True
    End Sub


    Public Sub FillComboMTMLevel()
        With cboMTMLevel
            .Items.Clear()
            .Items.Add("Individual")
            .Items.Add("Group")
            ' Sorting stays off because code elsewhere relies on item positions: index 0 means
            ' "Individual" and index 1 means "Group".
            .Sorted = False
        End With
    End Sub

    Public Sub FillComboLevel()
        With cboLevel
            .Items.Clear()
            .Items.Add("User")
            .Items.Add("Profile")
            ' Position matters: index 0 is read as User level and index 1 as Profile level across
            ' the class.
            .Sorted = False
        End With
    End Sub

    Private Sub FillComboCategory()
        With cboCategory
            .Items.Clear()
            ' The blank first entry is selected by default, meaning no category.
            .Items.Add("")
            .Items.Add(General.CTGRY_SECURITIES)
            .Items.Add(General.CTGRY_COMMODITIES)
            .SelectedIndex = 0
            .Sorted = False
        End With
    End Sub

    Public Property MTMID() As Long
        Get
            Return mlngMTMID
        End Get
        Set(ByVal Value As Long)
            mlngMTMID = Value
        End Set
    End Property

    ''' <summary>
    ''' Handler for the user search. It takes the first selected user (Collection indexes start at
    ''' 1) and fills both ID boxes. It also remembers the searched values so
    ''' CheckBackOfficeIdOrProfileNameChange can later detect edits.
    ''' </summary>
    Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As Search.UserSearchEventArgs)
        If Not (e Is Nothing) AndAlso Not (e.Users Is Nothing) Then
            Dim searchedUsers As Collection = e.Users
            If searchedUsers.Count > 0 Then
                Dim user As Search.SearchedUser
                user = searchedUsers(1)
                txtBackOfficeID.Text = user.BackOfficeId
                txtLoginID.Text = user.LoginId
                mintSearchedID = user.Id
                mstrSearchedBackOfficeID = user.BackOfficeId
                mstrSearchedLoginId = user.LoginId
                mblnUserOrProfileIdChanged = False
            End If
        End If
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Visible = True
            mobjGetControlParent.Focus()
        End If
        ' sender is the search form. Hiding it instead of closing it lets btnFind reuse it.
        If Not sender Is Nothing Then
            sender.Hide()
        End If

        ' Detaches the handler so the next Find click can attach it again without duplicate calls.
        If Not mobjfrmSearchUsers Is Nothing Then
            RemoveHandler mobjfrmSearchUsers.SelectionFinished, AddressOf ReceiveSelectedUser
        End If
    End Sub


    ''' <summary>
    ''' Profile counterpart of ReceiveSelectedUser. The profile name goes into txtBackOfficeID,
    ''' which serves as the profile name box at Profile level.
    ''' </summary>
    Private Sub ReceiveSelectedProfile(ByVal sender As Object, ByVal e As Search.ProfileSearchEventArgs)
        If Not (e Is Nothing) AndAlso Not (e.Profiles Is Nothing) Then
            Dim searchedProfiles As Collection = e.Profiles
            If searchedProfiles.Count > 0 Then
                Dim profile As Search.SearchedProfile
                profile = searchedProfiles(1)
                txtBackOfficeID.Text = profile.ProfileName
                mintSearchedID = profile.ProfileId
                mstrSearchedProfileName = profile.ProfileName
                mblnUserOrProfileIdChanged = False
            End If
        End If
        If Not sender Is Nothing Then
            sender.Hide()
        End If
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Visible = True
        End If
        If Not mobjfrmSearchProfile Is Nothing Then
            RemoveHandler mobjfrmSearchProfile.SelectionFinished, AddressOf ReceiveSelectedProfile
        End If
    End Sub

    ''' <summary>
    ''' Removes every dynamic warning box from the control and empties the table. Names are rebuilt
    ''' as txtWarningLevel1 up to the count taken before the loop, so removing entries inside the
    ''' loop does not skip any. Does nothing when the table is Nothing.
    ''' </summary>
    Public Sub ClearWarningLevelTextBoxes()
        If mobjControlsCollection Is Nothing Then
            Exit Sub
        End If
        If mobjControlsCollection.Count > 0 Then
            For i As Integer = 1 To mobjControlsCollection.Count
                Dim dynWarningLevelName As String = "txtWarningLevel" & CStr(i)
                If mobjControlsCollection.Contains(dynWarningLevelName) Then
                    Dim dynWarningLevel As GUI.cmpTextbox
                    dynWarningLevel = mobjControlsCollection(dynWarningLevelName)
                    If Me.Contains(dynWarningLevel) Then
                        Me.Controls.Remove(dynWarningLevel)
                        mobjControlsCollection.Remove(dynWarningLevelName)
                    End If
                End If
            Next
        End If
        mobjControlsCollection.Clear()
    End Sub

    ''' <summary>
    ''' Offers 1 to 5 warning levels as Integer items, which cboWarningPercentage's handler reads as
    ''' the box count.
    ''' </summary>
    Public Sub InitializeWarningPercentCombo()
        cboWarningPercentage.Items.Clear()
        For i As Integer = 1 To 5
            cboWarningPercentage.Items.Add(i)
        Next
        ClearWarningLevelTextBoxes()
    End Sub

    ''' <summary>
    ''' Running left edge of the next box, reset at the start of each LoadTextBox call.
    ''' </summary>
    Dim pintLeftPosition As Integer
    ''' <summary>
    ''' Builds one text box per warning level in a row below the cut-off box and records them in a
    ''' new table that replaces the old one, so callers clear old boxes first. Example: 3 levels
    ''' with the cut-off box at left 100 give boxes at 100, 160 and 220, each 60 wide and 25 pixels
    ''' lower.
    ''' </summary>
    Public Sub LoadTextBox(ByVal pintNumberOfWarningLevel As Integer, ByVal pblnMode As Boolean)
        Dim txtboxWarningLevel As New GUI.cmpTextbox
        mobjControlsCollection = New Hashtable
        pintLeftPosition = txtCutOffPercentage.Left
        If pintNumberOfWarningLevel > 0 Then
            For i As Integer = 1 To pintNumberOfWarningLevel
                txtboxWarningLevel = New GUI.cmpTextbox
                ' Each box is named txtWarningLevel1, txtWarningLevel2, and so on, so
                ' ConcatWarningPercentage, ValidateInputValues and ClearWarningLevelTextBoxes can
                ' find it by name.
                Me.Controls.Add(txtboxWarningLevel)
                txtboxWarningLevel.Name = "txtWarningLevel" & CStr(i)
                mobjControlsCollection.Add(txtboxWarningLevel.Name, txtboxWarningLevel)
                txtboxWarningLevel.Visible = True
                txtboxWarningLevel.Parent = Me
                txtboxWarningLevel.Top = txtCutOffPercentage.Top + 25
                txtboxWarningLevel.Left = pintLeftPosition
                pintLeftPosition = pintLeftPosition + 60
                txtboxWarningLevel.Width = 60
                ' Tab order continues after lblWarningPercentage through the boxes, and Save and
                ' Cancel follow them.
                txtboxWarningLevel.TabIndex = (lblWarningPercentage.TabIndex + i)
                If pblnMode Then
                    txtboxWarningLevel.Text = FillTextBoxWithValues(i - 1)
                End If
            Next
            btnSave.TabIndex = lblWarningPercentage.TabIndex + pintNumberOfWarningLevel + 1
            btnCancel.TabIndex = lblWarningPercentage.TabIndex + pintNumberOfWarningLevel + 2
        End If
    End Sub

    ''' <summary>
    ''' Returns the display value for warning level pintIndex (zero-based) from the loaded string.
    ''' For example, "15000,30000" with index 1 gives 3. A missing or empty entry gives "0".
    ''' </summary>
    Private Function FillTextBoxWithValues(ByVal pintIndex As Integer) As String
        Dim strWarningPercentage As String
        strWarningPercentage = mstrWarningPercentage
        Dim pstrWarningLevels() As String = strWarningPercentage.Split(New Char() {","c})
        If pintIndex < pstrWarningLevels.Length Then
            If pstrWarningLevels(pintIndex) = "" Then
                Return "0"
            End If
            Return (System.Convert.ToSingle(pstrWarningLevels(pintIndex)) / 10000)
        End If
        Return "0"
    End Function


    ''' <summary>
    ''' Joins the warning boxes into the comma-separated string sent to the server, scaling each
    ''' value by 10000 and skipping empty boxes. Example: boxes holding 1.5 and 3 give
    ''' "15000,30000".
    ''' </summary>
    Public Function ConcatWarningPercentage() As String
        Dim pstrWarningPercent As String = ""
        Dim ctrls As System.Collections.IEnumerator
        Dim ctrl As Control
        Dim cmpTextbox As GUI.cmpTextbox
        Dim intCounter As Integer
        Dim pstrTextBoxName As String

        If mobjControlsCollection Is Nothing Then
            Return ""
        End If

        If mobjControlsCollection.Count > 0 Then

            For intCounter = 1 To mobjControlsCollection.Count
                pstrTextBoxName = "txtWarningLevel" & CStr(intCounter)

                ' Controls is scanned once per level number, so the string follows box numbering
                ' and not control order.
                ctrls = Me.Controls.GetEnumerator()
                While ctrls.MoveNext

                    ctrl = ctrls.Current
                    If Not (TypeOf (ctrl) Is GUI.cmpTextbox) Then
                        Continue While
                    End If

                    cmpTextbox = ctrl
                    'Found the textbox, exit waiting for ctrls.MoveNext to finish
                    If cmpTextbox.Name = pstrTextBoxName AndAlso Trim(cmpTextbox.Text) <> "" Then
                        If pstrWarningPercent <> "" Then
                            pstrWarningPercent = pstrWarningPercent & ","
                        End If

                        ' A value of 0 ends the scan for this level without appending a number.
                        If System.Convert.ToSingle(cmpTextbox.Text) = 0 Then
                            Exit While 'Go to the next iteration of the outer for loop
                        End If

                        'Format decimal values to be displayed to limit to 4 decimal values in warning levels
                        cmpTextbox.Text = Format(System.Convert.ToDouble(cmpTextbox.Text), "###.####")

                        pstrWarningPercent = pstrWarningPercent & CStr(System.Convert.ToDouble(Trim(cmpTextbox.Text) * 10000))
                        Exit While
                    End If
                End While
            Next
        End If
        ConcatWarningPercentage = pstrWarningPercent
    End Function

    ''' <summary>
    ''' Builds the request arrays and posts them to the add or edit servlet, depending on mlngMTMID.
    ''' Returns True only when the reply status is 0, and shows the reply message in either case.
    ''' </summary>
    Public Function SaveMTMValues(ByVal pstrWarningPercentage As String) As Boolean
        Dim arrFields(14) As String
        Dim arrValues(14) As String
        Dim pstrBackOfficeId As String
        Dim pstrLoginID As String
        Dim SaveMTMFlag As Boolean
        Dim pdecCutOffPercentage As Decimal
        ' Cut-off is sent multiplied by 10000, so 2.5 becomes 25000.
        pdecCutOffPercentage = System.Convert.ToDecimal(Trim(txtCutOffPercentage.Text)) * 10000
        arrFields(MTM.MTMLevel) = Constants.MTMPercentage.f_MTMPLevel
        ' With no level chosen in cboMTMLevel, code 1 is sent.
        If cboMTMLevel.SelectedIndex >= 0 Then
            arrValues(MTM.MTMLevel) = CStr(mintMTMLevel)
        Else
            arrValues(MTM.MTMLevel) = "1"
        End If
        Select Case cboLevel.SelectedIndex
            Case 0
                pstrBackOfficeId = Trim(txtBackOfficeID.Text)
                pstrLoginID = Trim(txtLoginID.Text)

                ' An unchanged search result sends the user ID. Otherwise the typed back-office ID
                ' is sent if it differs from the searched one, or else the typed login ID.
                If Not mblnUserOrProfileIdChanged Then
                    arrFields(MTM.UsId) = Constants.MTMPercentage.f_MTMPUSId
                    arrValues(MTM.UsId) = mintSearchedID
                Else
                    If mstrSearchedBackOfficeID <> Trim(txtBackOfficeID.Text) Then
                        arrFields(MTM.BackOfficeId) = Constants.UserBean.f_BackOfficeId
                        arrValues(MTM.BackOfficeId) = pstrBackOfficeId
                    Else
                        arrFields(MTM.LoginId) = Constants.UserBean.f_LoginId
                        arrValues(MTM.LoginId) = pstrLoginID
                    End If
                End If

            Case 1
                Dim pstrProfileName As String
                ' An unchanged search result sends the profile ID; otherwise the typed profile
                ' name is sent.
                If Not mblnUserOrProfileIdChanged Then
                    arrFields(MTM.ProfileId) = Constants.MTMPercentage.f_MTMPPFID
                    arrValues(MTM.ProfileId) = mintSearchedID
                Else
                    pstrProfileName = Trim(txtBackOfficeID.Text)
                    arrFields(MTM.ProfileName) = Constants.SearchConstants.PARAMPROFILENAME
                    arrValues(MTM.ProfileName) = pstrProfileName
                End If
        End Select
        arrFields(MTM.ExchangeId) = Constants.MTMPercentage.f_MTMPExchangeId
        ' Exchange, market and segment are set to "0" here. The checks below turn a value of 0 or
        ' less into an empty string, so these three are sent empty.
        arrValues(MTM.ExchangeId) = "0"

        arrFields(MTM.MarketId) = Constants.MTMPercentage.f_MTMPMarketId
        arrValues(MTM.MarketId) = "0"

        arrFields(MTM.SegmentId) = Constants.MTMPercentage.f_MTMPSegmentId
        arrValues(MTM.SegmentId) = "0"

        arrFields(MTM.CutOffPercentage) = Constants.MTMPercentage.f_MTMPCutOffPercent
        arrValues(MTM.CutOffPercentage) = pdecCutOffPercentage.ToString

        arrFields(MTM.WarningPercentage) = Constants.MTMPercentage.f_MTMPWarningPercents
        arrValues(MTM.WarningPercentage) = pstrWarningPercentage

        arrFields(MTM.OrderType) = Constants.MTMPercentage.f_MTMPOrderType
        arrValues(MTM.OrderType) = GetOrderTypes(lstOrderType)

        arrFields(MTM.CategoryId) = Constants.MTMPercentage.f_MTMPCategory
        arrValues(MTM.CategoryId) = GetCategoryTypeId(cboCategory.Text)
        ' The Length test runs first, so an empty string never reaches the numeric comparison.
        If arrValues(MTM.ExchangeId).Trim.Length > 0 AndAlso arrValues(MTM.ExchangeId).Trim <= 0 Then
            arrValues(MTM.ExchangeId) = ""
        End If

        If arrValues(MTM.MarketId).Trim.Length > 0 AndAlso arrValues(MTM.MarketId).Trim <= 0 Then
            arrValues(MTM.MarketId) = ""
        End If

        If arrValues(MTM.SegmentId).Trim.Length > 0 AndAlso arrValues(MTM.SegmentId).Trim <= 0 Then
            arrValues(MTM.SegmentId) = ""
        End If
        Dim pstrRetval As String
        ' Edit requests also carry the record ID, row state and profile ID in slots 9 to 11. Add
        ' requests leave those slots empty.
        If mlngMTMID <> General.ADD_MODE Then

            arrFields(MTM.Add_MTMID) = Constants.MTMPercentage.f_MTMPID
            arrValues(MTM.Add_MTMID) = CStr(mlngMTMID)

            arrFields(MTM.Add_RowState) = Constants.MTMPercentage.f_RowState
            arrValues(MTM.Add_RowState) = mstrRowState

            arrFields(MTM.Add_ProfileId) = Constants.MTMPercentage.f_MTMPPFID
            arrValues(MTM.Add_ProfileId) = mstrUserProfileID

            pstrRetval = mobjGetDataFromServer.GetDataFromServer(Constants.MTMPercentage.SERVLET_EDIT_MTMPERCENTAGE, arrFields, arrValues, False, Nothing)
        Else
            pstrRetval = mobjGetDataFromServer.GetDataFromServer(Constants.MTMPercentage.SERVLET_ADD_MTMPERCENTAGE, arrFields, arrValues, False, Nothing)
        End If
        ' The reply replaces the helper that held the loaded record.
        mobjRecordHelper = Nothing
        mobjRecordHelper = New RecordSplitter.RecordHelper(pstrRetval)
        ' Status 0 means success, and field 0,1 holds the message shown to the user.
        If mobjRecordHelper.getField(0, 0) = 0 Then
            CommonDialog.MyMessage.Show(mobjRecordHelper.getField(0, 1), _
            "", _
            Me.Text, CommonDialog.CustomDialogIcons.icoInformation)
            SaveMTMFlag = True
        Else
            CommonDialog.MyMessage.Show(mobjRecordHelper.getField(0, 1), _
                      "", _
                      Me.Text, CommonDialog.CustomDialogIcons.icoInformation)
            SaveMTMFlag = False
        End If
        Return SaveMTMFlag
    End Function

    ''' <summary>
    ''' Checks inputs in this order: a level is chosen, the exchange/segment/market combination is
    ''' valid, the cut-off is numeric, a warning count is chosen, and then each warning box. Each
    ''' failure shows a message and moves focus. Returns False if any check fails.
    ''' </summary>
    Public Function ValidateInputValues() As Boolean
        Dim blnFlag As Boolean
        blnFlag = True
        If cboLevel.SelectedIndex < 0 Then
            CommonDialog.MyMessage.Show("Please Select a  Level(User/ Group)", _
                               "", _
                              mobjGetControlParent.Text, CommonDialog.CustomDialogIcons.icoInformation)
            cboLevel.Focus()
            blnFlag = False
        Else
            Dim pstrValidData As String
            Dim pstrMTMPercents As String

            ' ValidateNumber returns the string "True" when the value passes; otherwise it returns
            ' the message to show.
            pstrValidData = Utilities.UtilityValidateChar.ValidateNumber(True, txtCutOffPercentage.Text, 0, 9999999999, 3, 0, 10, 0)
            ' An empty result means the combination is accepted.
            pstrMTMPercents = mobjUtilityEMS.ValidEMSCombination(cboExchange.Text.Trim, cboSegment.Text.Trim, cboMarket.Text.Trim)
            If (pstrMTMPercents <> "") Then
                CommonDialog.MyMessage.Show(pstrMTMPercents, _
                                                     "", _
                                                     Me.Text, CommonDialog.CustomDialogIcons.icoInformation)
                cboExchange.Focus()
                blnFlag = False
            Else
                If pstrValidData.Trim.ToUpper <> "True".Trim.ToUpper Then
                    CommonDialog.MyMessage.Show(pstrValidData, _
                                                           "", _
                                                           Me.Text, CommonDialog.CustomDialogIcons.icoInformation)
                    txtCutOffPercentage.Clear()
                    txtCutOffPercentage.Focus()
                    blnFlag = False
                End If
                ' A cut-off failure does not stop the method. The warning checks still run and may
                ' show a second message.
                If cboWarningPercentage.SelectedIndex < 0 Then
                    CommonDialog.MyMessage.Show("Please Select the Number Of Levels Of Warning To Impose", _
                                                       "", _
                                                       Me.Text, CommonDialog.CustomDialogIcons.icoInformation)
                    cboWarningPercentage.Focus()
                    blnFlag = False
                ElseIf mobjControlsCollection Is Nothing Then
                    blnFlag = False
                Else
                    If mobjControlsCollection Is Nothing Then
                        Exit Function
                    End If

                    If mobjControlsCollection.Count > 0 Then
                        Dim pstrTextBoxName As String
                        Dim cmpTextbox As GUI.cmpTextbox
                        Dim intCounter As Integer
                        For intCounter = 1 To mobjControlsCollection.Count
                            pstrTextBoxName = "txtWarningLevel" & CStr(intCounter)
                            Dim ctrls As System.Collections.IEnumerator
                            Dim ctrl As Control

                            ctrls = Me.Controls.GetEnumerator()
                            While ctrls.MoveNext

                                ctrl = ctrls.Current
                                If Not (TypeOf (ctrl) Is GUI.cmpTextbox) Then
                                    Continue While
                                End If

                                cmpTextbox = ctrl
                                'Found the textbox, exit waiting for ctrls.MoveNext to finish
                                If cmpTextbox.Name = pstrTextBoxName Then
                                    ' The first ValidateNumber argument differs between edit mode
                                    ' and add mode for warning boxes.
                                    If mlngMTMID <> General.ADD_MODE Then
                                        pstrValidData = Utilities.UtilityValidateChar.ValidateNumber(False, cmpTextbox.Text, 0, 9999999999, 0, 0, "", 10)
                                    Else
                                        pstrValidData = Utilities.UtilityValidateChar.ValidateNumber(True, cmpTextbox.Text, 0, 9999999999, 0, 0, "", 10)
                                    End If

                                    If pstrValidData = "True" Then
                                        Exit While
                                    Else
                                        CommonDialog.MyMessage.Show(pstrValidData, _
                                                                     "", _
                                                                     Me.Text, CommonDialog.CustomDialogIcons.icoInformation)
                                        cmpTextbox.Clear()
                                        cmpTextbox.Focus()
                                        blnFlag = False
                                        ' Stops at the first invalid box, after clearing it and
                                        ' giving it focus.
                                        Exit Function
                                    End If

                                End If
                            End While
                        Next
                    End If
                End If
            End If
        End If
        Return blnFlag
    End Function

    ''' <summary>
    ''' In add mode only, marks the target as typed rather than searched when the ID box differs
    ''' from the searched back-office ID (User level) or profile name (Profile level). In edit mode
    ''' the flag keeps the False value set by CheckMode.
    ''' </summary>
    Private Sub CheckBackOfficeIdOrProfileNameChange()
        If mlngMTMID = General.ADD_MODE Then
            Select Case cboLevel.SelectedIndex
                Case 0
                    If Trim(txtBackOfficeID.Text) <> mstrSearchedBackOfficeID Then
                        mblnUserOrProfileIdChanged = True
                    Else
                        mblnUserOrProfileIdChanged = False
                    End If
                Case 1
                    If Trim(txtBackOfficeID.Text) <> mstrSearchedProfileName Then
                        mblnUserOrProfileIdChanged = True
                    Else
                        mblnUserOrProfileIdChanged = False
                    End If
            End Select
        End If


    End Sub

    ''' <summary>
    ''' In add mode at User level, a login ID that differs from the searched one also marks the
    ''' target as typed. This method never resets the flag to False.
    ''' </summary>
    Public Sub CheckLoginIDChange()
        If mlngMTMID = General.ADD_MODE Then
            If cboLevel.SelectedIndex = 0 Then
                If Trim(txtLoginID.Text) <> mstrSearchedLoginId Then
                    mblnUserOrProfileIdChanged = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rounds to four decimals when focus leaves the box; for example, 12.345678 shows as 12.3457.
    ''' Non-numeric text is left for ValidateInputValues to report.
    ''' </summary>
    Private Sub txtCutOffPercentage_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCutOffPercentage.LostFocus
        If IsNumeric(Trim(txtCutOffPercentage.Text)) Then
            'Format decimal values to be displayed to limit to 4 decimal values in CutOff
            txtCutOffPercentage.Text = Format(System.Convert.ToSingle(txtCutOffPercentage.Text), "###.####")
        End If
    End Sub


    ''' <summary>
    ''' Prepares the editor for the mode given by mlngMTMID, so set MTMID or ProfileId before
    ''' calling. Edit mode loads the record with both group boxes locked. Add mode preselects the
    ''' Profile level when a profile ID is set, or the User level when the list control supplies
    ''' both login and back-office IDs, and locks the level in either case.
    ''' </summary>
    Public Sub CheckMode()
        'Common code for both Add & Edit Modes'
        ClearWarningLevelTextBoxes()
        ResetControls(Me.Controls)
        ' Resetting the combos can raise their change handlers, which may leave an empty table
        ' behind. Nothing marks that no warning boxes exist yet.
        mobjControlsCollection = Nothing

        lblOrderType.Visible = False
        lstOrderType.Visible = False
        cboLevel.Enabled = True
        ' Find stays disabled until a level is picked, which enables it in cboLevel's change
        ' handler.
        btnFind.Enabled = False
        If mlngMTMID <> General.ADD_MODE Then
            '////Edit Mode/////
            mblnUserOrProfileIdChanged = False
            grpLevel.Enabled = False
            grpExchange.Enabled = False
            mobjRecordHelper = Nothing
            FillControlsWithValues()

        Else
            '////Add Mode/////
            grpLevel.Enabled = True
            grpExchange.Enabled = True

            If Not mstrProfileId Is Nothing Then
                ' The level is selected before the text is set because the level change handler
                ' clears txtBackOfficeID.
                cboLevel.SelectedIndex = 1
                txtBackOfficeID.Text = mstrProfileName
                grpLevel.Enabled = False
                cboLevel.Enabled = False

            Else
                If Not mobjListMarkToMarket Is Nothing Then
                    ' And evaluates both sides, and both IDs must be present to preselect the
                    ' user.
                    If Not mobjListMarkToMarket.LoginId Is Nothing And Not mobjListMarkToMarket.BackofficeId Is Nothing Then
                        cboLevel.SelectedIndex = 0
                        txtLoginID.Text = mobjListMarkToMarket.LoginId
                        txtBackOfficeID.Text = mobjListMarkToMarket.BackofficeId
                        grpLevel.Enabled = False
                        cboLevel.Enabled = False

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears text boxes, check boxes, combo selections and list selections by comparing each
    ''' control's full type name with General constants. It recurses into group boxes and panels.
    ''' Controls whose exact type name matches none of these constants are left as they are.
    ''' </summary>
    Private Sub ResetControls(ByRef pobjControls As Control.ControlCollection)
        Dim objControl As Control
        For Each objControl In pobjControls
            If objControl.GetType().ToString() = General.TYPE_TEXT_BOX Then
                objControl.Text = ""
            End If

            If objControl.GetType().ToString() = General.TYPE_CHECK_BOX Then
                CType(objControl, CheckBox).Checked = False
            End If

            If objControl.GetType().ToString() = General.TYPE_COMBO_BOX Then
                ' Setting SelectedIndex to -1 can raise the combo's change handler.
                CType(objControl, ComboBox).SelectedIndex = -1
            End If

            If objControl.GetType().ToString() = General.TYPE_GROUP_BOX Then
                ResetControls(objControl.Controls)
            End If

            If objControl.GetType().ToString() = General.TYPE_LIST_BOX Then
                CType(objControl, ListBox).ClearSelected()
            End If

            If objControl.GetType().ToString() = General.TYPE_PANEL Then
                ResetControls(objControl.Controls)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the exchange, segment and market combos and the order-type list, and maps special key
    ''' handling onto the child controls. All of this is skipped when the EMS helper is not
    ''' available.
    ''' </summary>
    Private Sub InitializeEMS()
        If Not (mobjUtilityEMS Is Nothing) Then
            mobjUtilityEMS.FillExchangeCombo(cboExchange, True)
            mobjUtilityEMS.FillSegmentCombo(cboSegment, True)
            mobjUtilityEMS.FillMarketCombo(cboMarket, True)
            GetOrderTypes(lstOrderType)
            Utilities.UtilityKeyEvents.MapSpecialKeyPressEvent(Me.Controls)
        End If
    End Sub

    ''' <summary>
    ''' When the control gets a parent, its Save and Cancel buttons become the host form's
    ''' AcceptButton and CancelButton if those are free and UseAcceptButton and UseCancelButton
    ''' allow it. If they already point to these buttons and use is not allowed, they are cleared.
    ''' Buttons are compared by window handle.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        'If there is currently no AcceptButton set on the parent form,
        'then check to determine whether one should be set.
        If (Me.ParentForm IsNot Nothing) Then
            If (Me.ParentForm.AcceptButton Is Nothing) Then
                'If the current control is allowed to use
                'the form's AcceptButton, set it here.
                If (Me.UseAcceptButton) Then
                    Me.ParentForm.AcceptButton = btnSave
                End If
                'Check if the form's AcceptButton has been set to the current control
            ElseIf (CType(Me.ParentForm.AcceptButton, Button).Handle.ToInt32 = btnSave.Handle.ToInt32) Then
                'If the current control should not be allowed to use
                'the form's AcceptButton, set it to null.
                If (Not Me.UseAcceptButton) Then
                    Me.ParentForm.AcceptButton = Nothing
                End If
            End If

            'If there is currently no CancelButton set on the parent form,
            'then check to determine whether one should be set.
            If (Me.ParentForm.CancelButton Is Nothing) Then
                'If the current control is allowed to use
                'the form's CancelButton, set it here.
                If (Me.UseCancelButton) Then
                    Me.ParentForm.CancelButton = btnCancel
                End If
                'Check if the form's CancelButton has been set to the current control
            ElseIf (CType(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = btnCancel.Handle.ToInt32) Then
                'If the current control should not be allowed to use
                'the form's CancelButton, set it to null.
                If (Not Me.UseCancelButton) Then
                    Me.ParentForm.CancelButton = Nothing
                End If
            End If
        End If
        ' The base call keeps the normal parent-change handling and events.
        MyBase.OnParentChanged(e)
    End Sub

#End Region
End Class
