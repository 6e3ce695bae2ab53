' A Windows Forms user control that looks up user licences on the server with the
' "ListUserLicences" request, either for one user's back-office id or by a licence-status filter.
' Initialize must run first, because it sets up the login details, the server and utility objects,
' and the embedded licence control's HideControl event. Refresh sends the request and reads the
' reply through RecordHelper. A status search fills the list view. A user search shows the licence
' panel read-only. Add and Edit open that panel for changes, and HideUserLicenceControl restores
' the layout. Setting BackOfficeId locks the control to a single user.
Option Strict Off
Option Explicit On

Imports System.drawing
Imports System.Windows.Forms

Imports Utilities.UtilitiesHelper
Imports DataForStocks
Imports RecordSplitter
Imports CommonDialog

Public Class ListUserLicences

    Private mobjutilityEMS As UtilityEMS
    Private mobjGetDataFromServer As GetDataForStocks
    Private mobjRecordHelper As RecordHelper
    ''' <summary>
    ''' Only element 0 of these parameter arrays is ever set here, to either the status filter or
    ''' the back-office id, so the other five slots stay Nothing.
    ''' </summary>
    Private mstrParameterNames(5) As String
    Private mstrParameterValues(5) As String
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True
    ''' <summary>
    ''' Set by the BackOfficeId setter so that Cancel and HideUserLicenceControl keep Add, Close and
    ''' the login control locked.
    ''' </summary>
    Private mblnOpenedInUserTab As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Refresh relies on mobjGetDataFromServer, so this must run before BackOfficeId is set or
    ''' Refresh is clicked.
    ''' </summary>
    Public Sub Initialize()
        ctlLoginControl.LoginDetails = UtilityLoginDetails.GETInstance()
        mobjutilityEMS = UtilityEMS.GetInstance
        mobjGetDataFromServer = GetDataForStocks.GetInstance
        pnlUserControl.Visible = False
        radSearchByUser.Checked = True
        ctlUserLicence.InitializeControl()
        ' When the embedded licence control raises HideControl, it passes a flag that decides
        ' whether the list is fetched again.
        AddHandler ctlUserLicence.HideControl, AddressOf HideUserLicenceControl
        'Initialize the Search User Control
        ctlUserLicenceSearchControl.InitializeControl()
        ctlUserLicenceSearchControl.ControlForSearch()
    End Sub

    Public WriteOnly Property BackOfficeId() As String

        Set(ByVal value As String)
            ' Does nothing if ctlLoginControl is Nothing. Otherwise it fills in the id, disables
            ' the login control, Close and Add, and runs a search straight away.
            If ctlLoginControl Is Nothing = False Then
                ctlLoginControl.SetTxtBackOfficeId = value
                ctlLoginControl.Enabled = False
                btnClose.Enabled = False
                btnRefresh_Click(Nothing, Nothing)
                btnAdd.Enabled = False
                mblnOpenedInUserTab = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' The parameter pair comes from whichever radio button is checked. In the reply, field (0,0)
    ''' must equal the success flag, and on failure field (0,1) holds the message shown to the user.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        If radSearchByExMkt.Checked = True Then
            mstrParameterNames(0) = "UlLicensestatus"
            mstrParameterValues(0) = CStr(ctlUserLicenceSearchControl.FetchLicenceValue())
        Else
            mstrParameterNames(0) = "userbackofficeId"
            mstrParameterValues(0) = ctlLoginControl.SubUserLoginId


        End If
        Dim strMessage As String = mobjGetDataFromServer.GetDataFromServer("ListUserLicences", mstrParameterNames, mstrParameterValues, False, Nothing)
        mobjRecordHelper = New RecordHelper(strMessage)
        If Not mobjRecordHelper.getField(0, 0) = Constants.General.SUCCESS_FLAG Then
            MyMessage.Show(mobjRecordHelper.getField(0, 1), "", Me.Text, CustomDialogIcons.ERROR_ICON)
        Else
            'button is for searching list 
            If radSearchByExMkt.Checked = True Then
                pnlUserControl.Visible = False
                lstListView.Visible = True
                ' Drops the first six characters of the reply, then puts in front of the remaining
                ' records a header built from field (0,2) and three column names (Id, Backoffice
                ' Id, UserLicenceStatus). btnEdit later reads the second and third sub-items of a
                ' row.
                strMessage = strMessage.Remove(0, 6)
                strMessage = "0||" + mobjRecordHelper.getField(0, 2) + "|3~Id|Backoffice Id|UserLicenceStatus~SLNO|SLAO|SLAO~50|180|0~-1|-1|-1" + strMessage
                lstListView.SetMessage(strMessage)
            Else
                pnlUserControl.Visible = True
                lstListView.Visible = False
                ' Field (1,2) must convert to Long, or CType throws. The panel is then shown
                ' disabled with Save hidden, so the licence stays read-only until Edit is clicked.
                ctlUserLicence.PopulatedExMktFromUserLicence(CType(mobjRecordHelper.getField(1, 2), Long))
                ctlUserLicence.SetBackOfficeId(ctlLoginControl.SubUserLoginId)
                ctlUserLicence.HideSaveButton(True)
                pnlUserControl.Enabled = False

            End If
        End If

        ' The helper is only needed while the reply is parsed, so it is released after each
        ' refresh.
        mobjRecordHelper = Nothing

    End Sub

    ''' <summary>
    ''' Clears the licence control and shows it enabled with Save visible, in place of the list.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        pnlUserControl.Enabled = True
        pnlUserControl.Visible = True
        lstListView.Visible = False
        ctlUserLicence.RefreshControl()
        ctlUserLicence.HideSaveButton(False)
    End Sub

    ''' <summary>
    ''' In user mode, Edit only works once a successful refresh has made the panel visible. In
    ''' status mode it needs a selected row. It reuses btnAdd_Click to reset and open the panel,
    ''' shows the list again, and loads the row's back-office id and its licence value, which must
    ''' be numeric.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If radSearchByUser.Checked = True Then
            If pnlUserControl.Visible = True Then
                pnlUserControl.Enabled = True
                ctlUserLicence.HideSaveButton(False)
                btnAdd.Enabled = False

            End If
        Else
            If lstListView.Visible = True Then
                If lstListView.SelectedItems.Count = 0 Then
                    MyMessage.Show("Please select a record for editing.", "", Me.Text, CustomDialogIcons.ERROR_ICON)
                Else
                    btnAdd_Click(Nothing, Nothing)
                    lstListView.Visible = True
                    ctlUserLicence.SetBackOfficeId(lstListView.SelectedItems(0).SubItems.Item(1).Text)
                    ctlUserLicence.PopulatedExMktFromUserLicence(CType(lstListView.SelectedItems(0).SubItems.Item(2).Text, Long))
                End If
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        pnlUserControl.Visible = False
        lstListView.Visible = False
        ' In single-user mode Add stays disabled after Cancel.
        btnAdd.Enabled = Not mblnOpenedInUserTab
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If Not Me.ParentForm Is Nothing Then
            Me.ParentForm.Close()
        End If
    End Sub

    Private Sub radSearchByExMkt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSearchByExMkt.CheckedChanged
        If radSearchByExMkt.Checked = True Then
            ' A status search ignores the back-office id, so the id is cleared and the login
            ' control disabled. Switching back clears the status selections.
            ctlLoginControl.SetTxtBackOfficeId = ""
            ctlLoginControl.Enabled = False
        Else
            ctlLoginControl.Enabled = True
            ctlUserLicenceSearchControl.DeSelectAll()
        End If


    End Sub

    Private Sub radSearchByUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSearchByUser.CheckedChanged
        If radSearchByUser.Checked = True Then
            ctlUserLicenceSearchControl.Enabled = False
        Else
            ctlUserLicenceSearchControl.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the panel and turns Add back on, then locks Add, Close and the login control again if
    ''' the control was opened for a single user.
    ''' </summary>
    Private Sub HideUserLicenceControl(ByVal pblnRefresh As Boolean)
        If pblnRefresh Then
            btnRefresh_Click(Nothing, Nothing)
        End If
        pnlUserControl.Visible = False
        btnAdd.Enabled = True
        If mblnOpenedInUserTab Then
            ctlLoginControl.Enabled = False
            btnClose.Enabled = False
            btnAdd.Enabled = False
        End If
    End Sub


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
    ''' Claims the parent form's Accept and Cancel buttons only when they are empty and the matching
    ''' Use flag is True. It gives them up when they are this control's buttons but the flag is
    ''' False. The flags only take effect here, so set them before adding the control to a form.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Not Me.ParentForm Is Nothing Then
            If Me.ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton Then
                    Me.ParentForm.AcceptButton = btnRefresh
                End If
            Else
                If DirectCast(Me.ParentForm.AcceptButton, Button).Handle.ToInt32() = Me.btnRefresh.Handle.ToInt32() AndAlso Not mblnUseAcceptButton Then
                    Me.ParentForm.AcceptButton = Nothing
                End If
            End If
            If Me.ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton Then
                    Me.ParentForm.CancelButton = btnClose
                End If
            Else
                If DirectCast(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = Me.btnClose.Handle.ToInt32 AndAlso Not mblnUseCancelButton Then
                    Me.ParentForm.CancelButton = Nothing
                End If
            End If
        End If
        MyBase.OnParentChanged(e)
    End Sub
End Class
