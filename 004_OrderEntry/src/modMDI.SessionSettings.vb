' Saves and restores per-user and global preferences for the order entry screens, and keeps two
' small text files for the chosen settings profile and the last logged-in user. Preferences live
' in module-wide globals and in shared members of other controls and forms. The save routines
' write each one as a key/value row under the logged-in user's id. The three back-colour flags are
' global and go under user id 0, read back through matching Get routines. Window layouts go to the
' SQL store when gblnLDBSelf or gblnLDBAll is set, and to the SQLite store otherwise.
' InitializeAdminJunior fills the shared login details with sub-user data and hands that one
' object to two other components.
Option Strict Off
Option Explicit On

Imports GUI
Imports Constants.UserTypes
Imports LoginBackOfficeIdControl
Imports LoginBackOfficeIdControl.Classes
Imports Constants
Imports Finisar.SQLite

#Region "Imports"

Imports System.Deployment.Application
Imports System.ServiceProcess
Imports UtilityOrderMatchAPI
Imports OrderEntry
Imports DataBaseFactory
Imports MultilegSelectionControl
Imports TradingConstants
Imports MW
Imports InstrumentIdentifier
Imports LDB.User
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Web.Script.Serialization

#End Region

Partial Module modMDI


#Region "Function To Save Setting On Log Out And Log In"

    ''' <summary>
    ''' Writes every current preference to the SQL user-settings store under the logged-in user's
    ''' id, one SetValueForKey call per key. It returns True only after the last key is written. An
    ''' exception from any call stops the remaining writes, and keys already written stay stored.
    ''' Because the Catch has no Return, the Boolean function then yields its default, False.
    ''' </summary>
    Public Function SaveUserSettingsSQL() As Boolean
        Try

            ' Validate the login details
            If gobjUtilityLoginDetails Is Nothing OrElse gobjUtilityLoginDetails.UserId = 0 Then Return False

            'Open The user Screen Fields Table
            If gobjUserScreenFieldsConn Is Nothing OrElse gobjUserScreenFieldsConn.State = ConnectionState.Closed Then
                ' The table is opened only when there is no connection or it is closed, so a
                ' connection left open by an earlier save or load is reused.
                UserSettingsSQL.OpenTable(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
            End If

            ' A blank or all-space default exchange is replaced by the NSE exchange string from
            ' gobjUtilityEMS before saving. This updates the global itself as well as the stored
            ' DefaultMarket value.
            If gstrDefaultExchange.Trim().Length <= 0 Then
                gstrDefaultExchange = gobjUtilityEMS.GetExchangeString(Constants.General.EX_NSE_VALUE)
            End If
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultMarket, gstrDefaultExchange)
            ' Some values are passed as they are and others through ToString. With Option Strict
            ' Off, the ones passed as they are get converted implicitly to whatever parameter type
            ' SetValueForKey declares.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.UseDefaultOrderDQ, gblnUseDefaultDQ)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.UseDefaultOrderDQPercentage, gblnUseDefaultDQPercent)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.UseDefaultOrderPice, gblnUseDefaultPrice)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.UseDefaultOrderQuantity, gblnUseDefaultQuantity)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.UseDefaultOrderProtectionPercentage, gblnUseDefaultProtectionPercentage)

            ' Each default (price, quantity, disclosed quantity, DQ percentage, protection
            ' percentage) is stored next to its UseDefault flag above, so both halves of a setting
            ' are saved together.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultOrderEntryPrice, glngDefaultPrice)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultOrderEntryQuantity, glngDefaultQuantity)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultOrderEntryDQ, glngDefaultDisclosedQuantity)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultDQPercentage, glngDQPercentage)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultOrderEntryProtectionPercentage, glngDefaultProtectionPercentage)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultProClientSelection, gblnDefaultSettingOfProClientIfApplicable)
            ' The default market watch id comes from the login details object, not from a module
            ' global.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultMarketWatch, gobjUtilityLoginDetails.DefaultMWID)

            ' The two search delays are stored as the millisecond values held in the globals.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DelayInScripSearchInMW, glngScripSearchTimeDelayInMilliSeconds)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DelayInUserSearch, glngUserSearchTimeDelayInMilliSeconds)

            ' The order quantity and value limits are held and saved as strings.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MaxOrderQuantity, gstrMaxOrderQuantity)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MinOrderQuantity, gstrMinOrderQuantity)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MaxOrderValue, gstrMaxOrderValue)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowAdminPopUp, gblnShowAdminPopUp.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DisableConfirmationPopUp, gblnDisableConfirmationPopUp.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowDownloadScriptsWarningOnLogin, gblnShowDownloadScriptsWarningOnLogin.ToString)
            ' RetainClient is read from a shared member of BuySellControl. Preferences owned by
            ' other controls and forms are saved in the same pass as the module globals, so those
            ' types must be loaded before this runs.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.RetainClient, BuySellControl.RETAIN_CLIENT.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ReportAccountPrefix, gstrRptAccountPrefix)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.AccountPrefix, gstrAccountPrefix)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.RefreshBooksOnBroadcast, gblnRefreshBooksOnBroadcast.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.RefreshMTMInNetPostion, gblnRefreshMTM.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowOnlineMTMPL, gblnOnlineMTMPL.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.FloatingIndices, gblnFloatingIndices.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.HighlightedDecimal, gintHighlightedDecInMBPMW.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DisplaySelectedContractInAdd, gblnDisplaySelectedContractInAdd.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.OrdRetentionStatus, gstrOrdRetentionStatus)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DoNotCloseMWonLock, gblnDoNotCloseMWonLock.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.SaveWindowLocationAndState, gblnSaveWindowLocationAndState.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.SetBlankBackOfficeId, gblnSetBlankBankOfficeId.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ArbitrageOrderPriceType, gstrArbitrageOrderPriceType)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ArbitrageOrderVolumeType, gstrArbitrageOrderVolumeType)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ArbitrageOrderVolumeValue, gstrArbitrageOrderVolumeValue)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ControlOnOrderEntry, gblnControlOnOrderEntry.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.CustomOrderEntryKeys, gblnCustomOrderEntryKeys.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.CustomOrderKey1, gstrOrderKey1)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.CustomOrderKey2, gstrOrderKey2)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowOrderDetails, gblnShowOrderDetails.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.FocusOnOrderControl, gstrSetFocusOnControl)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.AlwaysUseDefaultExchange, BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowSingleLineBroadCast, gblnShowSingleLineBroadCast.ToString)

            ' Fonts are stored as the text their ToString returns. Whatever loads them back has to
            ' turn that text into a font again.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.SelectedInteractiveMessageFont, gobjInteractiveMessageFont.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.SelectedIndicesFont, gobjIndicesFont.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.BUYConfirmMsgColor, gstrBUYConfirmMsgColor.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.SELLConfirmMsgColor, gstrSELLConfirmMsgColor.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.BUYTradeMsgColor, gstrBUYTradeMsgColor.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.SELLTradeMsgColor, gstrSELLTradeMsgColor.ToString)

            ' The MBP fore and back colours, like the message colours above, are stored as
            ' ToString text.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MBPBuyFOREColor, gobjMBPBuyForeColor.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MBPSellFOREColor, gobjMBPSellForeColor.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MBPBuyBackGroundColor, gobjMBPBuyBackColor.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MBPSellBackGroundColor, gobjMBPSellBackColor.ToString)

            ' The back-office id of the previous order, held on BuySellControl, is saved under the
            ' AccountCode key.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.AccountCode, BuySellControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.TimeInStatusStripDefault, gblnTimeInStatusStripDefault.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.TimeInStatusStripForeGroundColor, gstrTimeInStatusStripForeColor.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.TimeInStatusStripBackGroundColor, gstrTimeInStatusStripBackColor.ToString)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DownloadClientMasterOnLogin, gblnDownloadClientMasterOnLogin.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.BeepOnTrade, gblnBeepOnTrade.ToString)
            ' The header and title-bar flags are taken from frmMultiLegMW, and the MBP flags below
            ' from frmMarketByPrice, through their shared members.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowHeader, frmMultiLegMW.SHOW_HEADER)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowTitleBar, frmMultiLegMW.SHOW_TITLE_BAR)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MBPConcise, frmMarketByPrice.ShowConciseMBP)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.MBPHideGridLines, frmMarketByPrice.HideGridLines)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowTradeTicker, TradeTickerSettings.ShowTradeTicker.ToString)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.TradeTickerNoOfPanels, TradeTickerSettings.NoOfPanels)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.TradeTickerBuyColor, TradeTickerSettings.BuyColor)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.TradeTickerSellColor, TradeTickerSettings.SellColor)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowSymbolColor, MultiLegMW.MultiLegMW.ShowSymbolColor)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.UseColoredReports, gblnUSEColorReports)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.FreezeKeyBooks, gblnFeezeKeyBooks)

            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowSquareOffInNetPosition, gblnShowSquareOffInNetPosition)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowCancelAllInOrderBook, gblnShowCancelAllInOrderBook)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ResizeMainWindow, gblnResizeMainWindow)
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.AutoShowExchangeTime, gblnAutoShowExchangeTime)

            ' The default indices are read from the main MDI form, so gfrmMDIMain must exist at
            ' save time. This is the last write before the True result.
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.DefaultIndices, gfrmMDIMain.GetIndicesByTag())
            Return True
        Catch exp As Exception
            ' The failure is only traced. Keys after the failing one are not written for this
            ' call.
            Trace.WriteLine("Error in SaveUserSettingsSQL : " & exp.Message)
        Finally

        End Try
    End Function

    ' This procedure is used to save window locations.
    Public Sub saveWindowLocations()
        ' Does nothing unless a user with a nonzero id is logged in and
        ' gblnSaveWindowLocationAndState is True. Either LDB flag selects the SQL store; with
        ' neither flag set, the SQLite store is used. In both branches the user-settings table is
        ' opened only if its connection is missing or closed. The window-settings table is then
        ' opened on that same connection every time, before the layouts in
        ' FormDetails.WindowsLocationAndSize are saved. Any exception is swallowed with no trace.
        Try
            If gobjUtilityLoginDetails Is Nothing OrElse gobjUtilityLoginDetails.UserId = 0 Then Return
            If gblnLDBSelf = True Or gblnLDBAll = True Then
                If gblnSaveWindowLocationAndState = True Then
                    If gobjUserScreenFieldsConn Is Nothing OrElse gobjUserScreenFieldsConn.State = ConnectionState.Closed Then
                        UserSettingsSQL.OpenTable(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
                    End If
                    UserWindowSettingsSQL.OpenTable(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
                    UserWindowSettingsSQL.SaveWindowsLocationAndSize(gobjUserScreenFieldsConn, FormDetails.WindowsLocationAndSize, True)
                End If
            Else
                If gblnSaveWindowLocationAndState = True Then
                    If gobjSQLLiteUserScreenFieldsCon Is Nothing OrElse gobjSQLLiteUserScreenFieldsCon.State = ConnectionState.Closed Then
                        UserSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
                    End If
                    ' The SQLite branch uses the same steps as the SQL branch but goes through
                    ' gobjSQLLiteUserScreenFieldsCon and the UserSettings and UserWindowSettings
                    ' types.
                    UserWindowSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
                    UserWindowSettings.SaveWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, FormDetails.WindowsLocationAndSize, True)
                End If
            End If
        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the three back-colour flags in the SQLite global table under user id 0, so they apply
    ''' regardless of who logs in. There is no Try, so a failure reaches the caller.
    ''' </summary>
    Public Sub SaveOnGlobalLevel()
        UserSettings.OpenGlobalTable(gobjGlobalUserScreeFieldsConnection)
        UserSettings.SetValueForKey(gobjGlobalUserScreeFieldsConnection, 0, UserSettings.ShowButtonBackColor, gblnShowButtonBackColor)
        UserSettings.SetValueForKey(gobjGlobalUserScreeFieldsConnection, 0, UserSettings.ShowTabBackColor, gblnShowTabBackColor)
        UserSettings.SetValueForKey(gobjGlobalUserScreeFieldsConnection, 0, UserSettings.ShowFormBackColor, gblnShowFormBackColor)
    End Sub

    ''' <summary>
    ''' Counterpart of SaveOnGlobalLevel for the SQL global store. It uses the UserSettings key
    ''' constants, so both stores share key names. Like SaveOnGlobalLevel, it lets exceptions reach
    ''' the caller.
    ''' </summary>
    Public Sub SaveOnGlobalLevelSQL()
        UserSettingsSQL.OpenGlobalTable(gobjSQLGlobalUserScreensConn)
        UserSettingsSQL.SetValueForKey(gobjSQLGlobalUserScreensConn, 0, UserSettings.ShowButtonBackColor, gblnShowButtonBackColor)
        UserSettingsSQL.SetValueForKey(gobjSQLGlobalUserScreensConn, 0, UserSettings.ShowTabBackColor, gblnShowTabBackColor)
        UserSettingsSQL.SetValueForKey(gobjSQLGlobalUserScreensConn, 0, UserSettings.ShowFormBackColor, gblnShowFormBackColor)
    End Sub

#End Region


    ''' <summary>
    ''' Builds the sub-user data for the logged-in user from LDB.User and copies it into
    ''' gobjUtilityLoginDetails. CheckForUsersWithOwnerId is called first, and the list properties
    ''' are read only after it.
    ''' </summary>
    Public Sub InitializeAdminJunior()
        Dim adminOrJunior As Boolean = False
        Dim arrstrSubUserBackOfficeIds As ArrayList
        Dim objUserDetails As New LDB.User
        Dim arrstrSubUsersLoginIDs As ArrayList
        Dim subUsersIds As ArrayList
        Dim subUserDetailsForSmartSearch As ArrayList
        Dim instList As ArrayList

        Try
            adminOrJunior = objUserDetails.CheckForUsersWithOwnerId()
            arrstrSubUserBackOfficeIds = objUserDetails.SubUsersBackOfficeIds
            arrstrSubUsersLoginIDs = objUserDetails.SubUsersLoginIds

            subUserDetailsForSmartSearch = objUserDetails.SubUserDetailsForSmartSearch
            subUsersIds = objUserDetails.SubUsersIds

            instList = objUserDetails.InstitutionalClients

            ' HasSubUsers and NumberOfSubUsers come only from the sub-user id list. For example,
            ' three ids give True and 3, while Nothing or an empty list gives False and 0.
            If subUsersIds IsNot Nothing AndAlso subUsersIds.Count > 0 Then
                gobjUtilityLoginDetails.HasSubUsers = True 'Set the "SubUsers" Property
                gobjUtilityLoginDetails.NumberOfSubUsers = subUsersIds.Count ' Count Of the Sub Users
            Else
                gobjUtilityLoginDetails.HasSubUsers = False 'Set the "SubUsers" Property to False
                gobjUtilityLoginDetails.NumberOfSubUsers = 0 ' Number Of Subusers is Zero
            End If

            ' ArrayList.ToArray(Type) builds a typed array and throws InvalidCastException if an
            ' element is not of that type. A list that is Nothing raises an exception here
            ' instead. Either way the Catch traces it, and the properties assigned before the
            ' failure keep their new values.
            gobjUtilityLoginDetails.SubUserBackOfficeIds = arrstrSubUserBackOfficeIds.ToArray(GetType(String))
            gobjUtilityLoginDetails.SubUserLoginIds = arrstrSubUsersLoginIDs.ToArray(GetType(String))

            gobjUtilityLoginDetails.SubUserIds = subUsersIds.ToArray(GetType(String))
            ' The smart-search details and the institutional clients are converted to
            ' Utilities.UserDetails arrays rather than strings.
            gobjUtilityLoginDetails.SubUserDetailsForSmartSearch = subUserDetailsForSmartSearch.ToArray(GetType(Utilities.UserDetails))
            gobjUtilityLoginDetails.InstitutionalClients = instList.ToArray(GetType(Utilities.UserDetails))

            ' The same login details object is handed to both components, so they see the sub-user
            ' arrays set above. This must come after those assignments.
            LoginBackOfficeIdControl.User.LoginDetails = gobjUtilityLoginDetails
            LDB.User.LoginDetails = gobjUtilityLoginDetails
        Catch exp As Exception
            Trace.WriteLine("Error in InitializeAdminJunior : " & exp.Message)
        End Try
    End Sub

#Region "GET SAVED SETTING ON LOG OUT AND LOG IN"


    ''' <summary>
    ''' Loads the three back-colour flags from the SQLite global table, passing CStr(True), the text
    ''' "True", as the third argument. The results go into Boolean globals. Under Option Strict Off
    ''' they are converted implicitly, so a value that cannot become a Boolean throws. The exception
    ''' is traced below, and the flags not yet read keep their earlier values.
    ''' </summary>
    Public Sub GetGlobalSettings()
        Try
            UserSettings.OpenGlobalTable(gobjGlobalUserScreeFieldsConnection)
            gblnShowButtonBackColor = UserSettings.GetValueFromKey(gobjGlobalUserScreeFieldsConnection, UserSettings.ShowButtonBackColor, CStr(True))
            gblnShowTabBackColor = UserSettings.GetValueFromKey(gobjGlobalUserScreeFieldsConnection, UserSettings.ShowTabBackColor, CStr(True))
            gblnShowFormBackColor = UserSettings.GetValueFromKey(gobjGlobalUserScreeFieldsConnection, UserSettings.ShowFormBackColor, CStr(True))
        Catch ex As Exception
            Trace.WriteLine("Error in GetGlobalSettings." + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the same three flags from the SQL global store, using the same UserSettings key names
    ''' that SaveOnGlobalLevelSQL writes.
    ''' </summary>
    Public Sub GetGlobalSettingsSQL()
        Try
            UserSettingsSQL.OpenGlobalTable(gobjSQLGlobalUserScreensConn)
            gblnShowButtonBackColor = UserSettingsSQL.GetValueFromKey(gobjSQLGlobalUserScreensConn, UserSettings.ShowButtonBackColor, CStr(True))
            gblnShowTabBackColor = UserSettingsSQL.GetValueFromKey(gobjSQLGlobalUserScreensConn, UserSettings.ShowTabBackColor, CStr(True))
            gblnShowFormBackColor = UserSettingsSQL.GetValueFromKey(gobjSQLGlobalUserScreensConn, UserSettings.ShowFormBackColor, CStr(True))
        Catch ex As Exception
            Trace.WriteLine("Error in GetGlobalSettingsSQL." + ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens the SQLite user table for the logged-in user. Then, only when an LDB flag is set, it
    ''' calls the main form's CopyDataBases with the "UserScreenFields_Express" name, the user
    ''' screen fields database constant and the SQL connection. It needs gobjUtilityLoginDetails to
    ''' be set. With no Try here, errors reach the caller.
    ''' </summary>
    Public Sub CopyUserScreenFieldsToExpress()
        UserSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
        If gblnLDBAll = True Or gblnLDBSelf = True Then
            gfrmMDIMain.CopyDataBases("UserScreenFields_Express", Constants.General.DATABASE_USER_SCREEN_FIELDS, gobjUserScreenFieldsConn, False, gobjUtilityLoginDetails.UserId, False)
        End If
    End Sub

    ''' <summary>
    ''' Sets gstrCurrSettingsFile from the first line of CURRENT_SETTINGS_FILE, trimmed. A missing
    ''' file, an empty file or a blank first line all give "LAN". For example, a first line of " WAN
    ''' " gives "WAN". Lines after the first are ignored.
    ''' </summary>
    Public Sub getCurrSettingsFile()
        Try
            If IO.File.Exists(CURRENT_SETTINGS_FILE) Then
                Dim objSR As New IO.StreamReader(CURRENT_SETTINGS_FILE)
                Dim strTemp As String = objSR.ReadLine()
                If strTemp Is Nothing OrElse strTemp.Trim().Length = 0 Then
                    gstrCurrSettingsFile = "LAN"
                Else
                    gstrCurrSettingsFile = strTemp.Trim()
                End If
                ' After an exception the reader is not closed on this path, and the global keeps
                ' whatever value it had before the call.
                If Not objSR Is Nothing Then objSR.Close()
            Else
                gstrCurrSettingsFile = "LAN"
            End If
        Catch exp As Exception
            ' Read errors are traced, and the current settings name is not reset.
            Trace.WriteLine(" Error while Reading the current setting file name." + exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes gstrCurrSettingsFile as the single line that getCurrSettingsFile reads back. This
    ''' StreamWriter constructor overwrites any existing file instead of appending, so the file only
    ''' ever holds the latest name. Write errors are ignored without a trace.
    ''' </summary>
    Public Sub setCurrSettingsFile()
        Try
            Dim objSW As New IO.StreamWriter(CURRENT_SETTINGS_FILE)
            objSW.WriteLine(gstrCurrSettingsFile)
            objSW.Flush()
            objSW.Close()
        Catch exp As Exception

        End Try
    End Sub

#Region "Method to getLastLoggedUser"
    '<Summary>
    '                 For auto log-in if last user logged in same loginid 
    '                 will be used for next log in also.
    '<Summary>
    Public Function getLastLoggedUser() As String
        Dim strRetVal As String = ""
        Try
            ' Leading and trailing spaces are trimmed from the name, so " user1 " is returned as
            ' "user1".
            If IO.File.Exists(LAST_LOGGED_USER_FILE) Then
                Dim objSR As New IO.StreamReader(LAST_LOGGED_USER_FILE)
                ' An empty file makes ReadLine return Nothing, which leaves strRetVal as "" as
                ' well. Callers therefore get "" for a missing, empty or
                ' unreadable file, and never Nothing. Only the first line is read.
                Dim strTemp As String = objSR.ReadLine()
                If strTemp IsNot Nothing Then strRetVal = strTemp.Trim()
                If Not objSR Is Nothing Then objSR.Close()
            End If
        Catch exp As Exception
            strRetVal = ""
        End Try
        Return strRetVal
    End Function
#End Region

End Module
