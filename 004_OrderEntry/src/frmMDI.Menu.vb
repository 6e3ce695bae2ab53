Imports System.Runtime.CompilerServices

''' <summary>
''' The main window's ribbon menu: 006's WPF control (WPFMyMenuUserControl.UserControl1) in an
''' ElementHost, and the handlers of its *_Clicked events, each opening the screen the event names.
''' Mono has no WPF and loads a class's field types with the class: so only LoadWpfMenu names a
''' WPF or 006 type (its caller runs it inside Try), the menu is kept in an Object field, and the
''' handlers, which name none, also serve where the menu cannot load.
''' </summary>
Partial Class frmMDI

    ''' <summary>the WPF menu (UserControl1), Nothing where WPF is missing</summary>
    Private mobjWpfMenu As Object

#Region " Menu "
    ''' <summary>creates the menu at the top of the window and joins its events</summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub LoadWpfMenu()
        Dim lctlMenu As New WPFMyMenuUserControl.UserControl1
        Dim lctlHost As New System.Windows.Forms.Integration.ElementHost
        lctlHost.Dock = DockStyle.Top
        lctlHost.Height = 140
        lctlHost.Child = lctlMenu
        Me.Controls.Add(lctlHost)

        AddHandler lctlMenu.MyOrderBook_Clicked, AddressOf ctlMenu_MyOrderBook_Clicked
        AddHandler lctlMenu.Orders_Clicked, AddressOf ctlMenu_MyOrderBook_Clicked
        AddHandler lctlMenu.MyTradeBook_Clicked, AddressOf ctlMenu_MyTradeBook_Clicked
        AddHandler lctlMenu.Trades_Clicked, AddressOf ctlMenu_MyTradeBook_Clicked
        AddHandler lctlMenu.MyNetPosition_Clicked, AddressOf ctlMenu_MyNetPosition_Clicked
        AddHandler lctlMenu.MyTradeNetPosition_Clicked, AddressOf ctlMenu_MyTradeNetPosition_Clicked
        AddHandler lctlMenu.AllOrdersandTradeMessages_Clicked, AddressOf ctlMenu_AllOrdersandTradeMessages_Clicked
        AddHandler lctlMenu.MarketMovement_Clicked, AddressOf ctlMenu_MarketMovement_Clicked
        AddHandler lctlMenu.TopGainers_Clicked, AddressOf ctlMenu_TopGainers_Clicked
        AddHandler lctlMenu.TopLosers_Clicked, AddressOf ctlMenu_TopLosers_Clicked
        AddHandler lctlMenu.MostActiveByVolume_Clicked, AddressOf ctlMenu_MostActiveByVolume_Clicked
        AddHandler lctlMenu.MostActiveByValue_Clicked, AddressOf ctlMenu_MostActiveByValue_Clicked
        AddHandler lctlMenu.MyMargins_Clicked, AddressOf ctlMenu_MarginSummary_Clicked
        AddHandler lctlMenu.MarginSummary_Clicked, AddressOf ctlMenu_MarginSummary_Clicked
        AddHandler lctlMenu.SpanMargin_Clicked, AddressOf ctlMenu_SpanMargin_Clicked
        AddHandler lctlMenu.BhavCopy_Clicked, AddressOf ctlMenu_BhavCopy_Clicked
        AddHandler lctlMenu.CorporateInformation_Clicked, AddressOf ctlMenu_CorporateInformation_Clicked
        AddHandler lctlMenu.HandleUsefullMenuClicks, AddressOf ctlMenu_HandleUsefullMenuClicks
        AddHandler lctlMenu.Myhome_Clicked, AddressOf ctlMenu_Myhome_Clicked
        AddHandler lctlMenu.SingleSingOn_Clicked, AddressOf ctlMenu_SingleSingOn_Clicked
        AddHandler lctlMenu.MarkToMarket_Clicked, AddressOf ctlMenu_MarkToMarket_Clicked
        AddHandler lctlMenu.ListLoginInfo_Clicked, AddressOf ctlMenu_ListLoginInfo_Clicked
        AddHandler lctlMenu.Users_Clicked, AddressOf ctlMenu_Users_Clicked
        AddHandler lctlMenu.TradingRights_Clicked, AddressOf ctlMenu_TradingRights_Clicked
        AddHandler lctlMenu.Limits_Clicked, AddressOf ctlMenu_Limits_Clicked
        AddHandler lctlMenu.UserConfigurations_Clicked, AddressOf ctlMenu_UserConfigurations_Clicked
        AddHandler lctlMenu.SendMessages_Clicked, AddressOf ctlMenu_SendMessages_Clicked
        AddHandler lctlMenu.UserAlertDetails_Clicked, AddressOf ctlMenu_UserAlertDetails_Clicked
        AddHandler lctlMenu.NewAlert_Clicked, AddressOf ctlMenu_NewAlert_Clicked
        AddHandler lctlMenu.MarketDepth_Clicked, AddressOf ctlMenu_MarketDepth_Clicked
        AddHandler lctlMenu.IndicesBoard_Clicked, AddressOf ctlMenu_IndicesBoard_Clicked
        AddHandler lctlMenu.ExchangeTime_Clicked, AddressOf ctlMenu_ExchangeTime_Clicked
        AddHandler lctlMenu.NSEAuctions_Clicked, AddressOf ctlMenu_NSEAuctions_Clicked
        AddHandler lctlMenu.MyMarketWatch_Clicked, AddressOf ctlMenu_MyMarketWatch_Clicked
        AddHandler lctlMenu.NewMarketWatch_Clicked, AddressOf ctlMenu_NewMarketWatch_Clicked
        AddHandler lctlMenu.AddScript_Clicked, AddressOf ctlMenu_AddScript_Clicked
        AddHandler lctlMenu.AddContract_Clicked, AddressOf ctlMenu_AddScript_Clicked
        AddHandler lctlMenu.DeleteScrip_Clicked, AddressOf ctlMenu_DeleteScrip_Clicked
        AddHandler lctlMenu.ListFormula_Clicked, AddressOf ctlMenu_ListFormula_Clicked
        AddHandler lctlMenu.Charts_Clicked, AddressOf ctlMenu_Charts_Clicked
        AddHandler lctlMenu.BSECharts_Clicked, AddressOf ctlMenu_BSECharts_Clicked
        AddHandler lctlMenu.ExportToExcel_Clicked, AddressOf ctlMenu_ExportToExcel_Clicked
        AddHandler lctlMenu.DetailsSecurityContract_Clicked, AddressOf ctlMenu_DetailsSecurityContract_Clicked
        AddHandler lctlMenu.BroadcastMessages_Clicked, AddressOf ctlMenu_BroadcastMessages_Clicked
        AddHandler lctlMenu.OpenBroadcastMessages_Clicked, AddressOf ctlMenu_BroadcastMessages_Clicked
        AddHandler lctlMenu.AdminMessages_Clicked, AddressOf ctlMenu_AdminMessages_Clicked
        AddHandler lctlMenu.OpenAdminMessages_Clicked, AddressOf ctlMenu_AdminMessages_Clicked
        AddHandler lctlMenu.OpenAlertMessages_Clicked, AddressOf ctlMenu_OpenAlertMessages_Clicked
        AddHandler lctlMenu.Buy_Clicked, AddressOf ctlMenu_Buy_Clicked
        AddHandler lctlMenu.Sell_Clicked, AddressOf ctlMenu_Sell_Clicked
        AddHandler lctlMenu.BuyOrderCM_Clicked, AddressOf ctlMenu_BuyOrderCM_Clicked
        AddHandler lctlMenu.SellOrderCM_Clicked, AddressOf ctlMenu_SellOrderCM_Clicked
        AddHandler lctlMenu.BuyOrderFNO_Clicked, AddressOf ctlMenu_BuyOrderFNO_Clicked
        AddHandler lctlMenu.SellOrderFNO_Clicked, AddressOf ctlMenu_SellOrderFNO_Clicked
        AddHandler lctlMenu.BuyOrderMCX_Clicked, AddressOf ctlMenu_BuyOrderCommodities_Clicked
        AddHandler lctlMenu.SellOrderMCX_Clicked, AddressOf ctlMenu_SellOrderCommodities_Clicked
        AddHandler lctlMenu.BuyOrderNMCE_Clicked, AddressOf ctlMenu_BuyOrderCommodities_Clicked
        AddHandler lctlMenu.SellOrderNMCE_Clicked, AddressOf ctlMenu_SellOrderCommodities_Clicked
        AddHandler lctlMenu.ChangePassword_Clicked, AddressOf ctlMenu_ChangePassword_Clicked
        AddHandler lctlMenu.ChangeTransactionPassword_Clicked, AddressOf ctlMenu_ChangeTransactionPassword_Clicked
        AddHandler lctlMenu.KeyMapping_Clicked, AddressOf ctlMenu_KeyMapping_Clicked
        AddHandler lctlMenu.OpenKeyMap_Clicked, AddressOf ctlMenu_KeyMapping_Clicked
        AddHandler lctlMenu.UserSettings_Clicked, AddressOf ctlMenu_UserSettings_Clicked
        AddHandler lctlMenu.LDBSummary_Clicked, AddressOf ctlMenu_LDBSummary_Clicked
        AddHandler lctlMenu.LockTerminal_Clicked, AddressOf ctlMenu_LockTerminal_Clicked
        AddHandler lctlMenu.ReConnect_Clicked, AddressOf ctlMenu_ReConnect_Clicked
        AddHandler lctlMenu.DisConnect_Clicked, AddressOf ctlMenu_DisConnect_Clicked
        AddHandler lctlMenu.LogOut_Clicked, AddressOf ctlMenu_LogOut_Clicked
        AddHandler lctlMenu.Exit_Clicked, AddressOf ctlMenu_Exit_Clicked
        AddHandler lctlMenu.Close_Clicked, AddressOf ctlMenu_Exit_Clicked
        AddHandler lctlMenu.Minimize_Clicked, AddressOf ctlMenu_Minimize_Clicked
        AddHandler lctlMenu.TileHorizontal_Clicked, AddressOf ctlMenu_TileHorizontal_Clicked
        AddHandler lctlMenu.TileVertical_Clicked, AddressOf ctlMenu_TileVertical_Clicked
        AddHandler lctlMenu.Cascade_Clicked, AddressOf ctlMenu_Cascade_Clicked
        AddHandler lctlMenu.HandleWindowActivate, AddressOf ctlMenu_HandleWindowActivate
        AddHandler lctlMenu.RemoveSelectedLink_Clicked, AddressOf ctlMenu_RemoveSelectedLink_Clicked
        AddHandler lctlMenu.ManualQuoteEntry_Clicked, AddressOf ctlMenu_ManualQuoteEntry_Clicked
        AddHandler lctlMenu.AutoQuoteEntry_Clicked, AddressOf ctlMenu_AutoQuoteEntry_Clicked
        AddHandler lctlMenu.MTMUser_Clicked, AddressOf ctlMenu_MTMUser_Clicked
        AddHandler lctlMenu.MyDP_Clicked, AddressOf ctlMenu_MyDP_Clicked
        AddHandler lctlMenu.DownloadUpdates_Clicked, AddressOf ctlMenu_DownloadUpdates_Clicked
        AddHandler lctlMenu.MultipleMarketWatch_Clicked, AddressOf ctlMenu_MultipleMarketWatch_Clicked
        AddHandler lctlMenu.DownloadMasters_Clicked, AddressOf ctlMenu_DownloadMasters_Clicked
        AddHandler lctlMenu.Margins_Clicked, AddressOf ctlMenu_Margins_Clicked

        ' before login the menu shows only what needs no session
        lctlMenu.loadLogOutRibbon()
        mobjWpfMenu = lctlMenu
    End Sub

    ''' <summary>
    ''' After login: the full menu, the user's quick access items, the useful links and the
    ''' menus the login's flags show or hide. Late bound (mobjWpfMenu is an Object), so nothing
    ''' here names a WPF type. The item rights ids (Uid) of the lost markup are not known, so
    ''' DynamicMenu is not called: with no Uid it would hide every menu.
    ''' </summary>
    Public Sub WpfMenuAfterLogin()
        If mobjWpfMenu Is Nothing Then Exit Sub
        mobjWpfMenu.loadOriginalRibbon()
        mobjWpfMenu.CreateContexMenu(Application.StartupPath)
        mobjWpfMenu.AddtoQuickAcessandToolBarMenu(CStr(gobjUtilityLoginDetails.UserId))
        Dim lobjLinks As ArrayList = ReadUsefullLinks(UsefullLinksFile)
        If lobjLinks IsNot Nothing Then
            For Each lstrLink As String In lobjLinks
                Dim lstrParts() As String = lstrLink.Split("|"c)
                If lstrParts.Length > 1 Then mobjWpfMenu.AddUsefullLinks(lstrParts(0), lstrParts(1))
            Next
        End If
        mobjWpfMenu.RuntimeNamingOfMenus(gobjUtilityEMS)
        mobjWpfMenu.EnableDisableLDB(gblnLDBAll, gblnLDBSelf)
        mobjWpfMenu.EnableDisableSetting(gblnProfiles, gblnRolesAndActions)
        mobjWpfMenu.EnableDisableMenusWhenNCDEXPresent(gobjUtilityEMS)
        mobjWpfMenu.setwidth(Me.ClientSize.Width)
    End Sub
#End Region

#Region " Books and lists "
    Public Sub ctlMenu_MyOrderBook_Clicked()
        OpenOrderList(Nothing)
    End Sub

    Public Sub ctlMenu_MyTradeBook_Clicked()
        OpenTradeBook(Nothing)
    End Sub

    Public Sub ctlMenu_MyNetPosition_Clicked()
        OpenNetPosition(Nothing)
    End Sub

    Public Sub ctlMenu_MyTradeNetPosition_Clicked()
        OpenPopup("frmListNetPosition_TradeWise", GetType(frmListNetPosition_TradeWise))
    End Sub

    ''' <summary>
    ''' the order and trade messages of the session (the 75/76 records, as RouteMessage keeps them),
    ''' and the list of the local database where the login keeps one
    ''' </summary>
    Public Sub ctlMenu_AllOrdersandTradeMessages_Clicked()
        For Each lintWindow As Integer In New Integer() {MSG_ORDER, MSG_TRADE}
            gfrmMessages(lintWindow).Show()
            gfrmMessages(lintWindow).Activate()
        Next
        If FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, "") Then OpenChild(New frmListOrderTradeMessages)
    End Sub

    Public Sub ctlMenu_MarketMovement_Clicked()
        ShowMarketMovement(Nothing)
    End Sub

    Public Sub ctlMenu_TopGainers_Clicked()
        OpenChild(New frmListTopGainers)
    End Sub

    Public Sub ctlMenu_TopLosers_Clicked()
        OpenChild(New frmListTopLosers)
    End Sub

    Public Sub ctlMenu_MostActiveByVolume_Clicked()
        OpenChild(New frmListMostActiveByVolume)
    End Sub

    Public Sub ctlMenu_MostActiveByValue_Clicked()
        OpenChild(New frmListMostActiveByValue)
    End Sub

    Public Sub ctlMenu_MarginSummary_Clicked()
        OpenChild(New frmAdminMarginSummary)
    End Sub

    Public Sub ctlMenu_SpanMargin_Clicked()
        OpenChild(New frmExchangeSpanMargin)
    End Sub

    Public Sub ctlMenu_BhavCopy_Clicked()
        OpenChild(New frmBhavCopy)
    End Sub

    ''' <summary>the MTM editor; the list it refreshes after a save is the one of User Details' Mark To Market tab</summary>
    Public Sub ctlMenu_MarkToMarket_Clicked()
        Dim lfrmMarkToMarket As New frmMarkToMarket
        lfrmMarkToMarket.ListMarkToMarket = OpenUserDetails("tapMarkToMarket").ctlListMarkToMarket
        OpenChild(lfrmMarkToMarket)
    End Sub

    Public Sub ctlMenu_ListLoginInfo_Clicked()
        OpenChild(New frmListLoginInfo)
    End Sub

    Public Sub ctlMenu_Users_Clicked()
        OpenChild(New frmUser)
    End Sub

    Public Sub ctlMenu_TradingRights_Clicked()
        OpenUserDetails("tapTradingRights")
    End Sub

    Public Sub ctlMenu_Limits_Clicked()
        OpenUserDetails("tapRightsLimits")
    End Sub

    Public Sub ctlMenu_UserConfigurations_Clicked()
        OpenChild(New frmListUserConfiguration)
    End Sub

    ''' <summary>the message window for the users ticked in the logged-in users list (that list first, when it is not open)</summary>
    Public Sub ctlMenu_SendMessages_Clicked()
        Dim lfrmLoginInfo As frmListLoginInfo = Me.MdiChildren.OfType(Of frmListLoginInfo)().FirstOrDefault()
        If lfrmLoginInfo Is Nothing Then
            OpenChild(New frmListLoginInfo)
        Else
            lfrmLoginInfo.SendMessageToUsers()
        End If
    End Sub

    ''' <summary>User Details (frmUser, the only host of 005's lists) opened on one of its tabs</summary>
    Private Function OpenUserDetails(ByVal pstrTab As String) As frmUser
        Dim lfrmUser As New frmUser
        OpenChild(lfrmUser)
        lfrmUser.tabUserDetails.SelectTab(pstrTab)
        Return lfrmUser
    End Function

    Public Sub ctlMenu_UserAlertDetails_Clicked()
        OpenChild(New frmListUserAlerts)
    End Sub

    ''' <summary>the users blocked by their MTM loss (admin surveillance)</summary>
    Public Sub ctlMenu_MTMUser_Clicked()
        OpenChild(New FrmMTMBlockedUser)
    End Sub

    ''' <summary>the client's DP (demat) holdings</summary>
    Public Sub ctlMenu_MyDP_Clicked()
        OpenChild(New frmUserStocks)
    End Sub

    Public Sub ctlMenu_NewAlert_Clicked()
        Dim lfrmAlert As New frmUserAlerts
        lfrmAlert.UserAlertId = CStr(Constants.General.ADD_MODE)
        lfrmAlert.UserID = CStr(gobjUtilityLoginDetails.UserId)
        lfrmAlert.UserLogin = gobjUtilityLoginDetails.UserLoginId
        OpenChild(lfrmAlert)
    End Sub

    ''' <summary>"User Margins": User Details on its contract margin tab (005's margins per user and contract)</summary>
    Public Sub ctlMenu_Margins_Clicked()
        OpenUserDetails("tapContractMargin")
    End Sub
#End Region

#Region " Market "
    Public Sub ctlMenu_MarketDepth_Clicked()
        ShowMarketByPrice(Nothing)
    End Sub

    Public Sub ctlMenu_IndicesBoard_Clicked()
        ShowFloatingIndicesPnl(True)
    End Sub

    Public Sub ctlMenu_ExchangeTime_Clicked()
        If gfrmExchangeTime Is Nothing OrElse gfrmExchangeTime.IsDisposed Then gfrmExchangeTime = New frmExchangeTime
        gfrmExchangeTime.Show(Me)
        gfrmExchangeTime.Activate()
    End Sub

    Public Sub ctlMenu_NSEAuctions_Clicked()
        OpenChild(New frmNSEAuctionMarketWatch)
    End Sub

    ''' <summary>the user's default market watch (else the first one of the login)</summary>
    Public Sub ctlMenu_MyMarketWatch_Clicked()
        Dim lstrMarketWatchId As String = gobjUtilityLoginDetails.DefaultMWID
        If lstrMarketWatchId Is Nothing OrElse Not IsNumeric(lstrMarketWatchId) Then lstrMarketWatchId = FirstMarketWatchId
        If IsNumeric(lstrMarketWatchId) Then OpenMarketWatch(CInt(lstrMarketWatchId))
    End Sub

    ''' <summary>defines a new market watch (name, legs, columns)</summary>
    Public Sub ctlMenu_NewMarketWatch_Clicked()
        Dim lfrmMarketWatch As New frmMaintainArbritrageMarketWatch
        lfrmMarketWatch.ShowDialog(Me)
    End Sub

    ''' <summary>the scrip add of the active market watch (its F4 key)</summary>
    Public Sub ctlMenu_AddScript_Clicked()
        If gfrmActiveMarketWatch IsNot Nothing AndAlso Not gfrmActiveMarketWatch.IsDisposed Then
            gfrmActiveMarketWatch.Activate()
            SendKeys.Send("{F4}")
        End If
    End Sub

    Public Sub ctlMenu_DeleteScrip_Clicked()
        If gfrmActiveMarketWatch IsNot Nothing AndAlso Not gfrmActiveMarketWatch.IsDisposed Then gfrmActiveMarketWatch.DeleteScrip()
    End Sub

    Public Sub ctlMenu_ListFormula_Clicked()
        OpenChild(New MultiLegMW.frmFormulaBuilder)
    End Sub

    Public Sub ctlMenu_Charts_Clicked()
        OpenChartWindow()
    End Sub

    ''' <summary>the active market watch's "Chart For ... (BSE)" for its selected scrip</summary>
    Public Sub ctlMenu_BSECharts_Clicked()
        If gfrmActiveMarketWatch IsNot Nothing AndAlso Not gfrmActiveMarketWatch.IsDisposed Then gfrmActiveMarketWatch.mntChartForBSE_Click(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>the active market watch's Export To Excel</summary>
    Public Sub ctlMenu_ExportToExcel_Clicked()
        If gfrmActiveMarketWatch IsNot Nothing AndAlso Not gfrmActiveMarketWatch.IsDisposed Then gfrmActiveMarketWatch.mntExportAsCSVViewOnly_Click(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>the security or contract details of the active market watch's selected scrip (its last price's double-click)</summary>
    Public Sub ctlMenu_DetailsSecurityContract_Clicked()
        If gfrmActiveMarketWatch IsNot Nothing AndAlso Not gfrmActiveMarketWatch.IsDisposed Then gfrmActiveMarketWatch.ShowSecurityContractDetails()
    End Sub

    Public Sub ctlMenu_BroadcastMessages_Clicked()
        gfrmMessages(MSG_EXCHANGE).Show()
        gfrmMessages(MSG_EXCHANGE).Activate()
    End Sub

    Public Sub ctlMenu_AdminMessages_Clicked()
        gfrmMessages(MSG_ADMIN).Show()
        gfrmMessages(MSG_ADMIN).Activate()
    End Sub

    ''' <summary>the market alerts log (gfrmMarketAlerts): the alerts triggered so far</summary>
    Public Sub ctlMenu_OpenAlertMessages_Clicked()
        gfrmMarketAlerts.Show()
        gfrmMarketAlerts.Activate()
    End Sub

    ''' <summary>the window of several market watches (its combo opens one), which the market watch editor refreshes</summary>
    Public Sub ctlMenu_MultipleMarketWatch_Clicked()
        OpenChild(New frmMultipleMW)
    End Sub
#End Region

#Region " Orders "
    ''' <summary>buy or sell in the segment of the selected scrip, as the F1/F2 keys do</summary>
    Public Sub ctlMenu_Buy_Clicked()
        Select Case gintCurrentSegment
            Case Constants.General.MKT_DERIVATIVE_VALUE : FNOBuyOrder(Nothing)
            Case Constants.General.MKT_COMMODITIES_VALUE : CommoditiesBuyOrder(Nothing)
            Case Constants.General.MKT_CURRENCY_VALUE : CurrencyBuyOrder(Nothing)
            Case Else : CMBuyOrder(Nothing)
        End Select
    End Sub

    Public Sub ctlMenu_Sell_Clicked()
        Select Case gintCurrentSegment
            Case Constants.General.MKT_DERIVATIVE_VALUE : FNOSellOrder(Nothing)
            Case Constants.General.MKT_COMMODITIES_VALUE : CommoditiesSellOrder(Nothing)
            Case Constants.General.MKT_CURRENCY_VALUE : CurrencySellOrder(Nothing)
            Case Else : CMSellOrder(Nothing)
        End Select
    End Sub

    Public Sub ctlMenu_BuyOrderCM_Clicked()
        CMBuyOrder(Nothing)
    End Sub

    Public Sub ctlMenu_SellOrderCM_Clicked()
        CMSellOrder(Nothing)
    End Sub

    Public Sub ctlMenu_BuyOrderFNO_Clicked()
        FNOBuyOrder(Nothing)
    End Sub

    Public Sub ctlMenu_SellOrderFNO_Clicked()
        FNOSellOrder(Nothing)
    End Sub

    Public Sub ctlMenu_BuyOrderCommodities_Clicked()
        CommoditiesBuyOrder(Nothing)
    End Sub

    Public Sub ctlMenu_SellOrderCommodities_Clicked()
        CommoditiesSellOrder(Nothing)
    End Sub

    Public Sub ctlMenu_ManualQuoteEntry_Clicked()
        OpenChild(New frmQuoteOrderEntry)
    End Sub

    Public Sub ctlMenu_AutoQuoteEntry_Clicked()
        OpenChild(New frmQuoteStrategies)
    End Sub
#End Region

#Region " Tools "
    Public Sub ctlMenu_ChangePassword_Clicked()
        Dim lfrmChangePwd As New frmChangePwd
        lfrmChangePwd.IsOpenAsDialog = False
        lfrmChangePwd.ShowDialog(Me)
    End Sub

    Public Sub ctlMenu_ChangeTransactionPassword_Clicked()
        Dim lfrmChangeTransPwd As New frmChangeTransPwd
        lfrmChangeTransPwd.ShowDialog(Me)
    End Sub

    Public Sub ctlMenu_KeyMapping_Clicked()
        Dim lfrmKeys As New KeyMaps.frmFormMaster(gobjUtilityLoginDetails.UserId)
        lfrmKeys.ShowDialog(Me)
    End Sub

    Public Sub ctlMenu_UserSettings_Clicked()
        Dim lfrmUserSettings As New frmUserSettings
        lfrmUserSettings.ShowDialog(Me)
    End Sub

    Public Sub ctlMenu_LDBSummary_Clicked()
        OpenChild(New LDB.frmLDBSummary(gobjTransactionConn))
    End Sub

    Public Sub ctlMenu_LockTerminal_Clicked()
        LockTerminal()
    End Sub

    Public Sub ctlMenu_ReConnect_Clicked()
        DisconnectFromServer()
        ConnectToServer()
        SendOpenMessages()
    End Sub

    Public Sub ctlMenu_DisConnect_Clicked()
        DisconnectFromServer()
    End Sub

    Public Sub ctlMenu_LogOut_Clicked()
        LogOut(LOG_OUT.AFTER_LOGIN_SHOW_LOGIN, "", True)
    End Sub

    Public Sub ctlMenu_Exit_Clicked()
        LogOut(LOG_OUT.AFTER_LOGIN_EXIT, "", True)
    End Sub

    Public Sub ctlMenu_RemoveSelectedLink_Clicked(ByVal pstrLinks As String)
        WriteLinkToFile(UsefullLinksFile, pstrLinks, False)
    End Sub

    ''' <summary>
    ''' Starts the updater (found, as Chart.exe is, from the current folder) with the FTP server the
    ''' login read, in the one argument its Main splits: "server|user|password".
    ''' </summary>
    Public Sub ctlMenu_DownloadUpdates_Clicked()
        Process.Start(DOWNLOAD_APP_EXE_NAME, """" & gstrFtpServer & "|" & gstrFtpUserName & "|" & gstrFtpPassword & """")
    End Sub

    ''' <summary>the masters and screens download of the login's "Script Master"; the databases then reopened as the login reopens them</summary>
    Public Sub ctlMenu_DownloadMasters_Clicked()
        Using lfrmLogin As New frmLogin
            lfrmLogin.DownloadMasters()
        End Using
        ConnectToSQLLiteMasters()
        ConnectToSQLLiteScreens()
    End Sub
#End Region

#Region " Web "
    Public Sub ctlMenu_CorporateInformation_Clicked()
        OpenChild(New frmCorporateInfo)
    End Sub

    ''' <summary>a useful link picked in the menu: its name and address</summary>
    Public Sub ctlMenu_HandleUsefullMenuClicks(ByVal pstrLinkName As String, ByVal pstrLinkUrl As String)
        OpenChild(New frmUseFullLinks(pstrLinkUrl, pstrLinkName))
    End Sub

    Public Sub ctlMenu_Myhome_Clicked()
        Dim lfrmWebSite As New frmWebSite
        OpenChild(lfrmWebSite)
        lfrmWebSite.OpenReport()
    End Sub

    Public Sub ctlMenu_SingleSingOn_Clicked()
        Dim lfrmSingleSignOn As New frmSingleSignOn
        OpenChild(lfrmSingleSignOn)
        lfrmSingleSignOn.OpenReport()
    End Sub
#End Region

#Region " Window "
    Public Sub ctlMenu_Minimize_Clicked()
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Public Sub ctlMenu_TileHorizontal_Clicked()
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Public Sub ctlMenu_TileVertical_Clicked()
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Public Sub ctlMenu_Cascade_Clicked()
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    ''' <summary>a window picked in the Window menu (its Name)</summary>
    Public Sub ctlMenu_HandleWindowActivate(ByVal pstrWindowName As String, ByVal pstrHeader As String)
        For Each lfrmChild As Form In Me.MdiChildren
            If lfrmChild.Name = pstrWindowName Then
                lfrmChild.Activate()
                Exit For
            End If
        Next
    End Sub
#End Region

End Class
