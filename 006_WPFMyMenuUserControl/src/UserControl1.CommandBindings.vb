' The lost markup gave every menu item its Name, Header and Command, and bound each Command to
' one of the CommandBinding_Executed handlers that InitializeComponent (MainWindow.xaml.vb) lists.
' Handler N raises the Nth event of UserControl1.ClickRaisers/.MenuEvents (their raisers, in file order).
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Gives each item built in InitializeComponent its name, caption and the command of the
    ''' binding whose handler raises the item's event (-1: the item raises none).
    ''' </summary>
    Private Sub AssignMenuCommands()
        ' Every call passes the item, its name string, its caption and an index into
        ' Me.CommandBindings. The index equals the suffix of the CommandBinding_Executed handler
        ' it reaches, with index 0 reaching the unsuffixed handler, and the trailing comment names
        ' the _onClicked method that handler calls. For example, btnloutQ passes 38, so it takes
        ' CommandBindings(38).Command, and running that command lands in
        ' CommandBinding_Executed_38, which calls LogOut_onClicked. rbtnLogOut further down also
        ' passes 38, so both items hold the same command object and raise the same event.
        SetMenuCommand(btnloutQ, "btnloutQ", "Log Out", 38) ' LogOut
        ' In every call the name string spells the field exactly. Keep the two in step when
        ' renaming, because at run time Name holds only this string, not the field's identifier.
        SetMenuCommand(btndisconnect, "btndisconnect", "Disconnect", 3) ' DisConnect
        SetMenuCommand(btnreconnectQ, "btnreconnectQ", "Reconnect", 37) ' ReConnect
        ' The numbers follow binding order, not menu order, so neighbouring items can have distant
        ' indexes such as 37 and 178. rbtnlock also passes 178, so the top lock button and the
        ' ribbon lock raise the same LockTerminal event.
        SetMenuCommand(btlockQ, "btlockQ", "Lock", 178) ' LockTerminal
        ' A top-level item still gets a command of its own (15, File_onClicked). Each of its
        ' children below is given a separate index.
        SetMenuCommand(mntFile, "mntFile", "File", 15) ' File
        SetMenuCommand(mntFileMyHomepage, "mntFileMyHomepage", "My Homepage", 115) ' MyHome
        SetMenuCommand(mntFileMarketWatch, "mntFileMarketWatch", "Market Watch", 17) ' MyMarketWatch
        SetMenuCommand(mntFileMultipleMarketWatch, "mntFileMultipleMarketWatch", "Multiple Market Watch", 113) ' MultipleMarketWatch
        SetMenuCommand(mntFileMarketWatchFormula, "mntFileMarketWatchFormula", "Market Watch Formula", 85) ' ListFormula
        SetMenuCommand(mntFileDownloadTouchLineScripts, "mntFileDownloadTouchLineScripts", "Download Touch Line Scripts", 79) ' DownloadTouchLineScripts
        ' Passing -1 marks an item that only groups others. SetMenuCommand then sets the name and
        ' caption and leaves the item's Command as it was. Here the children Scrip and Contract
        ' carry the commands, 24 and 25.
        SetMenuCommand(mntFileAddScripContract, "mntFileAddScripContract", "Add Scrip/Contract", -1)
        SetMenuCommand(mntFileScrip, "mntFileScrip", "Scrip", 24) ' AddScript
        SetMenuCommand(mntFileContract, "mntFileContract", "Contract", 25) ' AddContract
        ' Order is another grouping item with -1. Its four children Buy, Sell, Batch and Exercise
        ' use the consecutive bindings 18 to 21, in the same order as the menu.
        SetMenuCommand(mntFileOrder, "mntFileOrder", "Order", -1)
        SetMenuCommand(mntFileBuy, "mntFileBuy", "Buy", 18) ' Buy
        SetMenuCommand(mntFileSell, "mntFileSell", "Sell", 19) ' Sell
        SetMenuCommand(mntFileBatch, "mntFileBatch", "Batch", 20) ' Batch
        SetMenuCommand(mntFileExercise, "mntFileExercise", "Exercise", 21) ' Exercise
        SetMenuCommand(mntView, "mntView", "View", 53) ' View
        ' The View entries do not follow binding order: Order Book is 55 and Order Trade Summary
        ' is 14, while Margins, listed last of this group, is 54. Change an item's event only by
        ' changing its number, never by moving the line.
        SetMenuCommand(mntViewOrderBook, "mntViewOrderBook", "Order Book", 55) ' MyOrderBook
        SetMenuCommand(mntViewOrderTradeSummary, "mntViewOrderTradeSummary", "Order Trade Summary", 14) ' OrderTradeSummary
        SetMenuCommand(mntViewTradeBook, "mntViewTradeBook", "Trade Book", 56) ' MyTradeBook
        SetMenuCommand(mntViewInstitutionalTrades, "mntViewInstitutionalTrades", "Institutional Trades", 59) ' MyInstitutionalTrades
        SetMenuCommand(mntViewNetPosition, "mntViewNetPosition", "Net Position", 57) ' MyNetPosition
        SetMenuCommand(mntViewTradeNetPosition, "mntViewTradeNetPosition", "Trade Net Position", 58) ' MyTradeNetPosition
        SetMenuCommand(mntViewMargins, "mntViewMargins", "Margins", 54) ' MyMargins
        SetMenuCommand(mntViewActivityLog, "mntViewActivityLog", "Activity Log", 68) ' ActivityLog
        ' Message Log has no command. The three message entries under it use 80, 65 and 66.
        SetMenuCommand(mntViewMessagelog, "mntViewMessagelog", "Message Log", -1)
        SetMenuCommand(mntViewOrderTradeMessages, "mntViewOrderTradeMessages", "Order Trade Messages", 80) ' AllOrdersandTradeMessages
        SetMenuCommand(mntViewBroadcastMessages, "mntViewBroadcastMessages", "Broadcast Messages", 65) ' BroadcastMessages
        SetMenuCommand(mntViewAdminMessages, "mntViewAdminMessages", "Admin Messages", 66) ' AdminMessages
        SetMenuCommand(mntViewUserStock, "mntViewUserStock", "User Stock", 60) ' MyDP
        ' Auction Details only groups the two auction items 62 and 63 and Auction MBP 0.
        SetMenuCommand(mntViewAuctionDetails, "mntViewAuctionDetails", "Auction Details", -1)
        SetMenuCommand(mntViewBSEAuction, "mntViewBSEAuction", "BSE Auction", 62) ' BSEAuctions
        SetMenuCommand(mntViewNSEAuction, "mntViewNSEAuction", "NSE Auction", 63) ' NSEAuctions
        ' 0 is a real binding, not a "none" marker, because SetMenuCommand skips only negative
        ' numbers. This item therefore reaches the unsuffixed CommandBinding_Executed and
        ' AuctionMbp_onClicked.
        SetMenuCommand(mntViewAuctionMbp, "mntViewAuctionMbp", "Auction MBP", 0) ' AuctionMbp
        SetMenuCommand(mntViewMarketDepth, "mntViewMarketDepth", "Market Depth", 78) ' MarketDepth
        ' Top 20 through Indices By Quarter pass the consecutive indexes 71 to 77 in menu order,
        ' so inserting a binding into that run would shift all seven items.
        SetMenuCommand(mntViewTop20, "mntViewTop20", "Top 20", 71) ' Top20
        SetMenuCommand(mntViewMostActiveByVolume, "mntViewMostActiveByVolume", "Most Active By Volume", 72) ' MostActiveByVolume
        SetMenuCommand(mntViewMostActiveByValue, "mntViewMostActiveByValue", "Most Active By Value", 73) ' MostActiveByValue
        SetMenuCommand(mntViewTopGainers, "mntViewTopGainers", "Top Gainers", 74) ' TopGainers
        SetMenuCommand(mntViewTopLosers, "mntViewTopLosers", "Top Losers", 75) ' TopLosers
        SetMenuCommand(mntViewMarketMovement, "mntViewMarketMovement", "Market Movement", 76) ' MarketMovement
        SetMenuCommand(mntViewIndicesByQuarter, "mntViewIndicesByQuarter", "Indices By Quarter", 77) ' IndicesByQuarter
        SetMenuCommand(mntViewOptionsCalculator, "mntViewOptionsCalculator", "Options Calculator", 83) ' OptionsCalculator
        SetMenuCommand(mntViewListExercise, "mntViewListExercise", "List Exercise", 64) ' ListExercise
        SetMenuCommand(mntViewBhavCopy, "mntViewBhavCopy", "Bhav Copy", 69) ' BhavCopy
        SetMenuCommand(mntViewClientReport, "mntViewClientReport", "Client Report", 84) ' ClientReport
        ' Span Margin (91) comes before Spot Price (90) in the menu, so the index is not a
        ' position within the View group.
        SetMenuCommand(mntViewSpanMargin, "mntViewSpanMargin", "Span Margin", 91) ' SpanMargin
        SetMenuCommand(mntViewSpotPrice, "mntViewSpotPrice", "Spot Price", 90) ' SpotPrice
        SetMenuCommand(mntViewCharts, "mntViewCharts", "Charts", 154) ' Charts
        SetMenuCommand(mntViewBSECharts, "mntViewBSECharts", "BSE Charts", 155) ' BSECharts
        SetMenuCommand(mntViewIndicesBoard, "mntViewIndicesBoard", "Indices Board", 1) ' IndicesBoard
        SetMenuCommand(mntViewSecurityContract, "mntViewSecurityContract", "Security/Contract", 70) ' DetailsSecurityContract
        ' Warehouse Details groups the two warehouse items, which use 81 and 82.
        SetMenuCommand(mntViewWareHouseDetails, "mntViewWareHouseDetails", "Warehouse Details", -1)
        SetMenuCommand(mntViewNCDEXWarehouse, "mntViewNCDEXWarehouse", "NCDEX Warehouse", 81) ' NCDEXWarehouseDetails
        SetMenuCommand(mntViewNMCEWarehouse, "mntViewNMCEWarehouse", "NMCE Warehouse", 82) ' NMCEWarehouseDetails
        SetMenuCommand(mntViewExchangeTime, "mntViewExchangeTime", "Exchange Time", 5) ' ExchangeTime
        SetMenuCommand(mntViewSingleSignOn, "mntViewSingleSignOn", "Single Sign On", 6) ' SingleSign
        ' ATS is a grouping item with -1, unlike the other top-level items, which each pass a
        ' binding.
        SetMenuCommand(mntATS, "mntATS", "ATS", -1)
        SetMenuCommand(mntATSManualQuoteEntry, "mntATSManualQuoteEntry", "Manual Quote Entry", 114) ' ManualQuoteEntry
        SetMenuCommand(mntATSAutoQuoteentry, "mntATSAutoQuoteentry", "Auto Quote Entry", 16) ' AutoQuoteEntry
        SetMenuCommand(mntATSArbitragePortfolio, "mntATSArbitragePortfolio", "Arbitrage Portfolio", 86) ' ArbitragePortfolio
        SetMenuCommand(mntATSPortfolio, "mntATSPortfolio", "Portfolio", 87) ' Portfolio
        SetMenuCommand(mntATSPortfolioMapping, "mntATSPortfolioMapping", "Portfolio Mapping", 88) ' PortfolioMapping
        ' The Employee menu shares bindings with the Admin menu. Indexes 123, 124, 125, 126 and
        ' 144 each appear once under mntEmployee and once under mntAdmin, so the matching items in
        ' both menus raise the same events.
        SetMenuCommand(mntEmployee, "mntEmployee", "Employee", 150) ' Employee
        SetMenuCommand(mntEmployeeMarginSummary, "mntEmployeeMarginSummary", "Margin Summary", 124) ' MarginSummary
        SetMenuCommand(mntEmployeeTurnOverSummary, "mntEmployeeTurnOverSummary", "Turn Over Summary", 125) ' TurnOverSummary
        SetMenuCommand(mntEmployeeLimitSummary, "mntEmployeeLimitSummary", "Limit Summary", 126) ' LimitsSummary
        SetMenuCommand(mntEmployeeSendMessages, "mntEmployeeSendMessages", "Send Messages", 123) ' SendMessages
        SetMenuCommand(mntEmployeeViewClientMaster, "mntEmployeeViewClientMaster", "View Client Master", 144) ' ViewClientMasters
        SetMenuCommand(mntAdmin, "mntAdmin", "Admin", 92) ' Admin
        SetMenuCommand(mntAdminUsers, "mntAdminUsers", "Users", 93) ' Users
        SetMenuCommand(mntAdminSurveillance, "mntAdminSurveillance", "Surveillance", -1)
        SetMenuCommand(mntAdminIPAddress, "mntAdminIPAddress", "IP Address", 108) ' IPAddress
        SetMenuCommand(mntAdminTradingRights, "mntAdminTradingRights", "Trading Rights", 120) ' TradingRights
        SetMenuCommand(mntAdminUserDeposit, "mntAdminUserDeposit", "User Deposit", 111) ' UserDeposit
        SetMenuCommand(mntAdminUserMargins, "mntAdminUserMargins", "User Margins", 110) ' Margins
        SetMenuCommand(mntAdminUserLimits, "mntAdminUserLimits", "User Limits", 109) ' Limits
        ' The caption and the raised event share no words here. What decides behaviour is the
        ' index 127, whose handler calls UserExchangeIdentifier_onClicked.
        SetMenuCommand(mntAdminNNFLocationID, "mntAdminNNFLocationID", "NNF Location ID", 127) ' UserExchangeIdentifier
        SetMenuCommand(mntAdminMarkToMarket, "mntAdminMarkToMarket", "Mark To Market", 133) ' MarkToMarket
        SetMenuCommand(mntAdminUserAlertDetails, "mntAdminUserAlertDetails", "User Alert Details", 140) ' UserAlertDetails
        SetMenuCommand(mntAdminProfiles, "mntAdminProfiles", "Profiles", 132) ' Profiles
        SetMenuCommand(mntAdminUserConfigurations, "mntAdminUserConfigurations", "User Configurations", 143) ' UserConfigurations
        ' These three repeat 124, 125 and 126 from the Employee menu. The captions differ slightly
        ' ("Limits Summary" against "Limit Summary"), but the events are the same.
        SetMenuCommand(mntAdminMarginSummary, "mntAdminMarginSummary", "Margin Summary", 124) ' MarginSummary
        SetMenuCommand(mntAdminTurnOverSummary, "mntAdminTurnOverSummary", "Turn Over Summary", 125) ' TurnOverSummary
        SetMenuCommand(mntAdminLimitsSummary, "mntAdminLimitsSummary", "Limits Summary", 126) ' LimitsSummary
        SetMenuCommand(mntAdminReport, "mntAdminReport", "Report", 142) ' AdminReport
        SetMenuCommand(mntAdminListLoginInfo, "mntAdminListLoginInfo", "List Login Info", 122) ' ListLoginInfo
        SetMenuCommand(mntAdminMTMUser, "mntAdminMTMUser", "MTM User", 13) ' MTMUser
        ' Messages under Admin uses 103 (Messages_onClicked). This is a different binding from 66,
        ' which Admin Messages under View uses.
        SetMenuCommand(mntAdminMessages, "mntAdminMessages", "Messages", 103) ' Messages
        ' Group Users only groups the send-message, employee and role items below, so it passes
        ' -1.
        SetMenuCommand(mntAdminGroupUsers, "mntAdminGroupUsers", "Group Users", -1)
        SetMenuCommand(mntAdminSendMessages, "mntAdminSendMessages", "Send Messages", 123) ' SendMessages
        SetMenuCommand(mntAdminEmployeeUsers, "mntAdminEmployeeUsers", "Employee Users", 128) ' EmployeeUsers
        SetMenuCommand(mntAdminRolesAndActions, "mntAdminRolesAndActions", "Roles And Actions", 129) ' RolesAndActions
        SetMenuCommand(mntAdminRolesAndUsers, "mntAdminRolesAndUsers", "Roles And Users", 130) ' RolesAndUsers
        ' Download Reports passes -1. Its children use 131, 134, 135, 148 and 149, which are not
        ' consecutive.
        SetMenuCommand(mntAdminDownloadReports, "mntAdminDownloadReports", "Download Reports", -1)
        SetMenuCommand(mntAdminBankTransactions, "mntAdminBankTransactions", "Bank Transactions", 131) ' DownloadBankTransaction
        SetMenuCommand(mntAdminDepositTransactions, "mntAdminDepositTransactions", "Deposit Transactions", 134) ' DownloadDepositTransactions
        SetMenuCommand(mntAdminUserPayout, "mntAdminUserPayout", "User Payout", 135) ' DownloadUserPayoutTransaction
        SetMenuCommand(mntAdminDPRelease, "mntAdminDPRelease", "DP Release", 148) ' DownloadDPRelease
        SetMenuCommand(mntAdminPaymentRelease, "mntAdminPaymentRelease", "Payment Release", 149) ' DownloadPaymentRelease
        SetMenuCommand(mntAdminAddDMATAccountNumber, "mntAdminAddDMATAccountNumber", "Add DMAT Account Number", 136) ' AddDMATAccountNumber
        SetMenuCommand(mntAdminAddUserBankDetails, "mntAdminAddUserBankDetails", "Add User Bank Details", 137) ' AddUserBankDetails
        SetMenuCommand(mntAdminMaintainBankAccount, "mntAdminMaintainBankAccount", "Maintain Bank Account", 146) ' MaintainBankAccount
        SetMenuCommand(mntAdminMaintainDPAccount, "mntAdminMaintainDPAccount", "Maintain DP Account", 147) ' MaintainDPAccount
        SetMenuCommand(mntAdminViewClientMasters, "mntAdminViewClientMasters", "View Client Masters", 144) ' ViewClientMasters
        SetMenuCommand(mntAdminStatus, "mntAdminStatus", "Status", 141) ' Status
        ' Exchange Reports, Exchange Limit and Welcome Letter use low indexes (8, 9, 2) even
        ' though they sit at the end of the Admin menu.
        SetMenuCommand(mntAdminExchangeReports, "mntAdminExchangeReports", "Exchange Reports", 8) ' ExchangeReport
        SetMenuCommand(mntAdminExchangeLimit, "mntAdminExchangeLimit", "Exchange Limit", 9) ' ExchangeLimit
        SetMenuCommand(mntAdminWelcomeLetter, "mntAdminWelcomeLetter", "Welcome Letter", 2) ' WelcomeLetter
        SetMenuCommand(mntTools, "mntTools", "Tools", 151) ' Tools
        SetMenuCommand(mntToolsTransferFunds, "mntToolsTransferFunds", "Transfer Funds", 152) ' TransferFunds
        ' DP Transfer sits under Tools but uses 61, a binding placed among the View items.
        SetMenuCommand(mntToolsDPTransfer, "mntToolsDPTransfer", "DP Transfer", 61) ' DPTransfer
        SetMenuCommand(mntToolsUserSettings, "mntToolsUserSettings", "User Settings", 179) ' UserSettings
        ' Key Mapping only groups its two children, which reach different events. Add Mapping
        ' passes 184 (KeyMapping_onClicked) and List Mapping passes 158 (OpenKeyMap_onClicked).
        SetMenuCommand(mntToolsKeyMapping, "mntToolsKeyMapping", "Key Mapping", -1)
        SetMenuCommand(mntToolsAddMapping, "mntToolsAddMapping", "Add Mapping", 184) ' KeyMapping
        SetMenuCommand(mntToolsListMapping, "mntToolsListMapping", "List Mapping", 158) ' OpenKeyMap
        ' Change Password here is only a group. The login password change comes from its child
        ' with 177 (ChangePassword_onClicked), and the transaction password from 159.
        SetMenuCommand(mntToolsChangePassword, "mntToolsChangePassword", "Change Password", -1)
        SetMenuCommand(mntToolsLoginPassword, "mntToolsLoginPassword", "Login Password", 177) ' ChangePassword
        SetMenuCommand(mntToolsChangeTransactionPassword, "mntToolsChangeTransactionPassword", "Change Transaction Password", 159) ' ChangeTransactionPassword
        ' Download groups four items with unrelated indexes 175, 176, 182 and 11. The
        ' client-master download uses the low binding 11.
        SetMenuCommand(mntToolsDownload, "mntToolsDownload", "Download", -1)
        SetMenuCommand(mntToolsDownloadOrders, "mntToolsDownloadOrders", "Download Orders", 175) ' DownloadOrders
        SetMenuCommand(mntToolsDownloadTrades, "mntToolsDownloadTrades", "Download Trades", 176) ' DownloadTrades
        SetMenuCommand(mntToolsDownloadMasters, "mntToolsDownloadMasters", "Download Masters", 182) ' DownloadMasters
        SetMenuCommand(mntToolsDownloadClientMaster, "mntToolsDownloadClientMaster", "Download Client Master", 11) ' DownloadClientMasters
        SetMenuCommand(mntToolsLDBSummary, "mntToolsLDBSummary", "LDB Summary", 180) ' LDBSummary
        ' Version groups Download Updates (183) and Roll Back Version (116).
        SetMenuCommand(mntToolsVersion, "mntToolsVersion", "Version", -1)
        SetMenuCommand(mntToolsDownloadUpdates, "mntToolsDownloadUpdates", "Download Updates", 183) ' DownloadUpdates
        SetMenuCommand(mntToolsRollBackVersion, "mntToolsRollBackVersion", "Roll Back Version", 116) ' RollBack
        SetMenuCommand(mntToolsExport, "mntToolsExport", "Export", 4) ' ExportToExcel
        ' The captions of this item and the next share no words with the events their handlers
        ' call (173, 174). Match them by number when tracing a click.
        SetMenuCommand(mntToolsPNBFunds, "mntToolsPNBFunds", "PNB Funds", 173) ' ELRANIXFunds
        SetMenuCommand(mntToolsPNBStocks, "mntToolsPNBStocks", "PNB Stocks", 174) ' ELRANIXStocks
        ' Usefull Links is a top-level item with its own binding, 185. Its three children use the
        ' consecutive 186 to 188.
        SetMenuCommand(mntUsefullLinks, "mntUsefullLinks", "Usefull Links", 185) ' UsefullLinks
        SetMenuCommand(mntUsefullLinksCorporateInformation, "mntUsefullLinksCorporateInformation", "Corporate Information", 186) ' CorporateInformation
        SetMenuCommand(mntUsefullLinksAddNewLink, "mntUsefullLinksAddNewLink", "Add New Link", 187) ' AddNewLink
        SetMenuCommand(mntUsefullLinksRemoveSelectedLink, "mntUsefullLinksRemoveSelectedLink", "Remove Selected Link", 188) ' RemoveSelectedLink
        ' Window and its three layout items use 189 to 192 in menu order.
        SetMenuCommand(mntWindow, "mntWindow", "Window", 189) ' Window
        SetMenuCommand(mntWindowTileHorizontal, "mntWindowTileHorizontal", "Tile Horizontal", 190) ' TileHorizontal
        SetMenuCommand(mntWindowTileVertical, "mntWindowTileVertical", "Tile Vertical", 191) ' TileVertical
        SetMenuCommand(mntWindowCascade, "mntWindowCascade", "Cascade", 192) ' Cascade
        ' Help passes 195 and its children About and Feedback 196 and 197. Contact Us and Spread
        ' Help use the low bindings 12 and 10, and Help Manual passes -1.
        SetMenuCommand(mntHelp, "mntHelp", "Help", 195) ' Help
        SetMenuCommand(mntHelpAbout, "mntHelpAbout", "About", 196) ' About
        SetMenuCommand(mntHelpFeedback, "mntHelpFeedback", "Feedback", 197) ' Feedback
        SetMenuCommand(mntHelpContactUs, "mntHelpContactUs", "Contact Us", 12) ' ContactUs
        SetMenuCommand(mntHelpHelpManual, "mntHelpHelpManual", "Help Manual", -1)
        SetMenuCommand(mntHelpSpredHelp, "mntHelpSpredHelp", "Spread Help", 10) ' SpreadHelp
        ' From here on the items reuse the bindings of the top buttons (178, 37, 3, 38), so both
        ' sets raise the same LockTerminal, ReConnect, DisConnect and LogOut events. Any of them
        ' that is a RibbonButton gets its caption through Label.
        SetMenuCommand(rbtnlock, "rbtnlock", "Lock", 178) ' LockTerminal
        SetMenuCommand(rbtnreconnect, "rbtnreconnect", "Reconnect", 37) ' ReConnect
        SetMenuCommand(rbtdisconnect, "rbtdisconnect", "Disconnect", 3) ' DisConnect
        SetMenuCommand(rbtnLogOut, "rbtnLogOut", "Log Out", 38) ' LogOut
        ' Minimize (31) and Exit (39) are passed by no other call in this method, so these two
        ' items are the only ones here that reach those handlers.
        SetMenuCommand(rbtnminimize, "rbtnminimize", "Minimize", 31) ' Minimize
        SetMenuCommand(rbtnExit, "rbtnExit", "Exit", 39) ' Exit
    End Sub

    ''' <summary>
    ''' pobjItem is typed Object, so every member access below is late bound and resolved at run
    ''' time. That compiles only with Option Strict Off, and an item lacking Name, Label or Header,
    ''' or Command fails with a MissingMemberException when the line runs, not at compile time.
    ''' pintBinding is an index into Me.CommandBindings, or a negative number for no command.
    ''' </summary>
    Private Sub SetMenuCommand(ByVal pobjItem As Object, ByVal pstrName As String, ByVal pstrHeader As String, ByVal pintBinding As Integer)
        ' Name is set for every item, whatever its type, before the caption. Setting Name in code
        ' only sets the property; it does not register the item in a name scope, so FindName will
        ' not return it by this string.
        pobjItem.Name = pstrName
        ' The type test picks the caption property. A RibbonButton shows its text through Label.
        ' Any other item is written through Header, as a MenuItem is, and must therefore have a
        ' Header member.
        If TypeOf pobjItem Is RibbonButton Then
            pobjItem.Label = pstrHeader
        Else
            pobjItem.Header = pstrHeader
        End If
        ' The test is >= 0 because 0 is a real binding (Auction MBP). Only negatives skip the
        ' assignment, and every call above uses -1 for that. An index at or above
        ' CommandBindings.Count makes the collection's indexer throw. AssignMenuCommands must
        ' therefore run after every binding it names, up to 197, has been added.
        If pintBinding >= 0 Then
            ' The item receives only the binding's Command object, not the binding. If that
            ' command is a RoutedCommand, WPF finds the handler when it runs by routing up from
            ' the item to a CommandBinding for that command, here one in this control's
            ' CommandBindings. Items given the same index hold the same command object.
            pobjItem.Command = Me.CommandBindings(pintBinding).Command
        End If
    End Sub

    ''' <summary>
    ''' Every handler ignores sender and e and calls one parameterless _onClicked method. Its suffix
    ''' matches the index passed to SetMenuCommand, and this unsuffixed one is index 0, reached from
    ''' mntViewAuctionMbp.
    ''' </summary>
    Private Sub CommandBinding_Executed(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AuctionMbp_onClicked()
    End Sub
    ''' <summary>
    ''' Index 1, reached from mntViewIndicesBoard under View.
    ''' </summary>
    Private Sub CommandBinding_Executed_1(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        IndicesBoard_onClicked()
    End Sub
    ''' <summary>
    ''' Index 2, reached from mntAdminWelcomeLetter at the end of the Admin menu.
    ''' </summary>
    Private Sub CommandBinding_Executed_2(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        WelcomeLetter_onClicked()
    End Sub
    ''' <summary>
    ''' Index 3. Both btndisconnect and rbtdisconnect carry this command, so either one raises
    ''' DisConnect.
    ''' </summary>
    Private Sub CommandBinding_Executed_3(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DisConnect_onClicked()
    End Sub
    ''' <summary>
    ''' Index 4, reached from mntToolsExport, whose caption is just "Export".
    ''' </summary>
    Private Sub CommandBinding_Executed_4(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ExportToExcel_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_5(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ExchangeTime_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_6(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SingleSign_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_7(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DP_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 8 and 9 are reached from mntAdminExchangeReports and mntAdminExchangeLimit.
    ''' </summary>
    Private Sub CommandBinding_Executed_8(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ExchangeReport_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_9(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ExchangeLimit_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_10(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SpreadHelp_onClicked()
    End Sub
    ''' <summary>
    ''' Index 11, reached from mntToolsDownloadClientMaster under Tools &gt; Download.
    ''' </summary>
    Private Sub CommandBinding_Executed_11(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadClientMasters_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_12(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ContactUs_onClicked()
    End Sub
    ''' <summary>
    ''' Index 13, reached from mntAdminMTMUser.
    ''' </summary>
    Private Sub CommandBinding_Executed_13(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MTMUser_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_14(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OrderTradeSummary_onClicked()
    End Sub
    ''' <summary>
    ''' Index 15, the command of the top-level mntFile item itself.
    ''' </summary>
    Private Sub CommandBinding_Executed_15(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        File_onClicked()
    End Sub
    ''' <summary>
    ''' Index 16, reached from mntATSAutoQuoteentry. Its sibling Manual Quote Entry uses 114.
    ''' </summary>
    Private Sub CommandBinding_Executed_16(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AutoQuoteEntry_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_17(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyMarketWatch_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 18 to 21 are the four children of the Order group, in menu order.
    ''' </summary>
    Private Sub CommandBinding_Executed_18(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Buy_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_19(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Sell_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_20(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Batch_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_21(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Exercise_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_22(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ExerciseDeliveryNCDEX_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_23(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        LatestReports_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 24 and 25 are the Scrip and Contract children of Add Scrip/Contract.
    ''' </summary>
    Private Sub CommandBinding_Executed_24(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddScript_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_25(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddContract_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_26(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddNSECurrencyContract_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_27(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddNCDEXContract_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_28(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddNMCEContract_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_29(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddGBOTContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_30(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DeleteScrip_onClicked()
    End Sub
    ''' <summary>
    ''' Index 31, reached from rbtnminimize.
    ''' </summary>
    Private Sub CommandBinding_Executed_31(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Minimize_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_32(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NewAlert_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_33(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Close_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_34(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OpenAdminMessages_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_35(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OpenAlertMessages_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_36(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OpenBroadcastMessages_onClicked()
    End Sub
    ''' <summary>
    ''' Index 37. Both btnreconnectQ and rbtnreconnect carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_37(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ReConnect_onClicked()
    End Sub
    ''' <summary>
    ''' Index 38. Both btnloutQ and rbtnLogOut carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_38(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        LogOut_onClicked()
    End Sub
    ''' <summary>
    ''' Index 39, reached from rbtnExit.
    ''' </summary>
    Private Sub CommandBinding_Executed_39(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Exit_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_40(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Place_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_41(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BuyOrderCM_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_42(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SellOrderCM_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_43(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BuyOrderFNO_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_44(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SellOrderFNO_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_45(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BuyOrderNMCE_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_46(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SellOrderNMCE_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_47(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BuyOrderMCX_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_48(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SellOrderMCX_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_49(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SpreadOrder_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_50(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TwoLeggedOrder_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_51(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ThreeLeggedOrder_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_52(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ButterflyOrder_onClicked()
    End Sub
    ''' <summary>
    ''' Index 53, the command of the top-level mntView item.
    ''' </summary>
    Private Sub CommandBinding_Executed_53(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        View_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 54 to 59 serve View items in an order different from the menu's: Margins 54, Order
    ''' Book 55, Trade Book 56, Net Position 57, Trade Net Position 58, Institutional Trades 59.
    ''' </summary>
    Private Sub CommandBinding_Executed_54(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyMargins_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_55(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyOrderBook_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_56(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyTradeBook_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_57(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyNetPosition_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_58(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyTradeNetPosition_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_59(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyInstitutionalTrades_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_60(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyDP_onClicked()
    End Sub
    ''' <summary>
    ''' Index 61, reached from mntToolsDPTransfer under Tools.
    ''' </summary>
    Private Sub CommandBinding_Executed_61(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DPTransfer_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 62 and 63 are the two auction children of Auction Details.
    ''' </summary>
    Private Sub CommandBinding_Executed_62(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BSEAuctions_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_63(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NSEAuctions_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_64(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ListExercise_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_65(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BroadcastMessages_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_66(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AdminMessages_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_67(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SecurityDetails_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_68(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ActivityLog_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_69(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BhavCopy_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_70(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DetailsSecurityContract_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 71 to 77 match the seven consecutive View items from Top 20 to Indices By Quarter.
    ''' </summary>
    Private Sub CommandBinding_Executed_71(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Top20_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_72(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MostActiveByVolume_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_73(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MostActiveByValue_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_74(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TopGainers_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_75(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TopLosers_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_76(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MarketMovement_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_77(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        IndicesByQuarter_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_78(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MarketDepth_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_79(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadTouchLineScripts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_80(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AllOrdersandTradeMessages_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 81 and 82 are the two children of Warehouse Details.
    ''' </summary>
    Private Sub CommandBinding_Executed_81(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NCDEXWarehouseDetails_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_82(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NMCEWarehouseDetails_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_83(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OptionsCalculator_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_84(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ClientReport_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_85(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ListFormula_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 86 to 88 are the portfolio items under ATS.
    ''' </summary>
    Private Sub CommandBinding_Executed_86(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ArbitragePortfolio_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_87(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Portfolio_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_88(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        PortfolioMapping_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_89(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UploadBulkOrder_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_90(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SpotPrice_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_91(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SpanMargin_onClicked()
    End Sub
    ''' <summary>
    ''' Index 92 is the top-level mntAdmin item, and 93 its Users child.
    ''' </summary>
    Private Sub CommandBinding_Executed_92(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Admin_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_93(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Users_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_94(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Securities_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_95(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Contracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_96(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BSEContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_97(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BSECurrencyContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_98(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NseCurrencyContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_99(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NCDEXContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_100(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NMCEContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_101(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MCXContracts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_102(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        GBOTContracts_onClicked()
    End Sub
    ''' <summary>
    ''' Index 103, reached from mntAdminMessages. It is not the View menu's Admin Messages, which
    ''' uses 66.
    ''' </summary>
    Private Sub CommandBinding_Executed_103(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Messages_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_104(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Trades_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_105(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Orders_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_106(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Logins_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_107(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Branch_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 108 to 111 serve the Admin user items. Note that 110 calls Margins_onClicked, a
    ''' different event from 54's MyMargins_onClicked.
    ''' </summary>
    Private Sub CommandBinding_Executed_108(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        IPAddress_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_109(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Limits_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_110(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Margins_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_111(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserDeposit_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_112(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NewMarketWatch_onClicked()
    End Sub
    ''' <summary>
    ''' Index 113, reached from mntFileMultipleMarketWatch. The single Market Watch uses 17.
    ''' </summary>
    Private Sub CommandBinding_Executed_113(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MultipleMarketWatch_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_114(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ManualQuoteEntry_onClicked()
    End Sub
    ''' <summary>
    ''' Index 115, reached from mntFileMyHomepage.
    ''' </summary>
    Private Sub CommandBinding_Executed_115(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyHome_onClicked()
    End Sub
    ''' <summary>
    ''' Index 116, reached from mntToolsRollBackVersion under Version.
    ''' </summary>
    Private Sub CommandBinding_Executed_116(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        RollBack_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_117(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserLevel_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_118(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserGroupLevel_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_119(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SecurityLevel_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_120(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TradingRights_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_121(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MarketWatchTest_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_122(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ListLoginInfo_onClicked()
    End Sub
    ''' <summary>
    ''' Index 123. Both mntEmployeeSendMessages and mntAdminSendMessages carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_123(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SendMessages_onClicked()
    End Sub
    ''' <summary>
    ''' Index 124. Both mntEmployeeMarginSummary and mntAdminMarginSummary carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_124(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MarginSummary_onClicked()
    End Sub
    ''' <summary>
    ''' Index 125. Both turn-over summary items, under Employee and Admin, carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_125(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TurnOverSummary_onClicked()
    End Sub
    ''' <summary>
    ''' Index 126. Both mntEmployeeLimitSummary and mntAdminLimitsSummary carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_126(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        LimitsSummary_onClicked()
    End Sub
    ''' <summary>
    ''' Index 127, reached from mntAdminNNFLocationID.
    ''' </summary>
    Private Sub CommandBinding_Executed_127(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserExchangeIdentifier_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_128(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        EmployeeUsers_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_129(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        RolesAndActions_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_130(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        RolesAndUsers_onClicked()
    End Sub
    ''' <summary>
    ''' Index 131, reached from mntAdminBankTransactions under Download Reports.
    ''' </summary>
    Private Sub CommandBinding_Executed_131(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadBankTransaction_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_132(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Profiles_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_133(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MarkToMarket_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_134(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadDepositTransactions_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_135(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadUserPayoutTransaction_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_136(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddDMATAccountNumber_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_137(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddUserBankDetails_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_138(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        CancelUnsentOrders_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_139(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SecurityGroupDetails_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_140(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserAlertDetails_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_141(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Status_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_142(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AdminReport_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_143(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserConfigurations_onClicked()
    End Sub
    ''' <summary>
    ''' Index 144. Both mntEmployeeViewClientMaster and mntAdminViewClientMasters carry this
    ''' command.
    ''' </summary>
    Private Sub CommandBinding_Executed_144(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ViewClientMasters_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_145(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ErrorRectification_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_146(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MaintainBankAccount_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_147(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MaintainDPAccount_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_148(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadDPRelease_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_149(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadPaymentRelease_onClicked()
    End Sub
    ''' <summary>
    ''' Index 150, the command of the top-level mntEmployee item.
    ''' </summary>
    Private Sub CommandBinding_Executed_150(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Employee_onClicked()
    End Sub
    ''' <summary>
    ''' Index 151, the command of the top-level mntTools item.
    ''' </summary>
    Private Sub CommandBinding_Executed_151(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Tools_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_152(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TransferFunds_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_153(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        FontColorSetting_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 154 and 155 are the two chart items under View.
    ''' </summary>
    Private Sub CommandBinding_Executed_154(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Charts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_155(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BSECharts_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_156(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Chat_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_157(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SetParameters_onClicked()
    End Sub
    ''' <summary>
    ''' Index 158, reached from mntToolsListMapping. Add Mapping uses 184 instead.
    ''' </summary>
    Private Sub CommandBinding_Executed_158(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OpenKeyMap_onClicked()
    End Sub
    ''' <summary>
    ''' Index 159, reached from mntToolsChangeTransactionPassword.
    ''' </summary>
    Private Sub CommandBinding_Executed_159(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ChangeTransactionPassword_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_160(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ContractMarginFile_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_161(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Settings_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_162(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DefaultExchange_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_163(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NSE_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_164(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        BSE_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_165(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NCDEX_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_166(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        NMCE_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_167(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MCX_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_168(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        GBOT_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_169(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        WindowsMDIChild_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_170(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyHistory_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_171(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyPortFolio_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_172(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        MyPayOut_onClicked()
    End Sub
    ''' <summary>
    ''' Indexes 173 and 174 are reached from mntToolsPNBFunds and mntToolsPNBStocks.
    ''' </summary>
    Private Sub CommandBinding_Executed_173(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ELRANIXFunds_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_174(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ELRANIXStocks_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_175(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadOrders_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_176(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadTrades_onClicked()
    End Sub
    ''' <summary>
    ''' Index 177, reached from mntToolsLoginPassword, a child of the Change Password group.
    ''' </summary>
    Private Sub CommandBinding_Executed_177(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ChangePassword_onClicked()
    End Sub
    ''' <summary>
    ''' Index 178. Both btlockQ and rbtnlock carry this command.
    ''' </summary>
    Private Sub CommandBinding_Executed_178(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        LockTerminal_onClicked()
    End Sub
    ''' <summary>
    ''' Index 179, reached from mntToolsUserSettings.
    ''' </summary>
    Private Sub CommandBinding_Executed_179(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UserSettings_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_180(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        LDBSummary_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_181(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        OtherServices_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_182(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadMasters_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_183(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        DownloadUpdates_onClicked()
    End Sub
    ''' <summary>
    ''' Index 184, reached from mntToolsAddMapping.
    ''' </summary>
    Private Sub CommandBinding_Executed_184(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        KeyMapping_onClicked()
    End Sub
    ''' <summary>
    ''' Index 185 is the top-level Usefull Links item, and 186 to 188 its children.
    ''' </summary>
    Private Sub CommandBinding_Executed_185(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        UsefullLinks_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_186(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        CorporateInformation_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_187(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddNewLink_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_188(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        RemoveSelectedLink_onClicked()
    End Sub
    ''' <summary>
    ''' Index 189 is the top-level Window item, and 190 to 192 its three children.
    ''' </summary>
    Private Sub CommandBinding_Executed_189(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Window_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_190(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TileHorizontal_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_191(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        TileVertical_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_192(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Cascade_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_193(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SaveLayout_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_194(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        LoadLayout_onClicked()
    End Sub
    ''' <summary>
    ''' Index 195 is the top-level Help item, and 196 and 197 its About and Feedback children.
    ''' </summary>
    Private Sub CommandBinding_Executed_195(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Help_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_196(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        About_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_197(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Feedback_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_198(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddBSECurrencyContract_onClicked()
    End Sub
    Private Sub CommandBinding_Executed_199(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddLimits_onClicked()
    End Sub
    ''' <summary>
    ''' This is the highest-numbered handler. The highest index any call in AssignMenuCommands
    ''' passes is 197.
    ''' </summary>
    Private Sub CommandBinding_Executed_200(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        AddMCXContract_onClicked()
    End Sub

End Class
