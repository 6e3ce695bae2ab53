' Refreshes the form's order book list, and a trade book list beside it when the combined book box
' is checked, from one of three sources: a servlet request, a local database query through
' ScreenSQL, or a single record built from a broadcast message. ListOrder forwards to ListOrders,
' which moves the call onto the UI thread. It then picks the source from the status combo and from
' whether local data is available, and either calls the servlet or hands off to AutoRefresh.
' AutoRefresh replaces the whole list, or updates one row once checkForFilter or
' checkForFilterTradeBook accepts the record. While mblnManualRefreshing is True, AutoRefresh does
' nothing, and ListOrders sets it before each servlet request. Column index fields are resolved
' again by InitializeColumnIndexes after each full reload.
#Region " Imports "

Imports KeyMaps.KeyMapConstants
Imports KeyMaps.KeyMapCollection
Imports Constants
Imports RecordSplitter
Imports LocalDb
Imports Filter

Imports System.Text
Imports InheritedList
Imports SocketConnectionManager
Imports HashtableHelper

#End Region

Partial Public Class frmListOrders
    Inherits GUI.cmpForm
    Implements KeyMaps.IKeyMappedForm

#Region " Form Constants"

    ' Column Names
    Private mstrNameParameters As String()
    ''' <summary>
    ''' Paired by position with mstrNameParameters, and passed together with it to
    ''' GetDataByCallingServlet for the order list request.
    ''' </summary>
    Private mstrValueParameters As String()
    ''' <summary>
    ''' ListOrders writes elements 0 and 1 of the matching value array before listing unsent orders,
    ''' so that array needs at least two elements.
    ''' </summary>
    Private mstrUnsentOrdersNameParameters As String()
    Private mstrUnsentOrdersValueParameters As String()
    ''' <summary>
    ''' These trade parameters are sent only when chkShowCombinedBook is checked, as a second
    ''' request after the order list.
    ''' </summary>
    Private mstrTradeNameParameters As String()
    Private mstrTradeValueParameters As String()

#End Region

#Region " Events "

    Public Event EditOrderEvent As EditOrderEventEventHandler
#Region " Variable Declaration "
    Private mobjOrderScreen As ScreenSQL
    Private mobjTradeScreen As ScreenSQL
    ''' <summary>
    ''' The row index follows cboStatus.SelectedIndex. ListOrders compares column 0 with 5, which
    ''' marks the suspended status: that status skips the local database and shows the release
    ''' buttons.
    ''' </summary>
    Public mStrStatus(,) As String

    Private mblnDockSearchPanelLeft As Boolean
    ''' <summary>
    ''' ListOrders does nothing at all until this is True.
    ''' </summary>
    Private mblnLoadComplete As Boolean

    Friend WithEvents btnDelete As GUI.cmpButton
    Friend WithEvents ctlInheritedList As InheritedList.InheritedVirtualListfast
    Friend WithEvents btnDeleteAll As GUI.cmpButton
    Friend WithEvents ctlSearchControl As SearchControl.SearchControl
    Friend WithEvents btnRelease As GUI.cmpButton
    Friend WithEvents cboStatus As GUI.cmpCombobox
    Friend WithEvents btnReleaseAll As GUI.cmpButton
    Friend WithEvents ctlTradeInheritedListview As InheritedList.InheritedVirtualListfast
    Friend WithEvents chkShowCombinedBook As GUI.cmpCheckbox
    Private WithEvents sbpTradesTotal As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents sbpPendingQty As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents sbpValue As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents sbpTradedValue As System.Windows.Forms.ToolStripStatusLabel
#End Region

#Region " Variables "

    ''' <summary>
    ''' Shared by every instance of the form. It maps an upper-cased column header to the field
    ''' position in a broadcast order record. A value of -1 gives an empty cell. A header missing
    ''' from the map comes back as Nothing, which CInt turns into 0.
    ''' </summary>
    Private Shared mobjOrderNameLocationMap As Hashtable
    Private Shared mobjTradeNameLocationMap As Hashtable
    ''' <summary>
    ''' Cleared by GetDataFromLDB when local database data arrives; mblnTradeFetching plays the same
    ''' role for the trade book.
    ''' </summary>
    Private mblnFetching As Boolean
    Private mblnTradeFetching As Boolean
    Private mstrFilterParam() As String
    ''' <summary>
    ''' When True, AutoRefresh returns at once. ListOrders sets it just before each servlet request.
    ''' </summary>
    Private mblnManualRefreshing As Boolean

#End Region

