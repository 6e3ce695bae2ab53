' Handles the context menu and grid events of a multi-leg market watch window. A cell click parses
' the selected leg's key into global cash (CM) or F&O (FNO) symbol, token and exchange fields.
' Right-click menu labels and the order, trade and net position actions then read those fields.
' Leg tokens are saved either to a server URL or, in local mode, through the market watch
' controller. Grid row, sort, reorder and resize events only set dirty flags, which the save path
' reads to pick its confirmation message.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Constants
Imports Constants.General
Imports Constants.MarketwatchConstants
Imports CommonDialog
Imports Utilities
Imports GUI
Imports System.Threading
Imports LDB.LocalMarketWatch
Imports MultiLegMW
Imports System.Math

Partial Public Class frmMultiLegMW

    Inherits GUI.cmpForm

#Region " Private Variables "

#End Region

    ''' <summary>Displays the Contract screen to show the symbols corresponding to the Symbol clicked in the MW</summary>
    Public Sub ShowGBOTContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        ' Reuses the shared contract window when it still exists, is not disposed and is the GBOT
        ' contract screen. Otherwise any other form held in the shared slot is closed and replaced
        ' by a new one.
        If Not gfrmDetailsSecurityContract Is Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractGBOT" Then
                ' On this reuse path the contracts are loaded before Show. On the new-window path
                ' below they are loaded after Show.
                DirectCast(gfrmDetailsSecurityContract, Search.frmContractGBOT).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Exit Sub
            End If
            ' Reached when the held form is disposed or is a different screen, so it is closed
            ' before the global reference is overwritten.
            gfrmDetailsSecurityContract.Close()
        End If

        gfrmDetailsSecurityContract = New Search.frmContractGBOT
        ' The new window shares this form's MDI parent only when running as an MDI child with no
        ' multi-frame owner; in every other case it attaches to the main MDI window.
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If

        ' A failure in Show is swallowed, so ShowContracts at the end still runs on the new
        ' instance.
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception

        End Try
        DirectCast(gfrmDetailsSecurityContract, Search.frmContractGBOT).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    Private Sub SymbolAndSeries_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Marks these five characters as handled so they never reach the symbol or series text
        ' box.
        If e.KeyChar = "~" Or e.KeyChar = "|" Or e.KeyChar = "'" Or e.KeyChar = """" Or e.KeyChar = "," Then
            e.Handled = True
        End If
    End Sub

    Private Sub mntEditColumns_Click(sender As Object, e As EventArgs) Handles mntEditColumns.Click
        ' Asks for confirmation only when an ATS Excel sheet is tracked and its open flag is set.
        ' No or Cancel leaves the columns unedited.
        If mobjMarketWatchHelper.getExcelWorkSheet IsNot Nothing AndAlso gblnIsAtsMarketWatchOpen Then
            Dim AllResult As CommonDialog.CustomDialogResults
            'remove ats marketwatch window and show edit market watch
            AllResult = CommonDialog.MyMessage.Show("Are you sure you want change column settings??" + vbCrLf + "Because column settings applying Make close Excel MarketWatch(ATS)", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.YesNoCancel, CommonDialog.CustomDialogIcons.Question)
            If AllResult = CommonDialog.CustomDialogResults.Yes Then
                ' The Excel process whose main window is the ATS sheet's application is ended, and
                ' the ATS flag is cleared so later column edits skip this prompt.
                Dim myArr As Process() = Process.GetProcessesByName("EXCEL")
                ' Matches processes by comparing window handles as strings. If none matches, the
                ' flag is still cleared and the editor still opens.
                For i As Integer = 0 To myArr.GetUpperBound(0)
                    If myArr(i).MainWindowHandle.ToString() = mobjMarketWatchHelper.getExcelWorkSheet.Application.Hwnd.ToString() Then
                        myArr(i).Kill()
                        Exit For
                    End If
                Next
                gblnIsAtsMarketWatchOpen = False
                EditMWColumns(Nothing, Nothing)
            End If
        Else
            EditMWColumns(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the column maintenance dialog modally for this market watch id, carrying over the
    ''' temporary flag.
    ''' </summary>
    Private Sub EditMWColumns(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim frmMarketWatch As frmMaintainArbritrageMarketWatch
            frmMarketWatch = New frmMaintainArbritrageMarketWatch
            frmMarketWatch.MarketWatchId = mlngMarketWatchId
            If mblnIsTemporaryMarketWatch Then
                frmMarketWatch.IsTemporaryMarketWatch = True
            End If
            ' The handler is attached before ShowDialog so updates raised while the dialog is open
            ' reload this window. It is removed afterwards so the disposed dialog keeps no
            ' reference to this form.
            AddHandler frmMarketWatch.MarketWatchUpdated, AddressOf LoadMultiLegMW
            frmMarketWatch.ShowDialog()

            ' When the dialog's mLoaded flag is false, it is closed explicitly before being
            ' disposed.
            If Not frmMarketWatch.mLoaded Then
                frmMarketWatch.Close()
            End If
            RemoveHandler frmMarketWatch.MarketWatchUpdated, AddressOf LoadMultiLegMW
            frmMarketWatch.Dispose()
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception from the save, including a server failure status, ends up in the error box.
    ''' The rows-moved flag is cleared after every successful save.
    ''' </summary>
    Private Sub mntSaveSymbolSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntSaveSymbolSettings.Click
        Try
            SaveSymbolSettings()
            mblnHasRowsAddedMoved = False
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Temporary market watches are never persisted. In local mode the controller path is used.
    ''' Otherwise every leg ID of every row is posted to the server.
    ''' </summary>
    Private Sub SaveSymbolSettings(Optional ByVal pblnShowMessage As Boolean = True)
        If IsTemporaryMarketWatch = True Then Exit Sub

        If gblnMarketWatchLocal Then
            SaveSymbolSettingsLocal(pblnShowMessage)
            Exit Sub
        End If

        Dim strInputNames As New ArrayList
        Dim strInputValues As New ArrayList
        Dim strResponse As String
        Dim strURL As String
        ' The row, leg and token counters are Short, so more than 32,767 legs in total would raise
        ' an overflow during the loop.
        Dim lngRowCount, lngColCount As Short
        Dim intTokenCounter As Short
        Dim MWRows() As MWRow

        MWRows = ctlMarketWatchControl.MW_Rows_Array
        strURL = URL_EDIT_ARBITRAGE_MARKET_WATCH_TOKENS

        strInputNames.Add("MWID")
        strInputValues.Add(MarketWatchId.ToString)

        strInputNames.Add("MWROWSTATE")
        strInputValues.Add(mobjMarketWatchHelper.ROWSTATE.ToString())

        strInputNames.Add("rowcount")
        ' Sends rows times MaxLegs, e.g. 5 rows with 2 legs gives 10. The loop below emits one
        ' entry per element of each row's IDs array, so the two counts agree when every row holds
        ' MaxLegs IDs.
        strInputValues.Add((MWRows.Length * CInt(mobjMarketWatchHelper.MaxLegs)).ToString)

        intTokenCounter = 0
        ' Each leg adds three numbered fields that share one running counter across rows. With two
        ' legs per row, row 1 leg 0 becomes MWTID2, MWTRowNo2 and MWTROWSTATE2.
        For lngRowCount = 0 To MWRows.Length - 1
            For lngColCount = 0 To MWRows(lngRowCount).IDs.Length - 1

                strInputNames.Add("MWTID" & intTokenCounter)
                strInputValues.Add(MWRows(lngRowCount).IDs(lngColCount).ToString)

                strInputNames.Add("MWTRowNo" & intTokenCounter)
                strInputValues.Add(lngRowCount.ToString)

                strInputNames.Add("MWTROWSTATE" & intTokenCounter)
                strInputValues.Add(MWRows(lngRowCount).RowStates(lngColCount).ToString())

                intTokenCounter = intTokenCounter + 1
            Next
        Next

        ' Two empty name/value pairs are appended after the token fields before the request is
        ' sent.
        strInputNames.Add("")
        strInputValues.Add("")

        strInputNames.Add("")
        strInputValues.Add("")

        ' Both lists are converted to String arrays for the request. The response is parsed so
        ' that field (0,0) holds the status and field (0,1) holds the error text.
        strResponse = GetDataFromServer(strURL, strInputNames.ToArray(System.Type.GetType("System.String")), strInputValues.ToArray(System.Type.GetType("System.String")), False, Nothing, False, "")
        mobjRecordHelper = New RecordSplitter.RecordHelper(strResponse)

        ' A non-success status throws with the server text for the caller to show. On success, the
        ' rows-moved message takes precedence over the column-sorted one, and only the flag whose
        ' message is shown is cleared.
        If CInt(mobjRecordHelper.getField(0, 0)) <> SUCCESS_FLAG Then
            Throw New Exception("EditArbitrageMarketWatchTokens  : " & mobjRecordHelper.getField(0, 1))
        Else
            If mblnHasRowsAddedMoved Then
                mblnHasRowsAddedMoved = False
                MyMessage.Show("Symbol Setting in MarketWatch Saved", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            ElseIf mblnHasColumSorted Then
                mblnHasColumSorted = False
                MyMessage.Show("Colunm Setting in MarketWatch Saved", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the controller's token collection from the grid and saves it. Nothing is saved when
    ''' the grid yields no tokens. The message appears only when the save returns True and
    ''' pblnShowMessage is set.
    ''' </summary>
    Private Sub SaveSymbolSettingsLocal(Optional ByVal pblnShowMessage As Boolean = True)
        Dim MWRows() As MWRow


        MWRows = ctlMarketWatchControl.MW_Rows_Array

        ' first clear all tokens from the controller
        Dim mutToken As New MarketWatchTokensCollection

        ' The old collection is cleared and then replaced by a freshly built one.
        mobjMarketWatchController.MarketWatchTokens.Clear()

        ' populate the tokens from the control and pass them to mobjMarketWatchController.MarketWatchTokens
        mobjMarketWatchController.MarketWatchTokens = ConstructTokensFromControl()

        If mobjMarketWatchController.MarketWatchTokens.Count > 0 Then
            ' call save
            If mobjMarketWatchController.SaveMarketWatchTokens Then
                If pblnShowMessage Then MyMessage.Show("Symbol Settings Successfully Saved.", gstrMyTitle, "Symbol Settings", CustomDialogIcons.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one token per row per leg in row-major order. The leg count is taken from row 0's
    ''' Tokens length and applied to every row, so each row's IDs, KeysTEM and RowStates must have
    ''' at least that many entries. Returns an empty collection when there are no rows.
    ''' </summary>
    Public Function ConstructTokensFromControl() As MarketWatchTokensCollection
        ' this function constructs tokens from the controls current columns and rows
        ' and returns a collection of tokens.

        Dim inLength As Integer
        Dim mutTokens As New MarketWatchTokensCollection

        If ctlMarketWatchControl.MW_Rows_Array IsNot Nothing AndAlso ctlMarketWatchControl.MW_Rows_Array.Length > 0 Then

            inLength = ctlMarketWatchControl.MW_Rows_Array(0).Tokens.Length

            Dim mutToken As MarketWatchToken
            For i As Integer = 0 To ctlMarketWatchControl.MW_Rows_Array.Length - 1
                For cnt As Integer = 0 To inLength - 1
                    mutToken = New MarketWatchToken()
                    mutToken.Id = ctlMarketWatchControl.MW_Rows_Array(i).IDs(cnt)
                    mutToken.MarketWatchId = CInt(mlngMarketWatchId)
                    mutToken.RowNumber = i
                    mutToken.LegId = cnt
                    ' Exchange, segment and token are parsed from the leg's key with the same
                    ' helpers the grid click handler uses.
                    mutToken.ExchangeId = GetExchangeIdFromSelectedLegKey(ctlMarketWatchControl.MW_Rows_Array(i).KeysTEM(cnt))
                    mutToken.SegmentId = GetMarketIdFromSelectedLegKey(ctlMarketWatchControl.MW_Rows_Array(i).KeysTEM(cnt))

                    mutToken.Token = GetTokenFromSelectedLegKey(ctlMarketWatchControl.MW_Rows_Array(i).KeysTEM(cnt))
                    mutToken.RowState = ctlMarketWatchControl.MW_Rows_Array(i).RowStates(cnt)
                    mutTokens.Add(mutToken)
                Next
            Next
        End If
        Return mutTokens
    End Function

    ''' <summary>
    ''' Counts grid rows, returning 0 when the array is Nothing or on any exception.
    ''' </summary>
    Private Function GetScriptCount() As Integer
        Dim MWRows() As MWRow
        Dim c As Integer = 0
        Try
            MWRows = ctlMarketWatchControl.MW_Rows_Array
            If Not MWRows Is Nothing Then
                c = MWRows.Length
            End If
            Return c
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' For example, a market watch named "Main" with 12 rows gives "Main - (12 Scrips)".
    ''' </summary>
    Private Function GetTitleWithScripInfo() As String
        Dim strTitleWithScripInfo As String
        strTitleWithScripInfo = mstrMarketWatchName
        strTitleWithScripInfo = strTitleWithScripInfo & " - " & "(" & GetScriptCount() & " Scrips)"
        Return strTitleWithScripInfo
    End Function

    Private Sub mntGetContractList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntGetContractList.Click
        ' Searches the cash exchange when the current segment is equity, otherwise the F&O
        ' exchange, and passes the current segment either way.
        If gintCurrentSegment = MKT_EQUITY_VALUE Then
            ScriptSearch(CInt(gobjUtilityEMS.GetExchangeId(gstrCMExchange)), gintCurrentSegment)
        Else
            ScriptSearch(CInt(gobjUtilityEMS.GetExchangeId(gstrFNOExchange)), gintCurrentSegment)
        End If
    End Sub

    Private Sub mntAddReutersFeed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntAddReutersFeed.Click

        ' first getting the reuter contracts
        ' then we add them to the controls MW_Rows

        Dim c As Utilities.ScriptCollection
        Try

            ' 31 Dec 1969 is 0 in just a lower boundary.
            c = gobjBusinessLogic.ScriptDetails.GetContracts(CInt(gobjUtilityEMS.GetExchangeId(General.EX_USE)), CInt(MKT_CURRENCY_VALUE), "31 Dec 1969", 10000000L)
            ' A Nothing or empty result adds nothing; any exception is reported.
            If Not c Is Nothing AndAlso c.Count > 0 Then
                ' Searched scrips are added first and colours refreshed afterwards so the new rows
                ' take the colour settings.
                AddSearchedScrips(Nothing, c)
                RefreshColorSettings()
                c.Clear()
                c = Nothing
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Error)
        End Try
    End Sub

    Private Sub mntBuy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntBuy.Click
        ' The main MDI form opens the order entry and this handler passes it no argument. The sell
        ' handler below does the same.
        gfrmMDIMain.CMBuyOrder(Nothing)
    End Sub

    Private Sub mntSell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntSell.Click
        gfrmMDIMain.CMSellOrder(Nothing)
    End Sub

    ''' <summary>
    ''' The row, sort, reorder and resize handlers only set dirty flags. SaveSymbolSettings reads
    ''' the row and sort flags to choose its message.
    ''' </summary>
    Private Sub ctlMarketWatchControl_GridRowShifted(ByVal RowKey() As String, ByVal OldPosition As Integer, ByVal NewPosition As Integer) Handles ctlMarketWatchControl.GridRowShifted
        mblnHasRowsAddedMoved = True
    End Sub

    Private Sub ctlmarketwatchcontrol_GridColumnDblClick(ByVal pintColumnPosition As Integer) Handles ctlMarketWatchControl.GridColumnDblClick
        mblnHasColumSorted = True
    End Sub

    ''' <summary>
    ''' A column dropped back at its own position does not mark the layout changed.
    ''' </summary>
    Private Sub ctlMarketWatchControl_GridColumnShifted(ByVal ColName As String, ByVal OldPosition As Short, ByVal NewPosition As Short) Handles ctlMarketWatchControl.GridColumnShifted
        ' we set the flag for column changed here
        If OldPosition <> NewPosition Then mblnHasColumnReOrdered = True

    End Sub

    ''' <summary>
    ''' In local mode any row shuffle is saved immediately. In server mode nothing happens here and
    ''' the new order is only persisted by an explicit save.
    ''' </summary>
    Private Sub ctlMarketWatchControl_RowsShuffled(ByVal Rows() As MultiLegMW.MWRow) Handles ctlMarketWatchControl.RowsShuffled

        ' this is when rows in grid shuffle, we need to update the tokens in the db.

        If gblnMarketWatchLocal Then
            mobjMarketWatchController.MarketWatchTokens.Clear()

            mobjMarketWatchController.MarketWatchTokens = ConstructTokensFromControl()

            mobjMarketWatchController.SaveMarketWatchTokens()

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' A column resize sets the same flag as a column reorder.
    ''' </summary>
    Private Sub ctlMarketWatchControl_GridReSized(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlMarketWatchControl.GridColumnReSized
        ' after resize we can set the col sized changed flag to true
        mblnHasColumnReOrdered = True
    End Sub

    ''' <summary>
    ''' Returns the base text up to the first comma, trimmed, with the market watch id appended. For
    ''' a base string "NS.frmMultiLegMW, Text: Nifty" and id 7 this gives "NS.frmMultiLegMW7". Falls
    ''' back to the base text on any exception.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sTypeAndAddress As String()
        Dim frmString As String
        Try
            sTypeAndAddress = MyBase.ToString.Split(","c)
            frmString = sTypeAndAddress(0).Trim & mlngMarketWatchId
            Return frmString
        Catch ex As Exception
            Return MyBase.ToString
        End Try
    End Function

    ''' <summary>
    ''' Detaches the header display handler so a closed form no longer receives it. Errors here are
    ''' ignored.
    ''' </summary>
    Private Sub frmMarketWatch_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            RemoveHandler HeaderDisplay, AddressOf HeaderDisplayHandler
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A left click resets the item-clicked flag. A right click relabels the menu items for the
    ''' current segment's last selected scrip before the menu opens.
    ''' </summary>
    Private Sub ctlMarketWatchControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlMarketWatchControl.MouseDown
        If e.Button = MouseButtons.Left Then
            mblnItemClicked = False
        End If
        If e.Button = MouseButtons.Right Then
            If gintCurrentSegment = 1 Then
                SetTextForToolStripMenuItems(gstrCMSymbol, gstrCMExchange)
            Else
                SetTextForToolStripMenuItems(gstrFNOSymbol, gstrFNOExchange)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first call while mblnDefaultItemClicked is False leaves the item-clicked flag False and
    ''' sets the default flag; every later call sets the item-clicked flag True.
    ''' </summary>
    Private Sub SetTextForToolStripMenuItems(ByVal pstrScriptName As String, ByVal pstrExchangeName As String)
        If mblnDefaultItemClicked = False Then
            mblnItemClicked = False
            mblnDefaultItemClicked = True
        Else
            mblnItemClicked = True

        End If
        mntViewOrderDetails.Text = "View Order Details For " & pstrScriptName
        mntViewTradeDetails.Text = "View Trade Details For " & pstrScriptName
        mntViewNetPosition.Text = "View Net Positions For " & pstrScriptName
        mntOpenMarketWatch.Text = "Open Distinct Expiry Date MarketWatch For Scrip " & pstrScriptName
        mntChart.Text = "Chart For " & pstrScriptName

        ' Corporate info and the BSE chart are shown only when the exchange name contains "BSE";
        ' otherwise both are hidden.
        If pstrExchangeName.Contains("BSE") = True Then
            mntCorprateInfo.Text = "View Corporate Info For " & pstrScriptName
            mntCorprateInfo.Visible = True
            mntChartForBSE.Visible = True
            mntChartForBSE.Text = "Chart For " & pstrScriptName & " (BSE)"
        Else
            mntCorprateInfo.Visible = False
            mntChartForBSE.Visible = False

        End If
    End Sub

    Private Sub mntViewOrderDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntViewOrderDetails.Click
        Dim frmOrderList As frmListOrders

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            ' When there is no owner, or the owner is a frmMultipleMW, the shared popup collection
            ' is used. Any other owner gets the work delegated to frmMasters.
            If IsNothing(SetMultiFrmOnwer) OrElse SetMultiFrmOnwer.GetType() Is GetType(frmMultipleMW) Then
                If Not gfrmPopupWinColl Is Nothing AndAlso gfrmPopupWinColl.Count > 0 AndAlso gfrmPopupWinColl.ContainsKey("frmListOrders") Then
                    frmOrderList = CType(gfrmPopupWinColl.Item("frmListOrders"), frmListOrders)
                Else
                    ' When the book is not open, the main form opens it and the next line reads it
                    ' back under the same key. If it is not registered there, the lookup fails and
                    ' the error is caught below.
                    gfrmMDIMain.OpenOrderList(Nothing)
                    frmOrderList = CType(gfrmPopupWinColl.Item("frmListOrders"), frmListOrders)
                End If
                frmOrderList.RefreshControls()

                ' For equity the symbol and series are passed; for any other segment, the symbol
                ' and instrument name.
                If gintCurrentSegment = 1 Then
                    frmOrderList.SetSymbol = gstrCMSymbol
                    frmOrderList.SetSeries = gstrCMSeries
                Else
                    frmOrderList.SetSymbol = gstrFNOSymbol
                    frmOrderList.SetInstrumentName = gstrFNOInstrumentName
                End If
                frmOrderList.ListOrder(True, True, "", "", "", "", "", "", Nothing)
                frmOrderList.Show()
                frmOrderList.Focus()
            Else
                frmMasters.OpenOrd("frmListOrders", gstrCMSymbol, gstrCMSeries, gstrFNOSymbol, gstrFNOInstrumentName)
            End If
        Catch ex As Exception
            ' Errors in this handler are only traced, whereas the trade and net position handlers
            ' show them in a message box.
            Trace.WriteLine("Error: while opening order book from MW " + ex.Message.ToString())
        End Try
        ' The cursor is restored after the Try block, so it also resets after an error.
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Follows the same reuse-or-open flow as the order book, for the trade book.
    ''' </summary>
    Private Sub mntViewTradeDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntViewTradeDetails.Click
        Dim frmOrderList As frmListTrades
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            If IsNothing(SetMultiFrmOnwer) OrElse SetMultiFrmOnwer.GetType() Is GetType(frmMultipleMW) Then
                If Not gfrmPopupWinColl Is Nothing AndAlso gfrmPopupWinColl.Count > 0 AndAlso gfrmPopupWinColl.ContainsKey("frmListTrades") Then
                    frmOrderList = CType(gfrmPopupWinColl.Item("frmListTrades"), frmListTrades)
                Else
                    gfrmMDIMain.OpenTradeBook(Nothing)
                    frmOrderList = CType(gfrmPopupWinColl.Item("frmListTrades"), frmListTrades)
                End If
                frmOrderList.RefreshControls()

                If gintCurrentSegment = 1 Then
                    frmOrderList.SetSymbol = gstrCMSymbol
                    frmOrderList.SetSeries = gstrCMSeries
                Else
                    frmOrderList.SetSymbol = gstrFNOSymbol
                    frmOrderList.SetInstrumentName = gstrFNOInstrumentName
                End If
                frmOrderList.FindTrade(True, True, "", "", "", "", "", Nothing)
                frmOrderList.Show()
                frmOrderList.Focus()
            Else
                frmMasters.OpenTrd("frmListTrades", gstrCMSymbol, gstrCMSeries, gstrFNOSymbol, gstrFNOInstrumentName)
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Error)
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Follows the same reuse-or-open flow as the order book, for the net position window.
    ''' </summary>
    Private Sub mntViewNetPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntViewNetPosition.Click
        Dim frmNetPositions As frmListNetPosition
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            If IsNothing(SetMultiFrmOnwer) OrElse SetMultiFrmOnwer.GetType() Is GetType(frmMultipleMW) Then
                If Not gfrmPopupWinColl Is Nothing AndAlso gfrmPopupWinColl.Count > 0 AndAlso gfrmPopupWinColl.ContainsKey("frmListNetPosition") Then
                    frmNetPositions = CType(gfrmPopupWinColl.Item("frmListNetPosition"), frmListNetPosition)
                Else
                    gfrmMDIMain.OpenNetPosition(Nothing)
                    frmNetPositions = CType(gfrmPopupWinColl.Item("frmListNetPosition"), frmListNetPosition)
                End If
                frmNetPositions.RefreshControls()

                If gintCurrentSegment = 1 Then
                    frmNetPositions.SetSymbol = gstrCMSymbol
                    frmNetPositions.SetSeries = gstrCMSeries
                Else
                    frmNetPositions.SetSymbol = gstrFNOSymbol
                    frmNetPositions.SetInstrumentName = gstrFNOInstrumentName
                End If
                frmNetPositions.ListNetPositions(True, True, "", "", "", Nothing, "")
                frmNetPositions.Show()
                frmNetPositions.Focus()
            Else
                frmMasters.OpenNet("frmListNetPosition", gstrCMSymbol, gstrCMSeries, gstrFNOSymbol, gstrFNOInstrumentName)
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Error)
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub mnuRightClick_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRightClick.Opening
        ' For a fixed market watch six customisation items are hidden. Otherwise the blank-row
        ' item is shown, the Reuters feed item only when that exchange is valid, and file import
        ' only for single-leg watches.
        If mblnISFixedMW = True Then
            ' if it is a fixed market watch, then customization is not allowed and so disabling the neccessary menu items
            mntAddBlankRow.Visible = False
            mntAddReutersFeed.Visible = False
            mntAddScripsFromFile.Visible = False
            mntEditColumns.Visible = False
            mntSaveScreenSettings.Visible = False
            mntSaveSymbolSettings.Visible = False
        Else
            mntAddBlankRow.Visible = True
            If gobjUtilityEMS.IsValidExchange(EX_USE_VALUE) Then
                mntAddReutersFeed.Visible = True
            Else
                mntAddReutersFeed.Visible = False
            End If
            If mobjMarketWatchHelper.MaxLegs = 1 Then
                mntAddScripsFromFile.Visible = True
            Else
                mntAddScripsFromFile.Visible = False
            End If
        End If

        mblnItemClicked = False

        ' The header item text is changed only when the header is visible; otherwise its current
        ' text is kept.
        If ctlMarketWatchControl.HeaderVisible = True Then
            mntHeaderDisplay.Text = "Hide Header"
        End If
    End Sub

    Public Sub mntExportAsCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntExportAsCSV.Click
        ' Runs the CSV export on a background thread with the argument True so the UI stays
        ' responsive. As a background thread it does not keep the process alive on exit.
        Dim thrExportToCSV As New Thread(AddressOf ExportToCSVGeneric)
        thrExportToCSV.IsBackground = True
        thrExportToCSV.Start(True)
    End Sub

    Public Sub mntExportAsCSVViewOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntExportAsCSVViewOnly.Click
        ' Runs the view-only export the same way, with no argument.
        Dim thrExportToCSVViewOnly As New Thread(AddressOf OpenMWInExcel)
        thrExportToCSVViewOnly.IsBackground = True
        thrExportToCSVViewOnly.Start()
    End Sub


    Public Sub mntOpenAutoOrderExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntOpenAutoOrderExcel.Click
        OpenAutoOrderExcel()
    End Sub

    ''' <summary>
    ''' Records the clicked cell and marks this window as the active market watch. It then parses
    ''' the selected leg's key into the global CM or FNO fields that the menus and other windows
    ''' read.
    ''' </summary>
    Private Sub ctlMarketWatchControl_GridItemClicked(ByVal Row As Integer, ByVal col As Integer) Handles ctlMarketWatchControl.GridItemClicked
        ' this gets called when we click on a particular cell or when enter is pressed and we move to the next cell.

        Dim objContract As Utilities.Contract
        Dim objSecurity As Utilities.Security
        Dim strExchange As String
        Dim strSelectedKey As String
        Dim strMktSegmentName As String
        Dim strToken As String

        mintSelectedCol = col
        mintSelectedRow = Row

        gblnIsMBPActive = False
        gstrActivePopupWin = ""
        gfrmActiveMarketWatch = Me

        ' When legs are named, column names take the form leg.field. The search column becomes
        ' that leg's symbol column, e.g. "Leg1.LTP" gives "Leg1." plus the symbol column name. A
        ' column name without a dot makes Substring throw.
        If Convert.ToString(mobjMarketWatchHelper.LegNames(0)).Trim() <> "" Then
            Dim searchColname As String
            searchColname = ctlMarketWatchControl.CurColName
            searchColname = searchColname.Substring(0, searchColname.IndexOf(".")).Trim()
            ctlMarketWatchControl.SearchColumn = searchColname + "." + gstrSymbolColNm

        End If

        If Not mobjMarketWatchHelper.getCurrentlySelectedLegsKey() Is Nothing Then

            ' A key of "-1" means no leg is selected; the handler returns and the previous global
            ' selection stays.
            If mobjMarketWatchHelper.getCurrentlySelectedLegsKey() = "-1" Then Exit Sub

            strSelectedKey = mobjMarketWatchHelper.getCurrentlySelectedLegsKey()

            If Not strSelectedKey Is Nothing AndAlso strSelectedKey.Trim.Length > 0 Then

                strExchange = GetExchangeIdFromSelectedLegKey(strSelectedKey)
                strMktSegmentName = GetMarketIdFromSelectedLegKey(strSelectedKey)
                strToken = GetTokenFromSelectedLegKey(strSelectedKey)

                ' The segment part of the key is converted with CInt, so it must be numeric.
                gintCurrentSegment = CInt(strMktSegmentName)

                If gintCurrentSegment = MKT_EQUITY_VALUE Then

                    gstrCMKey = ConvertKeyFormat(strSelectedKey)
                    glngCMToken = CLng(strToken)
                    gstrCMExchange = gobjUtilityEMS.GetExchangeString(strExchange)
                    objSecurity = CType(gobjUtilityScript.GetScript(Integer.Parse(strExchange), glngCMToken, gintCurrentSegment), Utilities.Security)
                    If Not objSecurity Is Nothing Then
                        gstrCMSymbol = objSecurity.Symbol
                        gstrCMSeries = objSecurity.Series
                    Else
                        gstrCMSymbol = ""
                        gstrCMSeries = ""
                    End If
                Else
                    glngFNOToken = CLng(strToken)
                    gstrFNOExchange = gobjUtilityEMS.GetExchangeString(strExchange)
                    objContract = CType(gobjUtilityScript.GetScript(Integer.Parse(strExchange), glngFNOToken, gintCurrentSegment), Utilities.Contract)
                    If Not objContract Is Nothing Then
                        gstrFNOInstrumentName = objContract.InstrumentName
                        gstrFNOSymbol = objContract.Symbol
                        gstrFNOExpiryDate = objContract.DisplayExpiryDate
                        gstrFNOStrikePrice = CStr(objContract.StrikePrice)

                        ' Stock futures clear strike and option type. Other contracts store the
                        ' strike times 100 with no decimals, e.g. 245.5 becomes "24550".
                        If gstrFNOInstrumentName = INSTRUMENT_TYPE_FUTURE_STOCK Then
                            gstrFNOStrikePrice = ""
                            gstrFNOOptionType = ""
                        Else
                            gstrFNOStrikePrice = Format(CDbl(gstrFNOStrikePrice) * 100, "##0")
                            gstrFNOOptionType = objContract.OptionType
                        End If
                    Else
                        ' When no contract is found for the token, the FNO text fields are
                        ' blanked.
                        gstrFNOInstrumentName = ""
                        gstrFNOSymbol = ""
                        gstrFNOExpiryDate = ""
                        gstrFNOStrikePrice = ""
                        gstrFNOStrikePrice = ""
                        gstrFNOOptionType = ""
                    End If

                    ' This check sits inside the non-equity branch, so the FNO symbol and exchange
                    ' label the menu here. The equity branch sets no menu text in this handler.
                    If gintCurrentSegment = MKT_EQUITY_VALUE Then
                        SetTextForToolStripMenuItems(gstrCMSymbol, gstrCMExchange)
                    Else
                        SetTextForToolStripMenuItems(gstrFNOSymbol, gstrFNOExchange)
                    End If
                End If
            End If
        End If
    End Sub

End Class
