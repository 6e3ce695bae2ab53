Imports System.ComponentModel
Imports CommonDialog
Imports RecordSplitter

''' <summary>
''' The main window. It sets up the global collections, shows the login form as its own dialog,
''' and after a login connects the broadcast, interactive and heartbeat sockets, routes incoming
''' records to the open screens, opens the user's default market watch and runs the lock and
''' logout timers. It holds the status bars, the index bar, the broadcast line, the tab strip of
''' open windows and the openers the screens call (orders, books, market by price ...).
''' The ribbon menu (006, WPF) is not created here: see LoadRibbonMenu.
''' </summary>
Public Class frmMDI
    Inherits Form
    Implements IMessageFilter

    Public Event RefreshNetPositionBookAfterPartialDownload()

#Region " Controls "
    Friend WithEvents sbarStatus As New StatusStrip
    Friend stsStatus As New ToolStripStatusLabel
    Friend stsDownloadcontracts As New ToolStripStatusLabel
    Friend prgbarLoginStatus As New ToolStripProgressBar
    Friend stsTime As New ToolStripStatusLabel
    Friend WithEvents sbarTradeTicker As New TradeTicker
    Friend WithEvents txtBroadcast As New TextBox
    Friend WithEvents TabMenu As New TabControl
    Friend pnlIndices As New FlowLayoutPanel
    Private WithEvents tmrLock As New Timer
    Private WithEvents tmrLogOut As New Timer
    Private WithEvents tmrClock As New Timer
#End Region

#Region " Members "
    Private mblnLoginStarted As Boolean
    Private mstrFirstMarketWatchId As String = ""
    Private mobjHeartBeat As HeartBeat
    Private mfrmLockTerminal As frmLockTerminal

    ''' <summary>milliseconds between two heartbeats</summary>
    Private Const HEARTBEAT_INTERVAL As Integer = 5000
    Private Const MSG_EXCHANGE As Integer = 0
    Private Const MSG_ORDER As Integer = 1
    Private Const MSG_TRADE As Integer = 2
    Private Const MSG_ADMIN As Integer = 3
    Private Const MSG_OTHER As Integer = 4

    ''' <summary>broadcast record codes (field 0)</summary>
    Private Const CODE_MBP As String = "60"
    Private Const CODE_MARKET_WATCH As String = "61"
    Private Const CODE_OPEN_INTEREST As String = "70"
    Private Const CODE_INDEX As String = "72"
    Private Const CODE_ORDER As String = "75"
    Private Const CODE_AUCTION As String = "80"
    Private Const CODE_NET_POSITION As String = "82"
    Private Const CODE_MESSAGE As String = "90"
    Private Const CODE_ADMIN_MESSAGE As String = "91"
    ''' <summary>a triggered user alert: 1 time, 2 the alert's text (for the market alerts log)</summary>
    Private Const CODE_ALERT As String = "73"
#End Region

#Region " Properties "
    Public Property LoginStarted() As Boolean
        Get
            Return mblnLoginStarted
        End Get
        Set(ByVal value As Boolean)
            mblnLoginStarted = value
        End Set
    End Property

    Public WriteOnly Property SetIndicesFont() As Font
        Set(ByVal value As Font)
            IndexInfoControl.IndicesFont = value
        End Set
    End Property

    ''' <summary>market watch opened after login when the user has no default one</summary>
    Public Property FirstMarketWatchId() As String
        Get
            Return mstrFirstMarketWatchId
        End Get
        Set(ByVal value As String)
            mstrFirstMarketWatchId = value
        End Set
    End Property
#End Region