#Region "Columns indexes of ListViews"
    ''' <summary>
    ''' These indexes are filled by InitializeColumnIndexes after each full reload or column move,
    ''' because the user can reorder the columns.
    ''' </summary>
    Private mintQtyColumnIndex As Int16
    Private mintPendingQtyColumnIndex As Int16
    Private mintValueColumnIndex As Int16
    Private mintTotalValueIndex As Int16
    Private mintExchangeIndex As Int16
    Private mintSegmentIndex As Int16
    Private mintInstrumentIndex As Int16
    Private mintOrderIDIndex As Int16
    Private mintBookTypeIndex As Int16
    Private mintPriceIndex As Int16
    Private mintExOrderNoIndex As Int16
    Private mintTriggerPrgIndex As Int16
    Private mintTotaQtyIndex As Int16
    Private mintTotalPenQtyColIndx As Int16

    ''' <summary>
    ''' When False, ProcessCmdKey swallows the Delete key.
    ''' </summary>
    Private mblnFocusOnOrdList As Boolean

#End Region
#End Region

#Region "ChangeColorColumns"
    ''' <summary>
    ''' Returns the shared map itself, so callers see, and can change, the same Hashtable this form
    ''' uses.
    ''' </summary>
    Public Shared ReadOnly Property OrderLocationHash As Hashtable
        Get
            Return mobjOrderNameLocationMap
        End Get
    End Property

    ''' <summary>
    ''' Handles ColumnResizePositionComplete for both lists. With a local database it reloads
    ''' everything through ListOrder(False), so ScreenSQL rebuilds data in the new column order.
    ''' Otherwise only the cached column indexes need refreshing.
    ''' </summary>
    Private Sub onColoPositonsChanged()
        If gblnLDBSelf OrElse gblnLDBAll Then
            ListOrder(False)
        Else
            InitializeColumnIndexes()
        End If
    End Sub

    ''' <summary>
    ''' Most columns are found by fixed header text. The three total columns are found through the
    ''' key map's FormColumnMap.ActualColumnName, so their headers can differ from the key. The
    ''' trigger price header is looked up in upper case.
    ''' </summary>
    Private Sub InitializeColumnIndexes()
        With ctlInheritedList
            mintInstrumentIndex = .GetColumnIndex("Inst Type")
            ' GetValue with a key map constant is expected to return a FormColumnMap; the header
            ' text it holds is what GetColumnIndex searches for.
            mintTotalValueIndex = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.TOTALVALUE, ""), KeyMaps.FormColumnMap).ActualColumnName)
            mintTotaQtyIndex = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.TOTALQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
            mintTotalPenQtyColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.TOTALPENDINGQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
            mintQtyColumnIndex = .GetColumnIndex("Qty")
            mintPendingQtyColumnIndex = .GetColumnIndex("Pending Qty")
            mintValueColumnIndex = .GetColumnIndex("Value")

            mintOrderIDIndex = .GetColumnIndex("OEID")
            mintExchangeIndex = .GetColumnIndex("Exch")
            mintSegmentIndex = .GetColumnIndex("Segment")
            mintBookTypeIndex = ctlInheritedList.GetColumnIndex("Book")
            mintPriceIndex = .GetColumnIndex("Price")
            mintExOrderNoIndex = .GetColumnIndex("Ex. Order No")
            mintTriggerPrgIndex = .GetColumnIndex("Trg Price".ToUpper)
        End With
    End Sub
#End Region

#Region "Set Symbol"

    ''' <summary>
    ''' Presets the search control's symbol and makes that field visible; SetSeries and
    ''' SetInstrumentName follow the same pattern.
    ''' </summary>
    Public WriteOnly Property SetSymbol() As String
        Set(ByVal value As String)
            ctlSearchControl.SelectedSymbol = value
            ctlSearchControl.ShowSymbol = True
        End Set
    End Property

    Public WriteOnly Property SetSeries() As String
        Set(ByVal value As String)
            ctlSearchControl.SelectedSeries = value
            ctlSearchControl.ShowSeries = True
        End Set
    End Property
    Public WriteOnly Property SetInstrumentName() As String
        Set(ByVal value As String)
            ctlSearchControl.SelectedInstrumentName = value
            ctlSearchControl.ShowInstrumentType = True
        End Set
    End Property
    Public Property DockSearchPanelLeft() As Boolean
        Get
            Return mblnDockSearchPanelLeft
        End Get
        Set(ByVal Value As Boolean)
            mblnDockSearchPanelLeft = Value
        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Adds the status labels in the order of this array, which sets their left-to-right order in
    ''' the strip.
    ''' </summary>
    Private Sub IntializeComponent_Custom()
        btnDelete.Tag = ""
        btnDeleteAll.Tag = ""

        sbarStatusStrip.Visible = True
        sbarStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbpTradesTotal, Me.sbpQty, Me.sbpPendingQty, Me.sbpValue, Me.sbpTradedValue})
        ctlSearchControl.ShowUserTypeSelection = False
    End Sub

    ''' <summary>
    ''' Returning True marks the key as handled, so Delete reaches no control unless the order list
    ''' has focus.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Delete AndAlso Not mblnFocusOnOrdList Then
            Return True
        Else
            ProcessCmdKey = MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function


    ''' <summary>
    ''' Reads the search values from the control, but does not apply the back-office account prefix.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListOrder(True, False)
    End Sub

    ' Sets the filter according to the account prefix
    Public Sub SetPrefix(Optional ByVal pblnSetPrefix As Boolean = True)
        ' Only a prefix that is non-blank after trimming overwrites the selected account; an empty
        ' prefix leaves the user's choice alone.
        If pblnSetPrefix Then
            If LoginBackOfficeIdControl.BackOffice.AccountPrefix.Trim().Length > 0 Then
                ctlSearchControl.SelectedAccount = LoginBackOfficeIdControl.BackOffice.AccountPrefix
            End If
        End If
    End Sub

    ''' <summary>
    ''' With the defaults, this is a full reload that reads filters from the search control and
    ''' applies the account prefix.
    ''' </summary>
    Public Sub ListOrder(Optional ByVal pblnGetValuesFromControl As Boolean = True, Optional ByVal pblnSetPrefix As Boolean = True, Optional ByVal pstrOrdNum As String = "", Optional ByVal pstrUsId As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "", Optional ByVal pstrTrdNum As String = "", Optional ByVal pstrOrdTrnsCd As String = "", Optional ByVal pobjRecordHelper As RecordHelper = Nothing)
        ListOrders(pblnGetValuesFromControl, pblnSetPrefix, pstrOrdNum, pstrUsId, pstrExch, pstrToken, pstrTrdNum, pstrOrdTrnsCd, pobjRecordHelper)
    End Sub


    ''' <summary>
    ''' The order number, user, exchange, token and trade number narrow a refresh to one row.
    ''' pobjRecordHelper carries a broadcast record, and Nothing means a user-driven refresh.
    ''' </summary>
    Public Sub ListOrders(ByVal pblnGetValuesFromControl As Boolean, ByVal pblnSetPrefix As Boolean, ByVal pstrOrdNum As String, ByVal pstrUsId As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pstrTrdNum As String, ByVal pstrOrdTrnsCd As String, ByVal pobjRecordHelper As RecordHelper)
        If mblnLoadComplete Then
            ' From a worker thread, the call is queued with BeginInvoke. The caller then polls
            ' IsCompleted every 5 ms, so it blocks until the UI thread has run it, and EndInvoke
            ' rethrows any exception from that call.
            If Me.InvokeRequired Then
                Dim lobjFunction As del_ListOrders = New del_ListOrders(AddressOf ListOrders)
                Dim lobjResult As IAsyncResult = Me.BeginInvoke(lobjFunction, pblnGetValuesFromControl, pblnSetPrefix, pstrOrdNum, pstrUsId, pstrExch, pstrToken, pstrTrdNum, pstrOrdTrnsCd, pobjRecordHelper)
                While lobjResult.IsCompleted = False
                    System.Threading.Thread.Sleep(5)
                End While
                Me.EndInvoke(lobjResult)
            Else
                SetPrefix(pblnSetPrefix)
                Dim lstrAccount As String = ctlSearchControl.SelectedAccount
                Dim lintIndex As Integer = cboStatus.SelectedIndex
                ' With no status selected, the code behaves as if index 1 were chosen.
                If lintIndex = -1 Then
                    lintIndex = 1
                End If
                ' Loading from local database; a SUSPENDED status is always listed from the server
                If FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, lstrAccount) = False OrElse mStrStatus(lintIndex, 0) = 5 Then
                    ' The text is compared with "Unsent Orders" after trimming and upper-casing
                    ' both sides; only that entry takes the unsent orders branch.
                    If cboStatus.Text.Trim.ToUpper.Equals("Unsent Orders".Trim.ToUpper) = False Then
                        ' For broadcast data
                        'Only list orders
                        If pobjRecordHelper Is Nothing Then

                            ' A single order is skipped while the status is SUSPENDED
                            If mStrStatus(lintIndex, 0) <> 5 OrElse pstrOrdNum.Trim().Length <= 0 Then

                                '' Condition to stop assigning name to broadcast parameter
                                If pblnGetValuesFromControl OrElse pstrOrdNum.Length > 0 OrElse pstrTrdNum.Length > 0 Then
                                    ' The stored name and value parameters are rebuilt only for a
                                    ' user refresh or for a specific order or trade number. A
                                    ' plain broadcast refresh reuses the last parameters.
                                    SetValueParametersFromControl(pstrOrdNum, pstrUsId, pstrExch, pstrToken, "")
                                End If
                                mblnManualRefreshing = True
                                ' The order number is passed through so the servlet result can
                                ' target one row.
                                GetDataByCallingServlet(OrderConstants.URL_LIST_ORDER, mstrNameParameters, mstrValueParameters, False, "", pstrOrdNum)
                                If chkShowCombinedBook.Checked Then
                                    GetDataByCallingServlet(OrderConstants.URL_LIST_TRADE, mstrTradeNameParameters, mstrTradeValueParameters, True, "", "")
                                End If
                            End If
                        ElseIf mStrStatus(lintIndex, 0) <> 5 OrElse pstrOrdNum.Trim().Length <= 0 Then
                            ' A broadcast record on the servlet path goes to AutoRefresh, which
                            ' returns at once while mblnManualRefreshing is still True.
                            AutoRefresh(pblnGetValuesFromControl, pblnSetPrefix, pstrOrdNum, pstrUsId, pstrExch, pstrToken, pstrTrdNum, pstrOrdTrnsCd, pobjRecordHelper)
                        End If
                    Else
                        ' List unsent orders
                        mblnManualRefreshing = True

                        ' Element 0 is blanked and element 1 names the action sent to
                        ' ManageUnSentOrders.
                        mstrUnsentOrdersValueParameters(0) = ""
                        mstrUnsentOrdersValueParameters(1) = "listunsent"

                        GetDataByCallingServlet("ManageUnSentOrders", mstrUnsentOrdersNameParameters, mstrUnsentOrdersValueParameters, False, "", "")
                    End If
                Else
                    ' Local database path: AutoRefresh builds the rows from ScreenSQL instead of
                    ' calling the servlet.
                    AutoRefresh(pblnGetValuesFromControl, pblnSetPrefix, pstrOrdNum, pstrUsId, pstrExch, pstrToken, pstrTrdNum, pstrOrdTrnsCd, pobjRecordHelper)
                End If

                ' Show release buttons if status is suspended
                If cboStatus.SelectedIndex > 0 AndAlso mStrStatus(cboStatus.SelectedIndex, 0) = 5 Then
                    btnRelease.Visible = True
                    btnReleaseAll.Visible = True
                Else
                    btnRelease.Visible = False
                    btnReleaseAll.Visible = False
                End If
                ' Focus moves only on user-driven refreshes, so incoming broadcasts do not pull
                ' focus into the list.
                If pobjRecordHelper Is Nothing Then
                    If ctlInheritedList.GetItemCount() > 0 Then
                        ctlInheritedList.Focus()
                    End If
                End If
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds list data for orders, then optionally trades. It then replaces the whole list, or
    ''' updates or adds one row after the filter check. Every exit, including the early Exit Sub
    ''' lines, passes through Finally and calls EnabledDisable(True).
    ''' </summary>
    Private Sub AutoRefresh(Optional ByVal pblnGetValuesFromControl As Boolean = True, Optional ByVal pblnSetPrefix As Boolean = True, Optional ByVal pstrOrdNum As String = "", Optional ByVal pstrUsId As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "", Optional ByVal pstrTrdNum As String = "", Optional ByVal pstrOrdTrnsCd As String = "", Optional ByVal pobjRecordHelper As RecordHelper = Nothing)

        'close message sent over admin mode._For backoffice-there was an issue because admin mode is disabled for them
        If mblnManualRefreshing = False Then
            ' Locking on the form serializes refreshes from the UI thread and from broadcast
            ' threads, so two callers cannot rebuild the lists at once.
            SyncLock Me
                Try
                    Dim lstrListData As String = Nothing
                    Dim lstrSQLWhereClause As String = Nothing

                    If gblnLDBAll OrElse gblnLDBSelf Then
                        ' The ScreenSQL object is created once per form and reused. Its handlers
                        ' are attached only at creation.
                        If mobjOrderScreen Is Nothing Then
                            mobjOrderScreen = New ScreenSQL(gobjUtilityLoginDetails.UserId, ScreenConstants.SCREEN_LIST_ORDER, gobjSQLScreensConn, gobjUserScreenFieldsConn)
                            ' All screens opened simultaneously.
                            AddHandler mobjOrderScreen.GetDatabaseConnection, AddressOf GetOrdersDbConnection
                            ' On resizing column or reordering, data should be fetched from local database
                            RemoveHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
                            ' RemoveHandler first guarantees a single subscription; removing a
                            ' handler that is not attached does nothing.
                            AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
                            ' The screen uses the same shared name-to-location map as the
                            ' broadcast path.
                            mobjOrderScreen.NameLocationMap = mobjOrderNameLocationMap
                        End If
                    End If

                    If pblnGetValuesFromControl Then
                        ' Pass Empty Values to Lock checking
                        SetValueParametersFromControl("", "", "", "", "")
                    End If
                    Dim lblnIsRealTime As Boolean = True
                    ' A numeric order number of zero or less, such as "0" or "-1", ends the
                    ' refresh. A blank string is not numeric, so it passes on to the full reload.
                    If IsNumeric(pstrOrdNum) AndAlso CDbl(pstrOrdNum) <= 0 Then
                        Exit Sub
                    End If

                    ' A trade stream message, or an order price confirmation in field (0,1), skips
                    ' list building. It goes straight to UpdateReqOrdEntry with no list data and
                    ' with that field as the transaction code.
                    If Not pobjRecordHelper Is Nothing Then
                        If ((pobjRecordHelper.getField(0, 0) = MessageIdentifiers.MESSAGE_TRADE_STREAM) OrElse _
                        (pobjRecordHelper.getField(0, 1) = StockConstants.ORDER_PRICE_CONFIRMATION)) Then
                            lblnIsRealTime = False
                        End If
                    End If
                    If lblnIsRealTime Then
                        If gblnLDBAll OrElse gblnLDBSelf Then
                            lstrSQLWhereClause = GetWhereClauseForLDB(pstrOrdNum, pstrUsId, pstrExch, pstrToken)
                            mobjOrderScreen.ProcessHeaderData(lstrSQLWhereClause, pobjRecordHelper)
                            lstrListData = mobjOrderScreen.FullData
                        Else
                            ' Replaced inherited ListView implementation.
                            lstrListData = GetListViewRecordFromBroadcastMessage(pobjRecordHelper, False)
                        End If
                        ' An empty result is built a second time using the same where clause or
                        ' record.
                        If lstrListData Is Nothing OrElse lstrListData.Trim.Length = 0 Then
                            If gblnLDBAll OrElse gblnLDBSelf Then
                                mobjOrderScreen.ProcessHeaderData(lstrSQLWhereClause, pobjRecordHelper)
                                lstrListData = mobjOrderScreen.FullData
                            Else
                                ' Replaced inherited ListView implementation.
                                lstrListData = GetListViewRecordFromBroadcastMessage(pobjRecordHelper, False)
                            End If
                        End If
                        If lstrListData Is Nothing Then
                            Exit Sub
                        End If
                        ' With an order number, only that row is touched, and only if the
                        ' broadcast record passes the current filters. Otherwise the whole list is
                        ' replaced.
                        If pstrOrdNum.Length > 0 Then
                            If checkForFilter(pobjRecordHelper) Then
                                UpdateReqOrdEntry(lstrListData, pstrOrdNum, pstrOrdTrnsCd, Nothing)
                            Else
                                Trace.WriteLine("Filter MisMatched")
                            End If
                        Else
                            ClearStatusStrip()
                            ' SetMessage replaces the list contents. Column indexes are read again
                            ' afterwards because the headers may have changed.
                            ctlInheritedList.SetMessage(lstrListData)
                            InitializeColumnIndexes()
                            GetLablelNSetFocus(Nothing)
                        End If
                    Else
                        ' lstrListData is still Nothing here; the record itself carries the
                        ' update.
                        UpdateReqOrdEntry(lstrListData, pstrOrdNum, pobjRecordHelper.getField(0, 1), pobjRecordHelper)
                    End If

                    If chkShowCombinedBook.Checked Then
                        If gblnLDBAll OrElse gblnLDBSelf Then
                            If mobjTradeScreen Is Nothing Then
                                mobjTradeScreen = New ScreenSQL(gobjUtilityLoginDetails.UserId, ScreenConstants.SCREEN_LIST_TRADES, gobjSQLScreensConn, gobjUserScreenFieldsConn)
                                AddHandler mobjTradeScreen.GetDatabaseConnection, AddressOf GetTradesDbConnection
                                ' On resizing column or reordering, data should be fetched from local database
                                RemoveHandler ctlTradeInheritedListview.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
                                AddHandler ctlTradeInheritedListview.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
                                ' The trade name map has to be filled before it is handed to the
                                ' new ScreenSQL.
                                PopulateTradeNameLocationMapColl()
                                mobjTradeScreen.NameLocationMap = mobjTradeNameLocationMap
                            End If
                        End If

                        If pblnGetValuesFromControl Then
                            SetValueParametersFromControl("", "", "", "", "")
                        End If

                        ' The trade part runs for user refreshes, and for broadcasts only when
                        ' they carry a trade number.
                        If pobjRecordHelper Is Nothing OrElse pstrTrdNum.Trim.Length <> 0 Then
                            ' Same rule as for orders: a numeric trade number of zero or less ends
                            ' the refresh.
                            If IsNumeric(pstrTrdNum) AndAlso CDbl(pstrTrdNum) <= 0 Then
                                Exit Sub
                            End If

                            If gblnLDBAll OrElse gblnLDBSelf Then
                                lstrSQLWhereClause = GetTradeWhereClauseForLDB(pstrTrdNum, pstrUsId, pstrExch, pstrToken, pstrOrdNum)
                                mobjTradeScreen.ProcessHeaderData(lstrSQLWhereClause, pobjRecordHelper)
                                lstrListData = ""
                                lstrListData = mobjTradeScreen.FullData
                            Else
                                ' Replaced inherited ListView implementation.
                                lstrListData = GetListViewRecordFromBroadcastMessage(pobjRecordHelper, True)
                            End If
                            If lstrListData Is Nothing Then
                                Exit Sub
                            End If
                            ' With a trade number, one trade row is added, and only if it passes
                            ' the trade filters; otherwise the trade list is replaced.
                            If pstrTrdNum.Length > 0 Then
                                If (checkForFilterTradeBook(pobjRecordHelper)) Then
                                    addTrdEntry(lstrListData)
                                End If
                            Else
                                ctlTradeInheritedListview.SetMessage(lstrListData)
                                GetTradeLablelNSetFocus(Nothing)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any error is written to the trace and swallowed, so a bad broadcast record
                    ' cannot stop later refreshes.
                    Trace.WriteLine("Error in Auto Refresh" & ex.Message)

                Finally
                    EnabledDisable(True)
                End Try
            End SyncLock
        End If

    End Sub
    ''' <summary>
    ''' Builds a one-record list message: the fixed prefix "0||1|", the column count, "~", the
    ''' header string, "~", then one pipe-separated field per column header. For example, three
    ''' headers mapped to fields holding A, empty and C give "0||1|3~" + header + "~A||C". Returns
    ''' Nothing when the list has no headers.
    ''' </summary>
    Private Function GetListViewRecordFromBroadcastMessage(ByVal pobjRecordHelper As RecordHelper, ByVal Is_Trade As Boolean) As String
        Dim intColCount As Integer
        Dim intColIndex As Integer
        Dim objRecordToAppend As New System.Text.StringBuilder

        Dim lstrListViewHeaderString As String
        Dim lstrListViewColumnHeaders As String()

        If Is_Trade = False Then
            lstrListViewHeaderString = ctlInheritedList.GetHeaderString
            lstrListViewColumnHeaders = ctlInheritedList.GetColumnHeaders
        Else
            lstrListViewHeaderString = ctlTradeInheritedListview.GetHeaderString
            lstrListViewColumnHeaders = ctlTradeInheritedListview.GetColumnHeaders
        End If

        ' Without headers there is nothing to align the fields with, and AutoRefresh treats
        ' Nothing as no data.
        If lstrListViewColumnHeaders Is Nothing OrElse _
            lstrListViewHeaderString Is Nothing Then
            Return Nothing
        End If

        intColCount = lstrListViewColumnHeaders.Length

        objRecordToAppend.Append("0||1|")
        objRecordToAppend.Append(intColCount)

        objRecordToAppend.Append("~")
        objRecordToAppend.Append(lstrListViewHeaderString)
        objRecordToAppend.Append("~")

        For lintColIndex = 0 To lstrListViewColumnHeaders.Length - 1
            If Is_Trade = False Then
                intColIndex = CInt(mobjOrderNameLocationMap(lstrListViewColumnHeaders(lintColIndex).Trim.ToUpper))
            Else
                intColIndex = CInt(mobjTradeNameLocationMap(lstrListViewColumnHeaders(lintColIndex).Trim.ToUpper))
            End If

            ' A -1 location gives an empty cell, which keeps later fields under the right headers.
            If intColIndex = -1 Then
                objRecordToAppend.Append("")
            Else
                objRecordToAppend.Append(pobjRecordHelper.getField(0, intColIndex))
            End If
            objRecordToAppend.Append("|")
        Next

        ' Remove last PIPE.
        If intColCount > 0 Then
            ' Removes the trailing separator left by the loop; with zero columns, no separator was
            ' added.
            objRecordToAppend.Remove(objRecordToAppend.Length - 1, 1)
        End If
        Return objRecordToAppend.ToString()
    End Function

    ''' <summary>
    ''' Callback for FetchDataFromLDB.ReturnLDBData. Empty messages are ignored. On real data it
    ''' clears the fetching flag and detaches itself, so each fetch is handled once, then passes the
    ''' message to RefreshForm.
    ''' </summary>
    Private Sub GetDataFromLDB(ByVal pstrListMessage As String, ByRef pobjClassInstance As FetchDataFromLDB, ByRef pobjThreadReference As System.Threading.Thread)
        Try
            ' To avoid multiple fetching at a time
            If Not pstrListMessage Is Nothing AndAlso pstrListMessage.Trim.Length > 0 Then
                mblnFetching = False

                RemoveHandler pobjClassInstance.ReturnLDBData, AddressOf GetDataFromLDB
                ' Pass message instead of message SQL
                RefreshForm(pstrListMessage, "")
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in GetDataFromLDB" & ex.Message)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Trade-book version of GetDataFromLDB. The thread reference is aborted whenever it is
    ''' non-null, even for an empty message, and any exception from Abort is ignored.
    ''' </summary>
    Private Sub GetTradeDataFromLDB(ByVal pstrListMessage As String, ByRef pobjClassInstance As FetchDataFromLDB, ByRef pobjThreadReference As System.Threading.Thread)
        If Not pstrListMessage Is Nothing AndAlso pstrListMessage.Trim.Length > 0 Then
            mblnTradeFetching = False
            RemoveHandler pobjClassInstance.ReturnLDBData, AddressOf GetTradeDataFromLDB
            RefreshTradeBook(pstrListMessage)
            Me.Cursor = Cursors.Default
        End If
        Try
            If Not pobjThreadReference Is Nothing Then
                pobjThreadReference.Abort()
            End If
        Catch ex As Exception
        End Try
    End Sub
