' Lists contract margin records fetched from a server and lets the user search, add, edit and
' delete them, either in a separate editor form or in the embedded ctlContractMargin panel. Load
' fills an array of parameter names indexed by CONTRACT_MARGIN and then sets mblnLoadCompleted.
' Each search (Find, DoRefresh, GetData, a column resize or RefreshMe) goes through FillListView,
' which copies the search-control filters into a parallel values array. GetDataByCallingServlet
' then sends both arrays to the list servlet through the shared GetDataForStocks instance, with
' RefreshForm as the response callback. RefreshForm runs the list update on the control's thread
' through BeginInvoke and waits for it to finish.
Option Explicit On
Imports System.Threading
Imports CommonDialog
Imports System.ComponentModel
Imports HTTPRequestHelper.HTTPHelper

Public Class ListContractMargin
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' Shared server-access instance, assigned only in Load. A search started before Load runs has
    ''' no instance, so it throws inside the Try of GetDataByCallingServlet, which traces the error
    ''' and returns False.
    ''' </summary>
    Dim mobjGetDataFromServer As DataForStocks.GetDataForStocks
    ''' <summary>
    ''' Form that hosts this control. Add and Edit pass it to the editor as CallingForm, Close
    ''' closes it, and its MdiParent supplies the MDI children that are searched for an already open
    ''' editor.
    ''' </summary>
    Dim mobjGetControlParent As Form

    Private mobjContractMargin As ContractMargin
    ''' <summary>
    ''' Separate editor form. When it is set, Add and Edit show this form instead of the embedded
    ''' panel. Its Closing event is hooked so that closing it normally hides it.
    ''' </summary>
    Private mobjCalledForm As Form
    Private mblnMDIChild As Boolean
    Private mblnDoRefresh As Boolean
    Private mstrProfileId As String
    Private mstrProfileName As String
    Private mblnShowContractMargin As Boolean
    Private mstrUSBackofficeId As String
    Private mstrUSLoginId As String
    ''' <summary>
    ''' Parameter names and values are parallel arrays indexed by CONTRACT_MARGIN, so slot k of the
    ''' names pairs with slot k of the values in each request. The names are filled once in Load,
    ''' and the values are rebuilt on every search.
    ''' </summary>
    Private mstrListContractMarginParameters(15) As String
    Private mstrListContractMarginValues(15) As String
    Private mblnProfileVisible As Boolean
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True
    Dim mblShowDockableSearchPnl As Boolean = True
    ''' <summary>
    ''' Raised at the end of Load. RefreshForm ignores any response that arrives while this is
    ''' False.
    ''' </summary>
    Private mblnLoadCompleted As Boolean

    ''' <summary>
    ''' Decides whether the editor form's Closing event is cancelled (the form is hidden) or
    ''' allowed.
    ''' </summary>
    Private mblnMainFormIsActuallyClosed As Boolean

    ''' <summary>
    ''' Each member's position is the array index used in both parameter arrays. SIZE equals 13, the
    ''' number of members before it.
    ''' </summary>
    Enum CONTRACT_MARGIN

        Exchange
        Segment
        Market
        Symbol
        Series
        BuySell
        InstrumentName
        OptionType
        UserId
        BackOfficeId
        ProfileName
        ProfileId
        ContractMarginId
        SIZE
    End Enum

    ''' <summary>
    ''' Shared signature of ClearList and the list's SetMessage, so that RefreshForm can bind either
    ''' one by name and invoke it on the UI thread.
    ''' </summary>
    Public Delegate Sub SetDelegatedMessage(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)

#Region "Property"

    ''' <summary>
    ''' Write-only. The form is also handed to the embedded editor so that both refer to the same
    ''' host.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal value As Form)
            mobjGetControlParent = value
            ctlContractMargin.GetParentForm = mobjGetControlParent
        End Set
    End Property

    Public Property ContractMargin() As ContractMargin
        Get
            Return mobjContractMargin
        End Get
        Set(ByVal Value As ContractMargin)
            mobjContractMargin = Value
        End Set
    End Property

    Public Property IsMdiChild() As Boolean
        Get
            Return mblnMDIChild
        End Get
        Set(ByVal pblnIsMdiChild As Boolean)
            mblnMDIChild = pblnIsMdiChild
            ctlContractMargin.IsMdiChild = mblnMDIChild
        End Set
    End Property

    Public Property CalledForm() As Form
        Get
            Return mobjCalledForm
        End Get
        Set(ByVal Value As Form)
            mobjCalledForm = Value
            If mobjCalledForm IsNot Nothing Then
                AddHandler mobjCalledForm.Closing, AddressOf CalledForm_Closing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting True runs a search at once. Setting False only stores the flag.
    ''' </summary>
    Public WriteOnly Property DoRefresh() As Boolean
        Set(ByVal Value As Boolean)
            mblnDoRefresh = Value
            If mblnDoRefresh Then
                btnFind_Click(Me, New System.EventArgs)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter shows a non-Nothing account in the search control and then calls GetData even for
    ''' Nothing. GetData empties the list only when both this id and ProfileId are Nothing.
    ''' </summary>
    Property BackofficeId() As String
        Get
            Return mstrUSBackofficeId
        End Get
        Set(ByVal pstrBackofficeId As String)
            mstrUSBackofficeId = pstrBackofficeId
            If mstrUSBackofficeId IsNot Nothing Then
                ctlSearchControl.SelectedAccount = mstrUSBackofficeId
            End If
            GetData()

        End Set
    End Property

    Public Property LoginId() As String
        Get
            Return mstrUSLoginId
        End Get
        Set(ByVal pstrLoginId As String)
            mstrUSLoginId = pstrLoginId
        End Set
    End Property

    ''' <summary>
    ''' Unlike BackofficeId, assigning Nothing here starts no fetch and leaves the editor's profile
    ''' id unchanged.
    ''' </summary>
    Public Property ProfileId() As String
        Get
            Return mstrProfileId
        End Get
        Set(ByVal pstrProfileId As String)
            mstrProfileId = pstrProfileId
            If mstrProfileId IsNot Nothing Then
                ctlContractMargin.ProfileId = mstrProfileId
                GetData()
            End If

        End Set
    End Property

    Public Property ProfileName() As String
        Get
            Return mstrProfileName
        End Get
        Set(ByVal pstrProfileName As String)
            mstrProfileName = pstrProfileName
            If mstrProfileName IsNot Nothing Then
                ctlContractMargin.ProfileName = mstrProfileName
            End If
        End Set
    End Property

    ''' <summary>
    ''' True disables the search panel and docks the editor panel at the bottom with a 3D border.
    ''' False re-enables search and undocks the editor panel without a border. Add and Edit set True
    ''' when they use the embedded editor.
    ''' </summary>
    Public Property ShowContractMargin() As Boolean
        Get
            Dim blnShowContractMargin As Boolean
            blnShowContractMargin = mblnShowContractMargin
            Return blnShowContractMargin
        End Get
        Set(ByVal blnShowContractMargin As Boolean)

            mblnShowContractMargin = blnShowContractMargin

            If mblnShowContractMargin = False Then
                pnlSearch.Enabled = True
                pnlContractMargin.BorderStyle = BorderStyle.None
                pnlContractMargin.Dock = DockStyle.None
            Else
                pnlSearch.Enabled = False
                pnlContractMargin.BorderStyle = BorderStyle.Fixed3D
                pnlContractMargin.Dock = DockStyle.Bottom
            End If
        End Set
    End Property

    Public Property ProfileVisible() As Boolean
        Get
            Return mblnProfileVisible
        End Get
        Set(ByVal pblnProfileListVisible As Boolean)
            mblnProfileVisible = pblnProfileListVisible
            ctlContractMargin.ProfileVisible = pblnProfileListVisible
        End Set

    End Property

    ''' <summary>
    ''' Within this file, only OnParentChanged reads this flag. A change takes effect the next time
    ''' the control's parent changes.
    ''' </summary>
    Public Property UseAcceptButton() As Boolean
        Get
            Return mblnUseAcceptButton
        End Get
        Set(ByVal value As Boolean)
            mblnUseAcceptButton = value
        End Set
    End Property

    Public Property UseCancelButton() As Boolean
        Get
            Return mblnUseCancelButton
        End Get
        Set(ByVal value As Boolean)
            mblnUseCancelButton = value
        End Set
    End Property

    'Property to decide if Search Panel should be dockable(must be false if search panel not supposed to be dockable)
    ''' <summary>
    ''' Property to decide if Search Panel should be dockable(must be false if search panel not supposed to be dockable)
    ''' </summary>
    Public Property MakeSearchPnlDockable() As Boolean
        Get
            Return mblShowDockableSearchPnl
        End Get
        Set(ByVal value As Boolean)
            mblShowDockableSearchPnl = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' With neither an account nor a profile id set, this clears the account filter and empties the
    ''' list. Otherwise it locks the search control and the Find and Close buttons, leaves the list
    ''' usable, runs a search and points the embedded editor back at this list.
    ''' </summary>
    Public Sub GetData()
        If mstrUSBackofficeId Is Nothing And Me.mstrProfileId Is Nothing Then
            ctlSearchControl.SelectedAccount = ""
            ctlInheritedList.Items.Clear()
        Else
            pnlSearch.Enabled = True
            ctlSearchControl.Enabled = False
            ctlInheritedList.Enabled = True
            btnFind.Enabled = False
            btnClose.Enabled = False
            btnFind_Click(Me, New System.EventArgs)
            Me.Enabled = True
            ctlContractMargin.ListContractMargin = Me
        End If
    End Sub

    ''' <summary>
    ''' Runs only at run time. In designer mode neither the login details nor the list's screen id
    ''' are assigned.
    ''' </summary>
    Private Sub InitializeListContractMargin()

        If modGeneralUtility.IsInDesignerMode = False Then

            ctlSearchControl.LoginDetails = Utilities.UtilitiesHelper.UtilityLoginDetails.GETInstance
            ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_LIST_CONTRACTMARGIN
        End If
    End Sub

    ''' <summary>
    ''' The values are reset to "" first so that no filter from the previous search remains.
    ''' Exchange, segment and market stay "" when the search control reports "0"; for example,
    ''' SelectedExchangeId "0" sends Exchange as "", and any other id is sent as it is. No statement
    ''' here assigns the UserId slot, so it stays "".
    ''' </summary>
    Private Sub FillListView()
        EmptyValuesArray()
        If (ctlSearchControl.SelectedExchangeId <> "0") Then
            mstrListContractMarginValues(CONTRACT_MARGIN.Exchange) = ctlSearchControl.SelectedExchangeId
        End If

        If (ctlSearchControl.SelectedSegmentId <> "0") Then
            mstrListContractMarginValues(CONTRACT_MARGIN.Segment) = ctlSearchControl.SelectedSegmentId
        End If

        If (ctlSearchControl.SelectedMarketId <> "0") Then
            mstrListContractMarginValues(CONTRACT_MARGIN.Market) = ctlSearchControl.SelectedMarketId
        End If
        ' From Symbol through ContractMarginId, the filters are copied unconditionally, including
        ' empty selections.
        mstrListContractMarginValues(CONTRACT_MARGIN.Symbol) = ctlSearchControl.SelectedSymbol
        mstrListContractMarginValues(CONTRACT_MARGIN.Series) = ctlSearchControl.SelectedSeries
        mstrListContractMarginValues(CONTRACT_MARGIN.BuySell) = ctlSearchControl.SelectedBuySell
        mstrListContractMarginValues(CONTRACT_MARGIN.InstrumentName) = ctlSearchControl.SelectedInstrumentName
        mstrListContractMarginValues(CONTRACT_MARGIN.OptionType) = ctlSearchControl.SelectedOptionType
        mstrListContractMarginValues(CONTRACT_MARGIN.BackOfficeId) = ctlSearchControl.SelectedAccount
        mstrListContractMarginValues(CONTRACT_MARGIN.ProfileName) = mstrProfileName
        mstrListContractMarginValues(CONTRACT_MARGIN.ProfileId) = mstrProfileId
        mstrListContractMarginValues(CONTRACT_MARGIN.ContractMarginId) = ctlSearchControl.SelectedId
        GetDataByCallingServlet()
    End Sub

    ''' <summary>
    ''' Returns True once the request has been handed to the server helper; the response text
    ''' reaches RefreshForm through the ResponseReturned delegate. Because the cursor is reset in
    ''' Finally, a thrown request never leaves the wait cursor showing.
    ''' </summary>
    Private Function GetDataByCallingServlet() As Boolean
        Try
            Dim lobjResponseReturned As New ResponseReturned(AddressOf RefreshForm)
            Me.Cursor = Cursors.WaitCursor
            mobjGetDataFromServer.GetDataFromServer(Constants.ContractMarginBean.SERVLET_NAME_LIST_CONTRACT_MARGIN, mstrListContractMarginParameters, mstrListContractMarginValues, False, lobjResponseReturned)
            Return True
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("frmListActivityLog GetDataByCallingServlet Exception " & ex.Message)
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Receives the raw result string of a list request. SyncLock on the control serializes
    ''' overlapping responses, so two results never update the list at the same time. Responses that
    ''' arrive before Load has finished are dropped silently.
    ''' </summary>
    Private Sub RefreshForm(ByVal pstrResult As String)

        If mblnLoadCompleted = True Then
            SyncLock Me
                Dim lobjRecordHelper As RecordSplitter.RecordHelper
                Try
                    lobjRecordHelper = New RecordSplitter.RecordHelper(pstrResult)
                    ' Field (0,0) is a status code and field (0,1) its message. A code above zero
                    ' empties the list and shows the message; zero or less hands the records to
                    ' the list. A status that is not a number makes CInt throw, and that is
                    ' traced and shown.
                    If CInt(lobjRecordHelper.getField(0, 0)) > 0 Then
                        Me.Cursor = Cursors.Default
                        CommonDialog.MyMessage.Show(lobjRecordHelper.getField(0, 1), "", GUI.Constants.MY_TITLE, CustomDialogIcons.ExclamationIcon)
                        ' ClearList is bound by name. Renaming it or changing its signature makes
                        ' CreateDelegate throw, and the Catch below traces and shows that.
                        Dim lobjForm As SetDelegatedMessage = TryCast([Delegate].CreateDelegate(GetType(SetDelegatedMessage), Me, "ClearList"), SetDelegatedMessage)
                        If lobjForm IsNot Nothing Then
                            ' BeginInvoke queues ClearList on the control's thread. Polling
                            ' IsCompleted every 5 ms and then calling EndInvoke makes this method
                            ' wait until the clear has run. EndInvoke rethrows any exception from
                            ' ClearList into the Catch below.
                            Dim lobjResult As IAsyncResult = Me.BeginInvoke(lobjForm, New Object() {lobjRecordHelper})
                            While lobjResult.IsCompleted = False
                                Thread.Sleep(5)
                            End While
                            Me.EndInvoke(lobjResult)
                        End If
                    Else
                        ' The list's own SetMessage is bound by name in the same way, and it
                        ' receives the parsed records to display. The same poll and EndInvoke
                        ' pattern waits for it to finish.
                        Dim lobjForm As SetDelegatedMessage = TryCast([Delegate].CreateDelegate(GetType(SetDelegatedMessage), ctlInheritedList, "SetMessage"), SetDelegatedMessage)
                        If lobjForm IsNot Nothing Then
                            Dim lobjResult As IAsyncResult = ctlInheritedList.BeginInvoke(lobjForm, New Object() {lobjRecordHelper})

                            While lobjResult.IsCompleted = False
                                Thread.Sleep(5)
                            End While
                            ctlInheritedList.EndInvoke(lobjResult)
                        End If
                    End If
                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine("frmListOrders RefreshForm Exception" & ex.Message)
                    CommonDialog.MyMessage.Show(ex.Message, "", GUI.Constants.MY_TITLE, CustomDialogIcons.ExclamationIcon)
                Finally

                End Try
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' The parameter exists so that the method matches SetDelegatedMessage and CreateDelegate can
    ''' bind it by name.
    ''' </summary>
    Private Sub ClearList(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        ctlInheritedList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Public way to rerun the search with the current filters, exactly as Find does.
    ''' </summary>
    Public Sub RefreshMe()
        FillListView()
    End Sub

#Region "Load/Find/Edit/Add"
    ''' <summary>
    ''' The order matters. The server instance and every parameter name are set before
    ''' mblnLoadCompleted is raised, so RefreshForm accepts no response until the request arrays are
    ''' complete.
    ''' </summary>
    Private Sub ListContractMargin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance()
        ctlSearchControl.ShowProfile = mblnProfileVisible
        ctlSearchControl.DisableBuyIntra = False
        ctlSearchControl.ShowIntraDay = False
        ctlSearchControl.ShowBuySell = False
        ctlContractMargin.ListContractMargin = Me
        ' Most names come from SearchConstants. The last two, ProfileId and ContractMarginId, come
        ' from ContractMarginBean.
        mstrListContractMarginParameters(CONTRACT_MARGIN.Exchange) = Constants.SearchConstants.PARAMEXCHANGE
        mstrListContractMarginParameters(CONTRACT_MARGIN.Segment) = Constants.SearchConstants.PARAMSEGMENT
        mstrListContractMarginParameters(CONTRACT_MARGIN.Market) = Constants.SearchConstants.PARAMMARKET
        mstrListContractMarginParameters(CONTRACT_MARGIN.Symbol) = Constants.SearchConstants.PARAMSYMBOL
        mstrListContractMarginParameters(CONTRACT_MARGIN.Series) = Constants.SearchConstants.PARAMSERIES
        mstrListContractMarginParameters(CONTRACT_MARGIN.BuySell) = Constants.SearchConstants.PARAMBUYSELLINDICATOR
        mstrListContractMarginParameters(CONTRACT_MARGIN.InstrumentName) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrListContractMarginParameters(CONTRACT_MARGIN.OptionType) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrListContractMarginParameters(CONTRACT_MARGIN.UserId) = Constants.SearchConstants.PARAMUSER
        mstrListContractMarginParameters(CONTRACT_MARGIN.BackOfficeId) = Constants.SearchConstants.PARAMACCOUNT
        mstrListContractMarginParameters(CONTRACT_MARGIN.ProfileName) = Constants.SearchConstants.PARAMPROFILENAME
        mstrListContractMarginParameters(CONTRACT_MARGIN.ProfileId) = Constants.ContractMarginBean.f_PfId
        mstrListContractMarginParameters(CONTRACT_MARGIN.ContractMarginId) = Constants.ContractMarginBean.f_Id

        InitializeListContractMargin()
        mblnLoadCompleted = True
    End Sub

    ''' <summary>
    ''' Find reads the current filters and runs a new request.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FillListView()
    End Sub

    ''' <summary>
    ''' The record id is the text of the first column of the first selected row, converted with
    ''' CInt. An empty list does nothing and shows no message. There are three routes: activate the
    ''' editor form if it is already an MDI child of the host's parent, show the editor form, or use
    ''' the embedded panel when no editor form is set.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count > 0 Then
                If mobjCalledForm IsNot Nothing Then
                    If mobjCalledForm.MdiParent IsNot Nothing Then
                        Dim lobjChildForm As Form
                        ' The open editor is found by comparing window-handle hash codes. On the
                        ' first match it is activated and loaded, and Exit Sub stops it from being
                        ' shown a second time.
                        For Each lobjChildForm In mobjGetControlParent.MdiParent.MdiChildren
                            If mobjCalledForm.Handle.GetHashCode = lobjChildForm.Handle.GetHashCode Then
                                lobjChildForm.Activate()
                                mobjContractMargin.CallingForm = mobjGetControlParent
                                mobjContractMargin.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                                mobjContractMargin.CheckMode()
                                Exit Sub
                            End If
                        Next
                    End If
                    ' When this control is marked as an MDI child, the editor joins the host's MDI
                    ' parent before it is shown.
                    If mblnMDIChild Then
                        mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
                    End If
                    mobjCalledForm.Show()
                    ' In Edit the form is shown before the record is loaded, while Add loads first
                    ' and shows afterwards.
                    If mobjContractMargin IsNot Nothing Then
                        mobjContractMargin.CallingForm = mobjGetControlParent
                        mobjContractMargin.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                        mobjContractMargin.CheckMode()
                    End If
                Else
                    ShowContractMargin = True
                    ctlContractMargin.ListContractMargin = Me
                    ctlContractMargin.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                    ctlContractMargin.CheckMode()
                End If
            Else
                CommonDialog.MyMessage.Show("There is no Contract Selected", "", GUI.Constants.MY_TITLE, CustomDialogIcons.ExclamationIcon)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the account and login straight into the fields rather than through the BackofficeId
    ''' setter, so no fetch starts here. In each route, ADD_MODE is passed where Edit passes a
    ''' record id.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        mstrUSBackofficeId = ctlSearchControl.SelectedAccount
        mstrUSLoginId = ctlSearchControl.SelectedLoginId
        If mobjCalledForm IsNot Nothing Then
            If mobjCalledForm.MdiParent IsNot Nothing Then
                Dim lobjChildForm As Form
                For Each lobjChildForm In mobjGetControlParent.MdiParent.MdiChildren
                    If mobjCalledForm.Handle.GetHashCode = lobjChildForm.Handle.GetHashCode Then
                        lobjChildForm.Activate()
                        mobjContractMargin.CallingForm = mobjGetControlParent
                        mobjContractMargin.Id = Constants.General.ADD_MODE
                        mobjContractMargin.CheckMode()
                        Exit Sub
                    End If
                Next
            End If
            If mblnMDIChild Then
                mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
            End If
            mobjContractMargin.CallingForm = mobjGetControlParent
            mobjContractMargin.Id = Constants.General.ADD_MODE
            mobjContractMargin.CheckMode()
            mobjCalledForm.Show()
        Else
            ' The embedded editor inherits the profile visibility before it enters add mode.
            ShowContractMargin = True
            ctlContractMargin.ListContractMargin = Me
            ctlContractMargin.ProfileVisible = ProfileVisible
            ctlContractMargin.Id = Constants.General.ADD_MODE
            ctlContractMargin.CheckMode()
        End If
    End Sub

    ''' <summary>
    ''' Closes the host form, which also closes this control. Nothing happens if no host has been
    ''' set.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If mobjGetControlParent IsNot Nothing Then
            mobjGetControlParent.Close()
        End If
    End Sub

    ''' <summary>
    ''' Finishing a column resize reruns the search, so the list is reloaded from the server.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        btnFind_Click(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Walks every slot of the array, not only the CONTRACT_MARGIN positions, so each one is sent
    ''' as "".
    ''' </summary>
    Private Sub EmptyValuesArray()
        For Count As Integer = 0 To mstrListContractMarginValues.Length - 1
            mstrListContractMarginValues(Count) = ""
        Next
    End Sub

    ''' <summary>
    ''' Must be called before the real shutdown. Without it, CalledForm_Closing keeps cancelling the
    ''' editor form's close.
    ''' </summary>
    Public Sub MainFormIsActuallyClosed()
        mblnMainFormIsActuallyClosed = True
    End Sub

    ''' <summary>
    ''' Until MainFormIsActuallyClosed is called, closing the editor hides it, cancels the close and
    ''' shows the host form again, so the same editor instance can be reused by Add and Edit.
    ''' </summary>
    Private Sub CalledForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If (mblnMainFormIsActuallyClosed = False) Then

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
    ''' Claims the parent form's Accept and Cancel buttons only when the parent has none; for
    ''' example, a parent with no AcceptButton and UseAcceptButton True gets btnFind, so Enter runs
    ''' a search. If the parent already uses btnFind or btnClose, matched by window handle, and the
    ''' matching flag is False, the slot is cleared. A button that belongs to the parent itself is
    ''' never replaced.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Me.ParentForm IsNot Nothing Then
            If Me.ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton = True Then
                    Me.ParentForm.AcceptButton = btnFind
                End If
            ElseIf CType(ParentForm.AcceptButton, Button).Handle.ToInt32 = btnFind.Handle.ToInt32 Then
                If mblnUseAcceptButton = False Then
                    Me.ParentForm.AcceptButton = Nothing
                End If
            End If

            If Me.ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton = True Then
                    Me.ParentForm.CancelButton = btnClose
                End If
            ElseIf CType(ParentForm.CancelButton, Button).Handle.ToInt32 = btnClose.Handle.ToInt32 Then
                If mblnUseCancelButton = False Then
                    Me.ParentForm.CancelButton = Nothing
                End If
            End If
        End If
        MyBase.OnParentChanged(e)
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, and No does nothing. The delete request passes Nothing as its
    ''' callback and parses the returned string directly. A status equal to SUCCESS_FLAG reruns the
    ''' search so that the deleted row disappears; any other status shows the message in field
    ''' (0,1).
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim lobjResponseCodeXml As RecordSplitter.RecordHelper = Nothing
        Dim lstrParameters(3) As String
        Dim lstrParameterValues(3) As String
        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count = 0 Then
                CommonDialog.MyMessage.Show("Please Select a Margin to be deleted", "", GUI.Constants.MY_TITLE, CustomDialogIcons.InfoIcon)
                Exit Sub
            Else

                Try
                    If CommonDialog.MyMessage.Show("Are you sure you want to Delete the selected Contract Margin Record ?", "", GUI.Constants.MY_TITLE, CustomDialogButtons.YesNo, CustomDialogIcons.QuestionIcon) = CustomDialogResults.Yes Then
                        lstrParameters(0) = Constants.ContractMarginBean.f_Id
                        lstrParameterValues(0) = ctlInheritedList.SelectedItems(0).Text
                        Dim lstrDeleteResultString As String = mobjGetDataFromServer.GetDataFromServer(Constants.ContractMarginBean.SERVLET_NAME_DELETE_CONTRACT_MARGIN, lstrParameters, lstrParameterValues, False, Nothing)
                        lobjResponseCodeXml = New RecordSplitter.RecordHelper(lstrDeleteResultString)
                        If CInt(lobjResponseCodeXml.getField(0, 0)) = Constants.General.SUCCESS_FLAG Then
                            'Delete Record from the InheritedList 
                            FillListView()
                        Else
                            CommonDialog.MyMessage.Show(lobjResponseCodeXml.getField(0, 1), "", GUI.Constants.MY_TITLE, CustomDialogIcons.InfoIcon)

                        End If
                    End If
                Catch lobjException As Exception
                    ' If the response had already been parsed, its server message is shown instead
                    ' of the exception text; for example, a non-numeric status makes CInt throw,
                    ' and field (0,1) is displayed.
                    If lobjResponseCodeXml IsNot Nothing Then
                        CommonDialog.MyMessage.Show(lobjResponseCodeXml.getField(0, 1), "", GUI.Constants.MY_TITLE, CustomDialogIcons.ExclamationIcon)
                    Else
                        CommonDialog.MyMessage.Show(lobjException.Message, "", GUI.Constants.MY_TITLE, CustomDialogIcons.ExclamationIcon)
                    End If
                End Try
            End If
        End If
    End Sub
End Class
