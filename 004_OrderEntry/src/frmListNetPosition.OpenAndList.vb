' Loads and refreshes the net position list on this form, either from a server request or from a
' local database query, and stores start-of-day quantity and amount figures taken from broadcast
' replies in LDB.StartOfDayPositions. OpenNetPosition turns ids into selections on scNetPosition,
' stores the values, shows the form and calls ListNetPositions. ListNetPosition moves the call
' onto the UI thread and then takes either the server path or the local screen query, which is
' built on first use. RefreshForm takes a reply string, fills the list, turns the buttons back on
' and updates the status bar through FetchStatusData. List loads and AutoRefreshNetBook all lock
' the form object, and mblnIsServletRefresh is set when a load starts and cleared in Finally
' blocks.
Imports System.Threading
Imports System.Configuration
Imports Utilities.StringExtension
Imports KeyMaps
Imports FasTradeListview
Imports Utilities
Imports Search
Imports CommonDialog
Imports RecordSplitter
Imports Vb2MD5

Imports System.Data.OleDb
Imports ExportData
Imports System.IO
Imports PortFolio

Imports GetDataForStocks
Imports FastradeReports
Imports LoginBackOfficeIdControl

Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm

    'Declare a array that stores original columns width at form level

#Region "Sync Communication using Servlet"
    ''' <summary>
    ''' Sends the "ListNetPosition" request with the form's stored name and value parameters and
    ''' pstrKey, and returns the raw reply. The inner Try keeps a parsing failure in the broadcast
    ''' step from losing the reply, so the caller still gets the reply text.
    ''' </summary>
    Private Function GetDataFromServletBySync(ByVal pstrKey As String) As String
        Dim lstrResults As String = ""
        Dim objRecordHelper As RecordHelper
        Dim lshrtBroadcastRecordLength As Short
        Dim lintLoopCount As Integer

        Try
            lstrResults = modMDI.GetDataFromServer("ListNetPosition", _
                                                    mstrNameParameters, _
                                                    mstrValueParameters, _
                                                    False, _
                                                    Nothing, _
                                                    True, _
                                                    pstrKey)
            Try
                ' If Broadcast of Running Total
                If gblnRefreshBooksOnBroadcast Then
                    ' Splitting Resultset Based on Record Terminator
                    objRecordHelper = New RecordHelper(lstrResults)
                    ' The reply is parsed only when the header record's first field is not "1" and
                    ' its second field is not "NULL". For any other reply nothing is stored.
                    If objRecordHelper.getField(0, 0) <> "1" AndAlso objRecordHelper.getField(0, 1) <> "NULL" Then
                        ' Field 2 of the header holds how many trailing records to scan. The check
                        ' requires at least that many records, so the loop start computed below is
                        ' never negative.
                        If objRecordHelper.numberOfRecords >= CDbl(objRecordHelper.getField(0, 2)) Then
                            ' Setting Length of Broadcast Record
                            lshrtBroadcastRecordLength = CShort(Convert.ToInt16(objRecordHelper.getField(0, 3)) + 4)

                            ' Worked example: with 20 records and a header field 2 of 5, the loop
                            ' visits indexes 15 to 18.
                            For lintLoopCount = Convert.ToInt32(objRecordHelper.numberOfRecords - CDbl(objRecordHelper.getField(0, 2))) To objRecordHelper.numberOfRecords - 2 ' Leaving last 2 records as they are only for Sender
                                ' Rows of any other length are skipped. A trailing field that CLng
                                ' cannot convert throws, and the inner Catch then ends the loop
                                ' for all remaining rows.
                                If lshrtBroadcastRecordLength = objRecordHelper.getRecord(lintLoopCount).Length Then
                                    ' User, exchange, market, select and dealer id are looked up
                                    ' by column name in the same row, while the four numbers come
                                    ' from fixed positions at the end of the row.
                                    Call LDB.StartOfDayPositions.storeSDBSQtyNAmnt(objRecordHelper.getFieldByName(lintLoopCount, "USERID", 1), objRecordHelper.getFieldByName(lintLoopCount, "EXCH", 1), objRecordHelper.getFieldByName(lintLoopCount, "MKT", 1), objRecordHelper.getFieldByName(lintLoopCount, "SELECT", 1), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 4)), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 3)), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 2)), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 1)), objRecordHelper.getFieldByName(lintLoopCount, "Dealer Id", 1))
                                End If
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' This is reached only when the request itself throws, so the returned string keeps
            ' its empty initial value.
            Trace.WriteLine("Err While Calling servlet Sync in NetPosition " & Date.Now)
        End Try
        Return lstrResults
    End Function
#End Region

#Region "Update List On Reply"
    ''' <summary>
    ''' Does nothing until mblnLoadCompleted is set. Off the UI thread it posts itself back through
    ''' BeginInvoke and blocks the caller until the UI update has run.
    ''' </summary>
    Private Sub RefreshForm(ByVal lstrResults As String, ByVal pstrKey As String)
        If mblnLoadCompleted = True Then
            If Me.InvokeRequired Then
                Dim objSyncResult As IAsyncResult
                Dim otherparams() As Object
                ' The array holds the two arguments in declaration order, reply first and key
                ' second, as the delegate expects.
                ReDim otherparams(1)
                otherparams(0) = lstrResults
                otherparams(1) = pstrKey
                objSyncResult = Me.BeginInvoke(New del_RefreshForm(AddressOf RefreshForm), otherparams)
                ' Polls every 5 ms until the posted call finishes; EndInvoke then passes on any
                ' exception the UI-thread call raised.
                While Not objSyncResult.IsCompleted
                    Thread.Sleep(5)
                End While
                Me.EndInvoke(objSyncResult)
            Else
                Try
                    ' The wait cursor is reset in both the Catch and the Finally, so an error
                    ' still restores the default cursor.
                    Me.Cursor = Cursors.WaitCursor

                    ' Locking the form object makes this update wait for any local list load in
                    ' ListNetPosition or any AutoRefreshNetBook call running at the same time.
                    SyncLock Me
                        Dim objRecordHelper As RecordHelper
                        Dim objCachedDS As System.Delegate
                        Dim lshrtBroadcastRecordLength As Short
                        Dim lintLoopCount As Integer

                        Try
                            objRecordHelper = New RecordHelper(lstrResults)
                            ' Uses the same header test as GetDataFromServletBySync. A data reply
                            ' fills the list, while any other reply empties it.
                            If (objRecordHelper.getField(0, 0) <> "1") And (objRecordHelper.getField(0, 1) <> "NULL") Then
                                ctlInheritedList.SetMessage(objRecordHelper)
                                RefreshColumnWidths()
                                ' SetColumnDtlsFrmFile runs after RefreshColumnWidths, so whatever
                                ' it sets is applied on top of the refreshed widths.
                                SetColumnDtlsFrmFile()

                                ' Headers are captured only on the first successful load; later
                                ' replies keep that first snapshot.
                                If mobjNetPosColHeaders Is Nothing Then
                                    mobjNetPosColHeaders = ctlInheritedList.GetColumnHeaders()
                                End If

                            Else
                                Call ClearList(objRecordHelper)
                            End If
                            objCachedDS = Nothing
                        Catch ex As Exception
                            Me.Cursor = Cursors.Default

                            ' The error is shown to the user, and the Finally block still turns
                            ' the buttons back on and refocuses the list.
                            MyMessage.Show(ex.Message, modMDI.gstrMyTitle, Text, CustomDialogIcons.Error_Renamed)
                        Finally
                            Me.Cursor = Cursors.Default
                            objRecordHelper = Nothing
                            ' Order matters here: EnableDisableButtons turns both square-off
                            ' buttons on, and the next two lines turn them off again when
                            ' aggregate data is shown.
                            Call EnableDisableButtons(True)
                            btnSquareoffAll.Enabled = Not mblnAggregateData
                            btnSquareOff.Enabled = Not mblnAggregateData
                            ' The status bar is refreshed only when the list has rows. The helper
                            ' passed here has just been set to Nothing.
                            Call GetLablelNSetFocus(objRecordHelper)

                            ' When gblnRefreshMTM is set, a close message is sent before an open
                            ' message after each reply.
                            If gblnRefreshMTM Then
                                SendCloseMessage()
                                SendOpenMessage()
                            End If

                            ' Focus returns to the list after every reply, whether it succeeded or
                            ' failed.
                            ctlInheritedList.Focus()
                        End Try

                        ' As only one source is sending "run total" message. Source Machine doing Refresh on Self so 
                        ' dont want other Source Machine to be reset based on others as result will be incorrect START
                        Try
                            ' If Broadcast of Running Total
                            If gblnRefreshBooksOnBroadcast Then
                                ' Splitting Resultset Based on Record Terminator
                                objRecordHelper = New RecordHelper(lstrResults)
                                ' Same broadcast parsing as GetDataFromServletBySync. It runs
                                ' inside the lock after the list is filled, and its errors are
                                ' absorbed without reaching the user.
                                If objRecordHelper.getField(0, 0) <> "1" AndAlso objRecordHelper.getField(0, 1) <> "NULL" Then
                                    If objRecordHelper.numberOfRecords >= CDbl(objRecordHelper.getField(0, 2)) Then
                                        ' Setting Length of Broadcast Record
                                        lshrtBroadcastRecordLength = CShort(Convert.ToInt16(objRecordHelper.getField(0, 3)) + 4)

                                        ' As in the synchronous path, 20 records with a header
                                        ' field 2 of 5 gives indexes 15 to 18.
                                        For lintLoopCount = Convert.ToInt32(objRecordHelper.numberOfRecords - CDbl(objRecordHelper.getField(0, 2))) To objRecordHelper.numberOfRecords - 2 ' Leaving last 2 records as they are only for Sender
                                            If lshrtBroadcastRecordLength = objRecordHelper.getRecord(lintLoopCount).Length Then
                                                Call LDB.StartOfDayPositions.storeSDBSQtyNAmnt(objRecordHelper.getFieldByName(lintLoopCount, "USERID", 1), objRecordHelper.getFieldByName(lintLoopCount, "EXCH", 1), objRecordHelper.getFieldByName(lintLoopCount, "MKT", 1), objRecordHelper.getFieldByName(lintLoopCount, "SELECT", 1), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 4)), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 3)), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 2)), CLng(objRecordHelper.getField(lintLoopCount, lshrtBroadcastRecordLength - 1)), objRecordHelper.getFieldByName(lintLoopCount, "Dealer Id", 1))
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End SyncLock

                Catch ex As Exception
                    'Removed showing of client side error messages
                Finally
                    ' Cleared on every UI-thread pass through this Try, including after errors.
                    ' ListNetPosition's server path sets this flag and relies on this Finally to
                    ' clear it.
                    mblnIsServletRefresh = False
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates the status bar through FetchStatusData only when the list has at least one row.
    ''' </summary>
    Private Sub GetLablelNSetFocus(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        If ctlInheritedList.GetItemCount > 0 Then
            FetchStatusData()
        End If
    End Sub

    ''' <summary>
    ''' Removes every row from the list; this is called when the reply header marks no data.
    ''' </summary>
    Private Sub ClearList(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        ctlInheritedList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Applies one enabled state to the cancel, partial square-off, square-off, square-off-all and
    ''' find buttons together.
    ''' </summary>
    Private Sub EnableDisableButtons(ByVal pblnEnableButtons As Boolean)
        Me.btnCancel.Enabled = pblnEnableButtons
        Me.btnPartialSquareOff.Enabled = pblnEnableButtons
        Me.btnSquareOff.Enabled = pblnEnableButtons
        Me.btnSquareoffAll.Enabled = pblnEnableButtons
        Me.btnFind.Enabled = pblnEnableButtons
    End Sub

    Public Sub RefreshControls()
        ' Passes the refresh on to the selection control.
        Me.scNetPosition.RefreshControls()
    End Sub

    Private Function AreButtonsDiabled() As Boolean
        ' Returns True when any one of these four buttons is disabled. The partial square-off
        ' button is not part of this check.
        If Not Me.btnCancel.Enabled Or Not Me.btnSquareOff.Enabled Or Not Me.btnSquareoffAll.Enabled Or Not Me.btnFind.Enabled Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Copies the list's columns into a new ListView as MyColumnHeader objects and returns the copy
    ''' through pobjColHeader. Each zero-width column gets back its stored width when that width is
    ''' above zero. For example, a hidden column with a stored width of 80 comes back at 80, while a
    ''' stored 0 leaves it at 0.
    ''' </summary>
    Public Sub GenerateColumnProperties(ByRef pobjColHeader As System.Windows.Forms.ListView.ColumnHeaderCollection)
        Dim lobjLV As New ListView
        Dim lobjColHeader As ColumnHeader
        Try

            For Each lobjColHeader In Me.ctlInheritedList.Columns
                lobjLV.Columns.Add(New MyColumnHeader(lobjColHeader))
            Next

            For Each lobjColHeader In lobjLV.Columns
                If lobjColHeader.Width = 0 Then
                    ' mintOriginalColumnWidths is indexed by column position. An index past its
                    ' end throws, and the empty Catch then ends the method before pobjColHeader is
                    ' assigned.
                    If mintOriginalColumnWidths(lobjColHeader.Index) > 0 Then
                        lobjColHeader.Width = mintOriginalColumnWidths(lobjColHeader.Index)
                    End If
                End If
            Next

            ' The caller receives the copy's collection, not the live list's columns.
            pobjColHeader = lobjLV.Columns

            For Each lobjColHeader In lobjLV.Columns
                Trace.WriteLine(lobjColHeader.Text & " : " & lobjColHeader.Width)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting Square OFF Button Visibility
    ''' </summary>
    ''' <remarks>Squar OFF BUtton Is Not Shown </remarks>
    Private Sub SetSquareOffButtonVisibility()
        Dim lobjReader As New AppSettingsReader()

        Try
            ' The buttons are only ever hidden here. When the flag is off, their current
            ' visibility is left as it is.
            If gblnDisallowSquareOFFForClearingMember Then
                Me.btnSquareOff.Visible = False
                Me.btnSquareoffAll.Visible = False
            End If

        Catch ex As Exception
            Trace.WriteLine("ListNetPosition.SetSquareOffButtonVisibility : " & ex.Message)
        Finally
            lobjReader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Setting Refresh of NetPosition On Check Box Click
    ''' </summary>
    ''' <remarks>Check Box Click Even Reffreshes the Screen</remarks>
    Private Sub SetRefreshOnCheckBoxClick()
        Dim lobjReader As New AppSettingsReader()

        Try
            ' Reads the "RefreshNetPosOnCheckBoxClick" application setting as a Boolean. A missing
            ' key or an unreadable value throws, and the Catch then sets the flag to False.
            If CBool(lobjReader.GetValue("RefreshNetPosOnCheckBoxClick", GetType(Boolean))) Then
                mblnRefreshNetPosOnCheckBoxClick = True
            Else
                mblnRefreshNetPosOnCheckBoxClick = False
            End If
        Catch ex As Exception
            mblnRefreshNetPosOnCheckBoxClick = False
            Trace.WriteLine("ListNetPosition. : " & ex.Message)
        Finally
            lobjReader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Filter Based on Recorrd Type Selected
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRecordTypeFilter() As String
        Dim lstrSelectedType As String

        ' Both sides are upper-cased, so the match ignores case. Any text other than the three
        ' labels falls back to the detailed view id.
        lstrSelectedType = Me.cboReportType.Text.ToUpper

        If lstrSelectedType = "Detailed".ToUpper Then
            Return Constants.General.VIEW_VVNETPOSITON_ID
        ElseIf lstrSelectedType = "Client Summary".ToUpper Then
            Return Constants.General.VIEW_VVCLIENTWISENETPOSITION_ID
        ElseIf lstrSelectedType = "Script Summary".ToUpper Then
            Return Constants.General.VIEW_VVSCRIPTWISENETPOSITION_ID
        Else
            Return Constants.General.VIEW_VVNETPOSITON_ID
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing unless the name is non-blank, gobjKeyMapController exists and the base class
    ''' finds a column map for the name. KEY is built from three recursive lookups; any other name
    ''' reads the selected row's value from the mapped column.
    ''' </summary>
    Public Overloads Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Dim lobjReturnValue As Object = Nothing
        Dim lvColMap As KeyMaps.FormColumnMap   ' This Variable is Declared of type FormColumnMap and will be used to store the values of Elements of FormColumnMaps Collection.
        Dim lstrActualColumnName As String = ""
        Dim lblnKeyColumnPresentInFormMap As Boolean = False

        Try
            If pstrName IsNot Nothing AndAlso pstrName.Trim.Length > 0 Then
                'Here we will check the Following Cases:
                '(i) At FormMap Level the Column is Actually removed.
                'In that Case we will not find that Column and will Return null.
                'In any other case KeyColumnActual name is returned.
                If gobjKeyMapController IsNot Nothing Then
                    ' A Nothing result means the column is not in the form map, and the method
                    ' then returns Nothing.
                    lvColMap = MyBase.GetValue(pstrName, "")

                    'Checking if lvColMap is nothing or >nothing
                    If lvColMap IsNot Nothing Then
                        lstrActualColumnName = lvColMap.ActualColumnName
                        lblnKeyColumnPresentInFormMap = True
                    End If
                End If 'If gobjKeyMapController IsNot Nothing
                'Checking if KeyColumnPresent in FormMap
                If lblnKeyColumnPresentInFormMap Then
                    Select Case pstrName.Trim.ToUpper
                        Case KeyMapConstants.KEY
                            'Fetch the Key value
                            'Building the Key Value
                            'Key is TokenNo^Exchange^Market between Token,Exchange
                            'and Market there is ^

                            Dim lstrToken As String
                            Dim lstrExchange As String
                            Dim lstrMarket As String
                            ' Each recursive call makes the same form-map check. If Token,
                            ' Exchange or Market is missing or blank, the key stays Nothing. For
                            ' example, token 1234, exchange 1 and market 2 give "1234^1^2".
                            lstrToken = CType(GetValue(KeyMaps.KeyMapConstants.TOKEN), String)
                            lstrExchange = CType(GetValue(KeyMaps.KeyMapConstants.EXCHANGE), String)
                            lstrMarket = CType(GetValue(KeyMaps.KeyMapConstants.MARKET), String)
                            If lstrToken IsNot Nothing AndAlso lstrToken.Trim.Length > 0 AndAlso lstrExchange IsNot Nothing AndAlso lstrExchange.Trim.Length > 0 AndAlso lstrMarket IsNot Nothing AndAlso lstrMarket.Trim.Length > 0 Then
                                lobjReturnValue = lstrToken & "^" & lstrExchange & "^" & lstrMarket
                            End If
                        Case Else
                            'Column Is there in FormMap
                            lobjReturnValue = ctlInheritedList.GetSelectedValue(lstrActualColumnName)
                    End Select
                End If 'If lblnKeyColumnPresentInFormMap 
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in frmListNetPosition.GetValue : " & ex.Message)
        End Try
        ' Errors are written to the trace, and the function returns whatever value had been set
        ' before the failure, Nothing if none was.
        GetValue = lobjReturnValue
    End Function

#Region "    Status bar Generation "

    Private Sub FetchStatusData()
        Dim lintRowPos As Integer
        Dim lobjException As Exception

        Try
            If ctlInheritedList.GetItemCount > 0 Then
                ' Selects the first row whenever the list is not empty.
                ctlInheritedList.Items(0).Selected = True

                'Status bar printing    
                sbarTotal.Text = "Tot. Recs.= " & (ctlInheritedList.GetItemCount - 1) '((arrStatus.Length - 3) / 4) 'sets the pnlRecordStatus

                'Printing Net Mtm-PL in status bar
                lintRowPos = ctlInheritedList.GetColumnIndex(KeyMapConstants.MTMPL)
                If lintRowPos >= 0 Then ' "ctlInheritedList.getColumnIndex()" Function will return -1 if strColumnName is Nothing
                    ' The last row is treated as a totals row. For example, with 11 rows the bar
                    ' shows "Tot. Recs.= 10" and the MTM value comes from row index 10.
                    sbpNetMTM.Text = "Net MTM+PL =" & ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, lintRowPos)
                End If
            End If

        Catch lobjException
        End Try
    End Sub

