' Reads the logged-in user's stored preferences into module-level globals and into shared
' properties of the order entry, market watch, market-by-price, ticker and list controls. It also
' resets globals and closes connections, fills an order-retention combo, and shows one shared
' scrip-add form. GetUserSettingsSQL opens the user's settings table first, then reads each key
' with GetValueFromKey, passing a string default for keys that are not stored. Each value is
' stored as text and converted with CType or CBool. Some reads depend on earlier ones: the default
' exchange and the order-entry control flag are read first and copied to other classes later. One
' outer Try covers all the reads, and errors go only to Trace.
#Region " Imports "

Imports UTILITIES
Imports CommonFaades
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports TradeTicker
Imports Finisar.SQLite
Imports Constants
Imports SocketConnection

#End Region

Partial Module modMDI

#Region " Member Variables "


#Region "Color Preferences Variables"
#End Region


    ''This variable is defined to set the value for whether the keybooks are to be freezed after logon or not on 17072012
    ''This variable is defined to set the value for whether the Square off button is to be visible in the net position or not on 31072012
    ''This variable is defined to set the value for whether the colors are to be used for GUI elements on 12102012

#Region " Local Database Variables "

    ''Flg to check if Local DataBase it to be used or not

#End Region

    ''flag to set value of ShowOrderDetails or not

    ''flag to set use default Disclosed Quantity Percentage OR NOT

    ''flag to set use default Disclosed Quantity OR NOT

#Region "Time in Status Strips variables"
#End Region

#Region "Account Prefix (09 Jan 2014)"
#End Region


#Region "For Variable DelayInScripSearchInMW and Delay Search in User Settings (24 Feb 2014)"
#End Region
#Region "For Function Single Line Broadcast (17/06/2014)"
#End Region
#Region "Set Focus On Control (2 Jan 2015)"
#End Region

#Region "RPCS Master Change (10 April 2015)"
#End Region

#Region "" ''BSE Changes 

#End Region

    ''Key Maps -Broadcast the Custom Key Maps through a User Setting Provision.

    ''variable to store User settings value for Arbitrage order
