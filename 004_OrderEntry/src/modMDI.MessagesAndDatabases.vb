' Builds the subscription strings the MDI shell sends for market-by-price, indices, auction and
' MTM windows, and manages the module-wide scrip-master objects and local database connections the
' forms depend on. GetMBPMessageString turns one pipe-separated token record into an OPENMBP or
' CLOSEMBP request, dropping a token that a visible depth window, net position list, MTM window,
' quote strategy list or the server-side set already holds. The GetOpen* functions gather one
' string per visible child form. ConnectToSQLLiteMasters and ConnectToSQLExpressMasters create or
' reconnect the script objects, and InitializeUtilityScrip then initializes each enabled exchange
' and market pair before filling the equity symbol and company caches handed to the order entry,
' search and span margin forms. The screen-database helpers reopen or rebuild one shared
' connection each, and IsSQLiteWorking checks database files, master tables and screen tables in
' that order.
Option Strict Off
Option Explicit On

Imports GUI.modCommon
Imports System.Net.Sockets
Imports Utilities.MathUtility
Imports Utilities.StringUtility
Imports Utilities.UtilitiesDateAndTime
Imports Utilities.UtilitiesDataSet
Imports System.text
Imports Microsoft.VisualBasic

Imports System.IO
Imports System.Data.SqlClient
Imports DotNetBips
Imports System.Reflection
Imports Utilities.BaseMessage
Imports Utilities.BuySell
Imports Utilities.Login
Imports Utilities.Logout
Imports Utilities.Quote
Imports Utilities.MarketByPrice
Imports Utilities.GetExchangeUser
Imports Utilities.OpenOrders
Imports Utilities.NetPosition
Imports Utilities.ModifyOrder
Imports Utilities.CancelOrder
Imports Utilities.GetMultiExchangeOrderDetails

Imports Utilities.MDIIntegration
Imports Utilities.Transport
Imports Utilities.LocalDbUtility

Partial Module modMDI
#Region "Variables/properties"

#Region "modMDI variables/property declarations"

    '/******************** to provide utility functionality ***************/


#End Region

#End Region

