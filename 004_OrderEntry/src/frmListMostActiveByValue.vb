' Shows a server-supplied "most active by value" list filtered by exchange, segment, market, an
' optional group or series and a top count, and can open the selected rows as a temporary market
' watch. On load the form sets its screen id, hides the group/series combo, selects "20" as the
' top count, fetches the list and docks the search panel. FillListView sends the filters to a
' servlet and hands the raw response to the list control when the status field is zero.
' OpenMarketWatch relies on PopulateScripColl to rebuild mobjScripColl from the selected rows
' first. Closing only hides the form, so the same instance and its filter state are reused.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Constants
Imports CommonDialog
Imports KeyMaps
Imports Utilities
Imports Search

Public Class frmListMostActiveByValue
    Implements KeyMaps.IKeyMappedForm
    ''' <summary>
    ''' Positions line up with the slots of the key/value arrays built in FillListView, e.g. GROUP =
    ''' 4 and TOP = 5.
    ''' </summary>
    Enum Parameters
        ExchangeId = 0
        SegmentId = 1
        Market = 2
        SIZE = 3
        GROUP = 4
        TOP = 5
    End Enum
    ''' <summary>
    ''' Holds the most recently opened temporary market watch; it is replaced on each successful
    ''' Create MW click.
    ''' </summary>
    Dim mobjTempMW As TemporaryMW
    Dim mobjSearchEventArg As SearchEventArgs
    ''' <summary>
    ''' Rebuilt from scratch by every PopulateScripColl call, so it holds only the scripts from the
    ''' latest selection.
    ''' </summary>
    Dim mobjScripColl As ScriptCollection

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitializeComponent_Custom()

    End Sub

    Private Sub InitializeComponent_Custom()
        gobjUtilityEMS.FillExchangeCombo(cboExchange, True)
        gobjUtilityEMS.FillMarketCombo(cboMarket, True)
        gobjUtilityEMS.FillSegmentCombo(cboSegment, True)
        gobjUtilityEMS.SetExchangeId(cboExchange, gobjUtilityEMS.GetExchangeId(gstrDefaultExchange))
    End Sub

    Public Sub FillListView()
        ' Both arrays have eight slots (indices 0 to 7), and slots 3, 6 and 7 stay Nothing.
        Dim strkeyArray(7) As String
        Dim strvalueArray(7) As String

        strkeyArray(0) = MostActiveByValueBean.f_ExId
        strvalueArray(0) = gobjUtilityEMS.GetExchangeId(cboExchange)
        strkeyArray(1) = MostActiveByValueBean.f_SegmentId

        strvalueArray(1) = gobjUtilityEMS.GetSegmentId(cboSegment)
        strkeyArray(2) = MostActiveByValueBean.f_Market
        strvalueArray(2) = gobjUtilityEMS.GetMarketId(cboMarket)

        strkeyArray(4) = "Group"
        strvalueArray(4) = cboGroupSeries.Text

        strkeyArray(5) = "TOP"
        strvalueArray(5) = CboTop.Text
        Try
            Dim strSrvResponse As String
            strSrvResponse = GetDataFromServer(MostActiveByValueBean.SERVLET_NAME_LIST_MOSTACTIVE_BY_VALUE, strkeyArray, strvalueArray, False, Nothing, False, "")
            Dim objRecordHelper As RecordSplitter.RecordHelper
            objRecordHelper = New RecordSplitter.RecordHelper(strSrvResponse)
            ' Field 0 of record 0 is a status code. Zero means success, and the whole raw response
            ' goes to the list. Otherwise field 1 holds the message shown. A non-numeric status
            ' makes Convert.ToInt16 throw, which lands in the Catch below.
            If Convert.ToInt16(objRecordHelper.getField(0, 0)) = 0 Then
                Me.ctlInheritedList.SetMessage(strSrvResponse)
            Else
                MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.OK)
            End If

        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.OBJECT_Renamed)
        End Try
    End Sub

    Private Sub frmListMostActiveByValue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ctlInheritedList.ScreenId = ScreenConstants.SCREEN_LIST_MOSTACTIVEBYVALUE

        lblGroupSeries.Visible = False
        cboGroupSeries.Visible = False
        ' FindString returns -1 when "20" is not in the list, which leaves the combo with no
        ' selection.
        CboTop.SelectedIndex = CboTop.FindString("20")
        FillListView()
        ' The list control goes through a local variable and is written back afterwards, so
        ' whatever the helper leaves in that variable becomes ctlInheritedList.
        Dim objInheritedList As Control = ctlInheritedList
        ShowDockableMsgPnl(Me, Me.pnlSearch, "Most Active By Value", 3, objInheritedList, Me.dockmanger)
        ctlInheritedList = objInheritedList
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FillListView()
    End Sub

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancelling the close and hiding keeps the form alive, so btnClose and the window's close box
    ''' both only hide it.
    ''' </summary>
    Private Sub frmListMostActiveByValue_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Me.Hide()
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Re-runs the search after a column resize or move so the list is refilled under the new
    ''' layout.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        btnFind_Click(Me, New System.EventArgs)
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        gobjUtilityEMS.OnExchangesChanged(cboExchange, cboMarket, cboSegment, True, Nothing)
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        gobjUtilityEMS.OnMarketChanged(cboExchange, cboMarket, cboSegment, False, Nothing)

        ' Cleared first so an old group or series list never survives a market or exchange switch.
        cboGroupSeries.DataSource = Nothing
        If Not cboMarket.Text.Equals("Equity") Then
            Me.lblGroupSeries.Visible = False
            Me.cboGroupSeries.Visible = False
        Else
            lblGroupSeries.Visible = True
            Me.cboGroupSeries.Visible = True
            ' BSE fills group names and NSE fills series names, each from the SQL-backed source
            ' when either LDB flag is set. Any other exchange leaves the combo visible but empty.
            If cboExchange.Text.Equals("BSE") Then
                lblGroupSeries.Text = "Group"
                If gblnLDBSelf OrElse gblnLDBAll Then
                    cboGroupSeries.DataSource = gobjUtilitySQLScript.GetDistinctGroup
                Else
                    cboGroupSeries.DataSource = gobjUtilityScript.GetDistinctGroup
                End If
            ElseIf cboExchange.Text.Equals("NSE") Then
                lblGroupSeries.Text = "Series"
                If gblnLDBSelf OrElse gblnLDBAll Then
                    cboGroupSeries.DataSource = gobjUtilitySQLScript.GetDistinctSeries
                Else
                    cboGroupSeries.DataSource = gobjUtilityScript.GetDistinctSeries
                End If
            End If
        End If
    End Sub


    Private Sub btnCreateMW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateMW.Click
        OpenMarketWatch()
    End Sub

    Private Sub OpenMarketWatch()
        ' A market watch is opened only if the list has rows and at least one selected row
        ' resolves to a script.
        If ctlInheritedList.Items.Count > 0 Then
            PopulateScripColl()
            If mobjScripColl IsNot Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New SearchEventArgs(mobjScripColl, Nothing, "")
                mobjTempMW = New TemporaryMW("Most Active By Value " & cboExchange.Text, mobjSearchEventArg)
            End If
        End If
    End Sub

    Private Sub PopulateScripColl()
        Dim arlist As New ArrayList
        Dim strTempexchangeId As String()
        Dim strToken As String()
        Dim strTempToken As String
        Dim strTempMarketId As String()
        Dim objScript As IScript
        ' Each key-map constant is resolved through the base form to a FormColumnMap whose column
        ' name pulls that column's values from the selected rows. The three arrays are read index
        ' by index as the same rows.
        strTempexchangeId = CType(ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.EXCHANGE, ""), FormColumnMap).ActualColumnName), String())
        strTempMarketId = CType(ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.MARKET, ""), FormColumnMap).ActualColumnName), String())
        strToken = CType(ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.TOKEN, ""), FormColumnMap).ActualColumnName), String())

        Dim strTempExchangeSeriesSymbol As String
        mobjScripColl = New ScriptCollection
        ' A required column that is not displayed yields Nothing in slot 0. The method then warns
        ' and returns with the collection empty, so OpenMarketWatch opens nothing.
        If strTempexchangeId(0) Is Nothing OrElse strTempMarketId(0) Is Nothing OrElse strToken(0) Is Nothing Then
            MyMessage.Show("Please select Exchange,Segment and Token Columns from the SelectColumn option.", gstrMyTitle, Me.Text, CustomDialogIcons.OK)
            Return
        End If
        Dim intCount As Integer
        For intCount = 0 To strTempexchangeId.Length - 1
            ' Rows with a blank exchange, market or token are skipped.
            If strTempexchangeId(intCount).Trim.Length > 0 AndAlso strTempMarketId(intCount).Trim.Length > 0 AndAlso strToken(intCount).Trim.Length > 0 Then
                Dim strExchangeId As String = gobjUtilityEMS.GetExchangeId(strTempexchangeId(intCount).Trim)
                ' The market column's text is first turned into a segment id, and that segment id
                ' is then mapped to a market id.
                Dim strMarketId As String = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(gobjUtilityEMS.GetSegmentId(strTempMarketId(intCount).Trim), "")
                strTempToken = strToken(intCount).Trim
                ' For example, token "500325", exchange id "1" and market id "2" give the key
                ' "500325^1^2". A repeated key is ignored, so the same script is added only once.
                strTempExchangeSeriesSymbol = strTempToken & "^" & strExchangeId & "^" & strMarketId
                If Not arlist.Contains(strTempExchangeSeriesSymbol) Then
                    arlist.Add(strTempExchangeSeriesSymbol)
                    objScript = gobjUtilityScript.GetScript(CInt(strExchangeId), CLng(strTempToken), CInt(strMarketId))
                    ' Scripts the lookup cannot find are left out, but their key stays in arlist.
                    If objScript IsNot Nothing Then
                        mobjScripColl.Add(objScript)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The interface lookup returns the requested name unchanged.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return pstrName
    End Function
End Class
