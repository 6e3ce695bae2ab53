' Loads the logged-in user's saved preferences from a SQLite connection into module-wide globals
' and into shared properties of forms and controls, and writes the last logged-in user's id to a
' text file. GetUserSettings reads each key through UserSettings.GetValueFromKey, which takes a
' fallback used when the key is absent, then converts the text with CBool, CLng, CDbl or CInt and
' copies some results into other components. The connection, gobjUtilityLoginDetails and
' gfrmMDIMain must be set before it runs; gobjUtilityEMS is optional. Any exception stops loading
' at that point, so settings after the failing key keep their earlier values.
Imports Ticker
Imports System.IO
Imports BoxLayoutDemo
Imports ContractSelector
Imports SearchControl
Imports MultiLegMW
Imports Finisar.SQLite
Imports ListDictionary
Imports KeyMaps
Imports LoginBackOfficeIdControl
Imports KeyMaps.OutboundWindowMessages
Imports Downloads
Imports System.Threading.Timer
Imports Utilities.DateAndTimeHelper
Imports Utilities

Partial Module modMDI

#Region "Declarations"

    ''' <summary>
    ''' Set at login. saveLastLoggedUser does nothing while this is Nothing. GetUserSettings reads
    ''' UserId from it without a check, so a Nothing value throws at once and no setting is loaded.
    ''' </summary>
    Public gobjUtilityLoginDetails As UtilitiesHelper.UtilityLoginDetails
    ''' <summary>
    ''' Optional exchange metadata. When it is Nothing, GetUserSettings keeps the stored default
    ''' exchange without checking it.
    ''' </summary>
    Public gobjUtilityEMS As UtilitiesHelper.UtilityEMS

#Region "Trading with Order Codes - 18-07-2011"

    ''' <summary>
    ''' Relative name, so the file is resolved against the process's current working directory, not
    ''' the executable's folder.
    ''' </summary>
    Public Const LAST_LOGGED_USER_FILE As String = "LastLoggedUser.txt"

#End Region