#End Region

    ''''Purpose: Function to Get User Settings(Moved from Userinfo)

    Sub GetUserSettingsSQL()
        ' A failing read or conversion jumps straight to the Catch, so every setting after that
        ' point keeps whatever value it held before this call.
        Try
            ' The table must be opened for this user id before any GetValueFromKey call, because
            ' all the reads below use the same connection.
            UserSettingsSQL.OpenTable(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)

            ' If no market is stored for the user, General.EX_NSE becomes the default exchange.
            gstrDefaultExchange = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultMarket, General.EX_NSE)

            ' The exchange is only checked when the EMS utility object exists; otherwise the
            ' stored value is used without checking.
            If Not gobjUtilityEMS Is Nothing Then
                ' The exchange name is turned into an id and the id is checked, so a stored name
                ' that resolves to an invalid id triggers the fallback.
                If gobjUtilityEMS.IsValidExchange(gobjUtilityEMS.GetExchangeId(gstrDefaultExchange)) = False Then
                    Dim lstrExchanges() As String = gobjUtilityEMS.GetValidExchanges(False)
                    ' When the valid-exchange list is empty, the stored but invalid exchange is
                    ' kept.
                    If lstrExchanges.Length > 0 Then
                        gstrDefaultExchange = lstrExchanges(0)
                    End If
                End If
            End If
            ' An empty string is stored when the user has no default market watch.
            gobjUtilityLoginDetails.DefaultMWID = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultMarketWatch, "")
            ' Booleans are stored as text. CType(False, String) gives "False" as the default, and
            ' CType converts it back. Stored text that is not a boolean throws, which ends the
            ' loading at this key.
            gblnUseDefaultDQ = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.UseDefaultOrderDQ, CType(False, String)), Boolean)
            gblnUseDefaultDQPercent = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.UseDefaultOrderDQPercentage, CType(False, String)), Boolean)
            gblnUseDefaultPrice = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.UseDefaultOrderPice, CType(False, String)), Boolean)
            gblnUseDefaultQuantity = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.UseDefaultOrderQuantity, CType(False, String)), Boolean)
            gblnUseDefaultProtectionPercentage = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.UseDefaultOrderProtectionPercentage, CType(False, String)), Boolean)

            ' Numeric defaults are given as the string "0" and converted after reading, so an
            ' empty or non-numeric stored value throws instead of falling back to zero.
            glngDefaultPrice = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultOrderEntryPrice, CType(0, String)), Double)
            glngDefaultQuantity = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultOrderEntryQuantity, CType(0, String)), Long)
            glngDefaultDisclosedQuantity = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultOrderEntryDQ, CType(0, String)), Long)
            glngDQPercentage = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultDQPercentage, CType(0, String)), Long)
            glngDefaultProtectionPercentage = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultOrderEntryProtectionPercentage, CType(0, String)), Double)

            gblnDefaultSettingOfProClientIfApplicable = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultProClientSelection, CType(False, String)), Boolean)
            ' The scrip search delay defaults to 300 ms and the user search delay defaults to 1000
            ' ms when no value is stored.
            glngScripSearchTimeDelayInMilliSeconds = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DelayInScripSearchInMW, "300"), Long)
            glngUserSearchTimeDelayInMilliSeconds = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DelayInUserSearch, "1000"), Long)

            ' The order quantity and value limits stay as raw strings with an empty default, so
            ' these reads cannot fail on conversion.
            gstrMaxOrderQuantity = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MaxOrderQuantity, "")

            gstrMinOrderQuantity = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MinOrderQuantity, "")

            gstrMaxOrderValue = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MaxOrderValue, "")
            ' Unlike most flags here, the admin pop-up flag defaults to True.
            gblnShowAdminPopUp = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowAdminPopUp, CType(True, String)), Boolean)

            gblnDisableConfirmationPopUp = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DisableConfirmationPopUp, CType(False, String)), Boolean)

            ' RETAIN_CLIENT is a shared property of the control, so setting it here affects every
            ' order entry instance.
            OrderEntry.BuySellControl.RETAIN_CLIENT = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.RetainClient, CType(False, String)), Boolean)
            ' The same value is copied to the quote order entry form, so both entry screens follow
            ' one setting.
            frmQuoteOrderEntry.RETAIN_CLIENT = OrderEntry.BuySellControl.RETAIN_CLIENT

            ' The prefix is trimmed only for the emptiness test. A stored " AB" turns the prefix
            ' on and passes " AB" through unchanged, while "   " turns it off and clears it.
            gstrAccountPrefix = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.AccountPrefix, "")
            '' Functionality to set account prefix in Order entry
            If gstrAccountPrefix.Trim().Length > 0 Then
                LoginBackOfficeIdControl.BackOffice.ShowOrderEntryAccountPrfix = True
                LoginBackOfficeIdControl.BackOffice.OrderEntryAccountPrefix = gstrAccountPrefix
            Else
                LoginBackOfficeIdControl.BackOffice.ShowOrderEntryAccountPrfix = False
                LoginBackOfficeIdControl.BackOffice.OrderEntryAccountPrefix = ""
            End If

            ' The report prefix is assigned unconditionally, even when empty, unlike the order
            ' entry prefix above.
            gstrRptAccountPrefix = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ReportAccountPrefix, "")
            LoginBackOfficeIdControl.BackOffice.AccountPrefix = gstrRptAccountPrefix

            'flgs added for bse
            gblnRefreshBooksOnBroadcast = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.RefreshBooksOnBroadcast, CType(False, String)))
            gblnRefreshMTM = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.RefreshMTMInNetPostion, CType(False, String)))
            ' Setting False first means the flag is still False if the conversion on the next line
            ' throws.
            gblnOnlineMTMPL = False
            gblnOnlineMTMPL = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowOnlineMTMPL, CType(False, String)))
            gblnFloatingIndices = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.FloatingIndices, CType(False, String)))
            ' Defaults to 2 highlighted decimals when nothing is stored.
            gintHighlightedDecInMBPMW = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.HighlightedDecimal, CType(2, String)), Integer)
            gblnDisplaySelectedContractInAdd = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DisplaySelectedContractInAdd, CType(False, String)))

            ' Seeds the back-office id of the previous order from the stored account code, with an
            ' empty default.
            OrderEntry.BuySellControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.AccountCode, "")
            ' Defaults to General.EOTODY, which is one of the three values FillEOD offers.
            gstrOrdRetentionStatus = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.OrdRetentionStatus, General.EOTODY)
            gblnDoNotCloseMWonLock = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DoNotCloseMWonLock, CType(False, String)), Boolean)
            gblnSaveWindowLocationAndState = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.SaveWindowLocationAndState, CType(False, String)), Boolean)

            ''gblnShowDownloadScriptsWarningOnLogin flag used to fetch show Dowload Scripts Warning 
            gblnShowDownloadScriptsWarningOnLogin = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowDownloadScriptsWarningOnLogin, CType(True, String)), Boolean)

            ''variables added for arbitrage order
            gstrArbitrageOrderPriceType = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ArbitrageOrderPriceType, General.ARBITRAGE_ORDERPRICE_TYPE_LTP)
            ' The arbitrage defaults match the values that SetGlobalValuesToDefault resets these
            ' globals to.
            gstrArbitrageOrderVolumeType = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ArbitrageOrderVolumeType, General.ARBITRAGE_ORDERVOLUME_TYPE_FIXED)
            gstrArbitrageOrderVolumeValue = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ArbitrageOrderVolumeValue, "")
            ''''variable added for order key maps
            gblnControlOnOrderEntry = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ControlOnOrderEntry, CType(True, String)), Boolean)
            ' The two custom key strings are read whether or not custom keys are enabled.
            gblnCustomOrderEntryKeys = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.CustomOrderEntryKeys, CType(False, String)), Boolean)
            gstrOrderKey1 = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.CustomOrderKey1, "")
            gstrOrderKey2 = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.CustomOrderKey2, "")
            gblnShowOrderDetails = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowOrderDetails, CType(False, String)), Boolean)
            ' If no control is stored, focus goes to "Quantity".
            gstrSetFocusOnControl = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.FocusOnOrderControl, "Quantity")

            ''Added variable for displaying single line broadcast
            gblnShowSingleLineBroadCast = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowSingleLineBroadCast, CType(False, String)))