#Region " Start "
    Public Sub New()
        MyBase.New()
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Text = gstrMyTitle
        Me.WindowState = FormWindowState.Maximized
        Me.Size = New Size(1024, 740)

        stsStatus.Spring = True
        stsStatus.TextAlign = ContentAlignment.MiddleLeft
        stsDownloadcontracts.Visible = False
        stsDownloadcontracts.Text = "Downloading contracts..."
        sbarStatus.Items.AddRange(New ToolStripItem() {stsStatus, stsDownloadcontracts, prgbarLoginStatus, stsTime})
        sbarTradeTicker.Visible = False

        txtBroadcast.ReadOnly = True
        txtBroadcast.Dock = DockStyle.Bottom
        txtBroadcast.BackColor = Color.Black
        txtBroadcast.ForeColor = Color.White

        pnlIndices.Dock = DockStyle.Top
        pnlIndices.AutoSize = True
        pnlIndices.Visible = False

        TabMenu.Dock = DockStyle.Top
        TabMenu.Height = 22
        TabMenu.Visible = False

        Me.Controls.Add(TabMenu)
        Me.Controls.Add(pnlIndices)
        Me.Controls.Add(txtBroadcast)
        Me.Controls.Add(sbarTradeTicker)
        Me.Controls.Add(sbarStatus)

        tmrClock.Interval = 1000
        tmrLock.Interval = 60000
        tmrLogOut.Interval = 60000

    End Sub

    Private Sub frmMDI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        gfrmMDIMain = Me
        gblnMDIClosing = False
        gobjUtilityLoginDetails = Utilities.UtilitiesHelper.UtilityLoginDetails.GETInstance
        gobjUtilityLoginDetails.LoginDone = False
        gfrmPopupWinColl = New Hashtable
        gfrmSwitchPopupWinColl = New Hashtable
        gfrmMstrChilds = New Hashtable
        gobjSync_ExcelAndChartMsgQueue = Queue.Synchronized(New Queue)
        gobjExcelAndChartMsgMessagePumpThread = New Threading.Thread(AddressOf PumpExcelAndChartMessages)
        gobjExcelAndChartMsgMessagePumpThread.IsBackground = True
        gobjExcelAndChartMsgMessagePumpThread.Name = "Excel and chart message pump"
        RemoveHandler ForceFullExcelOrderSent, AddressOf SendAsynchDataToExcel
        AddHandler ForceFullExcelOrderSent, AddressOf SendAsynchDataToExcel
        gobjTickerNSE.Name = Constants.General.EX_NSE
        gobjTickerNSE.Visible = True
        gobjTickerBSE.Name = Constants.General.EX_BSE
        gobjTickerBSE.Visible = True
        gobjIndicesByName = New Hashtable
        gobjIndicesById = New Hashtable
        gobjSortedIndicesByName = New ArrayList
        gstrVersion = EXE_VERSION

        gfrmMessages(MSG_EXCHANGE) = New frmMessages("Exchange Messages")
        gfrmMessages(MSG_ORDER) = New frmMessages("Order Messages")
        gfrmMessages(MSG_TRADE) = New frmMessages("Trade Messages")
        gfrmMessages(MSG_ADMIN) = New frmMessages("Admin Messages")
        gfrmMessages(MSG_OTHER) = New frmMessages("Messages")
        For Each lfrmMessages As frmMessages In gfrmMessages
            Me.AddOwnedForm(lfrmMessages)
        Next
        gfrmClientMessages = New frmClientMessages
        Me.AddOwnedForm(gfrmClientMessages)
        gfrmMarketAlerts = New frmMarketAlerts
        Me.AddOwnedForm(gfrmMarketAlerts)

        Try
            LoadRibbonMenu()
        Catch ex As Exception
            Trace.WriteLine("Ribbon menu not loaded : " & ex.Message)
        End Try

        Application.AddMessageFilter(Me)
        tmrClock.Start()
    End Sub

    ''' <summary>
    ''' The thread InitializeServerSocket starts: sends what is queued in gobjSync_ExcelAndChartMsgQueue
    ''' (order, net position and order status rows) to the Excel clients of the local server socket.
    ''' </summary>
    Private Sub PumpExcelAndChartMessages()
        Do
            Dim lobjQueue As Queue = gobjSync_ExcelAndChartMsgQueue
            If lobjQueue IsNot Nothing AndAlso lobjQueue.Count > 0 Then
                SendDataToExcel(CType(lobjQueue.Dequeue(), SocketConnection.MessageArrivedEventArgs))
            Else
                Threading.Thread.Sleep(20)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Hosts 006's WPF ribbon menu (LoadWpfMenu, frmMDI.Menu.vb, the only method naming WPF types).
    ''' Mono has no WPF: there the call throws, the caller's Try catches it and the window starts
    ''' without the menu; its keys (frmMDI_KeyDown) and the market watch's own menus open the screens.
    ''' </summary>
    Private Sub LoadRibbonMenu()
        LoadWpfMenu()
    End Sub

    Private Sub frmMDI_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ShowLogin()
    End Sub

    ''' <summary>shows the login form as this window's dialog; after a login the session starts</summary>
    Public Sub ShowLogin()
        Dim lfrmLogin As New frmLogin
        lfrmLogin.ShowDialog(Me)
        If gblnMDIClosing Then Exit Sub
        If gobjUtilityLoginDetails IsNot Nothing AndAlso gobjUtilityLoginDetails.LoginDone Then
            StartSession()
        End If
    End Sub

    ''' <summary>after login: sockets, heartbeat, default market watch, index bar, timers</summary>
    Public Sub StartSession()
        Me.Text = gstrMyTitle & " - " & gobjUtilityLoginDetails.UserLoginId
        gdteLastTime = DateTime.Now
        ConnectToServer()

        Dim lstrMarketWatchId As String = gobjUtilityLoginDetails.DefaultMWID
        If lstrMarketWatchId Is Nothing OrElse Not IsNumeric(lstrMarketWatchId) Then lstrMarketWatchId = mstrFirstMarketWatchId
        If IsNumeric(lstrMarketWatchId) Then OpenMarketWatch(CInt(lstrMarketWatchId))

        ShowFloatingIndicesPnl(True)
        SendOpenMessages()
        If gblnAutoShowExchangeTime Then
            gfrmExchangeTime = New frmExchangeTime
            gfrmExchangeTime.Show(Me)
        End If

        Try
            WpfMenuAfterLogin()
        Catch ex As Exception
        End Try
        If glngLockInterval > 0 Then tmrLock.Start()
        If glngLogOutInterval > 0 Then tmrLogOut.Start()
        SetStatus("Logged in as " & gobjUtilityLoginDetails.UserLoginId)
    End Sub
#End Region

#Region " Connection "
    ''' <summary>
    ''' Connects the interactive socket and the broadcast socket and sends CONNECT on both. The
    ''' heartbeat runs on the broadcast socket in TCP mode; in UDP/MULTICAST mode the broadcast
    ''' arrives on BROADCASTRECEIVEIP and a heartbeat socket carries the heartbeat and the
    ''' subscriptions to BROADCASTSERVERIP.
    ''' </summary>
    Public Sub ConnectToServer()
        Dim lstrHost As String = "", lintPort As Integer

        gobjInteractiveSocket = New SocketConnection.SocketHelper
        gobjInteractiveSocket.SocketType = "TCP"
        AddHandler gobjInteractiveSocket.MessageArrived, AddressOf SocketMessageArrived
        AddHandler gobjInteractiveSocket.Disconnected, AddressOf SocketDisconnected
        If SplitAddress(gstrInteractiveIP, lstrHost, lintPort) AndAlso gobjInteractiveSocket.Connect(lstrHost, lintPort) Then
            gobjInteractiveSocket.send(GetConnectMessage())
        End If

        gobjReceiveSocket = New SocketConnection.SocketHelper
        gobjReceiveSocket.SocketType = gstrBroadcastMode
        AddHandler gobjReceiveSocket.MessageArrived, AddressOf SocketMessageArrived
        AddHandler gobjReceiveSocket.Disconnected, AddressOf SocketDisconnected
        mobjHeartBeat = New HeartBeat
        If gstrBroadcastMode = "TCP" Then
            gobjHBSocket = Nothing
            If SplitAddress(gstrBroadcastServerIP, lstrHost, lintPort) AndAlso gobjReceiveSocket.Connect(lstrHost, lintPort) Then
                gobjReceiveSocket.send(GetConnectMessage())
            End If
            mobjHeartBeat.mobjSocketHelper = gobjReceiveSocket
        Else
            If SplitAddress(gstrBroadcastReceiveIP, lstrHost, lintPort) AndAlso gobjReceiveSocket.Connect(lstrHost, lintPort) Then
                gobjReceiveSocket.send(GetConnectMessage())
            End If
            gobjHBSocket = New SocketConnection.SocketHelper
            gobjHBSocket.SocketType = gstrBroadcastMode
            If SplitAddress(gstrBroadcastServerIP, lstrHost, lintPort) Then gobjHBSocket.Connect(lstrHost, lintPort)
            mobjHeartBeat.mobjSocketHelper = gobjHBSocket
        End If
        mobjHeartBeat.LVHeartBeat(CStr(gobjUtilityLoginDetails.UserId), gobjUtilityConnParameters.LoginKeyValue, HEARTBEAT_INTERVAL)
        ' The market watch helper (014) sends its subscriptions on these sockets itself.
        MultiLegMW.MarketWatchHelper.mobjReceiveSocket = gobjReceiveSocket
        MultiLegMW.MarketWatchHelper.mobjHBSocket = gobjHBSocket

        gblnConnectedToServerEntered = gobjReceiveSocket.ConnectedToServer
        If gobjReceiveSocket.ConnectedToServer Then
            SetStatus("Connected")
        Else
            SetStatus("Not connected to the broadcast server")
        End If
    End Sub

    ''' <summary>
    ''' Subscriptions of what is on screen, sent after a connect: the index bar's indices, the
    ''' open market watches, depth windows, index and auction windows (as SendAllMessagesOverHTTP
    ''' sends them in HTTP mode).
    ''' </summary>
    Public Sub SendOpenMessages()
        Dim lobjMessages As New List(Of String)
        lobjMessages.AddRange(GetConcizeIndexMessageString(True))
        For Each lstrMessages() As String In New String()() {GetOpenMWMessage(), GetOpenMBPMessage(), GetOpenIndicesMessage(), GetOpenAuctionMessage()}
            If lstrMessages IsNot Nothing Then lobjMessages.AddRange(lstrMessages)
        Next
        Dim lobjSocket As SocketConnection.SocketHelper = If(gobjHBSocket IsNot Nothing, gobjHBSocket, gobjReceiveSocket)
        For Each lstrMessage As String In lobjMessages
            If lstrMessage Is Nothing OrElse lstrMessage.Trim.Length = 0 Then Continue For
            If gblnConnectOnHTTP Then
                SendMSGOverHTTP(lstrMessage)
            ElseIf lobjSocket IsNot Nothing Then
                lobjSocket.send(lstrMessage)
            End If
        Next
    End Sub

    ''' <summary>first host:port of a "host:port[,host:port]" setting</summary>
    Private Shared Function SplitAddress(ByVal pstrAddress As String, ByRef pstrHost As String, ByRef pintPort As Integer) As Boolean
        If pstrAddress Is Nothing Then Return False
        Dim lstrParts() As String = pstrAddress.Split(","c)(0).Trim.Split(":"c)
        If lstrParts.Length < 2 OrElse Not IsNumeric(lstrParts(1)) Then Return False
        pstrHost = lstrParts(0)
        pintPort = CInt(lstrParts(1))
        Return True
    End Function

    Private Sub DisconnectFromServer()
        For Each lobjSocket As SocketConnection.SocketHelper In New SocketConnection.SocketHelper() {gobjReceiveSocket, gobjInteractiveSocket, gobjHBSocket}
            If lobjSocket IsNot Nothing Then
                RemoveHandler lobjSocket.MessageArrived, AddressOf SocketMessageArrived
                RemoveHandler lobjSocket.Disconnected, AddressOf SocketDisconnected
                lobjSocket.Disconnect()
            End If
        Next
        gobjReceiveSocket = Nothing
        gobjInteractiveSocket = Nothing
        gobjHBSocket = Nothing
    End Sub

    Private Sub SocketDisconnected(ByVal sender As Object, ByVal e As EventArgs)
        If Not gblnMDIClosing Then SetStatus("Disconnected from server")
    End Sub

    ''' <summary>records from the sockets arrive on their receive threads; they are handled on the UI thread</summary>
    Private Sub SocketMessageArrived(ByVal sender As Object, ByVal e As SocketConnection.MessageArrivedEventArgs)
        If gblnMDIClosing OrElse Me.IsDisposed Then Exit Sub
        Try
            Me.BeginInvoke(New Action(Of SocketConnection.MessageArrivedEventArgs)(AddressOf RouteMessage), e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>hands one incoming record to the screens that show it</summary>
    Public Sub RouteMessage(ByVal e As SocketConnection.MessageArrivedEventArgs)
        Try
            Dim lstrMessage As String = e.MessageString
            Select Case e.MessageCode
                Case CODE_MARKET_WATCH, CODE_OPEN_INTEREST
                    For Each lfrmChild As Form In Me.MdiChildren
                        If TypeOf lfrmChild Is frmMultiLegMW Then CType(lfrmChild, frmMultiLegMW).MessageArrived(lstrMessage)
                    Next
                    If e.MessageCode = CODE_MARKET_WATCH AndAlso gfrmPopupWinColl.ContainsKey("frmListNetPosition") Then
                        CType(gfrmPopupWinColl("frmListNetPosition"), frmListNetPosition).UpdateMTM(lstrMessage)
                    End If
                Case CODE_MBP
                    If gfrmMarketByPrice IsNot Nothing AndAlso gfrmMarketByPrice.Visible Then gfrmMarketByPrice.MessageArrived(lstrMessage)
                    If Is_ChartsOpen() Then SendDataToChart(lstrMessage)
                    If Is_ExcelOpen() Then SendDataToExcel(e)
                Case CODE_INDEX
                    UpdateIndices(lstrMessage)
                Case CODE_AUCTION
                    For Each lfrmChild As Form In Me.MdiChildren
                        If TypeOf lfrmChild Is frmNSEAuctionMarketWatch Then CType(lfrmChild, frmNSEAuctionMarketWatch).MessageArrived(lstrMessage)
                    Next
                Case CODE_ORDER
                    Dim lobjRecord As New RecordHelper(lstrMessage)
                    RouteToBooks(lobjRecord, lobjRecord.getField(0, 8), "")
                    AddMessage(MSG_ORDER, MessageText(lobjRecord), Color.FromName(gstrBUYConfirmMsgColor))
                Case Constants.MessageIdentifiers.MESSAGE_TRADE_STREAM
                    Dim lobjRecord As New RecordHelper(lstrMessage)
                    RouteToBooks(lobjRecord, lobjRecord.getField(0, 11), lobjRecord.getField(0, 8))
                    If gfrmPopupWinColl.ContainsKey("frmListNetPosition") Then
                        CType(gfrmPopupWinColl("frmListNetPosition"), frmListNetPosition).AutoRefreshNetBook("", "", "", lobjRecord, lstrMessage)
                    End If
                    sbarTradeTicker.AddTrade(MessageText(lobjRecord), lobjRecord.getField(0, 1))
                    AddMessage(MSG_TRADE, MessageText(lobjRecord), Color.FromName(gstrBUYTradeMsgColor))
                    If gblnBeepOnTrade Then Console.Beep()
                Case CODE_NET_POSITION
                    If gfrmPopupWinColl.ContainsKey("frmListNetPosition") Then
                        CType(gfrmPopupWinColl("frmListNetPosition"), frmListNetPosition).AutoRefreshNetBook("", "", "", New RecordHelper(lstrMessage), lstrMessage)
                    End If
                Case CODE_ADMIN_MESSAGE
                    AddMessage(MSG_ADMIN, MessageText(New RecordHelper(lstrMessage)), Color.Red)
                Case CODE_ALERT
                    gfrmMarketAlerts.AddMessages(MessageText(New RecordHelper(lstrMessage)))
                    gfrmMarketAlerts.Show()
                Case Else
                    AddMessage(MSG_EXCHANGE, MessageText(New RecordHelper(lstrMessage)), Color.Black)
            End Select
        Catch ex As Exception
            Trace.WriteLine("Error in RouteMessage : " & ex.Message)
        End Try
    End Sub

    ''' <summary>the fields of a record after its code, as one line</summary>
    Private Shared Function MessageText(ByVal pobjRecord As RecordHelper) As String
        Dim lstrFields As New List(Of String)
        For lintField As Integer = 1 To pobjRecord.numberOfFields(0) - 1
            Dim lstrField As String = pobjRecord.getField(0, lintField)
            If lstrField IsNot Nothing AndAlso lstrField.Trim.Length > 0 Then lstrFields.Add(lstrField.Trim)
        Next
        Return String.Join(" ", lstrFields.ToArray)
    End Function

    ''' <summary>a message in its window and on the broadcast line</summary>
    Private Sub AddMessage(ByVal pintWindow As Integer, ByVal pstrMessage As String, ByVal pobjColor As Color)
        If pobjColor.A = 0 Then pobjColor = Color.Black
        gfrmMessages(pintWindow).AddMessage(pstrMessage, pobjColor)
        ShowBroadcastLine(pstrMessage, Color.White)
    End Sub

    Private Sub ShowBroadcastLine(ByVal pstrMessage As String, ByVal pobjColor As Color)
        txtBroadcast.ForeColor = pobjColor
        txtBroadcast.Text = DateTime.Now.ToString("HH:mm:ss") & "  " & pstrMessage
    End Sub

    ''' <summary>order confirmations of the order window: "1" buy, "2" sell, "" neither</summary>
    Public Sub OrderSentShowBroadCastMsg(ByVal pstrMessage As String, ByVal pstrBuySell As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, String)(AddressOf OrderSentShowBroadCastMsg), pstrMessage, pstrBuySell)
            Exit Sub
        End If
        Dim lobjColor As Color = Color.White
        If pstrBuySell = Constants.General.BUY_VALUE Then
            lobjColor = Color.FromName(gstrBUYConfirmMsgColor)
        ElseIf pstrBuySell = Constants.General.SELL_VALUE Then
            lobjColor = Color.FromName(gstrSELLConfirmMsgColor)
        End If
        If lobjColor.A = 0 Then lobjColor = Color.White
        gfrmMessages(MSG_ORDER).AddMessage(pstrMessage, lobjColor)
        ShowBroadcastLine(pstrMessage, lobjColor)
    End Sub

    Public Sub SetStatus(ByVal pstrText As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String)(AddressOf SetStatus), pstrText)
            Exit Sub
        End If
        stsStatus.Text = pstrText
    End Sub
#End Region

#Region " Indices "
    ''' <summary>index bar: one IndexInfoControl per index of gstrDefaultIndices (comma list), else the first ones</summary>
    Public Sub ShowFloatingIndicesPnl(ByVal pblnShow As Boolean)
        pnlIndices.Controls.Clear()
        If Not pblnShow OrElse gobjSortedIndicesByName Is Nothing OrElse gobjSortedIndicesByName.Count = 0 Then
            pnlIndices.Visible = False
            Exit Sub
        End If
        Dim lobjNames As New List(Of String)
        If gstrDefaultIndices IsNot Nothing AndAlso gstrDefaultIndices.Trim.Length > 0 Then
            For Each lstrName As String In gstrDefaultIndices.Split(","c)
                If lstrName.Trim.Length > 0 AndAlso gobjIndicesByName.ContainsKey(lstrName.Trim.ToUpper) Then lobjNames.Add(lstrName.Trim.ToUpper)
            Next
        End If
        If lobjNames.Count = 0 Then
            For lintIndex As Integer = 0 To Math.Min(3, gobjSortedIndicesByName.Count) - 1
                lobjNames.Add(CStr(gobjSortedIndicesByName(lintIndex)))
            Next
        End If
        For Each lstrName As String In lobjNames
            Dim lctlIndex As New IndexInfoControl
            lctlIndex.IndiceNameTag = lstrName
            pnlIndices.Controls.Add(lctlIndex)
            lctlIndex.UpdateIndexControl(CType(gobjIndicesByName(lstrName), Indices))
        Next
        pnlIndices.Visible = True
        gblnIsFloatingIndicesVisible = True
    End Sub

    ''' <summary>names of the indices on the bar, comma separated (saved as DefaultIndices)</summary>
    Public Function GetIndicesByTag() As String
        Dim lobjNames As New List(Of String)
        For Each lctlControl As Control In pnlIndices.Controls
            If TypeOf lctlControl Is IndexInfoControl Then lobjNames.Add(CType(lctlControl, IndexInfoControl).IndiceNameTag)
        Next
        Return String.Join(",", lobjNames.ToArray)
    End Function

    ''' <summary>subscriptions for the indices on the bar: OPENCONCISEINDEX (or the close form)</summary>
    Public Function GetConcizeIndexMessageString(ByVal pblnOpen As Boolean) As String()
        Dim lobjMessages As New List(Of String)
        Dim lstrCommand As String = If(pblnOpen, "OPENCONCISEINDEX|", "CLOSECONCISEINDEX|")
        For Each lctlControl As Control In pnlIndices.Controls
            If TypeOf lctlControl Is IndexInfoControl Then
                Dim lobjIndice As Indices = CType(gobjIndicesByName(CType(lctlControl, IndexInfoControl).IndiceNameTag.Trim.ToUpper), Indices)
                If lobjIndice IsNot Nothing Then lobjMessages.Add(lstrCommand & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & lobjIndice.Id)
            End If
        Next
        Return lobjMessages.ToArray
    End Function

    ''' <summary>re-sorts the index names after the collection changed</summary>
    Public Sub RefreshIndicesCollection()
        If gobjIndicesByName Is Nothing Then Exit Sub
        gobjSortedIndicesByName = New ArrayList(gobjIndicesByName.Keys)
        gobjSortedIndicesByName.Sort()
    End Sub

    ''' <summary>a "72" record: field 4 name, 5 value, then ... change (frmIndices layout)</summary>
    Private Sub UpdateIndices(ByVal pstrMessage As String)
        Dim lobjRecord As New RecordHelper(pstrMessage)
        Dim lstrName As String = lobjRecord.getField(0, 4)
        If lstrName Is Nothing OrElse gobjIndicesByName Is Nothing Then Exit Sub
        Dim lobjIndice As Indices = CType(gobjIndicesByName(lstrName.Trim.ToUpper), Indices)
        If lobjIndice IsNot Nothing Then
            lobjIndice.Value = lobjRecord.getField(0, 5)
            lobjIndice.ChangeValue = lobjRecord.getField(0, 10)
            For Each lctlControl As Control In pnlIndices.Controls
                If TypeOf lctlControl Is IndexInfoControl Then CType(lctlControl, IndexInfoControl).UpdateIndexControl(lobjIndice)
            Next
        End If
        For Each lctlControl As Control In pnlIndices.Controls
            If TypeOf lctlControl Is IndexInfoControl Then
                CType(lctlControl, IndexInfoControl).UpdateIndexForms(pstrMessage)
                Exit For
            End If
        Next
    End Sub
#End Region

#Region " Openers "
    Public Sub CMBuyOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngCMToken, gstrCMExchange, Constants.General.MKT_EQUITY_VALUE, 1)
    End Sub
    Public Sub CMSellOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngCMToken, gstrCMExchange, Constants.General.MKT_EQUITY_VALUE, 2)
    End Sub
    Public Sub FNOBuyOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngFNOToken, gstrFNOExchange, Constants.General.MKT_DERIVATIVE_VALUE, 1)
    End Sub
    Public Sub FNOSellOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngFNOToken, gstrFNOExchange, Constants.General.MKT_DERIVATIVE_VALUE, 2)
    End Sub
    Public Sub CommoditiesBuyOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngFNOToken, gstrFNOExchange, Constants.General.MKT_COMMODITIES_VALUE, 1)
    End Sub
    Public Sub CommoditiesSellOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngFNOToken, gstrFNOExchange, Constants.General.MKT_COMMODITIES_VALUE, 2)
    End Sub
    Public Sub CurrencyBuyOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngFNOToken, gstrFNOExchange, Constants.General.MKT_CURRENCY_VALUE, 1)
    End Sub
    Public Sub CurrencySellOrder(ByVal e As KeyEventArgs)
        OpenOrderWindow(glngFNOToken, gstrFNOExchange, Constants.General.MKT_CURRENCY_VALUE, 2)
    End Sub

    ''' <summary>the shared order window (gfrmFloatingOrder) with one leg for the selected scrip</summary>
    Private Sub OpenOrderWindow(ByVal plngToken As Long, ByVal pstrExchange As String, ByVal pintMarket As Integer, ByVal pintBuySell As Integer)
        Dim lobjOrders As New ArrayList
        If plngToken > 0 AndAlso pstrExchange IsNot Nothing AndAlso pstrExchange.Length > 0 Then
            Dim lstrKey As String = plngToken & "^" & gobjUtilityEMS.GetExchangeId(pstrExchange) & "^" & pintMarket
            lobjOrders = GetCurrentlySelectedScript(lstrKey, pintBuySell, 0, False, lstrKey, False)
        End If
        If gfrmFloatingOrder Is Nothing OrElse gfrmFloatingOrder.IsDisposed Then
            gfrmFloatingOrder = New frmFloatingOrder()
            Me.AddOwnedForm(gfrmFloatingOrder)
            gfrmFloatingOrder.SetMaxScreenBounds = gfrmFloatingOrder.ctlBuySellControl.Width
        End If
        gfrmFloatingOrder.Show()
        gfrmFloatingOrder.Visible = True
        If lobjOrders.Count > 0 Then gfrmFloatingOrder.Addorder(lobjOrders)
        gfrmFloatingOrder.Activate()
    End Sub

    ''' <summary>
    ''' Order entries for a scrip key "token^exchangeId^marketId": a cash entry for equity, a
    ''' derivatives entry for the other markets, with the side 1 buy / 2 sell. The leg id and the
    ''' arbitrage flag come from the market watch leg; the scrip must be in the masters.
    ''' </summary>
    Public Function GetCurrentlySelectedScript(ByVal pstrKey As String, ByVal pintBuySell As Integer, ByVal pintLegId As Integer, ByVal pblnArbitrage As Boolean, ByVal pstrLegKey As String, ByVal pblnBulk As Boolean) As ArrayList
        Dim lobjOrders As New ArrayList
        Dim lstrParts() As String = pstrKey.Split("^"c)
        If lstrParts.Length < 3 Then Return lobjOrders
        Dim lobjOrder As OrderEntry.OrderInfo
        If CInt(lstrParts(2)) = Constants.General.MKT_EQUITY_VALUE Then
            Dim lobjSecurity As Utilities.Security = CType(gobjUtilityScript.GetScript(CInt(lstrParts(1)), CLng(lstrParts(0)), CInt(lstrParts(2))), Utilities.Security)
            If lobjSecurity Is Nothing Then Return lobjOrders
            Dim lobjCash As New OrderEntry.CashOrderInfo
            lobjCash.SecurityInfo = lobjSecurity
            lobjCash.Symbol = lobjSecurity.Symbol
            lobjCash.Series = lobjSecurity.Series
            lobjOrder = lobjCash
        Else
            lobjOrder = New OrderEntry.DerivativesOrderInfo
        End If
        lobjOrder.Exchange = lstrParts(1)
        lobjOrder.Market = lstrParts(2)
        lobjOrder.Token = CLng(lstrParts(0))
        lobjOrder.Key = pstrLegKey
        lobjOrder.MWLegID = CStr(pintLegId)
        lobjOrder.UsedForBulkOrders = pblnBulk
        If pintBuySell = 2 Then
            lobjOrder.BuySellIndicator = Constants.General.SELL_VALUE
        Else
            lobjOrder.BuySellIndicator = Constants.General.BUY_VALUE
        End If
        lobjOrders.Add(lobjOrder)
        Return lobjOrders
    End Function

    ''' <summary>focus back to the order window's owner after an order leg handled its key</summary>
    Public Sub setFocusToOrdFormParent()
        If gfrmFloatingOrder IsNot Nothing AndAlso gfrmFloatingOrder.Visible Then
            gfrmFloatingOrder.Activate()
        Else
            Me.Activate()
        End If
    End Sub

    ''' <summary>last traded price of a scrip as the open market watches show it ("0" if none)</summary>
    Public Function getLTPForProtectionPercn(ByVal pstrToken As String, ByVal pstrExchange As String, ByVal pstrMarket As String, ByVal pstrLegId As String) As String
        Dim lstrKey As String = pstrToken & "^" & gobjUtilityEMS.GetExchangeId(pstrExchange) & "^" & gobjUtilityEMS.GetMarketId(pstrMarket)
        For Each lfrmChild As Form In Me.MdiChildren
            If TypeOf lfrmChild Is frmMultiLegMW Then
                Dim lstrLTP As String
                If pstrLegId IsNot Nothing AndAlso IsNumeric(pstrLegId) AndAlso CInt(pstrLegId) > 0 Then
                    lstrLTP = CType(lfrmChild, frmMultiLegMW).GetArbitragLTP(pstrLegId, lstrKey)
                Else
                    lstrLTP = CType(lfrmChild, frmMultiLegMW).GetLTP(pstrExchange, lstrKey)
                End If
                If IsNumeric(lstrLTP) AndAlso CDbl(lstrLTP) > 0 Then Return lstrLTP
            End If
        Next
        Return "0"
    End Function

    Public Sub ShowMarketByPrice(ByVal e As KeyEventArgs)
        If gfrmMarketByPrice Is Nothing OrElse gfrmMarketByPrice.IsDisposed Then
            gfrmMarketByPrice = New frmMarketByPrice
            Me.AddOwnedForm(gfrmMarketByPrice)
            gfrmPopupWinColl("frmMarketByPrice") = gfrmMarketByPrice
        End If
        gstrActivePopupWin = "frmMarketByPrice"
        If gintCurrentSegment = Constants.General.MKT_EQUITY_VALUE Then
            gfrmMarketByPrice.TokenString = glngCMToken & "^" & gobjUtilityEMS.GetExchangeId(gstrCMExchange) & "^" & gintCurrentSegment
        Else
            gfrmMarketByPrice.TokenString = glngFNOToken & "^" & gobjUtilityEMS.GetExchangeId(gstrFNOExchange) & "^" & gintCurrentSegment
        End If
        gfrmMarketByPrice.Show()
        gfrmMarketByPrice.Activate()
    End Sub

    Public Sub ShowMarketMovement(ByVal e As KeyEventArgs)
        Dim lfrmMovement As New frmListMarketByMovement
        lfrmMovement.MdiParent = Me
        lfrmMovement.Show()
        lfrmMovement.FillControlsUsingCurrentlySelectedScript()
    End Sub

    ''' <summary>the order book; one that was closed (only hidden, its list emptied) is listed again</summary>
    Public Sub OpenOrderList(ByVal e As KeyEventArgs)
        Dim lblnReopened As Boolean = gfrmPopupWinColl.ContainsKey("frmListOrders")
        OpenPopup("frmListOrders", GetType(frmListOrders))
        If lblnReopened Then CType(gfrmPopupWinColl("frmListOrders"), frmListOrders).ListOrder(True, True)
    End Sub

    ''' <summary>the trade book; one that was closed (only hidden, its lists emptied) is listed again</summary>
    Public Sub OpenTradeBook(ByVal e As KeyEventArgs)
        Dim lblnReopened As Boolean = gfrmPopupWinColl.ContainsKey("frmListTrades")
        OpenPopup("frmListTrades", GetType(frmListTrades))
        If lblnReopened Then CType(gfrmPopupWinColl("frmListTrades"), frmListTrades).FindTrade(True, True, "", "", "", "", "", Nothing)
    End Sub

    Public Sub OpenNetPosition(ByVal e As KeyEventArgs)
        OpenPopup("frmListNetPosition", GetType(frmListNetPosition))
    End Sub

    ''' <summary>a screen as a window of the main window</summary>
    Private Sub OpenChild(ByVal pfrmChild As Form)
        pfrmChild.MdiParent = Me
        pfrmChild.Show()
    End Sub

    ''' <summary>one book window per kind, kept in gfrmPopupWinColl under its name while open</summary>
    Private Sub OpenPopup(ByVal pstrName As String, ByVal pobjType As Type)
        Dim lfrmPopup As Form
        If gfrmPopupWinColl.ContainsKey(pstrName) AndAlso Not CType(gfrmPopupWinColl(pstrName), Form).IsDisposed Then
            lfrmPopup = CType(gfrmPopupWinColl(pstrName), Form)
        Else
            lfrmPopup = CType(Activator.CreateInstance(pobjType), Form)
            gfrmPopupWinColl(pstrName) = lfrmPopup
            AddHandler lfrmPopup.FormClosed, Sub(sender As Object, e As FormClosedEventArgs) gfrmPopupWinColl.Remove(pstrName)
            Me.AddOwnedForm(lfrmPopup)
        End If
        gstrActivePopupWin = pstrName
        lfrmPopup.Show()
        lfrmPopup.Activate()
    End Sub

    ''' <summary>
    ''' True when a window of the type is open among the main window's children and owned forms;
    ''' it is then activated (pblnActivate) and, with pblnRestore, restored if minimised.
    ''' pblnClose closes it instead, and the result is False.
    ''' </summary>
    Public Function IsFormAlreadyOpen(ByVal pobjType As Type, ByVal pblnActivate As Boolean, ByVal pblnRestore As Boolean, ByVal pblnClose As Boolean) As Boolean
        Dim lobjForms As New List(Of Form)(Me.MdiChildren)
        lobjForms.AddRange(Me.OwnedForms)
        For Each lfrmForm As Form In lobjForms
            If lfrmForm.GetType() Is pobjType AndAlso Not lfrmForm.IsDisposed Then
                If pblnClose Then
                    lfrmForm.Close()
                    Return False
                End If
                If pblnRestore AndAlso lfrmForm.WindowState = FormWindowState.Minimized Then lfrmForm.WindowState = FormWindowState.Normal
                If pblnActivate Then
                    lfrmForm.Show()
                    lfrmForm.Activate()
                End If
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region " Local database "
    ''' <summary>writes a broadcast net position record ("82") into the user's transaction database</summary>
    Public Sub insertDataIntoTables(ByVal pstrData As String, ByVal pstrMessageCode As String)
        Dim lobjQueue As Queue = GetNetPosQueue()
        lobjQueue.Enqueue(pstrMessageCode & Chr(1) & pstrData)
        SaveNetPosQueue()
    End Sub

    ''' <summary>queues a net position record to be written with the next insertDataIntoTables</summary>
    Public Sub addDataIntoNetPosInsertQue(ByVal pstrData As String)
        GetNetPosQueue().Enqueue(CODE_NET_POSITION & Chr(1) & pstrData)
    End Sub

    Private mobjNetPosQueue As Queue
    Private Function GetNetPosQueue() As Queue
        If mobjNetPosQueue Is Nothing Then mobjNetPosQueue = Queue.Synchronized(New Queue)
        Return mobjNetPosQueue
    End Function

    Private Sub SaveNetPosQueue()
        If Not (gblnLDBAll OrElse gblnLDBSelf) Then
            mobjNetPosQueue.Clear()
            Exit Sub
        End If
        Try
            If gobjNetTransactionConn Is Nothing OrElse gobjNetTransactionConn.State <> ConnectionState.Open Then OnNetTransactionConnStateChanged(Nothing, Nothing)
            While mobjNetPosQueue.Count > 0
                Dim lstrItem() As String = CStr(mobjNetPosQueue.Dequeue()).Split(Chr(1))
                Dim lobjCommand As New SqlClient.SqlCommand("INSERT INTO NetPositionMessages (NPMCode, NPMData, NPMTime) VALUES (@code, @data, @time)", gobjNetTransactionConn)
                lobjCommand.Parameters.AddWithValue("@code", lstrItem(0))
                lobjCommand.Parameters.AddWithValue("@data", lstrItem(1))
                lobjCommand.Parameters.AddWithValue("@time", DateTime.Now)
                lobjCommand.ExecuteNonQuery()
            End While
            RaiseEvent RefreshNetPositionBookAfterPartialDownload()
        Catch ex As Exception
            Trace.WriteLine("Error in insertDataIntoTables : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the user's SQLite database pstrDbName into the SQL Server database pstrDbExpress
    ''' (LDB mode): every table's rows, through the connection given.
    ''' </summary>
    Public Sub CopyDataBases(ByVal pstrDbExpress As String, ByVal pstrDbName As String, ByRef pobjConnection As SqlClient.SqlConnection, ByVal pblnGlobal As Boolean, ByVal plngUserId As Long, ByVal pblnDropFirst As Boolean)
        Dim lobjSource As Finisar.SQLite.SQLiteConnection = Nothing
        Try
            If pblnGlobal Then
                LocalDbUtility.OpenDatabase(lobjSource, pstrDbName, False)
            Else
                LocalDbUtility.OpenUserSpecificDatabase(lobjSource, plngUserId, pstrDbName, False)
            End If
            If pobjConnection Is Nothing OrElse pobjConnection.State <> ConnectionState.Open Then
                Utilities.LocalDbUtilitySQL.OpenUserSpecificDatabase(pobjConnection, plngUserId, pstrDbExpress, False, "")
            End If
            Dim lobjTables As New List(Of String)
            Dim lobjList As IDbCommand = CType(lobjSource, IDbConnection).CreateCommand()
            lobjList.CommandText = "SELECT name FROM sqlite_master WHERE type = 'table'"
            Using lobjReader As IDataReader = lobjList.ExecuteReader()
                While lobjReader.Read()
                    lobjTables.Add(CStr(lobjReader.GetValue(0)))
                End While
            End Using
            For Each lstrTable As String In lobjTables
                Dim lobjRead As IDbCommand = CType(lobjSource, IDbConnection).CreateCommand()
                lobjRead.CommandText = "SELECT * FROM " & lstrTable
                Using lobjReader As IDataReader = lobjRead.ExecuteReader()
                    If pblnDropFirst Then
                        Dim lobjDelete As New SqlClient.SqlCommand("DELETE FROM " & lstrTable, pobjConnection)
                        lobjDelete.ExecuteNonQuery()
                    End If
                    Dim lobjBulk As New SqlClient.SqlBulkCopy(pobjConnection)
                    lobjBulk.DestinationTableName = lstrTable
                    lobjBulk.WriteToServer(lobjReader)
                End Using
            Next
        Catch ex As Exception
            Trace.WriteLine("Error in CopyDataBases : " & ex.Message)
        Finally
            If lobjSource IsNot Nothing Then lobjSource.Close()
        End Try
    End Sub
#End Region

#Region " Keys "
    ''' <summary>
    ''' The global keys: the screens pass the keys they do not handle. The action of a key comes
    ''' from the user's key map (gobjKeyMapController, loaded at login; defaults F1 buy, F2 sell,
    ''' F3 order book, F8 trade book, F6 market by price, Alt+F6 net position, Ctrl+L lock).
    ''' </summary>
    Public Sub frmMDI_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Dim lstrAction As String = Nothing
        If gobjUtilityLoginDetails Is Nothing OrElse Not gobjUtilityLoginDetails.LoginDone Then Exit Sub
        If gobjKeyMapController IsNot Nothing Then lstrAction = gobjKeyMapController.GetActionCode(KeyMaps.KeyMapController.MAIN_WINDOW, e.KeyData)
        If lstrAction Is Nothing Then Exit Sub
        e.Handled = True
        Select Case lstrAction
            Case "BUY", "SELL"
                Dim lintSide As Integer = If(lstrAction = "BUY", 1, 2)
                Select Case gintCurrentSegment
                    Case Constants.General.MKT_DERIVATIVE_VALUE : If lintSide = 1 Then FNOBuyOrder(e) Else FNOSellOrder(e)
                    Case Constants.General.MKT_COMMODITIES_VALUE : If lintSide = 1 Then CommoditiesBuyOrder(e) Else CommoditiesSellOrder(e)
                    Case Constants.General.MKT_CURRENCY_VALUE : If lintSide = 1 Then CurrencyBuyOrder(e) Else CurrencySellOrder(e)
                    Case Else : If lintSide = 1 Then CMBuyOrder(e) Else CMSellOrder(e)
                End Select
            Case "ORDERBOOK" : OpenOrderList(e)
            Case "TRADEBOOK" : OpenTradeBook(e)
            Case "NETPOSITION" : OpenNetPosition(e)
            Case "MBP" : ShowMarketByPrice(e)
            Case "LOCK" : LockTerminal()
            Case "NETPOSITIONTRADEWISE" : OpenPopup("frmListNetPosition_TradeWise", GetType(frmListNetPosition_TradeWise))
            Case "ORDERTRADEMESSAGES" : ctlMenu_AllOrdersandTradeMessages_Clicked()
            Case "MARKETMOVEMENT" : ShowMarketMovement(e)
            Case "TOPGAINERS" : OpenChild(New frmListTopGainers)
            Case "TOPLOSERS" : OpenChild(New frmListTopLosers)
            Case "MOSTACTIVEBYVOLUME" : OpenChild(New frmListMostActiveByVolume)
            Case "MOSTACTIVEBYVALUE" : OpenChild(New frmListMostActiveByValue)
            Case "MARGINS" : OpenChild(New frmAdminMarginSummary)
            Case "SCRIPSEARCH"
                If gfrmActiveMarketWatch IsNot Nothing AndAlso Not gfrmActiveMarketWatch.IsDisposed Then
                    gfrmActiveMarketWatch.Activate()
                    SendKeys.Send("{F4}")
                End If
            Case "ALERTS" : OpenChild(New frmListUserAlerts)
            Case "INDICES" : ShowFloatingIndicesPnl(True)
            Case "USERSETTINGS" : ctlMenu_UserSettings_Clicked()
            Case "KEYMAPPING"
                Dim lfrmKeys As New KeyMaps.frmFormMaster(gobjUtilityLoginDetails.UserId)
                lfrmKeys.ShowDialog(Me)
        End Select
    End Sub

    ''' <summary>keeps the time of the last key or mouse input for the lock and logout timers</summary>
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Select Case m.Msg
            Case &H100, &H104, &H201, &H204, &H20A ' key down, sys key down, left/right button down, wheel
                gdteLastTime = DateTime.Now
        End Select
        Return False
    End Function
#End Region

#Region " Timers, lock, logout "
    Private Sub tmrClock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrClock.Tick
        stsTime.Text = DateTime.Now.ToString("HH:mm:ss")
    End Sub

    Private Sub tmrLock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrLock.Tick
        If gblnTerminalLocked OrElse glngLockInterval <= 0 Then Exit Sub
        If DateTime.Now.Subtract(gdteLastTime).TotalMinutes >= glngLockInterval Then LockTerminal()
    End Sub

    Private Sub tmrLogOut_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrLogOut.Tick
        If glngLogOutInterval <= 0 Then Exit Sub
        If DateTime.Now.Subtract(gdteLastTime).TotalMinutes >= glngLogOutInterval Then
            tmrLogOut.Stop()
            LogOut(LOG_OUT.AFTER_LOGIN_EXIT, "You have been logged out after " & glngLogOutInterval & " minutes without input.", False)
        End If
    End Sub

    ''' <summary>
    ''' Hides the screens behind frmLockTerminal until the password is given again: the market
    ''' watches are hidden too, unless gblnDoNotCloseMWonLock keeps them, and come back on unlock.
    ''' </summary>
    Public Sub LockTerminal()
        If gblnTerminalLocked Then Exit Sub
        gblnTerminalLocked = True
        Dim lobjHidden As New List(Of Form)
        Dim lfrmActive As Form = Me.ActiveMdiChild
        Try
            If Not gblnDoNotCloseMWonLock Then
                For Each lfrmChild As Form In Me.MdiChildren
                    If TypeOf lfrmChild Is frmMultiLegMW AndAlso lfrmChild.Visible Then
                        lobjHidden.Add(lfrmChild)
                        lfrmChild.Hide()
                    End If
                Next
            End If
            mfrmLockTerminal = New frmLockTerminal
            mfrmLockTerminal.ShowDialog(Me)
        Finally
            For Each lfrmChild As Form In lobjHidden
                If Not lfrmChild.IsDisposed Then lfrmChild.Show()
            Next
            ' Mono makes a child shown again the active one without bringing it to the front.
            If lobjHidden.Count > 0 AndAlso lfrmActive IsNot Nothing AndAlso Not lfrmActive.IsDisposed Then lfrmActive.Activate()
            gblnTerminalLocked = False
            gdteLastTime = DateTime.Now
            Me.Activate()
        End Try
    End Sub

    ''' <summary>
    ''' Ends the session. pintType is a LOG_OUT value (1 before login: exit at once). After login
    ''' the settings and window locations are saved and the connections closed; then
    ''' AFTER_LOGIN_SHOW_LOGIN and AFTER_LOGIN_EXIT_ELSE_LOGIN show the login again, the other
    ''' types end the program. pstrMessage, when given, is shown first; with pblnConfirm the user
    ''' is asked first.
    ''' </summary>
    Public Sub LogOut(ByVal pintType As Integer, ByVal pstrMessage As String, ByVal pblnConfirm As Boolean)
        If pblnConfirm AndAlso MyMessage.Show("Are You Sure You want to exit the Application", gstrMyTitle, Me.Text, CustomDialogButtons.YesNo, CustomDialogIcons.Question) <> CustomDialogResults.Yes Then Exit Sub
        If pstrMessage IsNot Nothing AndAlso pstrMessage.Trim.Length > 0 Then MyMessage.Show(pstrMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
        gblnMDIClosing = True
        tmrLock.Stop()
        tmrLogOut.Stop()
        Dim lobjForms As New List(Of Form)(Me.MdiChildren)
        lobjForms.AddRange(Me.OwnedForms)
        If pintType <> LOG_OUT.BEFORE_LOGIN AndAlso gobjUtilityLoginDetails IsNot Nothing Then
            Try
                ' The windows still open, and the books that hide instead of closing, keep their places too.
                ' Under a maximized child the other children are maximized with it (Mono reports them
                ' Normal, at the size they never had): their places are not kept.
                Dim lblnChildrenMaximized As Boolean = Me.ActiveMdiChild IsNot Nothing AndAlso Me.ActiveMdiChild.WindowState = FormWindowState.Maximized
                For Each lfrmForm As Form In lobjForms
                    If TypeOf lfrmForm Is GUI.cmpForm AndAlso Not (lblnChildrenMaximized AndAlso lfrmForm.IsMdiChild) Then CType(lfrmForm, GUI.cmpForm).SaveWindowLocation()
                Next
                SaveSettings()
                saveWindowLocations()
                If gfrmFloatingOrder IsNot Nothing AndAlso Not gfrmFloatingOrder.IsDisposed Then gfrmFloatingOrder.SaveWinSizenLoc()
            Catch ex As Exception
                Trace.WriteLine("Error in LogOut : " & ex.Message)
            End Try
        End If
        DisconnectFromServer()
        CloseChartExe()
        DisConnectSQLLiteMasters()
        DisConnectSQLLiteScreens()
        SetGlobalValuesToDefault()
        If pintType = LOG_OUT.AFTER_LOGIN_SHOW_LOGIN OrElse pintType = LOG_OUT.AFTER_LOGIN_EXIT_ELSE_LOGIN Then
            ' The session's windows go (the message windows stay, hidden); the next login starts afresh.
            For Each lfrmForm As Form In lobjForms
                If TypeOf lfrmForm Is frmMessages OrElse lfrmForm Is gfrmClientMessages Then lfrmForm.Hide() Else lfrmForm.Dispose()
            Next
            gfrmPopupWinColl.Clear()
            gfrmSwitchPopupWinColl.Clear()
            gfrmScripAdd = Nothing
            GUI.FormDetails.WindowsLocationAndSize = Nothing
            gobjUtilityLoginDetails.LoginDone = False
            ShowFloatingIndicesPnl(False)
            TabMenu.TabPages.Clear()
            TabMenu.Visible = False
            Me.Text = gstrMyTitle
            SetStatus("")
            gblnMDIClosing = False
            Me.BeginInvoke(New MethodInvoker(AddressOf ShowLogin))
            Exit Sub
        End If
        Application.RemoveMessageFilter(Me)
        ' End, as MainProcess ends: Application.Exit would raise Closing again on a modal form
        ' that called LogOut from its own Closing (frmLockTerminal), asking once more. The windows
        ' are disposed, and those already let go finalized, while the display and GDI+ are still
        ' there: Mono finalizes what is left after they are gone, and a window finalized then
        ' ends the process with status 255.
        For Each lfrmForm As Form In Application.OpenForms
            lobjForms.Add(lfrmForm)
        Next
        For Each lfrmForm As Form In lobjForms
            lfrmForm.Dispose()
        Next
        Me.Dispose()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        End
    End Sub

    Private Sub frmMDI_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If gblnMDIClosing Then Exit Sub
        e.Cancel = True
        LogOut(LOG_OUT.AFTER_LOGIN_EXIT, "", True)
    End Sub
#End Region

#Region " Tabs of open windows "
    Private mblnBuildingTabs As Boolean

    Private Sub frmMDI_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MdiChildActivate
        If mblnBuildingTabs Then Exit Sub
        mblnBuildingTabs = True
        TabMenu.TabPages.Clear()
        For Each lfrmChild As Form In Me.MdiChildren
            Dim lobjPage As New TabPage(lfrmChild.Text)
            lobjPage.Tag = If(lfrmChild Is Me.ActiveMdiChild, "1", "0")
            TabMenu.TabPages.Add(lobjPage)
            If lfrmChild Is Me.ActiveMdiChild Then TabMenu.SelectedTab = lobjPage
        Next
        TabMenu.Visible = TabMenu.TabCount > 0
        mblnBuildingTabs = False
    End Sub

    Private Sub TabMenu_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabMenu.SelectedIndexChanged
        If Not mblnBuildingTabs AndAlso TabMenu.SelectedIndex >= 0 AndAlso TabMenu.SelectedIndex < Me.MdiChildren.Length Then
            Dim lfrmChild As Form = Me.MdiChildren(TabMenu.SelectedIndex)
            If lfrmChild IsNot Me.ActiveMdiChild Then lfrmChild.Activate()
        End If
    End Sub
#End Region

End Class