#Region "modMDI Functions"
    ''' <summary>
    ''' This function will form MessageString for the Market By Price message.
    ''' </summary>
    ''' <param name="pstrTokenString">Token String 
    ''' </param>
    ''' <returns>Complete message string
    ''' </returns>
    ''' <remarks>This function will form MessageString for the OPENMBP / CLOSEMBP message
    ''' </remarks>
    ''' This function is originally written inside the frmMarketByPrice form where compiler isn't optimising things as needed.
    ''' Hence moved it to modMDI, so that the new method can be used in other forms and memory leaks can be avoided.
    Public Function GetMBPMessageString(Optional ByVal pblnOpen As Boolean = True, Optional ByVal pstrTokenString As String = "") As String
        ' Any failure, such as a token record with fewer than five pipe-separated fields, ends in
        ' the outer Catch, which traces the error and returns an empty string.
        Try

            Dim strTokens As String
            Dim strOpenTokens() As String
            Dim strSegmentToken As String
            Dim strEnqueueToken As String = ""
            Dim strDequeueToken As String = ""
            Dim strMessageString As String = ""
            Dim strMBPMessageString As String = ""
            Dim strExchangeSegmentId As String = ""

            'The cdoes is changed for porting as per BSE stream, here the existing tokens are communicated 
            '               to the Server instad of passing new one.
            Dim strExchangeId As String
            ' A blank token string leaves strExchangeSegmentId empty, so no token is built and the
            ' message stays empty unless a later block rewrites it.
            If pstrTokenString.Trim.Length > 0 Then
                strExchangeSegmentId = pstrTokenString
            End If
            If strExchangeSegmentId.Trim.Length > 0 Then
                ' Only fields 0, 2 and 4 of the record are used: the token, the segment token and
                ' the exchange name passed to GetExchangeId. For the record "A|B|C|D|E", where
                ' GetExchangeId("E") returns 1, the enqueue token becomes "C^1^A".
                strOpenTokens = strExchangeSegmentId.Split("|"c)
                strTokens = strOpenTokens(0)
                strSegmentToken = strOpenTokens(2)
                strExchangeId = gobjUtilityEMS.GetExchangeId(strOpenTokens(4))
                strEnqueueToken = strSegmentToken & "^" & strExchangeId & "^" & strTokens
                strMessageString = strEnqueueToken
            End If


            Dim forMBP As String()
            ' The visible depth window's TokenString holds up to two '~'-separated tokens. If the
            ' new token equals either one, it is already subscribed there, so the token and the
            ' message are both cleared.
            If (gfrmMarketByPrice IsNot Nothing AndAlso gfrmMarketByPrice.Visible) Then
                forMBP = gfrmMarketByPrice.TokenString.Split("~"c)
                If strEnqueueToken = forMBP(0) Then
                    strEnqueueToken = ""
                    strDequeueToken = ""
                    strMessageString = ""
                End If
                If (forMBP.Length > 1) Then
                    If strEnqueueToken = forMBP(1) Then
                        strEnqueueToken = ""
                        strDequeueToken = ""
                        strMessageString = ""
                    End If
                End If
            End If
            ' When its feature flag is set and the window's token collection exists, each of the
            ' next three blocks blanks any token already in that collection and rebuilds the
            ' message as enqueue~dequeue. Errors inside these blocks are swallowed, so the checks
            ' that follow still run with the values gathered so far.
            If gblnRefreshMTM = True Then
                Try
                    If gfrmPopupWinColl IsNot Nothing Then
                        If gfrmPopupWinColl.ContainsKey("frmListNetPosition") Then
                            Dim objfrmListNetPosition As frmListNetPosition = gfrmPopupWinColl.Item("frmListNetPosition")
                            If (objfrmListNetPosition IsNot Nothing AndAlso objfrmListNetPosition.Visible) Then
                                If (objfrmListNetPosition.TokenColl IsNot Nothing) Then
                                    If objfrmListNetPosition.TokenColl.Contains(strEnqueueToken) Then
                                        strEnqueueToken = ""
                                    End If
                                    If objfrmListNetPosition.TokenColl.Contains(strDequeueToken) Then
                                        strDequeueToken = ""
                                    End If
                                End If
                                ' This is assigned even when both tokens were blanked, which gives
                                ' "~". The length check below then rejects that value.
                                strMessageString = strEnqueueToken & "~" & strDequeueToken
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            If gblnOnlineMTMPL = True Then
                Try
                    If (gfrmOnlineMTMPL IsNot Nothing AndAlso gfrmOnlineMTMPL.TokenColl IsNot Nothing) Then
                        If gfrmOnlineMTMPL.TokenColl.Contains(strEnqueueToken) Then
                            strEnqueueToken = ""
                        End If
                        If gfrmOnlineMTMPL.TokenColl.Contains(strDequeueToken) Then
                            strDequeueToken = ""
                        End If
                        strMessageString = strEnqueueToken & "~" & strDequeueToken
                    End If
                Catch ex As Exception

                End Try
            End If
            If gblnAutoQuoteEntry = True Then
                Try
                    If (gobjfrmQuoteStrategies IsNot Nothing AndAlso frmQuoteStrategies.TokenColl IsNot Nothing) Then
                        If frmQuoteStrategies.TokenColl.Contains(strEnqueueToken) Then
                            strEnqueueToken = ""
                        End If
                        If frmQuoteStrategies.TokenColl.Contains(strDequeueToken) Then
                            strDequeueToken = ""
                        End If
                        strMessageString = strEnqueueToken & "~" & strDequeueToken
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Tokens already held in gobjServerMBPColl are dropped the same way. When that
            ' collection is empty this step is skipped, so the message may still lack the '~'
            ' separator.
            If (gobjServerMBPColl IsNot Nothing AndAlso gobjServerMBPColl.Count > 0) Then
                If gobjServerMBPColl.Contains(strEnqueueToken) Then
                    strEnqueueToken = ""
                End If
                If gobjServerMBPColl.Contains(strDequeueToken) Then
                    strDequeueToken = ""
                End If
                strMessageString = strEnqueueToken & "~" & strDequeueToken
            End If

            ' A length above 1 rules out both the empty string and a lone "~". For example, an
            ' enqueue token "C^1^A" found in none of the collections gives "C^1^A~", which is
            ' returned as OPENMBP|<user id>|<login key>|C^1^A~, or with CLOSEMBP when pblnOpen is
            ' False.
            If (strMessageString.Length > 1) Then
                If (pblnOpen) Then
                    strMBPMessageString = "OPENMBP" & "|"
                Else
                    strMBPMessageString = "CLOSEMBP" & "|"
                End If
                Return strMBPMessageString & gobjUtilityLoginDetails.UserId & "|" & _
                                    gobjUtilityConnParameters.LoginKeyValue & "|" & _
                                    strMessageString
            Else
                ' This branch is reached when no token was built or every token was already
                ' covered elsewhere.
                Trace.WriteLine("Some how MBPTokenString  is blank in GetMessageString Function")
                Return ""
            End If

        Catch ex As Exception
            Trace.WriteLine("Error While creating Message string in MBP " & ex.Message.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' This function will return all Market By Price Messages IF form is visible
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' This function is originally written inside the frmMarketByPrice form where compiler isn't optimising things as needed.
    ''' Hence moved it to modMDI, so that the new method can be used in other forms and memory leaks can be avoided.
    Public Function GetOpenMBPMessage() As String()
        ' Collects one open request for each visible frmMarketByPrice in the popup collection. The
        ' exact type comparison skips derived form types, and the result is an empty array when
        ' the collection is missing or no such window is visible.
        Dim objCFormColl As GUI.cmpForm
        Dim aryOpenMBPMsgColl As New ArrayList
        If (gfrmPopupWinColl IsNot Nothing AndAlso gfrmPopupWinColl.Count > 0) Then
            For Each objCFormColl In gfrmPopupWinColl.Values
                'There is only one instance of MBP if we change exh/seg all child instance are refreshed.
                If (objCFormColl.GetType Is GetType(frmMarketByPrice) AndAlso objCFormColl.Visible) Then
                    Dim objfrmMarketByPriceListForm As frmMarketByPrice = objCFormColl
                    aryOpenMBPMsgColl.Add(objfrmMarketByPriceListForm.GetMessageString(True, ""))
                End If
            Next
        End If

        Return aryOpenMBPMsgColl.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' This function will return all Market By Price messages which is opened in Netposition Form
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOpenMBPMsgFromNetposition() As String()
        ' Walks the popup windows the same way as GetOpenMBPMessage, but adds one GetMessageString
        ' entry for each visible frmListNetPosition.
        Dim objCFormColl As GUI.cmpForm
        Dim aryOpenMBPMsgColl As New ArrayList
        If (gfrmPopupWinColl IsNot Nothing AndAlso gfrmPopupWinColl.Count > 0) Then
            For Each objCFormColl In gfrmPopupWinColl.Values
                If (objCFormColl.GetType Is GetType(frmListNetPosition) AndAlso objCFormColl.Visible) Then
                    Dim objfrmListNetPosition As frmListNetPosition = objCFormColl
                    aryOpenMBPMsgColl.Add(objfrmListNetPosition.GetMessageString)
                End If
            Next
        End If
        Return aryOpenMBPMsgColl.ToArray(GetType(String))
    End Function
    Public Function GetOpenMTMMsg() As String
        ' Only a visible MTM window supplies an open message. A hidden or absent window yields an
        ' empty string.
        If (gfrmOnlineMTMPL IsNot Nothing AndAlso gfrmOnlineMTMPL.Visible) Then
            Return gfrmOnlineMTMPL.GetOpenMessage()
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Get all indices open messages
    ''' </summary>
    ''' <remarks>This function will form the open messages of all visible Indices forms
    ''' </remarks>
    Public Function GetOpenIndicesMessage() As String()
        ' Walks gfrmMDIMain.MdiChildren rather than the popup collection, so only indices windows
        ' hosted as MDI children are included. Each visible frmIndices adds its
        ' GetMessageString(True) result.
        Dim objCFormColl As Form
        Dim lstindicesmsg As New ArrayList
        Dim formobj As Form
        ' gfrmMDIMain must be set before this call.
        For Each formobj In gfrmMDIMain.MdiChildren
            objCFormColl = formobj
            If (objCFormColl.GetType Is GetType(frmIndices) AndAlso objCFormColl.Visible) Then
                Dim objindexlistform As frmIndices = objCFormColl
                lstindicesmsg.Add(objindexlistform.GetMessageString(True))
            End If
        Next
        Return lstindicesmsg.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' This function will return open Indices messages done in openStartWatch
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOpenIndexFormMessage() As String()
        ' Produces the same list as GetOpenIndicesMessage: one GetMessageString(True) entry per
        ' visible frmIndices MDI child, or an empty array when there are none.
        Dim objCFormColl As Form
        Dim OpenIndexMsgColl As New ArrayList
        Dim formobj As System.Windows.Forms.Form
        For Each formobj In gfrmMDIMain.MdiChildren
            objCFormColl = formobj
            If (objCFormColl.GetType Is GetType(frmIndices) AndAlso objCFormColl.Visible) Then
                Dim objListForm As frmIndices = objCFormColl
                OpenIndexMsgColl.Add(objListForm.GetMessageString(True))
            End If
        Next
        Return OpenIndexMsgColl.ToArray(GetType(String))
    End Function
#Region "Auction Market Watch"
    ''' <summary>
    ''' Adds one entry for each visible frmNSEAuctionMarketWatch MDI child, each taken from
    ''' frmNSEAuctionMarketWatch.GetMessageString(True). With no such child the array is empty.
    ''' </summary>
    Public Function GetOpenAuctionMessage() As String()
        Dim objCFormColl As Form
        Dim AuctionMsgColl As New ArrayList
        Dim formobj As System.Windows.Forms.Form
        For Each formobj In gfrmMDIMain.MdiChildren
            objCFormColl = formobj
            If (objCFormColl.GetType Is GetType(frmNSEAuctionMarketWatch) AndAlso objCFormColl.Visible) Then
                Dim objListForm As frmNSEAuctionMarketWatch = objCFormColl
                AuctionMsgColl.Add(frmNSEAuctionMarketWatch.GetMessageString(True))
            End If
        Next
        Return AuctionMsgColl.ToArray(GetType(String))
    End Function
#End Region

    Function GetNewDataForStocksObject() As DataForStocks.GetDataForStocks
        Try
            ' The downloader comes from GetInstance and is initialized again on every call with
            ' the current connection parameters.
            Dim ObjGFDS_Download As DataForStocks.GetDataForStocks = DataForStocks.GetDataForStocks.GetInstance
            If (gobjUtilityScript Is Nothing OrElse gobjUtilityScript.SecureServlets Is Nothing) Then
                ' Without a script object or a secure-servlet list, a null typed as Hashtable is
                ' passed so that the call binds to the Hashtable parameter.
                ObjGFDS_Download.InitializeGetDataForStock(gobjUtilityConnParameters, CType(Nothing, Hashtable))
            Else
                ObjGFDS_Download.InitializeGetDataForStock(gobjUtilityConnParameters, gobjUtilityScript.SecureServlets)
            End If
            Return ObjGFDS_Download
        Catch ex As Exception
        End Try
        ' This line is reached only when getting or initializing the downloader throws, so callers
        ' must be ready for Nothing.
        Return Nothing
    End Function

    Private Function IsServletInSecureList(ByVal pstrServlet As String) As Boolean
        ' Returns False when the script object or its secure-servlet list is missing, and also
        ' when the lookup throws, so no exception escapes to the caller.
        Try
            If (gobjUtilityScript IsNot Nothing AndAlso gobjUtilityScript.SecureServlets IsNot Nothing) Then
                Return gobjUtilityScript.IsServletInSecureList(pstrServlet)
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#Region "Search Screen"


    ''' <summary>
    ''' This function will fill SearchControl Defaults
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FillSearchControlDefaults(ByVal pobjSearchControl As SearchControl.SearchControl)
        Try
            ' The default exchange name is turned into an ID. Expiry dates are loaded only when
            ' that ID is a valid exchange; otherwise the control keeps whatever list it already
            ' had. Errors are traced rather than raised.
            If gobjUtilityEMS.IsValidExchange(gobjUtilityEMS.GetExchangeId(gstrDefaultExchange)) Then
                pobjSearchControl.ExpiryDates = gobjUtilityScript.FetchScriptExpiryDates(gobjUtilityEMS.GetExchangeId(gstrDefaultExchange), "")
            End If

        Catch ex As Exception
            Trace.WriteLine("Error in FillSearchControlDefaults : " & ex.Message)
        End Try

    End Sub


#End Region


    ''' <summary>
    ''' This Function Generates Last Downloaded Date.
    ''' </summary>
    ''' <returns>Mon DD YYYY</returns>
    ''' <remarks></remarks>
    Public Function getformattedDate() As String
        Dim strDate As String = ""
        ' Locking the shared transaction connection keeps this query from running on it at the
        ' same time as other code that locks the same object.
        SyncLock gobjTransactionConn
            Try
                Dim objCommand As SqlClient.SqlCommand
                objCommand = gobjTransactionConn.CreateCommand
                ' Style 109 begins with the month abbreviation, day and four-digit year.
                ' Converting to varchar(11) keeps only those first eleven characters, which gives
                ' the Mon DD YYYY form.
                objCommand.CommandText = "select convert(varchar(11),getdate(),109)"
                ' The Object from ExecuteScalar is converted to String implicitly under Option
                ' Strict Off. Any failure leaves strDate empty, and that empty string is returned.
                strDate = objCommand.ExecuteScalar
                objCommand.Dispose()
            Catch ex As Exception

            End Try
        End SyncLock
        Return strDate
    End Function

