' A user control for entering a back-office account id, shown either as a text box or as a combo
' of sub-users. Assigning LoginDetails stores the login's user type, sub-user data and ids, then
' SetAccount decides which input is visible and enabled and fills the combo. Typing in the combo
' starts a delayed smart search on a User object, and its SearchedUsers results are marshalled
' onto the UI thread to refill the list. The read-only Sub* properties report from whichever input
' the two show flags mark as active. Changes and focus loss are re-raised as events for the host
' form.
Imports Constants.UserBean
Imports System.Threading
Imports GUI
Imports Utilities
Imports Utilities.UtilitiesHelper
Imports Utilities.UserDetails

Partial Public Class BackOffice

    Inherits cmpUserControl

#Region "Static Declarations"

    ''' <summary>
    ''' Shared by every instance. When True, SetAccount and SetTxtBackOfficeId ignore the user type
    ''' and force text-box mode holding IVRS_LoginId.
    ''' </summary>
    Public Shared IVRS_Configured As Boolean = False
    Public Shared IVRS_LoginId As String = ""

#End Region

#Region "Private Declarations"

    ''' <summary>
    ''' Login state copied in by the parameterised SetAccount. The parameterless SetAccount and
    ''' ResetControlDisplay read these fields to rebuild the display.
    ''' </summary>
    Private mstrUserType As String
    Private mblnHasSubUsers As Boolean
    Private mintNumberOfSubUsers As Integer
    Private mstrUserBackOfficeId As String
    Private mintUserId As Integer
    Private mblnCheckInstrumentFlag As Boolean

    ''' <summary>
    ''' Full sub-user list used to fill the combo. It must not be Nothing when SetAccount reaches a
    ''' combo branch, because its Length is read there without a check.
    ''' </summary>
    Private mobjSubUserDetailsForSmartSearch As UserDetails()
    ''' <summary>
    ''' Replaces the combo items when SearchInstitutionalClientsOnly is set to True while the combo
    ''' is visible.
    ''' </summary>
    Private mobjInstitutionalClientsForSmartSearch As UserDetails()

    Private mobjConnection As Finisar.SQLite.SQLiteConnection

    ''' <summary>
    ''' Created anew on each SetAccount call with parameters. FetchUsersForSmartSearch on it answers
    ''' through its SearchedUsers event, which is wired to HandleSelectedUsers.
    ''' </summary>
    Private mobjUser As User
    ''' <summary>
    ''' SearchSubUsers only starts a search when this array holds at least one entry.
    ''' </summary>
    Private mstrSubUserIds() As String

    ''' <summary>
    ''' When True, SetAccount puts an empty string as the first combo item, ahead of the sub-users.
    ''' </summary>
    Friend mblnAddBlank As Boolean
    Private mstrMessage As String

    ''' <summary>
    ''' Debounce delay in milliseconds for smart search. It is copied into each new timer's Interval
    ''' when that timer is created.
    ''' </summary>
    Private Shared mintUserSearchDelay As Integer = 1000

    Public Delegate Sub cboBackofficeSelectedIndexChangedEventHandler()
    Public Event cboBackofficeSelectedIndexChanged As cboBackofficeSelectedIndexChangedEventHandler

    Public Delegate Sub txtBackofficeLostFocusEventHandler()
    Public Event txtBackofficeLostFocus As txtBackofficeLostFocusEventHandler

    Public Delegate Sub BackOfficeLostFocusEventHandler()
    Public Event BackOfficeLostFocus As BackOfficeLostFocusEventHandler

    Public Delegate Sub BackOfficeIdChangedEventHandler()
    Public Event BackOfficeIdChanged As BackOfficeIdChangedEventHandler

    ''' <summary>
    ''' Reset to True at the start of SetAccount. Every branch that shows the combo or an enabled
    ''' text box sets it to False. SetTxtBackOfficeId ignores blank values while it is True.
    ''' </summary>
    Private mblnIsNormalUser As Boolean = True

    'For IVRS
    Private mblnShowTxtBackOfficeId As Boolean
    ''' <summary>
    ''' The two flags are always set as opposite values. The Sub* properties use them, not control
    ''' visibility, to decide which input to read. Both are False until SetAccount or
    ''' ResetControlDisplay first runs.
    ''' </summary>
    Private mblnShowCboBackOfficeId As Boolean
    Private mobjUtilityLoginDetails As UtilityLoginDetails

    ''' <summary>
    ''' Re-entrancy guard for txtBackOfficeId_LostFocus, held True only while its events are being
    ''' raised.
    ''' </summary>
    Private mblnBackOfficeLostFocus As Boolean
    'For account prefix
    Private Shared mstrAccountPrefix As String = ""

    Private mblnShowAccountPrefix As Boolean
    ''' <summary>
    ''' Shared switch read only by cboBackOfficeId_GotFocus for controls in the order entry panel.
    ''' </summary>
    Public Shared ShowOrderEntryAccountPrfix As Boolean

    ''' <summary>
    ''' Selects which prefix, and which show switch, cboBackOfficeId_GotFocus uses to place the
    ''' caret.
    ''' </summary>
    Public IS_INOrderEntryPanel As Boolean

