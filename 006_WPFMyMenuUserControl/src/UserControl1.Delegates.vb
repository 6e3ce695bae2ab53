' The delegate types of the events About_Clicked .. Batch_Clicked, which UserControl1.EventDelegates.xaml.vb
' declares for the other events (the names sorting before BhavCopy were lost from it).
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Each delegate takes no arguments and returns nothing, so a handler attached to one of these
    ''' events learns only which event fired, not which sender raised it. Being nested, they are
    ''' named from outside as UserControl1.About_ClickedEventHandler and so on.
    ''' </summary>
    Public Delegate Sub About_ClickedEventHandler()
    Public Delegate Sub ActivityLog_ClickedEventHandler()
    Public Delegate Sub AddBSECurrencyContract_ClickedEventHandler()
    Public Delegate Sub AddContract_ClickedEventHandler()
    Public Delegate Sub AddDMATAccountNumber_ClickedEventHandler()
    Public Delegate Sub AddGBOTContracts_ClickedEventHandler()
    Public Delegate Sub AddLimits_ClickedEventHandler()
    Public Delegate Sub AddMCXContract_ClickedEventHandler()
    Public Delegate Sub AddNCDEXContract_ClickedEventHandler()
    Public Delegate Sub AddNMCEContract_ClickedEventHandler()
    Public Delegate Sub AddNSECurrencyContract_ClickedEventHandler()
    Public Delegate Sub AddNewLink_ClickedEventHandler()
    Public Delegate Sub AddScript_ClickedEventHandler()
    Public Delegate Sub AddUserBankDetails_ClickedEventHandler()
    Public Delegate Sub Admin_ClickedEventHandler()
    Public Delegate Sub AdminMessages_ClickedEventHandler()
    Public Delegate Sub AdminReport_ClickedEventHandler()
    Public Delegate Sub AllOrdersandTradeMessages_ClickedEventHandler()
    Public Delegate Sub ArbitragePortfolio_ClickedEventHandler()
    Public Delegate Sub AuctionMbp_ClickedEventHandler()
    Public Delegate Sub AutoQuoteEntry_ClickedEventHandler()
    ''' <summary>
    ''' The list runs in ordinal order, where uppercase letters sort before lowercase ones, so BSE
    ''' and its variants come before Batch, as AddNSECurrencyContract comes before AddNewLink above.
    ''' </summary>
    Public Delegate Sub BSE_ClickedEventHandler()
    Public Delegate Sub BSEAuctions_ClickedEventHandler()
    Public Delegate Sub BSECharts_ClickedEventHandler()
    Public Delegate Sub BSEContracts_ClickedEventHandler()
    Public Delegate Sub BSECurrencyContracts_ClickedEventHandler()
    Public Delegate Sub Batch_ClickedEventHandler()

End Class
