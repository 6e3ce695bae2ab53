' Declares the public events through which this WPF UserControl reports each of its commands to
' whatever hosts it, so the host decides what each command does. Each event has its own named
' delegate type. A host wires one handler per command it cares about, either with AddHandler or
' with a WithEvents field and a Handles clause, and the handler must match that event's delegate
' signature. When no handler is attached, VB's RaiseEvent does nothing for that event.
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Only code inside UserControl1 can raise these events with RaiseEvent, and outside code can
    ''' only attach or detach handlers. Adding a new command therefore means declaring its event
    ''' here and raising it from within the class.
    ''' </summary>
    Public Event BroadcastMessages_Clicked As BroadcastMessages_ClickedEventHandler
    Public Event AdminMessages_Clicked As AdminMessages_ClickedEventHandler
    Public Event SecurityDetails_Clicked As SecurityDetails_ClickedEventHandler
    Public Event ActivityLog_Clicked As ActivityLog_ClickedEventHandler
    Public Event BhavCopy_Clicked As BhavCopy_ClickedEventHandler
    Public Event DetailsSecurityContract_Clicked As DetailsSecurityContract_ClickedEventHandler
    Public Event Top20_Clicked As Top20_ClickedEventHandler
    ''' <summary>
    ''' The volume and value events are separate, so a host that reacts to both must subscribe to
    ''' each one. Handling one does not cover the other.
    ''' </summary>
    Public Event MostActiveByVolume_Clicked As MostActiveByVolume_ClickedEventHandler
    Public Event MostActiveByValue_Clicked As MostActiveByValue_ClickedEventHandler
    Public Event TopGainers_Clicked As TopGainers_ClickedEventHandler
    Public Event TopLosers_Clicked As TopLosers_ClickedEventHandler
    Public Event MarketMovement_Clicked As MarketMovement_ClickedEventHandler
    Public Event IndicesByQuarter_Clicked As IndicesByQuarter_ClickedEventHandler
    Public Event MarketDepth_Clicked As MarketDepth_ClickedEventHandler
    Public Event DownloadTouchLineScripts_Clicked As DownloadTouchLineScripts_ClickedEventHandler
    Public Event AllOrdersandTradeMessages_Clicked As AllOrdersandTradeMessages_ClickedEventHandler
    Public Event NCDEXWarehouseDetails_Clicked As NCDEXWarehouseDetails_ClickedEventHandler
    Public Event NMCEWarehouseDetails_Clicked As NMCEWarehouseDetails_ClickedEventHandler
    Public Event OptionsCalculator_Clicked As OptionsCalculator_ClickedEventHandler
    Public Event ClientReport_Clicked As ClientReport_ClickedEventHandler
    Public Event ListFormula_Clicked As ListFormula_ClickedEventHandler
    Public Event ArbitragePortfolio_Clicked As ArbitragePortfolio_ClickedEventHandler
    Public Event Portfolio_Clicked As Portfolio_ClickedEventHandler
    Public Event PortfolioMapping_Clicked As PortfolioMapping_ClickedEventHandler
    Public Event UploadBulkOrder_Clicked As UploadBulkOrder_ClickedEventHandler
    Public Event SpotPrice_Clicked As SpotPrice_ClickedEventHandler
    Public Event SpanMargin_Clicked As SpanMargin_ClickedEventHandler
    Public Event Admin_Clicked As Admin_ClickedEventHandler
    Public Event Users_Clicked As Users_ClickedEventHandler
    Public Event Securities_Clicked As Securities_ClickedEventHandler
    Public Event Contracts_Clicked As Contracts_ClickedEventHandler
    ''' <summary>
    ''' Each exchange's contracts command has its own event and delegate type, so a host can send
    ''' each one to a different handler instead of telling them apart inside a shared one.
    ''' </summary>
    Public Event BSEContracts_Clicked As BSEContracts_ClickedEventHandler
    Public Event BSECurrencyContracts_Clicked As BSECurrencyContracts_ClickedEventHandler
    Public Event NseCurrencyContracts_Clicked As NseCurrencyContracts_ClickedEventHandler
    Public Event NCDEXContracts_Clicked As NCDEXContracts_ClickedEventHandler
    Public Event NMCEContracts_Clicked As NMCEContracts_ClickedEventHandler
    Public Event MCXContracts_Clicked As MCXContracts_ClickedEventHandler
    Public Event GBOTContracts_Clicked As GBOTContracts_ClickedEventHandler
    Public Event Messages_Clicked As Messages_ClickedEventHandler
    Public Event Trades_Clicked As Trades_ClickedEventHandler
    Public Event Orders_Clicked As Orders_ClickedEventHandler
    Public Event Logins_Clicked As Logins_ClickedEventHandler
    Public Event Branch_Clicked As Branch_ClickedEventHandler
    Public Event IPAddress_Clicked As IPAddress_ClickedEventHandler
    Public Event Limits_Clicked As Limits_ClickedEventHandler
    Public Event Margins_Clicked As Margins_ClickedEventHandler
    Public Event UserDeposit_Clicked As UserDeposit_ClickedEventHandler
    Public Event AddLimits_Clicked As AddLimits_ClickedEventHandler
    ''' <summary>
    ''' This event is declared as CheckedforClicked, without the _Clicked suffix the others carry.
    ''' Any Handles clause or AddHandler call must use exactly that name.
    ''' </summary>
    Public Event CheckedforClicked As CheckedforClickedEventHandler
    Public Event UserLevel_Clicked As UserLevel_ClickedEventHandler
    Public Event UserGroupLevel_Clicked As UserGroupLevel_ClickedEventHandler
    Public Event SecurityLevel_Clicked As SecurityLevel_ClickedEventHandler
    Public Event TradingRights_Clicked As TradingRights_ClickedEventHandler
    Public Event MarketWatchTest_Clicked As MarketWatchTest_ClickedEventHandler
    Public Event ListLoginInfo_Clicked As ListLoginInfo_ClickedEventHandler
    Public Event SendMessages_Clicked As SendMessages_ClickedEventHandler
    Public Event MarginSummary_Clicked As MarginSummary_ClickedEventHandler
    Public Event TurnOverSummary_Clicked As TurnOverSummary_ClickedEventHandler
    Public Event LimitsSummary_Clicked As LimitsSummary_ClickedEventHandler
    Public Event UserExchangeIdentifier_Clicked As UserExchangeIdentifier_ClickedEventHandler
    Public Event EmployeeUsers_Clicked As EmployeeUsers_ClickedEventHandler
    Public Event RolesAndActions_Clicked As RolesAndActions_ClickedEventHandler
    Public Event RolesAndUsers_Clicked As RolesAndUsers_ClickedEventHandler
    ''' <summary>
    ''' Every event here is paired with a delegate type of matching name. Renaming an event breaks
    ''' each Handles clause and AddHandler call that refers to it, and changing a delegate's
    ''' signature forces every subscribed handler to change with it.
    ''' </summary>
    Public Event DownloadBankTransaction_Clicked As DownloadBankTransaction_ClickedEventHandler

End Class
