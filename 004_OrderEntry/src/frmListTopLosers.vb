' Shows a list of top-losing scrips filtered by exchange, segment, market, an optional group or
' series, and a top count, fetched by a server call and handed to the inherited list control.
' Loading the form picks the default count and fills the list, and Find or a finished column
' resize fetches it again. Changing the market decides whether the group/series combo is shown and
' which source fills it. The market-watch button gathers distinct exchange, segment and token rows
' from the list's selected values into a script collection and builds a temporary market watch
' from them. Closing only hides the form, so the same instance and its filter choices stay alive.
Option Explicit On

Imports System.ComponentModel
Imports CommonDialog
Imports KeyMaps
Imports KeyMaps.KeyMapConstants
Imports Constants
Imports Constants.ScreenConstants

Public Class frmListTopLosers
    Inherits GUI.cmpForm
    Implements KeyMaps.IKeyMappedForm

#Region "VARIABLES"

    Dim mobjTempMW As TemporaryMW
    Dim mobjSearchEventArg As Search.SearchEventArgs
    Dim mobjScripColl As Utilities.ScriptCollection

#End Region

    ''' <summary>
    ''' Each member is an index into the parallel field-name and value arrays that FillListView
    ''' sends, so a name and its value must share the same position.
    ''' </summary>
    Public Enum Parameters
        ExchangeId
        SegmentId
        Market
        SIZE
        GROUP
        TOP
    End Enum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitializeComponent_Custom()
    End Sub

    Private Sub InitializeComponent_Custom()
        gobjUtilityEMS.FillExchangeCombo(cboExchange, False)
        gobjUtilityEMS.FillMarketCombo(cboMarket, False)
        gobjUtilityEMS.FillSegmentCombo(cboSegment, False)
        gobjUtilityEMS.SetExchangeId(cboExchange, gobjUtilityEMS.GetExchangeId(gstrDefaultExchange))
    End Sub
    ''' <summary>
    ''' Builds the request from the combos and calls GetDataFromServer. The reply is parsed with
    ''' RecordHelper, and field (0,0) acts as a status. When it is 0, the whole raw reply goes to
    ''' the list through SetMessage. Otherwise field (0,1) is shown as the message. Failures in the
    ''' call, the parsing or the Int16 conversion are shown in a message box and do not leave the
    ''' method.
    ''' </summary>
    Public Sub FillListView()
        Dim objGetTopLosers As String
        ' The upper bound is 7, so there are eight slots; any position not set below stays
        ' Nothing.
        Dim aryFields(7) As String
        Dim aryValues(7) As String
        Dim objRecordSplitter As RecordSplitter.RecordHelper

        aryFields(Parameters.ExchangeId) = TopLoserBean.f_ExId
        aryValues(Parameters.ExchangeId) = gobjUtilityEMS.GetExchangeId(cboExchange)

        aryFields(Parameters.SegmentId) = TopLoserBean.f_SegmentId
        aryValues(Parameters.SegmentId) = gobjUtilityEMS.GetSegmentId(cboSegment)

        aryFields(Parameters.Market) = TopLoserBean.f_Market
        aryValues(Parameters.Market) = gobjUtilityEMS.GetMarketId(cboMarket)

        ' The group/series text is sent whether or not that combo is currently visible.
        aryFields(Parameters.GROUP) = "Group"
        aryValues(Parameters.GROUP) = cboGroupSeries.Text

        aryFields(Parameters.TOP) = "TOP"
        aryValues(Parameters.TOP) = CboTop.Text

        Try
            objGetTopLosers = GetDataFromServer(TopLoserBean.SERVLET_NAME_LIST_TOP_LOSERS, aryFields, aryValues, False, Nothing, False, "")
            objRecordSplitter = New RecordSplitter.RecordHelper(objGetTopLosers)
            If Convert.ToInt16(objRecordSplitter.getField(0, 0)) = 0 Then
                ctlInheritedList.SetMessage(objGetTopLosers)
            Else
                MyMessage.Show(objRecordSplitter.getField(0, 1), gstrMyTitle, Me.Text, CType(5, CommonDialog.CustomDialogIcons))
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CType(5, CommonDialog.CustomDialogIcons))
        End Try
    End Sub

    ''' <summary>
    ''' ScreenId is set before the first FillListView, so the list is tied to this screen before any
    ''' data arrives. The group/series controls start hidden and appear only after a market change.
    ''' </summary>
    Private Sub frmListTopLosers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ctlInheritedList.ScreenId = SCREEN_LIST_TOPLOSERS

        lblGroupSeries.Visible = False
        cboGroupSeries.Visible = False
        ' FindString matches by prefix, so the first entry starting with "20" becomes the default
        ' top count.
        CboTop.SelectedIndex = CboTop.FindString("20")
        FillListView()

        ShowDockableMsgPnl(Me, pnlSearch, "Top Losers", 3, ctlInheritedList, dockmanger)
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FillListView()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancelling the close and hiding keeps the instance and its state for reuse. The Close button
    ''' also ends up here.
    ''' </summary>
    Private Sub frmListTopLosers_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Hide()
        e.Cancel = True
    End Sub

    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        Me.btnFind_Click(Me, New EventArgs)
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        gobjUtilityEMS.OnExchangesChanged(cboExchange, cboMarket, cboSegment, False, Nothing)
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        gobjUtilityEMS.OnMarketChanged(cboExchange, cboMarket, cboSegment, False, Nothing)
        ' The old data source is cleared first, so groups or series from a previous exchange never
        ' remain. Only the "Equity" market shows the combo. BSE fills it with groups and NSE with
        ' series, and the local-database flags pick the SQL source over the script utility. Any
        ' other exchange leaves the combo visible but empty.
        cboGroupSeries.DataSource = Nothing
        If Not cboMarket.Text.Equals("Equity") Then
            lblGroupSeries.Visible = False
            cboGroupSeries.Visible = False
            Exit Sub
        Else
            lblGroupSeries.Visible = True
            cboGroupSeries.Visible = True
        End If

        If cboExchange.Text.Equals("BSE") Then
            lblGroupSeries.Text = "Group"
            If gblnLDBSelf OrElse gblnLDBAll Then
                cboGroupSeries.DataSource = gobjUtilitySQLScript.GetDistinctGroup()
            Else
                cboGroupSeries.DataSource = gobjUtilityScript.GetDistinctGroup()
            End If
        ElseIf cboExchange.Text.Equals("NSE") Then
            lblGroupSeries.Text = "Series"
            If gblnLDBSelf OrElse gblnLDBAll Then
                cboGroupSeries.DataSource = gobjUtilitySQLScript.GetDistinctSeries()
            Else
                cboGroupSeries.DataSource = gobjUtilityScript.GetDistinctSeries()
            End If
        End If
    End Sub


    Private Sub btnCreateMW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateMW.Click
        OpenMarketWatch()
    End Sub
    ''' <summary>
    ''' A new TemporaryMW is built only when the list has rows and at least one script was resolved.
    ''' It replaces any earlier one held in mobjTempMW.
    ''' </summary>
    Private Sub OpenMarketWatch()
        If ctlInheritedList.Items.Count > 0 Then
            PopulateScripColl()
            If Not mobjScripColl Is Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New Search.SearchEventArgs(mobjScripColl, Nothing, "")
                mobjTempMW = New TemporaryMW("Top Losers " + Me.cboExchange.Text, mobjSearchEventArg)
            End If
        End If
    End Sub

    Private Sub PopulateScripColl()
        ' The base form maps the EXCHANGE, MARKET and TOKEN keys to the real column names. The
        ' segment text is read from the MARKET column.
        Dim arrExg() As String = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(EXCHANGE, ""), FormColumnMap).ActualColumnName)
        Dim arrSeg() As String = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(MARKET, ""), FormColumnMap).ActualColumnName)
        Dim arrToken() As String = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(TOKEN, ""), FormColumnMap).ActualColumnName)
        Dim arrDistinctExchSegToken As New ArrayList
        Dim objScrip As Utilities.IScript
        mobjScripColl = New Utilities.ScriptCollection
        Dim objExchNseg As String
        ' If a needed column is not displayed, its first value is Nothing. The method then returns
        ' with the freshly created, empty collection, so OpenMarketWatch builds nothing.
        If arrExg(0) Is Nothing OrElse arrSeg(0) Is Nothing OrElse arrToken(0) Is Nothing Then
            MyMessage.Show("Please select Exchange,Segment and Token Columns from the SelectColumn option.", gstrMyTitle, Me.MyText, CType(1, CustomDialogIcons))
            Exit Sub
        End If
        For i As Integer = 0 To arrExg.Length - 1
            Dim strExchange As String
            Dim strSegment As String
            Dim strToken As String

            ' Rows with a blank exchange, segment or token are skipped.
            If arrExg(i).Trim.Length > 0 AndAlso arrSeg(i).Trim.Length > 0 AndAlso arrToken(i).Trim.Length > 0 Then

                strExchange = gobjUtilityEMS.GetExchangeId(arrExg(i).Trim)
                strSegment = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(gobjUtilityEMS.GetSegmentId(arrSeg(i).Trim), "")
                strToken = arrToken(i).Trim

                ' For example, token 500, exchange 1 and segment 2 give the key "500^1^2". A
                ' repeated key is ignored, so each script is looked up and added once.
                objExchNseg = (strToken & "^" & strExchange & "^" & strSegment)

                If Not arrDistinctExchSegToken.Contains(objExchNseg) Then
                    arrDistinctExchSegToken.Add(objExchNseg)
                    objScrip = gobjUtilityScript.GetScript(CInt(strExchange), CLng(strToken), CInt(strSegment))
                    If Not objScrip Is Nothing Then mobjScripColl.Add(objScrip)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The interface lookup simply returns the requested name unchanged.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return pstrName
    End Function

    Private Sub cboSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSegment.SelectedIndexChanged

    End Sub

End Class