#Region "Color Preferences Functions"
            ''Added the way to fetch user color using UserSettingsSQL.vb on 13/01/2013 for changed Constants.General
            gobjInteractiveMessageFont = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.SelectedInteractiveMessageFont, General.INTERACTIVE_FONT)
            ' The font defaults come from General constants and are assigned without conversion.
            gobjIndicesFont = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.SelectedIndicesFont, General.INDICES_FONT)
            ' The colour defaults are General constants converted to strings, so colours are kept
            ' as text.
            gstrBUYConfirmMsgColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.BUYConfirmMsgColor, CType(General.BUYConfirmMsgColor, String))
            gstrSELLConfirmMsgColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.SELLConfirmMsgColor, CType(General.SELLConfirmMsgColor, String))
            gstrBUYTradeMsgColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.BUYTradeMsgColor, CType(General.BUYTradeMsgColor, String))
            gstrSELLTradeMsgColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.SELLTradeMsgColor, CType(General.SELLTradeMsgColor, String))
            gobjMBPBuyForeColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPBuyFOREColor, CType(General.MBPBUYColor, String))
            gobjMBPSellForeColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPSellFOREColor, CType(General.MBPSELLColor, String))
            gobjMBPBuyBackColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPBuyBackGroundColor, CType(General.MBPBUYBackGroundColor, String))
            gobjMBPSellBackColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPSellBackGroundColor, CType(General.MBPSELLBackGroundColor, String))
