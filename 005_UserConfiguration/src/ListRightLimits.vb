' Lists rights-and-limits records in a list control, filtered by the search control's selections,
' and starts adding, editing and deleting them. Load fills the parameter-name array and gets the
' server helper. FillListView pairs each name with a value taken from the search control, calls
' the "ListRightLimit" servlet and passes the raw response to the list. Setting BackofficeId,
' ProfileId or DoRefresh runs that search, through GetData or the Find handler. Add, Edit and the
' context menu either show a separate called form that drives the RightsLimits object, or dock the
' embedded ctlRightsLimits panel and disable the search panel.
Imports System.ComponentModel
Imports GUI.Constants
Imports Constants
Imports Constants.General
Imports Constants.ScreenConstants
Imports CommonDialog
Imports DataForStocks
Imports Utilities
Imports InheritedList.InheritedList

Public Class ListRightLimits
    Inherits GUI.cmpUserControl

#Region "Constants"
    ''' <summary>
    ''' Servlet name passed to GetDataFromServer by FillListView to fetch the list.
    ''' </summary>
    Public Const SERVELET_NAME_LIST_RIGHT_LIMITS As String = "ListRightLimit"
#End Region

#Region "Private Member Variable(s)"

    Private mblnMDIChild As Boolean
    Private mobjGetDataFromServer As DataForStocks.GetDataForStocks
    Private mobjGetControlParent As Form
    Private mobjRightsLimits As RightsLimits
    Private mblnDoRefresh As Boolean
    Private mobjCalledForm As Form
    Private mstrProfileId As String
    Private mstrProfileName As String
    Private mblnShowRightsLimits As Boolean
    Private mstrUSBackofficeId, mstrUSLoginId As String
    ''' <summary>
    ''' Two parallel arrays with 22 slots each (indexes 0 to 21). The slot with the same
    ''' RIGHT_LIMITS index holds a parameter name in one array and its value in the other. Load
    ''' fills the names once, and FillListView refills the values before every request.
    ''' </summary>
    Private mstrListRightLimitsParameters(21), mstrListRightLimitsValues(21) As String
    Private mobjBusinessLogic As BusinessLogic
    Private mblnProfileVisible As Boolean
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True
    Private mblnShowDockableSearchPnl As Boolean = True

#End Region

#Region "Enums"

    ''' <summary>
    ''' Index into both parameter arrays. Indexes 13 to 17 are skipped and RLID sits at 18. Unused
    ''' slots keep an empty value and a Nothing name. SIZE is not used to size the arrays here.
    ''' </summary>
    Enum RIGHT_LIMITS
        Exchange = 0
        Market = 1
        Segment = 2
        Symbol = 3
        Series = 4
        BuySell = 5
        InstrumentName = 6
        OptionType = 7
        UserId = 8
        BackOfficeId = 9
        ProfileName = 10
        ProfileId = 11
        Group = 12
        RLID = 18
        SIZE
    End Enum
#End Region