''' <summary>
''' Shared by all instances. SetAccount writes it into the combo text when ShowAccountPrefix is on.
''' </summary>
Public Shared Property AccountPrefix() As String
        Get
            Return mstrAccountPrefix
        End Get
        Set(ByVal Value As String)
            mstrAccountPrefix = Value
        End Set
    End Property
    'Different account prefix for Order Entry screen
    Private Shared mstrOrderEntryAccountPrefix As String = ""
    Public Shared Property OrderEntryAccountPrefix() As String
        Get
            Return mstrOrderEntryAccountPrefix
        End Get
        Set(ByVal Value As String)
            mstrOrderEntryAccountPrefix = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores the value while the shared AccountPrefix is blank. Set AccountPrefix
    ''' first, or this flag keeps its old value.
    ''' </summary>
    Public Property ShowAccountPrefix() As Boolean
        Get
            Return mblnShowAccountPrefix
        End Get
        Set(ByVal Value As Boolean)
            'Y Should be shown only if atleast one is present
            If mstrAccountPrefix.Trim.Length > 0 Then
                mblnShowAccountPrefix = Value
            End If

        End Set
    End Property
    Private mblnSearchInstitutionalClientsOnly As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' BackOffice_Resize is called once by hand, so the panel and combo match the control's size
    ''' before any Resize event fires.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        BackOffice_Resize(Me, EventArgs.Empty)
    End Sub

#End Region

    'Accessed by the users
