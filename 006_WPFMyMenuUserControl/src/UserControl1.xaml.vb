' Defines a WPF user control that reports its menu actions to its host only through events: each
' action has its own public event, and the hosting window decides what happens by attaching
' handlers. Control flows one way, from the control raising an event to whatever handlers the host
' has attached. Both System.Windows.Forms and the WPF namespaces are imported, so the base class
' is written with its full WPF name; a bare UserControl would be ambiguous between the two. The
' two WithEvents fields hold RibbonApplicationMenuItem instances, which lets methods of this class
' bind to their events with Handles clauses.
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Forms
Imports Utilities

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<System.CodeDom.Compiler.GeneratedCode("PresentationBuildTasks", "4.0.0.0")>
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

#Region "Event Declarations"

    ''' <summary>
    ''' Each event is typed by its own delegate, so a handler must match that delegate's signature,
    ''' although VB's relaxed delegate conversion also accepts a handler with no parameters. Any
    ''' holder of the instance can subscribe with AddHandler or a Handles clause, but only code
    ''' inside UserControl1 can raise these events.
    ''' </summary>
    Public Event ExchangeReport_Clicked As ExchangeReport_ClickedEventHandler
    Public Event ExchangeLimit_Clicked As ExchangeLimit_ClickedEventHandler
    Public Event ContactUs_Clicked As ContactUs_ClickedEventHandler
    Public Event DP_Clicked As DP_ClickedEventHandler
    Public Event SpreadHelp_Clicked As SpreadHelp_ClickedEventHandler
    Public Event DownloadClientMasters_Clicked As DownloadClientMasters_ClickedEventHandler
    Public Event MTMUser_Clicked As MTMUser_ClickedEventHandler
    Public Event File_Clicked As File_ClickedEventHandler
    Public Event Batch_Clicked As Batch_ClickedEventHandler
    Public Event MyMarketWatch_Clicked As MyMarketWatch_ClickedEventHandler
    Public Event NewMarketWatch_Clicked As NewMarketWatch_ClickedEventHandler
    Public Event MultipleMarketWatch_Clicked As MultipleMarketWatch_ClickedEventHandler
    Public Event Myhome_Clicked As Myhome_ClickedEventHandler
    Public Event ManualQuoteEntry_Clicked As ManualQuoteEntry_ClickedEventHandler
    Public Event AutoQuoteEntry_Clicked As AutoQuoteEntry_ClickedEventHandler
    ''' <summary>
    ''' Buy_Clicked and Sell_Clicked are separate from the segment-specific order events further
    ''' down. A host that subscribes only here is not notified when BuyOrderCM_Clicked or any of its
    ''' siblings is raised.
    ''' </summary>
    Public Event Buy_Clicked As Buy_ClickedEventHandler
    Public Event Sell_Clicked As Sell_ClickedEventHandler
    Public Event Exercise_Clicked As Exercise_ClickedEventHandler
    Public Event ExerciseDeliveryNCDEX_Clicked As ExerciseDeliveryNCDEX_ClickedEventHandler
    Public Event LatestReports_Clicked As LatestReports_ClickedEventHandler
    Public Event AddScript_Clicked As AddScript_ClickedEventHandler
    Public Event AddContract_Clicked As AddContract_ClickedEventHandler
    Public Event AddBSECurrencyContract_Clicked As AddBSECurrencyContract_ClickedEventHandler
    Public Event AddNSECurrencyContract_Clicked As AddNSECurrencyContract_ClickedEventHandler
    Public Event AddNCDEXContract_Clicked As AddNCDEXContract_ClickedEventHandler
    Public Event AddNMCEContract_Clicked As AddNMCEContract_ClickedEventHandler
    Public Event AddMCXContract_Clicked As AddMCXContract_ClickedEventHandler
    Public Event AddGBOTContracts_Clicked As AddGBOTContracts_ClickedEventHandler
    Public Event DeleteScrip_Clicked As DeleteScrip_ClickedEventHandler
    ''' <summary>
    ''' If no handler is attached, RaiseEvent on any of these events does nothing and throws
    ''' nothing. The matching menu action then simply has no effect.
    ''' </summary>
    Public Event Minimize_Clicked As Minimize_ClickedEventHandler
    Public Event NewAlert_Clicked As NewAlert_ClickedEventHandler
    Public Event Close_Clicked As Close_ClickedEventHandler
    Public Event OpenAdminMessages_Clicked As OpenAdminMessages_ClickedEventHandler
    Public Event OpenAlertMessages_Clicked As OpenAlertMessages_ClickedEventHandler
    Public Event OpenBroadcastMessages_Clicked As OpenBroadcastMessages_ClickedEventHandler
    Public Event ReConnect_Clicked As ReConnect_ClickedEventHandler
    ''' <summary>
    ''' Attached handlers run one after another on the thread that calls RaiseEvent, in the order
    ''' they were attached. If a handler throws, the exception propagates back to the raising code
    ''' and the remaining handlers are skipped.
    ''' </summary>
    Public Event LogOut_Clicked As LogOut_ClickedEventHandler
    Public Event Exit_Clicked As Exit_ClickedEventHandler
    Public Event Place_Clicked As Place_ClickedEventHandler
    ''' <summary>
    ''' Buy and sell orders are split into one event pair per segment name (CM, FNO, NMCE, MCX), and
    ''' each pair is subscribed to on its own. For example, a host that handles all four segments
    ''' attaches eight handlers.
    ''' </summary>
    Public Event BuyOrderCM_Clicked As BuyOrderCM_ClickedEventHandler
    Public Event SellOrderCM_Clicked As SellOrderCM_ClickedEventHandler
    Public Event BuyOrderFNO_Clicked As BuyOrderFNO_ClickedEventHandler
    Public Event SellOrderFNO_Clicked As SellOrderFNO_ClickedEventHandler
    Public Event BuyOrderNMCE_Clicked As BuyOrderNMCE_ClickedEventHandler
    Public Event SellOrderNMCE_Clicked As SellOrderNMCE_ClickedEventHandler
    Public Event BuyOrderMCX_Clicked As BuyOrderMCX_ClickedEventHandler
    Public Event SellOrderMCX_Clicked As SellOrderMCX_ClickedEventHandler
    ''' <summary>
    ''' The two-legged, three-legged and butterfly events are siblings of SpreadOrder_Clicked, not
    ''' variants delivered through it. Each needs its own subscription.
    ''' </summary>
    Public Event SpreadOrder_Clicked As SpreadOrder_ClickedEventHandler
    Public Event TwoLeggedOrder_Clicked As TwoLeggedOrder_ClickedEventHandler
    Public Event ThreeLeggedOrder_Clicked As ThreeLeggedOrder_ClickedEventHandler
    Public Event ButterflyOrder_Clicked As ButterflyOrder_ClickedEventHandler
    Public Event View_Clicked As View_ClickedEventHandler
    Public Event MyMargins_Clicked As MyMargins_ClickedEventHandler
    Public Event MyOrderBook_Clicked As MyOrderBook_ClickedEventHandler
    Public Event MyTradeBook_Clicked As MyTradeBook_ClickedEventHandler
    Public Event MyNetPosition_Clicked As MyNetPosition_ClickedEventHandler
    Public Event MyTradeNetPosition_Clicked As MyTradeNetPosition_ClickedEventHandler
    Public Event MyInstitutionalTrades_Clicked As MyInstitutionalTrades_ClickedEventHandler
    ''' <summary>
    ''' MyDP_Clicked, DPTransfer_Clicked and the earlier DP_Clicked are independent events. A
    ''' handler attached to one never sees raises of the others.
    ''' </summary>
    Public Event MyDP_Clicked As MyDP_ClickedEventHandler
    Public Event DPTransfer_Clicked As DPTransfer_ClickedEventHandler
    Public Event BSEAuctions_Clicked As BSEAuctions_ClickedEventHandler
    Public Event NSEAuctions_Clicked As NSEAuctions_ClickedEventHandler
    Public Event ListExercise_Clicked As ListExercise_ClickedEventHandler
    Public Event Profiles_Clicked As Profiles_ClickedEventHandler
    Public Event MarkToMarket_Clicked As MarkToMarket_ClickedEventHandler
    Public Event DownloadDepositTransactions_Clicked As DownloadDepositTransactions_ClickedEventHandler
    Public Event DownloadUserPayoutTransaction_Clicked As DownloadUserPayoutTransaction_ClickedEventHandler
    Public Event AddDMATAccountNumber_Clicked As AddDMATAccountNumber_ClickedEventHandler
    Public Event AddUserBankDetails_Clicked As AddUserBankDetails_ClickedEventHandler
    Public Event CancelUnsentOrders_Clicked As CancelUnsentOrders_ClickedEventHandler
    Public Event SecurityGroupDetails_Clicked As SecurityGroupDetails_ClickedEventHandler
    Public Event UserAlertDetails_Clicked As UserAlertDetails_ClickedEventHandler
    Public Event Status_Clicked As Status_ClickedEventHandler
    Public Event AdminReport_Clicked As AdminReport_ClickedEventHandler
    Public Event UserConfigurations_Clicked As UserConfigurations_ClickedEventHandler
    Public Event ViewClientMasters_Clicked As ViewClientMasters_ClickedEventHandler
    Public Event ErrorRectification_Clicked As ErrorRectification_ClickedEventHandler
    Public Event MaintainBankAccount_Clicked As MaintainBankAccount_ClickedEventHandler
    Public Event MaintainDPAccount_Clicked As MaintainDPAccount_ClickedEventHandler
    Public Event DownloadDPRelease_Clicked As DownloadDPRelease_ClickedEventHandler
    Public Event DownloadPaymentRelease_Clicked As DownloadPaymentRelease_ClickedEventHandler
    Public Event Employee_Clicked As Employee_ClickedEventHandler
    Public Event Tools_Clicked As Tools_ClickedEventHandler
    Public Event TransferFunds_Clicked As TransferFunds_ClickedEventHandler
    Public Event FontColorSetting_Clicked As FontColorSetting_ClickedEventHandler
    Public Event Charts_Clicked As Charts_ClickedEventHandler
    Public Event Chat_Clicked As Chat_ClickedEventHandler
    Public Event SetParameters_Clicked As SetParameters_ClickedEventHandler
    Public Event OpenKeyMap_Clicked As OpenKeyMap_ClickedEventHandler
    Public Event ChangeTransactionPassword_Clicked As ChangeTransactionPassword_ClickedEventHandler
    Public Event ContractMarginFile_Clicked As ContractMarginFile_ClickedEventHandler
    Public Event Settings_Clicked As Settings_ClickedEventHandler
    ''' <summary>
    ''' DefaultExchange_Clicked is separate from the six exchange-named events that follow. A host
    ''' that wants both the default choice and a specific exchange must subscribe to each.
    ''' </summary>
    Public Event DefaultExchange_Clicked As DefaultExchange_ClickedEventHandler
    Public Event NSE_Clicked As NSE_ClickedEventHandler
    Public Event BSE_Clicked As BSE_ClickedEventHandler
    Public Event NCDEX_Clicked As NCDEX_ClickedEventHandler
    Public Event NMCE_Clicked As NMCE_ClickedEventHandler
    Public Event MCX_Clicked As MCX_ClickedEventHandler
    Public Event GBOT_Clicked As GBOT_ClickedEventHandler
    Public Event WindowsMDIChild_Clicked As WindowsMDIChild_ClickedEventHandler
    Public Event MyHistory_Clicked As MyHistory_ClickedEventHandler
    Public Event MyPortFolio_Clicked As MyPortFolio_ClickedEventHandler
    Public Event MyPayOut_Clicked As MyPayOut_ClickedEventHandler
    Public Event ELRANIXFunds_Clicked As ELRANIXFunds_ClickedEventHandler
    Public Event ELRANIXStocks_Clicked As ELRANIXStocks_ClickedEventHandler
    Public Event DownloadOrders_Clicked As DownloadOrders_ClickedEventHandler
    Public Event DownloadTrades_Clicked As DownloadTrades_ClickedEventHandler
    Public Event ChangePassword_Clicked As ChangePassword_ClickedEventHandler
    Public Event LockTerminal_Clicked As LockTerminal_ClickedEventHandler
    Public Event UserSettings_Clicked As UserSettings_ClickedEventHandler
    Public Event LDBSummary_Clicked As LDBSummary_ClickedEventHandler
    Public Event OtherServices_Clicked As OtherServices_ClickedEventHandler
    Public Event DownloadMasters_Clicked As DownloadMasters_ClickedEventHandler
    Public Event DownloadUpdates_Clicked As DownloadUpdates_ClickedEventHandler
    Public Event KeyMapping_Clicked As KeyMapping_ClickedEventHandler
    Public Event UsefullLinks_Clicked As UsefullLinks_ClickedEventHandler
    Public Event CorporateInformation_Clicked As CorporateInformation_ClickedEventHandler
    ''' <summary>
    ''' Attaching the same handler twice makes it run twice for each raise. RemoveHandler detaches
    ''' only one of those attachments, so attach and detach calls must stay paired.
    ''' </summary>
    Public Event AddNewLink_Clicked As AddNewLink_ClickedEventHandler
    Public Event RemoveSelectedLink_Clicked As RemoveSelectedLink_ClickedEventHandler
    Public Event Window_Clicked As Window_ClickedEventHandler
    Public Event TileHorizontal_Clicked As TileHorizontal_ClickedEventHandler
    Public Event TileVertical_Clicked As TileVertical_ClickedEventHandler
    Public Event Cascade_Clicked As Cascade_ClickedEventHandler
    Public Event SaveLayout_Clicked As SaveLayout_ClickedEventHandler
    Public Event LoadLayout_Clicked As LoadLayout_ClickedEventHandler
    Public Event Help_Clicked As Help_ClickedEventHandler
    Public Event About_Clicked As About_ClickedEventHandler
    Public Event Feedback_Clicked As Feedback_ClickedEventHandler
    Public Event OrderTradeSummary_Clicked As OrderTradeSummary_ClickedEventHandler
    ''' <summary>
    ''' HandleUsefullMenuClicks and HandleWindowActivate break the _Clicked naming pattern. They are
    ''' still declared the same way, with their own delegate types, so hosts subscribe to them like
    ''' any other event here.
    ''' </summary>
    Public Event HandleUsefullMenuClicks As HandleUsefullMenuClicksEventHandler
    Public Event HandleWindowActivate As HandleWindowActivateEventHandler
    Public Event RollBack_Clicked As RollBack_ClickedEventHandler
    Public Event ExchangeTime_Clicked As ExchangeTime_ClickedEventHandler
    ''' <summary>
    ''' SingleSingOn_Clicked keeps its name as declared, and subscribers must use that exact
    ''' spelling in AddHandler or Handles.
    ''' </summary>
    Public Event SingleSingOn_Clicked As SingleSingOn_ClickedEventHandler
    Public Event ExportToExcel_Clicked As ExportToExcel_ClickedEventHandler
    Public Event DisConnect_Clicked As DisConnect_ClickedEventHandler
    Public Event BSECharts_Clicked As BSECharts_ClickedEventHandler
    Public Event WelcomeLetter_Clicked As WelcomeLetter_ClickedEventHandler
    Public Event IndicesBoard_Clicked As IndicesBoard_ClickedEventHandler
    ''' <summary>
    ''' To add a menu action, declare one more event here with its own delegate type and raise it
    ''' from inside the class. Hosts pick it up only after they attach a handler to it.
    ''' </summary>
    Public Event AuctionMbp_Clicked As AuctionMbp_ClickedEventHandler


#End Region

#Region "Declaration"

#End Region

    '''<summary>
    '''mntToolsELRANIXFunds Name Field
    '''</summary>
    Friend WithEvents mntToolsELRANIXFunds As System.Windows.Controls.Ribbon.RibbonApplicationMenuItem

    '''<summary>
    '''mntToolsELRANIXStocks Name Field
    '''</summary>
    Friend WithEvents mntToolsELRANIXStocks As System.Windows.Controls.Ribbon.RibbonApplicationMenuItem

End Class
