' Lists the logged-in user's alerts, filtered by the search control, and lets the user add, edit
' or delete them. Load fills the parameter-name array once, hooks the market combo boxes inside
' the search control and then calls FillListView. FillListView copies the current selections into
' the parallel value array and posts both arrays to the list servlet. Add and Edit open
' frmUserAlerts and subscribe FillListView to its AlertSaved event so the list reloads after a
' save. Delete posts the selected row's id and reloads only on success.
Imports CommonDialog

Partial Public Class frmListUserAlerts
    Inherits GUI.cmpForm

    ''' <summary>
    ''' Holds the split response of the most recent list fetch and is replaced on every FillListView
    ''' call.
    ''' </summary>
    Private mobjRecordHelper As RecordSplitter.RecordHelper


#Region "Parameter Constants"
    ''' <summary>
    ''' Each member is an index into both parameter arrays, from Exchange = 0 to BackOfficeId = 8,
    ''' and SIZE = 9 is the count.
    ''' </summary>
    Enum USER_ALERTS
        Exchange
        Market
        Symbol
        Series
        BuySell
        InstrumentName
        OptionType
        UserId
        BackOfficeId
        SIZE
    End Enum
    ''' <summary>
    ''' Upper bound SIZE + 2 = 11 gives 12 slots, and slots 9 to 11 are never assigned here, so they
    ''' stay Nothing. Names are set once in Load and are paired with values by index.
    ''' </summary>
    Private mstrParameterName(USER_ALERTS.SIZE + 2) As String
    ''' <summary>
    ''' Refilled from the search control on every fetch.
    ''' </summary>
    Private mstrParameterValues(USER_ALERTS.SIZE + 2) As String
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent because ctlSearchControl must already exist before its
        ' login details are assigned.
        InitializeCustomComponent()
    End Sub

    Private Sub InitializeCustomComponent()
        ctlSearchControl.LoginDetails = gobjUtilityLoginDetails
    End Sub

    Public Sub FillListView()
        ctlInheritedList.Items.Clear()
        ctlInheritedList.Clear()
        Me.Cursor = Cursors.WaitCursor
        ' An id of "0" means no exchange is chosen, so the parameter is sent as Nothing and does
        ' not filter.
        If ctlSearchControl.SelectedExchangeId <> "0" Then
            mstrParameterValues(USER_ALERTS.Exchange) = ctlSearchControl.SelectedExchangeId
        Else
            mstrParameterValues(USER_ALERTS.Exchange) = Nothing
        End If
        If ctlSearchControl.SelectedMarketId <> "0" Then
            mstrParameterValues(USER_ALERTS.Market) = ctlSearchControl.SelectedMarketId
        Else
            mstrParameterValues(USER_ALERTS.Market) = Nothing
        End If
        mstrParameterValues(USER_ALERTS.Symbol) = ctlSearchControl.SelectedSymbol
        mstrParameterValues(USER_ALERTS.Series) = ctlSearchControl.SelectedSeries
        mstrParameterValues(USER_ALERTS.BuySell) = ctlSearchControl.SelectedBuySell
        mstrParameterValues(USER_ALERTS.InstrumentName) = ctlSearchControl.SelectedInstrumentName
        mstrParameterValues(USER_ALERTS.OptionType) = ctlSearchControl.SelectedOptionType
        ' The user parameter always comes from the login details, not the search control, so every
        ' query is scoped to the current user.
        mstrParameterValues(USER_ALERTS.UserId) = CStr(gobjUtilityLoginDetails.UserId)
        mstrParameterValues(USER_ALERTS.BackOfficeId) = ctlSearchControl.SelectedAccount
        Dim strResponse As String
        Try
            ' If the request throws, the list stays cleared, a warning is shown and the cursor is
            ' restored before returning.
            strResponse = GetDataFromServer(Constants.UserAlertBean.SERVLET_LIST_USERALERTS, mstrParameterName, mstrParameterValues, False, Nothing, False, "")
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.MSG_WARNING)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        mobjRecordHelper = New RecordSplitter.RecordHelper(strResponse)
        ' Only when the first field of the first record equals 0 is the whole raw response handed
        ' to the list's SetMessage. Any other first field leaves the list empty here.
        If mobjRecordHelper.getField(0, 0) = 0 Then
            ctlInheritedList.SetMessage(strResponse)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Order matters here. The handlers are wired and the parameter names filled before the first
    ''' fetch, because FillListView sends mstrParameterName as it stands.
    ''' </summary>
    Private Sub frmListUserAlerts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetMarketHandler()
        ctlInheritedList.MultiSelect = False
        Me.AcceptButton = btnRefresh
        Me.CancelButton = btnClose
        mstrParameterName(USER_ALERTS.Exchange) = Constants.SearchConstants.PARAMEXCHANGE
        mstrParameterName(USER_ALERTS.Market) = Constants.SearchConstants.PARAMMARKET
        mstrParameterName(USER_ALERTS.Symbol) = Constants.SearchConstants.PARAMSYMBOL
        mstrParameterName(USER_ALERTS.Series) = Constants.SearchConstants.PARAMSERIES
        mstrParameterName(USER_ALERTS.BuySell) = Constants.SearchConstants.PARAMBUYSELLINDICATOR
        mstrParameterName(USER_ALERTS.InstrumentName) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrParameterName(USER_ALERTS.OptionType) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrParameterName(USER_ALERTS.UserId) = Constants.SearchConstants.PARAMUSER
        mstrParameterName(USER_ALERTS.BackOfficeId) = Constants.SearchConstants.PARAMACCOUNT
        ' Seeds the account filter with the user's back office id, so the first fetch already
        ' carries it.
        ctlSearchControl.SelectedAccount = gobjUtilityLoginDetails.UserBackOfficeId
        ShowDockableMsgPnl(Me, pnlSearch, "UserAlert Search.", 3, ctlInheritedList, dockmanger)
        FillListView()
    End Sub

#Region "GetMarketHandler Function"
    ''' <summary>
    ''' Checks only the direct children of the search control. A child matches when its type name
    ''' equals the combo box type constant and its name contains "MARKET" in any case.
    ''' </summary>
    Private Sub GetMarketHandler()
        For Each Ctrl As Control In ctlSearchControl.Controls
            If Ctrl.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
                If Ctrl.Name.ToUpper.IndexOf("MARKET") > -1 Then
                    AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, AddressOf Market_SelectionIndexChanged
                End If
            End If
        Next
    End Sub
#End Region 'GetMarketHandler Function

#Region "Market On Index Change Function"

#Region "Index Change Handler Function"
    ''' <summary>
    ''' Shows or hides search fields to match the selected market text. Equity shows symbol and
    ''' series. Derivative or commodities show instrument type, option type and symbol but hide
    ''' series. "All" shows only symbol. Fields that are hidden are also cleared so they cannot
    ''' filter. Any other text changes nothing. Members are called on sender late-bound, since it is
    ''' typed Object.
    ''' </summary>
    Private Sub Market_SelectionIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If sender.GetType.ToString = Constants.General.TYPE_COMBO_BOX Then
            If sender.Name.ToUpper.IndexOf("MARKET") > -1 Then
                If sender.Text.ToUpper = Constants.General.SGT_EQUITY.ToUpper Then
                    ctlSearchControl.SelectedInstrumentName = ""
                    ctlSearchControl.SelectedOptionType = ""
                    ctlSearchControl.ShowInstrumentType = False
                    ctlSearchControl.ShowOptionType = False
                    ctlSearchControl.ShowSymbol = True
                    ctlSearchControl.ShowSeries = True
                End If
                If sender.Text.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper Or sender.Text.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper Then
                    ctlSearchControl.SelectedInstrumentName = ""
                    ctlSearchControl.SelectedOptionType = ""
                    ctlSearchControl.SelectedSymbol = ""
                    ctlSearchControl.SelectedSeries = ""
                    ctlSearchControl.ShowInstrumentType = True
                    ctlSearchControl.ShowOptionType = True
                    ctlSearchControl.ShowSymbol = True
                    ctlSearchControl.ShowSeries = False
                End If
                If sender.Text.ToUpper = "All".ToUpper Then
                    ctlSearchControl.SelectedInstrumentName = ""
                    ctlSearchControl.SelectedOptionType = ""
                    ctlSearchControl.ShowInstrumentType = False
                    ctlSearchControl.ShowOptionType = False
                    ctlSearchControl.ShowSymbol = True
                    ctlSearchControl.ShowSeries = False
                    ctlSearchControl.SelectedSymbol = ""
                    ctlSearchControl.SelectedSeries = ""
                End If
            End If
        End If
    End Sub