#Region "Public Property(s)"

    ''' <summary>
    ''' Also passes the host form to the embedded editor. Close, the edit error message and MDI
    ''' parenting of the called form all read this field, so it must be set before those are used.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal Value As Form)
            mobjGetControlParent = Value
            ctlRightsLimits.GetParentForm = mobjGetControlParent
        End Set
    End Property

    'Property for Is ControlMDIChild
    Public Property IsMdiChild() As Boolean
        Get
            Return mblnMDIChild
        End Get
        Set(ByVal Value As Boolean)
            mblnMDIChild = Value
            ctlRightsLimits.IsMdiChild = mblnMDIChild
        End Set
    End Property

    ''' <summary>
    ''' The form named here replaces the embedded editor in Add, Edit and the context menu. Its
    ''' Closing event is routed to CalledForm_Closing, which hides the form rather than closing it.
    ''' </summary>
    Public Property CalledForm() As Form
        Get
            Return mobjCalledForm
        End Get
        Set(ByVal Value As Form)           'In which button is clicked this property can be used to set the form
            'which has to be called
            mobjCalledForm = Value
            If Not mobjCalledForm Is Nothing Then
                AddHandler mobjCalledForm.Closing, AddressOf CalledForm_Closing
            End If
        End Set
    End Property 'Will hold the form that has to be shown on clicking 

    Public Property RightsLimits() As RightsLimits
        Get
            RightsLimits = mobjRightsLimits
        End Get
        Set(ByVal Value As RightsLimits)
            mobjRightsLimits = Value
        End Set
    End Property

    ''' <summary>
    ''' Only True does anything: it runs a fresh search at once. False is just stored.
    ''' </summary>
    Public WriteOnly Property DoRefresh() As Boolean
        Set(ByVal Value As Boolean)
            mblnDoRefresh = Value

            If mblnDoRefresh = True Then
                btnFind_Click(Me, New System.EventArgs())
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter selects the account in the search control only when the value is not Nothing, but
    ''' it always calls GetData. So setting Nothing while no profile is set clears the list.
    ''' </summary>
    Public Property BackofficeId() As String
        Get
            BackofficeId = mstrUSBackofficeId

        End Get
        Set(ByVal Value As String)
            mstrUSBackofficeId = Value

            If Not mstrUSBackofficeId Is Nothing Then
                ctlLimitsSearchControl.SelectedAccount = mstrUSBackofficeId
            End If
            Call GetData()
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

    ''' <summary>
    ''' A non-Nothing id runs the search, which sends this id in the ProfileId slot, and then passes
    ''' this control and the id to the embedded editor. Nothing is only stored.
    ''' </summary>
    Public Property ProfileId() As String
        Get
            Return mstrProfileId
        End Get
        Set(ByVal Value As String)
            mstrProfileId = Value

            If Not mstrProfileId Is Nothing Then
                Call GetData()
                ctlRightsLimits.ListRightLimits = Me
                ctlRightsLimits.ProfileId = mstrProfileId
            End If
        End Set

    End Property

    ''' <summary>
    ''' The name is also sent in the ProfileName slot of every search.
    ''' </summary>
    Public Property ProfileName() As String
        Get
            Return mstrProfileName
        End Get

        Set(ByVal Value As String)
            mstrProfileName = Value
            ctlRightsLimits.ProfileName = mstrProfileName
        End Set
    End Property

    ''' <summary>
    ''' True locks the search panel and docks the embedded editor panel at the bottom with a 3D
    ''' border. False unlocks search and undocks the panel without a border. Add, Edit and the
    ''' context menu set True when no called form is present.
    ''' </summary>
    Property ShowRightsLimits() As Boolean
        Get
            ShowRightsLimits = mblnShowRightsLimits
        End Get
        Set(ByVal Value As Boolean)
            mblnShowRightsLimits = Value

            If mblnShowRightsLimits = False Then
                pnlSearch.Enabled = True
                pnlRightLimits.BorderStyle = BorderStyle.None
                pnlRightLimits.Dock = DockStyle.None
            Else
                pnlSearch.Enabled = False

                pnlRightLimits.BorderStyle = BorderStyle.Fixed3D
                pnlRightLimits.Dock = System.Windows.Forms.DockStyle.Bottom

            End If
        End Set
    End Property

    'Property for Is Profile Visible
    Public Property ProfileVisible() As Boolean
        Get
            Return mblnProfileVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnProfileVisible = Value
            ctlRightsLimits.ProfileVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only in OnParentChanged, so a change made after the control is placed on a form takes
    ''' effect only on the next parent change.
    ''' </summary>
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

    'Property for Is MakeDockableSearchPnl Visible
    Public Property MakeDockableSearchPnl() As Boolean
        Get
            Return mblnShowDockableSearchPnl
        End Get
        Set(ByVal Value As Boolean)
            mblnShowDockableSearchPnl = Value
        End Set
    End Property

