' Lists mark-to-market percentage records fetched from a server and lets the user add, edit,
' refresh and delete them. Filters come from the search control plus the profile id and name;
' FillInheritedListView sends them to the view servlet, parses the reply with RecordHelper,
' rescales the warning percent column and hands the result to the list control. Add and edit open
' either a separate form (CalledForm driven through MarkToMarket), activating it if it is already
' an MDI child, or the embedded ctlMarkToMarket panel that ShowMarkToMarket docks into view.
' Setting BackofficeId or ProfileId reloads the list through GetData. The called form is hidden
' instead of closed until MainFormIsActuallyClosed has been called.
Imports GUI
Imports System.ComponentModel
Imports Utilities.MiscellaneousFunctions
Imports CommonDialog
Imports Constants
Imports InheritedList
Imports RecordSplitter
Imports Utilities
Imports DataForStocks


Public Class ListMarkToMarket
    Inherits GUI.cmpUserControl
    ''' <summary>
    ''' Holds the last parsed view reply; Load resets it to Nothing and each FillInheritedListView
    ''' replaces it.
    ''' </summary>
    Private mobjViewRecordhelper As RecordHelper
    Private mobjGetDataFromServer As DataForStocks.GetDataForStocks
    Private mobjGetControlParent As Form
    Private mobjBusinessLogic As BusinessLogic
    Private mobjMarkToMarket As MarkToMarket
    Private mblnDoRefresh As Boolean
    Private mstrProfileId As String
    Private mstrProfileName As String
    ''' <summary>
    ''' Separate editor form; when it is Nothing, add and edit use the embedded ctlMarkToMarket
    ''' instead.
    ''' </summary>
    Private mobjCalledForm As Form
    Private mblnMDIChild As Boolean
    Private mblnShowMarkToMarket As Boolean
    Private mstrUSBackofficeId As String
    Private mstrUSLoginId As String

    Private mblnProfileVisible As Boolean
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True

    ''' <summary>
    ''' Stays False until MainFormIsActuallyClosed runs; while False, CalledForm_Closing cancels
    ''' closes and only hides the editor form.
    ''' </summary>
    Private mblnMainFormIsActuallyClosed As Boolean

    Enum MTMPERCENTAGE
        Exchange
        Market
        Segment
        BackOfficeId
        ProfileName
        ProfileId
        MTMPId
    End Enum


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' The parent form is also the caption source for error messages in Load and refresh, so it
    ''' should be set before those run.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal Value As Form)
            mobjGetControlParent = Value
            ctlMarkToMarket.GetParentForm = mobjGetControlParent
        End Set
    End Property

    Public Property MarkToMarket() As MarkToMarket
        Get
            Return mobjMarkToMarket
        End Get
        Set(ByVal Value As MarkToMarket)
            mobjMarkToMarket = Value
        End Set
    End Property

    ''' <summary>
    ''' Only a True value triggers a refresh; False is stored and nothing else happens.
    ''' </summary>
    Public WriteOnly Property DoRefresh() As Boolean
        Set(ByVal Value As Boolean)
            mblnDoRefresh = Value
            If mblnDoRefresh = True Then
                btnRefresh_Click(Me, New System.EventArgs)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting this always calls GetData, even for Nothing; with ProfileId also Nothing, GetData
    ''' blanks the account and empties the list.
    ''' </summary>
    Public Property BackofficeId() As String
        Get
            Return mstrUSBackofficeId
        End Get
        Set(ByVal Value As String)
            mstrUSBackofficeId = Value
            If mstrUSBackofficeId IsNot Nothing Then
                ctlSearch.SelectedAccount = mstrUSBackofficeId
            End If
            GetData()
        End Set
    End Property

    Public Property LoginId() As String
        Get
            Return mstrUSLoginId
        End Get
        Set(ByVal Value As String)
            mstrUSLoginId = Value
        End Set
    End Property

    ''' <summary>
    ''' GetData runs before the embedded control is wired to this list and given the id, and only
    ''' for a non-Nothing value.
    ''' </summary>
    Public Property ProfileId() As String
        Get
            Return mstrProfileId
        End Get
        Set(ByVal Value As String)
            mstrProfileId = Value
            If mstrProfileId IsNot Nothing Then
                GetData()
                ctlMarkToMarket.ListMarkToMarket = Me
                ctlMarkToMarket.ProfileId = mstrProfileId
            End If
        End Set
    End Property

    Public Property ProfileName() As String
        Get
            Return mstrProfileName
        End Get
        Set(ByVal Value As String)
            mstrProfileName = Value
            ctlMarkToMarket.ProfileName = mstrProfileName
        End Set
    End Property

    Public Property CalledForm() As Form
        Get
            Return mobjCalledForm
        End Get
        Set(ByVal Value As Form)
            mobjCalledForm = Value
            ' The handler is added on every assignment, so assigning the same form twice attaches
            ' CalledForm_Closing twice.
            If mobjCalledForm IsNot Nothing Then
                AddHandler mobjCalledForm.Closing, AddressOf CalledForm_Closing
            End If
        End Set
    End Property

    Public Property IsMdiChild() As Boolean
        Get
            Return mblnMDIChild
        End Get
        Set(ByVal Value As Boolean)
            mblnMDIChild = Value
            ctlMarkToMarket.IsMdiChild = mblnMDIChild
        End Set
    End Property

    ''' <summary>
    ''' True docks the detail panel at the bottom with a 3D border and disables the search panel;
    ''' False undocks it and re-enables searching.
    ''' </summary>
    Public Property ShowMarkToMarket() As Boolean
        Get
            Dim mblnShowMarkToMarketTemp As Boolean
            mblnShowMarkToMarketTemp = mblnShowMarkToMarket
            Return mblnShowMarkToMarketTemp
        End Get
        Set(ByVal Value As Boolean)
            mblnShowMarkToMarket = Value
            If mblnShowMarkToMarket = False Then
                pnlSearch.Enabled = True
                pnlMarkToMarket.BorderStyle = BorderStyle.None
                pnlMarkToMarket.Dock = DockStyle.None
            Else
                pnlSearch.Enabled = False
                pnlMarkToMarket.BorderStyle = BorderStyle.Fixed3D
                pnlMarkToMarket.Dock = DockStyle.Bottom
            End If
        End Set
    End Property


    Public Property ProfileVisible() As Boolean
        Get
            Return mblnProfileVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnProfileVisible = Value
            ctlMarkToMarket.ProfileVisible = Value
        End Set
    End Property


    ''' <summary>
    ''' Read by OnParentChanged, so it only takes effect if set before the control is placed on its
    ''' form.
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


    ''' <summary>
    ''' Takes the shared server and login-details instances and turns on the exchange and segment
    ''' filters of the search control.
    ''' </summary>
    Private Sub ListMarkToMarket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ctlSearch.ShowProfile = mblnProfileVisible
        mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance
        ctlSearch.LoginDetails = UtilitiesHelper.UtilityLoginDetails.GETInstance
        Try
            With ctlSearch

                .ShowSegment = True
                .ShowExchange = True
                .DisableBuyIntra = False
                .ShowIntraDay = False
                .ShowBuySell = False
            End With
            mobjViewRecordhelper = Nothing
            ctlMarkToMarket.ListMarkToMarket = Me
        Catch exp As Exception
            MyMessage.Show(exp.Message, "", mobjGetControlParent.Text, CustomDialogIcons.Exclamation)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If mobjCalledForm IsNot Nothing Then
            If mobjCalledForm.MdiParent IsNot Nothing Then
                Dim frmChildForm As Form
                ' Searches the MDI children of the parent form's MDI parent and compares window
                ' handles to find whether the editor is already open.
                For Each frmChildForm In mobjGetControlParent.MdiParent.MdiChildren
                    If mobjCalledForm.Handle.GetHashCode = frmChildForm.Handle.GetHashCode Then
                        frmChildForm.Activate()
                        ' An already open editor is activated and switched to add mode, then the
                        ' method returns without calling Show again.
                        mobjMarkToMarket.CallingForm = mobjGetControlParent
                        mobjMarkToMarket.MTMID = ADD_MODE
                        mobjMarkToMarket.CheckMode()
                        Exit Sub
                    End If
                Next
            End If
            ' Editor forms are only attached to the MDI parent when IsMdiChild is True; otherwise
            ' they open as top-level forms.
            If mblnMDIChild = True Then
                mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
            End If
            mobjMarkToMarket.CallingForm = mobjGetControlParent
            mobjMarkToMarket.MTMID = ADD_MODE
            mobjMarkToMarket.CheckMode()
            mobjCalledForm.Show()
        Else
            '--- The Child User Control must remain the same
            ShowMarkToMarket = True
            ctlMarkToMarket.ListMarkToMarket = Me
            ctlMarkToMarket.ProfileVisible = ProfileVisible
            ctlMarkToMarket.MTMID = ADD_MODE
            ctlMarkToMarket.CheckMode()
        End If
    End Sub


    ''' <summary>
    ''' An empty list does nothing silently; a non-empty list with no selection shows a warning.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count > 0 Then
                If mobjCalledForm IsNot Nothing Then
                    If mobjCalledForm.MdiParent IsNot Nothing Then
                        Dim frmChildForm As Form
                        For Each frmChildForm In mobjGetControlParent.MdiParent.MdiChildren
                            If mobjCalledForm.Handle.GetHashCode = frmChildForm.Handle.GetHashCode Then
                                frmChildForm.Activate()
                                mobjMarkToMarket.CallingForm = mobjGetControlParent
                                ' The record id is the first column text of the first selected
                                ' row, converted to Integer; non-numeric text would throw here.
                                mobjMarkToMarket.MTMID = CType(ctlInheritedList.SelectedItems.Item(0).Text, Integer)
                                mobjMarkToMarket.CheckMode()
                                Exit Sub
                            End If
                        Next
                    End If
                    If mblnMDIChild = True Then
                        mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
                    End If
                    ' Unlike add, the editor is shown first and only then given the calling form
                    ' and id, and only if MarkToMarket is set.
                    mobjCalledForm.Show()
                    If mobjMarkToMarket IsNot Nothing Then
                        mobjMarkToMarket.CallingForm = mobjGetControlParent
                        mobjMarkToMarket.MTMID = CType(ctlInheritedList.SelectedItems.Item(0).Text, Integer)
                        mobjMarkToMarket.CheckMode()
                    End If
                Else
                    '--- The Child User Control must remain the same
                    ShowMarkToMarket = True
                    ctlMarkToMarket.ListMarkToMarket = Me
                    ctlMarkToMarket.MTMID = CType(ctlInheritedList.SelectedItems.Item(0).Text, Integer)
                    ctlMarkToMarket.CheckMode()
                End If
            Else
                MyMessage.Show("There is no Record Selected", "", MY_TITLE, CustomDialogIcons.Exclamation)
            End If
        End If
    End Sub


    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            FillInheritedListView()
        Catch exp As Exception
            MyMessage.Show(exp.Message, "", mobjGetControlParent.Text, CustomDialogIcons.Exclamation)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If mobjGetControlParent IsNot Nothing Then
            mobjGetControlParent.Close()
        End If
    End Sub

    ''' <summary>
    ''' If both BackofficeId and ProfileId are Nothing the list is cleared without calling the
    ''' server; otherwise searching, refresh and exit are disabled, leaving the list as the active
    ''' control, and the data is loaded.
    ''' </summary>
    Private Sub GetData()
        If mstrUSBackofficeId Is Nothing And mstrProfileId Is Nothing Then
            ctlSearch.SelectedAccount = ""
            ctlInheritedList.Items.Clear()
            Exit Sub
        End If
        ctlSearch.Enabled = False
        ctlInheritedList.Enabled = True
        btnRefresh.Enabled = False
        btnExit.Enabled = False
        pnlSearch.Enabled = True
        btnRefresh_Click(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Builds name/value arrays for the view servlet from the search control and the profile
    ''' fields, calls the server and displays the reply.
    ''' </summary>
    Public Sub FillInheritedListView()

        Dim arrFieldNames(8) As String
        Dim arrFieldValues(8) As String

        arrFieldNames(0) = SearchConstants.PARAMEXCHANGE
        arrFieldValues(0) = ctlSearch.SelectedExchangeId
        arrFieldNames(1) = SearchConstants.PARAMMARKET
        arrFieldValues(1) = ctlSearch.SelectedMarketId
        arrFieldNames(2) = SearchConstants.PARAMSEGMENT
        arrFieldValues(2) = ctlSearch.SelectedSegmentId
        arrFieldNames(3) = SearchConstants.PARAMACCOUNT
        arrFieldValues(3) = ctlSearch.SelectedAccount

        arrFieldNames(4) = SearchConstants.PARAMPROFILENAME
        arrFieldValues(4) = mstrProfileName

        arrFieldNames(5) = Constants.MTMPercentage.f_MTMPPFID
        arrFieldValues(5) = mstrProfileId

        arrFieldNames(6) = Constants.MTMPercentage.f_MTMPID
        arrFieldValues(6) = ctlSearch.SelectedId

        Dim strValueFromServer As String
        ' Creates the server instance lazily, since this can run through a property setter before
        ' Load has obtained it.
        If mobjGetDataFromServer Is Nothing Then
            mobjGetDataFromServer = DataForStocks.GetDataForStocks.GetInstance
        End If
        strValueFromServer = mobjGetDataFromServer.GetDataFromServer(Constants.MTMPercentage.SERVLET_VIEW_MTMPERCENTAGE, arrFieldNames, arrFieldValues, False, Nothing)
        mobjViewRecordhelper = New RecordSplitter.RecordHelper(strValueFromServer)

        Dim lstrWarningPercent As String
        ' Field (0,2) holds the record count; for a count of 3, i runs 4 to 6 and rows 5 to 7 are
        ' rewritten, so data rows begin at row 5.
        For i As Integer = 4 To Convert.ToInt16(mobjViewRecordhelper.getField(0, 2)) + 3
            ' Column 8 of each data row carries the comma-separated warning percent values that
            ' are rescaled for display.
            lstrWarningPercent = mobjViewRecordhelper.getField(i + 1, 8)
            lstrWarningPercent = GetWarningPercentString(lstrWarningPercent)
            mobjViewRecordhelper.setField(i + 1, 8, lstrWarningPercent)
        Next

        ' Field (0,0) is the status: 0 fills the list, any other value shows the message in field
        ' (0,1) and leaves the list unchanged.
        If Convert.ToInt16(mobjViewRecordhelper.getField(0, 0)) = 0 Then
            ctlInheritedList.AutoAdjustSize = False
            FillInheritedListView(mobjViewRecordhelper)
        Else
            MyMessage.Show(mobjViewRecordhelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.Exclamation)
        End If
    End Sub

    Public Function GetWarningPercentString(ByVal lstrWarningPercent As String) As String
        Dim lstrWarningPercentString As String = ""
        If Trim(lstrWarningPercent.Length > 0) Then
            Dim lstrArrayWarningPercent() As String = lstrWarningPercent.Split(CChar(","))
            For i As Integer = 1 To lstrArrayWarningPercent.Length
                ' A comma is added only once something has been written, so the result has no
                ' leading comma.
                If lstrWarningPercentString <> "" Then
                    lstrWarningPercentString &= ","
                End If
                lstrWarningPercentString &= CStr(Convert.ToDouble(lstrArrayWarningPercent(i - 1)) / 10000)
            Next
            Return lstrWarningPercentString
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Overload that only renders an already parsed reply; the parameterless overload fetches data
    ''' and calls it.
    ''' </summary>
    Public Sub FillInheritedListView(ByVal mobjrecordhelper As RecordHelper)
        ctlInheritedList.ForeColor = Color.Black
        ctlInheritedList.SetMessage(mobjrecordhelper)
    End Sub

    ''' <summary>
    ''' Called by the owner when the application's main form is really closing, so the editor form
    ''' can close for real.
    ''' </summary>
    Public Sub MainFormIsActuallyClosed()
        mblnMainFormIsActuallyClosed = True
    End Sub

    Private Sub CalledForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If mblnMainFormIsActuallyClosed = False Then
            ' Hiding the form and cancelling the close keeps the same editor instance for later
            ' add and edit, and the list's parent form is brought back into view.
            sender.Hide()
            e.Cancel = True
            If Not IsNothing(mobjGetControlParent) Then
                mobjGetControlParent.Show()
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Claims the parent form's Accept and Cancel buttons for refresh and exit only when the form
    ''' has none and the matching flag allows it; it releases them only if they are currently this
    ''' control's buttons and the flag is False.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Me.ParentForm IsNot Nothing Then
            If Me.ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton = True Then
                    Me.ParentForm.AcceptButton = btnRefresh
                End If
            ElseIf CType(Me.ParentForm.AcceptButton, Button).Handle.ToInt32 = btnRefresh.Handle.ToInt32 Then
                If mblnUseAcceptButton = False Then
                    Me.ParentForm.AcceptButton = Nothing
                End If
            End If
            If Me.ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton = True Then
                    Me.ParentForm.CancelButton = btnExit
                End If
            ElseIf CType(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = btnExit.Handle.ToInt32 Then
                If mblnUseCancelButton = False Then
                    Me.ParentForm.CancelButton = Nothing
                End If
            End If
        End If
        ' The base handler still runs after the button assignments so normal parent-change
        ' processing happens.
        MyBase.OnParentChanged(e)
    End Sub


    ''' <summary>
    ''' Deletes the selected record after a Yes confirmation and reloads the list on success.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim mobjrechelper As RecordHelper = Nothing
        Dim arrFieldNames(3) As String
        Dim arrFieldValues(3) As String
        If ctlInheritedList.Items.Count <= 0 Then
            Exit Sub
        End If
        If ctlInheritedList.SelectedItems.Count = 0 Then
            MyMessage.Show("Please Select A Record to delete", "", MY_TITLE, CustomDialogIcons.Information)
            Exit Sub
        End If
        Try
            If MyMessage.Show("Are you sure you want to Delete the selected Mark-to-Market Record ?", "", MY_TITLE, CustomDialogButtons.YesNo, CustomDialogIcons.Question) = CustomDialogResults.Yes Then
                arrFieldNames(0) = Constants.MTMPercentage.f_MTMPID
                ' The delete request sends only the id taken from the first column of the selected
                ' row.
                arrFieldValues(0) = ctlInheritedList.SelectedItems(0).Text
                Dim strValueFromServer As String
                strValueFromServer = mobjGetDataFromServer.GetDataFromServer(Constants.MTMPercentage.SERVLET_DELETE_MTMPERCENTAGE, arrFieldNames, arrFieldValues, False, Nothing)
                mobjrechelper = New RecordHelper(strValueFromServer)
                ' Success is judged against SUCCESS_FLAG; any other status shows the server's
                ' message and keeps the list as it was.
                If Convert.ToInt16(mobjrechelper.getField(0, 0)) = SUCCESS_FLAG Then
                    FillInheritedListView()
                Else
                    MyMessage.Show(mobjrechelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.Exclamation)
                End If
            End If
        Catch exp As Exception
            ' If the reply was parsed before the failure, its server message is shown instead of
            ' the exception text.
            If mobjrechelper IsNot Nothing Then
                MyMessage.Show(mobjrechelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.Exclamation)
            Else
                MyMessage.Show(exp.Message, "", MY_TITLE, CustomDialogIcons.Exclamation)
            End If
        End Try
    End Sub
End Class
