' Lists top-gaining instruments for a chosen exchange, segment, market, optional group or series,
' and result count. FillListView packs these choices into parallel name/value arrays, queries the
' server and hands the raw reply to the list control, or shows the reply's error text. A market
' change shows the group/series picker only for Equity and fills it from one of two sources
' depending on the LDB flags. The market-watch button turns the selected rows into a deduplicated
' script collection and opens a temporary market watch. Closing only hides the form, so the
' instance and its selections persist.
Imports CommonDialog
Imports Utilities
Imports RecordSplitter
Imports Constants
Imports KeyMaps

Public Class frmListTopGainers
    Implements KeyMaps.IKeyMappedForm

#Region "Variables"
    ''' <summary>
    ''' Holds the most recently opened temporary market watch and is replaced on each successful
    ''' OpenMarketWatch.
    ''' </summary>
    Private mobjTempMW As TemporaryMW
    Private mobjSearchEventArg As Global.Search.SearchEventArgs
    Private mobjScripColl As ScriptCollection

    Public Enum Parameters
        ExchangeId
        SegmentId
        Market
        SIZE
        GROUP
        TOP
    End Enum

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitializeComponent_Custom()
    End Sub

    Private Sub InitializeComponent_Custom()
        modMDI.gobjUtilityEMS.FillExchangeCombo(Me.cboExchange, False)
        modMDI.gobjUtilityEMS.FillMarketCombo(Me.cboMarket, False)
        modMDI.gobjUtilityEMS.FillSegmentCombo(Me.cboSegment, False)
        modMDI.gobjUtilityEMS.SetExchangeId(Me.cboExchange, modMDI.gobjUtilityEMS.GetExchangeId(modMDI.gstrDefaultExchange))
    End Sub

#Region "Method"

    Public Sub FillListView()
        ' Both arrays have eight slots (0 to 7), but only indices 0, 1, 2, 4 and 5 are assigned,
        ' so slots 3, 6 and 7 stay Nothing.
        Dim lstrParamName(7) As String
        Dim lstrParamValue(7) As String
        lstrParamName(0) = TopGainerBean.f_ExId
        lstrParamValue(0) = modMDI.gobjUtilityEMS.GetExchangeId(cboExchange)
        lstrParamName(1) = TopGainerBean.f_SegmentId
        lstrParamValue(1) = modMDI.gobjUtilityEMS.GetSegmentId(cboSegment)
        lstrParamName(2) = TopGainerBean.f_Market
        lstrParamValue(2) = modMDI.gobjUtilityEMS.GetMarketId(cboMarket)

        lstrParamName(4) = "Group"
        lstrParamValue(4) = cboGroupSeries.Text

        lstrParamName(5) = "TOP"
        lstrParamValue(5) = Me.CboTop.Text
        Try
            Dim lstrPrvData As String = GetDataFromServer(TopGainerBean.SERVLET_NAME_LIST_TOP_GAINERS, lstrParamName, lstrParamValue, False, Nothing, False, "")
            Dim lobjRecordHelper As New RecordHelper(lstrPrvData)
            ' Field (0,0) of the reply is a status code: 0 sends the whole reply to the list, and
            ' any other value shows field (0,1) as the message. A non-numeric status makes
            ' Convert.ToInt16 throw, which the Catch below reports.
            If Convert.ToInt16(lobjRecordHelper.getField(0, 0)) = 0 Then
                ctlInheritedList.SetMessage(lstrPrvData)
            Else
                MyMessage.Show(lobjRecordHelper.getField(0, 1), gstrMyTitle, Text, CustomDialogIcons.Error)
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Text, CustomDialogIcons.Error)
        End Try
    End Sub

#End Region

#Region "Form functions"
    Private Sub frmListTopGainers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ctlInheritedList.ScreenId = ScreenConstants.SCREEN_LIST_TOPGAINERS
        Me.lblGroupSeries.Visible = False
        Me.cboGroupSeries.Visible = False
        ' FindString returns the first item starting with "20", or -1 if there is none, which
        ' leaves nothing selected.
        Me.CboTop.SelectedIndex = Me.CboTop.FindString("20")
        FillListView()
        ' The list is filled before the search panel is docked, so the form opens with results
        ' already shown.
        ShowDockableMsgPnl(Me, pnlSearch, "Top Gainers", 3, ctlInheritedList, dockmanger)
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FillListView()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmListTopGainers_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling the close keeps the form alive, so btnClose and the window's close box both
        ' just hide it.
        Me.Hide()
        e.Cancel = True
    End Sub