#End Region

            ' The status strip time flag and the client master download flag both default to True.
            gblnTimeInStatusStripDefault = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.TimeInStatusStripDefault, CType(True, String)), Boolean)
            gblnDownloadClientMasterOnLogin = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DownloadClientMasterOnLogin, CType(True, String)), Boolean)
            gstrTimeInStatusStripForeColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.TimeInStatusStripForeGroundColor, "")
            gstrTimeInStatusStripBackColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.TimeInStatusStripBackGroundColor, "")
            gblnSetBlankBankOfficeId = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.SetBlankBackOfficeId, CType(False, String)), Boolean)
            ' gblnControlOnOrderEntry must be read before this line, because its value is copied
            ' here to both order entry classes.
            OrderEntry.BuySellControl.CONTROL_ON_ORDER_ENTRY = gblnControlOnOrderEntry   ''''Key Maps - Assigned the CONTROL_ON_ORDER_ENTRY variable with the the value gblnControlOnOrderEntry from user settings
            frmQuoteOrderEntry.CONTROL_ON_ORDER_ENTRY = gblnControlOnOrderEntry
            ' The always-use-default-exchange flag and the default exchange are both set on the
            ' shared control, so new order entry instances see them.
            OrderEntry.BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.AlwaysUseDefaultExchange, CType(False, String)))
            OrderEntry.BuySellControl.DEFAULT_EXCHANGE = gstrDefaultExchange
            ' One stored flag drives the global and two list control classes, so reports and list
            ' views switch colours together.
            gblnUSEColorReports = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.UseColoredReports, CType(False, String)))
            InheritedList.InheritedList.USE_COLORS = gblnUSEColorReports
            FasTradeListview.ObjectListView.UseColor = gblnUSEColorReports
            '17072012 : To Control the freezing of the Key Books when user freezes a keybook.
            gblnFeezeKeyBooks = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.FreezeKeyBooks, CType(True, String)), Boolean)
            ''Showing Square off button if the user has the previlege to modify the net position (Added on 31072012)
            gblnShowSquareOffInNetPosition = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowSquareOffInNetPosition, CType(False, String)))
            ' The cancel-all button defaults to shown, unlike the square-off button above it.
            gblnShowCancelAllInOrderBook = CBool(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowCancelAllInOrderBook, CType(True, String)))

#Region "Show Header and Title Bar in MLMW"
            ' The header and title bar of the multi-leg market watch both default to shown.
            frmMultiLegMW.SHOW_HEADER = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowHeader, CType(True, String)), Boolean)
            frmMultiLegMW.SHOW_TITLE_BAR = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowTitleBar, CType(True, String)), Boolean)
#End Region

            gblnBeepOnTrade = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.BeepOnTrade, CType(False, String)), Boolean)
            frmMarketByPrice.ShowConciseMBP = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPConcise, CType(False, String)), Boolean)
            frmMarketByPrice.HideGridLines = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPHideGridLines, CType(False, String)), Boolean)
            ' The auction MBP form reads the same MBPHideGridLines key, so both MBP windows share
            ' one grid line setting.
            frmAuctionMBP.HideGridLines = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.MBPHideGridLines, CType(False, String)), Boolean)
            TradeTickerSettings.ShowTradeTicker = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowTradeTicker, CType(False, String)), Boolean)
            ' The panel count is assigned as the string "5" by default, with no conversion here.
            TradeTickerSettings.NoOfPanels = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.TradeTickerNoOfPanels, "5")
            ' The default ticker colours are Color.Blue and Color.Red, stored as their ARGB
            ' integer written in decimal text.
            TradeTickerSettings.BuyColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.TradeTickerBuyColor, System.Drawing.Color.Blue.ToArgb.ToString())
            TradeTickerSettings.SellColor = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.TradeTickerSellColor, System.Drawing.Color.Red.ToArgb.ToString())
            ' The trade ticker strip and the status strip are set to opposite visibility, so only
            ' one shows at a time.
            gfrmMDIMain.sbarTradeTicker.Visible = TradeTickerSettings.ShowTradeTicker
            gfrmMDIMain.sbarStatus.Visible = Not TradeTickerSettings.ShowTradeTicker

            MultiLegMW.MultiLegMW.ShowSymbolColor = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ShowSymbolColor, CType(False, String)), Boolean)
            gstrDefaultIndices = UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.DefaultIndices, "")
            gblnResizeMainWindow = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.ResizeMainWindow, CType(False, String)), Boolean)
            gblnAutoShowExchangeTime = CType(UserSettingsSQL.GetValueFromKey(gobjUserScreenFieldsConn, UserSettingsSQL.AutoShowExchangeTime, CType(False, String)), Boolean)

            '''' Added gblnSaveWindowLocationAndState variable to save the window state on 20120814
            GUI.FormDetails.SaveWindowsLocationAndSize = gblnSaveWindowLocationAndState
            ' Window layouts are loaded only when saving them is enabled; otherwise any layout
            ' already in memory is dropped.
            If gblnSaveWindowLocationAndState = True Then
                ' The window settings table is opened for the same user before the layout read.
                UserWindowSettingsSQL.OpenTable(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
                ' A layout collection that already has entries is kept, so calling this again does
                ' not reload over it.
                If GUI.FormDetails.WindowsLocationAndSize Is Nothing OrElse GUI.FormDetails.WindowsLocationAndSize.Count = 0 Then
                    GUI.FormDetails.WindowsLocationAndSize = UserWindowSettingsSQL.GetWindowsLocationAndSize(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
                End If
            Else
                GUI.FormDetails.WindowsLocationAndSize = Nothing
            End If

        Catch ex As Exception
            ' Only the message is written; nothing is rethrown, so callers cannot tell that the
            ' load stopped early.
            Trace.WriteLine("Error in GetUserSettingsSQL : " + ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Both parameters are ignored, so the result is always the current value of gblnLDBSelf for
    ''' any user or back-office id.
    ''' </summary>
    Function FetchFromLocalDatabase(ByVal plngForUserId As Long, ByVal pstrForBackOfficeId As String) As Boolean
        Return gblnLDBSelf
    End Function

    ''' <summary>
    ''' Resets session globals, closes the local and transaction connections, and clears cached form
    ''' data.
    ''' </summary>
    Sub SetGlobalValuesToDefault()
        Try
            gblnTimeInStatusStripDefault = True
            gblnSpeculative = False
            gstrSocketCompression = SocketHelper.Compression_Normal
            ' Both ticker objects are used without a null check, so if either is Nothing the Catch
            ' is reached and the connection cleanup below is skipped.
            gobjTickerBSE.Visible = False
            gobjTickerNSE.Visible = False


            ''Changes Id #SB-S001-S030313-Key Maps : Initialise the Arbitrage order price type with LTP and volume type as fixed and value to blank
            gstrArbitrageOrderPriceType = General.ARBITRAGE_ORDERPRICE_TYPE_LTP
            ' The arbitrage settings are reset to the same defaults GetUserSettingsSQL uses when
            ' the keys are missing.
            gstrArbitrageOrderVolumeType = General.ARBITRAGE_ORDERVOLUME_TYPE_FIXED
            gstrArbitrageOrderVolumeValue = ""

            ' The connection is closed only if it is not already closed, then disposed and set to
            ' Nothing, so the next session must create a new one.
            If Not gobjSQLLiteUserScreenFieldsCon Is Nothing Then
                If gobjSQLLiteUserScreenFieldsCon.State <> ConnectionState.Closed Then
                    gobjSQLLiteUserScreenFieldsCon.Close()
                End If
                gobjSQLLiteUserScreenFieldsCon.Dispose()
                gobjSQLLiteUserScreenFieldsCon = Nothing
            End If

            ' The transaction connection is handled the same way: closed if open, disposed, and
            ' set to Nothing.
            If Not gobjTransactionConn Is Nothing Then
                If gobjTransactionConn.State <> ConnectionState.Closed Then
                    gobjTransactionConn.Close()
                End If
                gobjTransactionConn.Dispose()
                gobjTransactionConn = Nothing
            End If

            gblnShowDownloadScriptsWarningOnLogin = True

            ' Clearing the key map controller and the form caches makes them rebuild for the next
            ' session.
            gobjKeyMapController = Nothing
            GUI.cmpForm.FormsHash = Nothing
            GUI.cmpForm.FormColumnHash = Nothing
        Catch ex As Exception
            Trace.WriteLine("Error in SetGlobalValuesToDefault : " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the combo before adding, so calling this again does not duplicate the three retention
    ''' values.
    ''' </summary>
    Sub FillEOD(ByRef pcboEOD As GUI.cmpCombobox)
        pcboEOD.Items.Clear()
        pcboEOD.Items.Add(General.EOTODY)
        pcboEOD.Items.Add(General.EOSESS)
        pcboEOD.Items.Add(General.EOSTLM)
        ' Index 1 selects General.EOSESS, the second item added, as the initial choice.
        pcboEOD.SelectedIndex = 1
    End Sub
    ''' <summary>
    ''' Shows the single scrip-add form for a multi-leg market watch, creating it on first use.
    ''' </summary>
    Sub ShowScripAddControl(ByVal pintNoOfLegs As Short, ByVal pobjExchList As ArrayList, ByVal pobjMktList As ArrayList, ByVal pobjLegNames As ArrayList, ByVal plngMWID As Long, ByRef pfrmMW As frmMultiLegMW, ByVal pstrMkt As String)
        Try
            ' One instance is kept in gfrmScripAdd and reused on later calls.
            If gfrmScripAdd Is Nothing Then
                gfrmScripAdd = New frmScripAdd
                ' The form is made an owned form of the MDI main window, so Windows Forms keeps it
                ' in front of that window and minimizes and closes it with that window.
                gfrmMDIMain.AddOwnedForm(gfrmScripAdd)
            End If

            ' The target market watch and the leg information must be set before Show, because
            ' AddScript relies on them.
            gfrmScripAdd.setActiveMW = pfrmMW
            gfrmScripAdd.setInitialInfo(pintNoOfLegs, pobjExchList, pobjMktList, pobjLegNames, plngMWID)
            Try
                ' The form is kept hidden with layout suspended while it is shown and AddScript
                ' runs.
                gfrmScripAdd.Visible = False
                gfrmScripAdd.SuspendLayout()
                gfrmScripAdd.Show()
                gfrmScripAdd.AddScript(pstrMkt)
                gfrmScripAdd.Activate()
                ' Pending window messages are processed before returning, so the form's paint and
                ' activation take effect.
                Application.DoEvents()
                Application.DoEvents()
            Catch ex As Exception
            Finally
                ' ResumeLayout is in Finally, so layout is resumed even if Show or AddScript
                ' throws. Those exceptions, like any in the outer Try, are discarded without
                ' logging.
                gfrmScripAdd.ResumeLayout()
            End Try
        Catch ex As Exception
        End Try
    End Sub
End Module
