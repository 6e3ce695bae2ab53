' Handles keyboard commands, scrip search, broadcast updates, closing and grid loading for a
' multi-leg market watch form. The key handler routes each key to one action: adding scrips,
' remembering a row on Ctrl+C or Ctrl+X and moving it on Ctrl+V, or deleting the current row.
' Broadcast text goes to the market watch helper, and the rows it returns have their formulas
' re-evaluated under a lock. Loading runs FillListViewColumns before ShowListViewColumns, because
' the second reads the column definitions the first builds. Row keys share a pipe-delimited layout
' that Exists builds and that GetMarket, getToken and GetExchangeString take apart by field index.
Imports MultiLegMW
Imports RecordSplitter
Imports Constant
Imports Constant.GridConstants
Imports Constants.General
Imports CommonDialog
Imports Utilities
Imports LDB
Imports System.Windows.Forms.Keys
Imports System.IO

Partial Public Class frmMultiLegMW
    Inherits GUI.cmpForm
    Implements IBaseForm

    '================= Variable Declarations   Start  ======================

    '===================Variable Declarations   End    ====================

    '=================== Control Event Handlers  Start  ====================

    Private Sub frmMultiLegMW_KeyDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.KeyEventArgs) _
                                      Handles Me.KeyDown

        ' A Delete press outside the market watch grid goes back to the focused control unhandled,
        ' so the row-delete branch below only runs while the grid has focus.
        If (e.KeyCode = Delete AndAlso Me.ActiveControl.GetHashCode <> ctlMarketWatchControl.GetHashCode) Then
            e.Handled = False
            Exit Sub
        End If

        ' Any Ctrl combination other than X, V and C switches windows and stops here, so later
        ' branches see Ctrl only with those three keys.
        If (e.Control) AndAlso _
            e.KeyCode <> System.Windows.Forms.Keys.X _
            AndAlso e.KeyCode <> System.Windows.Forms.Keys.V _
            AndAlso e.KeyCode <> System.Windows.Forms.Keys.C Then
            Shiftwindows(e)
            Exit Sub
        End If

        ' Escape also falls through to the checks below; it is not consumed here.
        If e.KeyCode = Escape Then
            ShiftBetweenPopupWindows(False)
        End If

        If e.KeyCode = Tab Then
            ' Tab moves focus forward and is left unhandled so the form's normal tab handling
            ' still runs.
            Me.ProcessTabKey(True)
            e.Handled = False
            Exit Sub
        End If

        Dim lvntKeyValue As Integer
        Dim lvndbl As Double

        If e.KeyCode = F4 Or e.KeyCode = Insert Then
            lvntKeyValue = 1
        Else
            lvntKeyValue = 0
        End If
        Dim lvndbl1 As Double
        ' The result is nonzero only for F4 or Insert with neither Alt nor Shift held: F4 alone
        ' gives 1 And 1 And 1 = 1, while Shift+F4 gives 1 And 1 And 0 = 0.
        lvndbl1 = lvntKeyValue And IIf(e.Alt, 0, 1) And IIf(e.Shift, 0, 1)

        If (lvndbl1 <> 0) Then
            ' Temporary and fixed watches refuse additions before the scrip limit is checked.
            If mblnIsTemporaryMarketWatch OrElse mblnISFixedMW Then
                MyMessage.Show("Addition Of Scrip Not Allowed.", gstrMyTitle, "Fixed Market Watch", CustomDialogIcons.Information)
                Exit Sub
            End If
            If Not (CheckForMaxScrips()) Then
                Dim lintNoOfLegs As Short
                ' The leg count passed to the add control is the number of leg-wise column groups
                ' the helper holds.
                lintNoOfLegs = mobjMarketWatchHelper.MW_Leg_Wise_Columns.Length
                ShowScripAddControl(lintNoOfLegs, _
                                    mobjMarketWatchHelper.Exchanges, _
                                    mobjMarketWatchHelper.Markets, _
                                    mobjMarketWatchHelper.LegNames, _
                                    mlngMarketWatchId, _
                                    Me, MKT_EQUITY)
            End If
            ' The key is marked handled even when the scrip limit blocked the add.
            e.Handled = True
        ElseIf e.Control AndAlso _
                (e.KeyCode = System.Windows.Forms.Keys.C OrElse e.KeyCode = System.Windows.Forms.Keys.X) Then
            ' The row key, source row and source window are remembered for a later Ctrl+V, so
            ' paste can move the row that was cut or copied.
            mstrRowKey = ctlMarketWatchControl.GetCurrentKeys
            ' Without a current row key the clipboard state is cleared, so a later Ctrl+V finds no
            ' key and does nothing.
            If mstrRowKey IsNot Nothing Then
                If e.KeyCode = System.Windows.Forms.Keys.C Then
                    mblnIsCopy = True
                ElseIf e.KeyCode = System.Windows.Forms.Keys.X Then
                    mblnIsCopy = False
                End If
                ' The source row index is captured now because paste moves from this index to
                ' whatever row is current at paste time.
                mintOldRow = ctlMarketWatchControl.CurRow
                mobjSenderMW = Me

            Else
                mstrRowKey = Nothing
                mblnIsCopy = False
                mobjSenderMW = Nothing
            End If

        ElseIf e.Control AndAlso _
                e.KeyCode = System.Windows.Forms.Keys.V AndAlso _
                mstrRowKey IsNot Nothing Then

            ' Paste after a cut or a copy both move the remembered row to the current row, and
            ' only when the remembered source window is this form; a source in another window
            ' leaves the grid unchanged.
            If mobjSenderMW IsNot Nothing AndAlso mblnIsCopy = False Then
                If mobjSenderMW.Handle.GetHashCode = Me.Handle.GetHashCode Then
                    ctlMarketWatchControl.MoveRow(mintOldRow, ctlMarketWatchControl.CurRow)
                End If

            ElseIf mobjSenderMW IsNot Nothing AndAlso mblnIsCopy = True Then
                If mobjSenderMW.Handle.GetHashCode = Me.Handle.GetHashCode Then

                    ctlMarketWatchControl.MoveRow(mintOldRow, ctlMarketWatchControl.CurRow)

                End If

            End If


        ElseIf e.KeyCode = System.Windows.Forms.Keys.Delete Then

            ' The current row is read once so the grid and the helper delete the same index.
            Dim lintRow As Integer = ctlMarketWatchControl.CurRow

            ' The length check keeps the row index inside the row array before the row object is
            ' read.
            If ctlMarketWatchControl.MW_Rows_Array.Length > lintRow Then

                ' The row object is fetched before deletion because the helper needs it after the
                ' grid has removed the row.
                Dim lobjMWRow As MWRow = ctlMarketWatchControl.MW_Rows_Array(lintRow)

                If mblnISFixedMW = False Then
                    If (gblnMarketWatchLocal) Then
                        If (ctlMarketWatchControl.MW_Rows_Array.Length = 0) Then
                            e.Handled = True
                            Exit Sub
                        End If
                        ' With local market watch storage the stored row is removed first, then
                        ' the grid row and the helper row, and the symbol settings are saved so
                        ' the stored row order matches the grid.
                        mobjMarketWatchController.DeleteMarketWatchRow(mobjMarketWatchController.MarketWatch.Id, ctlMarketWatchControl.CurRow)
                        ctlMarketWatchControl.DeleteRow(lintRow)
                        mobjMarketWatchHelper.DeleteRow(lintRow, lobjMWRow, False)

                        e.Handled = True

                        SaveSymbolSettings(False)

                        e.Handled = True
                    Else
                        ' Without local storage only the on-screen grid and the helper are
                        ' updated; nothing is saved.
                        ctlMarketWatchControl.DeleteRow(lintRow)

                        mobjMarketWatchHelper.DeleteRow(lintRow, lobjMWRow, False)

                        e.Handled = True

                    End If

                    ' Calling the click handler for the new current cell refreshes anything that
                    ' depends on the selected row after the rows shifted.
                    ctlMarketWatchControl_GridItemClicked(ctlMarketWatchControl.CurRow, ctlMarketWatchControl.CurCol)

                    ' The title is rebuilt because it shows information about the current scrip,
                    ' which changed with the deletion.
                    Me.Text = Me.GetTitleWithScripInfo()
                Else
                    e.Handled = True
                    ' Fixed watches refuse deletion, and the key is marked handled before the
                    ' message is shown.
                    MessageBox.Show("Deletion Of Scrips Not Allowed.", "Fixed MarketWatch", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If

            End If

        End If


    End Sub

    '=================== Control Event Handlers  End    ====================

    'do not move this seciton, it will create problem in designer
#Region " Market Watch Code Start Here "

#Region "Scrip Search , Adding And Deleting scrips "
    ''' <summary>
    ''' Open the security search
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenSecuritySearch()
        ' Temporary watches reject manual additions before any limit check.
        If mblnIsTemporaryMarketWatch Then
            MyMessage.Show("You can not Manually Add Scrips to this MarketWatch.", gstrMyTitle, Me.MyText, CustomDialogIcons.Information)
            Exit Sub
        End If
        ' Only single-leg watches open the search; for multi-leg watches this method does nothing.
        If (mobjMarketWatchHelper.MaxLegs = 1) Then
            ' A limit of zero disables the cap. With a limit of 50, a grid already holding 50 rows
            ' shows the message and no search opens.
            If ((MAX_MARKET_WATCH_TOKENS_PER_MW <> 0) AndAlso (ctlMarketWatchControl.MaxRow >= MAX_MARKET_WATCH_TOKENS_PER_MW)) Then
                MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If

            ' The search opens on the default exchange's id and the equity market.
            ScriptSearch(gobjUtilityEMS.GetExchangeId(gstrDefaultExchange), _
                         MKT_EQUITY_VALUE)

        End If
    End Sub

    ''' <summary>
    ''' Open the security search object extsing is there then only update it else   create the new instance
    ''' of the control
    ''' </summary>
    ''' <param name="pstrExchangeId"></param>
    ''' <param name="pstrMarketId"></param>
    ''' <remarks></remarks>
    Public Sub OpenContractSearch(ByVal pstrExchangeId As String, _
                                  ByVal pstrMarketId As String)
        ' Same guards as OpenSecuritySearch, but the caller picks the exchange and market.
        If mblnIsTemporaryMarketWatch Then
            MyMessage.Show("You can not Manually Add Scrips to this MarketWatch.", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            Exit Sub
        End If
        If (mobjMarketWatchHelper.MaxLegs = 1) Then
            If ((MAX_MARKET_WATCH_TOKENS_PER_MW <> 0) AndAlso (ctlMarketWatchControl.MaxRow >= MAX_MARKET_WATCH_TOKENS_PER_MW)) Then
                MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If

            ' The string arguments are converted implicitly to the Integer parameters of
            ' ScriptSearch.
            ScriptSearch(pstrExchangeId, pstrMarketId)

        End If
    End Sub


    'Remarks: Script Search -> SearchContracts 
    Public Sub ScriptSearch(ByVal pintExchangeId As Integer, _
                            ByVal pintMarketId As Integer)
        Try

            ' This form is passed as the receiver along with its parent form, and the retained
            ' search form field is passed in as well.
            ShowScripSearchForm(pintExchangeId, pintMarketId, mobjSearchedScriptSearchForm, Me, Me.ParentForm, "ReceiveSelectedScript", "", "", "", "", "", False, True)

        Catch lobjEx As Exception
            ' Any failure is reported to the user; the cursor is reset on both the error path and
            ' the normal path.
            Me.Cursor = Cursors.Default
            MyMessage.Show(lobjEx.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

#End Region
#Region "Market Watch Delete /Add /And Message Receiver Event"

    ''' <summary>
    ''' Receive the broadcast
    '''  gets called when somewhere SendBroadcast is fired
    ''' </summary>
    ''' <param name="pstrMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MessageArrived(ByVal pstrMessage As String) As ArrayList

        Dim lobjMWRefList As ArrayList
        ' Locking on the form makes concurrent broadcasts run one at a time, so the helper's data
        ' and the formula pass are not interleaved.
        SyncLock Me 'to put lock on messages arrived
            lobjMWRefList = Nothing
            Try
                If mobjMarketWatchHelper IsNot Nothing Then
                    ' The helper parses the broadcast and returns the row references it touched,
                    ' or Nothing when no row is affected.
                    lobjMWRefList = mobjMarketWatchHelper.FillDatahash_BC_And_Attribute(-1, pstrMessage)
                    If lobjMWRefList IsNot Nothing Then
                        EvaluateFormulasFromBroadcast(lobjMWRefList)
                    End If
                End If
            Catch lobjException As Exception
                ' Errors are only traced, so a bad broadcast never reaches the sender; the caller
                ' then gets whatever list was assigned before the failure.
                Trace.WriteLine("Error frmMultilegMW MessageArrived" & lobjException.StackTrace)
                Trace.WriteLine("Error frmMultilegMW MessageArrived" & lobjException.Message)
            End Try
            ' Returning inside SyncLock still releases the lock on exit.
            Return lobjMWRefList
        End SyncLock
    End Function

    ''' <summary>
    ''' call the expression for the Whole row .
    ''' </summary>
    ''' <param name="pobjMWRefList"></param>
    ''' <remarks></remarks>
    Private Sub EvaluateFormulasFromBroadcast(ByVal pobjMWRefList As ArrayList)
        Try
            Dim lobjMWRef As MWRef
            ' Each referenced row has its formulas evaluated. With continuous sorting the grid is
            ' re-sorted after each reference, so three touched rows cause three sorts.
            For lintCounter As Int16 = 0 To pobjMWRefList.Count - 1
                lobjMWRef = CType(pobjMWRefList(lintCounter), MWRef)
                mobjMarketWatchHelper.evaluateRowFormulas(lobjMWRef)
                If lobjMWRef IsNot Nothing Then
                    If mobjMarketWatchHelper.SortType = GridConstants.SortType.Sort_Continuous Then
                        ctlMarketWatchControl.AutoShort()
                    End If
                End If
            Next
            lobjMWRef = Nothing
        Catch lobjException As Exception
            Trace.WriteLine("Error in EvaluateFormulasFromBroadcast " & lobjException.StackTrace)
            Trace.WriteLine("Error in EvaluateFormulasFromBroadcast " & lobjException.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Delete from stock Tem List
    ''' Remove Client reference
    ''' close the stock form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseMW() Implements IBaseForm.CloseMW
        Me.Close()
    End Sub
    ''' <summary>
    ''' Delete from stock Tem List
    ''' Remove Client reference
    ''' close the stock form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmMultiLegMW_Closed(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles Me.Closed
        ' The close broadcast is sent before any prompt, so listeners learn of the close even if
        ' saving is skipped.
        SendCloseBroadcastMsg(Nothing)

        ' Prompting happens only for non-fixed watches that still hold rows and have pending
        ' column, row or sort changes.
        If mblnISFixedMW = False AndAlso ctlMarketWatchControl.MaxRow > 0 Then
            If mblnHasColumnReOrdered OrElse mblnHasRowsAddedMoved OrElse mblnHasColumSorted Then
                Dim lstrMessage As String = ""
                ' The prompt text follows the flags: reordering plus row changes asks about both,
                ' and sorting alone asks about column settings.
                If mblnHasColumnReOrdered AndAlso mblnHasRowsAddedMoved Then
                    lstrMessage = "Do  you want to save the Column and Symbol Settings for MarketWatch - " + mstrMarketWatchName
                ElseIf mblnHasColumnReOrdered Then
                    lstrMessage = "Do  you want to save the Column Settings for MarketWatch - " + mstrMarketWatchName

                ElseIf mblnHasRowsAddedMoved Then
                    lstrMessage = "Do  you want to save the Symbol Settings for MarketWatch - " + mstrMarketWatchName

                ElseIf mblnHasColumSorted Then
                    lstrMessage = "Do  you want to save the Column Settings for MarketWatch - " + mstrMarketWatchName
                End If

                ' Temporary watches are never prompted; they are deleted further below instead.
                If mblnIsTemporaryMarketWatch = False AndAlso mblnISFixedMW = False Then
                    Dim lobjDialogResult As CustomDialogResults = MyMessage.Show(lstrMessage, _
                                                                           gstrMyTitle, _
                                                                           Me.Text, _
                                                                           CustomDialogButtons.YesNo, _
                                                                           CustomDialogIcons.Questions)

                    If lobjDialogResult = CustomDialogResults.Yes Then
                        ' On Yes, reordering plus row changes saves both settings, reordering
                        ' alone saves screen settings, and row changes or sorting alone save
                        ' symbol settings.
                        If mblnHasColumnReOrdered AndAlso mblnHasRowsAddedMoved Then
                            SaveScreenSettings(False, True)
                            SaveSymbolSettings(False)
                        ElseIf mblnHasColumnReOrdered Then
                            SaveScreenSettings(False, True)
                        ElseIf mblnHasRowsAddedMoved OrElse mblnHasColumSorted Then
                            SaveSymbolSettings(False)

                        End If
                    End If
                End If

            End If


        End If

        ' The form removes its own entry from the global open-watch array by matching its watch id
        ' and decrements the open count once.
        For lintMWCount As Integer = 0 To gfrmMarketWatch.Length - 1
            If (gfrmMarketWatch(lintMWCount) IsNot Nothing) AndAlso gfrmMarketWatch(lintMWCount).MarketWatchId = mlngMarketWatchId Then
                gfrmMarketWatch(lintMWCount) = Nothing
                gintNoOfMWOpen = gintNoOfMWOpen - 1
                Exit For
            End If
        Next

        If Not gfrmActiveMarketWatch Is Nothing Then
            ' The global active-watch reference is cleared only when it points at this form,
            ' compared by window handle.
            If Me.Handle.GetHashCode = gfrmActiveMarketWatch.Handle.GetHashCode Then
                gfrmActiveMarketWatch = Nothing
            End If
        End If


        If mblnIsTemporaryMarketWatch Then
            ' A temporary watch's stored definition is deleted when its form closes.
            mobjMarketWatchController.DeleteMarketWatch(mlngMarketWatchId)
        End If

        If gblnUseConsizedMWMsg Then
            SendSetColumnsMsg(Nothing)
        End If

        Try
            ' When the grid has a linked worksheet, the process whose main window matches the
            ' worksheet application's window is killed. Errors here are swallowed so closing
            ' always completes.
            If Me.ctlMarketWatchControl.getExcelWorkSheet IsNot Nothing Then

                Dim Processes() As System.Diagnostics.Process

                Processes = System.Diagnostics.Process.GetProcesses

                For i As Integer = 0 To Processes.GetUpperBound(0)

                    If Processes(i).MainWindowHandle.ToString() = Me.ctlMarketWatchControl.getExcelWorkSheet.Application.Hwnd.ToString() Then

                        System.Diagnostics.Process.GetProcessById(Processes(i).Id).Kill()

                        Exit For

                    End If

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub 'frmMultiLegMW_Closed

#End Region 'Market Watch Delete /Add /And Message Receiver Event
#Region " Button Event "

#End Region ' Button Event 


    ''' <summary>
    ''' works as refresh  button on control 
    ''' Load stock each time this function is called
    ''' or each new Global control is shown.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshMe()

        '************************************************************
        'Procedure Name : RefreshMe
        'Argument List  : Nil
        'Return Type    : Nil
        'Date           : 20040821
        'Description    : Refreshes the MarketWatch
        '************************************************************
        LoadMW(mlngMarketWatchId)
    End Sub


#Region "set message "
    ''' <summary>
    ''' Get columnMap rows
    ''' Create the column map header for each column on played on screen
    ''' make search item rowKey
    '''  </summary>
    ''' <param name="pstrMarketWatchData"></param>
    ''' <remarks></remarks>
    Public Sub SetMessage(ByVal pstrMarketWatchData As String)

        ' A new helper is built from the raw market watch data and bound to the grid control,
        ' replacing any previous helper. Then the global data source is assigned to it.
        Try
            mobjMarketWatchHelper = New MultiLegMW.MarketWatchHelper(pstrMarketWatchData, ctlMarketWatchControl, True)
            mobjMarketWatchHelper.GetDataFromServer = gobjGetDataForStocks
            If mobjMarketWatchHelper Is Nothing Then
                MyMessage.Show(mobjMarketWatchHelper.ToString, gstrMyTitle, Me.Text, CustomDialogIcons.Information) 'Error in Column Structure
                Me.Close()
            End If
        Catch lobjException As Exception
            ' Any failure is rethrown with an empty message, and the original exception kept as
            ' the inner exception.
            Throw New Exception("", lobjException)
        End Try
    End Sub
#End Region 'Load_MW
#Region " My Member Functions "

    ''' <summary>
    ''' Load the User Colour Settings
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadUserSelectedColors()

        ' A missing color file leaves the grid's current colors untouched.
        If File.Exists(gstruserMWColorFile) = False Then
            Exit Sub
        End If

        Dim lobjStreamReader As StreamReader = Nothing
        Dim lstrNextLine As String
        Try
            lobjStreamReader = New StreamReader(gstruserMWColorFile)

            ' Only the first line of the file is read; a blank or missing first line changes
            ' nothing.
            lstrNextLine = lobjStreamReader.ReadLine()
            If (lstrNextLine IsNot Nothing) AndAlso (lstrNextLine.Trim <> "") Then
                Try
                    ' A parse failure is shown to the user, while errors opening the file are
                    ' silently ignored by the outer handler.
                    Dim lobjClsreadcol As New clsReadColors(lstrNextLine)
                    ctlMarketWatchControl.RowSelectBGColor = lobjClsreadcol.RowSelectBGColor
                    ctlMarketWatchControl.CellSelectBGColor = lobjClsreadcol.CellSelectColor
                    ctlMarketWatchControl.GridBGColor = lobjClsreadcol.GridBGColor
                    ctlMarketWatchControl.GridFGColor = lobjClsreadcol.GridFGColor
                    ctlMarketWatchControl.BackColor = lobjClsreadcol.GridBGColor
                    ctlMarketWatchControl.CellUpFillBGColor = lobjClsreadcol.CellUpFillBGColor
                    ctlMarketWatchControl.CellUpBorderBGColor = lobjClsreadcol.CellUpBorderBGColor
                    ctlMarketWatchControl.CellUpFillFGColor = lobjClsreadcol.CellUpFillFGColor
                    ctlMarketWatchControl.CellUpBorderFGColor = lobjClsreadcol.CellUpBorderFGColor
                    ctlMarketWatchControl.CellUpFontColor = lobjClsreadcol.CellUpFontColor
                    ctlMarketWatchControl.CellDownFillFGColor = lobjClsreadcol.CellDownFillFGColor
                    ctlMarketWatchControl.CellDownBorderFGColor = lobjClsreadcol.CellDownBorderFGColor
                    ctlMarketWatchControl.CellDownFillBGColor = lobjClsreadcol.CellDownFillBGColor
                    ctlMarketWatchControl.CellDownBorderBGColor = lobjClsreadcol.CellDownBorderBGColor
                    ctlMarketWatchControl.CellDownFontColor = lobjClsreadcol.CellDownFontColor
                    ctlMarketWatchControl.CellNochangeFillBGColor = lobjClsreadcol.CellNochangeFillBGColor
                    ctlMarketWatchControl.CellNochangeBorderBGColor = lobjClsreadcol.CellNochangeBorderBGColor
                    ctlMarketWatchControl.CellNochangeFillFGColor = lobjClsreadcol.CellNochangeFillFGColor
                    ctlMarketWatchControl.CellNochangeBorderFGColor = lobjClsreadcol.CellNochangeBorderFGColor
                    ctlMarketWatchControl.CellNoChangeFontColor = lobjClsreadcol.CellNoChangeFontColor
                    ctlMarketWatchControl.GridFont = lobjClsreadcol.GridFont
                    ctlMarketWatchControl.GridLinesColor = lobjClsreadcol.GridLinesColor
                    ' The highlighted-decimal setting comes from a global value, not from the
                    ' color file.
                    ctlMarketWatchControl.HighlightedDecimal = gintHighlightedDecInMBPMW
                    ctlMarketWatchControl.ScripAlertBGColor = lobjClsreadcol.ScripAlertBGColor
                Catch lobjex As Exception
                    MyMessage.Show("Error Reading Color Defaults : " & lobjex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                End Try
            Else
                Exit Sub
            End If

        Catch lobjException As Exception

        Finally
            If lobjStreamReader IsNot Nothing Then
                ' The reader is closed in every path, including the early exits above.
                lobjStreamReader.Close()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Fills listview columns
    ''' in earlier version of fast trade 2.0 columns were predefined and hadcoded but
    ''' in this version columns for grid are being added dynamically thatz why this function is created.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FillListViewColumns()

        ' The cell and row arrays get one slot per record, which covers every data-row index
        ' ShowListViewColumns fills from record 6 onward.
        ReDim mobjCelldata(0 To mintNumberOfRecords - 1) 'Memory is greater then reterive record
        ReDim mobjMWColumns(0 To mintNumberOfColumns - 1)
        ReDim mobjMWRows(0 To mintNumberOfRecords - 1)

        For lintColumnCount As Integer = 0 To mintNumberOfColumns - 1

            mobjMWColumns(lintColumnCount) = New MWColumn

            ' Record 2 supplies each column's name and record 3 its type. Width comes from record
            ' 4 when there are at least six records, otherwise from record 3.
            mobjMWColumns(lintColumnCount).Name = mobjRecordHelper.getField(2, lintColumnCount)
            mobjMWColumns(lintColumnCount).Position = lintColumnCount
            mobjMWColumns(lintColumnCount).SetType(mobjRecordHelper.getField(3, lintColumnCount))

            If mobjRecordHelper.numberOfRecords >= 6 Then
                mobjMWColumns(lintColumnCount).Width = CInt(mobjRecordHelper.getField(4, lintColumnCount))
            Else
                mobjMWColumns(lintColumnCount).Width = CInt(mobjRecordHelper.getField(3, lintColumnCount))
            End If

            ' Record 5 overwrites the position set a few lines earlier, so the stored layout
            ' decides the final position.
            mobjMWColumns(lintColumnCount).Position = mobjRecordHelper.getField(5, lintColumnCount)
            'calculate starting position
            If lintColumnCount = 0 Then
                mobjMWColumns(lintColumnCount).StartingPosition = 0
            Else
                ' Starting positions are running sums of the preceding widths: widths 80, 60 and
                ' 100 give starts 0, 80 and 140.
                mobjMWColumns(lintColumnCount).StartingPosition = mobjMWColumns(lintColumnCount - 1).StartingPosition + mobjMWColumns(lintColumnCount - 1).Width
            End If
        Next


    End Sub

    Public Sub ShowListViewColumns()

        Dim lstrDefaultQty As String
        Dim lstrSegment As String
        Dim lintColumnCount As Integer
        Dim lstrToken As String
        Dim lstrKey As String
        Dim lstrtmpKey() As String
        Dim lstrExchange As String
        Dim lstrTmpToken As String = ""

        ' Records from index 6 onward are data rows, stored at array slot row - 6.
        For lintRowCount As Integer = 6 To mobjRecordHelper.numberOfRecords - 1
            lstrKey = ""
            ' The value at the key's second field position defaults to "1" and changes only when a
            ' non-empty instrument type column maps to a segment.
            lstrDefaultQty = "1"
            For lintColumnCount = 0 To mintNumberOfColumns - 1

                If (UCase(mobjMWColumns(lintColumnCount).Name) = "INST TYPE") AndAlso (mobjRecordHelper.getField(lintRowCount, lintColumnCount).Trim.Length > 0) Then

                    lstrSegment = CType(UtilitiesHelper.UtilityEMS.GetSegmentIDBasedonInstrument(mobjRecordHelper.getField(lintRowCount, lintColumnCount).ToString), String)

                    ' Segments 4, 5 and 6 give "3", segments 2 and 3 give "2", and any other
                    ' segment keeps "1".
                    If lstrSegment = 4 Or lstrSegment = 5 Or lstrSegment = 6 Then
                        lstrDefaultQty = CType(3, String)
                    ElseIf lstrSegment = 2 Or lstrSegment = 3 Then
                        lstrDefaultQty = CType(2, String)
                    End If
                End If

                ' When the watch type is 2 the key is just the token. Otherwise the token is
                ' prefixed and the exchange appended, so column order does not matter: token T
                ' then exchange E gives "T|" then "T||E", and E then T gives "|E" then "T||E".
                If mlngMarketWatchType = 2 AndAlso UCase(mobjMWColumns(lintColumnCount).Name) = "TOKEN" Then
                    lstrKey = mobjRecordHelper.getField(lintRowCount, lintColumnCount)
                    lstrTmpToken = mobjRecordHelper.getField(lintRowCount, lintColumnCount)
                ElseIf mlngMarketWatchType <> 2 AndAlso UCase(mobjMWColumns(lintColumnCount).Name) = "TOKEN" Then
                    lstrKey = mobjRecordHelper.getField(lintRowCount, lintColumnCount) & "|" & lstrKey
                    lstrTmpToken = mobjRecordHelper.getField(lintRowCount, lintColumnCount)
                ElseIf mlngMarketWatchType <> 2 AndAlso UCase(mobjMWColumns(lintColumnCount).Name) = "EXCHANGE" Then
                    lstrKey = lstrKey & "|" & mobjRecordHelper.getField(lintRowCount, lintColumnCount)
                    ' The raw exchange value goes into the key first; only then is the record
                    ' field replaced with its display string.
                    mobjRecordHelper.setField(lintRowCount, lintColumnCount, gobjUtilityEMS.GetExchangeString(mobjRecordHelper.getField(lintRowCount, lintColumnCount)))
                End If


            Next

            ' Prefixing gives the layout "||Q||T||E". Split on "|", that yields Q at index 2, T at
            ' index 4 and E at index 6, the indices the static key readers use.
            lstrKey = "||" & lstrDefaultQty & "||" & lstrKey

            If mlngMarketWatchType = 2 Then
                ' Type 2 adds each token twice, with 1 and 2 in its middle field. Other types add
                ' one token^exchange^value entry. The string is appended to, not reset, here.
                mstrSecurities = mstrSecurities & lstrTmpToken & "^1^" & lstrDefaultQty & "~" & lstrTmpToken & "^2^" & lstrDefaultQty & "~"
            Else
                lstrtmpKey = lstrKey.Split("|")
                lstrExchange = lstrtmpKey(6)
                mstrSecurities = mstrSecurities & lstrTmpToken & "^" & lstrExchange & "^" & lstrDefaultQty & "~"
            End If

            mobjMWRows(lintRowCount - 6) = New MWRow
            Dim lobjCellData(0 To mobjMWColumns.Length - 1) As MWData
            mobjCelldata(lintRowCount - 6) = lobjCellData
            ' Column 0 of every row holds the composite key as a string, and the typed values
            ' start at column 1.
            mobjCelldata(lintRowCount - 6)(0) = New MWData(lstrKey, DataType.dtString)

            For lintColCount As Integer = 1 To mintNumberOfColumns - 1
                'Fill Different kind of Data for different kind of Datatypes
                If mobjMWColumns(lintColCount).Type = DataType.dtNumber Then
                    mobjCelldata(lintRowCount - 6)(lintColCount) = New MWData(mobjRecordHelper.getField(lintRowCount, lintColCount), DataType.dtNumber)
                ElseIf mobjMWColumns(lintColCount).Type = DataType.dtBool Then
                    mobjCelldata(lintRowCount - 6)(lintColCount) = New MWData(mobjRecordHelper.getField(lintRowCount, lintColCount), DataType.dtBool)
                ElseIf mobjMWColumns(lintColCount).Type = DataType.dtDate Then
                    mobjCelldata(lintRowCount - 6)(lintColCount) = New MWData(mobjRecordHelper.getField(lintRowCount, lintColCount), DataType.dtDate)
                Else
                    mobjCelldata(lintRowCount - 6)(lintColCount) = New MWData(mobjRecordHelper.getField(lintRowCount, lintColCount), DataType.dtString)
                End If
            Next

        Next

    End Sub

    Public Shared Function GetMarket(ByVal pstrKey As String) As String
        Dim lstrtmpKey() As String
        Dim lstrMarket As String

        lstrMarket = ""
        ' An empty or whitespace key returns "". Any other key needs at least three "|"-separated
        ' fields, and index 2 holds the value placed second in the key.
        If (pstrKey.Trim().Length > 0) Then

            lstrtmpKey = pstrKey.Split("|")
            lstrMarket = lstrtmpKey(2)
        End If
        Return lstrMarket
    End Function

    Public Shared Function getToken(ByVal pstrKey As String) As String
        Dim lstrtmpKey() As String
        Dim lstrToken As String

        lstrToken = ""
        ' Reads index 4, the token in the "||Q||T||E" layout; a non-empty key needs at least five
        ' fields.
        If (pstrKey.Trim().Length > 0) Then

            lstrtmpKey = pstrKey.Split("|")
            lstrToken = lstrtmpKey(4)
        End If
        Return lstrToken
    End Function


    Public Shared Function GetExchangeString(ByVal pstrKey As String) As String
        Dim lstrtmpKey() As String
        Dim lintExchange As Integer

        If (pstrKey.Trim().Length > 0) Then

            lstrtmpKey = pstrKey.Split("|")
            ' The exchange field is converted to Integer and back before lookup, so "01" is looked
            ' up as "1"; a non-empty key needs at least seven fields.
            lintExchange = lstrtmpKey(6)
            Return gobjUtilityEMS.GetExchangeString(lintExchange.ToString)
        Else
            Return ""
        End If

    End Function

    Public Function Exists(ByVal pintToken As Integer, ByVal pintExchange As Integer, ByVal pintMarket As Integer) As Boolean
        Dim lintPosition As Integer
        Dim lstrKey As String = ""

        ' The key is rebuilt in the same layout the loader creates: token 22, exchange 1 and
        ' market 3 give "||3||22||1", or "||3||22" for watch type 2.
        If mlngMarketWatchType = 2 Then
            lstrKey = CStr(pintToken)
        Else
            lstrKey = CStr(pintToken) & "||" & CStr(pintExchange)
        End If
        lstrKey = "||" & CStr(pintMarket) & "||" & lstrKey

        lintPosition = ctlMarketWatchControl.GetRowPositionOfKey(lstrKey, 1)

        ' A position of -1 from the grid means no row carries that key.
        If lintPosition = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function GetValueFromColumnName(ByVal pstrColumnName As String, ByVal pstrKey As String) As String
        Dim lintRowPosition As Integer = -1
        Dim lintColumnIndex As Integer = -1
        ' A missing row returns Nothing before any column lookup.
        lintRowPosition = ctlMarketWatchControl.GetRowPositionOfKey(pstrKey, 1)
        If lintRowPosition = -1 Then
            Return Nothing
        End If
        lintColumnIndex = ctlMarketWatchControl.GetColumnIndexFromName(pstrColumnName)
        If lintColumnIndex <> -1 Then
            Return ctlMarketWatchControl.GetCellData(lintRowPosition, lintColumnIndex)
        ElseIf mlngMarketWatchType = 2 Then 'Connected Market Watch
            Dim lstrColumnName As String = "NSE " & pstrColumnName
            lintColumnIndex = ctlMarketWatchControl.GetColumnIndexFromName(lstrColumnName)
            If lintColumnIndex <> -1 Then
                Return ctlMarketWatchControl.GetCellData(lintRowPosition, lintColumnIndex)
            End If
            lstrColumnName = "BSE " & pstrColumnName
            lintColumnIndex = ctlMarketWatchControl.GetColumnIndexFromName(lstrColumnName)
            If lintColumnIndex <> -1 Then
                Return ctlMarketWatchControl.GetCellData(lintRowPosition, lintColumnIndex)
            End If
        End If
        Return Nothing
    End Function

    Public Function GetValueFromBroadcast(ByVal pintPositionInBroadcast As Integer, ByVal pstrKey As String, Optional ByVal pintExchange As Integer = -1) As String
        Dim lintRowPosition As Integer = -1
        Dim lintColumnIndex As Integer = -1
        lintRowPosition = ctlMarketWatchControl.GetRowPositionOfKey(pstrKey, 1)
        ' A missing row returns Nothing, but a missing column returns an empty string, so callers
        ' can tell the two cases apart.
        If lintRowPosition = -1 Then
            Return Nothing
        End If
        ' The column is found by its position in the broadcast, and the optional exchange defaults
        ' to -1.
        lintColumnIndex = ctlMarketWatchControl.GetColumnIndexFromBroadcastPosition(pintPositionInBroadcast, pintExchange)
        If lintColumnIndex <> -1 Then
            Return ctlMarketWatchControl.GetCellData(lintRowPosition, lintColumnIndex)
        End If
        Return ""
    End Function

    Public Function GetAllKeys() As String
        Dim lintCounter As Integer
        Dim lstrResult As String = ""
        ' Every key of every grid row is joined with "~": rows holding [a, b] and [c] give
        ' "a~b~c", and an empty grid gives "".
        For lintCounter = 0 To ctlMarketWatchControl.MaxRow - 1
            ' Keys within a row are joined with "~"; consecutive rows are also separated by "~".
            If lintCounter > 0 Then
                lstrResult = lstrResult & "~"
            End If
            lstrResult = lstrResult & Join(ctlMarketWatchControl.MW_Rows_Array(lintCounter).KeysTEM, "~")
        Next
        Return lstrResult
    End Function

    ''' <summary>
    ''' Returns the all securities in a Market Watch when given from Other Interface
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllSecurities() As String
        Dim lintCounter As Integer
        Dim lstrResult As String = ""
        mstrSecurities = ""
        ' The grid's keys replace whatever the loader accumulated in the securities field, so that
        ' field then holds the grid's current view.
        mstrSecurities = ctlMarketWatchControl.GetKeys(-1, -1)
        Return mstrSecurities
    End Function

#End Region 'My Member Functions
#End Region 'Market Watch Code Start Here

#Region "Marekt Watch Mask Logic is defined  here"

#End Region 'Marekt Watch Mask Logic is defined  here
End Class 'frmMultiLegMW
