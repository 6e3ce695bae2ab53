' Opens, fills and refreshes the trade-wise net position list. OpenNetPosition fills the selection
' panel from ids, then calls ListNetPositions. ListNetPosition moves the work onto the UI thread
' when needed. It then takes one of two paths: when FetchFromLocalDatabase returns True it builds
' rows through a lazily created LocalDb.ScreenSQL; otherwise it asks the servlet.
' AutoRefreshNetBook applies incoming records through the same two paths under the same SyncLock
' on the form. GetValue, FetchStatusData and PopulateScripColl read the grid back through
' key-mapped column names to feed the status bar and a temporary market watch.
#Region "Imports Directives"
Imports LocalDb
Imports LocalDb.ScreenSQL
Imports CommonFunctions
Imports commonFunctions.CommFunctions
Imports Constants.FrmFileNames
Imports LoginBackOfficeIdControl
Imports CommonFunctions.OrderValidationHelper
Imports System.Threading
Imports KeyMaps
Imports Constants.Keys
Imports Portfolio
Imports commonFunctions.ValueHelper
Imports commonFunctions.OrderValidationHelper.ValidateControlValues
#End Region


Partial Public Class frmListNetPosition_TradeWise
    Inherits GUI.cmpForm


#Region "Private Global Variables"

#Region "Varaiable to show live balanceQty and PL "
#End Region


#End Region


#Region "Private Global Variables"


#End Region

#Region "Overrides - Base Call"

    ''' <summary>
    ''' Resolves a key-mapped name to a value from the selected grid row. Returns Nothing when the
    ''' name is blank, no key map controller exists, the name has no column map, or an error occurs.
    ''' </summary>
    Public Overloads Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Dim lstrKey As String = ""
        Dim lblnNameFound As Boolean = False
        Dim lstrRetval As Object = Nothing
        Try
            If (Not pstrName Is Nothing AndAlso pstrName.Trim().Length > 0) Then
                Dim lobjColMap As FormColumnMap
                If Not gobjKeyMapController Is Nothing Then
                    ' The base lookup returns the FormColumnMap whose ActualColumnName is the grid
                    ' column bound to this logical name. A missing map leaves lblnNameFound False,
                    ' so the function returns Nothing.
                    lobjColMap = _
                           CType(MyBase.GetValue(pstrName, ""), KeyMaps.FormColumnMap)
                    If (Not lobjColMap Is Nothing) Then
                        lstrKey = lobjColMap.ActualColumnName
                        lblnNameFound = True
                    End If
                End If

                If lblnNameFound Then
                    Dim lstrTemp As String = pstrName.Trim().ToUpper()
                    ' KEY is a composite value built by calling GetValue again for TOKEN, EXCHANGE
                    ' and MARKET and joining them with "^". For example, token "101", exchange "1"
                    ' and market "2" give "101^1^2". If any part is blank, the result stays
                    ' Nothing.
                    If lstrTemp = KeyMaps.KeyMapConstants.KEY Then
                        Dim lstrToken As String = CStr(Me.GetValue(KeyMaps.KeyMapConstants.TOKEN))
                        Dim lstrExchange As String = CStr(Me.GetValue(KeyMaps.KeyMapConstants.EXCHANGE))
                        Dim lstrmarket As String = CStr(Me.GetValue(KeyMaps.KeyMapConstants.MARKET))
                        If Not lstrToken Is Nothing AndAlso lstrToken.Trim().Length > 0 AndAlso _
                           Not lstrExchange Is Nothing AndAlso lstrExchange.Trim().Length > 0 AndAlso _
                           Not lstrmarket Is Nothing AndAlso lstrmarket.Trim().Length > 0 Then
                            lstrRetval = lstrToken & "^" & lstrExchange & "^" & lstrmarket
                        End If
                    Else
                        ' Every other name returns the selected row's text in the mapped actual
                        ' column.
                        lstrRetval = Me.ctlInheritedList.GetSelectedValue(lstrKey)
                    End If
                End If

            End If


        Catch ex As Exception
            ' Exceptions are only traced, so callers receive Nothing and must handle it.
            Trace.WriteLine("Error in frmListNetPosition.GetValue : " & ex.Message)
        End Try
        Return lstrRetval
    End Function