#Region "Script Validation and GetContract"

    ''' <summary>
    ''' Validates the ContractSelector for the ExchangeID and MarketID
    ''' </summary>
    ''' <param name="pobjContractSelector"></param>
    ''' <param name="pintExchangeId"></param>
    ''' <param name="pintMarketId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateContractBasedOnExchangeNMarket(ByVal pobjContractSelector As ContractSelector.ContractSelector, ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As Boolean
        Dim strActualStrikePrice As String
        ' The display strike is converted to the actual strike and the expiry to its long form.
        ' ValidateScript then receives these values together with the exchange, market,
        ' instrument, option type and symbol read from the selector itself.
        strActualStrikePrice = Utilities.UtilitiesHelper.UtilityScript.GetActualStrikePrice(pobjContractSelector.DisplayStrikePrice)
        Dim strExpiryDateLong As String = gobjUtilityScript.GetLongExpiryDateForScript(pobjContractSelector.ExchangeId, pobjContractSelector.ExpiryDate, CStr(pobjContractSelector.MarketId))

        Return gobjUtilityScript.ValidateScript(pobjContractSelector.ExchangeId, pobjContractSelector.MarketId, pobjContractSelector.InstrumentName, strExpiryDateLong, strActualStrikePrice, pobjContractSelector.OptionType, pobjContractSelector.Symbol, Nothing)
    End Function

    ''' <summary>
    ''' Returns the contract object based on the ContractSelector passed
    ''' </summary>
    ''' <param name="pobjContractSelector"></param>
    ''' <param name="pintExchangeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetContractBasedOnExchange(ByVal pobjContractSelector As ContractSelector.ContractSelector, ByVal pintExchangeId As Integer) As Utilities.Contract

        Dim strActualStrikePrice As String

        strActualStrikePrice = Utilities.UtilitiesHelper.UtilityScript.GetActualStrikePrice(pobjContractSelector.DisplayStrikePrice)
        ' The long expiry is resolved for pintExchangeId, while GetScript is given the selector's
        ' own ExchangeId and MarketId along with the converted strike.
        Dim strExpiryDateLong As String = gobjUtilityScript.GetLongExpiryDateForScript(pintExchangeId, pobjContractSelector.ExpiryDate, CStr(pobjContractSelector.MarketId))

        Return gobjUtilityScript.GetScript(pobjContractSelector.ExchangeId, pobjContractSelector.MarketId, pobjContractSelector.Symbol, pobjContractSelector.InstrumentName, strExpiryDateLong, strActualStrikePrice, pobjContractSelector.OptionType)
    End Function

    ''' <summary>
    ''' Returns the IScript Object.
    ''' </summary>
    ''' <param name="pintExchangeId"></param>
    ''' <param name="pintMarketId"></param>
    ''' <param name="pstrSymbol"></param>
    ''' <param name="pstrSeries"></param>
    ''' <param name="pstrInstrumentName"></param>
    ''' <param name="pstrExpiryDate"></param>
    ''' <param name="pstrStrikePrice"></param>
    ''' <param name="pstrOptionType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetScripBasedOnExchange(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, _
                                            ByVal pstrSymbol As String, ByVal pstrSeries As String, _
                                            ByVal pstrInstrumentName As String, ByVal pstrExpiryDate As String, _
                                            ByVal pstrStrikePrice As String, ByVal pstrOptionType As String) As Utilities.IScript

        ' Equity scrips are looked up by symbol and series only, while other markets need
        ' instrument, expiry, strike and option type. In both cases the SQL-backed script object
        ' answers when either local-database flag is set, and gobjUtilityScript answers otherwise.
        If pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
            If gblnLDBAll OrElse gblnLDBSelf Then
                Return gobjUtilitySQLScript.GetScript(pintExchangeId, pintMarketId, pstrSymbol, pstrSeries)
            Else
                Return gobjUtilityScript.GetScript(pintExchangeId, pintMarketId, pstrSymbol, pstrSeries)
            End If
        Else
            If gblnLDBAll OrElse gblnLDBSelf Then
                Return gobjUtilitySQLScript.GetScript(pintExchangeId, pintMarketId, pstrSymbol, pstrInstrumentName, pstrExpiryDate, pstrStrikePrice, pstrOptionType)
            Else
                Return gobjUtilityScript.GetScript(pintExchangeId, pintMarketId, pstrSymbol, pstrInstrumentName, pstrExpiryDate, pstrStrikePrice, pstrOptionType)
            End If
        End If

    End Function