#End Region

#Region "Launching Market Watch"

    ''' <summary>
    ''' Builds a script collection from the selected rows and opens a TemporaryMW titled "Net
    ''' Position" only when at least one contract was resolved. An empty list or no resolved
    ''' contracts opens nothing.
    ''' </summary>
    Private Sub OpenMarketWatch()
        If ctlInheritedList.GetItemCount > 0 Then
            Call PopulateScripColl()
            If mobjScripColl IsNot Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New SearchEventArgs(mobjScripColl, Nothing, "")
                mobjTempMW = New TemporaryMW("Net Position", mobjSearchEventArg)
            End If
        End If
    End Sub

    Private Sub PopulateScripColl()
        Dim lblnValueExists As Boolean
        Dim lstrExchange As String
        Dim lstrMarket As String
        Dim lstrToken As String
        Dim lstrKey As String
        Dim lobjScript As IScript
        Dim lalKeys As New ArrayList
        Dim lstrExchangeValues() As String
        Dim lstrMarketValues() As String
        Dim lstrTokenValues() As String
        Dim lintLoopVariable As Integer

        ' Exchange, Market and Token must be present in the form column map, because
        ' ActualColumnName is read directly from each cast map entry.
        lstrExchangeValues = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.EXCHANGE, ""), KeyMaps.FormColumnMap).ActualColumnName)
        lstrMarketValues = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.MARKET, ""), KeyMaps.FormColumnMap).ActualColumnName)
        lstrTokenValues = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.TOKEN, ""), KeyMaps.FormColumnMap).ActualColumnName)

        ' A new collection replaces the previous one on every call, so earlier scripts are
        ' dropped.
        mobjScripColl = New ScriptCollection
        ' Only the first element of each array is tested for Nothing. The loop then indexes all
        ' three arrays by the exchange array's length, so they must line up row for row.
        If lstrExchangeValues(0) IsNot Nothing AndAlso lstrMarketValues(0) IsNot Nothing AndAlso lstrTokenValues(0) IsNot Nothing Then
            For lintLoopVariable = 0 To lstrExchangeValues.Length - 1
                'This Looop takes Total No of records in the File
                'Checking for blank Space
                If lstrExchangeValues(lintLoopVariable).Trim.Length > 0 AndAlso lstrMarketValues(lintLoopVariable).Trim.Length > 0 AndAlso lstrTokenValues(lintLoopVariable).Trim.Length > 0 Then

                    lstrExchange = lstrExchangeValues(lintLoopVariable)
                    lstrMarket = lstrMarketValues(lintLoopVariable)
                    lstrToken = lstrTokenValues(lintLoopVariable)
                    ' The key has the same Token^Exchange^Market shape GetValue builds. For
                    ' example, token 500, exchange 1 and market 2 give "500^1^2", and a second
                    ' selected row with the same key is skipped.
                    lstrKey = lstrToken & "^" & lstrExchange & "^" & lstrMarket
                    'Checking for Token Exhcange Market Collection for Duplicate Combination
                    If Not lalKeys.Contains(lstrKey) Then
                        lalKeys.Add(lstrKey)
                        ' opening MW for single script
                        lobjScript = gobjUtilityScript.GetScript(CInt(lstrExchange), CLng(lstrToken), CInt(lstrMarket))
                        ' A key whose contract is not found is still recorded in the key list, so
                        ' a later duplicate row is not looked up again.
                        If lobjScript IsNot Nothing Then
                            mobjScripColl.Add(lobjScript)
                        End If
                    End If
                End If
            Next 'For lintLoopVariable
        Else
            MyMessage.Show("Please select Exchange,Market and Token Columns from the SelectColumn option.", gstrMyTitle, Text, CustomDialogIcons.Information)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Posts RefreshNetPosition to the UI thread without waiting, so the caller returns at once.
    ''' </summary>
    Private Sub HandleNetPositionRefreshAfterPartialDownload()
        Try

            Dim lobjDelgateRefreshBook As New RefreshBook(AddressOf RefreshNetPosition)
            Me.BeginInvoke(lobjDelgateRefreshBook)

        Catch ex As Exception
            Trace.WriteLine("Error in HandleNetPositionRefreshAfterPartialDownload " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the list with values read from the selection control, applying the account prefix
    ''' when one is set.
    ''' </summary>
    Private Sub RefreshNetPosition()
        ListNetPositions(True)
    End Sub

    ''' <summary>
    ''' Any id of "0" becomes "ALL" on the selection control. A strike price of "-0.01" or "-1" is
    ''' treated as no strike price. When a valid token is given, the contract lookup overrides the
    ''' expiry, option type and strike.
    ''' </summary>
    Public Sub OpenNetPosition(ByVal pstrBackOfficeId As String, ByVal pstrExchangeId As String, ByVal pstrMarketId As String, ByVal pstrSegmentId As String, ByVal pstrToken As String, ByVal pstrSymbol As String, ByVal pstrSeries As String, ByVal pstrInstrumentType As String, ByVal pstrExpiryDate As String, ByVal pstrStrikePrice As String, ByVal pstrOptionType As String, ByVal pstrBuySellIndicator As String, ByVal pstrIntraDay As String, ByVal pstrGroup As String, ByVal pstrBookType As String, ByVal pstrAggregate As String, ByVal pstrStatus As String)
        Me.SetSymbol = pstrSymbol
        Me.SetSeries = pstrSeries
        If pstrExchangeId = "0" Then
            scNetPosition.selectedExchange = "ALL"
        Else
            scNetPosition.selectedExchange = gobjUtilityEMS.GetExchangeString(pstrExchangeId)
        End If
        If pstrMarketId = "0" Then
            scNetPosition.selectedMarket = "ALL"
        Else
            scNetPosition.selectedMarket = gobjUtilityEMS.GetMarketString(pstrMarketId)
        End If
        If pstrSegmentId = "0" Then
            scNetPosition.selectedSegment = "ALL"
        Else
            scNetPosition.selectedSegment = gobjUtilityEMS.GetSegmentString(pstrSegmentId)
        End If
        scNetPosition.SelectedDisplayStrikePrice = ""
        If pstrStrikePrice <> "-0.01" And pstrStrikePrice <> "-1" Then
            scNetPosition.SelectedDisplayStrikePrice = pstrStrikePrice
        End If
        scNetPosition.SelectedSymbol = pstrSymbol
        scNetPosition.SelectedDisplayExpiryDate = ""
        scNetPosition.SelectedOptionType = ""
        ' Ids arrive as text and are converted to numbers for these comparisons. A blank token
        ' skips the contract lookup instead of failing the conversion.
        If pstrExchangeId > 0 AndAlso pstrMarketId > 1 AndAlso pstrToken IsNot Nothing AndAlso pstrToken.Trim.Length > 0 AndAlso pstrToken > 0 Then
            Dim lobjTempScrip As Contract
            lobjTempScrip = CType(gobjUtilityScript.GetScript(pstrExchangeId, CLng(pstrToken), pstrMarketId), Contract)
            If Not lobjTempScrip Is Nothing Then
                scNetPosition.SelectedDisplayExpiryDate = lobjTempScrip.DisplayExpiryDate
                scNetPosition.SelectedOptionType = lobjTempScrip.OptionType
                ' The same two strike values are ignored here, so a contract without a strike
                ' price leaves the strike from the argument in place.
                If lobjTempScrip.DisplayStrikePrice <> "-0.01" And lobjTempScrip.DisplayStrikePrice <> "-1" Then
                    scNetPosition.SelectedDisplayStrikePrice = lobjTempScrip.DisplayStrikePrice
                End If
            End If
        End If

        scNetPosition.LoginDetails = gobjUtilityLoginDetails
        ' Nothing or blank is turned into "", so the Trim calls below always have a string to work
        ' on.
        If pstrBackOfficeId Is Nothing OrElse pstrBackOfficeId.Trim.Length = 0 Then
            pstrBackOfficeId = ""
        End If
        scNetPosition.SelectedAccount = pstrBackOfficeId
        ' When the account is blank, the control shows the prefix but pstrBackOfficeId stays "".
        ' When it is not blank, the value is read back from the control, so whatever the control
        ' accepted is what gets stored.
        If pstrBackOfficeId.Trim.Length = 0 Then
            If BackOffice.AccountPrefix.Trim.Length > 0 Then
                scNetPosition.SelectedAccount = BackOffice.AccountPrefix
            End If
        Else
            pstrBackOfficeId = scNetPosition.SelectedAccount
        End If

        ' Expiry, strike and option type are taken from the selection control rather than from the
        ' arguments, so the contract lookup above decides them. The strike passes
        ' SelectedStrikePrice, not the display value.
        SetListNetPositionValues(pstrBackOfficeId, pstrExchangeId, pstrMarketId, pstrSegmentId, pstrToken, pstrSymbol, pstrSeries, pstrInstrumentType, scNetPosition.SelectedDisplayExpiryDate, scNetPosition.SelectedStrikePrice, scNetPosition.SelectedOptionType, pstrBuySellIndicator, pstrIntraDay, pstrGroup, pstrBookType, pstrAggregate, pstrStatus, False, False, False, "")
        Me.Visible = True
        ' The form is shown and painted before the load starts. Loading with False keeps the
        ' values just stored instead of reading the control, and keeps the account shown
        ' instead of putting the prefix over it.
        Application.DoEvents()
        ListNetPositions(False, False)
    End Sub

    ''' <summary>
    ''' Opens the form with exchange, market and segment all set to ALL, and with no account, token
    ''' or symbol.
    ''' </summary>
    Public Sub OpenNetPosition(ByVal pobjEvents As System.Windows.Forms.KeyEventArgs)
        OpenNetPosition("", "0", "0", "0", "", "", "", "", "", "", "", "", "", "", "", "", "")
    End Sub

    ''' <summary>
    ''' The control's account is replaced only when replacement is requested and a non-blank prefix
    ''' exists; otherwise it is left unchanged.
    ''' </summary>
    Public Overloads Sub SetPrefix(Optional ByVal pblnSetPrefix As Boolean = True)
        If pblnSetPrefix AndAlso BackOffice.AccountPrefix.Trim.Length > 0 Then
            scNetPosition.SelectedAccount = BackOffice.AccountPrefix
        End If
    End Sub

    ''' <summary>
    ''' Forwards every argument unchanged. With defaults, the call reads its filters from the
    ''' control and applies the prefix.
    ''' </summary>
    Public Overloads Sub ListNetPositions(Optional ByVal pblnGetValuesFromControl As Boolean = True, Optional ByVal pblnSetPrefix As Boolean = True, Optional ByVal pstrUsID As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "", Optional ByVal pobjRecordHelper As RecordHelper = Nothing, Optional ByVal pstrData As String = "")
        ListNetPosition(pblnGetValuesFromControl, pblnSetPrefix, pstrUsID, pstrExch, pstrToken, pobjRecordHelper, pstrData)
    End Sub

    ''' <summary>
    ''' Off the UI thread, the call is posted back and the caller blocks until it finishes, as in
    ''' RefreshForm. On the UI thread, FetchFromLocalDatabase decides between the server request and
    ''' the local screen query.
    ''' </summary>
    Public Overloads Sub ListNetPosition(ByVal pblnGetValuesFromControl As Boolean, ByVal pblnSetPrefix As Boolean, ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordHelper, ByVal pstrData As String)
        If Me.InvokeRequired Then
            Dim objSyncResult As IAsyncResult
            objSyncResult = Me.BeginInvoke(New del_ListNetPosition(AddressOf ListNetPosition), New Object() {pblnGetValuesFromControl, pblnSetPrefix, pstrUsID, pstrExch, pstrToken, pobjRecordHelper, pstrData})
            While Not objSyncResult.IsCompleted
                Threading.Thread.Sleep(5)
            End While
            Me.EndInvoke(objSyncResult)
        Else
            Dim strCode As String = ""
            Dim lstrResults As String
            Dim ldblServletCallBeginTime As Long = 0

            SetPrefix(pblnSetPrefix)
            ' Both paths set this flag. The local path clears it in its Finally, while the server
            ' path leaves it set, and RefreshForm clears it in its Finally.
            mblnIsServletRefresh = True
            ' added the flag in case of FTRF
            If modMDI.FetchFromLocalDatabase(ldblServletCallBeginTime, strCode) = False Then
                Try
                    mblnIsColResized = True

                    ' Server parameters are rebuilt from the control when requested, or whenever a
                    ' user id is passed for a targeted refresh.
                    If pblnGetValuesFromControl OrElse pstrUsID.Length > 0 Then
                        SetValueParametersFromControl(pstrUsID, pstrExch, pstrToken)
                    End If

                    ' The key joins user, exchange and token with "^". For example, "U1^1^500" is
                    ' one key, and with all defaults it is "^^".
                    GetDataByCallingServlet(pstrUsID & "^" & pstrExch & "^" & pstrToken)

                Catch ex As Exception
                    Trace.WriteLine("Error in ListNetPosition for server side " & ex.Message)
                End Try
            Else
                'Adding SyncLock to avoid incorrect data being returned to screen
                SyncLock Me
                    Try
                        mblnIsColResized = True

                        ' The screen query object is created only once. Its two event handlers are
                        ' attached in the same block, so repeated loads never attach them twice.
                        ' The report type selected at creation time is passed to it.
                        If mobjNetPositionScreen Is Nothing Then
                            'the list is returned from fasload.mdb or mdldenodeconn meaning from memory 
                            mobjNetPositionScreen = New LocalDb.ScreenSQL(gobjUtilityLoginDetails.UserId, GetRecordTypeFilter, gobjSQLScreensConn, gobjUserScreenFieldsConn)
                            AddHandler mobjNetPositionScreen.GetDatabaseConnection, AddressOf GetNetPositionsDbConnection
                            AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
                            PopulateNetPosColMap()
                            ' The location map is assigned after PopulateNetPosColMap has run.
                            mobjNetPositionScreen.NameLocationMap = mobjNetPosLocationMap

                            LDB.NetPositions.mstrAppPath = Application.StartupPath
                            ' mstrAppPath is set just before CheckViews is called with the same
                            ' startup path.
                            LDB.NetPositions.CheckViews(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, GetRecordTypeFilter, False)

                        End If

                        If pblnGetValuesFromControl Then
                            ' Here the control is read with blank user, exchange and token; those
                            ' three values reach the query through GetWhereClause instead.
                            SetValueParametersFromControl("", "", "")
                        End If
                        Dim strWhere As String = GetWhereClause(pstrUsID, pstrExch, pstrToken)
                        ' A record helper passed in from a broadcast is handed to the query
                        ' together with the where clause, and FullData is read only after that
                        ' step.
                        mobjNetPositionScreen.ProcessHeaderData(strWhere, pobjRecordHelper)


                        lstrResults = mobjNetPositionScreen.FullData
                        ctlInheritedList.SetMessage(lstrResults)

                        ' Unlike RefreshForm, this path always sends the close and open messages,
                        ' whatever gblnRefreshMTM holds.
                        SendCloseMessage()
                        SendOpenMessage()
                        RefreshColumnWidths()
                        HideColumnsForCFBFSD()

                        FetchStatusData()
                    Catch ex As Exception
                        Trace.WriteLine("Error in frmListNetPosition.ListNetPosition : " & ex.Message)
                    Finally
                        mblnIsServletRefresh = False
                        Me.Cursor = Cursors.Default
                    End Try
                End SyncLock
            End If
            ' Focus moves to the list only for full loads, meaning no record helper was passed and
            ' the list has rows. Broadcast-driven updates leave focus where it is.
            If pobjRecordHelper Is Nothing Then
                If ctlInheritedList.GetItemCount > 0 Then
                    ctlInheritedList.Focus()
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Sends broadcast refreshes to the local database when either gblnLDBSelf or gblnLDBAll is
    ''' set, and to the server otherwise. It holds the same form lock as the list loads, and any
    ''' error is only traced.
    ''' </summary>
    Public Sub AutoRefreshNetBook(ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordHelper, ByVal pstrData As String)
        'Here we want to make the Query on the memory table of the LDB.
        'This Query will be called only for CAS Broadcast.
        'Adding SyncLock to avoid incorrect data being returned to screen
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


End Class
