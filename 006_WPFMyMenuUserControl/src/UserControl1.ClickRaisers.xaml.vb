Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl



    ''' <summary>
    ''' The Public raisers let code outside the control fire the same notification a menu pick
    ''' would. Since no arguments are passed, a handler cannot tell whether the user or the host
    ''' started it. Making one of these Private would break every outside caller.
    ''' </summary>
    Public Sub AuctionMbp_onClicked()
        ' RaiseEvent runs every handler synchronously on the calling thread, in subscription
        ' order. An exception from a handler propagates back to whoever called this raiser, and
        ' the remaining handlers for that event are skipped.
        RaiseEvent AuctionMbp_Clicked()
    End Sub


    ''' <summary>
    ''' IndicesBoard_onClicked is Public, so the host can fire IndicesBoard_Clicked from code. If
    ''' nothing has subscribed, Visual Basic's RaiseEvent does nothing and throws no exception, so
    ''' calling this early is harmless but has no effect.
    ''' </summary>
    Public Sub IndicesBoard_onClicked()
        RaiseEvent IndicesBoard_Clicked()
    End Sub

    ''' <summary>
    ''' WelcomeLetter_onClicked is Public, so it can be called from a background thread. Its
    ''' handlers then run on that thread, and any handler that touches WPF elements must marshal
    ''' through the Dispatcher or it will throw.
    ''' </summary>
    Public Sub WelcomeLetter_onClicked()
        RaiseEvent WelcomeLetter_Clicked()
    End Sub

    ''' <summary>
    ''' DisConnect_onClicked is Public but ReConnect_onClicked below is Private. The host can fire
    ''' the disconnect notification from code but can only listen for the reconnect one.
    ''' </summary>
    Public Sub DisConnect_onClicked()
        RaiseEvent DisConnect_Clicked()
    End Sub

    ''' <summary>
    ''' ExportToExcel_onClicked returns only after every handler has finished. A slow handler called
    ''' on the UI thread therefore blocks both the caller and this control until it completes.
    ''' </summary>
    Public Sub ExportToExcel_onClicked()
        RaiseEvent ExportToExcel_Clicked()
    End Sub

    ''' <summary>
    ''' ExchangeTime_onClicked is Public. A handler that calls ExchangeTime_onClicked again raises
    ''' the event recursively on the same stack, so handlers must not re-raise it unconditionally.
    ''' </summary>
    Public Sub ExchangeTime_onClicked()
        RaiseEvent ExchangeTime_Clicked()
    End Sub

    ''' <summary>
    ''' The raiser is named SingleSign_onClicked but the event is SingleSingOn_Clicked, so a text
    ''' search for one name does not find the other. Rename the pair together.
    ''' </summary>
    Public Sub SingleSign_onClicked()
        ' Handlers must use the SingleSingOn_Clicked spelling to attach; subscribing to a
        ' SingleSign name would not compile.
        RaiseEvent SingleSingOn_Clicked()
    End Sub

    ''' <summary>
    ''' Private raisers can be called only from within this class, including its other partial
    ''' files. The host can react to these items but cannot fire them itself.
    ''' </summary>
    Private Sub DP_onClicked()
        ' DP_Clicked and MyDP_Clicked, raised further down, are separate events. A handler
        ' attached to one is never run when the other fires.
        RaiseEvent DP_Clicked()
    End Sub
    ''' <summary>
    ''' ExchangeReport_Clicked and ExchangeLimit_Clicked are independent. Each raiser fires only its
    ''' own event and nothing else.
    ''' </summary>
    Private Sub ExchangeReport_onClicked()
        RaiseEvent ExchangeReport_Clicked()
    End Sub
    Private Sub ExchangeLimit_onClicked()
        RaiseEvent ExchangeLimit_Clicked()
    End Sub

    ''' <summary>
    ''' SpreadHelp_Clicked is separate from SpreadOrder_Clicked, so a help handler and an order
    ''' handler never run together.
    ''' </summary>
    Private Sub SpreadHelp_onClicked()
        RaiseEvent SpreadHelp_Clicked()
    End Sub
    Private Sub DownloadClientMasters_onClicked()
        RaiseEvent DownloadClientMasters_Clicked()
    End Sub
    Private Sub ContactUs_onClicked()
        RaiseEvent ContactUs_Clicked()
    End Sub
    Private Sub MTMUser_onClicked()
        RaiseEvent MTMUser_Clicked()
    End Sub

    ''' <summary>
    ''' OrderTradeSummary_Clicked is declared among the public events at the top, yet its raiser is
    ''' Private. The host can subscribe to it but cannot trigger it.
    ''' </summary>
    Private Sub OrderTradeSummary_onClicked()
        RaiseEvent OrderTradeSummary_Clicked()
    End Sub

    Private Sub File_onClicked()
        RaiseEvent File_Clicked()
    End Sub

    Private Sub AutoQuoteEntry_onClicked()
        RaiseEvent AutoQuoteEntry_Clicked()
    End Sub

    ''' <summary>
    ''' Unlike the raisers around it, this one is Public, so the host can request the market watch
    ''' directly. Keep it Public while anything outside the class calls it.
    ''' </summary>
    Public Sub MyMarketWatch_onClicked()
        RaiseEvent MyMarketWatch_Clicked()
    End Sub

    ''' <summary>
    ''' Buy_Clicked and Sell_Clicked are distinct from the exchange-specific BuyOrder and SellOrder
    ''' events below. Subscribing here does not catch those order picks.
    ''' </summary>
    Private Sub Buy_onClicked()
        RaiseEvent Buy_Clicked()
    End Sub
    Private Sub Sell_onClicked()
        RaiseEvent Sell_Clicked()
    End Sub
    Private Sub Batch_onClicked()
        RaiseEvent Batch_Clicked()
    End Sub
    Private Sub Exercise_onClicked()
        RaiseEvent Exercise_Clicked()
    End Sub
    Private Sub ExerciseDeliveryNCDEX_onClicked()
        RaiseEvent ExerciseDeliveryNCDEX_Clicked()
    End Sub

    Private Sub LatestReports_onClicked()
        RaiseEvent LatestReports_Clicked()
    End Sub
    Private Sub AddScript_onClicked()
        RaiseEvent AddScript_Clicked()
    End Sub
    Private Sub AddContract_onClicked()
        RaiseEvent AddContract_Clicked()
    End Sub
    Private Sub AddNSECurrencyContract_onClicked()
        RaiseEvent AddNSECurrencyContract_Clicked()
    End Sub
    Private Sub AddNCDEXContract_onClicked()
        RaiseEvent AddNCDEXContract_Clicked()
    End Sub
    Private Sub AddNMCEContract_onClicked()
        RaiseEvent AddNMCEContract_Clicked()
    End Sub
    Private Sub AddGBOTContracts_onClicked()
        RaiseEvent AddGBOTContracts_Clicked()
    End Sub

    Private Sub DeleteScrip_onClicked()
        RaiseEvent DeleteScrip_Clicked()
    End Sub
    ''' <summary>
    ''' Minimize_onClicked only raises the event and does not change any window state itself. Any
    ''' minimizing has to happen in a handler.
    ''' </summary>
    Private Sub Minimize_onClicked()
        RaiseEvent Minimize_Clicked()
    End Sub
    ''' <summary>
    ''' NewAlert_Clicked and OpenAlertMessages_Clicked are raised by separate methods, so creating
    ''' an alert and viewing alert messages can be handled apart.
    ''' </summary>
    Private Sub NewAlert_onClicked()
        RaiseEvent NewAlert_Clicked()
    End Sub
    ''' <summary>
    ''' Close_Clicked, LogOut_Clicked and Exit_Clicked are three unrelated events. Raising one never
    ''' raises the others, so a handler that needs all three must subscribe to each.
    ''' </summary>
    Private Sub Close_onClicked()
        RaiseEvent Close_Clicked()
    End Sub
    ''' <summary>
    ''' OpenAdminMessages_Clicked is a different event from AdminMessages_Clicked further down, even
    ''' though the names overlap.
    ''' </summary>
    Private Sub OpenAdminMessages_onClicked()
        RaiseEvent OpenAdminMessages_Clicked()
    End Sub
    Private Sub OpenAlertMessages_onClicked()
        RaiseEvent OpenAlertMessages_Clicked()
    End Sub
    ''' <summary>
    ''' OpenBroadcastMessages_Clicked and BroadcastMessages_Clicked are likewise two separate
    ''' events.
    ''' </summary>
    Private Sub OpenBroadcastMessages_onClicked()
        RaiseEvent OpenBroadcastMessages_Clicked()
    End Sub

    Private Sub ReConnect_onClicked()
        RaiseEvent ReConnect_Clicked()
    End Sub
    Private Sub LogOut_onClicked()
        RaiseEvent LogOut_Clicked()
    End Sub
    Private Sub Exit_onClicked()
        RaiseEvent Exit_Clicked()
    End Sub


    ''' <summary>
    ''' Place_Clicked is raised independently of every Buy and Sell event. It carries no side or
    ''' exchange, so its handlers have nothing to tell them apart.
    ''' </summary>
    Private Sub Place_onClicked()
        RaiseEvent Place_Clicked()
    End Sub
    ''' <summary>
    ''' Each exchange has its own Buy and Sell pair: CM, FNO, NMCE and MCX. A handler must subscribe
    ''' per pair to cover all of them.
    ''' </summary>
    Private Sub BuyOrderCM_onClicked()
        RaiseEvent BuyOrderCM_Clicked()
    End Sub
    Private Sub SellOrderCM_onClicked()
        RaiseEvent SellOrderCM_Clicked()
    End Sub

    Private Sub BuyOrderFNO_onClicked()
        RaiseEvent BuyOrderFNO_Clicked()
    End Sub

    Private Sub SellOrderFNO_onClicked()
        RaiseEvent SellOrderFNO_Clicked()
    End Sub

    Private Sub BuyOrderNMCE_onClicked()
        RaiseEvent BuyOrderNMCE_Clicked()
    End Sub

    Private Sub SellOrderNMCE_onClicked()
        RaiseEvent SellOrderNMCE_Clicked()
    End Sub

    Private Sub BuyOrderMCX_onClicked()
        RaiseEvent BuyOrderMCX_Clicked()
    End Sub

    Private Sub SellOrderMCX_onClicked()
        RaiseEvent SellOrderMCX_Clicked()
    End Sub

    ''' <summary>
    ''' SpreadOrder, TwoLeggedOrder, ThreeLeggedOrder and ButterflyOrder each raise their own event.
    ''' None of them forwards to another.
    ''' </summary>
    Private Sub SpreadOrder_onClicked()
        RaiseEvent SpreadOrder_Clicked()
    End Sub

    Private Sub TwoLeggedOrder_onClicked()
        RaiseEvent TwoLeggedOrder_Clicked()
    End Sub

    Private Sub ThreeLeggedOrder_onClicked()
        RaiseEvent ThreeLeggedOrder_Clicked()
    End Sub

    Private Sub ButterflyOrder_onClicked()
        RaiseEvent ButterflyOrder_Clicked()
    End Sub

    Private Sub View_onClicked()
        RaiseEvent View_Clicked()
    End Sub

    ''' <summary>
    ''' MyMargins_Clicked, Margins_Clicked, SpanMargin_Clicked and MarginSummary_Clicked are four
    ''' independent events spread through this class.
    ''' </summary>
    Private Sub MyMargins_onClicked()
        RaiseEvent MyMargins_Clicked()
    End Sub
    Private Sub MyOrderBook_onClicked()
        RaiseEvent MyOrderBook_Clicked()
    End Sub
    Private Sub MyTradeBook_onClicked()
        RaiseEvent MyTradeBook_Clicked()
    End Sub
    ''' <summary>
    ''' MyNetPosition_Clicked and MyTradeNetPosition_Clicked are separate. Renaming one leaves the
    ''' other's subscribers untouched.
    ''' </summary>
    Private Sub MyNetPosition_onClicked()
        RaiseEvent MyNetPosition_Clicked()
    End Sub
    Private Sub MyTradeNetPosition_onClicked()
        RaiseEvent MyTradeNetPosition_Clicked()
    End Sub
    Private Sub MyInstitutionalTrades_onClicked()
        RaiseEvent MyInstitutionalTrades_Clicked()
    End Sub
    Private Sub MyDP_onClicked()
        RaiseEvent MyDP_Clicked()
    End Sub
    Private Sub DPTransfer_onClicked()
        RaiseEvent DPTransfer_Clicked()
    End Sub
    ''' <summary>
    ''' BSEAuctions and NSEAuctions are Private, unlike AuctionMbp_onClicked, so the host can
    ''' trigger only the AuctionMbp notification.
    ''' </summary>
    Private Sub BSEAuctions_onClicked()
        RaiseEvent BSEAuctions_Clicked()
    End Sub
    Private Sub NSEAuctions_onClicked()
        RaiseEvent NSEAuctions_Clicked()
    End Sub
    Private Sub ListExercise_onClicked()
        RaiseEvent ListExercise_Clicked()
    End Sub
    Private Sub BroadcastMessages_onClicked()
        RaiseEvent BroadcastMessages_Clicked()
    End Sub
    Private Sub AdminMessages_onClicked()
        RaiseEvent AdminMessages_Clicked()
    End Sub
    Private Sub SecurityDetails_onClicked()
        RaiseEvent SecurityDetails_Clicked()
    End Sub
    Private Sub ActivityLog_onClicked()
        RaiseEvent ActivityLog_Clicked()
    End Sub
    Private Sub BhavCopy_onClicked()
        RaiseEvent BhavCopy_Clicked()
    End Sub
    Private Sub DetailsSecurityContract_onClicked()
        RaiseEvent DetailsSecurityContract_Clicked()
    End Sub
    Private Sub Top20_onClicked()
        RaiseEvent Top20_Clicked()
    End Sub

    ''' <summary>
    ''' The market-statistics raisers from here through MarketDepth each fire one parameterless
    ''' event. Any ranking or filtering belongs to the handlers.
    ''' </summary>
    Private Sub MostActiveByVolume_onClicked()
        RaiseEvent MostActiveByVolume_Clicked()
    End Sub
    Private Sub MostActiveByValue_onClicked()
        RaiseEvent MostActiveByValue_Clicked()
    End Sub
    Private Sub TopGainers_onClicked()
        RaiseEvent TopGainers_Clicked()
    End Sub
    Private Sub TopLosers_onClicked()
        RaiseEvent TopLosers_Clicked()
    End Sub
    Private Sub MarketMovement_onClicked()
        RaiseEvent MarketMovement_Clicked()
    End Sub
    Private Sub IndicesByQuarter_onClicked()
        RaiseEvent IndicesByQuarter_Clicked()
    End Sub
    Private Sub MarketDepth_onClicked()
        RaiseEvent MarketDepth_Clicked()
    End Sub
    Private Sub DownloadTouchLineScripts_onClicked()
        RaiseEvent DownloadTouchLineScripts_Clicked()
    End Sub
    ''' <summary>
    ''' Because identifiers are case-insensitive, AllOrdersandTradeMessages_Clicked matches handlers
    ''' written with any capitalisation of "and".
    ''' </summary>
    Private Sub AllOrdersandTradeMessages_onClicked()
        RaiseEvent AllOrdersandTradeMessages_Clicked()
    End Sub
    Private Sub NCDEXWarehouseDetails_onClicked()
        RaiseEvent NCDEXWarehouseDetails_Clicked()
    End Sub
    Private Sub NMCEWarehouseDetails_onClicked()
        RaiseEvent NMCEWarehouseDetails_Clicked()
    End Sub

    Private Sub OptionsCalculator_onClicked()
        RaiseEvent OptionsCalculator_Clicked()
    End Sub

    Private Sub ClientReport_onClicked()
        RaiseEvent ClientReport_Clicked()
    End Sub
    Private Sub ListFormula_onClicked()
        RaiseEvent ListFormula_Clicked()
    End Sub
    Private Sub ArbitragePortfolio_onClicked()
        RaiseEvent ArbitragePortfolio_Clicked()
    End Sub

    Private Sub Portfolio_onClicked()
        RaiseEvent Portfolio_Clicked()
    End Sub
    Private Sub PortfolioMapping_onClicked()
        RaiseEvent PortfolioMapping_Clicked()
    End Sub

    Private Sub UploadBulkOrder_onClicked()
        RaiseEvent UploadBulkOrder_Clicked()
    End Sub

    Private Sub SpotPrice_onClicked()
        RaiseEvent SpotPrice_Clicked()
    End Sub
    Private Sub SpanMargin_onClicked()
        RaiseEvent SpanMargin_Clicked()
    End Sub
    Private Sub Admin_onClicked()
        RaiseEvent Admin_Clicked()
    End Sub
    Private Sub Users_onClicked()
        RaiseEvent Users_Clicked()
    End Sub
    Private Sub Securities_onClicked()
        RaiseEvent Securities_Clicked()
    End Sub
    Private Sub Contracts_onClicked()
        RaiseEvent Contracts_Clicked()
    End Sub
    ''' <summary>
    ''' BSEContracts_Clicked and AddContract_Clicked are separate, so viewing contracts and adding
    ''' one are handled apart.
    ''' </summary>
    Private Sub BSEContracts_onClicked()
        RaiseEvent BSEContracts_Clicked()
    End Sub
    Private Sub BSECurrencyContracts_onClicked()
        RaiseEvent BSECurrencyContracts_Clicked()
    End Sub
    ''' <summary>
    ''' NseCurrencyContracts_Clicked is not the same event as AddNSECurrencyContract_Clicked; their
    ''' names differ beyond case.
    ''' </summary>
    Private Sub NseCurrencyContracts_onClicked()
        RaiseEvent NseCurrencyContracts_Clicked()
    End Sub
    Private Sub NCDEXContracts_onClicked()
        RaiseEvent NCDEXContracts_Clicked()
    End Sub

    Private Sub NMCEContracts_onClicked()
        RaiseEvent NMCEContracts_Clicked()
    End Sub
    Private Sub MCXContracts_onClicked()
        RaiseEvent MCXContracts_Clicked()
    End Sub
    Private Sub GBOTContracts_onClicked()
        RaiseEvent GBOTContracts_Clicked()
    End Sub
    Private Sub Messages_onClicked()
        RaiseEvent Messages_Clicked()
    End Sub
    Private Sub Trades_onClicked()
        RaiseEvent Trades_Clicked()
    End Sub
    Private Sub Orders_onClicked()
        RaiseEvent Orders_Clicked()
    End Sub

    Private Sub Logins_onClicked()
        RaiseEvent Logins_Clicked()
    End Sub
    Private Sub Branch_onClicked()
        RaiseEvent Branch_Clicked()
    End Sub
    Private Sub IPAddress_onClicked()
        RaiseEvent IPAddress_Clicked()
    End Sub
    Private Sub Limits_onClicked()
        RaiseEvent Limits_Clicked()
    End Sub
    Private Sub Margins_onClicked()
        RaiseEvent Margins_Clicked()
    End Sub
    Private Sub UserDeposit_onClicked()
        RaiseEvent UserDeposit_Clicked()
    End Sub
    ''' <summary>
    ''' NewMarketWatch, MultipleMarketWatch and MarketWatchTest are Private, whereas
    ''' MyMarketWatch_onClicked is Public. Of the market-watch events, only MyMarketWatch_Clicked
    ''' can be fired by the host.
    ''' </summary>
    Private Sub NewMarketWatch_onClicked()
        RaiseEvent NewMarketWatch_Clicked()
    End Sub

    Private Sub MultipleMarketWatch_onClicked()
        RaiseEvent MultipleMarketWatch_Clicked()
    End Sub
    ''' <summary>
    ''' ManualQuoteEntry_Clicked and AutoQuoteEntry_Clicked are raised independently; neither raiser
    ''' triggers the other.
    ''' </summary>
    Private Sub ManualQuoteEntry_onClicked()
        RaiseEvent ManualQuoteEntry_Clicked()
    End Sub
    ''' <summary>
    ''' Visual Basic identifiers are not case-sensitive, so Myhome_Clicked here names the same event
    ''' as MyHome_Clicked. Renaming either spelling renames both, and a second event differing only
    ''' in case would not compile.
    ''' </summary>
    Private Sub MyHome_onClicked()
        RaiseEvent Myhome_Clicked()
    End Sub
    ''' <summary>
    ''' RollBack_onClicked only notifies; any undo work has to be done by the subscribers.
    ''' </summary>
    Private Sub RollBack_onClicked()
        RaiseEvent RollBack_Clicked()
    End Sub
    ''' <summary>
    ''' UserLevel, UserGroupLevel and SecurityLevel each raise their own event, so each needs its
    ''' own subscription.
    ''' </summary>
    Private Sub UserLevel_onClicked()
        RaiseEvent UserLevel_Clicked()
    End Sub
    Private Sub UserGroupLevel_onClicked()
        RaiseEvent UserGroupLevel_Clicked()
    End Sub
    Private Sub SecurityLevel_onClicked()
        RaiseEvent SecurityLevel_Clicked()
    End Sub

    ''' <summary>
    ''' TradingRights_onClicked is Private, so only code inside this class can raise
    ''' TradingRights_Clicked.
    ''' </summary>
    Private Sub TradingRights_onClicked()
        RaiseEvent TradingRights_Clicked()
    End Sub

    Private Sub MarketWatchTest_onClicked()
        RaiseEvent MarketWatchTest_Clicked()
    End Sub
    ''' <summary>
    ''' ListLoginInfo_Clicked is a separate event from Logins_Clicked above.
    ''' </summary>
    Private Sub ListLoginInfo_onClicked()
        RaiseEvent ListLoginInfo_Clicked()
    End Sub
    ''' <summary>
    ''' SendMessages_Clicked differs from Messages_Clicked and the message-opening events, so
    ''' sending and viewing are handled apart.
    ''' </summary>
    Private Sub SendMessages_onClicked()
        RaiseEvent SendMessages_Clicked()
    End Sub
    ''' <summary>
    ''' MarginSummary_onClicked follows the same pattern as every raiser here: one RaiseEvent with
    ''' no arguments and no return value.
    ''' </summary>
    Private Sub MarginSummary_onClicked()
        RaiseEvent MarginSummary_Clicked()
    End Sub

End Class
