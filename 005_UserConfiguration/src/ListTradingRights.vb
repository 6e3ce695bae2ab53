' Lists trading-right records fetched from the server for the account, profile and filters chosen
' in the search panel, and lets the user add, edit or delete them. Every fetch goes through
' btnFind_Click, which fills the value array slot by slot, indexed by TRADING_RIGHTS, against
' parameter names set once in the Load handler. Add and Edit open either an external CalledForm,
' reused through its TradingRights object, or the embedded ctlTradingRights editor when no
' CalledForm is set. CalledForm_Closing hides that form instead of closing it until
' MainFormIsActuallyClosed is called, so later Add and Edit clicks can find and reactivate the
' same window.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GUI.Constants
Imports System.ComponentModel
Imports CommonDialog
Imports Utilities

Public Class ListTradingRights
    Inherits GUI.cmpUserControl

	''' <summary>
	''' Record level codes start at 1 (Individual 1, Group 2, System 3); the level combo sends the
	''' chosen member's value as the user-level filter.
	''' </summary>
	Enum LEVEL
		RIGHTS_FOR_INDIVIDUAL = 1
		RIGHTS_FOR_GROUP
		RIGHTS_FOR_SYSTEM
	End Enum
	
	''' <summary>
	''' Permission codes start at 1 (Completely Blocked 1, Partially Blocked 2, Complete Grant 3);
	''' the permission combo sends the chosen member's value as the permission filter.
	''' </summary>
	Enum PERMISSION
		COMPLETELY_BLOCKED = 1
		PARTILLY_BLOCKED
		COMPLETE_GRANT
	End Enum
	
	''' <summary>
	''' Slot indices for the fetch parameter arrays, counted from 0, so Exchange is 0 and
	''' TRUserLevel is 12; SIZE is 13 and serves only as the arrays' upper bound.
	''' </summary>
	Enum TRADING_RIGHTS
		Exchange
		Segment
		Market
		BackOfficeId
		Symbol
		InstrumentName
		Series
		OptionType
		ProfileName
		ProfileId
		TRID
		TRPermissions
		TRUserLevel
		SIZE
	End Enum
	''' <summary>
	''' Declared with upper bound SIZE, so each array has 14 elements: one per member before SIZE
	''' plus the SIZE slot. Names are set in Load and values are rebuilt on every search.
	''' </summary>
	Private mstrFetchParameterNames(TRADING_RIGHTS.SIZE) As String
	Private mstrFetchParameterValues(TRADING_RIGHTS.SIZE) As String
	''' <summary>
	''' Server gateway fetched in Load outside design mode; the search and delete calls both use it.
	''' </summary>
	Dim mobjGetDataFromServer As DataForStocks.GetDataForStocks
	Dim mobjGetControlParent As Form
	Dim mobjTradingRights As UserConfiguration.TradingRights
	''' <summary>
	''' Optional external editor form. When it is Nothing, Add and Edit use the embedded
	''' ctlTradingRights instead.
	''' </summary>
	Dim mobjCalledForm As Form
	Dim mblnMDIChild As Boolean
	Dim mblnDoRefresh As Boolean
	Dim mstrProfileId As String
	Dim mstrProfileName As String
	Dim mblnShowTradingRights As Boolean
	Dim mstrUSLoginId As String
	Dim mstrUSBackofficeId As String
	Dim mobjBusinessLogic As BusinessLogic

	Dim mblnProfileVisible As Boolean

    Dim mblnUseAcceptButton As Boolean = True
    Dim mblnUseCancelButton As Boolean = True

    Dim mblnDockableSearchPnlReq As Boolean = True

	''' <summary>
	''' Set only by MainFormIsActuallyClosed; until then CalledForm_Closing cancels the close and
	''' hides the form.
	''' </summary>
	Dim mblnMainFormIsActuallyClosed As Boolean

    ''' <summary>
    ''' Also passes the form on to the embedded editor. Add, Edit and Close reach the MDI parent and
    ''' call Close through this form, so it must be set before those buttons are used.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal Value As Form)
            mobjGetControlParent = Value
            ctlTradingRights.GetParentForm = mobjGetControlParent
        End Set
    End Property

    Public Property IsMdiChild() As Boolean
        Get
            IsMdiChild = mblnMDIChild
        End Get
        Set(ByVal Value As Boolean)
            mblnMDIChild = Value
            ctlTradingRights.IsMdiChild = mblnMDIChild
        End Set
    End Property

    ''' <summary>
    ''' Hooks Closing on every non-Nothing assignment, so assigning the same form twice adds a
    ''' second handler.
    ''' </summary>
    Public Property CalledForm() As Form
        Get
            CalledForm = mobjCalledForm
        End Get
        Set(ByVal Value As Form)
            mobjCalledForm = Value
            If mobjCalledForm IsNot Nothing Then
                AddHandler mobjCalledForm.Closing, AddressOf CalledForm_Closing
            End If
        End Set
    End Property

    Public Property TradingRights() As UserConfiguration.TradingRights
        Get
            TradingRights = mobjTradingRights
        End Get
        Set(ByVal Value As UserConfiguration.TradingRights)
            mobjTradingRights = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting True runs a full search immediately. Setting False only stores the flag.
    ''' </summary>
    Public WriteOnly Property DoRefresh() As Boolean
        Set(ByVal Value As Boolean)
            mblnDoRefresh = Value
            If mblnDoRefresh Then
                btnFind_Click(Me, New System.EventArgs())
            End If
        End Set
    End Property

    ''' <summary>
    ''' Calls GetData even when the value is Nothing, so assigning Nothing clears the list if no
    ''' profile id is set.
    ''' </summary>
    Public Property BackOfficeId() As String
        Get
            BackOfficeId = mstrUSBackofficeId
        End Get
        Set(ByVal Value As String)
            mstrUSBackofficeId = Value
            If mstrUSBackofficeId IsNot Nothing Then
                Me.ctlSearchControl.SelectedAccount = mstrUSBackofficeId
            End If
            GetData()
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
    ''' GetData runs the search with the new profile id before the embedded editor receives it.
    ''' Nothing skips both the search and the hand-off.
    ''' </summary>
    Public Property ProfileId() As String
        Get
            ProfileId = mstrProfileId
        End Get
        Set(ByVal Value As String)
            mstrProfileId = Value
            If mstrProfileId IsNot Nothing Then
                GetData()
                ctlTradingRights.ListTradingRights = Me
                ctlTradingRights.ProfileId = mstrProfileId
            End If
        End Set
    End Property

    Public Property ProfileName() As String
        Get
            ProfileName = mstrProfileName
        End Get
        Set(ByVal Value As String)
            mstrProfileName = Value
            If mstrProfileName IsNot Nothing Then
                ctlTradingRights.ProfileName = mstrProfileName
            End If
        End Set
    End Property

    ''' <summary>
    ''' Switches between list-only mode and a mode with the editor panel shown under the list.
    ''' </summary>
    Public Property ShowTradingRights() As Boolean
        Get
            ShowTradingRights = mblnShowTradingRights
        End Get
        Set(ByVal Value As Boolean)
            mblnShowTradingRights = Value
            ' List-only mode: the search panel becomes usable again and the editor panel is
            ' undocked with no border.
            If Not mblnShowTradingRights Then
                pnlFind.Enabled = True
                pnlTradingRights.BorderStyle = BorderStyle.None
                pnlTradingRights.Dock = DockStyle.None
            Else
                ' Editor mode: the search panel is locked and the editor panel is docked at the
                ' bottom, 380 pixels high, with the editor filling it.
                pnlFind.Enabled = False
                pnlTradingRights.Height = 380
                ctlTradingRights.Dock = DockStyle.Fill
                pnlTradingRights.BorderStyle = BorderStyle.Fixed3D
                pnlTradingRights.Dock = DockStyle.Bottom
            End If
        End Set
    End Property

    Public Property ProfileVisible() As Boolean
        Get
            ProfileVisible = mblnProfileVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnProfileVisible = Value
            ctlTradingRights.ProfileVisible = Value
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

    Public Property MakeSearchPnlDockable() As Boolean
        Get
            MakeSearchPnlDockable = mblnDockableSearchPnlReq
        End Get
        Set(ByVal Value As Boolean)
            mblnDockableSearchPnlReq = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears the list when neither an account nor a profile is set. Otherwise locks the search
    ''' control, the Find button and the Close button, then runs the search.
    ''' </summary>
    Public Sub GetData()

        If (mstrUSBackofficeId Is Nothing) And (mstrProfileId Is Nothing) Then
            Me.ctlSearchControl.SelectedAccount = ""
            ctlInheritedList.Items.Clear()
        Else
            ' Only the list stays active, so the results stay tied to the account or profile that
            ' was passed in.
            pnlFind.Enabled = True
            ctlSearchControl.Enabled = False
            ctlInheritedList.Enabled = True
            btnFind.Enabled = False
            cmdClose.Enabled = False
            btnFind_Click(Me, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the parameter values from the search panel and the two combos, posts them to the
    ''' list servlet and loads the reply into the list. Each call clears the list first.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click

        'Declaring the variables
        Dim strMessage As String
        Dim objRecord As RecordSplitter.RecordHelper

		Dim objTRItem As TRItem
        Me.Cursor = Cursors.WaitCursor

        ' Resets every value slot, so a filter left unset below is sent empty instead of keeping
        ' the previous search's value.
        EmptyValuesArray()
        ctlInheritedList.Items().Clear()
        Try

            ' An exchange, segment or market id of "0" leaves its slot empty, as does empty text
            ' for symbol, instrument, series and option type.
            If ctlSearchControl.SelectedExchangeId <> "0" Then
                mstrFetchParameterValues(TRADING_RIGHTS.Exchange) = ctlSearchControl.SelectedExchangeId
            End If
            If ctlSearchControl.SelectedSegmentId <> "0" Then
                mstrFetchParameterValues(TRADING_RIGHTS.Segment) = ctlSearchControl.SelectedSegmentId
            End If
            If ctlSearchControl.SelectedMarketId <> "0" Then
                mstrFetchParameterValues(TRADING_RIGHTS.Market) = ctlSearchControl.SelectedMarketId
            End If

            ' Account, profile name, profile id and record id are copied as they are, with no
            ' check, even when they are Nothing.
            mstrFetchParameterValues(TRADING_RIGHTS.BackOfficeId) = ctlSearchControl.SelectedAccount

            If ctlSearchControl.SelectedSymbol <> "" Then
                mstrFetchParameterValues(TRADING_RIGHTS.Symbol) = ctlSearchControl.SelectedSymbol
            End If


            If ctlSearchControl.SelectedInstrumentName <> "" Then
                mstrFetchParameterValues(TRADING_RIGHTS.InstrumentName) = ctlSearchControl.SelectedInstrumentName
            End If

            If ctlSearchControl.SelectedSeries <> "" Then
                mstrFetchParameterValues(TRADING_RIGHTS.Series) = ctlSearchControl.SelectedSeries
            End If

            If ctlSearchControl.SelectedOptionType <> "" Then
                mstrFetchParameterValues(TRADING_RIGHTS.OptionType) = ctlSearchControl.SelectedOptionType
            End If

            mstrFetchParameterValues(TRADING_RIGHTS.ProfileName) = mstrProfileName
            mstrFetchParameterValues(TRADING_RIGHTS.ProfileId) = mstrProfileId
            mstrFetchParameterValues(TRADING_RIGHTS.TRID) = ctlSearchControl.SelectedId

			' SelectedItem is Nothing when no combo entry is chosen, and the slot then stays
			' empty. A chosen entry, including the blank first one, sends its ID.
			objTRItem = CType(cboTRPermission.SelectedItem, TRItem)
			If Not objTRItem Is Nothing Then
				mstrFetchParameterValues(TRADING_RIGHTS.TRPermissions) = objTRItem.ID
			End If
			
			objTRItem = Nothing
			
			objTRItem = CType(cboTRLevel.SelectedItem, TRItem)
			If Not objTRItem Is Nothing Then
				mstrFetchParameterValues(TRADING_RIGHTS.TRUserLevel) = objTRItem.ID
			End If

            ' Sends all 14 name/value pairs, empty ones included.
            strMessage = mobjGetDataFromServer.GetDataFromServer(Constants.TradingRights.SERVLET_NAME_LIST_TRADING_RIGHT, mstrFetchParameterNames, mstrFetchParameterValues, False, Nothing)
            objRecord = New RecordSplitter.RecordHelper(strMessage)

            ' The reply is loaded into the list only when field (0,0) is not "1" and field (0,1)
            ' is not "NULL". Otherwise field (0,1) is shown as an error.
            If objRecord.getField(0, 0) <> "1" And objRecord.getField(0, 1) <> "NULL" Then
                ctlInheritedList.SetMessage(strMessage)
            Else
                ' The cursor is reset in both branches and in the Catch, so an error never leaves
                ' the wait cursor showing.
                MyMessage.Show(objRecord.getField(0, 1), , MY_TITLE, CustomDialogIcons.cdi_Error)
            End If
            Me.Cursor = Cursors.Default
        Catch myerror As Exception
            Me.Cursor = Cursors.Default
            MyMessage.Show(myerror.Message, , MY_TITLE, CustomDialogIcons.cdi_Error)
        End Try

    End Sub

    ''' <summary>
    ''' Loops over the full length, so the SIZE slot is reset as well.
    ''' </summary>
    Private Sub EmptyValuesArray()
        Dim nCount As Integer
        For nCount = 0 To mstrFetchParameterValues.Length - 1
            mstrFetchParameterValues(nCount) = ""
        Next nCount
    End Sub

    ''' <summary>
    ''' Opens the first selected row for editing, using the row's first-column text as the record
    ''' id. CInt throws if that text is not numeric, and the Catch-less handler then lets the
    ''' exception escape.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count > 0 Then
                ' With an external editor, first look among the parent's MDI children for an open
                ' instance. If one is found, reactivate it, load the record into it and stop
                ' there.
                If Not mobjCalledForm Is Nothing Then
                    If Not mobjCalledForm.MdiParent Is Nothing Then
                        Dim frm As Form
                        For Each frm In mobjGetControlParent.MdiParent.MdiChildren
                            ' Forms are matched by the hash of their window handle, so only the
                            ' same window instance matches.
                            If mobjCalledForm.Handle.GetHashCode = frm.Handle.GetHashCode Then
                                frm.Activate()
                                If Not mobjTradingRights Is Nothing Then
                                    mobjTradingRights.CallingForm = mobjGetControlParent
                                    mobjTradingRights.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                                    mobjTradingRights.CheckMode()
                                End If
                                Exit Sub
                            End If
                        Next frm
                    End If
                    ' Reached when the form has no MDI parent or was not found among the children.
                    ' It is attached to this control's MDI parent only when IsMdiChild is set, and
                    ' then shown.
                    If mblnMDIChild Then
                        mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
                    End If
                    mobjCalledForm.Show()
                    If Not mobjTradingRights Is Nothing Then
                        mobjTradingRights.CallingForm = mobjGetControlParent
                        mobjTradingRights.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                        mobjTradingRights.CheckMode()
                    End If
                Else
                    ' With no external form, the embedded editor is revealed and loaded with the
                    ' selected id.
                    ShowTradingRights = True
                    ctlTradingRights.ListTradingRights = Me
                    ctlTradingRights.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                    ctlTradingRights.CheckMode()
                End If
            Else
                MyMessage.Show("There is no Trading Right Selected", , MY_TITLE, CustomDialogIcons.cdi_Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form given through GetParentForm. Does nothing if none was set.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        If mobjGetControlParent IsNot Nothing Then
            mobjGetControlParent.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same open-or-reactivate path as Edit, but passes id 0. It first stores the search panel's
    ''' account and login in the fields behind BackOfficeId and LoginId, without the search that the
    ''' BackOfficeId setter would run.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        mstrUSBackofficeId = ctlSearchControl.SelectedAccount
        mstrUSLoginId = ctlSearchControl.SelectedLoginId
        If mobjCalledForm IsNot Nothing Then
            If mobjCalledForm.MdiParent IsNot Nothing Then
                Dim frm As Form
                For Each frm In mobjGetControlParent.MdiParent.MdiChildren
                    If mobjCalledForm.Handle.GetHashCode = frm.Handle.GetHashCode Then
                        frm.Activate()
                        If Not mobjTradingRights Is Nothing Then
                            mobjTradingRights.CallingForm = mobjGetControlParent
                            mobjTradingRights.Id = 0
                            mobjTradingRights.CheckMode()
                        End If
                        Exit Sub
                    End If
                Next frm
            End If
            If mblnMDIChild Then
                mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
            End If
            mobjCalledForm.Show()
            If Not mobjTradingRights Is Nothing Then
                mobjTradingRights.CallingForm = mobjGetControlParent
                mobjTradingRights.Id = 0
                mobjTradingRights.CheckMode()
            End If
        Else
            ShowTradingRights = True
            ctlTradingRights.ListTradingRights = Me
            ctlTradingRights.Id = 0
            ctlTradingRights.CheckMode()
        End If
    End Sub

    ''' <summary>
    ''' Prepares the search panel, fills the fetch parameter names and fills both filter combos.
    ''' Searches rely on the server object and names set here, so setters that trigger a search
    ''' expect Load to have run.
    ''' </summary>
    Private Sub ListTradingRights_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Skipped in the designer, where no server or login singleton should be created.
        If Not (modGeneralUtility.IsInDesignerMode) Then

            mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance
            ctlSearchControl.LoginDetails = Utilities.UtilitiesHelper.UtilityLoginDetails.GETInstance
        End If

        ' Uses whatever ProfileVisible held when Load runs. Later changes to ProfileVisible reach
        ' only the embedded editor.
        ctlSearchControl.ShowProfile = mblnProfileVisible

        ctlSearchControl.DisableBuyIntra = False
        ctlSearchControl.ShowIntraDay = False
        ctlSearchControl.ShowBuySell = False
        ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_LIST_TRADINGRIGHTS

        ' Each name lands at the same enum index as its value in btnFind_Click, which keeps the
        ' name/value pairs aligned.
        mstrFetchParameterNames(TRADING_RIGHTS.Exchange) = Constants.SearchConstants.PARAMEXCHANGE
        mstrFetchParameterNames(TRADING_RIGHTS.Segment) = Constants.SearchConstants.PARAMSEGMENT
        mstrFetchParameterNames(TRADING_RIGHTS.Market) = Constants.SearchConstants.PARAMMARKET
        mstrFetchParameterNames(TRADING_RIGHTS.BackOfficeId) = Constants.UserBean.f_BackOfficeId
        mstrFetchParameterNames(TRADING_RIGHTS.Symbol) = Constants.TradingRights.f_Symbol
        mstrFetchParameterNames(TRADING_RIGHTS.InstrumentName) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrFetchParameterNames(TRADING_RIGHTS.Series) = Constants.SearchConstants.PARAMSERIES
        mstrFetchParameterNames(TRADING_RIGHTS.OptionType) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrFetchParameterNames(TRADING_RIGHTS.ProfileName) = Constants.SearchConstants.PARAMPROFILENAME
        mstrFetchParameterNames(TRADING_RIGHTS.ProfileId) = Constants.TradingRights.f_PfId
        mstrFetchParameterNames(TRADING_RIGHTS.TRID) = Constants.TradingRights.f_Id
        mstrFetchParameterNames(TRADING_RIGHTS.TRPermissions) = Constants.AccesscontrolConstants.PARAMTRADINGRIGHTPERMISSIONS
        mstrFetchParameterNames(TRADING_RIGHTS.TRUserLevel) = Constants.TradingRights.f_UserLevel

        ctlTradingRights.ListTradingRights = Me

        cboTRLevel.DisplayMember = "Text"
        cboTRPermission.DisplayMember = "Text"
		Dim  objTRItem As TRItem
		
		' A blank first entry comes before Group, Individual and System. This display order
		' differs from the enum order.
		cboTRLevel.Items.Clear()
		objTRItem = New TRItem("", " ")
		cboTRLevel.Items.Add(objTRItem)
		objTRItem = New TRItem(LEVEL.RIGHTS_FOR_GROUP, "Group")
		cboTRLevel.Items.Add(objTRItem)
		objTRItem = New TRItem(LEVEL.RIGHTS_FOR_INDIVIDUAL, "Individual")
		cboTRLevel.Items.Add(objTRItem)
		objTRItem = New TRItem(LEVEL.RIGHTS_FOR_SYSTEM, "System")
		cboTRLevel.Items.Add(objTRItem)
		
		' A blank first entry comes before Complete Grant, Completely Blocked and Partially
		' Blocked, each carrying its PERMISSION value.
		cboTRPermission.Items.Clear()
		objTRItem = New TRItem("", " ")
		cboTRPermission.Items.Add(objTRItem)
		objTRItem = New TRItem(PERMISSION.COMPLETE_GRANT, "Complete Grant")
		cboTRPermission.Items.Add(objTRItem)
		objTRItem = New TRItem(PERMISSION.COMPLETELY_BLOCKED, "Completly Blocked")
		cboTRPermission.Items.Add(objTRItem)
		objTRItem = New TRItem(PERMISSION.PARTILLY_BLOCKED, "Partially Blocked")
		cboTRPermission.Items.Add(objTRItem)


    End Sub

    ''' <summary>
    ''' Any column resize re-runs the search and reloads the list.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        btnFind_Click(Me, New System.EventArgs())
    End Sub

	''' <summary>
	''' Sets the flag first, so a close request on the called form is no longer cancelled, then
	''' closes the embedded editor.
	''' </summary>
	Public Sub MainFormIsActuallyClosed()
		mblnMainFormIsActuallyClosed = True
		ctlTradingRights.Close()
	End Sub
	
	''' <summary>
	''' Until MainFormIsActuallyClosed runs, closing the external editor only hides it and shows
	''' this control's parent form again. The same instance then stays among the MDI children for
	''' Add and Edit to reuse.
	''' </summary>
	Private Sub CalledForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs)
        ' sender is Object; Hide is resolved at run time, which Option Strict Off allows.
        If mblnMainFormIsActuallyClosed = False Then
			sender.Hide()
			e.Cancel = True 'WhenEver Main form call this method Form is Just hiding, no Exit from applicaiton
			'We still need to Check this form closing is due to ExitAppication or Just a close attempt of this form.
            If IsNothing(mobjGetControlParent) = False Then
                mobjGetControlParent.Show()
            End If
        Else
            ' After the real shutdown flag is set, the close goes ahead.
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' When this control is in pnlSubScreen, set buttons so that pressing Enter will activate
    ''' the Refresh button and Escape will close parent form
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        ' Assigns Enter and Escape only when the form has no button for them yet. A button already
        ' present is cleared only when it is this control's own button and the matching Use flag
        ' is False. Both comparisons are by window handle.
        If ParentForm IsNot Nothing Then
            If ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton Then
                    ParentForm.AcceptButton = btnFind
                End If
            ElseIf CType(ParentForm.AcceptButton, System.Windows.Forms.Button).Handle.ToInt32 = btnFind.Handle.ToInt32 Then
                If Not mblnUseAcceptButton Then
                    ParentForm.AcceptButton = Nothing
                End If
            End If

            If ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton Then
                    ParentForm.CancelButton = cmdClose
                End If
            ElseIf CType(ParentForm.CancelButton, System.Windows.Forms.Button).Handle.ToInt32 = cmdClose.Handle.ToInt32 Then
                If Not mblnUseCancelButton Then
                    ParentForm.CancelButton = Nothing
                End If
            End If
        End If
        MyBase.OnParentChanged(e)
    End Sub

    ''' <summary>
    ''' Deletes the first selected record after a Yes answer, then re-runs the search so the list
    ''' shows the server state.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDelete.Click

        'Declaring the variables
        Dim objRecordHelper As RecordSplitter.RecordHelper = Nothing
        ' Four slots are declared but only index 0 is filled, so the other three are sent as
        ' Nothing.
        Dim arrParameterNames(3) As String
        Dim arrParameterValues(3) As String

        ' Return if the list is empty
        If ctlInheritedList.Items().Count <= 0 Then
            Exit Sub
        End If

        ' See if some entity has been selected in the list

        If ctlInheritedList.SelectedItems.Count = 0 Then
            MyMessage.Show("There is no Trading Right Selected", , MY_TITLE, CustomDialogIcons.cdi_Warning)
            Exit Sub
        End If

        Try

            'Asking the user whether they want to  delete the selected trading rights
            If MyMessage.Show("Are you sure you want to Delete the selected Trading Right Record ?", , MY_TITLE, CustomDialogButtons.cdb_YesNo, CustomDialogIcons.cdi_Question) = CustomDialogResults.cdr_Yes Then

                arrParameterNames(0) = Constants.TradingRights.f_Id

                arrParameterValues(0) = ctlInheritedList.SelectedItems(0).Text()

                Dim strMessage As String = mobjGetDataFromServer.GetDataFromServer(Constants.TradingRights.SERVLET_NAME_DELETE_TRADING_RIGHT, arrParameterNames, arrParameterValues, False, Nothing)
                objRecordHelper = New RecordSplitter.RecordHelper(strMessage)

                ' Field (0,0) is converted to Integer implicitly. A non-numeric reply throws here
                ' and goes to the Catch.
                Dim intflag As Integer = objRecordHelper.getField(0, 0)

                If intflag = Constants.General.SUCCESS_FLAG Then
                    btnFind_Click(Me, New System.EventArgs())
                Else
                    MyMessage.Show(objRecordHelper.getField(0, 1), , MY_TITLE, CustomDialogIcons.cdi_Error)
                End If
            End If
        Catch myerror As Exception
            ' If the reply was already parsed, its field (0,1) message is shown instead of the
            ' exception text.
            If objRecordHelper IsNot Nothing Then
                MyMessage.Show(objRecordHelper.getField(0, 1), , MY_TITLE, CustomDialogIcons.cdi_Error)
            Else
                MyMessage.Show(myerror.Message, , MY_TITLE, CustomDialogIcons.cdi_Error)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' A double-click on a row does the same as the Edit button.
    ''' </summary>
    Private Sub ctlInheritedList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlInheritedList.DoubleClick
        btnEdit_Click(sender, e)
    End Sub

End Class
