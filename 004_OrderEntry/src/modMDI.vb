' Keeps the order entry client's application-wide state as shared module fields: open forms,
' display options, connection settings, worker threads, sockets and database connections, all
' reachable from any code in the project. The StateChange handlers keep the SQL Server connections
' usable by opening a connection when its field is Nothing, or reopening it when its state turns
' Closed, unless gblnMDIClosing shows that the main window is shutting down.
' ReadSettingsInGlobalVars and ReadPortsInGlobalVar both parse the file named in
' gstrCurrSettingsFile and copy its values into the globals here and into the shared
' connection-parameter object. The handlers for per-user databases also read
' gobjUtilityLoginDetails.UserId, so login details must be filled before one of those connections
' closes.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Imports GUI.clsMDITabControl
Imports System.Threading
Imports Finisar.SQLite

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports BL = Utilities.BusinessLogic
Imports Crownwood.Magic.Docking
Imports Crownwood.Magic.Common
Imports Utilities
Imports Utilities.BusinesLogicBase

''' <summary>
''' A module containing definitions for global variables/methods.
''' </summary>
Partial Module modMDI

    Public gobjLoginStatusThread As Thread

    Public gfrmLDBDeltaStatus As frmLDBDeltaDownloadStatus
    Public gobjFrmLDBSummary As LDB.frmLDBSummary
    Public gfrmScripAdd As frmScripAdd
    Public gobjUtilityConnParameters As Utilities.UtilitiesHelper.UtilityConnParameters
    Public gobjUtilityScript As Utilities.UtilitiesHelper.UtilityScript
    Public gobjUtilitySQLScript As Utilities.UtilitiesHelper.UtilityScritSql
    Public Const MESSAGE_STRING As String = "MESSAGE"
    Public Const MESSAGECOUNT_STRING As String = "MESSAGECOUNT"
    Public Const EXE_VERSION As String = "4.13"
    Public Const CURRENT_SETTINGS_FILE As String = "CurrentConnSettings.txt"
    ''' <summary>
    ''' Starts empty and is passed unchanged to ConnSettings.ReadSettings and ConnPorts.ReadPorts,
    ''' so it must hold the settings file path before either read method runs.
    ''' </summary>
    Public gstrCurrSettingsFile As String = ""
    Public gblnMDIChild As Boolean
    Public gblnResizeMainWindow As Boolean = False
    Public gstrMyTitle As String = GUI.Constants.MY_TITLE
    Public gstrSebiRegNo As String = GUI.Constants.SEBI_REG_NO

    Public gblnFloatingIndices As Boolean = False
    Public gblnIsFloatingIndicesVisible As Boolean = True

    ''' <summary>
    ''' Although the name is in capitals, this is a writable Public field and not a Const, so any
    ''' code can change it at run time.
    ''' </summary>
    Public DEFAULT_WINDOWS As Boolean
    Public gblnCombinedMBP As Boolean
    Public gblnMastersDownloadInprocess As Boolean
    Public gblnSingleOrderEntry As Boolean
    Public gintHighlightedDecInMBPMW As Integer = 2
    Public gblnTimeInStatusStripDefault As Boolean = True
    Public gstrTimeInStatusStripForeColor As String = ""
    Public gstrTimeInStatusStripBackColor As String = ""

    Public gblnShowTabBackColor As Boolean

    Public gstrAccountPrefix As String = ""
    Public gstrRptAccountPrefix As String = ""
    ''' <summary>
    ''' Added for Auto Scrippable Scrips List when a user searching for a scrip
    ''' </summary>
    Public glngScripSearchTimeDelayInMilliSeconds As Long = 300
    Public glngUserSearchTimeDelayInMilliSeconds As Long = 1000
    ''' <summary>
    ''' A non-generic Hashtable, so keys and values are typed Object and callers must cast what they
    ''' read back.
    ''' </summary>
    Public gobjCharts As New Hashtable()
    Public gblnShowFormBackColor As Boolean = True
    Public gblnShowButtonBackColor As Boolean = True

    Public gblnShowSingleLineBroadCast As Boolean = False

    Public gobjTabSelectedColorGrad1 As Color = Color.Red
    Public gobjTabSelectedColorGrad2 As Color = Color.Yellow
    Public gobjTabDeSelectedColorGrad1 As Color = Color.Green
    Public gobjTabDeSelectedColorGrad2 As Color = Color.Yellow
    Public gstrSetFocusOnControl As String = "Quantity"

    Public gstrLastLogin As String = ""

    Public gfrmOnlineMTMPL As frmMTMPL
    Public gfrmGabAnalysis As frmGrabAnalysis
    Public Const CHART_EXE_BO_FILE_NAME As String = "\BusinessLogic.data"
    Private mintChartExeProcId As Integer
    Public gfrmFloatingOrder As frmFloatingOrder
    Public gblnConnectedToServerEntered As Boolean
    Public gblnLDBSummary_DownloadComplete As Boolean
    Public gblStartDownloadingLDBSummary As Boolean
    Public gblnUse_ISIN_4_CombinedMBP As Boolean

    Public gblnShowWebChart As Boolean = False

    Public gstrExchLimitMemType As String = ""
    Public gstrExchLimitTrdCd As String = ""
    Public gblnShowExchLimit As Boolean = False
    Public gblnSecureConnection As Boolean
    Public gblnDisallowSquareOFFForClearingMember As Boolean
    Public gblnDisallowOrderEntryForSelfFOR_C_OR_T As Boolean
    Public gblnUseConsizedMWMsg As Boolean = True

    Public gstrLDB_UserName As String = "sa"
    Public gstrLDB_Password As String = "<LDB_PASSWORD>"

    Public gobjActiveStrategyCache As New Hashtable()

    Public gblnPartialClientDownload As Boolean = False
    Public gblnFullClientDownload As Boolean = False

    ''' <summary>
    ''' The default server socket endpoint is the loopback address. The port is stored as an Integer
    ''' despite the str prefix on its name.
    ''' </summary>
    Public gstrServerSocketIP As String = "127.0.0.1"
    Public gstrServerSocketPort As Integer = 2222

    Public gobjServerMBPColl As New ArrayList

    Public gblnOpenReportsInBrowser As Boolean = True
    Public gobjExcelOrderColl As Hashtable = New Hashtable
    Public glngTickerRequestDelay As Long = Constants.Ticker.TICKER_REQUEST_DELAY
    Public gstrLDBInstanceName As String = ""
    Public gblnShowDownloadScriptsWarningOnLogin As Boolean = True
    Public gblnIsMasterFormOpen As Boolean

    Public gblnSpeculative As Boolean = True
    'Access Rights
    Public gobjBusinessLogic As BL = BL.GetInstance()
    ''' <summary>
    ''' gblnProfiles defaults to True and gblnRolesAndActions to False, so profiles are the access
    ''' model until other code changes these flags.
    ''' </summary>
    Public gblnProfiles As Boolean = True
    Public gblnRolesAndActions As Boolean = False
    Public gobjMyCustomSetting As New GUI.MyCustomSetting
    ''' <summary>
    ''' Both lists start empty at module load; as ArrayLists they accept duplicates and unrelated
    ''' item types.
    ''' </summary>
    Public gobjDeniedHash As New ArrayList
    Public gobjGrantHash As New ArrayList
    Public mblnDockpnlstate As Boolean = True
    Public gblnUseForceFullReconnect As Boolean = True
    Public gblnShowOrderSent As Boolean = True

    Public gblnIsAtsMarketWatchOpen As Boolean = False
    ''' <summary>
    ''' VB array bounds are inclusive, so this array has five slots, indexed 0 through 4.
    ''' </summary>
    Public gfrmMessages(4) As frmMessages
    ''' <summary>
    ''' The bound of 25 gives 26 slots, indexed 0 through 25. gintMaxNoOfMWsCreatable below is also
    ''' 25, so the highest usable index is 25 if slot 0 is skipped, or 24 if slot 0 is used.
    ''' </summary>
    Public gfrmMarketWatch(25) As frmMultiLegMW
    Public gstrBuyPriceColNm As String = "BUY PRICE"
    Public gstrBuyQtyColNm As String = "BUY QTY"
    Public gstrSellPriceColNm As String = "SELL PRICE"
    Public gstrSellQtyColNm As String = "SELL QTY"
    Public gstrSymbolColNm As String = "SYMBOL"
    ''' <summary>
    ''' Declared as Short while gintNumberOfMarketWatch is an Integer, so values copied between the
    ''' two must stay within the Short range.
    ''' </summary>
    Public gintNoOfMWOpen As Short = 0
    Public gstrActivePopupWin As String = ""
    Public gintLastPopupTabIndex As Integer = 0
    Public gblnIsMBPActive As Boolean = False
    Public gintNumberOfMarketWatch As Integer = 0
    Public gintMaxNoOfMWsCreatable As Integer = 25
    ''' <summary>
    ''' These limits are Public variables and not constants, so other code can raise or lower them
    ''' at run time.
    ''' </summary>
    Public MAX_NO_OF_MARKET_WATCHES_OPEN As Integer = 10
    Public MAX_MARKET_WATCH_TOKENS_PER_MW As Integer = 100
    Public gblnMarketWatchLocal As Boolean = False
    Public gblnRefreshBooksOnBroadcast As Boolean = False
    Public gblnRefreshMTM As Boolean = False
    Public gblnOnlineMTMPL As Boolean = False
    Public gblnDisplaySelectedContractInAdd As Boolean = False
    Public BROKER_ID As String = "BROKER"
    Public gblnDownloadStatus As Boolean = True
    Public gstrCMExchange As String = Constants.General.EX_NSE
    Public gstrDefaultExchange As String = Constants.General.EX_NSE
    Public gblnIsSettingsChanged As Boolean = False
    Public gstrFNOExchange As String = Constants.General.EX_NSE
    ''' <summary>
    ''' Starts at the minimum HTTP timeout. ReadSettingsInGlobalVars overwrites it with the
    ''' HTTPTimeOut value from the settings file.
    ''' </summary>
    Public gintHTTPTimeOut As Integer = Constants.General.HTTP_TIMEOUT_MIN
    Public gbln100Continues As Boolean = True
    Public gblnHTTPCompressed As Boolean = False
    ''' <summary>
    ''' Starts at the normal compression setting of SocketHelper. ReadSettingsInGlobalVars replaces
    ''' it with SocketCompression from the settings file.
    ''' </summary>
    Public gstrSocketCompression As String = SocketConnection.SocketHelper.Compression_Normal
    ''' <summary>
    ''' Created when the module is first accessed, so one HTTPHelper instance is shared by every
    ''' caller in the process.
    ''' </summary>
    Public gobjHTTPHelper As New HTTPRequestHelper.HTTPHelper()

    Public Const DOWNLOAD_APP_EXE_NAME As String = "DownloaderApp.exe"
    Public Const UPDATES_FOLDER_NAME As String = "UpdateFiles"
    Public Const MODE_STRING As String = "MODE"
    Public Const PROXY_STRING As String = "PROXY"

    Public Const UsefullLinksFile As String = "UsefullLinks.txt"

    Public gobjKeyMapController As KeyMaps.KeyMapController
    ''' <summary>
    ''' Private, so it can be read or assigned only by code inside this module.
    ''' </summary>
    Private wc As WindowContent

    'UserSetting
    Public gblnBroadcastMessageLog As Boolean
    Public gblnInteractiveMessageLog As Boolean

    Public gfrmMarketByPrice As frmMarketByPrice
    Public gfrmAuctionMBP As frmAuctionMBP
    Public gfrmDetailsSecurityContract As Form
    Public gfrmClientMessages As frmClientMessages
    Public gfrmAdminMessages As frmAdminMessages
    Public gfrmMarketAlerts As frmMarketAlerts
    Public gfrmMstrChilds As Hashtable
    Public gfrmSwitchPopupWinColl As Hashtable
    Public gfrmPopupWinColl As Hashtable
    Public gobjfrmQuoteStrategies As frmQuoteStrategies
    Public gobjIndicesByName As Hashtable
    Public gobjIndicesById As Hashtable
    Public gobjSortedIndicesByName As ArrayList
    Public gobjfrmIndices As frmIndices
    ''' <summary>
    ''' A Finisar SQLite connection. None of the StateChange handlers here watch it, so it is not
    ''' reopened automatically if it closes.
    ''' </summary>
    Public gobjSQLLiteScreensCon As SQLiteConnection
    Public glngMaxOEId As Long
    Public glngMaxTRId As Long
    Public glngMAXMPSequenceId As Long
    Public glngMAXUDSequenceId As Long
    Public gblnLDBSelf As Boolean
    Public gblnLDBAll As Boolean
    Public gblnProOrders As Boolean
    Public gblnInstitutionalOrders As Boolean
    Public gobjMarketWatchColl As LDB.LocalMarketWatch.MarketWatchCollection
    Public gobjIndexMarketWatchColl As LDB.LocalMarketWatch.MarketWatchCollection
    Public gobjIndustrialMarketWatchColl As LDB.LocalMarketWatch.MarketWatchCollection

    Public gstrCMSymbol As String
    Public gstrCMSeries As String
    Public gstrCMKey As String
    Public glngCMToken As Long
    Public glngFNOToken As Long
    Public gstrFNOInstrumentName As String
    Public gstrFNOSymbol As String
    Public gstrFNOExpiryDate As String
    Public gstrFNOStrikePrice As String
    Public gstrFNOOptionType As String

    Public gintCurrentSegment As Integer
    Public gfrmActiveMarketWatch As frmMultiLegMW
    Public gblnVSATUser As Boolean

    Public gobjGetDataForStocks As DataForStocks.GetDataForStocks

    Public gstrHttpScriptFileLocation As String
    Public Const URL_SERVER_PARAMETERS As String = "/ParametersServlet"
    Public Const URL_LOGIN As String = "/LoginServlet"
    Public Const URL_MENUIds_FETCH As String = "/GetActionsForUser"
    Public gstrVersion As String
    Public gblnMultipleBrokerEdition As Boolean

    Public gdteServerDate As Date
    Public gdteNSEDate As Date
    Public gdteBSEDate As Date
    Public gstrFtpServer As String
    Public gstrFtpUserName As String
    Public gstrFtpPassword As String
    Public gstrFtpPath As String = ""
    Public gstrFtpMastersFileName As String = "Masters.zip"
    Public gstrFtpScreensFileName As String = "Screens.zip"
    Public gstrFtpCommoditiesFileName As String
    Public gstrMaxOrderQuantity As String = ""
    Public gstrMaxOrderValue As String = ""
    Public gstrMinOrderQuantity As String = ""
    ''' <summary>
    ''' The name and value arrays both have an upper bound of 24, which gives each 25 slots with
    ''' matching indexes.
    ''' </summary>
    Private mstrOrderNameParameters(24) As String
    Private mstrOrderValuesParameters(24) As String

    Public glngDefaultQuantity As Long = 0
    Public glngDefaultDisclosedQuantity As Long = 0
    Public glngDQPercentage As Long = 0
    ''' <summary>
    ''' Declared as Double despite the lng prefix, so it can hold a fractional price.
    ''' </summary>
    Public glngDefaultPrice As Double = 0
    'Added for protection percent in order instream GOS change
    Public glngDefaultProtectionPercentage As Double = 0

    Public gblnShowAdminPopUp As Boolean = True
    Public gblnDisableConfirmationPopUp As Boolean = False
    Public gblnBeepOnTrade As Boolean = False
    'Changes for GOS
    Public gstrOrdRetentionStatus As String = Constants.General.EOTODY

    Public gblnDoNotCloseMWonLock As Boolean = False
    Public gblnControlOnOrderEntry As Boolean = True 'for controlling access of Order Entry and Qotes
    Public gblnCustomOrderEntryKeys As Boolean = False
    Public gstrOrderKey1 As String = "" 'added for custom Order Entry
    Public gstrOrderKey2 As String = "" 'added for custom order Entry
    Public gstrArbitrageOrderPriceType As String = Constants.General.ARBITRAGE_ORDERPRICE_TYPE_LTP
    Public gstrArbitrageOrderVolumeType As String = Constants.General.ARBITRAGE_ORDERVOLUME_TYPE_FIXED
    Public gstrArbitrageOrderVolumeValue As String = ""

    Public gblnSendOrderOverInteractiveIP As Boolean = False
    Public gblnOrdOverTCP As Boolean = False

    Public gintSocketPoolFreqInteractive As Integer = 1
    Public gintSocketPoolFreqBroadcast As Integer = 1
    Public gblnConnectOnHTTP As Boolean = False

    Public gblnStopHTTPThread As Boolean = False

    ''' <summary>
    ''' Public despite the m prefix. The bound of 2 gives each array three slots, indexed 0 through
    ''' 2.
    ''' </summary>
    Public mstrBroadcastParameterNames(2) As String
    Public mstrBroadcastParameterValues(2) As String

    Public gMaxMessagesCount As Integer = 40
    Public gblnTerminalLocked As Boolean = False
    ''' <summary>
    ''' Both intervals start from ConnSettings defaults. ReadSettingsInGlobalVars replaces them with
    ''' the LockInterval and LogOutTime values from the file.
    ''' </summary>
    Public glngLockInterval As Long = ConnSettings.DEFAULT_LOCK_INTERVAL
    Public glngLogOutInterval As Long = ConnSettings.DEFAULT_LOGOUT_INTERVAL

    ''' <summary>
    ''' Win32 Beep: the first argument is the tone frequency in hertz and the second is the duration
    ''' in milliseconds. Auto lets the runtime choose the character set.
    ''' </summary>
    Public Declare Auto Function Beep Lib "kernel32.dll" (ByVal freq As Integer, ByVal duration As Integer) As Boolean
    ''' <summary>
    ''' Win32 GetInputState returns nonzero when mouse or keyboard messages are waiting in the
    ''' calling thread's queue.
    ''' </summary>
    Public Declare Function GetInputState Lib "user32" () As Integer
    ''' <summary>
    ''' Win32 SetFocus, declared under the name Putfocus and kept Private, so only code in this
    ''' module can call it.
    ''' </summary>
    Private Declare Function Putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As IntPtr) As IntPtr
    ''' <summary>
    ''' These are Private variables and not constants. Their values can therefore be changed, but
    ''' only from code inside this module.
    ''' </summary>
    Private TRACE_NAME As String = "StartTrace"
    Private TRACE_FILE_NAME As String = "TraceLogFile.txt"
    Private TRACE_FILE_SIZE As Long = 5000000
    Private TRACE_FILE_SIZE_CONFIG_NAME As String = "TraceFileSize"
    Private DEBUG_NAME As String = "StartDebug"
    Private DEBUG_FILE_NAME As String = "DebugLogFile.txt"
    Private DEBUG_FILE_SIZE As Long = 5000000

    Public gblnIS_USE As Boolean
    Public gstruserMWColorFile As String
    Public gblnAutoQuoteEntry As Boolean
    Public gblnIVRS_Configured As Boolean

    Public gobjMstrsFTP As Downloads.clsFTP
    Public gobjScriptMasterBW As BackgroundWorker
    Public gobjLDBBW As BackgroundWorker
    Public gobjClientMasterDownload As BackgroundWorker
    Public gblnMastersDownloadProcessComplete As Boolean

    Public gobjServerSocket As SocketConnection.ServerSocket

    ''' <summary>
    ''' The handlers below run every time the state of their connection changes. Opening a
    ''' connection raises StateChange again with state Open, which matches no branch, so the
    ''' handlers do not call themselves without end.
    ''' </summary>
    Public gintCurrentConnectionIndex As Integer
    Public gobjTickerNSE As Ticker
    Public gobjTickerBSE As Ticker
    'Variables for sql Connection pool
    Public gobjLTPUpdConn As SqlConnection
    ''' <summary>
    ''' Each SqlConnection field in this group is reopened by the StateChange handler that refers to
    ''' it by name further down.
    ''' </summary>
    Public gobjTransactionConn As SqlConnection
    Public gobjUserScreenFieldsConn As SqlConnection

    Public gobjUserTransConn As SQLiteConnection

    Public gobjOrdTransactionConn As SqlConnection
    Public gobjQuoteEntryConn As SqlConnection
    Public gobjTrdTransactionConn As SqlConnection
    Public gobjNetTransactionConn As SqlConnection
    Public gobjSQLMastersConn As SqlConnection
    Public gobjSQLScreensConn As SqlConnection
    Public gobjSQLGlobalUserScreensConn As SqlConnection
    Public gfrmExchangeTime As frmExchangeTime

    ''' <summary>
    ''' Reopens the masters database connection whenever it closes. If the field is Nothing, it is
    ''' passed to LocalDbUtilitySQL.OpenDatabase with the "Masters_Express" name; otherwise only a
    ''' Closed state leads to Open.
    ''' </summary>
    Public Sub OnSQLMastersConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            ' During shutdown the main window sets gblnMDIClosing, which stops these handlers.
            ' Without this check, closing a connection on exit would reopen it at once.
            If gblnMDIClosing = False Then
                If gobjSQLMastersConn Is Nothing Then
                    LocalDbUtilitySQL.OpenDatabase(gobjSQLMastersConn, "Masters_Express", "")
                ElseIf gobjSQLMastersConn.State = ConnectionState.Closed Then
                    ' A connection in any state other than Closed is left as it is. For example,
                    ' Open or Connecting states skip this call, so Open is never called on a
                    ' connection that is already open.
                    gobjSQLMastersConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the masters handler, but for the screens database under the
    ''' "Screens_Express" name.
    ''' </summary>
    Public Sub OnSQLScreensConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjSQLScreensConn Is Nothing Then
                    ' Any exception from OpenDatabase or Open is caught and discarded, so the
                    ' handler never passes an error back to the code that changed the connection
                    ' state.
                    LocalDbUtilitySQL.OpenDatabase(gobjSQLScreensConn, "Screens_Express", "")
                ElseIf gobjSQLScreensConn.State = ConnectionState.Closed Then
                    gobjSQLScreensConn.Open()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same reopen-on-close pattern for the global user screen fields database, named
    ''' "UserScreenFields_Express".
    ''' </summary>
    Public Sub OnSQLGlobalUserScreensConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjSQLGlobalUserScreensConn Is Nothing Then
                    LocalDbUtilitySQL.OpenDatabase(gobjSQLGlobalUserScreensConn, "UserScreenFields_Express", "")
                ElseIf gobjSQLGlobalUserScreensConn.State = ConnectionState.Closed Then
                    gobjSQLGlobalUserScreensConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public gobjGlobalUserScreeFieldsConnection As SQLiteConnection

    ''' <summary>
    ''' Reopens the per-user transaction database connection. Unlike the masters and screens
    ''' handlers, it opens a database tied to the logged-in user id, located under the application
    ''' startup folder.
    ''' </summary>
    Public Sub OnTransactionConnStateChange(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjTransactionConn Is Nothing Then
                    ' This line reads gobjUtilityLoginDetails.UserId. If login details are not set
                    ' yet, the resulting exception is caught below and the field stays Nothing.
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjTransactionConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
                ElseIf gobjTransactionConn.State = ConnectionState.Closed Then
                    gobjTransactionConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    'Variables for sql Connection pool
    Public Sub OnOrdTransactionConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        ' The order, quote, trade, net and LTP handlers below all reopen the same transaction
        ' database for the current user. Each one keeps its own connection field, so closing one
        ' connection does not affect the others.
        Try
            If gblnMDIClosing = False Then
                If gobjOrdTransactionConn Is Nothing Then
                    ' The database name and folder are the same as in
                    ' OnTransactionConnStateChange. Only the connection field being filled is
                    ' different.
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjOrdTransactionConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
                ElseIf gobjOrdTransactionConn.State = ConnectionState.Closed Then
                    gobjOrdTransactionConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This handler services gobjQuoteEntryConn and follows the same steps as the order transaction
    ''' handler.
    ''' </summary>
    Public Sub OnQuoteEntryTransactionConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjQuoteEntryConn Is Nothing Then
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjQuoteEntryConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
                ElseIf gobjQuoteEntryConn.State = ConnectionState.Closed Then
                    gobjQuoteEntryConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This handler services gobjTrdTransactionConn. A Closed state reopens that connection, and a
    ''' Nothing field is opened fresh for the current user.
    ''' </summary>
    Public Sub OnTrdTransactionConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjTrdTransactionConn Is Nothing Then
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjTrdTransactionConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
                ElseIf gobjTrdTransactionConn.State = ConnectionState.Closed Then
                    gobjTrdTransactionConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    'Variables for sql Connection pool
    Public Sub OnNetTransactionConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        ' This handler services gobjNetTransactionConn. An exception thrown while reopening is
        ' swallowed like in the other handlers.
        Try
            If gblnMDIClosing = False Then
                If gobjNetTransactionConn Is Nothing Then
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
                ElseIf gobjNetTransactionConn.State = ConnectionState.Closed Then
                    gobjNetTransactionConn.Open()

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This handler services gobjLTPUpdConn. It uses the same per-user transaction database and the
    ''' same startup-folder location as the others.
    ''' </summary>
    Public Sub OnLTPUpdConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjLTPUpdConn Is Nothing Then
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjLTPUpdConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
                ElseIf gobjLTPUpdConn.State = ConnectionState.Closed Then
                    gobjLTPUpdConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reopens the user screen fields connection. It opens the user screen fields database and
    ''' passes False where the transaction handlers pass Application.StartupPath.
    ''' </summary>
    Public Sub OnUserScreenFieldsConnStateChanged(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs)
        Try
            If gblnMDIClosing = False Then
                If gobjUserScreenFieldsConn Is Nothing Then
                    LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_USER_SCREEN_FIELDS, False, "")
                ElseIf gobjUserScreenFieldsConn.State = ConnectionState.Closed Then
                    gobjUserScreenFieldsConn.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the connection settings file into a temporary ConnSettings object and copies each
    ''' value into the module globals and into the shared UtilityConnParameters instance.
    ''' </summary>
    Public Sub ReadSettingsInGlobalVars()
        Dim objSettings As ConnSettings = New ConnSettings
        Try
            ' If reading the file throws, control jumps to the Catch block before any assignment,
            ' so every global keeps its previous value.
            objSettings.ReadSettings(gstrCurrSettingsFile)

            ' GetInstance returns the shared parameter object. Setting its server and proxy fields
            ' changes them for every holder of that instance, not just for this module.
            gobjUtilityConnParameters = Utilities.UtilitiesHelper.UtilityConnParameters.GetInstance

            gobjUtilityConnParameters.SERVER = objSettings.Server
            gobjUtilityConnParameters.PROXYSERVER = objSettings.ProxyServer
            gobjUtilityConnParameters.PROXYPORT = objSettings.ProxyPort
            gobjUtilityConnParameters.PROXYUSER = objSettings.ProxyUser
            gobjUtilityConnParameters.PROXYPASSWORD = objSettings.ProxyPassword

            ' Assignments run in sequence. An exception partway through leaves the earlier globals
            ' updated and the later ones unchanged.
            gblnVSATUser = objSettings.VSATUser

            gstrFtpServer = objSettings.FtpServer
            gstrFtpUserName = objSettings.FtpUserName
            gstrFtpPassword = objSettings.FtpPassword
            gstrFtpPath = objSettings.FtpPath
            gstrFtpMastersFileName = objSettings.FtpMastersFileName
            gstrFtpScreensFileName = objSettings.FtpScreensFileName
            gstrFtpCommoditiesFileName = objSettings.FtpCommoditiesFileName

            glngLockInterval = objSettings.LockInterval
            glngLogOutInterval = objSettings.LogOutTime

            gintHTTPTimeOut = objSettings.HTTPTimeOut
            ' The timeout is written to the shared DataForStocks setting before the new
            ' GetDataForStocks object is created on the next lines.
            DataForStocks.GetDataForStocks.HttpTimeOut = objSettings.HTTPTimeOut
            gblnHTTPCompressed = objSettings.HTTPCompressed
            gblnSecureConnection = objSettings.UseSecureHTTP

            gstrSocketCompression = objSettings.SocketCompression
            gblnCombinedMBP = objSettings.CombinedMBP

            ' A new data object is built on every call and replaces the previous one held in
            ' gobjGetDataForStocks.
            gobjGetDataForStocks = GetNewDataForStocksObject()

            ' Copies gblnSecureConnection into the shared Use_SecureConnection flag. For example,
            ' UseSecureHTTP set to True in the file sets both values to True.
            If (gblnSecureConnection = True) Then
                DataForStocks.GetDataForStocks.Use_SecureConnection = True
            Else
                DataForStocks.GetDataForStocks.Use_SecureConnection = False
            End If


        Catch ex As Exception
            ' Errors are written to the trace output and not rethrown, so callers cannot tell a
            ' failed read from a successful one.
            Trace.WriteLine("Error in ReadSettingsInGlobalVars : " & ex.Message)
        Finally
            objSettings = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the connection mode, broadcast IPs, interactive IP, broadcast mode and HTTP broadcast
    ''' flag from the settings file into the module globals.
    ''' </summary>
    Public Sub ReadPortsInGlobalVar()
        'To understand about default broadcast and receive port refer header in mdimain.vb

        Dim objConnPorts As ConnPorts = New ConnPorts
        Try
            ' The six globals are blanked before the file is read. If ReadPorts throws, they are
            ' left empty or False instead of keeping values from an earlier file.
            gstrConnectionMode = ""
            gstrBroadcastReceiveIP = ""
            gstrBroadcastServerIP = ""
            gstrInteractiveIP = ""
            gstrBroadcastMode = ""
            gblnBroadcastOverHTTP = False

            ' Uses the same settings file as ReadSettingsInGlobalVars, so both methods depend on
            ' gstrCurrSettingsFile being set beforehand.
            objConnPorts.ReadPorts(gstrCurrSettingsFile)

            gstrConnectionMode = objConnPorts.ConnectionMode
            gstrBroadcastReceiveIP = objConnPorts.BroadcastReceiveIP
            gstrBroadcastServerIP = objConnPorts.BroadcastServerIP
            gstrInteractiveIP = objConnPorts.InteractiveIP
            gstrBroadcastMode = objConnPorts.BroadcastMode
            gblnBroadcastOverHTTP = objConnPorts.BroadCastOverHTTP

        Catch ex As Exception
            ' The exception message goes to the console only. The blanked values set above stay in
            ' place after an error.
            Console.WriteLine(ex.Message)
        Finally
            objConnPorts = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Thread variables for reconnecting.
    ''' </summary>
    ''' 
    Public gobjConnectThread As System.Threading.Thread
    ''' <summary>
    ''' These thread references are Public, so any code can start, replace or check them. Nothing in
    ''' this module synchronizes access to them.
    ''' </summary>
    Public gobjManageMessageThread As System.Threading.Thread
    Public gobjBroadCastMessagePumpThread As System.Threading.Thread
    Public gobjInteractiveMessagePumpThread As System.Threading.Thread
    Public gobjExcelAndChartMsgMessagePumpThread As Thread
    Public gobjConnectOverHTTP As Thread
    Public gobjHBThread As Thread
    Public gobjBroadcastReceiveThread As Thread
    Public gstrConnectionMode As String
    Public gstrBroadcastMode As String
    Public gblnBroadcastOverHTTP As Boolean
    Public gobjReceiveSocket As SocketConnection.SocketHelper
    Public gobjHBSocket As SocketConnection.SocketHelper
    Public gstrBroadcastServerIP As String
    Public gstrBroadcastReceiveIP As String
    Public gstrInteractiveIP As String
    Public gobjInteractiveThread As System.Threading.Thread
    Public gobjInteractiveSocket As SocketConnection.SocketHelper
    Public gobjExcelSocketThread As Threading.Thread
    Public gobjExcelSocket As SocketConnection.SocketHelper

    ''' <summary>
    ''' Read by every StateChange handler in this module. While it is True, a closed connection
    ''' stays closed.
    ''' </summary>
    Public gblnMDIClosing As Boolean
    Public gdteLastTime As Date
    Public gstrPassword As String
    Public gstrTransactionPwd As String

    Public gobjBSE_EQ_Symbols() As String
    Public gobjNSE_EQ_Symbols() As String
    Public gobjBSE_EQ_CompanyNames() As String
    Public gobjNSE_EQ_CompanyNames() As String
    Public gstrGetRMSExchange As String
    Public gstrGetRMSSegment As String

    ''' <summary>
    ''' Private to this module, while the queue below is Public and can be reached from other code.
    ''' </summary>
    Private mobjSocketExcelAndChartMsgQueue As Collections.Queue

    ''' <summary>
    ''' A non-generic Queue shared across the program. Every item is typed Object, so readers must
    ''' cast what they dequeue.
    ''' </summary>
    Public gobjSync_ExcelAndChartMsgQueue As Collections.Queue
    ''' <summary>
    ''' Declared in the module, so it is a single shared event with no instance; its handlers must
    ''' match ForceFullExcelOrderSentEventHandler.
    ''' </summary>
    Public Event ForceFullExcelOrderSent As ForceFullExcelOrderSentEventHandler

End Module
