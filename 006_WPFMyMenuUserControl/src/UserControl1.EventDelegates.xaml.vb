' Declares the delegate types that fix the signatures of this WPF user control's menu-click
' callbacks. Three carry data: two take a pair of strings and one takes a single string. Every
' other delegate takes no arguments and returns nothing, so a matching handler is a plain
' parameterless Sub. Nothing here creates, stores or invokes a delegate; these declarations only
' define nested types that code names as UserControl1.SomethingEventHandler.
#Region " Imports "

Imports System.Windows
Imports System.Windows.Forms

#End Region

''' --------------------------------------------------------------------------------------------------
''' <summary>
'''     Interaction logic for UserControl1.xaml
''' </summary>
''' --------------------------------------------------------------------------------------------------
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl


#Region " Delegates "

        ''' <summary>
        ''' Passes a link name and the URL to open, so a subscriber gets both values directly from
        ''' the call. Both parameters are String, so swapping the arguments still compiles and only
        ''' shows up at run time as a wrong link or URL.
        ''' </summary>
        Public Delegate Sub HandleUsefullMenuClicksEventHandler(ByVal lstrLinkName As String, ByVal lstrUrlToOpen As String)
        ''' <summary>
        ''' Same two-String shape as the link delegate: the window name comes first and the header
        ''' second, and the compiler will not catch a positional swap.
        ''' </summary>
        Public Delegate Sub HandleWindowActivateEventHandler(ByVal lstrWindowName As String, ByVal lstrHeader As String)

        ' TOOLS MENU
        Public Delegate Sub RemoveSelectedLink_ClickedEventHandler(ByVal lstrStringBuilder As String)

        'FILE MENU CLICKED
        Public Delegate Sub BhavCopy_ClickedEventHandler()
        ''' <summary>
        ''' Parameterless like its File-menu neighbours, so a handler can tell which item fired only
        ''' from the delegate it was bound through, not from its arguments.
        ''' </summary>
        Public Delegate Sub ContractMarginFile_ClickedEventHandler()
        ''' <summary>
        ''' No data travels with this callback, so whatever the export needs must be reachable from
        ''' the handler's own state.
        ''' </summary>
        Public Delegate Sub ExportToExcel_ClickedEventHandler()

        'EXIT MENU CLICKED
        Public Delegate Sub Close_ClickedEventHandler()

        'MY MENU CLICKED
        Public Delegate Sub Branch_ClickedEventHandler()
        ''' <summary>
        ''' Code that refers to this type must use the spelling CheckedforClickedEventHandler
        ''' exactly; it does not follow the Name_ClickedEventHandler pattern of the delegates around
        ''' it.
        ''' </summary>
        Public Delegate Sub CheckedforClickedEventHandler()


        ''' <summary>
        ''' Delegate types with identical signatures are still distinct types in VB, so an instance
        ''' of this one cannot be assigned to another Sub() delegate type. One method can still
        ''' serve both by creating a separate instance of each type with AddressOf.
        ''' </summary>
        Public Delegate Sub BroadcastMessages_ClickedEventHandler()



        ''' <summary>
        ''' The password-change callbacks take no parameters, so no credential value ever passes
        ''' through these signatures.
        ''' </summary>
        Public Delegate Sub ChangePassword_ClickedEventHandler()
        Public Delegate Sub ChangeTransactionPassword_ClickedEventHandler()
        Public Delegate Sub Chat_ClickedEventHandler()
        Public Delegate Sub ClientReport_ClickedEventHandler()
        ''' <summary>
        ''' Lock-terminal and log-out get separate types, so a handler for one cannot be bound where
        ''' the other's type is expected without creating a new delegate instance.
        ''' </summary>
        Public Delegate Sub LockTerminal_ClickedEventHandler()
        Public Delegate Sub LogOut_ClickedEventHandler()
        ''' <summary>
        ''' The My-menu group starts here. Each entry is its own parameterless type, so adding a new
        ''' item means declaring a new type rather than reusing an existing one with an argument.
        ''' </summary>
        Public Delegate Sub MyMargins_ClickedEventHandler()
        Public Delegate Sub MyMarketWatch_ClickedEventHandler()
        Public Delegate Sub MyNetPosition_ClickedEventHandler()
        Public Delegate Sub MyOrderBook_ClickedEventHandler()
        Public Delegate Sub MyPortFolio_ClickedEventHandler()
        Public Delegate Sub MyTradeBook_ClickedEventHandler()
        Public Delegate Sub MyTradeNetPosition_ClickedEventHandler()
        ''' <summary>
        ''' History, institutional trades, DP and pay-out follow the same parameterless Sub() shape
        ''' as the rest of the group.
        ''' </summary>
        Public Delegate Sub MyHistory_ClickedEventHandler()
        Public Delegate Sub MyInstitutionalTrades_ClickedEventHandler()
        Public Delegate Sub MyDP_ClickedEventHandler()
        Public Delegate Sub MyPayOut_ClickedEventHandler()
        ''' <summary>
        ''' The report-related callbacks run to ExchangeReport and are still part of the My-menu
        ''' group. None of them carries a date range or filter, so any selection has to happen
        ''' inside the handler.
        ''' </summary>
        Public Delegate Sub LDBSummary_ClickedEventHandler()
        Public Delegate Sub LatestReports_ClickedEventHandler()
        Public Delegate Sub OrderTradeSummary_ClickedEventHandler()
        Public Delegate Sub TurnOverSummary_ClickedEventHandler()
        Public Delegate Sub ExchangeReport_ClickedEventHandler()
        'QUOTES MENU CLICKED
        Public Delegate Sub MostActiveByValue_ClickedEventHandler()
        ''' <summary>
        ''' Quote-menu callbacks, by value, volume and ranking, are all parameterless, so the
        ''' ranking criterion is chosen by the handler that is bound, not passed in.
        ''' </summary>
        Public Delegate Sub MostActiveByVolume_ClickedEventHandler()
        Public Delegate Sub Top20_ClickedEventHandler()
        Public Delegate Sub TopGainers_ClickedEventHandler()
        Public Delegate Sub TopLosers_ClickedEventHandler()
        ''' <summary>
        ''' Manual quote entry uses the same empty signature, so any quote values are gathered after
        ''' the callback fires, not handed over by it.
        ''' </summary>
        Public Delegate Sub ManualQuoteEntry_ClickedEventHandler()

        'MORE MENU CLICKED
        Public Delegate Sub NewAlert_ClickedEventHandler()
        ''' <summary>
        ''' More-menu callbacks. Like the others, the security/contract details and calculator items
        ''' pass no selection with the click.
        ''' </summary>
        Public Delegate Sub DetailsSecurityContract_ClickedEventHandler()
        Public Delegate Sub OptionsCalculator_ClickedEventHandler()
        Public Delegate Sub SpotPrice_ClickedEventHandler()

        ''' <summary>
        ''' Window and key-map callbacks are also argument-free; the window name and header pair is
        ''' carried only by the two-String delegate above.
        ''' </summary>
        Public Delegate Sub Window_ClickedEventHandler()
        Public Delegate Sub OpenKeyMap_ClickedEventHandler()

        ''' <summary>
        ''' From here the declarations continue without group comments. The order in which delegate
        ''' types are declared has no effect on behaviour, so new entries can go anywhere in the
        ''' region.
        ''' </summary>
        Public Delegate Sub ButterflyOrder_ClickedEventHandler()
        ''' <summary>
        ''' Buy orders have one type per market segment: CM, FNO, MCX and NMCE. A handler must be
        ''' bound to each segment's delegate separately.
        ''' </summary>
        Public Delegate Sub BuyOrderCM_ClickedEventHandler()
        Public Delegate Sub BuyOrderFNO_ClickedEventHandler()
        Public Delegate Sub BuyOrderMCX_ClickedEventHandler()
        Public Delegate Sub BuyOrderNMCE_ClickedEventHandler()
        ''' <summary>
        ''' Buy is a separate type from the segment-specific buy-order delegates above, even though
        ''' the signature is identical.
        ''' </summary>
        Public Delegate Sub Buy_ClickedEventHandler()
        Public Delegate Sub CancelUnsentOrders_ClickedEventHandler()
        Public Delegate Sub Cascade_ClickedEventHandler()
        Public Delegate Sub Charts_ClickedEventHandler()
        Public Delegate Sub ContactUs_ClickedEventHandler()
        Public Delegate Sub Contracts_ClickedEventHandler()
        Public Delegate Sub CorporateInformation_ClickedEventHandler()
        Public Delegate Sub DPTransfer_ClickedEventHandler()
        Public Delegate Sub DP_ClickedEventHandler()
        Public Delegate Sub DefaultExchange_ClickedEventHandler()
        Public Delegate Sub DeleteScrip_ClickedEventHandler()
        ''' <summary>
        ''' Disconnect and reconnect are separate types, so each needs its own binding.
        ''' </summary>
        Public Delegate Sub DisConnect_ClickedEventHandler()
        ''' <summary>
        ''' The download callbacks through DownloadUserPayoutTransaction each pass nothing, so any
        ''' parameters for a download must come from the handler's context.
        ''' </summary>
        Public Delegate Sub DownloadBankTransaction_ClickedEventHandler()
        Public Delegate Sub DownloadClientMasters_ClickedEventHandler()
        Public Delegate Sub DownloadDPRelease_ClickedEventHandler()
        Public Delegate Sub DownloadDepositTransactions_ClickedEventHandler()
        Public Delegate Sub DownloadMasters_ClickedEventHandler()
        Public Delegate Sub DownloadOrders_ClickedEventHandler()
        Public Delegate Sub DownloadPaymentRelease_ClickedEventHandler()
        Public Delegate Sub DownloadTouchLineScripts_ClickedEventHandler()
        Public Delegate Sub DownloadTrades_ClickedEventHandler()
        Public Delegate Sub DownloadUpdates_ClickedEventHandler()
        Public Delegate Sub DownloadUserPayoutTransaction_ClickedEventHandler()
        Public Delegate Sub EmployeeUsers_ClickedEventHandler()
        Public Delegate Sub Employee_ClickedEventHandler()
        Public Delegate Sub ErrorRectification_ClickedEventHandler()
        Public Delegate Sub ExchangeLimit_ClickedEventHandler()
        Public Delegate Sub ExchangeTime_ClickedEventHandler()
        Public Delegate Sub ExerciseDeliveryNCDEX_ClickedEventHandler()
        Public Delegate Sub Exercise_ClickedEventHandler()
        ''' <summary>
        ''' Exit is distinct from Close_ClickedEventHandler declared earlier, although both are
        ''' parameterless.
        ''' </summary>
        Public Delegate Sub Exit_ClickedEventHandler()
        Public Delegate Sub Feedback_ClickedEventHandler()
        Public Delegate Sub File_ClickedEventHandler()
        Public Delegate Sub FontColorSetting_ClickedEventHandler()
        Public Delegate Sub GBOTContracts_ClickedEventHandler()
        Public Delegate Sub GBOT_ClickedEventHandler()
        Public Delegate Sub Help_ClickedEventHandler()
        Public Delegate Sub IPAddress_ClickedEventHandler()
        Public Delegate Sub IndicesBoard_ClickedEventHandler()
        Public Delegate Sub IndicesByQuarter_ClickedEventHandler()
        Public Delegate Sub KeyMapping_ClickedEventHandler()
        Public Delegate Sub LimitsSummary_ClickedEventHandler()
        Public Delegate Sub Limits_ClickedEventHandler()
        Public Delegate Sub ListExercise_ClickedEventHandler()
        Public Delegate Sub ListFormula_ClickedEventHandler()
        Public Delegate Sub ListLoginInfo_ClickedEventHandler()
        Public Delegate Sub LoadLayout_ClickedEventHandler()
        Public Delegate Sub Logins_ClickedEventHandler()
        Public Delegate Sub MCXContracts_ClickedEventHandler()
        Public Delegate Sub MCX_ClickedEventHandler()
        Public Delegate Sub MTMUser_ClickedEventHandler()
        Public Delegate Sub MaintainBankAccount_ClickedEventHandler()
        Public Delegate Sub MaintainDPAccount_ClickedEventHandler()
        Public Delegate Sub MarginSummary_ClickedEventHandler()
        Public Delegate Sub Margins_ClickedEventHandler()
        Public Delegate Sub MarkToMarket_ClickedEventHandler()
        Public Delegate Sub MarketDepth_ClickedEventHandler()
        Public Delegate Sub MarketMovement_ClickedEventHandler()
        Public Delegate Sub MarketWatchTest_ClickedEventHandler()
        Public Delegate Sub Messages_ClickedEventHandler()
        ''' <summary>
        ''' Minimize, like the tile and cascade delegates, carries no window reference; the handler
        ''' decides which window it affects.
        ''' </summary>
        Public Delegate Sub Minimize_ClickedEventHandler()
        Public Delegate Sub MultipleMarketWatch_ClickedEventHandler()
        Public Delegate Sub Myhome_ClickedEventHandler()
        Public Delegate Sub NCDEXContracts_ClickedEventHandler()
        Public Delegate Sub NCDEXWarehouseDetails_ClickedEventHandler()
        Public Delegate Sub NCDEX_ClickedEventHandler()
        Public Delegate Sub NMCEContracts_ClickedEventHandler()
        Public Delegate Sub NMCEWarehouseDetails_ClickedEventHandler()
        Public Delegate Sub NMCE_ClickedEventHandler()
        Public Delegate Sub NSEAuctions_ClickedEventHandler()
        Public Delegate Sub NSE_ClickedEventHandler()
        Public Delegate Sub NewMarketWatch_ClickedEventHandler()
        Public Delegate Sub NseCurrencyContracts_ClickedEventHandler()
        Public Delegate Sub OpenAdminMessages_ClickedEventHandler()
        Public Delegate Sub OpenAlertMessages_ClickedEventHandler()
        Public Delegate Sub OpenBroadcastMessages_ClickedEventHandler()
        Public Delegate Sub Orders_ClickedEventHandler()
        Public Delegate Sub OtherServices_ClickedEventHandler()
        Public Delegate Sub ELRANIXFunds_ClickedEventHandler()
        Public Delegate Sub ELRANIXStocks_ClickedEventHandler()
        ''' <summary>
        ''' Place carries no order details; any order data has to be gathered by the handler itself.
        ''' </summary>
        Public Delegate Sub Place_ClickedEventHandler()
        Public Delegate Sub PortfolioMapping_ClickedEventHandler()
        Public Delegate Sub Portfolio_ClickedEventHandler()
        Public Delegate Sub Profiles_ClickedEventHandler()
        Public Delegate Sub ReConnect_ClickedEventHandler()
        Public Delegate Sub RolesAndActions_ClickedEventHandler()
        Public Delegate Sub RolesAndUsers_ClickedEventHandler()
        Public Delegate Sub RollBack_ClickedEventHandler()
        Public Delegate Sub SaveLayout_ClickedEventHandler()
        Public Delegate Sub Securities_ClickedEventHandler()
        Public Delegate Sub SecurityDetails_ClickedEventHandler()
        Public Delegate Sub SecurityGroupDetails_ClickedEventHandler()
        Public Delegate Sub SecurityLevel_ClickedEventHandler()
        ''' <summary>
        ''' Sell orders mirror the buy-order set with one type per segment, CM, FNO, MCX and NMCE,
        ''' plus the generic Sell below.
        ''' </summary>
        Public Delegate Sub SellOrderCM_ClickedEventHandler()
        Public Delegate Sub SellOrderFNO_ClickedEventHandler()
        Public Delegate Sub SellOrderMCX_ClickedEventHandler()
        Public Delegate Sub SellOrderNMCE_ClickedEventHandler()
        Public Delegate Sub Sell_ClickedEventHandler()
        Public Delegate Sub SendMessages_ClickedEventHandler()
        Public Delegate Sub SetParameters_ClickedEventHandler()
        Public Delegate Sub Settings_ClickedEventHandler()
        Public Delegate Sub SingleSingOn_ClickedEventHandler()
        Public Delegate Sub SpanMargin_ClickedEventHandler()
        Public Delegate Sub SpreadHelp_ClickedEventHandler()
        ''' <summary>
        ''' Spread, two-legged, three-legged and butterfly order callbacks all share the empty
        ''' signature, so leg data is never part of the call.
        ''' </summary>
        Public Delegate Sub SpreadOrder_ClickedEventHandler()
        Public Delegate Sub Status_ClickedEventHandler()
        Public Delegate Sub ThreeLeggedOrder_ClickedEventHandler()
        ''' <summary>
        ''' TileHorizontal and TileVertical sit beside Cascade as separate types with the same Sub()
        ''' shape.
        ''' </summary>
        Public Delegate Sub TileHorizontal_ClickedEventHandler()
        Public Delegate Sub TileVertical_ClickedEventHandler()
        Public Delegate Sub Tools_ClickedEventHandler()
        Public Delegate Sub Trades_ClickedEventHandler()
        Public Delegate Sub TradingRights_ClickedEventHandler()
        Public Delegate Sub TransferFunds_ClickedEventHandler()
        Public Delegate Sub TwoLeggedOrder_ClickedEventHandler()
        ''' <summary>
        ''' Bulk order upload passes no file path; choosing the file is left to the handler.
        ''' </summary>
        Public Delegate Sub UploadBulkOrder_ClickedEventHandler()
        Public Delegate Sub UsefullLinks_ClickedEventHandler()
        Public Delegate Sub UserAlertDetails_ClickedEventHandler()
        Public Delegate Sub UserConfigurations_ClickedEventHandler()
        Public Delegate Sub UserDeposit_ClickedEventHandler()
        Public Delegate Sub UserExchangeIdentifier_ClickedEventHandler()
        Public Delegate Sub UserGroupLevel_ClickedEventHandler()
        Public Delegate Sub UserLevel_ClickedEventHandler()
        Public Delegate Sub UserSettings_ClickedEventHandler()
        ''' <summary>
        ''' The user and configuration callbacks from UserAlertDetails to Users take no arguments,
        ''' so the user being viewed is not passed with the click.
        ''' </summary>
        Public Delegate Sub Users_ClickedEventHandler()
        Public Delegate Sub ViewClientMasters_ClickedEventHandler()
        Public Delegate Sub View_ClickedEventHandler()
        Public Delegate Sub WelcomeLetter_ClickedEventHandler()
        ''' <summary>
        ''' The last declaration uses the same parameterless Sub() shape as every other delegate in
        ''' the region apart from the three string-carrying ones.
        ''' </summary>
        Public Delegate Sub WindowsMDIChild_ClickedEventHandler()

#End Region

End Class