#End Region


    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        ' Each completed column resize or move re-runs the query and reloads the list.
        btnFind_Click(Me, New EventArgs)
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        modMDI.gobjUtilityEMS.OnExchangesChanged(Me.cboExchange, Me.cboMarket, Me.cboSegment, False, Nothing)
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        modMDI.gobjUtilityEMS.OnMarketChanged(Me.cboExchange, Me.cboMarket, Me.cboSegment, False, Nothing)
        ' The old group/series source is cleared first so it does not linger after switching
        ' markets.
        cboGroupSeries.DataSource = Nothing

        If Not cboMarket.Text.Equals("Equity") Then
            Me.lblGroupSeries.Visible = False
            Me.cboGroupSeries.Visible = False
            Exit Sub
        End If

        Me.lblGroupSeries.Visible = True
        Me.cboGroupSeries.Visible = True

        ' Only BSE and NSE get a data source; any other Equity exchange leaves the picker visible
        ' and empty, with its previous label.
        If Me.cboExchange.Text.Equals("BSE") Then
            lblGroupSeries.Text = "Group"

            '//Check for data feature type LDB
            If gblnLDBSelf OrElse gblnLDBAll Then
                ' When either LDB flag is set, the SQL-backed utility supplies the list instead of
                ' gobjUtilityScript.
                cboGroupSeries.DataSource = gobjUtilitySQLScript.GetDistinctGroup
            Else
                cboGroupSeries.DataSource = gobjUtilityScript.GetDistinctGroup
            End If
        ElseIf Me.cboExchange.Text.Equals("NSE") Then
            lblGroupSeries.Text = "Series"

            '//Check for data feature type LDB
            If gblnLDBSelf OrElse gblnLDBAll Then
                cboGroupSeries.DataSource = gobjUtilitySQLScript.GetDistinctSeries
            Else
                cboGroupSeries.DataSource = gobjUtilityScript.GetDistinctSeries
            End If
        End If

    End Sub

    Private Sub btnCreateMW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateMW.Click
        Call OpenMarketWatch()
    End Sub

    Private Sub OpenMarketWatch()
        ' Nothing opens if the list is empty or no selected row resolves to a script.
        If ctlInheritedList.Items.Count > 0 Then
            Call PopulateScripColl()
            If Not mobjScripColl Is Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New Global.Search.SearchEventArgs(mobjScripColl, Nothing, "")
                mobjTempMW = New TemporaryMW("Top Gainers " & Me.cboExchange.Text, mobjSearchEventArg)
            End If
        End If
    End Sub

    Private Sub PopulateScripColl()
        Dim llstInsKeys As New ArrayList
        ' Column keys are mapped through the base form's key map to actual column names, and the
        ' three arrays are read row by row in parallel.
        Dim lstrExchangeId() As String = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.EXCHANGE, ""), FormColumnMap).ActualColumnName)
        Dim lobjScript As IScript
        Dim lstrMarketId() As String = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.MARKET, ""), FormColumnMap).ActualColumnName)
        Dim lstrToken() As String = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.TOKEN, ""), FormColumnMap).ActualColumnName)
        Dim lstrInsKey As String
        Dim lintCounter As Integer
        mobjScripColl = New ScriptCollection
        ' Only the first element is checked; a Nothing there means the column is not in the view,
        ' so the user is asked to add it.
        If (Not lstrExchangeId(0) Is Nothing AndAlso Not lstrMarketId(0) Is Nothing AndAlso Not lstrToken(0) Is Nothing) = False Then
            MyMessage.Show("Please select Exchange,Segment and Token Columns from the SelectColumn option.", gstrMyTitle, Text, CustomDialogIcons.Exclamation)
            Exit Sub
        End If

        For lintCounter = 0 To lstrExchangeId.Length - 1
            ' Rows with a blank exchange, market or token are skipped.
            If lstrExchangeId(lintCounter).Trim.Length > 0 AndAlso lstrMarketId(lintCounter).Trim.Length > 0 AndAlso lstrToken(lintCounter).Trim.Length > 0 Then
                Dim lstrExchId As String = gobjUtilityEMS.GetExchangeId(lstrExchangeId(lintCounter).Trim)
                Dim lstrMarketIdNum As String = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(gobjUtilityEMS.GetSegmentId(lstrMarketId(lintCounter).Trim), "")
                Dim lstrTokenNo As String = lstrToken(lintCounter).Trim
                ' For example, token 500325, exchange id 1 and market id 2 give the key
                ' "500325^1^2". Selecting the same instrument twice adds it only once.
                lstrInsKey = lstrTokenNo & "^" & lstrExchId & "^" & lstrMarketIdNum
                If llstInsKeys.Contains(lstrInsKey) = False Then
                    llstInsKeys.Add(lstrInsKey)
                    lobjScript = gobjUtilityScript.GetScript(lstrExchId, lstrTokenNo, lstrMarketIdNum)
                    ' Lookups that find no script are dropped silently.
                    If Not lobjScript Is Nothing Then mobjScripColl.Add(lobjScript)
                End If
            End If
        Next
    End Sub

#Region "IBaseForm Members"

    ''' <summary>
    ''' Returns the requested name unchanged.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return pstrName
    End Function

#End Region

End Class