#End Region


    ''' <summary> 
    ''' Gets the comma separated string - of non-zero values - from the long arrarys
    ''' </summary> 
    ''' <param name="plngArray"></param> 
    ''' <returns>String</returns> 
    ''' <remarks></remarks> 
    Public Function GetString(ByVal plngArray() As Long) As String
        Dim intCount As Integer
        Dim objBuilder As New StringBuilder
        objBuilder.Append("")
        ' Nothing or an empty array returns "" before the loop runs.
        If (plngArray Is Nothing OrElse plngArray.Length = 0) Then
            Return ""
        End If
        For intCount = 0 To plngArray.Length - 1
            ' Only values above zero are joined, so zero and negative entries are skipped. For {5,
            ' 0, -2, 7} the builder holds "5,7," and the trailing comma is then removed to give
            ' "5,7".
            If plngArray(intCount) > 0 Then
                objBuilder.Append(plngArray(intCount))
                objBuilder.Append(",")
            End If
        Next
        ' The length is zero only when nothing was appended, because the leading Append("") adds
        ' no characters. Otherwise the last character is always the trailing comma.
        If objBuilder.Length > 0 Then
            objBuilder.Remove(objBuilder.Length - 1, 1)
            Return objBuilder.ToString
        Else
            Return objBuilder.ToString
        End If
    End Function

    Public Function GetString(ByVal pstrArray() As String) As String
        Dim intCount As Integer
        Dim objBuilder As New StringBuilder
        objBuilder.Append("")
        If (pstrArray Is Nothing OrElse pstrArray.Length = 0) Then
            Return ""
        End If
        For intCount = 0 To pstrArray.Length - 1
            ' Nothing and whitespace-only entries are skipped, but kept entries are appended
            ' untrimmed. For example, {"a", " ", Nothing, "b "} gives "a,b ".
            If pstrArray(intCount) IsNot Nothing AndAlso pstrArray(intCount).Trim.Length > 0 Then
                objBuilder.Append(pstrArray(intCount))
                objBuilder.Append(",")
            End If
        Next
        If objBuilder.Length > 0 Then
            objBuilder.Remove(objBuilder.Length - 1, 1)
            Return objBuilder.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Checks if SQLite is working
    ''' </summary>
    ''' <returns>Returns false and Message if SQLite is not working.</returns>
    ''' <remarks></remarks>
    Public Function IsSQLiteWorking(ByRef pstrMessage As String) As Boolean

        '--- added Additional FXMCX,GBOT generic table 
        pstrMessage = ""

        ' Stage one checks that both database files exist in the application startup folder. Each
        ' missing file adds a line to pstrMessage, and any problem returns False before a
        ' connection is used.
        If Not System.IO.File.Exists(IO.Path.Combine(System.Windows.Forms.Application.StartupPath, Constants.General.DATABASE_MASTERS & ".db")) Then
            pstrMessage = pstrMessage & " File Not Found : " & Constants.General.DATABASE_MASTERS & ".db"
        End If

        If Not System.IO.File.Exists(IO.Path.Combine(System.Windows.Forms.Application.StartupPath, Constants.General.DATABASE_SCREENS & ".db")) Then
            pstrMessage = pstrMessage & vbCrLf & " File Not Found : " & Constants.General.DATABASE_SCREENS & ".db"
        End If

        If (pstrMessage.Trim.Length > 0) Then
            Return False
        End If

        ' Stage two checks the master tables through the shared MastersConnection, but only when
        ' the script object exists. If it is Nothing, this stage passes without any checks.
        If (gobjUtilityScript IsNot Nothing) Then
            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_SECURITIES, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & " Table Not Found : " & Constants.General.TABLE_SECURITIES
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_CONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_CONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_NCDEXCONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_NCDEXCONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_NMCECONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_NMCECONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_MCXCONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_MCXCONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_GBOTCONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_GBOTCONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_BSECONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_BSECONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_BSECURRENCY_CONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_BSECURRENCY_CONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_NSECURRENCY_CONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_NSECURRENCY_CONTRACTS
            End If

            If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_MCXCURRENCY_CONTRACTS, Utilities.UtilitiesHelper.UtilityScript.MastersConnection) Then
                pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_MCXCURRENCY_CONTRACTS
            End If

        End If

        If (pstrMessage.Trim.Length > 0) Then
            Return False
        End If

        ' Stage three checks the two screen tables, but only after ConnectToSQLLiteScreens
        ' succeeds and leaves a connection. Missing-table names accumulate in pstrMessage,
        ' separated by line breaks.
        If ConnectToSQLLiteScreens() Then
            If (gobjSQLLiteScreensCon IsNot Nothing) Then
                If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_SCREENS, gobjSQLLiteScreensCon) Then
                    pstrMessage = pstrMessage & " Table Not Found : " & Constants.General.TABLE_SCREENS
                End If

                If Not Utilities.LocalDbUtility.DoesTableExist(Constants.General.TABLE_SCREEN_FIELDS, gobjSQLLiteScreensCon) Then
                    pstrMessage = pstrMessage & vbCrLf & " Table Not Found : " & Constants.General.TABLE_SCREEN_FIELDS
                End If
            End If
        End If

        If (pstrMessage.Trim.Length > 0) Then
            Return False
        End If
        pstrMessage = ""
        Return True

    End Function

    Public Function ConnectToSQLLiteMasters() As Boolean
        ' No connection is attempted while gblnMastersDownloadInprocess is set, and the caller
        ' gets False.
        If gblnMastersDownloadInprocess Then
            Return False
        End If
        Dim blnCon As Boolean     ''_SQLLITE_
        Try
            ' On the first call the script object is created, its secure-servlet list is passed to
            ' the downloader if one exists, full initialization runs, and True is returned.
            If gobjUtilityScript Is Nothing Then
                gobjUtilityScript = Utilities.UtilitiesHelper.UtilityScript.GetInstance
                If (gobjGetDataForStocks IsNot Nothing) Then
                    gobjGetDataForStocks.SecureServletList = gobjUtilityScript.SecureServlets
                End If
                InitializeUtilityScrip()
            Else    ''_SQLLITE_

                ' Later calls reconnect through the existing object, open the shared masters
                ' connection if it is not already open, and initialize again. They return the
                ' reconnect result rather than True.
                blnCon = gobjUtilityScript.ConnectToSQLLiteMasters()
                If (Utilities.UtilitiesHelper.UtilityScript.MastersConnection IsNot Nothing AndAlso Utilities.UtilitiesHelper.UtilityScript.MastersConnection.State <> ConnectionState.Open) Then
                    Utilities.UtilitiesHelper.UtilityScript.MastersConnection.Open()
                End If
                InitializeUtilityScrip()
                Return blnCon
            End If
            Return True
        Catch ex As Exception
            ' Any exception, including one thrown while opening MastersConnection, returns False.
            Return False
        End Try
    End Function

    Public Sub InitializeUtilityScrip()
        ' The order is fixed: the base script and its collections are initialized first, then the
        ' SQL-backed object when a local-database flag is set, then each exchange and market pair,
        ' and the symbol caches come last. gobjUtilityScript must already exist; otherwise the
        ' first call throws and the Catch skips everything after it without notice.
        Try
            gobjUtilityScript.InitializeUtilityScrip()
            gobjUtilityScript.InitializeCollections()

            '/******* SQL LITE *******/
            If (gblnLDBAll OrElse gblnLDBSelf) Then
                gobjUtilitySQLScript.InitializeUtilityScrip()
                gobjUtilitySQLScript.InitializeCollections()
            End If
            '/*****************************/
            If (gobjUtilityEMS IsNot Nothing) Then
                Dim ExchangeCount As Integer
                Dim SegmentCount As Integer
                ' ValidMarketIDs is indexed by exchange position and market position, and a zero
                ' entry is skipped. For each non-zero pair the SQL-backed object, when in use, is
                ' initialized before gobjUtilityScript.
                For ExchangeCount = 0 To gobjUtilityEMS.ValidExhangeIDs.Length - 1
                    For SegmentCount = 0 To gobjUtilityEMS.MARKETS.Length - 1
                        If (gobjUtilityEMS.ValidMarketIDs(ExchangeCount, SegmentCount) <> 0) Then
                            '/******* SQL LITE *******/
                            If (gblnLDBAll OrElse gblnLDBSelf) Then
                                gobjUtilitySQLScript.Initialize(gobjUtilityEMS.ValidExhangeIDs(ExchangeCount), CType(gobjUtilityEMS.ValidMarketIDs(ExchangeCount, SegmentCount), String), "")
                            End If

                            gobjUtilityScript.Initialize(gobjUtilityEMS.ValidExhangeIDs(ExchangeCount), CType(gobjUtilityEMS.ValidMarketIDs(ExchangeCount, SegmentCount), String))
                        End If
                    Next
                Next
                ' This runs only when gobjUtilityEMS exists, so without it the symbol caches are
                ' left unchanged.
                PopulateSymbolNCompanyCache()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PopulateSymbolNCompanyCache()
        ' Equity symbols and company names for BSE and NSE are fetched from gobjUtilityScript into
        ' the module fields. The fields are then assigned to the order-entry control, the contract
        ' search form and the span margin form.
        gobjBSE_EQ_Symbols = gobjUtilityScript.GetScriptSymbols(Constants.General.EX_BSE_VALUE, Constants.General.MKT_EQUITY_VALUE, "", "")
        gobjBSE_EQ_CompanyNames = gobjUtilityScript.GetScriptCompanyName(Constants.General.EX_BSE_VALUE, Constants.General.MKT_EQUITY_VALUE, "")
        gobjNSE_EQ_Symbols = gobjUtilityScript.GetScriptSymbols(Constants.General.EX_NSE_VALUE, Constants.General.MKT_EQUITY_VALUE, "", "")
        gobjNSE_EQ_CompanyNames = gobjUtilityScript.GetScriptCompanyName(Constants.General.EX_NSE_VALUE, Constants.General.MKT_EQUITY_VALUE, "")
        OrderEntry.BuySellCashControl.SymbolEquityBse = gobjBSE_EQ_Symbols
        OrderEntry.BuySellCashControl.SymbolEquityNse = gobjNSE_EQ_Symbols

        Search.frmSearchContracts.BSE_EQ_Symbols = gobjBSE_EQ_Symbols
        Search.frmSearchContracts.NSE_EQ_Symbols = gobjNSE_EQ_Symbols
        Search.frmSearchContracts.BSE_EQ_CompanyNames = gobjBSE_EQ_CompanyNames
        Search.frmSearchContracts.NSE_EQ_CompanyNames = gobjNSE_EQ_CompanyNames

        frmExchangeSpanMargin.BSE_EQ_Symbols = gobjBSE_EQ_Symbols
        frmExchangeSpanMargin.NSE_EQ_Symbols = gobjNSE_EQ_Symbols
        frmExchangeSpanMargin.BSE_EQ_CompanyNames = gobjBSE_EQ_CompanyNames
        frmExchangeSpanMargin.NSE_EQ_CompanyNames = gobjNSE_EQ_CompanyNames
        ' The span margin form also receives gobjBusinessLogic here, so its value is refreshed
        ' whenever the caches are refreshed.
        frmExchangeSpanMargin.BusinessLogic = gobjBusinessLogic
    End Sub

    Public Function ConnectToSQLExpressMasters() As Boolean
        ' Uses the same download guard as ConnectToSQLLiteMasters: while masters are downloading,
        ' the call returns False at once.
        If gblnMastersDownloadInprocess Then
            Return False
        End If

        Try
            If gobjUtilitySQLScript Is Nothing Then
                ' On first use the SQL-backed object is created and initialized, and the BSE and
                ' NSE equity symbols go straight to the order-entry control. This path does not
                ' fill the module symbol caches.
                gobjUtilitySQLScript = Utilities.UtilitiesHelper.UtilityScritSql.GetInstance
                gobjUtilitySQLScript.InitializeUtilityScrip()
                OrderEntry.BuySellCashControl.SymbolEquityBse = gobjUtilitySQLScript.GetScriptSymbols(Constants.General.EX_BSE_VALUE, Constants.General.MKT_EQUITY_VALUE, "", "")
                OrderEntry.BuySellCashControl.SymbolEquityNse = gobjUtilitySQLScript.GetScriptSymbols(Constants.General.EX_NSE_VALUE, Constants.General.MKT_EQUITY_VALUE, "", "")
                If (gobjGetDataForStocks IsNot Nothing) Then
                    gobjGetDataForStocks.SecureServletList = gobjUtilitySQLScript.SecureServlets
                End If
            Else
                ' When the object already exists, the call only reconnects and returns that
                ' outcome.
                Return gobjUtilitySQLScript.ConnectToSQLLiteMasters()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ConnectToSQLExpressScreens() As Boolean
        Try
            If gobjSQLScreensConn Is Nothing Then
                ' With no connection yet, the field is passed to OpenDatabase to open the screens
                ' database; the third argument is the string form of False.
                Utilities.LocalDbUtilitySQL.OpenDatabase(gobjSQLScreensConn, Constants.General.DATABASE_SCREENS, CStr(False))
            Else
                ' A closed connection is reopened. Any state that is still not Open, such as
                ' Broken, discards the connection, and the recursive call then takes the
                ' OpenDatabase path.
                If gobjSQLScreensConn.State = ConnectionState.Closed Then
                    gobjSQLScreensConn.Open()
                End If
                If gobjSQLScreensConn.State <> ConnectionState.Open Then
                    '' Force to retry the Connection
                    gobjSQLScreensConn = Nothing
                    ConnectToSQLExpressScreens()

                End If

            End If
            Return True
        Catch ex As Exception
            ' Clearing the field on failure makes the next call start again from OpenDatabase
            ' instead of reusing this connection.
            gobjSQLScreensConn = Nothing
            Return False
        End Try
    End Function

    Public Function ConnectToSQLLiteScreens() As Boolean

        Try
            ' Follows the same lifecycle as ConnectToSQLExpressScreens, but for the SQLite screens
            ' connection that IsSQLiteWorking checks. A Nothing field is opened through
            ' LocalDbUtility.OpenDatabase, a closed one is reopened, and any other non-Open state
            ' is discarded and retried.
            If gobjSQLLiteScreensCon Is Nothing Then
                LocalDbUtility.OpenDatabase(gobjSQLLiteScreensCon, Constants.General.DATABASE_SCREENS, False)

            Else
                If gobjSQLLiteScreensCon.State = ConnectionState.Closed Then
                    gobjSQLLiteScreensCon.Open()
                End If

                If gobjSQLLiteScreensCon.State <> ConnectionState.Open Then
                    '' Force to retry the Connection
                    gobjSQLLiteScreensCon = Nothing
                    ConnectToSQLLiteScreens()

                End If
            End If
            Return True
        Catch ex As Exception
            ' On any exception the field is reset, so the next call rebuilds the connection from
            ' scratch and this call returns False.
            gobjSQLLiteScreensCon = Nothing
            Return False
        End Try
    End Function
#End Region

End Module