#End Region 'Index Change Handler Function

#End Region 'Market On Index Change Function

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        FillListView()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim objUserAlerts As New frmUserAlerts
        ' AlertSaved is raised by the editor, and the handler reloads this list after a save.
        RemoveHandler objUserAlerts.AlertSaved, AddressOf Me.FillListView
        AddHandler objUserAlerts.AlertSaved, AddressOf Me.FillListView
        ' The ADD_MODE constant, passed as the alert id, puts the editor into create mode.
        objUserAlerts.UserAlertId = CStr(Constants.General.ADD_MODE)
        objUserAlerts.UserID = CStr(gobjUtilityLoginDetails.UserId)
        objUserAlerts.UserLogin = gobjUtilityLoginDetails.UserLoginId
        objUserAlerts.ListUserAlertsForm = Me
        ' When the application runs as MDI, the editor shares this form's MDI parent.
        If gblnMDIChild = True Then
            objUserAlerts.MdiParent = Me.MdiParent
        End If
        objUserAlerts.Show()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Requires a selected row. Both counts are evaluated, since And does not short-circuit.
        If ctlInheritedList.Items.Count > 0 And ctlInheritedList.SelectedItems.Count > 0 Then
            Dim objUserAlerts As New frmUserAlerts
            RemoveHandler objUserAlerts.AlertSaved, AddressOf Me.FillListView
            AddHandler objUserAlerts.AlertSaved, AddressOf Me.FillListView
            objUserAlerts.ListUserAlertsForm = Me
            ' The first column holds the alert id. Converting it through Integer and back
            ' normalises the text, so "0042" becomes "42". A non-numeric value throws
            ' InvalidCastException.
            objUserAlerts.UserAlertId = CStr(CType(ctlInheritedList.SelectedItems(0).Text, Integer))
            If gblnMDIChild = True Then
                objUserAlerts.MdiParent = Me.MdiParent
            End If
            objUserAlerts.Show()
        Else
            MyMessage.Show("Please select User Alert", gstrMyTitle, Me.Text, CustomDialogIcons.MSG_WARNING)
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If ctlInheritedList.Items.Count > 0 And ctlInheritedList.SelectedItems.Count > 0 Then

            Dim strUserAlertId As String = ctlInheritedList.SelectedItems(0).Text
            ' Three slots are declared, but only index 0, named "ID", is filled. The same holds
            ' for the value array below.
            Dim strParamName(2) As String
            strParamName(0) = "ID"

            Dim strParamValue(2) As String
            strParamValue(0) = strUserAlertId
            ' This call is not wrapped in Try, so any exception it raises leaves this handler.
            Dim strResponse As String = GetDataFromServer(Constants.UserAlertBean.SERVLET_DELETE_USERALERT, strParamName, strParamValue, False, Nothing, False, "")
            Dim objRecordHelper As New RecordSplitter.RecordHelper(strResponse)
            ' A first field equal to SUCCESS_FLAG means the delete succeeded, and the list is then
            ' refetched. Otherwise field 1 of the first record is shown as the server's message.
            If objRecordHelper.getField(0, 0) = Constants.General.SUCCESS_FLAG Then
                MyMessage.Show("Successfully Deleted", gstrMyTitle, Me.Text, CustomDialogIcons.MSG_INFO)
                FillListView()
            Else
                MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.MSG_INFO)
            End If

        Else
            MyMessage.Show("Please select User Alert", gstrMyTitle, Me.Text, CustomDialogIcons.MSG_WARNING)
        End If
    End Sub

    ''' <summary>
    ''' Closing the form leaves any open editor forms showing.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