#Region "Properties"

    ''' <summary>
    ''' Reads return trimmed text. Writes swallow any exception and only trace it.
    ''' </summary>
    Private Property MyBackOfficeId() As String
        Get
            Return txtBackOfficeId.Text.Trim
        End Get
        Set(ByVal Value As String)

            'Changed 23 jan 2006 -locker order entry is showing error in label
            Try
                txtBackOfficeId.Text = Value
            Catch ex As Exception
                Trace.WriteLine("Error in MyBackOfficeId : " & ex.Message)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value and rebuilds the display through SetAccount. Assigning Nothing
    ''' only clears the stored reference and leaves the current display and state unchanged.
    ''' </summary>
    Public Property LoginDetails() As Utilities.UtilitiesHelper.UtilityLoginDetails
        Get
            Return mobjUtilityLoginDetails
        End Get
        Set(ByVal value As Utilities.UtilitiesHelper.UtilityLoginDetails)
            mobjUtilityLoginDetails = value
            If Not (mobjUtilityLoginDetails Is Nothing) Then
                SetAccount(mobjUtilityLoginDetails.UserType, mobjUtilityLoginDetails.HasSubUsers, mobjUtilityLoginDetails.NumberOfSubUsers, mobjUtilityLoginDetails.UserBackOfficeId, mobjUtilityLoginDetails.SubUserIds, mobjUtilityLoginDetails.UserId, mobjUtilityLoginDetails.SubUserDetailsForSmartSearch, mobjUtilityLoginDetails.InstitutionalClients)

            End If

        End Set
    End Property

    Public ReadOnly Property NormalUser() As Boolean
        Get
            Return mblnIsNormalUser
        End Get
    End Property

    Public WriteOnly Property BlankAllowInCombo() As Boolean
        Set(ByVal value As Boolean)
            mblnAddBlank = value
        End Set
    End Property

    Public Property UserId() As Integer
        Get
            Return mintUserId
        End Get
        Set(ByVal value As Integer)
            mintUserId = value
        End Set
    End Property

    ''' <summary>
    ''' Combo mode reads the selected sub-user from the combo. Otherwise it returns the trimmed
    ''' text-box value.
    ''' </summary>
    Public ReadOnly Property SubUserLoginId() As String
        Get
            If mblnShowCboBackOfficeId Then
                Return cboBackOfficeId.MySubUserLoginIdValue
            Else
                Return MyBackOfficeId
            End If
        End Get
    End Property

    Public ReadOnly Property MyTextData() As String
        Get
            If mblnShowCboBackOfficeId Then
                Return cboBackOfficeId.Text
            Else
                Return MyBackOfficeId & ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Both text-box branches return the same value whether or not the panel is enabled. An empty
    ''' string is returned only before either show flag has been set.
    ''' </summary>
    Public ReadOnly Property SubUserBackOfficeId() As String
        Get
            If mblnShowCboBackOfficeId Then
                Return cboBackOfficeId.MySubUserBackOfficeIdValue

            ElseIf (mblnShowTxtBackOfficeId And Not pnlTextBox.Enabled) Then
                Return MyBackOfficeId

            ElseIf (mblnShowTxtBackOfficeId And pnlTextBox.Enabled) Then
                Return MyBackOfficeId

            Else
                Return ""

            End If
        End Get
    End Property

    Public ReadOnly Property SubUserDetail() As String
        Get
            If mblnShowCboBackOfficeId Then
                Return cboBackOfficeId.MySubUserLoginDetails

            ElseIf (mblnShowTxtBackOfficeId And Not pnlTextBox.Enabled) Then
                Return MyBackOfficeId

            ElseIf (mblnShowTxtBackOfficeId And pnlTextBox.Enabled) Then
                Return MyBackOfficeId

            Else
                Return ""

            End If
        End Get
    End Property

    ''' <summary>
    ''' Text-box mode returns this control's own UserId, not a looked-up sub-user id. It returns 0
    ''' when neither mode has been chosen.
    ''' </summary>
    Public ReadOnly Property SubSelectedUserID() As Long
        Get
            If mblnShowCboBackOfficeId Then
                Return cboBackOfficeId.MySubUserUserIdValue
            ElseIf (mblnShowTxtBackOfficeId And Not pnlTextBox.Enabled) Then
                Return Me.UserId
            ElseIf (mblnShowTxtBackOfficeId And pnlTextBox.Enabled) Then
                Return Me.UserId
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property SubUserParticipantCode() As String
        Get
            If mblnShowCboBackOfficeId Then
                'because cboBackOfficeId.MySubUserParticipantCode is containing Sett type+backOfficeId 07 J
                Return cboBackOfficeId.MySubUserParticipantCode
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return mstrMessage
        End Get
    End Property

    ''' <summary>
    ''' Under IVRS the value always goes to the text box. Otherwise a blank value is ignored for a
    ''' normal user. If the login has sub-user back-office ids, the value becomes combo text and the
    ''' mode is unchanged. Otherwise the control switches to text-box mode holding the value.
    ''' </summary>
    Public WriteOnly Property SetTxtBackOfficeId() As String
        Set(ByVal value As String)
            If IVRS_Configured Then

                MyBackOfficeId = value
                pnlTextBox.Visible = True
                cboBackOfficeId.Visible = False
                mblnShowTxtBackOfficeId = True
                mblnShowCboBackOfficeId = False

            ElseIf Not mblnIsNormalUser OrElse (mblnIsNormalUser AndAlso value.Trim.Length > 0) Then
                If Not (LoginDetails Is Nothing) AndAlso LoginDetails.HasSubUsers AndAlso Not LoginDetails.SubUserBackOfficeIds Is Nothing AndAlso LoginDetails.SubUserBackOfficeIds.Length > 0 Then
                    cboBackOfficeId.Text = value
                Else
                    MyBackOfficeId = value
                    pnlTextBox.Visible = True
                    cboBackOfficeId.Visible = False
                    mblnShowTxtBackOfficeId = True
                    mblnShowCboBackOfficeId = False
                End If
            End If

        End Set
    End Property

    Public Property CheckInstrumentFlag() As Boolean
        Get
            Return mblnCheckInstrumentFlag
        End Get
        Set(ByVal Value As Boolean)
            mblnCheckInstrumentFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting True with the combo visible replaces its items with institutional clients, leaving
    ''' it empty if there are none. With the text box showing, it enables and clears the box.
    ''' Setting False rebuilds the normal display from the stored login state through SetAccount.
    ''' </summary>
    Public Property SearchInstitutionalClientsOnly() As Boolean
        Get
            Return mblnSearchInstitutionalClientsOnly
        End Get

        Set(ByVal Value As Boolean)
            mblnSearchInstitutionalClientsOnly = Value

            If (mblnSearchInstitutionalClientsOnly) Then
                If cboBackOfficeId.Visible Then
                    cboBackOfficeId.Items.Clear()
                    If (Not mobjInstitutionalClientsForSmartSearch Is Nothing) AndAlso (mobjInstitutionalClientsForSmartSearch.Length > 0) Then
                        cboBackOfficeId.Items.AddRange(mobjInstitutionalClientsForSmartSearch)
                    End If
                Else
                    Me.Enabled = True
                    pnlTextBox.Enabled = True
                    txtBackOfficeId.Enabled = True
                    txtBackOfficeId.Text = ""
                End If
            Else
                SetAccount()
            End If
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The combo takes priority over the text box. In WinForms, Visible on a child also reads False
    ''' while its parent is hidden, so this returns False when the whole control is hidden. Message
    ''' is cleared on each call.
    ''' </summary>
    Public Function IsIdAvailable() As Boolean
        mstrMessage = ""

        If cboBackOfficeId.Visible Then
            If cboBackOfficeId.Text.Trim.Length > 0 Then
                Return True
            End If
        Else
            If pnlTextBox.Visible Then
                If MyBackOfficeId.Trim.Length > 0 Then
                    Return True

                Else
                    Return False
                End If

            End If
        End If
        Return False
    End Function

    'Reset backoffice control
    Public WriteOnly Property ResetControlDisplay() As Boolean
        Set(ByVal value As Boolean)
            ' Redoes SetAccount's visibility and enable decisions from the stored fields. It does
            ' not refill the combo, set text, move focus, check IVRS, or first reset
            ' mblnIsNormalUser. Assigning False does nothing.
            If value = True Then


                pnlTextBox.Enabled = False
                cboBackOfficeId.Enabled = False
                ' A normal or NRI user without sub-users gets the text box, but it stays disabled
                ' from the line above.
                If mstrUserType = Constants.UserBean.USER_TYPE_NORMAL Or mstrUserType = Constants.UserBean.USER_TYPE_NRI Then
                    If mblnHasSubUsers Then
                        If (mintNumberOfSubUsers > 0) Then
                            pnlTextBox.Visible = False
                            cboBackOfficeId.Visible = True
                            cboBackOfficeId.Enabled = True
                            mblnShowTxtBackOfficeId = False
                            mblnShowCboBackOfficeId = True


                        Else
                            pnlTextBox.Visible = True
                            pnlTextBox.Enabled = True
                            cboBackOfficeId.Visible = False
                            mblnShowTxtBackOfficeId = True
                            mblnShowCboBackOfficeId = False

                        End If
                    Else
                        pnlTextBox.Visible = True
                        cboBackOfficeId.Visible = False
                        mblnShowTxtBackOfficeId = True
                        mblnShowCboBackOfficeId = False
                    End If
                ElseIf mstrUserType = Constants.UserBean.USER_TYPE_EMPLOYEE Then
                    If mblnHasSubUsers Then
                        If (mintNumberOfSubUsers > 0) Then
                            pnlTextBox.Visible = False
                            cboBackOfficeId.Visible = True
                            cboBackOfficeId.Enabled = True
                            mblnShowTxtBackOfficeId = False
                            mblnShowCboBackOfficeId = True
                            mblnIsNormalUser = False

                        Else
                            pnlTextBox.Visible = True
                            pnlTextBox.Enabled = True
                            mblnIsNormalUser = False

                            cboBackOfficeId.Visible = False
                            mblnShowTxtBackOfficeId = True
                            mblnShowCboBackOfficeId = False

                        End If
                    End If
                ElseIf mstrUserType = Constants.UserBean.USER_TYPE_ADMINISTRATOR Then
                    If (mintNumberOfSubUsers > 0) Then
                        pnlTextBox.Visible = False
                        cboBackOfficeId.Visible = True
                        cboBackOfficeId.Enabled = True
                        mblnShowTxtBackOfficeId = False
                        mblnShowCboBackOfficeId = True
                        mblnIsNormalUser = False
                    Else
                        pnlTextBox.Visible = True
                        pnlTextBox.Enabled = True
                        mblnIsNormalUser = False

                        cboBackOfficeId.Visible = False
                        mblnShowTxtBackOfficeId = True
                        mblnShowCboBackOfficeId = False

                    End If
                End If

            End If


        End Set
    End Property


    ''' <summary>
    ''' Builds the display from the stored login state. Both inputs start disabled, so only the
    ''' branches that enable an input make it editable. With a positive sub-user count the combo is
    ''' shown and filled. With HasSubUsers but a count of zero, an editable text box is shown. A
    ''' normal or NRI user without sub-users gets a read-only text box holding their own back-office
    ''' id. Focus then moves to whichever input ended up usable.
    ''' </summary>
    Private Sub SetAccount()

        pnlTextBox.Enabled = False
        cboBackOfficeId.Enabled = False
        mblnIsNormalUser = True 'For Locker usercontrol

        If Not IVRS_Configured Then
            If mstrUserType = Constants.UserBean.USER_TYPE_NORMAL Or mstrUserType = Constants.UserBean.USER_TYPE_NRI Then
                If mblnHasSubUsers Then
                    If (mintNumberOfSubUsers > 0) Then

                        pnlTextBox.Visible = False
                        cboBackOfficeId.Visible = True
                        cboBackOfficeId.Enabled = True
                        mblnShowTxtBackOfficeId = False
                        mblnShowCboBackOfficeId = True
                        mblnIsNormalUser = False
                        '''Populates sub-user ids in combo after multiuser is enabled.
                        Me.cboBackOfficeId.Items.Clear()
                        If mblnAddBlank Then Me.cboBackOfficeId.Items.Add("")
                        ' Lists of up to 100 entries are added whole. Larger lists get only their
                        ' leading entries, followed by a marker string so the user can see the
                        ' list is cut short.
                        If (mobjSubUserDetailsForSmartSearch.Length <= 100) Then
                            Me.cboBackOfficeId.Items.AddRange(mobjSubUserDetailsForSmartSearch)
                        Else
                            For counter As Integer = 0 To 100
                                Me.cboBackOfficeId.Items.Add(mobjSubUserDetailsForSmartSearch(counter))
                            Next
                            Me.cboBackOfficeId.Items.Add("--List Too Big to Show--")
                        End If

                        ' With a non-blank prefix and ShowAccountPrefix on, the combo starts
                        ' holding the prefix. cboBackOfficeId_GotFocus then puts the caret after
                        ' it.
                        If Not (mstrAccountPrefix.Trim.Length <= 0) AndAlso (mblnShowAccountPrefix) Then
                            cboBackOfficeId.Text = mstrAccountPrefix
                        End If


                    Else
                        pnlTextBox.Visible = True
                        pnlTextBox.Enabled = True
                        mblnIsNormalUser = False
                        cboBackOfficeId.Visible = False
                        mblnShowTxtBackOfficeId = True
                        mblnShowCboBackOfficeId = False

                    End If
                Else
                    ' The panel is visible but left disabled, so a normal user without sub-users
                    ' can see their own id but not edit it.
                    pnlTextBox.Visible = True

                    'Changed 23 Jan 2007 - If the backoffice id is blank text box not to be shown
                    MyBackOfficeId = mstrUserBackOfficeId
                    cboBackOfficeId.Visible = False
                    mblnShowTxtBackOfficeId = True
                    mblnShowCboBackOfficeId = False

                End If
            ElseIf mstrUserType = Constants.UserBean.USER_TYPE_EMPLOYEE Then
                ' An employee whose HasSubUsers is False matches no branch here. Both inputs stay
                ' disabled and keep their previous visibility.
                If mblnHasSubUsers Then
                    If (mintNumberOfSubUsers > 0) Then
                        pnlTextBox.Visible = False
                        cboBackOfficeId.Visible = True
                        cboBackOfficeId.Enabled = True
                        mblnShowTxtBackOfficeId = False
                        mblnShowCboBackOfficeId = True
                        mblnIsNormalUser = False
                        Me.cboBackOfficeId.Items.Clear()
                        If mblnAddBlank Then Me.cboBackOfficeId.Items.Add("")
                        If (mobjSubUserDetailsForSmartSearch.Length <= 100) Then
                            Me.cboBackOfficeId.Items.AddRange(mobjSubUserDetailsForSmartSearch)
                        Else
                            For counter As Integer = 0 To 100
                                Me.cboBackOfficeId.Items.Add(mobjSubUserDetailsForSmartSearch(counter))
                            Next
                            Me.cboBackOfficeId.Items.Add("--List Too Big to Show--")
                        End If

                        If Not (mstrAccountPrefix.Trim.Length <= 0) AndAlso (mblnShowAccountPrefix) Then
                            cboBackOfficeId.Text = mstrAccountPrefix
                        End If

                    Else
                        pnlTextBox.Visible = True
                        pnlTextBox.Enabled = True
                        mblnIsNormalUser = False
                        cboBackOfficeId.Visible = False
                        mblnShowTxtBackOfficeId = True
                        mblnShowCboBackOfficeId = False

                    End If
                End If
            ElseIf mstrUserType = Constants.UserBean.USER_TYPE_ADMINISTRATOR Then
                If (mintNumberOfSubUsers > 0) Then
                    pnlTextBox.Visible = False
                    cboBackOfficeId.Visible = True
                    cboBackOfficeId.Enabled = True
                    mblnShowTxtBackOfficeId = False
                    mblnShowCboBackOfficeId = True
                    mblnIsNormalUser = False
                    Me.cboBackOfficeId.Items.Clear()
                    If mblnAddBlank Then Me.cboBackOfficeId.Items.Add("")
                    If (mobjSubUserDetailsForSmartSearch.Length <= 100) Then
                        Me.cboBackOfficeId.Items.AddRange(mobjSubUserDetailsForSmartSearch)
                    Else
                        For counter As Integer = 0 To 99
                            Me.cboBackOfficeId.Items.Add(mobjSubUserDetailsForSmartSearch(counter))
                        Next
                        Me.cboBackOfficeId.Items.Add("--List Too Big to Show--")
                    End If

                    If Not (mstrAccountPrefix.Trim.Length <= 0) AndAlso (mblnShowAccountPrefix) Then
                        cboBackOfficeId.Text = mstrAccountPrefix
                    End If

                Else
                    pnlTextBox.Visible = True
                    pnlTextBox.Enabled = True
                    mblnIsNormalUser = False
                    cboBackOfficeId.Visible = False
                    mblnShowTxtBackOfficeId = True
                    mblnShowCboBackOfficeId = False
                End If
            End If

        Else
            ' IVRS mode shows the configured login id in a text box that stays disabled.
            pnlTextBox.Visible = True
            MyBackOfficeId = IVRS_LoginId
            cboBackOfficeId.Visible = False
            mblnShowTxtBackOfficeId = True
            mblnShowCboBackOfficeId = False
        End If

        ' Visible on the inner controls only reads True once the control itself is shown. Before
        ' that no focus is set.
        If cboBackOfficeId.Visible Then
            cboBackOfficeId.Focus()

        ElseIf txtBackOfficeId.Visible AndAlso txtBackOfficeId.Enabled Then
            txtBackOfficeId.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Takes the login state from LoginDetails, clears both inputs, and creates a fresh User for
    ''' smart search. The handler is removed before it is added, so SearchedUsers has at most one
    ''' subscription to this control. SetAccount then builds the display, and DoEvents processes
    ''' pending window messages before returning.
    ''' </summary>
    Private Sub SetAccount(ByVal pstrUserType As String, ByVal pblnHasSubUsers As Boolean, ByVal pintNumberOfSubUsers As Integer, ByVal pstrUserBackOfficeId As String, ByVal pstrSubUserIds() As String, ByVal pintUserId As Integer, ByVal pobjSubUserDetailsForSmartSearch As UserDetails(), ByVal pobjInstitutionalClients As UserDetails())

        mstrUserType = pstrUserType
        mblnHasSubUsers = pblnHasSubUsers
        mintNumberOfSubUsers = pintNumberOfSubUsers
        mstrUserBackOfficeId = pstrUserBackOfficeId
        mintUserId = pintUserId
        mobjSubUserDetailsForSmartSearch = pobjSubUserDetailsForSmartSearch
        mobjInstitutionalClientsForSmartSearch = pobjInstitutionalClients
        mstrSubUserIds = pstrSubUserIds

        MyBackOfficeId = ""
        cboBackOfficeId.Items.Clear()

        mobjUser = New User
        RemoveHandler mobjUser.SearchedUsers, AddressOf HandleSelectedUsers
        AddHandler mobjUser.SearchedUsers, AddressOf HandleSelectedUsers

        SetAccount()
        Application.DoEvents()

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Both inputs span the full width, and their heights follow the control, so only one input
    ''' fills the area at a time.
    ''' </summary>
    Private Sub BackOffice_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        pnlTextBox.Width = Me.Width
        cboBackOfficeId.Width = Me.Width
        txtBackOfficeId.Height = Me.Height
        cboBackOfficeId.Height = Me.Height

    End Sub

    ''' <summary>
    ''' BackOfficeIdChanged is also raised from txtBackOfficeId_TextChanged, so hosts can subscribe
    ''' once for either input mode.
    ''' </summary>
    Private Sub cboBackOfficeId_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBackOfficeId.SelectedValueChanged
        RaiseEvent BackOfficeIdChanged()
        RaiseEvent cboBackofficeSelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' If a subscriber causes the text box to lose focus again while these events are being raised,
    ''' the nested call is skipped instead of raising them twice.
    ''' </summary>
    Private Sub txtBackOfficeId_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBackOfficeId.LostFocus

        If Not mblnBackOfficeLostFocus Then

            mblnBackOfficeLostFocus = True

            RaiseEvent txtBackofficeLostFocus()
            RaiseEvent BackOfficeLostFocus()

            mblnBackOfficeLostFocus = False

        End If

    End Sub

    ''' <summary>
    ''' Set True on each search keystroke and cleared when the delayed search starts. While True,
    ''' results that arrive are discarded so stale lists do not replace what the user is typing.
    ''' </summary>
    Private mblnSearchingInProgress As Boolean

    ''' <summary>
    ''' Exists only while a search is pending and is set back to Nothing after it fires. A later
    ''' keystroke then creates a new one.
    ''' </summary>
    Private lobjTimer As System.Windows.Forms.Timer

    'Style is called by the object that want to change the UserSerchDely time
    Public Shared WriteOnly Property UserSearchDelay() As Integer
        Set(ByVal value As Integer)
            mintUserSearchDelay = value
        End Set
    End Property

    ''' <summary>
    ''' KeyValue 32 to 127 or backspace (8) counts as editing. Up (38) and Down (40) fall inside
    ''' that range, so they are split off to open the drop-down instead of searching.
    ''' </summary>
    Private Sub cboBackOfficeId_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboBackOfficeId.KeyUp

        If ((e.KeyValue >= 32 AndAlso e.KeyValue <= 127) OrElse e.KeyValue = 8) Then
            If e.KeyValue = Keys.Down Or e.KeyValue = Keys.Up Then
                With cboBackOfficeId
                    .MaxDropDownItems = 10
                    .DropDownWidth = 300
                    .DroppedDown = True
                End With
            Else
                mblnSearchingInProgress = True
                ' The timer is created only by the first keystroke, and later keystrokes do not
                ' restart it. With the default delay of 1000 the search runs about one second
                ' after typing starts, using the text present at that moment.
                If lobjTimer Is Nothing Then
                    lobjTimer = New System.Windows.Forms.Timer
                    lobjTimer.Interval = BackOffice.mintUserSearchDelay
                    lobjTimer.Start()
                    AddHandler lobjTimer.Tick, AddressOf Me.SearchSubUsers
                End If
            End If
        End If
    End Sub

    Private Delegate Sub del_HandleUsers(ByVal pobjUsers As UserDetails())

    ''' <summary>
    ''' Bound to HandleSelectedUsersOnMainThread by its name string, so renaming that method breaks
    ''' the binding at run time. From another thread, the call is posted to the UI thread with
    ''' BeginInvoke. The caller then polls every 5 ms until the UI thread has run it, so it blocks
    ''' until the combo is updated.
    ''' </summary>
    Private Sub HandleSelectedUsers(ByVal pobjUsers As UserDetails())
        Dim lobjDel_HandleUsers As del_HandleUsers
        Dim lobjDelegate As [Delegate]
        lobjDelegate = [Delegate].CreateDelegate(GetType(del_HandleUsers), Me, "HandleSelectedUsersOnMainThread")
        ' Raised on this control's own thread (no Users.txt): a BeginInvoke waited for here would never run.
        If Not InvokeRequired Then HandleSelectedUsersOnMainThread(pobjUsers) : Exit Sub
        If Not lobjDelegate Is Nothing Then
            lobjDel_HandleUsers = lobjDelegate
            Dim lobjIAR As IAsyncResult = BeginInvoke(lobjDel_HandleUsers, New Object() {pobjUsers})
            Do While Not lobjIAR.IsCompleted
                Thread.Sleep(5)
            Loop
            EndInvoke(lobjIAR)
        End If
    End Sub

    ''' <summary>
    ''' Results are dropped while a newer keystroke is waiting for its own search, and while the
    ''' control is hidden. A non-empty result replaces the items, using the same 100-entry cut as
    ''' SetAccount, and opens the drop-down.
    ''' </summary>
    Private Sub HandleSelectedUsersOnMainThread(ByVal pobjUsers As UserDetails())

        If mblnSearchingInProgress Then Exit Sub

        If Not Me.Visible Then Exit Sub

        If pobjUsers.Length > 0 Then
            cboBackOfficeId.Items.Clear()

            If (pobjUsers.Length <= 100) Then

                cboBackOfficeId.Items.AddRange(pobjUsers)

            Else
                For counter As Integer = 0 To 100
                    cboBackOfficeId.Items.Add(pobjUsers(counter))
                Next
                cboBackOfficeId.Items.Add("--List Too Big to Show--")
            End If

            ' The typed text is saved first because clearing items and changing SelectedIndex can
            ' overwrite the combo text.
            Dim lstrSearchText As String = cboBackOfficeId.Text

            With cboBackOfficeId
                .MaxDropDownItems = 10
                .DropDownWidth = 300
                .DroppedDown = True
                ' A single match is selected, and its text is highlighted so the next keystroke
                ' replaces it. With several matches nothing is selected, and the typed text is
                ' restored with the caret at its end so typing can continue.
                If pobjUsers.Length = 1 Then
                    .SelectedIndex = 0
                    .SelectAll()
                Else
                    .SelectedIndex = -1
                    .Text = lstrSearchText
                    .SelectionStart = lstrSearchText.Length
                End If
            End With

        Else
            ' With no matches the drop-down closes and any selection is cleared, but the typed
            ' text stays.
            cboBackOfficeId.DroppedDown = False
            cboBackOfficeId.SelectedItem = Nothing
        End If
    End Sub

    Private Sub SearchUserWithBackOfficeIdAS(ByVal pstrBackOfficeId As String)
        Dim lobjUserWithBackOfficeId As UserDetails = mobjUser.GetDataWithBackOfficeId(pstrBackOfficeId.ToUpper)
        If cboBackOfficeId.Items.Count > 0 AndAlso cboBackOfficeId.Items.Contains(lobjUserWithBackOfficeId) Then
            'j(J)Check for the right user
            Dim lintIndex As Integer = cboBackOfficeId.Items.IndexOf(lobjUserWithBackOfficeId)
        Else
            cboBackOfficeId.Items.Add(lobjUserWithBackOfficeId)
            cboBackOfficeId.SelectedItem = lobjUserWithBackOfficeId
        End If
    End Sub

    ''' <summary>
    ''' Runs once on the first timer tick. The searching flag is cleared before the fetch so its
    ''' results are accepted. Without any sub-user ids no search is made and the flag stays set. The
    ''' timer is always stopped and released.
    ''' </summary>
    Private Sub SearchSubUsers(ByVal sender As Object, ByVal e As EventArgs)
        If Not mstrSubUserIds Is Nothing AndAlso mstrSubUserIds.Length > 0 Then
            mblnSearchingInProgress = False
            Dim lstrFilterText As String = cboBackOfficeId.Text
            mobjUser.FetchUsersForSmartSearch(lstrFilterText, mblnSearchInstitutionalClientsOnly, mblnCheckInstrumentFlag)
        End If
        lobjTimer.Stop()
        lobjTimer = Nothing
    End Sub

    ''' <summary>
    ''' Enabling the control enables both inputs, even where SetAccount left the text panel
    ''' disabled. Disabling greys out the text box.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        pnlTextBox.Enabled = MyBase.Enabled
        cboBackOfficeId.Enabled = MyBase.Enabled
        If Not MyBase.Enabled Then
            txtBackOfficeId.BackColor = Color.Gray
        Else
            txtBackOfficeId.BackColor = Color.White
        End If

    End Sub

    Private Sub txtBackOfficeId_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBackOfficeId.TextChanged
        RaiseEvent BackOfficeIdChanged()
    End Sub

    ''' <summary>
    ''' A mouse click on the combo always opens the drop-down at the same size used for search
    ''' results.
    ''' </summary>
    Private Sub cboBackOfficeId_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboBackOfficeId.MouseUp

        With cboBackOfficeId
            .MaxDropDownItems = 10
            .DropDownWidth = 300
            .DroppedDown = True
        End With

    End Sub

    ''' <summary>
    ''' Moves the caret to just past the prefix so typing continues after it. With a prefix of
    ''' length 3, the caret goes to position 3. Order entry panels use the shared order entry prefix
    ''' and switch. Other controls use AccountPrefix and this instance's ShowAccountPrefix.
    ''' </summary>
    Private Sub cboBackOfficeId_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBackOfficeId.GotFocus

        'For account prefix
        With cboBackOfficeId
            If .Visible Then
                If IS_INOrderEntryPanel Then
                    'Y Should be shown only if atleast one is present
                    'And in Order Entry text cursor after account prefix
                    If ShowOrderEntryAccountPrfix AndAlso mstrOrderEntryAccountPrefix.Trim.Length > 0 Then
                        .SelectionStart = mstrOrderEntryAccountPrefix.Length
                    End If

                ElseIf mstrAccountPrefix.Trim.Length > 0 AndAlso mblnShowAccountPrefix Then
                    .SelectionStart = mstrAccountPrefix.Length

                End If
            End If
        End With

    End Sub

    Private Sub cboBackOfficeId_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBackOfficeId.LostFocus
        RaiseEvent BackOfficeLostFocus()
    End Sub

    ''' <summary>
    ''' The assigned value is ignored. Any assignment focuses the combo if it is visible, and the
    ''' text box otherwise.
    ''' </summary>
    Public WriteOnly Property SetFocus() As Boolean
        Set(ByVal value As Boolean)
            If cboBackOfficeId.Visible = True Then
                cboBackOfficeId.Focus()
            Else
                txtBackOfficeId.Focus()
            End If
        End Set
    End Property

    ' Due to addition of 'Account Prefix'.
    Private Sub cboBackOfficeId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboBackOfficeId.KeyDown

        ' The keypad minus key is marked handled. The keypad plus key clears the whole combo text,
        ' including any account prefix already placed there.
        If e.KeyCode = Keys.Subtract Then
            e.Handled = True
        ElseIf e.KeyCode = Keys.Add Then
            cboBackOfficeId.Text = ""
        End If

    End Sub

#End Region

End Class