#End Region

#Region "Set Status Bar Message for Grid Records"

    ''' <summary>
    ''' Selects the first row and writes the record count and net MTM+PL to the status bar. The
    ''' count excludes one row, and the MTM text is read from the last row. Any exception is
    ''' swallowed, so the status bar may keep stale text.
    ''' </summary>
    Private Sub FetchStatusData()
        Try
            If ctlInheritedList.Items.Count > 0 Then
                ctlInheritedList.Items(0).Selected = True
                sbarTotal.Text = "Tot. Recs.= " & ctlInheritedList.Items.Count - 1
                Dim lintCol As Integer

                lintCol = ctlInheritedList.GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.PROFITLOSS, ""), FormColumnMap).ActualColumnName)

                'The Below "P+L" to "MTMPL" change is made to avoid the Mapped System Name Constants.P+L for MTMPL
                'otherwise, it will return the Alternate name of P+L as MTMPL is the group of P+L which is wrong.
                lintCol = ctlInheritedList.GetColumnIndex(KeyMaps.KeyMapConstants.MTMPL)

                ' GetColumnIndex gives a negative index when the MTMPL column is not displayed;
                ' the net MTM text is then left unchanged.
                If lintCol >= 0 Then
                    sbpNetMTM.Text = "Net MTM+PL =" & ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintCol).Text
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Open MarketWatch"

    ''' <summary>
    ''' Does nothing when the grid is empty. A TemporaryMW window titled "Net Position" is created
    ''' only when at least one script was resolved.
    ''' </summary>
    Private Sub OpenMarketWatch()
        If Me.ctlInheritedList.Items.Count > 0 Then
            PopulateScripColl()
            If Not mobjScripColl Is Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New Search.SearchEventArgs(mobjScripColl, Nothing, "")
                mobjTempMW = New TemporaryMW("Net Position", mobjSearchEventArg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds mobjScripColl from the selected rows. Each row is turned into a script found by
    ''' exchange, token and market. Rows that share the same token, exchange and market are added
    ''' only once.
    ''' </summary>
    Private Sub PopulateScripColl()
        Dim lstrScriptKey As String
        Dim lstrScripsAdded As New ArrayList
        Dim lobjScript As Utilities.IScript

        Dim lstrExchangeValues() As String
        Dim lstrMarketValues() As String
        Dim lstrTokenValues() As String


        ' The three arrays hold one entry per selected row. They are read by the same index, so
        ' position N in each array belongs to the same row.
        lstrExchangeValues = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.EXCHANGE, ""), FormColumnMap).ActualColumnName)
        lstrMarketValues = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.MARKET, ""), FormColumnMap).ActualColumnName)
        lstrTokenValues = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.TOKEN, ""), FormColumnMap).ActualColumnName)

        mobjScripColl = New Utilities.ScriptCollection

        ' A Nothing first entry is taken to mean the needed columns are not shown in the grid. The
        ' user is told to add them, and mobjScripColl is left empty.
        If lstrExchangeValues(0) Is Nothing OrElse _
           lstrMarketValues(0) Is Nothing OrElse _
           lstrTokenValues(0) Is Nothing Then
            CommonDialog.MyMessage.Show("Please select Exchange,Market and Token Columns from the SelectColumn option.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Cross)
        Else
            For lintCount As Integer = 0 To lstrExchangeValues.Length - 1
                ' Rows with a blank exchange, market or token are skipped instead of stopping the
                ' loop.
                If (lstrExchangeValues(lintCount).Trim().Length > 0 AndAlso _
                lstrMarketValues(lintCount).Trim().Length > 0 AndAlso _
                lstrTokenValues(lintCount).Trim().Length > 0) Then
                    Dim lstrExchange As String = lstrExchangeValues(lintCount)
                    Dim lstrMarket As String = lstrMarketValues(lintCount)
                    Dim lstrToken As String = lstrTokenValues(lintCount)

                    ' The key uses the same token^exchange^market layout as the KEY value in
                    ' GetValue, and the ArrayList uses it to drop duplicates.
                    lstrScriptKey = lstrToken & "^" & lstrExchange & "^" & lstrMarket

                    If Not lstrScripsAdded.Contains(lstrScriptKey) Then
                        lstrScripsAdded.Add(lstrScriptKey)
                        ' The exchange and market must be numeric strings that fit an Integer, and
                        ' the token one that fits a Long, or the conversion throws. A script the
                        ' lookup cannot find is skipped silently.
                        lobjScript = gobjUtilityScript.GetScript(CType(lstrExchange, Integer), CType(lstrToken, Long), CType(lstrMarket, Integer))
                        If Not lobjScript Is Nothing Then
                            mobjScripColl.Add(lobjScript)
                        End If
                    End If
                End If

            Next

        End If

    End Sub

#End Region

#Region "Event to Handle Net Position Refresh after Partial Download complete"

    ''' <summary>
    ''' BeginInvoke posts RefreshNetPosition to the UI thread without waiting, so the thread that
    ''' finished the partial download is not blocked.
    ''' </summary>
    Private Sub HandleNetPositionRefreshAfterPartialDownload()
        Try
            Dim DataArrival As New RefreshBook(AddressOf RefreshNetPosition)
            Me.BeginInvoke(DataArrival)
        Catch ex As Exception
            Trace.WriteLine("Error in HandleNetPositionRefreshAfterPartialDownload " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Relists with filters read again from the controls and the account prefix applied.
    ''' </summary>
    Private Sub RefreshNetPosition()
        ListNetPositions(True, True)
    End Sub

#End Region

#Region "Open Net Position to prefill the Selection Panel"

    ''' <summary>
    ''' Fills the selection panel from raw ids and display values, stores the resolved values
    ''' through SetListNetPositionValues, shows the form and lists the positions. An id of "0" for
    ''' exchange, market or segment means "ALL".
    ''' </summary>
    Public Sub OpenNetPosition(ByVal pstrBackOfficeId As String, _
                           ByVal pstrExchangeId As String, _
                           ByVal pstrMarketId As String, _
                           ByVal pstrSegmentId As String, _
                           ByVal pstrToken As String, _
                           ByVal pstrSymbol As String, _
                           ByVal pstrSeries As String, _
                           ByVal pstrInstrumentType As String, _
                           ByVal pstrExpiryDate As String, _
                           ByVal pstrStrikePrice As String, _
                           ByVal pstrOptionType As String, _
                           ByVal pstrBuySellIndicator As String, _
                           ByVal pstrIntraDay As String, _
                           ByVal pstrGroup As String, _
                           ByVal pstrBookType As String, _
                           ByVal pstrAggregate As String, _
                           ByVal pstrStatus As String)

        Me.SetSymbol = pstrSymbol
        Me.SetSeries = pstrSeries

        If pstrExchangeId = "0" Then
            Me.scNetPosition.selectedExchange = "ALL"
        Else
            Me.scNetPosition.selectedExchange = gobjUtilityEMS.GetExchangeString(pstrExchangeId)
        End If

        If pstrMarketId = "0" Then
            Me.scNetPosition.selectedMarket = "ALL"
        Else
            Me.scNetPosition.selectedMarket = gobjUtilityEMS.GetMarketString(pstrMarketId)
        End If

        If pstrSegmentId = "0" Then
            Me.scNetPosition.selectedSegment = "ALL"
        Else
            Me.scNetPosition.selectedSegment = gobjUtilityEMS.GetSegmentString(pstrSegmentId)
        End If


        Me.scNetPosition.SelectedDisplayStrikePrice = ""
        ' A strike price of "-0.01" or "-1" is treated as having no strike and leaves the display
        ' value blank.
        If pstrStrikePrice <> "-0.01" AndAlso pstrStrikePrice <> "-1" Then
            Me.scNetPosition.SelectedDisplayStrikePrice = pstrStrikePrice
        End If
        Me.scNetPosition.SelectedSymbol = pstrSymbol

        Me.scNetPosition.SelectedDisplayExpiryDate = ""
        Me.scNetPosition.SelectedOptionType = ""

        ' AndAlso stops the check early, and a blank token skips the contract lookup instead of
        ' failing the conversion.
        If CDbl(pstrExchangeId) > 0 AndAlso CDbl(pstrMarketId) > 1 AndAlso pstrToken IsNot Nothing AndAlso pstrToken.Trim.Length > 0 AndAlso CDbl(pstrToken) > 0 Then
            Dim lobjContract As Utilities.Contract = CType(gobjUtilityScript.GetScript(CInt(pstrExchangeId), CLng(pstrToken), CInt(pstrMarketId)), Utilities.Contract)
            If Not lobjContract Is Nothing Then
                ' When the contract is found, its expiry and option type replace the blanks set
                ' above. Its strike price replaces the passed one unless it is one of the same two
                ' no-strike values.
                Me.scNetPosition.SelectedDisplayExpiryDate = lobjContract.DisplayExpiryDate
                Me.scNetPosition.SelectedOptionType = lobjContract.OptionType

                If lobjContract.DisplayStrikePrice <> "-0.01" AndAlso lobjContract.DisplayStrikePrice <> "-1" Then
                    Me.scNetPosition.SelectedDisplayStrikePrice = lobjContract.DisplayStrikePrice
                End If
            End If
        End If


        Me.scNetPosition.LoginDetails = gobjUtilityLoginDetails

        ' A Nothing account becomes "" so the later Trim calls cannot fail.
        If pstrBackOfficeId Is Nothing OrElse pstrBackOfficeId.Trim.Length = 0 Then
            pstrBackOfficeId = ""
        End If

        Me.scNetPosition.SelectedAccount = pstrBackOfficeId

        ' A blank account falls back to the back-office account prefix when one exists. Otherwise
        ' the id is read back from SelectedAccount, so the value passed on is whatever the panel
        ' kept.
        If pstrBackOfficeId.Trim.Length = 0 Then
            If (BackOffice.AccountPrefix.Trim.Length > 0) Then
                Me.scNetPosition.SelectedAccount = BackOffice.AccountPrefix
            End If
        Else
            pstrBackOfficeId = Me.scNetPosition.SelectedAccount
        End If

        ' Expiry, strike price and option type are taken from the panel, so they carry the
        ' contract lookup results when that lookup ran. SelectedStrikePrice is passed here, not
        ' the display strike that was set above.
        SetListNetPositionValues(pstrBackOfficeId, _
                pstrExchangeId, _
                pstrMarketId, _
                pstrSegmentId, _
                pstrToken, _
                pstrSymbol, _
                pstrSeries, _
                pstrInstrumentType, _
                scNetPosition.SelectedDisplayExpiryDate, _
                Me.scNetPosition.SelectedStrikePrice, _
                Me.scNetPosition.SelectedOptionType, _
                pstrBuySellIndicator, _
                pstrIntraDay, _
                pstrGroup, _
                pstrBookType, _
                pstrAggregate, _
                pstrStatus, "")

        ' DoEvents lets the form paint before the listing call, which may take a while.
        Me.Visible = True
        System.Windows.Forms.Application.DoEvents()

        ' Both flags are False because the values were just stored by SetListNetPositionValues.
        ' Reading the controls again or applying the prefix could replace the account chosen
        ' above.
        ListNetPositions(False, False)

    End Sub

    ''' <summary>
    ''' The key-event overload opens an unfiltered view: every id is "0" and every other field is
    ''' blank.
    ''' </summary>
    Public Sub OpenNetPosition(ByVal pobjEvents As System.Windows.Forms.KeyEventArgs)
        OpenNetPosition("", "0", "0", "0", "", "", "", "", "", "", "", "", "", "", "", "", "")
    End Sub

    ''' <summary>
    ''' Overwrites the selected account with the back-office prefix only when asked and when the
    ''' prefix is not blank.
    ''' </summary>
    Sub SetPrefix(Optional ByVal pblnSetPrefix As Boolean = True)
        If pblnSetPrefix AndAlso BackOffice.AccountPrefix.Trim.Length > 0 Then
            Me.scNetPosition.SelectedAccount = BackOffice.AccountPrefix
        End If
    End Sub

#End Region

#Region "New List Net Positions according to user Selections (same sub for both LDB(New) and Server(Old))"

    ''' <summary>
    ''' Optional-argument wrapper that passes everything to ListNetPosition, which takes every
    ''' argument explicitly so it can be the del_ListNetPosition target.
    ''' </summary>
    Public Sub ListNetPositions(Optional ByVal pblnGetValuesFromControl As Boolean = True, _
                                Optional ByVal pblnSetPrefix As Boolean = True, _
                                    Optional ByVal pstrUsID As String = "", _
                                    Optional ByVal pstrExch As String = "", _
                                    Optional ByVal pstrToken As String = "", _
                                    Optional ByVal pobjRecordHelper As RecordSplitter.RecordHelper = Nothing, _
                                    Optional ByVal pstrData As String = "")
        ListNetPosition(pblnGetValuesFromControl, pblnSetPrefix, pstrUsID, pstrExch, pstrToken, pobjRecordHelper, pstrData)
    End Sub
    Public Sub ListNetPosition(ByVal pblnGetValuesFromControl As Boolean, ByVal pblnSetPrefix As Boolean, _
                                ByVal pstrUsID As String, _
                                ByVal pstrExch As String, _
                                ByVal pstrToken As String, _
                                ByVal pobjRecordHelper As RecordSplitter.RecordHelper, _
                                ByVal pstrData As String)


        ' When called off the UI thread, the method queues itself on the UI thread and polls every
        ' 5 ms until that call completes, so the caller waits. EndInvoke then passes on any
        ' exception thrown on the UI thread.
        If InvokeRequired Then
            Dim lobjRes As IAsyncResult
            lobjRes = Me.BeginInvoke(New del_ListNetPosition(AddressOf ListNetPosition), pblnGetValuesFromControl, pblnSetPrefix, pstrUsID, pstrExch, pstrToken, pobjRecordHelper, pstrData)
            Do While Not lobjRes.IsCompleted
                Thread.Sleep(5)
            Loop
            Me.EndInvoke(lobjRes)
        Else
            Dim llngMtmPan As Int64
            Dim lstrBackOfficeId As String = ""

            'Session Expiry Bug
            SetPrefix(pblnSetPrefix)

            ' The flag is set before either path runs; only the local path clears it, in its
            ' Finally block.
            mblnIsServletRefresh = True
            If Not FetchFromLocalDatabase(llngMtmPan, lstrBackOfficeId) Then
                Try
                    mblnIsColResized = True
                    ' Controls are read again when asked, or when a user id is given so that the
                    ' id, exchange and token can be passed in.
                    If pblnGetValuesFromControl OrElse pstrUsID.Length > 0 Then
                        SetValueParametersFromControl(pstrUsID, pstrExch, pstrToken)
                    End If
                    ' The request key is usid^exch^token; with all three blank it is "^^".
                    Me.GetDataByCallingServlet(pstrUsID & "^" & pstrExch & "^" & pstrToken)

                Catch ex As Exception
                    Trace.WriteLine("Error in ListNetPosition for server side " & ex.Message)
                End Try
            Else
                ' Locks the same object as AutoRefreshNetBook, so a full relist and an incremental
                ' update never change the screen and grid at the same time.
                SyncLock Me
                    Try
                        mblnIsColResized = True
                        Dim lstrDisplayData As String
                        Dim lstrWhereClause As String

                        ' The screen object, its connection handler and the column-resize handler
                        ' are created only once. AutoRefreshForLDB uses the same Nothing check, so
                        ' the handlers are attached only once, whichever method runs first.
                        If mobjNetPositionScreen Is Nothing Then
                            mobjNetPositionScreen = New LocalDb.ScreenSQL(gobjUtilityLoginDetails.UserId, GetRecordTypeFilter(), _
                                                                          gobjSQLScreensConn, gobjUserScreenFieldsConn)
                            AddHandler mobjNetPositionScreen.GetDatabaseConnection, AddressOf GetNetPositionsDbConnection
                            AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
                            PopulateNetPosColMap()
                            mobjNetPositionScreen.NameLocationMap = mobjNetPosLocationMap
                            LDB.NetPositions.mstrAppPath = System.Windows.Forms.Application.StartupPath
                            LDB.NetPositions.CheckViews(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, System.Windows.Forms.Application.StartupPath, GetRecordTypeFilter(), False)
                        End If

                        If pblnGetValuesFromControl Then
                            SetValueParametersFromControl("", "", "")
                        End If

                        ' The where clause is built after SetValueParametersFromControl so that it
                        ' reflects the filter values just read.
                        lstrWhereClause = GetWhereClause(pstrUsID, pstrExch, pstrToken)

                        ' ProcessHeaderData fills FullData, and that whole text is pushed into the
                        ' grid, replacing what was shown.
                        mobjNetPositionScreen.ProcessHeaderData(lstrWhereClause, pobjRecordHelper)
                        lstrDisplayData = mobjNetPositionScreen.FullData
                        Me.ctlInheritedList.SetMessage(lstrDisplayData)

                        'Send Close message as the previously sent opened messages gets closed in ScreenSql                                
                        'In this case because of clearitems in iif. So authentication's close is not needed
                        'in this case, which is leading to unreleased updates.
                        'Therefore sending close messages again
                        SendCloseMessage()
                        ' The open message is sent after the close so that subscriptions match the
                        ' rows now listed.
                        SendOpenMessage()
                        ' Runs after the grid is filled so the count and net MTM come from the new
                        ' rows.
                        FetchStatusData()
                    Catch ex As Exception
                        Trace.WriteLine("Error in frmListNetPosition.ListNetPosition : " & ex.Message)
                    Finally
                        mblnIsServletRefresh = False
                        Me.Cursor = Cursors.Default
                    End Try
                End SyncLock
            End If

            ' Focus moves to the grid only for a listing without a record helper, and only when
            ' there are rows.
            If pobjRecordHelper Is Nothing AndAlso Me.ctlInheritedList.Items.Count > 0 Then
                Me.ctlInheritedList.Focus()
            End If
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Entry point for incoming position records. The SyncLock serializes it with ListNetPosition.
    ''' When either gblnLDBSelf or gblnLDBAll is set the local database path is used; otherwise the
    ''' server path is used.
    ''' </summary>
    Public Sub AutoRefreshNetBook(ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper, ByVal pstrData As String)

        SyncLock Me
            Try
                If gblnLDBSelf OrElse gblnLDBAll Then
                    AutoRefreshForLDB(pstrUsID, pstrExch, pstrToken, pobjRecordHelper, pstrData)
                Else
                    AutoRefreshForServer(pstrUsID, pstrExch, pstrToken, pobjRecordHelper, pstrData)
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in AutoRefreshNetBook " & ex.Message)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Applies one incoming record through the local screen object. A grid with no more than one
    ''' row is rebuilt in full; otherwise the record is recalculated and merged.
    ''' </summary>
    Private Sub AutoRefreshForLDB(ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper, ByVal pstrData As String)
        If mobjNetPositionScreen Is Nothing Then
            mobjNetPositionScreen = New LocalDb.ScreenSQL(gobjUtilityLoginDetails.UserId, GetRecordTypeFilter(), _
                                                          gobjSQLScreensConn, gobjUserScreenFieldsConn)
            AddHandler mobjNetPositionScreen.GetDatabaseConnection, AddressOf GetNetPositionsDbConnection
            AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
            PopulateNetPosColMap()
            mobjNetPositionScreen.NameLocationMap = mobjNetPosLocationMap
            LDB.NetPositions.mstrAppPath = System.Windows.Forms.Application.StartupPath
            LDB.NetPositions.CheckViews(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, System.Windows.Forms.Application.StartupPath, GetRecordTypeFilter(), False)
        End If
        Dim lblnExec As Boolean
        ' Filters are always read again from the controls before the where clause is built.
        SetValueParametersFromControl("", "", "")


        Dim lstrWhereClause As String = GetWhereClause(pstrUsID, pstrExch, pstrToken)
        ' checkForFilter decides whether the incoming record matches the current selection.
        ' Records that do not match are only traced with the five filter parameters.
        If (checkForFilter(pobjRecordHelper)) Then

            Dim lstrDataFrmServ As String = ""
            Dim lblnExecA, lblnExecU As Boolean
            Dim lshrTemp As Short
            Dim lobjRecordHelper As RecordSplitter.RecordHelper
            Try
                lblnExecU = False
                lblnExecA = False
                lshrTemp = 0

                ' With no more than one row there is nothing to merge into. The raw data is
                ' inserted into the tables, the whole screen is processed again with no record
                ' helper, and the result is shown.
                If (ctlInheritedList.Items.Count <= 1) Then
                    gfrmMDIMain.insertDataIntoTables(pstrData, "82")
                    mobjNetPositionScreen.ProcessHeaderData(lstrWhereClause, Nothing)
                    lstrDataFrmServ = mobjNetPositionScreen.FullData
                    'Store the last message received for Mapped to Broadcast Reference 
                    lobjBroadRefRecordHelper = New RecordSplitter.RecordHelper(lstrDataFrmServ)
                    Me.ctlInheritedList.SetMessage(lobjBroadRefRecordHelper)
                    FetchStatusData()


                    lobjRecordHelper = New RecordSplitter.RecordHelper(pstrData)
                    ' Subscribes to the new record with a token^exchange^field key, where the
                    ' third part is field 6 of the record's first row.
                    SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & lobjRecordHelper.getField(0, 6))
                    lobjRecordHelper = Nothing

                    ctlInheritedList.ApplyColorToListView(0)


                Else
                    ' ReCalculateValues runs first with False. If it leaves lshrTemp at 2, a
                    ' second pass with True is processed and merged the same way.
                    lobjRecordHelper = ReCalculateValues(pstrData, False, lshrTemp)
                    mobjNetPositionScreen.ProcessHeaderData(lstrWhereClause, lobjRecordHelper)
                    lstrDataFrmServ = mobjNetPositionScreen.FullData
                    lblnExec = addUpdEntryForLDB(lstrDataFrmServ, pstrUsID, pstrExch, pstrToken, pstrData, _
                    lstrWhereClause, 1)

                    If lshrTemp = 2 Then
                        lobjRecordHelper = ReCalculateValues(pstrData, True, lshrTemp)
                        mobjNetPositionScreen.ProcessHeaderData(lstrWhereClause, lobjRecordHelper)
                        lstrDataFrmServ = mobjNetPositionScreen.FullData
                        lblnExec = addUpdEntryForLDB(lstrDataFrmServ, pstrUsID, pstrExch, pstrToken, pstrData, _
                        lstrWhereClause, 1)
                    End If


                End If

            Catch ex As Exception
                Trace.WriteLine("Error in NetPosition Refresh for " & pstrData & ex.Message)
            End Try
        Else
            Trace.WriteLine("By passed filter in Net Position for ." & pstrData)
            Trace.WriteLine("Filter 1" & Me.mstrFilterParam(0))
            Trace.WriteLine("Filter 2" & Me.mstrFilterParam(1))
            Trace.WriteLine("Filter 3" & Me.mstrFilterParam(2))
            Trace.WriteLine("Filter 4" & Me.mstrFilterParam(3))
            Trace.WriteLine("Filter 5" & Me.mstrFilterParam(4))

        End If
    End Sub

    ''' <summary>
    ''' Server version of the incremental update. An empty grid is filled with one synchronous
    ''' servlet fetch. Otherwise the recalculated record is merged, and the method falls back to a
    ''' fetch when the merge is refused.
    ''' </summary>
    Private Sub AutoRefreshForServer(ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper, ByVal pstrData As String)
        If (checkForFilter(pobjRecordHelper)) Then
            Dim lstrDataFrmServ As String = ""
            Dim lblnExec, lblnExecA, lblnExecU As Boolean
            Dim lshrTemp As Short
            Dim lobjRecordHelper As RecordSplitter.RecordHelper
            Dim lstrOpenMsgToken, lstrOpenMsgToken1 As String
            Try
                lblnExecU = False
                lblnExecA = False
                lshrTemp = 0


                ' With no more than one row, the full servlet result is added as a new entry and
                ' the method returns early, skipping recalculation.
                If ctlInheritedList.Items.Count <= 1 Then
                    lstrDataFrmServ = Me.GetDataFromServletBySync(pstrUsID & "^" & pstrExch & "^" & pstrToken)
                    Me.addUpdEntry(lstrDataFrmServ, pstrUsID & "^" & pstrExch & "^" & pstrToken, "", "", True, 2)

                    Exit Sub
                End If

                lobjRecordHelper = ReCalculateValues(pstrData, False, lshrTemp)
                lstrDataFrmServ = getDataString(lobjRecordHelper)
                ' When addUpdEntry returns False, the filters are read again, the data is fetched
                ' synchronously and added, and a subscription is sent for the new record. That
                ' path reads field 6 from pobjRecordHelper, so the helper must not be Nothing
                ' there.
                lblnExec = addUpdEntry(lstrDataFrmServ, pstrUsID, pstrExch, pstrToken, False, 1)
                If Not lblnExec Then
                    SetValueParametersFromControl(pstrUsID, pstrExch, pstrToken)
                    lstrDataFrmServ = Me.GetDataFromServletBySync(pstrUsID & "^" & pstrExch & "^" & pstrToken)
                    Me.addUpdEntry(lstrDataFrmServ, pstrUsID & "^" & pstrExch & "^" & pstrToken, "", "", True, 2)
                    lstrOpenMsgToken = pobjRecordHelper.getField(0, 6)
                    Me.SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & lstrOpenMsgToken)
                End If

                ' A recalculation that leaves lshrTemp at 2 gets a second pass with True, with the
                ' same fallback when the merge is refused.
                If lshrTemp = 2 Then
                    lobjRecordHelper = ReCalculateValues(pstrData, True, lshrTemp)
                    lstrDataFrmServ = getDataString(lobjRecordHelper)
                    lblnExec = addUpdEntry(lstrDataFrmServ, pstrUsID, pstrExch, pstrToken, False, 1)
                    If Not lblnExec Then
                        SetValueParametersFromControl(pstrUsID, pstrExch, pstrToken)
                        lstrDataFrmServ = Me.GetDataFromServletBySync(pstrUsID & "^" & pstrExch & "^" & pstrToken)
                        Me.addUpdEntry(lstrDataFrmServ, pstrUsID & "^" & pstrExch & "^" & pstrToken, "", "", True, 2)
                        lstrOpenMsgToken1 = pobjRecordHelper.getField(0, 6)
                        Me.SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & lstrOpenMsgToken1)
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in NetPosition Refresh for " & ex.Message)
            End Try
        Else
            Trace.WriteLine("By passed filter in Net Position for ." & pstrData)
            Trace.WriteLine("Filter 1" & Me.mstrFilterParam(0))
            Trace.WriteLine("Filter 2" & Me.mstrFilterParam(1))
            Trace.WriteLine("Filter 3" & Me.mstrFilterParam(2))
            Trace.WriteLine("Filter 4" & Me.mstrFilterParam(3))
            Trace.WriteLine("Filter 5" & Me.mstrFilterParam(4))
        End If
    End Sub

    ''' <summary>
    ''' Sets all fifteen module-level numeric fields listed here to zero, so a later calculation
    ''' does not carry values over from an earlier one.
    ''' </summary>
    Private Sub clearGlobals()
        mlngBuyQty = 0
        mlngSellQty = 0
        mdblBuyVal = 0
        mdblSellVal = 0
        mdblAvgBprice = 0
        mdblAvgSPrice = 0
        mlngBroadLot = 0
        mlngBuytrdlmtQty = 0
        mlngSelltrdlmtQty = 0
        mdblPL = 0
        mSdNetAmnt = 0
        mSdNetQty = 0
        mdblCFVal = 0
        mdblCfApr = 0
        mlngCfQty = 0

    End Sub

End Class