#Region "Check for filter"
    ''' <summary>
    ''' Checks a broadcast order record against the search filters in mstrFilterParam, elements 0
    ''' through 6. Every non-blank filter has to match its record field. Any exception, for example
    ''' a filter array shorter than seven elements, makes the record fail.
    ''' </summary>
    Private Function checkForFilter(ByVal pobjRecordHelper As RecordHelper) As Boolean
        Dim blnOk As Boolean = True

        Try

            ' Filter 0 is compared with field 3 regardless of case; the value "ALL" disables it.
            If Not mstrFilterParam(0) Is Nothing AndAlso mstrFilterParam(0).Trim.Length > 0 AndAlso UCase(mstrFilterParam(0)) <> "ALL" Then
                If Not pobjRecordHelper.getField(0, 3).Trim.ToUpper.Equals(mstrFilterParam(0).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            If Not mstrFilterParam(1) Is Nothing AndAlso mstrFilterParam(1).Trim.Length > 0 Then
                If Not pobjRecordHelper.getField(0, 53).Trim.ToUpper.Equals(mstrFilterParam(1).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            ' Filter 2 is a substring match, so a filter of "AB" accepts a field of "XABY".
            If Not mstrFilterParam(2) Is Nothing AndAlso mstrFilterParam(2).Trim.Length > 0 Then
                If pobjRecordHelper.getField(0, 55).Trim.ToUpper.IndexOf(mstrFilterParam(2).Trim.ToUpper) = -1 Then
                    blnOk = False
                End If
            End If
            If Not mstrFilterParam(3) Is Nothing AndAlso mstrFilterParam(3).Trim.Length > 0 Then
                If Not pobjRecordHelper.getField(0, 57).Trim.ToUpper.Equals(mstrFilterParam(3).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            ' Market filter
            Dim lintSegmentId As String = gobjUtilityEMS.GetSegmentId(pobjRecordHelper.getField(0, 4).Trim)
            Dim lstrMarketId As String
            ' The market comes from the segment of field 4 plus an instrument name. That name is
            ' read from field 54 when field 3 is USE, and from field 56 otherwise.
            If pobjRecordHelper.getField(0, 3).Trim.ToUpper = "USE" Then
                lstrMarketId = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(lintSegmentId, pobjRecordHelper.getField(0, 54).Trim)
            Else
                lstrMarketId = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(lintSegmentId, pobjRecordHelper.getField(0, 56).Trim)
            End If
            ' Compares the market string of the derived market id with filter 6; "ALL" accepts any
            ' market.
            If Not mstrFilterParam(6) Is Nothing AndAlso mstrFilterParam(6).Trim.Length > 0 Then
                If UCase(mstrFilterParam(6)) <> "ALL" AndAlso Not gobjUtilityEMS.GetMarketString(lstrMarketId).Trim.ToUpper.Equals(mstrFilterParam(6).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            If Not mstrFilterParam(5) Is Nothing AndAlso mstrFilterParam(5).Trim.Length > 0 Then
                If UCase(mstrFilterParam(5)) <> "ALL" AndAlso Not pobjRecordHelper.getField(0, 4).Trim.ToUpper.Equals(mstrFilterParam(5).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            If Not mstrFilterParam(4) Is Nothing AndAlso mstrFilterParam(4).Trim.Length > 0 Then
                ' If field is blank then return true
                If pobjRecordHelper.getField(0, 58).Trim.Length > 0 Then
                    ' Field 58 is checked only when it is numeric and above zero. A blank or "0"
                    ' field always passes, while "12" fails against a filter of "15".
                    If IsNumeric(pobjRecordHelper.getField(0, 58).Trim) AndAlso pobjRecordHelper.getField(0, 58) > 0 AndAlso Not pobjRecordHelper.getField(0, 58).Trim.ToUpper.Equals(mstrFilterParam(4).Trim.ToUpper) Then
                        blnOk = False
                    End If
                End If
            End If
            Return blnOk

        Catch ex As Exception
        End Try
        ' Reached only when an exception skipped the Return above.
        Return False
    End Function

    ''' <summary>
    ''' Trade-book version of checkForFilter, using trade record positions. On an exception it
    ''' returns blnOk as it stood at that moment, which may still be True, unlike checkForFilter.
    ''' </summary>
    Private Function checkForFilterTradeBook(ByVal pobjRecordHelper As RecordHelper) As Boolean
        Dim blnOk As Boolean = True
        Dim lstrSegmentID As String
        Dim lstrMarketId As String

        Try
            If Not mstrFilterParam(0) Is Nothing AndAlso mstrFilterParam(0).Trim.Length > 0 Then
                If UCase(mstrFilterParam(0)) <> "ALL" AndAlso Not pobjRecordHelper.getField(0, 3).Trim.ToUpper.Equals(mstrFilterParam(0).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            ' For OWN, BROKER or PRO in field 32, filter 1 is matched against field 17. For any
            ' other value, it is matched against field 32 itself.
            If (pobjRecordHelper.getField(0, 32).Trim.ToUpper = "OWN" OrElse pobjRecordHelper.getField(0, 32).Trim.ToUpper = "BROKER" OrElse pobjRecordHelper.getField(0, 32).Trim.ToUpper = "PRO") Then
                If Not mstrFilterParam(1) Is Nothing AndAlso mstrFilterParam(1).Trim.Length > 0 AndAlso _
                        Not pobjRecordHelper.getField(0, 17).Trim.ToUpper.Equals(mstrFilterParam(1).Trim.ToUpper) Then
                    blnOk = False
                End If
            Else
                If Not mstrFilterParam(1) Is Nothing AndAlso mstrFilterParam(1).Trim.Length > 0 AndAlso _
                        Not pobjRecordHelper.getField(0, 32).Trim.ToUpper.Equals(mstrFilterParam(1).Trim.ToUpper) Then
                    blnOk = False
                End If
            End If
            If Not mstrFilterParam(2) Is Nothing AndAlso mstrFilterParam(2).Trim.Length > 0 AndAlso _
                    pobjRecordHelper.getField(0, 36).Trim.ToUpper.IndexOf(mstrFilterParam(2).Trim.ToUpper) = -1 Then
                blnOk = False
            End If
            If Not mstrFilterParam(3) Is Nothing AndAlso mstrFilterParam(3).Trim.Length > 0 AndAlso _
                    Not pobjRecordHelper.getField(0, 38).Trim.ToUpper.Equals(mstrFilterParam(3).Trim.ToUpper) Then
                blnOk = False
            End If
            ' Market filter
            lstrSegmentID = gobjUtilityEMS.GetSegmentId(pobjRecordHelper.getField(0, 4).Trim)
            ' For trades, the instrument name for the market lookup always comes from field 35.
            lstrMarketId = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(lstrSegmentID, pobjRecordHelper.getField(0, 35).Trim)

            If Not mstrFilterParam(6) Is Nothing AndAlso mstrFilterParam(6).Trim.Length > 0 AndAlso _
                    UCase(mstrFilterParam(6)) <> "ALL" AndAlso Not gobjUtilityEMS.GetMarketString(lstrMarketId).Trim.ToUpper.Equals(mstrFilterParam(6).Trim.ToUpper) Then
                blnOk = False
            End If

            If Not mstrFilterParam(5) Is Nothing AndAlso mstrFilterParam(5).Trim.Length > 0 AndAlso _
                    UCase(mstrFilterParam(5)) <> "ALL" AndAlso Not pobjRecordHelper.getField(0, 4).Trim.ToUpper.Equals(mstrFilterParam(5).Trim.ToUpper) Then
                blnOk = False
            End If

            ' Same numeric rule as for orders, applied to field 39: a blank, non-numeric or zero
            ' value passes.
            If Not mstrFilterParam(4) Is Nothing AndAlso mstrFilterParam(4).Trim.Length > 0 AndAlso _
                pobjRecordHelper.getField(0, 39).Trim.Length > 0 AndAlso IsNumeric(pobjRecordHelper.getField(0, 39)) AndAlso pobjRecordHelper.getField(0, 39) > 0 AndAlso _
                Not pobjRecordHelper.getField(0, 39).Trim.ToUpper.Equals(mstrFilterParam(4).Trim.ToUpper) Then
                blnOk = False
            End If

            Return blnOk
        Catch ex As Exception
        End Try
        Return blnOk
    End Function

#End Region

#End Region

End Class