#End Region

#Region "Public Method(s)"

    ''' <summary>
    ''' With neither an account nor a profile set, the list is emptied and the account selection is
    ''' reset to "". Otherwise the search control, Find and Close are disabled, so the list stays
    ''' tied to that account or profile, and a search runs at once.
    ''' </summary>
    Public Sub GetData()

        If mstrUSBackofficeId Is Nothing And mstrProfileId Is Nothing Then
            ctlInheritedList.Items.Clear()
            ctlLimitsSearchControl.SelectedAccount = ""
        Else
            ctlLimitsSearchControl.Enabled = False
            ctlInheritedList.Enabled = True
            btnFind.Enabled = False
            cmdClose.Enabled = False
            Call btnFind_Click(Me, New System.EventArgs())
        End If
    End Sub

#End Region

#Region "Private Sub Routine(s)"

    ''' <summary>
    ''' Replaces the login details that Load gave the search control with those of the business
    ''' logic, but only when both the business logic object and its login details are set.
    ''' </summary>
    Private Sub InitializeRightLimits()

        If Not mobjBusinessLogic Is Nothing Then
            If Not mobjBusinessLogic.LoginDetails Is Nothing Then
                ctlLimitsSearchControl.LoginDetails = mobjBusinessLogic.LoginDetails
            End If
        End If

    End Sub

    ''' <summary>
    ''' Depends on Load having filled the parameter names and the server helper. The response's
    ''' first field (row 0, column 0) is a status: 0 hands the whole response string to the list,
    ''' and any other value shows row 0, column 1 as an error.
    ''' </summary>
    Private Sub FillListView()

        Dim lobjRecordHelper As RecordSplitter.RecordHelper
        Dim strAllRecords As String

        ' Clearing first keeps values from the previous search out of slots that are not set
        ' below.
        EmptyValuesArray()
        mstrListRightLimitsValues(RIGHT_LIMITS.Exchange) = ctlLimitsSearchControl.SelectedExchangeId

        mstrListRightLimitsValues(RIGHT_LIMITS.Market) = ctlLimitsSearchControl.SelectedMarketId

        mstrListRightLimitsValues(RIGHT_LIMITS.Segment) = ctlLimitsSearchControl.SelectedSegmentId

        mstrListRightLimitsValues(RIGHT_LIMITS.Symbol) = ctlLimitsSearchControl.SelectedSymbol

        mstrListRightLimitsValues(RIGHT_LIMITS.Series) = ctlLimitsSearchControl.SelectedSeries

        mstrListRightLimitsValues(RIGHT_LIMITS.BuySell) = ctlLimitsSearchControl.SelectedBuySell

        mstrListRightLimitsValues(RIGHT_LIMITS.InstrumentName) = ctlLimitsSearchControl.SelectedInstrumentName

        mstrListRightLimitsValues(RIGHT_LIMITS.OptionType) = ctlLimitsSearchControl.SelectedOptionType

        'the UserId index stays empty, because it is not used in search

        mstrListRightLimitsValues(RIGHT_LIMITS.BackOfficeId) = ctlLimitsSearchControl.SelectedAccount

        mstrListRightLimitsValues(RIGHT_LIMITS.ProfileName) = mstrProfileName

        mstrListRightLimitsValues(RIGHT_LIMITS.ProfileId) = mstrProfileId

        mstrListRightLimitsValues(RIGHT_LIMITS.Group) = ctlLimitsSearchControl.SelectedGroup

        mstrListRightLimitsValues(RIGHT_LIMITS.RLID) = ctlLimitsSearchControl.SelectedId

        strAllRecords = mobjGetDataFromServer.GetDataFromServer(SERVELET_NAME_LIST_RIGHT_LIMITS, mstrListRightLimitsParameters, _
                                                                 mstrListRightLimitsValues, False, Nothing)

        lobjRecordHelper = New RecordSplitter.RecordHelper(strAllRecords)

        If CInt(lobjRecordHelper.getField(0, 0)) = 0 Then

            'Set this property to False so that the width of the columns 
            'is the one that is specified by the user or the defauly width
            ctlInheritedList.AutoAdjustSize = False

            ctlInheritedList.SetMessage(strAllRecords)
        Else

            MyMessage.Show(lobjRecordHelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.ERR)
        End If


    End Sub


    ''' <summary>
    ''' Copies the login and account now selected into the fields before the editor opens. A
    ''' separate called form is shown inside the host's MDI parent when IsMdiChild is set. CheckMode
    ''' is called only after the caller name, calling form and ADD_MODE id are assigned.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        mstrUSLoginId = ctlLimitsSearchControl.SelectedLoginId
        mstrUSBackofficeId = ctlLimitsSearchControl.SelectedAccount
        If (Not mobjCalledForm Is Nothing) Then

            If mblnMDIChild = True Then
                mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
            End If
            mobjCalledForm.Show()

            If (Not mobjRightsLimits Is Nothing) Then
                mobjRightsLimits.GetCallerName = "USER LEVEL"
                mobjRightsLimits.CallingForm = mobjGetControlParent
                mobjRightsLimits.Id = ADD_MODE
                mobjRightsLimits.CheckMode()

            End If

        Else

            ShowRightsLimits = True
            ctlRightsLimits.ListRightLimits = Me
            ctlRightsLimits.GetCallerName = "USER LEVEL"
            ctlRightsLimits.Id = ADD_MODE
            ctlRightsLimits.CheckMode()
        End If

    End Sub

    ''' <summary>
    ''' An empty list does nothing. With rows but no selection, a message titled with the host
    ''' form's text is shown.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count > 0 Then


                mstrUSLoginId = ctlLimitsSearchControl.SelectedLoginId
                mstrUSBackofficeId = ctlLimitsSearchControl.SelectedAccount
                If (Not mobjCalledForm Is Nothing) Then

                    If mblnMDIChild = True Then
                        mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
                    End If
                    mobjCalledForm.Show()

                    If (Not mobjRightsLimits Is Nothing) Then
                        mobjRightsLimits.GetCallerName = Nothing
                        mobjRightsLimits.CallingForm = mobjGetControlParent
                        ' The first column text of the first selected row is parsed with CInt as
                        ' the record id. A caller name of Nothing, unlike "USER LEVEL" in Add,
                        ' goes with an existing id.
                        mobjRightsLimits.Id = CInt(ctlInheritedList.SelectedItems.Item(0).Text)
                        mobjRightsLimits.CheckMode()
                    End If


                Else
                    ShowRightsLimits = True
                    ctlRightsLimits.ListRightLimits = Me
                    ctlRightsLimits.GetCallerName = Nothing
                    ctlRightsLimits.Id = CInt(ctlInheritedList.SelectedItems.Item(0).Text)
                    ctlRightsLimits.CheckMode()
                End If

            Else

                MyMessage.Show("There is no Record Selected", "", mobjGetControlParent.Text, CustomDialogIcons.ERR)

            End If


        End If

    End Sub
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        FillListView()

    End Sub

    ''' <summary>
    ''' Lets the embedded editor or another caller reload the list with the current filters.
    ''' </summary>
    Public Sub RefreshMe()

        FillListView()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Close()
        End If

    End Sub

    ''' <summary>
    ''' Shared by three menu items. The text of the clicked MenuItem becomes the caller name, so
    ''' renaming a menu item changes what the editor receives. Otherwise this follows the same path
    ''' as Add.
    ''' </summary>
    Private Sub mnuContextAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntContextUserDetail.Click, mntContextUserGroup.Click, mntContextSecurity.Click

        mstrUSLoginId = ctlLimitsSearchControl.SelectedLoginId
        mstrUSBackofficeId = ctlLimitsSearchControl.SelectedAccount

        If (Not mobjCalledForm Is Nothing) Then

            If mblnMDIChild = True Then
                mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
            End If
            mobjCalledForm.Show()

            If (Not mobjRightsLimits Is Nothing) Then
                mobjRightsLimits.GetCallerName = CType(sender, MenuItem).Text
                mobjRightsLimits.CallingForm = mobjGetControlParent
                mobjRightsLimits.Id = ADD_MODE
                mobjRightsLimits.CheckMode()

            End If

        Else

            ShowRightsLimits = True

            ctlRightsLimits.ListRightLimits = Me
            ctlRightsLimits.GetCallerName = CType(sender, MenuItem).Text
            ctlRightsLimits.Id = ADD_MODE
            ctlRightsLimits.CheckMode()
        End If

    End Sub
    ''' <summary>
    ''' Refills the list after the user finishes resizing or moving a column.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete

        btnFind_Click(Me, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' In designer mode the server helper and login details are skipped, but the search control
    ''' options and parameter names are still set. The ProfileId and RLID slots use RightLimitBean
    ''' field names rather than search constants.
    ''' </summary>
    Private Sub ListRightLimits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsInDesignerMode Then

            mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance

            ctlLimitsSearchControl.LoginDetails = UtilitiesHelper.UtilityLoginDetails.GETInstance
            InitializeRightLimits()

        End If
        ' Profile visibility is copied only here, so ProfileVisible set after Load does not reach
        ' the search control.
        ctlLimitsSearchControl.ShowProfile = mblnProfileVisible
        ctlLimitsSearchControl.DisableBuyIntra = False
        ctlLimitsSearchControl.ShowIntraDay = False
        ctlLimitsSearchControl.ShowBuySell = False

        ctlInheritedList.ScreenId = SCREEN_LIST_RIGHTLIMITS
        ctlRightsLimits.ListRightLimits = Me

        mstrListRightLimitsParameters(RIGHT_LIMITS.Exchange) = SearchConstants.PARAMEXCHANGE

        mstrListRightLimitsParameters(RIGHT_LIMITS.Market) = SearchConstants.PARAMMARKET

        mstrListRightLimitsParameters(RIGHT_LIMITS.Segment) = SearchConstants.PARAMSEGMENT

        mstrListRightLimitsParameters(RIGHT_LIMITS.Symbol) = SearchConstants.PARAMSYMBOL

        mstrListRightLimitsParameters(RIGHT_LIMITS.Series) = SearchConstants.PARAMSERIES

        mstrListRightLimitsParameters(RIGHT_LIMITS.BuySell) = SearchConstants.PARAMBUYSELLINDICATOR

        mstrListRightLimitsParameters(RIGHT_LIMITS.InstrumentName) = SearchConstants.PARAMINSTRUMENTTYPE

        mstrListRightLimitsParameters(RIGHT_LIMITS.OptionType) = SearchConstants.PARAMOPTIONTYPE

        mstrListRightLimitsParameters(RIGHT_LIMITS.UserId) = SearchConstants.PARAMUSER

        mstrListRightLimitsParameters(RIGHT_LIMITS.BackOfficeId) = SearchConstants.PARAMACCOUNT

        mstrListRightLimitsParameters(RIGHT_LIMITS.ProfileName) = SearchConstants.PARAMPROFILENAME

        mstrListRightLimitsParameters(RIGHT_LIMITS.ProfileId) = RightLimitBean.f_PfId

        mstrListRightLimitsParameters(RIGHT_LIMITS.Group) = SearchConstants.PARAMGROUP

        mstrListRightLimitsParameters(RIGHT_LIMITS.RLID) = RightLimitBean.f_Id

    End Sub

    Private Sub EmptyValuesArray()
        Dim intValuesIndex As Integer

        For intValuesIndex = 0 To mstrListRightLimitsValues.Length - 1
            mstrListRightLimitsValues(intValuesIndex) = ""
        Next
    End Sub

    ''' <summary>
    ''' Once set, it is never cleared in this class. From then on the called form closes normally.
    ''' </summary>
    Private mblnMainFormIsActuallyClosed As Boolean
    Public Sub MainFormIsActuallyClosed()
        mblnMainFormIsActuallyClosed = True
    End Sub

    ''' <summary>
    ''' Until MainFormIsActuallyClosed is called, closing the called form is cancelled. The form is
    ''' hidden and the host form is shown again, so the same form instance can be reused by the next
    ''' Add or Edit.
    ''' </summary>
    Private Sub CalledForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If mblnMainFormIsActuallyClosed = False Then
            sender.Hide()
            e.Cancel = True
            If Not IsNothing(mobjGetControlParent) Then
                mobjGetControlParent.Show()
            End If
        Else
            e.Cancel = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' When placed on a form, Find becomes the form's Enter button and Close its Escape button, but
    ''' only if the form has none and the matching flag is set. When the form already points at
    ''' these buttons and the flag is off, the link is removed. Buttons are matched by window
    ''' handle.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)

        If Me.ParentForm IsNot Nothing Then

            If Me.ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton Then
                    Me.ParentForm.AcceptButton = btnFind
                End If
            Else

                If CType(Me.ParentForm.AcceptButton, Button).Handle.ToInt32 = btnFind.Handle.ToInt32 Then
                    If Not mblnUseAcceptButton Then
                        Me.ParentForm.AcceptButton = Nothing
                    End If
                End If
            End If


            If Me.ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton Then
                    Me.ParentForm.CancelButton = cmdClose
                End If
            Else
                If CType(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = cmdClose.Handle.ToInt32 Then
                    If Not mblnUseCancelButton Then
                        Me.ParentForm.CancelButton = Nothing
                    End If
                End If
            End If

        End If

        MyBase.OnParentChanged(e)
    End Sub
    ''' <summary>
    ''' Sends only the selected row's id, in slot 0 of four-slot arrays, to the delete servlet. The
    ''' other slots stay Nothing.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim lobjRecordHelper As RecordSplitter.RecordHelper = Nothing
        Dim strValues(3), strParameters(3) As String

        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count = 0 Then
                MyMessage.Show("Please Select the Record to be deleted", "", MY_TITLE, CustomDialogIcons.WARNING)
                Return
            End If
            Try

                If MyMessage.Show("Are you sure you want to Delete the selected Right Limit Record ?", "", MY_TITLE, CustomDialogButtons.YESNO, CustomDialogIcons.QUESTION) = CustomDialogResults.YES Then

                    strParameters(0) = RightLimitBean.f_Id
                    strValues(0) = ctlInheritedList.SelectedItems(0).Text
                    Dim strResult As String = mobjGetDataFromServer.GetDataFromServer(Constants.RightsLimits.SERVLET_NAME_DELETE_RIGHTSLIMITS, strParameters, strValues, False, Nothing)
                    lobjRecordHelper = New RecordSplitter.RecordHelper(strResult)

                    ' Success reloads the list with the current filters. Any other status shows
                    ' the server's message from row 0, column 1.
                    If CInt(lobjRecordHelper.getField(0, 0)) = General.SUCCESS_FLAG Then
                        FillListView()

                    Else
                        MyMessage.Show(lobjRecordHelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.ERR)
                    End If

                End If

            Catch ex As Exception
                ' If the failure came before a response was parsed, for example in the server
                ' call, the exception text is shown. Otherwise the server's message is shown, for
                ' instance when CInt cannot read the status field.
                If lobjRecordHelper Is Nothing Then
                    MyMessage.Show(ex.Message, "", MY_TITLE, CustomDialogIcons.ERR)
                Else
                    MyMessage.Show(lobjRecordHelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.ERR)
                End If

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a row opens it for editing, just as the Edit button does.
    ''' </summary>
    Private Sub ctlInheritedList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlInheritedList.DoubleClick
        btnEdit_Click(sender, e)
    End Sub
End Class