#Region "User Settings Fields"
    Public gblnAutoShowExchangeTime As Boolean
    ''' <summary>
    ''' Font settings are kept as the raw strings read from the store; nothing here parses them.
    ''' </summary>
    Public gobjInteractiveMessageFont As String
    Public gobjIndicesFont As String
    ''' <summary>
    ''' The four confirmation and trade message colours, like the MBP colours below, stay as
    ''' unparsed strings with defaults from Constants.General.
    ''' </summary>
    Public gstrBUYConfirmMsgColor As String
    Public gstrSELLConfirmMsgColor As String
    Public gstrBUYTradeMsgColor As String
    Public gstrSELLTradeMsgColor As String
    Public gobjMBPBuyForeColor As String
    Public gobjMBPSellForeColor As String
    Public gobjMBPBuyBackColor As String
    Public gobjMBPSellBackColor As String
    ''' <summary>
    ''' Defaults to True when the user has never saved this key.
    ''' </summary>
    Public gblnDownloadClientMasterOnLogin As Boolean
    Public gblnSetBlankBankOfficeId As Boolean

    Public gstrDefaultIndices As String
    Public gblnPromptIf_T_GroupScrip As Boolean

    ''' <summary>
    ''' Also decides whether GetUserSettings loads saved window positions or clears them.
    ''' </summary>
    Public gblnSaveWindowLocationAndState As Boolean
    ''' <summary>
    ''' Defaults to True when no value is stored.
    ''' </summary>
    Public gblnFeezeKeyBooks As Boolean 'if true keybooks will be resize with mw
    Public gblnShowSquareOffInNetPosition As Boolean
    Public gblnShowCancelAllInOrderBook As Boolean
    ''' <summary>
    ''' GetUserSettings copies this into InheritedList.USE_COLORS and ObjectListView.UseColor, so
    ''' both list implementations follow one setting.
    ''' </summary>
    Public gblnUSEColorReports As Boolean

    ''' <summary>
    ''' GetUserSettings toggles this form's trade ticker and status bars, so it must be assigned
    ''' before settings are loaded.
    ''' </summary>
    Public gfrmMDIMain As frmMDI

    ''' <summary>
    ''' The single connection shared by every settings and window-position read in this module.
    ''' </summary>
    Friend gobjSQLLiteUserScreenFieldsCon As SQLiteConnection

#End Region

#End Region

    ''' <summary>
    ''' These order-entry defaults are filled by GetUserSettings and are False when no value is
    ''' stored.
    ''' </summary>
    Public gblnShowOrderDetails As Boolean
    Public gblnUseDefaultDQPercent As Boolean
    Public gblnUseDefaultDQ As Boolean
    Public gblnUseDefaultQuantity, gblnUseDefaultPrice As Boolean
    Public gblnUseDefaultProtectionPercentage As Boolean
    Public gblnDefaultSettingOfProClientIfApplicable As Boolean



    ''To set user defined focus and to retain client in order entry control



#Region "Add User settings"










#End Region


    ''' <summary>
    ''' Saves only the login id, as one line, replacing any earlier file content. Any I/O exception,
    ''' such as an unwritable folder, is swallowed, so a failed save gives no sign.
    ''' </summary>
    Public Sub saveLastLoggedUser()
        Try
            If gobjUtilityLoginDetails Is Nothing Then Exit Sub
            ' This StreamWriter constructor creates the file or truncates an existing one before
            ' writing.
            Dim sw As StreamWriter = New StreamWriter(LAST_LOGGED_USER_FILE)
            sw.WriteLine(gobjUtilityLoginDetails.UserLoginId)
            sw.Flush()
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Loads every user preference in a fixed order. The table is opened first, the default
    ''' exchange is checked before it is handed to the order-entry control, and the window-position
    ''' cache is filled last, depending on the flag read just before it.
    ''' </summary>
    Public Sub GetUserSettings()

        Try

            ' Runs with the current user's id before any GetValueFromKey call on the same
            ' connection, so all the reads that follow are tied to that user.
            UserSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)

            ' Falls back to Constants.General.EX_NSE when the user has no stored market.
            gstrDefaultExchange = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultMarket, Constants.General.EX_NSE)
            If Not gobjUtilityEMS Is Nothing Then
                ' If the stored exchange is not valid for this login, the first entry of
                ' GetValidExchanges(False) replaces it. For example, a stored exchange that is not
                ' allowed, with a valid list of {A, B}, becomes A. With an empty list the stored
                ' value is kept.
                If Not gobjUtilityEMS.IsValidExchange(gobjUtilityEMS.GetExchangeId(gstrDefaultExchange)) Then
                    Dim strExchanges() As String = gobjUtilityEMS.GetValidExchanges(False)
                    If strExchanges.Length > 0 Then gstrDefaultExchange = strExchanges(0)
                End If
            End If
            ' An empty string means no default market watch is set.
            gobjUtilityLoginDetails.DefaultMWID = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultMarketWatch, "")

            ' CStr(False) gives "False", and CBool turns it back into False. A stored value that
            ' is neither a boolean word nor a number raises InvalidCastException, which aborts
            ' every read below this one.
            gblnUseDefaultDQ = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.UseDefaultOrderDQ, CStr(False)))
            gblnUseDefaultDQPercent = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.UseDefaultOrderDQPercentage, CStr(False)))
            gblnUseDefaultPrice = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.UseDefaultOrderPice, CStr(False)))
            gblnUseDefaultQuantity = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.UseDefaultOrderQuantity, CStr(False)))
            gblnUseDefaultProtectionPercentage = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.UseDefaultOrderProtectionPercentage, CStr(False)))
            ' CDbl and CLng parse using the current culture, so a value saved under a different
            ' decimal separator may fail or parse differently.
            glngDefaultPrice = CDbl(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultOrderEntryPrice, CStr(0)))
            glngDefaultQuantity = CLng(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultOrderEntryQuantity, CStr(0)))
            glngDefaultDisclosedQuantity = CLng(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultOrderEntryDQ, CStr(0)))
            glngDQPercentage = CLng(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultDQPercentage, CStr(0)))
            glngDefaultProtectionPercentage = CDbl(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultOrderEntryProtectionPercentage, CStr(0)))
            gblnDefaultSettingOfProClientIfApplicable = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultProClientSelection, CStr(False)))
            ' Search delays in milliseconds, 300 for scrip search and 1000 for user search when
            ' nothing is stored.
            glngScripSearchTimeDelayInMilliSeconds = CLng(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DelayInScripSearchInMW, "300"))
            glngUserSearchTimeDelayInMilliSeconds = CLng(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DelayInUserSearch, "1000"))

            ' Order limits stay as strings, and an empty string means no limit was saved.
            gstrMaxOrderQuantity = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MaxOrderQuantity, "")
            gstrMinOrderQuantity = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MinOrderQuantity, "")
            gstrMaxOrderValue = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MaxOrderValue, "")


            gblnShowAdminPopUp = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowAdminPopUp, CStr(True)))
            gblnDisableConfirmationPopUp = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DisableConfirmationPopUp, CStr(False)))

            ' Both the buy/sell control and the quote order-entry form get the same retain-client
            ' flag, so the two entry paths behave alike.
            OrderEntry.BuySellControl.RETAIN_CLIENT = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.RetainClient, CStr(False)))
            frmQuoteOrderEntry.RETAIN_CLIENT = OrderEntry.BuySellControl.RETAIN_CLIENT
            gstrAccountPrefix = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.AccountPrefix, "")

            ' A prefix made only of whitespace counts as empty. For example, "  " hides the prefix
            ' and clears it, while "AB" shows it and stores "AB" untrimmed.
            If gstrAccountPrefix.Trim.Length > 0 Then
                BackOffice.ShowOrderEntryAccountPrfix = True

                BackOffice.OrderEntryAccountPrefix = gstrAccountPrefix
            Else
                BackOffice.ShowOrderEntryAccountPrfix = False
                BackOffice.OrderEntryAccountPrefix = ""
            End If

            ' The report prefix goes straight to BackOffice, with none of the empty check applied
            ' to the order-entry prefix.
            gstrRptAccountPrefix = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ReportAccountPrefix, "")
            BackOffice.AccountPrefix = gstrRptAccountPrefix

            gblnRefreshBooksOnBroadcast = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.RefreshBooksOnBroadcast, CStr(False)))
            gblnRefreshMTM = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.RefreshMTMInNetPostion, CStr(False)))

            gblnOnlineMTMPL = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowOnlineMTMPL, CStr(False)))
            gblnOnlineMTMPL = False

            gblnFloatingIndices = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.FloatingIndices, CStr(False)))
            ' Number of highlighted decimals in the MBP market watch, 2 by default.
            gintHighlightedDecInMBPMW = CInt(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.HighlightedDecimal, CStr(2)))
            gblnDisplaySelectedContractInAdd = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DisplaySelectedContractInAdd, CStr(False)))



            OrderEntry.BuySellControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.AccountCode, "") 'for faster user's order entry


            ' Default order retention status, Constants.General.EOTODY when none is stored.
            gstrOrdRetentionStatus = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.OrdRetentionStatus, Constants.General.EOTODY) ' To get default Order retention status
            gblnDoNotCloseMWonLock = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DoNotCloseMWonLock, CStr(False)))

            gblnSaveWindowLocationAndState = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.SaveWindowLocationAndState, CStr(False)))

            gblnShowDownloadScriptsWarningOnLogin = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowDownloadScriptsWarningOnLogin, CStr(True)))


            ' Arbitrage price and volume types have defaults from Constants.General. The volume
            ' value is empty when nothing is stored.
            gstrArbitrageOrderPriceType = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ArbitrageOrderPriceType, Constants.General.ARBITRAGE_ORDERPRICE_TYPE_LTP)
            gstrArbitrageOrderVolumeType = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ArbitrageOrderVolumeType, Constants.General.ARBITRAGE_ORDERVOLUME_TYPE_FIXED)
            gstrArbitrageOrderVolumeValue = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ArbitrageOrderVolumeValue, "")

            gblnControlOnOrderEntry = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ControlOnOrderEntry, CStr(True)))
            gblnCustomOrderEntryKeys = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.CustomOrderEntryKeys, CStr(False)))
            gblnPromptIf_T_GroupScrip = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.PromptUserInTGroup, CStr(False)))
            gstrOrderKey1 = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.CustomOrderKey1, "")
            gstrOrderKey2 = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.CustomOrderKey2, "")
            gblnShowOrderDetails = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowOrderDetails, CStr(False)))
            ' Name of the order-entry control that receives focus, "Quantity" by default.
            gstrSetFocusOnControl = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.FocusOnOrderControl, "Quantity")
            gblnShowSingleLineBroadCast = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowSingleLineBroadCast, CStr(False)))
            gobjInteractiveMessageFont = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.SelectedInteractiveMessageFont, Constants.General.INTERACTIVE_FONT)
            gobjIndicesFont = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.SelectedIndicesFont, Constants.General.INDICES_FONT)
            gstrBUYConfirmMsgColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.BUYConfirmMsgColor, Constants.General.BUYConfirmMsgColor)
            gstrSELLConfirmMsgColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.SELLConfirmMsgColor, Constants.General.SELLConfirmMsgColor)
            gstrBUYTradeMsgColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.BUYTradeMsgColor, Constants.General.BUYTradeMsgColor)
            gstrSELLTradeMsgColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.SELLTradeMsgColor, Constants.General.SELLTradeMsgColor)
            gobjMBPBuyForeColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPBuyFOREColor, Constants.General.MBPBUYColor)
            gobjMBPSellForeColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPSellFOREColor, Constants.General.MBPSELLColor)
            gobjMBPBuyBackColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPBuyBackGroundColor, Constants.General.MBPBUYBackGroundColor)
            gobjMBPSellBackColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPSellBackGroundColor, Constants.General.MBPSELLBackGroundColor)
            gblnTimeInStatusStripDefault = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.TimeInStatusStripDefault, CStr(True)))
            gblnDownloadClientMasterOnLogin = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DownloadClientMasterOnLogin, CStr(True)))
            gstrTimeInStatusStripForeColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.TimeInStatusStripForeGroundColor, "")
            gstrTimeInStatusStripBackColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.TimeInStatusStripBackGroundColor, "")
            gblnSetBlankBankOfficeId = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.SetBlankBackOfficeId, CStr(False)))
            ' Runs after the control-on-order-entry flag is read, so both order-entry surfaces get
            ' the loaded value.
            OrderEntry.BuySellControl.CONTROL_ON_ORDER_ENTRY = gblnControlOnOrderEntry

            frmQuoteOrderEntry.CONTROL_ON_ORDER_ENTRY = gblnControlOnOrderEntry
            OrderEntry.BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.AlwaysUseDefaultExchange, CStr(False)))
            ' Gets the exchange after the validity check above, so the control sees the
            ' replacement value, not an invalid stored one.
            OrderEntry.BuySellControl.DEFAULT_EXCHANGE = gstrDefaultExchange
            gblnUSEColorReports = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.UseColoredReports, CStr(False)))
            InheritedList.InheritedList.USE_COLORS = gblnUSEColorReports
            FasTradeListview.ObjectListView.UseColor = gblnUSEColorReports

            ' Freeze key books and Cancel All default to True. Square Off in net position defaults
            ' to False.
            gblnFeezeKeyBooks = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.FreezeKeyBooks, CStr(True)))
            gblnShowSquareOffInNetPosition = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowSquareOffInNetPosition, CStr(False)))
            gblnShowCancelAllInOrderBook = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowCancelAllInOrderBook, CStr(True)))
            frmMultiLegMW.SHOW_HEADER = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowHeader, CStr(True)))
            frmMultiLegMW.SHOW_TITLE_BAR = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowTitleBar, CStr(True)))
            gblnBeepOnTrade = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.BeepOnTrade, CStr(False)))
            frmMarketByPrice.ShowConciseMBP = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPConcise, CStr(False)))
            frmMarketByPrice.HideGridLines = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPHideGridLines, CStr(False)))
            ' One stored key, MBPHideGridLines, drives grid lines in both the regular and the
            ' auction MBP forms.
            frmAuctionMBP.HideGridLines = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.MBPHideGridLines, CStr(False)))
            'Trade Ticker Setting
            TradeTickerSettings.ShowTradeTicker = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowTradeTicker, CStr(False)))
            ' The panel count is passed on as the raw string, "5" by default.
            TradeTickerSettings.NoOfPanels = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.TradeTickerNoOfPanels, "5")
            ' Colour defaults are ARGB integers written as decimal text. Color.Blue.ToArgb() is
            ' -16776961, giving "-16776961", and Color.Red gives "-65536".
            TradeTickerSettings.BuyColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.TradeTickerBuyColor, System.Drawing.Color.Blue.ToArgb().ToString())
            TradeTickerSettings.SellColor = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.TradeTickerSellColor, System.Drawing.Color.Red.ToArgb().ToString())
            ' These two lines make exactly one of the trade ticker bar and the normal status bar
            ' visible.
            gfrmMDIMain.sbarTradeTicker.Visible = TradeTickerSettings.ShowTradeTicker
            gfrmMDIMain.sbarStatus.Visible = Not TradeTickerSettings.ShowTradeTicker
            MultiLegMW.MultiLegMW.ShowSymbolColor = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ShowSymbolColor, CStr(False)))
            gstrDefaultIndices = UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.DefaultIndices, "")
            gblnResizeMainWindow = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.ResizeMainWindow, CStr(False)))
            gblnAutoShowExchangeTime = CBool(UserSettings.GetValueFromKey(gobjSQLLiteUserScreenFieldsCon, UserSettings.AutoShowExchangeTime, CStr(False)))
            ' GUI.FormDetails follows the same save-window-state flag that was read from the store
            ' above.
            GUI.FormDetails.SaveWindowsLocationAndSize = gblnSaveWindowLocationAndState
            If gblnSaveWindowLocationAndState Then
                UserWindowSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
                ' Positions are read from the database only when the cache is Nothing or empty, so
                ' a repeat call keeps positions already loaded for this session.
                If GUI.FormDetails.WindowsLocationAndSize Is Nothing OrElse GUI.FormDetails.WindowsLocationAndSize.Count = 0 Then
                    GUI.FormDetails.WindowsLocationAndSize = UserWindowSettings.GetWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
                End If
            Else
                ' When saving window state is off, the cache is cleared so forms fall back to
                ' their own layouts.
                GUI.FormDetails.WindowsLocationAndSize = Nothing
            End If
        Catch ex As Exception
            ' Errors only go to the trace output, and the caller is not told that loading stopped
            ' early.
            Trace.WriteLine("Error in GetUserSettings : " & ex.Message)

        Finally
        End Try

    End Sub

End Module
