' Loads a multi-leg market watch window and keeps the broadcast server told which watch is open.
' On load it reads a few app settings and fetches the watch's rows, either from the local database
' or from a server URL. It then fills the grid and sends an OPEN message listing the grid's keys.
' The OPEN message must follow a successful LoadMW, since its key list is read from the grid that
' LoadMW fills. Companion methods send the matching CLOSE message, add rows under a per-watch
' token limit that scales with the leg count, reject duplicate scrips before the add-scrip screen
' commits, and cycle the main window's tabs. All of them share mobjMarketWatchHelper,
' ctlMarketWatchControl and global socket and connection flags.
Imports System.Reflection
Imports System.Windows.Forms

Imports CommonDialog.MouseActions
Imports Constants.UserCompanyConstants
Imports CommonDialog
Imports Constants
Imports ExportData
Imports GUI
Imports LDB
Imports LDB.clsSQLLiteDataLayer
Imports LDB.LocalMarketWatch
Imports LoginBackOfficeIdControl
Imports MultiLegMW
Imports MultiLegMW.MWConstants
Imports RecordSplitter
Imports RecordSplitter.RecordHelper
Imports SocketConnection
Imports System.Drawing
Partial Public Class frmMultiLegMW
    Inherits cmpForm
    Implements IBaseForm

    ''' <summary>
    ''' Load handler. If LoadMW throws, the outer Catch shows the error and skips everything after
    ''' it, so the window is not maximized, not counted in gintNoOfMWOpen and gets no event
    ''' handlers.
    ''' </summary>
    Private Sub frmMultiLegMW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Any failure while reading settings turns blank rows off. A setting read before the
            ' failure keeps its value; settings after the failing read are left unset.
            Try
                Dim objar As New System.Configuration.AppSettingsReader
                Dim blnReadValueOfAddBlankInMW As Boolean = CType(objar.GetValue("AllowBlankRowInMW", GetType(Boolean)), Boolean)
                If blnReadValueOfAddBlankInMW = True Then
                    mblnAllowBlankRow = True
                Else
                    mblnAllowBlankRow = False
                End If
                Dim blnIsNOWModel As Boolean = CType(objar.GetValue("NowModel", GetType(Boolean)), Boolean)
                ' The feed menu item's visibility from NowModel holds only until a successful
                ' load, which then hides it for watches with more than one leg.
                Me.mntAddReutersFeed.Visible = blnIsNOWModel
                ctlMarketWatchControl.ReqCommaInMWValues = CType(objar.GetValue("CommaInDblTypeMWValues", GetType(Boolean)), Boolean)
                objar = Nothing
            Catch ex As Exception
                mblnAllowBlankRow = False
            End Try
            ' Runs after the inner Catch, so a settings failure also hides the add-blank-row menu
            ' item.
            Me.mntAddBlankRow.Visible = mblnAllowBlankRow

            ' Shared path, assigned before the watch loads and before LoadUserSelectedColors
            ' applies the colours.
            MultiLegMW.MarketWatchHelper.mstrMWColorFilePath = modMDI.gstruserMWColorFile

            ' LoadMW returns False when the server or database reply lacks the success flag. The
            ' OPEN message, title and column mapping are then skipped, but the window is still
            ' maximized and counted below.
            If LoadMW(CInt(Me.mlngMarketWatchId)) Then
                If CInt(mobjMarketWatchHelper.MaxLegs) > 1 Then
                    Me.mntAddReutersFeed.Visible = False
                Else
                    Me.mntAddReutersFeed.Visible = True
                End If

                ' Sent only after the grid is filled, because the message carries the keys
                ' currently in the grid.
                Me.SendOpenBroadcastMsg()
                mstrMarketWatchName = Me.MyText
                Me.Text = GetTitleWithScripInfo()
                Try
                    Dim objMWColumn As MWColumn
                    ' Maps grid columns to the shared column-name globals. Price and quantity
                    ' names match by substring, so a column named "Best Ask Price" sets the
                    ' sell-price name to "ASK PRICE". CONTRACT must match exactly. Globals with no
                    ' matching column keep whatever value they already had.
                    For Each objMWColumn In ctlMarketWatchControl.MW_Columns_Array
                        If UCase(objMWColumn.Name.Trim()).IndexOf("ASK PRICE") > -1 Then
                            gstrSellPriceColNm = "ASK PRICE"
                        End If
                        If UCase(objMWColumn.Name.Trim()).IndexOf("ASK QTY") > -1 Then
                            gstrSellQtyColNm = "ASK QTY"
                        End If
                        If UCase(objMWColumn.Name.Trim()).IndexOf("BID PRICE") > -1 Then
                            gstrBuyPriceColNm = "BID PRICE"
                        End If
                        If UCase(objMWColumn.Name.Trim()).IndexOf("BID QTY") > -1 Then
                            gstrBuyQtyColNm = "BID QTY"
                        End If
                        If UCase(objMWColumn.Name.Trim()) = "CONTRACT" Then
                            gstrSymbolColNm = "CONTRACT"
                        End If
                    Next
                    ' The search column gets whatever symbol name the scan left, including a value
                    ' set earlier by another window. Errors in the scan are ignored so loading
                    ' continues.
                    mobjMarketWatchHelper.MW_SearchColumn = gstrSymbolColNm
                Catch ex As Exception

                End Try
                ctlMarketWatchControl.HighlightedDecimal = gintHighlightedDecInMBPMW
                mobjMarketWatchHelper.LoadUserSelectedColors()
                Me.SetMaxBlackRowImageIndex()
            End If

            Me.WindowState = FormWindowState.Maximized
            gblnIsMBPActive = False
            gfrmActiveMarketWatch = Me
            gintNoOfMWOpen += 1S
            ' GetInputState is nonzero when mouse or keyboard input is waiting, so DoEvents pumps
            ' messages only in that case.
            If Not GetInputState() = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            AddHandler HeaderDisplay, AddressOf HeaderDisplayHandler

            ' Moving a row is treated as a click on the new row in the last selected column.
            AddHandler Me.ctlMarketWatchControl.RowMoved, AddressOf RowMoved
        Catch ex As Exception
            MyMessage.Show("Error in Load Event " & ControlChars.NewLine & ex.Message, gstrMyTitle, Text, CustomDialogIcons.Err)
        End Try

    End Sub

    ''' <summary>
    ''' Forwards to the grid click handler so selection-dependent state follows the moved row.
    ''' </summary>
    Private Sub RowMoved(ByVal pintNewRow As Integer)
        ctlMarketWatchControl_GridItemClicked(pintNewRow, mintSelectedCol)
    End Sub

    ''' <summary>
    ''' Sends the open broadcast msg
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SendOpenBroadcastMsg(Optional ByVal pobjSocket As SocketHelper = Nothing)

        ' Socket choice: the argument if given, otherwise gobjHBSocket, otherwise
        ' gobjReceiveSocket. If all are Nothing, pobjSocket stays Nothing.
        If pobjSocket Is Nothing Then
            If Not gobjHBSocket Is Nothing Then
                pobjSocket = gobjHBSocket
            ElseIf Not gobjReceiveSocket Is Nothing Then
                pobjSocket = gobjReceiveSocket
            End If
        End If

        ' Runs before the socket check, so SendSetColumnsMsg may receive Nothing.
        If gblnUseConsizedMWMsg Then
            Me.SendSetColumnsMsg(pobjSocket)
        End If

        ' The HTTP branch also sits inside this check, so with no socket at all no OPEN message
        ' goes out by either route.
        If Not pobjSocket Is Nothing Then
            ' A Nothing key list becomes an empty string, so the message then ends with an empty
            ' last field.
            mstrSecurities = Me.ctlMarketWatchControl.GetKeys(-1, -1)

            If mstrSecurities Is Nothing Then
                mstrSecurities = ""
            End If

            ' Pipe-separated message: OPEN, user id, login key value, watch id and the key list.
            ' For watch 12 it looks like "OPEN|user|key|12|keys".
            Dim mstrMsg As String = "OPEN|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & mlngMarketWatchId & "|" & mstrSecurities
            If gblnConnectOnHTTP = False Then
                ' Over TCP the message is sent only while connected, and only then is
                ' MarketWatchSent set. A disconnected socket drops the message and leaves the flag
                ' unchanged.
                If pobjSocket.ConnectedToServer Then
                    pobjSocket.send(mstrMsg)
                    pobjSocket.MarketWatchSent = True
                End If
            Else
                SendMSGOverHTTP(mstrMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends close broadcast msg
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SendCloseBroadcastMsg(Optional ByVal pobjSocket As SocketHelper = Nothing)
        Dim mstrMsg As String
        Dim maryParameterName As New ArrayList
        Dim maryParameterValue As New ArrayList

        If pobjSocket Is Nothing Then
            If Not gobjHBSocket Is Nothing Then
                pobjSocket = gobjHBSocket
            ElseIf Not gobjReceiveSocket Is Nothing Then
                pobjSocket = gobjReceiveSocket
            End If
        End If

        ' Same layout as OPEN but without the key list.
        mstrMsg = "CLOSE|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & mlngMarketWatchId

        ' The TCP send also requires SocketType "TCP". The HTTP send below does not depend on the
        ' socket, so with HTTP on and a connected TCP socket, CLOSE goes out both ways.
        If pobjSocket IsNot Nothing AndAlso pobjSocket.ConnectedToServer AndAlso pobjSocket.SocketType = "TCP" Then
            pobjSocket.send(mstrMsg)
        End If

        If gblnConnectOnHTTP Then
            Dim objGetDataForStocksHelper As DataForStocks.GetDataForStocks = GetNewDataForStocksObject()

            ' Names and values are parallel lists converted to arrays, so each pair must be added
            ' together to keep indexes aligned. MESSAGECOUNT 1 matches the single MESSAGE0 entry.
            maryParameterName.Add("MODE")
            maryParameterValue.Add("PROXY")

            maryParameterName.Add("MESSAGECOUNT")
            maryParameterValue.Add("1")

            maryParameterName.Add("MESSAGE0")
            maryParameterValue.Add(mstrMsg)

            maryParameterName.Add(gobjUtilityConnParameters.LoginKeyName)
            maryParameterValue.Add(gobjUtilityConnParameters.LoginKeyValue)

            maryParameterName.Add(gobjUtilityConnParameters.ThickClientParameter)
            maryParameterValue.Add(gobjUtilityConnParameters.ThickClientValue)
            objGetDataForStocksHelper.GetDataFromServer(Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET, CType(maryParameterName.ToArray(GetType(String)), String()), CType(maryParameterValue.ToArray(GetType(String)), String()), False, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Forces a refresh of data
    ''' </summary>
    ''' <remarks>This function is used primarily when we change number of legs in an mbp window</remarks>
    Public Sub ForceRefresh()
        ' Passes True to FillData to repopulate the grid.
        ctlMarketWatchControl.FillData(True)
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Select a particuar row based on the key supplied
    ''' </summary>
    ''' <param name="pstrKey"></param>
    ''' <remarks></remarks>
    Public Sub SelectScrip(ByVal pstrKey As String)
        ' The row position is looked up with a leg count of 1 before the key is checked. Nothing
        ' happens for a key that is not in MW_Datahash.
        Dim mintRowPos As Integer = ctlMarketWatchControl.GetRowPositionOfKey(pstrKey, 1)
        If mobjMarketWatchHelper.MW_Datahash.Contains(pstrKey) Then
            Dim mobjMWRef As MultiLegMW.MWRef = CType(mobjMarketWatchHelper.MW_Datahash(pstrKey), MultiLegMW.MWRef)
            If Not mobjMWRef Is Nothing Then
                ' Starts the row's alert, then repaints the row so the change shows.
                mobjMWRef.StartAlert()
                ctlMarketWatchControl.RePaintRow(mintRowPos)
            End If
        End If
    End Sub

    Public Sub AddRowToMW(ByVal pstrMessage As String)
        ' Fixed watches refuse additions with a message and change nothing.
        If Me.mblnISFixedMW = False Then
            ' With one leg the limit counts rows. A limit of 50 blocks the add once 50 rows exist.
            If mobjMarketWatchHelper.NoOfLegs = 1 Then
                If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                    If ctlMarketWatchControl.MaxRow >= MAX_MARKET_WATCH_TOKENS_PER_MW Then
                        MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                        Return
                    End If
                End If
            Else
                If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                    ' For several legs the limit counts tokens, not rows: each row holds NoOfLegs
                    ' tokens. With a limit of 50 and 3 legs, 15 rows still allow an add (48 tokens
                    ' after it), but 16 rows block it (51 after it). A limit of 0 means no limit.
                    If (ctlMarketWatchControl.MaxRow + 1) * mobjMarketWatchHelper.NoOfLegs > MAX_MARKET_WATCH_TOKENS_PER_MW Then
                        MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                        Return
                    End If
                End If
            End If
            ' In local mode the row counter grows whether or not AddRow succeeds. In server mode
            ' it grows only on success.
            If gblnMarketWatchLocal Then
                mobjMarketWatchHelper.AddRow(pstrMessage, False)
                Me.mintMaxRowEver += 1
            Else
                If mobjMarketWatchHelper.AddRow(pstrMessage, False) Then
                    Me.mintMaxRowEver += 1
                    ' After a server-side add, focus returns to the add-scrip screen's first
                    ' control that is a ScriptAddControl with LegID 0. Equity focuses its symbol
                    ' box; another market picks the first instrument and focuses the symbol; an
                    ' empty market focuses the whole container.
                    For i As Integer = 0 To gfrmScripAdd.getctlScript.Controls.Count - 1
                        If gfrmScripAdd.getctlScript.Controls(i).GetType() Is GetType(ScriptAddControl) Then
                            If CType(gfrmScripAdd.getctlScript.Controls(i), ScriptAddControl).LegID = 0 Then
                                If CType(gfrmScripAdd.getctlScript.Controls(i), ScriptAddControl).Market.Trim.Length > 0 Then
                                    If CType(gfrmScripAdd.getctlScript.Controls(i), ScriptAddControl).Market = Constants.General.MKT_EQUITY Then
                                        CType(gfrmScripAdd.getctlScript.Controls(i), ScriptAddControl).txtSymbol.Focus()
                                        Exit For
                                    Else
                                        CType(gfrmScripAdd.getctlScript.Controls(i), ScriptAddControl).ctlContractSelector.SelectFirstInstrumentName()
                                        CType(gfrmScripAdd.getctlScript.Controls(i), ScriptAddControl).ctlContractSelector.SetFocusToSymbol()
                                        Exit For
                                    End If
                                Else
                                    gfrmScripAdd.getctlScript.Focus()
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' Refreshes the add-scrip form and re-clicks the current cell so selection
                    ' state matches the new grid.
                    gfrmScripAdd.RefreshForm()
                    ctlMarketWatchControl_GridItemClicked(ctlMarketWatchControl.CurRow, ctlMarketWatchControl.CurCol)
                End If
            End If
            ' The title is refreshed after any add attempt that passed the limit check.
            Text = Me.GetTitleWithScripInfo()
        Else
            MyMessage.Show("Addition Of Scrip Not Allowed.", gstrMyTitle, "Fixed MarketWatch", CustomDialogIcons.Info)

        End If
    End Sub

    ''' <summary>
    ''' Same limit check as AddRowToMW, without the fixed-watch check, the row counter or the focus
    ''' handling. Both storage modes make the same AddRow call.
    ''' </summary>
    Private Sub AddRowsToMW(ByVal pstrMessage As String)

        If mobjMarketWatchHelper.NoOfLegs = 1 Then
            If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                If ctlMarketWatchControl.MaxRow >= MAX_MARKET_WATCH_TOKENS_PER_MW Then
                    MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                    Return
                End If
            End If
        Else
            If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                If (ctlMarketWatchControl.MaxRow + 1) * mobjMarketWatchHelper.NoOfLegs > MAX_MARKET_WATCH_TOKENS_PER_MW Then
                    MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                    Return
                End If
            End If
        End If

        If gblnMarketWatchLocal Then

            mobjMarketWatchHelper.AddRow(pstrMessage, False)
        Else

            mobjMarketWatchHelper.AddRow(pstrMessage, False)
        End If

        Text = Me.GetTitleWithScripInfo()


    End Sub


    ''' <summary>
    ''' 'This function will handle when the add scrips screen will be done.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnValidationFinished()

        ' Duplicate checking is skipped when gblnIS_USE is set and the watch has more than one
        ' leg.
        If Not (gblnIS_USE AndAlso mobjMarketWatchHelper.MaxLegs > 1) Then
            For i As Integer = 0 To gfrmScripAdd.getctlScript.NumberOfLegs - 1
                ' A row key is the token, exchange id and market id joined by "^". The first leg
                ' already in the watch stops the whole validation.
                If mobjMarketWatchHelper.MW_Datahash.Contains(gfrmScripAdd.getctlScript.GetToken(i) & "^" & gobjUtilityEMS.GetExchangeId(gfrmScripAdd.getctlScript.GetExchange(i)) & "^" & gobjUtilityEMS.GetMarketId(gfrmScripAdd.getctlScript.GetMarket(i))) Then
                    ' The message shows a 1-based leg number (i + 1). The existing row is then
                    ' selected so the user sees it.
                    MyMessage.Show("Scrip " & gfrmScripAdd.getctlScript.GetSymbol(i) & " for Exchange  " & gfrmScripAdd.getctlScript.GetExchange(i) & " is already present in leg " & i + 1, gstrMyTitle, Text, CustomDialogIcons.Err)
                    Dim mintRowPostion As Integer = ctlMarketWatchControl.GetRowPositionOfKey(gfrmScripAdd.getctlScript.GetToken(i) & "^" & gobjUtilityEMS.GetExchangeId(gfrmScripAdd.getctlScript.GetExchange(i)) & "^" & gobjUtilityEMS.GetMarketId(gfrmScripAdd.getctlScript.GetMarket(i)), gfrmScripAdd.getctlScript.NumberOfLegs)
                    ctlMarketWatchControl.OnItemClicked(mintRowPostion, ctlMarketWatchControl.CurCol)
                    Exit Sub
                End If
            Next
        End If

        ' Reached only when no duplicate was found. The current MaxRow is passed as the row number
        ' before SetData.
        gfrmScripAdd.getctlScript.RowNo = ctlMarketWatchControl.MaxRow
        gfrmScripAdd.getctlScript.SetData()
    End Sub

    ''' <summary>
    ''' Function to process the incoming messages through socket, confirmation 1477 msgs
    ''' </summary>
    ''' <param name="pstrMessage"></param>
    ''' <remarks></remarks>
    Private Sub OnDataReceived(ByVal pstrMessage As String)
        ' Both storage modes do the same thing: add the message as a row and trace it.
        If gblnMarketWatchLocal Then

            mobjMarketWatchHelper.AddRow(pstrMessage, False)
            Trace.WriteLine(pstrMessage)

        Else

            mobjMarketWatchHelper.AddRow(pstrMessage, False)
            Trace.WriteLine(pstrMessage)
        End If
    End Sub

    Public Sub LoadMultiLegMW(ByVal pintMarketWatchId As Integer)
        Try
            ' Selects the first cell before loading.
            ctlMarketWatchControl.OnItemClicked(0, 0)

            ' The Boolean result is ignored, so OPEN is sent even when the server reported
            ' failure. An exception skips the OPEN message and shows the error instead.
            LoadMW(pintMarketWatchId)
            SendOpenBroadcastMsg()

        Catch ex As Exception
            Trace.WriteLine("Error in LoadMultilegMW." & ex.Message)
            MyMessage.Show("Error while loading MarketWatch " & ControlChars.NewLine & ex.Message, gstrMyTitle, Text, CustomDialogIcons.Err)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the marketwatch
    ''' </summary>
    ''' <remarks></remarks>
    Private Function LoadMW(ByVal pintMarketWatchId As Integer) As Boolean
        Dim strMsg As String
        Dim objRecordHelper As RecordHelper
        Try
            ' Row counter reset before loading. It is set to the grid's row count only on success.
            mintMaxRowEver = 0

            ' For Local DB
            If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then

                mobjMarketWatchController = New MarketWatchController(gobjUtilityLoginDetails.UserId, gobjSQLLiteUserScreenFieldsCon, pintMarketWatchId)
                strMsg = GetDataFromLocalDB(Nothing)


            Else

                ' For multilegmarketwatches
                Dim maryParameterValue As New ArrayList
                Dim mAryParameternames As New ArrayList
                Dim strURL As String
                ' Server path. It posts the login id, watch id, MODE=PROXY when on HTTP, the login
                ' key and the thick-client pair, each added as a name and value pair in the same
                ' order.
                strURL = Constants.MarketwatchConstants.URL_LIST_ARBITRAGE_MARKET_WATCH
                ' Marked not loaded before the request, so a failed server reply returns False.
                mblnLoaded = False
                mAryParameternames.Add("marketwatchusid")
                maryParameterValue.Add(gobjUtilityLoginDetails.UserLoginId)
                mAryParameternames.Add("MWID")
                maryParameterValue.Add(pintMarketWatchId.ToString())

                If gblnConnectOnHTTP = True Then
                    mAryParameternames.Add("MODE")
                    maryParameterValue.Add("PROXY")
                End If
                mAryParameternames.Add(gobjUtilityConnParameters.LoginKeyName)
                maryParameterValue.Add(gobjUtilityConnParameters.LoginKeyValue)

                mAryParameternames.Add(gobjUtilityConnParameters.ThickClientParameter)
                maryParameterValue.Add(gobjUtilityConnParameters.ThickClientValue)

                strMsg = GetDataFromServer(strURL, CType(mAryParameternames.ToArray(GetType(String)), String()), CType(maryParameterValue.ToArray(GetType(String)), String()), False, Nothing, False, "")
            End If

            ' The reply is parsed into records and kept in mobjRecordHelperExcelMKT for other code
            ' in the class.
            objRecordHelper = New RecordHelper(strMsg)
            mobjRecordHelperExcelMKT = objRecordHelper


            ' Field (0,0) holds the status. On success the grid is filled, the first cell
            ' selected, the watch marked loaded and the header shown. Otherwise field (0,1) is
            ' shown as the error text.
            If objRecordHelper.getField(0, 0) = Constants.General.SUCCESS_FLAG Then
                SetMessage(strMsg)
                Me.mintMaxRowEver = ctlMarketWatchControl.MaxRow
                Me.ctlMarketWatchControl_GridItemClicked(0, 0)
                mblnLoaded = True
                Me.HeaderDisplayHandler(SHOW_HEADER)
            Else
                MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, "Error while loading MarketWatch.", CustomDialogIcons.Info)
            End If
        Catch ex As Exception
            mblnLoaded = False
            ' Failures are rethrown with the cause as inner exception, so callers must catch. The
            ' Load handler and LoadMultiLegMW both do.
            Throw New Exception("Error while load MarketWatch : ", ex)

        End Try
        Return mblnLoaded
    End Function


    ''' <summary>
    ''' Validates for max scrips allowed
    ''' </summary>
    ''' <returns>has Max Scrips Reached</returns>
    ''' <remarks></remarks>
    Public Function checkForMaxScrips() As Boolean
        ' Returns True only after showing the limit message. Otherwise it falls through with
        ' False.
        checkForMaxScrips = False

        If mobjMarketWatchHelper.NoOfLegs = 1 Then
            If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                If ctlMarketWatchControl.MaxRow >= MAX_MARKET_WATCH_TOKENS_PER_MW Then
                    MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                    Return True
                End If
            End If
        Else
            If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                ' Multi-leg rule: after one more row, rows times legs must not exceed the limit. A
                ' limit of 0 disables the check.
                If (ctlMarketWatchControl.MaxRow + 1) * mobjMarketWatchHelper.NoOfLegs > MAX_MARKET_WATCH_TOKENS_PER_MW Then
                    MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                    Return True
                End If
            End If
        End If


    End Function


    ''' <summary>
    ''' Adds the scrip
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddScript(ByVal pstrMarket As String)


        ' Runs the same limit check as checkForMaxScrips and returns early with the message when
        ' the watch is full.
        If mobjMarketWatchHelper.NoOfLegs = 1 Then
            If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                If ctlMarketWatchControl.MaxRow >= MAX_MARKET_WATCH_TOKENS_PER_MW Then
                    MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                    Exit Sub
                End If
            End If
        Else
            If MAX_MARKET_WATCH_TOKENS_PER_MW <> 0 Then
                If (ctlMarketWatchControl.MaxRow + 1) * mobjMarketWatchHelper.NoOfLegs > MAX_MARKET_WATCH_TOKENS_PER_MW Then
                    MyMessage.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, Text, CustomDialogIcons.Info)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    Private Sub Shiftwindows(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' Shift moves to the next tab whose Tag is "1", starting after the selected tab, or at
            ' 0 when the last tab is selected. If none is found, it searches again from the first
            ' tab.
            If e.Shift Then
                Dim tintTabPageCout As Short
                Dim mblnBreak As Boolean
                ' Example: with 5 tabs, tab 2 selected and only tab 1 tagged, the first loop
                ' checks 3 and 4 and finds nothing, so the second loop selects 1.
                tintTabPageCout = CShort(IIf(gfrmMDIMain.TabMenu.SelectedIndex = gfrmMDIMain.TabMenu.TabPages.Count - 1, 0, gfrmMDIMain.TabMenu.SelectedIndex + 1))
                For intCount As Short = tintTabPageCout To CShort(gfrmMDIMain.TabMenu.TabCount - 1)
                    If gfrmMDIMain.TabMenu.TabPages(intCount).Tag = "1" Then
                        gfrmMDIMain.TabMenu.SelectedIndex = intCount
                        mblnBreak = True
                        Exit For
                    End If
                Next
                If Not mblnBreak Then
                    For intCount As Short = 0 To CShort(gfrmMDIMain.TabMenu.TabCount - 1)
                        If gfrmMDIMain.TabMenu.TabPages(intCount).Tag = "1" Then
                            gfrmMDIMain.TabMenu.SelectedIndex = intCount
                            mblnBreak = True
                            Exit For
                        End If
                    Next
                End If
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Tab Then
                ' Tab without Shift first tries to switch popup windows. If that returns False, it
                ' moves to the next tab, wrapping to 0, without checking tags.
                If Not ShiftBetweenPopupWindows(False) Then gfrmMDIMain.TabMenu.SelectedIndex = CInt(IIf(gfrmMDIMain.TabMenu.SelectedIndex = gfrmMDIMain.TabMenu.TabPages.Count - 1, 0, gfrmMDIMain.TabMenu.SelectedIndex + 1))
            End If
        Catch ex As Exception
            ' Errors are only traced, so a failed switch leaves the current tab as it is.
            Trace.WriteLine("Error in ShiftWindows " & ex.Message)
            Trace.WriteLine("Error in ShiftWindows " & ex.StackTrace)
        End Try
    End Sub


#End Region

End Class
