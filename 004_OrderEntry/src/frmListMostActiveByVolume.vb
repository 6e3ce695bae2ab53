' Queries a server for the most active instruments by volume and shows the result in an inherited
' list control. The filters are exchange, segment, market, group or series, and a top-N count.
' Load sets defaults and runs the first query, and Find or a column resize runs it again. Changing
' the market shows or hides the group/series combo and refills it. Selected rows can open a
' temporary market watch: PopulateScripColl fills the mobjScripColl field, and OpenMarketWatch
' reads it right after, so the two must run in that order.
Imports GUI
Imports KeyMaps.KeyMapConstants
Imports Search
Imports Utilities

Partial Public Class frmListMostActiveByVolume
    Implements KeyMaps.IKeyMappedForm
    ''' <summary>
    ''' The enum values double as positions in FillListView's key and value arrays, so ExchangeId is
    ''' 0, GROUP is 4 and TOP is 5.
    ''' </summary>
    Enum Parameters
        ExchangeId
        SegmentId
        MarketId
        SIZE

        GROUP
        TOP
    End Enum
    Dim mobjTempMW As TemporaryMW
    Dim mobjSearchEventArg As SearchEventArgs
    Dim mobjScripColl As ScriptCollection

    Public Sub New()
        InitializeComponent()
        InitializeComponent_Custom()
    End Sub

    Private Sub InitializeComponent_Custom()
        modMDI.gobjUtilityEMS.FillExchangeCombo(cboExchange, True)
        modMDI.gobjUtilityEMS.FillSegmentCombo(cboSegment, True)
        modMDI.gobjUtilityEMS.FillMarketCombo(cboMarket, True)

        modMDI.gobjUtilityEMS.SetExchangeId(cboExchange, modMDI.gobjUtilityEMS.GetExchangeId(gstrDefaultExchange))
    End Sub
    Public Sub FillListView()
        ' A VB bound of 7 gives eight slots, 0 to 7. Only the positions set below get values, and
        ' the rest are passed as Nothing.
        Dim larrKeys(7) As String
        Dim larrValues(7) As String
        Dim lstrResponse As String
        Dim lobjRecordSplitter As RecordSplitter.RecordHelper


        larrKeys(Parameters.ExchangeId) = Constants.MostActiveByVolumeBean.f_ExId
        larrValues(Parameters.ExchangeId) = modMDI.gobjUtilityEMS.GetExchangeId(cboExchange)
        larrKeys(Parameters.SegmentId) = Constants.MostActiveByVolumeBean.f_SegmentId
        larrValues(Parameters.SegmentId) = modMDI.gobjUtilityEMS.GetSegmentId(cboSegment)

        larrKeys(Parameters.MarketId) = Constants.MostActiveByVolumeBean.f_Market
        larrValues(Parameters.MarketId) = modMDI.gobjUtilityEMS.GetMarketId(cboMarket)

        larrKeys(Parameters.GROUP) = "Group"
        larrValues(Parameters.GROUP) = cboGroupSeries.Text

        larrKeys(Parameters.TOP) = "TOP"
        larrValues(Parameters.TOP) = Me.CboTop.Text
        Try
            lstrResponse = GetDataFromServer(Constants.MostActiveByVolumeBean.SERVLET_NAME_LIST_MOSTACTIVE_BY_VOLUME, larrKeys, larrValues, False, Nothing, False, "")
            lobjRecordSplitter = New RecordSplitter.RecordHelper(lstrResponse)
            ' Field 0 of record 0 is read as a status code. Zero hands the whole response to the
            ' list, and any other value shows field 1 as the error text. A non-numeric status
            ' makes Convert.ToInt16 throw, which the Catch below reports.
            If Convert.ToInt16(lobjRecordSplitter.getField(0, 0)) = 0 Then
                ctlInheritedList.SetMessage(lstrResponse)
            Else
                CommonDialog.MyMessage.Show(lobjRecordSplitter.getField(0, 1), gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.MC_ICONERROR)
            End If
        Catch exp As Exception
            CommonDialog.MyMessage.Show(exp.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.MC_ICONERROR)
        End Try
    End Sub
    Private Sub frmListMostActiveByVolume_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before the first FillListView call, which this handler makes a few lines below.
        ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_LIST_MOSTACTIVEBYVOLUME

        ' The group/series controls stay hidden until a market change picks Equity.
        Me.lblGroupSeries.Visible = False
        Me.cboGroupSeries.Visible = False
        ' FindString matches by prefix and returns -1 when nothing matches, which leaves no Top
        ' value selected for the query.
        Me.CboTop.SelectedIndex = Me.CboTop.FindString("20")
        FillListView()

        modMDI.ShowDockableMsgPnl(DirectCast(Me, System.Windows.Forms.ContainerControl), pnlSearch, "Most Active By Volume", 3, ctlInheritedList, dockmanger)

    End Sub
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FillListView()

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Cancelling the close and hiding instead keeps the form instance and its filter choices.
    ''' btnClose also ends up here, because Me.Close raises Closing.
    ''' </summary>
    Private Sub frmListMostActiveByVolume_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Hide()
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Reruns the query after columns are resized or moved, using the same path as the Find button.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        btnFind_Click(Me, New System.EventArgs())
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        modMDI.gobjUtilityEMS.OnExchangesChanged(cboExchange, cboMarket, cboSegment, True, Nothing)
    End Sub
    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        modMDI.gobjUtilityEMS.OnMarketChanged(cboExchange, cboMarket, cboSegment, False, Nothing)
        ' Clearing the DataSource first keeps old groups or series from staying when the new
        ' market is not Equity or the exchange is neither BSE nor NSE.
        cboGroupSeries.DataSource = Nothing
        If cboMarket.Text.Equals("Equity") = False Then
            Me.lblGroupSeries.Visible = False
            Me.cboGroupSeries.Visible = False
        Else
            Me.lblGroupSeries.Visible = True
            Me.cboGroupSeries.Visible = True
            If cboExchange.Text.Equals("BSE") = True Then
                lblGroupSeries.Text = "Group"
                ' The two flags choose between the SQL-backed script utility and the plain script
                ' utility as the source of groups or series.
                If gblnLDBSelf = True OrElse gblnLDBAll = True Then
                    cboGroupSeries.DataSource = modMDI.gobjUtilitySQLScript.GetDistinctGroup()
                Else
                    cboGroupSeries.DataSource = modMDI.gobjUtilityScript.GetDistinctGroup()
                End If
            ElseIf cboExchange.Text.Equals("NSE") = True Then
                lblGroupSeries.Text = "Series"
                If gblnLDBSelf = True OrElse gblnLDBAll = True Then
                    cboGroupSeries.DataSource = modMDI.gobjUtilitySQLScript.GetDistinctSeries()
                Else
                    cboGroupSeries.DataSource = modMDI.gobjUtilityScript.GetDistinctSeries()
                End If

            End If
        End If

    End Sub
    Private Sub btnCreateMW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateMW.Click
        OpenMarketWatch()
    End Sub
    Private Sub OpenMarketWatch()
        ' Does nothing when the list is empty, and opens a market watch only when at least one
        ' script was resolved.
        If ctlInheritedList.Items.Count > 0 Then
            PopulateScripColl()
            If mobjScripColl Is Nothing = False AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New SearchEventArgs(mobjScripColl, Nothing, "")
                mobjTempMW = New TemporaryMW("Most Active By Volume " + cboExchange.Text, mobjSearchEventArg)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the selected values of the exchange, market and token columns. Each column's real name
    ''' comes from the form's key map. Rows are matched by index across the three arrays.
    ''' </summary>
    Private Sub PopulateScripColl()
        Dim larrScriptNames As ArrayList = New ArrayList
        Dim larrExchange As String() = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.EXCHANGE, ""), KeyMaps.FormColumnMap).ActualColumnName)
        Dim lstrKey As String
        Dim lobjScript As IScript
        Dim larrMarket As String() = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.MARKET, ""), KeyMaps.FormColumnMap).ActualColumnName)
        Dim larrToken As String() = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.TOKEN, ""), KeyMaps.FormColumnMap).ActualColumnName)
        mobjScripColl = New ScriptCollection

        ' Only the first element of each array is checked. A Nothing there is taken to mean the
        ' column is not shown in the list.
        If larrExchange(0) Is Nothing = False AndAlso larrMarket(0) Is Nothing = False AndAlso larrToken(0) Is Nothing = False Then

            For i As Integer = 0 To larrExchange.Length - 1

                If larrExchange(i).Trim.Length > 0 AndAlso larrMarket(i).Trim.Length > 0 AndAlso larrToken(i).Trim.Length > 0 Then
                    Dim lstrExchange As String = modMDI.gobjUtilityEMS.GetExchangeId(larrExchange(i).Trim)
                    ' The market id comes from the segment id of the row's market text, passed
                    ' with an empty instrument name.
                    Dim lstrMarket As String = modMDI.gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(modMDI.gobjUtilityEMS.GetSegmentId(larrMarket(i).Trim), "")
                    Dim lstr24Token As String = larrToken(i).Trim
                    ' For token 500 with exchange id 1 and market id 2, the key is "500^1^2". This
                    ' key drops duplicate rows before GetScript is called.
                    lstrKey = lstr24Token & "^" & lstrExchange & "^" & lstrMarket
                    If larrScriptNames.Contains(lstrKey) = False Then
                        larrScriptNames.Add(lstrKey)
                        ' CInt and CLng need the exchange id, token and market id to be numeric. A
                        ' script that cannot be found is skipped without a message.
                        lobjScript = modMDI.gobjUtilityScript.GetScript(CInt(lstrExchange), CLng(lstr24Token), CInt(lstrMarket))
                        If lobjScript Is Nothing = False Then
                            mobjScripColl.Add(lobjScript)
                        End If
                    End If

                End If

            Next
        Else
            CommonDialog.MyMessage.Show("Please select Exchange,Segment and Token Columns from the SelectColumn option.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.MC_ICONINFO)

        End If


    End Sub

    ''' <summary>
    ''' Returns the requested name itself as the mapped value.
    ''' </summary>
    Public Overloads Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return pstrName
    End Function

End Class
