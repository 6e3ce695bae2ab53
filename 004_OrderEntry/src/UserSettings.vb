''' <summary>
''' Stores and reads per-user settings as key/value text rows in a UserSettings table of a SQLite
''' database opened through LocalDbUtility. A caller opens a connection with OpenTable (per-user
''' database) or OpenGlobalTable (shared database). It then passes that connection to
''' GetValueFromKey, which falls back to a caller-supplied default, or to SetValueForKey, which
''' updates the row when IsKeyPresent finds the key and inserts one otherwise. The public shared
''' strings are the key names callers pass in. SetValueForKey first copies key and value into the
''' shared CurrentUserSetting array, and the private query builders read from that array, so they
''' only produce meaningful SQL after that step.
''' </summary>
Public Class UserSettings

#Region "Members"
    ''' <summary>
    ''' Shared scratch row holding the key at index 1 and the value at index 2. SetValueForKey
    ''' writes it and GetInsertQuery and GetUpdateQuery read it, so each SetValueForKey call
    ''' overwrites the same array for the whole class.
    ''' </summary>
    Private Shared CurrentUserSetting() As String

    ''' <summary>
    ''' Index positions into the names, values and CurrentUserSetting arrays. Index 0 stays unused,
    ''' so through GetNames, Key maps to column "UStKey" and Value to "UStValue".
    ''' </summary>
    Private Enum UserSetting As Integer
        BlankValue = 0
        Key = 1
        Value = 2
    End Enum

    ''' <summary>
    ''' Used as the highest array index rather than a count of slots: arrays declared 0 To 2 have
    ''' three slots, of which only 1 and 2 are filled. The same number is handed to
    ''' LocalDbUtility.GetInsertQuery.
    ''' </summary>
    Private Shared NUMBER_OF_COLUMNS As Integer = 2
    ''' <summary>
    ''' Pasted directly into every SELECT, UPDATE and INSERT built in this class.
    ''' </summary>
    Private Shared TABLE_NAME As String = "UserSettings"


#End Region
#Region "Constants"
    ''' <summary>
    ''' Each field below holds the text stored in the UStKey column, and callers pass the field to
    ''' GetValueFromKey or SetValueForKey. These are writable shared fields, not constants. The
    ''' stored string, not the field name, is what matches existing rows, so changing a string
    ''' leaves rows saved under the old text unreachable through that field.
    ''' </summary>
    Public Shared DefaultMarket As String = "DefaultMarket"
    '****** 1/20/2010 UserSettings ***** 
    Public Shared DefaultMarketWatch As String = "DefaultMarketWatch"
    Public Shared UseDefaultOrderDQ As String = "UseDefaultOrderDQ"
    Public Shared UseDefaultOrderDQPercentage As String = "UseDefaultOrderDQPercentage"
    Public Shared UseDefaultOrderQuantity As String = "UseDefaultOrderQuantity"
    ''' <summary>
    ''' Field name and stored key differ here; reads and writes use the key "UseDefaultOrderPrice".
    ''' </summary>
    Public Shared UseDefaultOrderPice As String = "UseDefaultOrderPrice"
    Public Shared UseDefaultOrderProtectionPercentage As String = "UseDefaultOrderProtectionPercentage"
    Public Shared DefaultOrderEntryPrice As String = "DefaultOrderEntryPrice"
    Public Shared DefaultOrderEntryQuantity As String = "DefaultOrderEntryQuantity"
    Public Shared DefaultOrderEntryDQ As String = "DefaultOrderEntryDQ"
    Public Shared DefaultDQPercentage As String = "DefaultDQPercentage"
    Public Shared DefaultOrderEntryProtectionPercentage As String = "DefaultOrderEntryProtectionPercentage"
    '****** 4/27/2010 Expresstrade Changes ***** 
    Public Shared DefaultProClientSelection As String = "DefaultProClientSelection"
    '****** 3/24/2011 favorities Changes ***** 
    Public Shared DelayInScripSearchInMW As String = "DelayInScripSearchInMW"
    Public Shared DelayInUserSearch As String = "DelayInUserSearch"
    Public Shared MaxOrderQuantity As String = "MaxOrderQuantity"
    Public Shared MinOrderQuantity As String = "MinOrderQuantity"
    Public Shared MaxOrderValue As String = "MaxOrderValue"
    Public Shared ShowAdminPopUp As String = "ShowAdminPopUp"
    Public Shared DisableConfirmationPopUp As String = "DisableConfirmationPopUp"
    Public Shared RetainClient As String = "RetainClient"
    Public Shared ReportAccountPrefix As String = "ReportAccountPrefix"
    Public Shared AccountPrefix As String = "AccountPrefix"
    Public Shared BeepOnTrade As String = "BeepOnTrade"
    Public Shared FloatingIndices As String = "FloatingIndices"
    Public Shared HighlightedDecimal As String = "HighlightedDecimal"
    Public Shared RefreshBooksOnBroadcast As String = "RefreshBooksOnBroadcast"
    Public Shared RefreshMTMInNetPostion As String = "RefreshMTMInNetPostion"
    Public Shared ShowOnlineMTMPL As String = "ShowOnlineMTMPL"

    Public Shared DisplaySelectedContractInAdd As String = "DisplaySelectedContractInAdd"
    Public Shared OrdRetentionStatus As String = "OrdRetentionStatus"
    Public Shared DoNotCloseMWonLock As String = "DoNotCloseMWonLock"
    Public Shared SaveWindowLocationAndState As String = "SaveWindowLocationAndState"
    '********** 5/2/2010 *******
    Public Shared ShowDownloadScriptsWarningOnLogin As String = "ShowDownloadScriptsWarningOnLogin"
    '******* End Changes *************

    '****** 5/17/2010 Arbitrage Changes ***** 
    Public Shared ArbitrageOrderPriceType As String = "ArbitrageOrderPriceType"
    Public Shared ArbitrageOrderVolumeType As String = "ArbitrageOrderVolumeType"
    Public Shared ArbitrageOrderVolumeValue As String = "ArbitrageOrderVolumeValue"
    '****** End Changes - 5/17/2010 Arbitrage Changes *****

    Public Shared ControlOnOrderEntry As String = "ControlOnOrderEntry"
    Public Shared PromptUserInTGroup As String = "PromptUserInTGroup"


    '****** End User Settings Code 

    '**** 7/19/2010 Custom Order Entry Key Maps Start ***
    Public Shared CustomOrderEntryKeys As String = "CustomOrderEntryKeys"
    Public Shared CustomOrderKey1 As String = "CustomOrderKey1"

    Public Shared CustomOrderKey2 As String = "CustomOrderKey2"
    '**** 7/19/2010 Custom Order Entry Key Maps End ***

    '***** Start 07/29/2011 
    Public Shared ShowOrderDetails As String = "ShowOrderDetails"
    '**** End 07/29/2011


    '**** 09/08/2011 
    Public Shared FocusOnOrderControl As String = "FocusOnOrderControl"
    Public Shared AlwaysUseDefaultExchange As String = "AlwaysUseDefaultExchange"
    '**** End 

    '**** 19 Jan 2012
    Public Shared SelectedInteractiveMessageFont As String = "InteractiveMessageFont"
    ''' <summary>
    ''' Saved under "IndicesFont", without the field's Selected prefix; the field above likewise
    ''' saves under "InteractiveMessageFont".
    ''' </summary>
    Public Shared SelectedIndicesFont As String = "IndicesFont"
    '****End 19 Jan 2012


    '**** 26 Jun 2013 SingleLineBroadCast
    Public Shared ShowSingleLineBroadCast As String = "ShowSingleLineBroadCast"
    ''' <summary>
    ''' The two confirmation colour fields save under "BUYMessageColor" and "SELLMessageColor", not
    ''' under their field names; the two trade colour fields below do match theirs.
    ''' </summary>
    Public Shared BUYConfirmMsgColor As String = "BUYMessageColor"
    Public Shared SELLConfirmMsgColor As String = "SELLMessageColor"
    Public Shared BUYTradeMsgColor As String = "BUYTradeMsgColor"
    Public Shared SELLTradeMsgColor As String = "SELLTradeMsgColor"

    '****End 26 Jun 2013 SingleLineBroadCast


    '**** 9/20/2011 Launch with FasTrade option start 
    Public Shared ShowHeader As String = "ShowHeader"
    '**** End 9/20/2011  

    '***** Start Aug 8 2011 InMarketScreen
    Public Shared ShowTitleBar As String = "ShowTitleBar"
    '**** End Aug 8 2011 InMarketScreen


    Public Shared MBPBuyFOREColor As String = "MBPBuyColor"
    ''' <summary>
    ''' Both foreground colour fields save under the shorter keys "MBPBuyColor" and "MBPSellColor",
    ''' while the background colour keys below match their field names.
    ''' </summary>
    Public Shared MBPSellFOREColor As String = "MBPSellColor"

    '**** Dec 7 2011 MBP Color change
    Public Shared MBPBuyBackGroundColor As String = "MBPBuyBackGroundColor"
    Public Shared MBPSellBackGroundColor As String = "MBPSellBackGroundColor"
    '*****End Dec 7 2011

    Public Shared TimeInStatusStripDefault As String = "TimeInStatusStripDefault"
    ''' <summary>
    ''' The stored keys shorten ForeGround and BackGround to Fore and Back, so search by the string,
    ''' not the field name, when tracing saved rows.
    ''' </summary>
    Public Shared TimeInStatusStripForeGroundColor As String = "TimeInStatusStripForeColor"
    Public Shared TimeInStatusStripBackGroundColor As String = "TimeInStatusStripBackColor"

    '******* 1/11/2013
    Public Shared SetBlankBackOfficeId As String = "SetBlankBackOfficeId"
    '******* 1/11/2013


    '******* 5/22/2013
    Public Shared DownloadClientMasterOnLogin As String = "DownloadClientMasterOnLogin"
    '******* 5/22/2013

    '******* 11/25/2013
    Public Shared AccountCode As String = "AccountCode"
    '*******End

    '****** 6 4 2014 
    Public Shared MBPConcise As String = "MBPConcise"
    Public Shared MBPHideGridLines As String = "MBPHideGridLines"
    '******End 6 4 2014 

    Public Shared ShowTradeTicker As String = "ShowTradeTicker"
    Public Shared TradeTickerNoOfPanels As String = "TradeTickerNoOfPanels"
    Public Shared TradeTickerBuyColor As String = "TradeTickerBuyColor"
    Public Shared TradeTickerSellColor As String = "TradeTickerSellColor"

    Public Shared ShowSymbolColor As String = "ShowSymbolColor"
    Public Shared ShowButtonBackColor As String = "ShowButtonBackColor"
    Public Shared ShowFormBackColor As String = "ShowFormBackColor"


    '********* 27 Aug 2014 
    Public Shared ShowTabBackColor As String = "ShowTabBackColor"

    ''' <summary>
    ''' Saved under "ShowColoredReports" rather than under the field's own name.
    ''' </summary>
    Public Shared UseColoredReports As String = "ShowColoredReports"
    Public Shared FreezeKeyBooks As String = "FreezeKeyBooks"
    Public Shared ResizeMainWindow As String = "ResizeMainWindow"
    Public Shared AutoShowExchangeTime As String = "AutoShowExchangeTime"

    Public Shared ShowSquareOffInNetPosition As String = "ShowSquareOffInNetPosition"
    '******* 5/23/2016

    Public Shared ShowCancelAllInOrderBook As String = "ShowCancelAllInOrderBook"


    '******* 6/20/2016
    Public Shared DefaultIndices As String = "DefaultIndices"

    '******End 27 Aug 2014 

#End Region


#Region "Private Methods"


    ''' <summary>
    ''' Returns a new column-name array on each call, indexed by UserSetting, so callers never share
    ''' it. Slot 0 is left Nothing.
    ''' </summary>
    Private Shared Function GetNames() As String()

        Dim lstrNames(0 To NUMBER_OF_COLUMNS) As String

        lstrNames(1) = "UStKey"
        lstrNames(2) = "UStValue"

        Return lstrNames
    End Function
    ''' <summary>
    ''' Opens the per-user database for the given user id through LocalDbUtility and returns that
    ''' call's result. Any exception is traced with message and stack trace and becomes False, so
    ''' callers must check the return value before using the connection.
    ''' </summary>
    Public Shared Function OpenTable(ByRef pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal plngUserIdForConnection As Long) As Boolean

        Try
            OpenTable = LocalDbUtility.OpenUserSpecificDatabase(pobjConnection, plngUserIdForConnection, Constants.General.DATABASE_USER_SCREEN_FIELDS, False)

        Catch ex As Exception
            Trace.WriteLine("Error in UserSetting.OpenTable : " + ex.Message)
            Trace.WriteLine("Error in UserSetting.OpenTable : " + ex.StackTrace)
            OpenTable = False
        End Try

    End Function

    ''' <summary>
    ''' Opens the shared database rather than a per-user one. Failures are traced and then passed
    ''' on to the caller.
    ''' </summary>
    Public Shared Sub OpenGlobalTable(ByRef pobjConnection As Finisar.SQLite.SQLiteConnection)
        Try
            ' Turns a False result from OpenDatabase into an exception, so both kinds of failure
            ' reach the caller the same way after tracing.
            If Not LocalDbUtility.OpenDatabase(pobjConnection, Constants.General.DATABASE_USER_SCREEN_FIELDS, False) Then
                Throw New ApplicationException("Could not open the database " & Constants.General.DATABASE_USER_SCREEN_FIELDS & ".")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in OpenGlobalTable . " + ex.Message)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Builds an INSERT from the key and value currently in CurrentUserSetting, so SetValueForKey
    ''' must fill that array first. Each value is formatted by LocalDbUtility.GetSQLStringValue
    ''' before LocalDbUtility.GetInsertQuery assembles the statement. On an exception it traces and
    ''' returns an empty string, which SetValueForKey passes on to ExecuteInsertQuery.
    ''' </summary>
    Private Shared Function GetInsertQuery() As String

        Dim lstrNames(0 To NUMBER_OF_COLUMNS) As String
        Dim lstrValues(0 To NUMBER_OF_COLUMNS) As String

        lstrNames = GetNames()

        Try
            lstrValues(UserSetting.Key) = LocalDbUtility.GetSQLStringValue(CurrentUserSetting(UserSetting.Key))
            lstrValues(UserSetting.Value) = LocalDbUtility.GetSQLStringValue(CurrentUserSetting(UserSetting.Value))
            GetInsertQuery = LocalDbUtility.GetInsertQuery(TABLE_NAME, lstrNames, lstrValues, NUMBER_OF_COLUMNS, True)

        Catch ex As Exception
            Trace.WriteLine("Error in UserSetting.GetInsertQuery : " + ex.Message)
            GetInsertQuery = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds the UPDATE by hand from CurrentUserSetting, doubling each single quote so the text
    ''' stays within its SQL literal. For key "DefaultMarket" and value "a'b" the result is UPDATE
    ''' UserSettings SET UStValue = 'a''b' WHERE UStKey = 'DefaultMarket'. If building fails it
    ''' traces and returns an empty string.
    ''' </summary>
    Private Shared Function GetUpdateQuery() As String

        Dim lstrNames(0 To NUMBER_OF_COLUMNS) As String
        Dim lstrQuery As String

        Try
            lstrNames = GetNames()

            lstrQuery = "UPDATE " + TABLE_NAME + " SET " + lstrNames(UserSetting.Value) + " = '" + _
                        Replace(CurrentUserSetting(UserSetting.Value), "'", "''") + _
                        "' WHERE " + lstrNames(UserSetting.Key) + " = '" + _
                        Replace(CurrentUserSetting(UserSetting.Key), "'", "''") + "'"

            GetUpdateQuery = lstrQuery

        Catch ex As Exception
            Trace.WriteLine("Error in UserSetting.GetUpdateQuery : " + ex.Message)
            GetUpdateQuery = ""
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when a row with this key exists and its stored key reads back non-empty.
    ''' No row, DBNull or an empty key give False; an error is passed on to the caller.
    ''' </summary>
    Private Shared Function IsKeyPresent(ByRef pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal pstrKey As String) As Boolean

        Dim lobjCommand As Finisar.SQLite.SQLiteCommand = Nothing
        Dim lobjValue As Object
        Dim lstrNames() As String

        Try

            lstrNames = GetNames()

            lobjCommand = pobjConnection.CreateCommand()
            ' Selects the key column itself, so ExecuteScalar returns the stored key text of the
            ' first matching row, or Nothing when no row matches.
            lobjCommand.CommandText = "SELECT " + lstrNames(UserSetting.Key) + _
                                      " FROM " + TABLE_NAME + _
                                      " WHERE " + lstrNames(UserSetting.Key) + " = '" + Replace(pstrKey, "'", "''") + "'"

            lobjValue = lobjCommand.ExecuteScalar()

            If lobjValue Is Nothing Then
                Return False
            End If

            If IsDBNull(lobjValue) Then
                Return False
            End If

            ' A row whose stored key is an empty string reads back as "" and counts as absent. For
            ' pstrKey = "", SetValueForKey therefore takes the insert path even when such a row
            ' exists.
            If lobjValue.ToString() <> "" Then
                Return True
            End If

            Return False

        Catch ex As Exception
            ' An error is passed on, so SetValueForKey traces it and returns False.
            Throw

        Finally
            ' Runs on every exit, including the rethrow, so the command is disposed before the
            ' exception reaches SetValueForKey.
            If lobjCommand IsNot Nothing Then
                lobjCommand.Dispose()
            End If
            lobjCommand = Nothing
            lobjValue = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Upserts one setting. It loads CurrentUserSetting, asks IsKeyPresent whether the key exists,
    ''' then runs either an UPDATE or an INSERT on the same connection. Any exception, including one
    ''' passed on by IsKeyPresent, is traced and gives False.
    ''' </summary>
    Public Shared Function SetValueForKey(ByRef pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal plngUserIdForConnection As Long,
                                           ByVal pstrKey As String, ByVal pstrValue As String) As Boolean

        Dim lobjCommand As Finisar.SQLite.SQLiteCommand = Nothing
        Dim lstrQuery As String

        Try

            ' Must come before the query builders below, which read key and value from this shared
            ' array instead of taking parameters. ReDim makes a fresh array each call, so nothing
            ' from an earlier call carries into these queries.
            ReDim CurrentUserSetting(0 To NUMBER_OF_COLUMNS)
            CurrentUserSetting(UserSetting.Key) = pstrKey
            CurrentUserSetting(UserSetting.Value) = pstrValue

            If IsKeyPresent(pobjConnection, pstrKey) = True Then

                lobjCommand = pobjConnection.CreateCommand()
                lobjCommand.CommandText = GetUpdateQuery()
                ' On the update path True is returned once ExecuteNonQuery completes; the count of
                ' rows changed is not examined.
                lobjCommand.ExecuteNonQuery()

                Return True

            Else

                lstrQuery = GetInsertQuery()
                ' On the insert path, success is whatever ExecuteInsertQuery reports for the built
                ' statement.
                Return LocalDbUtility.ExecuteInsertQuery(pobjConnection, lstrQuery)

            End If

        Catch ex As Exception
            ' Only the exception message is traced here, not the key or value.
            Trace.WriteLine("Error in UserSetting.SetValueForKey : " + ex.Message)
            Return False
        Finally
            If lobjCommand IsNot Nothing Then
                lobjCommand.Dispose()
            End If
            lobjCommand = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads one setting value and returns pstrDefaultValue whenever no usable text comes back: no
    ''' matching row, DBNull, an empty string or any exception. For example, a key saved with value
    ''' "" reads back as the default, so an empty setting cannot be told apart from a missing one.
    ''' </summary>
    Public Shared Function GetValueFromKey(ByRef pobjConnection As Finisar.SQLite.SQLiteConnection,
                                       ByVal pstrKey As String, ByVal pstrDefaultValue As String) As String


        Dim lobjCommand As Finisar.SQLite.SQLiteCommand = Nothing
        Dim lobjValue As Object
        Dim lstrNames() As String

        Try


            lstrNames = GetNames()

            lobjCommand = pobjConnection.CreateCommand()
            ' Selects the value column. ExecuteScalar returns the first column of the first row,
            ' so if several rows shared one key only one value would be read.
            lobjCommand.CommandText = "SELECT " + lstrNames(UserSetting.Value) + _
                                      " FROM " + TABLE_NAME + _
                                      " WHERE " + lstrNames(UserSetting.Key) + " = '" + Replace(pstrKey, "'", "''") + "'"

            lobjValue = lobjCommand.ExecuteScalar()

            ' Nothing and DBNull are both replaced by the default before the comparison with an
            ' empty string. That comparison therefore only sees the returned value or the default.
            If lobjValue Is Nothing Then
                lobjValue = pstrDefaultValue
            End If

            If IsDBNull(lobjValue) Then
                lobjValue = pstrDefaultValue
            End If
            If lobjValue = "" Then
                lobjValue = pstrDefaultValue
            End If


            ' The Object is converted to String on return, since the function is declared As
            ' String.
            Return lobjValue


        Catch ex As Exception
            ' Errors are returned as the default without tracing, so to callers a failed read
            ' looks the same as a missing key.
            Return pstrDefaultValue

        Finally
            ' The command is disposed on every path, including the early return from the Catch.
            If lobjCommand IsNot Nothing Then
                lobjCommand.Dispose()
            End If
            lobjCommand = Nothing
        End Try

    End Function

#End Region


End Class
