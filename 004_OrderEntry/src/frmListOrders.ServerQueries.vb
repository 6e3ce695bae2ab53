' Builds SQL filter text for the local order and trade tables from the form's search arrays, hands
' out shared transaction-database connections, and sends server requests whose replies refresh the
' order list, the trade list or the outcome of a bulk cancel or release. GetDataByCallingServlet
' picks a reply handler from the cancel source and the trade flag, disables the form, and passes
' the handler to GetDataFromServer or GetDataFromInteractiveServer. Each handler parses the reply
' with RecordSplitter.RecordHelper and treats a positive first field as an error code. It then
' re-enables the form and rewrites the status-strip counts and totals. Handlers lock on the form,
' so replies are applied one at a time, and they do nothing until mblnLoadComplete is set.
#Region "Imports"

Imports System.Drawing
Imports System.Threading
Imports System.Type
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml.XPath
Imports System.Globalization

Imports Utilities.LocalDbUtilitySQL
Imports CommonDialog
Imports CommonDialog.MyMessage

Imports GUI.ucrlnkbustoolbar
Imports FasTradeListview

Imports InheritedList.InheritedVirtualListfast
Imports Utilities
Imports LoginBackOfficeIdControl.ClsUtility
Imports HTTPRequestHelper.HTTPHelper
Imports Constants

#End Region

Partial Public Class frmListOrders
    Inherits GUI.cmpForm

#Region "Include shared variables of frmMDI"

#End Region

#Region " Controls "

#End Region

#Region " GET WHERE CLAUSE "

    ''' <summary>
    ''' Turns the filled slots of mstrTradeValueParameters into AND-joined conditions for the trade
    ''' table, reading slots 0 to 6, 8, 10, 15 and 16. Values are used untrimmed here, unlike in the
    ''' order version below. A Nothing or empty slot adds no condition, so with no filters the
    ''' result is an empty string. The array must have at least 17 slots: a missing or shorter array
    ''' raises an error, which the Catch turns into an empty string.
    ''' </summary>
    Private Function GetTradeWhereClauseForLDB(Optional ByVal pstrTrdNum As String = "", Optional ByVal pstrUsId As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "", Optional ByVal pstrTrdOrdNum As String = "") As String
        Dim strWhereClause As New StringBuilder
        Try
            If Not mstrTradeValueParameters(0) Is Nothing Then
                ' "0" and "-1" are treated like an empty value here, so they add no exchange
                ' condition.
                If Not mstrTradeValueParameters(0) = "" AndAlso mstrTradeValueParameters(0) <> "0" AndAlso mstrTradeValueParameters(0) <> "-1" Then
                    'Exchange
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_Source)
                    strWhereClause.Append(" = ")
                    ' ToSqlLiteral leaves numeric text bare and quotes anything else. So exchange
                    ' "1" gives "= 1", while "NSE" gives "= 'NSE'".
                    strWhereClause.Append(ToSqlLiteral(mstrTradeValueParameters(0)))
                End If
            End If
            If Not mstrTradeValueParameters(1) Is Nothing Then
                If Not mstrTradeValueParameters(1) = "" AndAlso mstrTradeValueParameters(1) <> "0" Then
                    'Segment
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_Segment)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrTradeValueParameters(1)))
                End If
            End If
            If Not mstrTradeValueParameters(2) Is Nothing Then
                If Not mstrTradeValueParameters(2) = "" Then
                    'Symbol
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_Symbol)
                    strWhereClause.Append(" LIKE ")
                    strWhereClause.Append("'")
                    ' Symbol is a prefix match in upper case with apostrophes doubled. For
                    ' example, "reli" becomes LIKE 'RELI%'.
                    strWhereClause.Append(mstrTradeValueParameters(2).ToUpper.Replace("'", "''"))
                    strWhereClause.Append("%")
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrTradeValueParameters(3) Is Nothing Then
                If Not mstrTradeValueParameters(3) = "" AndAlso mstrTradeValueParameters(3) <> "0" AndAlso mstrTradeValueParameters(3) <> "-1" Then
                    'Market
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_Market)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrTradeValueParameters(3)))
                End If
            End If
            If Not mstrTradeValueParameters(4) Is Nothing Then
                If Not mstrTradeValueParameters(4) = "" Then
                    'Series
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_Series)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    ' Series is an exact match, but it is upper-cased like the symbol.
                    strWhereClause.Append(mstrTradeValueParameters(4).ToUpper.Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrTradeValueParameters(5) Is Nothing Then
                If Not mstrTradeValueParameters(5) = "" Then
                    'Instrument Type
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_InstrumentType)
                    strWhereClause.Append(" LIKE ")
                    strWhereClause.Append("'")
                    ' Instrument type is a prefix match in the trade table, whereas the order
                    ' clause matches it exactly.
                    strWhereClause.Append(mstrTradeValueParameters(5).ToUpper.Replace("'", "''"))
                    strWhereClause.Append("%")
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrTradeValueParameters(6) Is Nothing Then
                If Not mstrTradeValueParameters(6) = "" Then
                    'Option Type
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_OptionType)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    ' Option type is compared as typed, with no upper-casing, unlike in the order
                    ' clause.
                    strWhereClause.Append(mstrTradeValueParameters(6).Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrTradeValueParameters(8) Is Nothing Then
                If Not mstrTradeValueParameters(8) = "" Then
                    'User Id
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    ' The user id condition uses the fixed column name TRUSID rather than a
                    ' TradeBean field constant.
                    strWhereClause.Append(" TRUSID ")
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrTradeValueParameters(8)))
                End If
            End If

            If Not mstrTradeValueParameters(15) Is Nothing Then
                If Not mstrTradeValueParameters(15) = "" Then
                    'Expiry Date
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_ExpiryDate)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    strWhereClause.Append(mstrTradeValueParameters(15).Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If

            If Not mstrTradeValueParameters(16) Is Nothing Then
                If Not mstrTradeValueParameters(16) = "" Then
                    'Order Number
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_OrderNumber)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    strWhereClause.Append(mstrTradeValueParameters(16).Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If

            If Not mstrTradeValueParameters(10) Is Nothing Then
                ' A buy/sell value of "0" is treated as empty, so it adds no condition.
                If Not mstrTradeValueParameters(10) = "" AndAlso mstrTradeValueParameters(10) <> "0" Then
                    'Buy Sell Ind
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(TradeBean.f_BuySellindicator)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrTradeValueParameters(10)))
                End If
            End If
            ' A non-empty trade number pins one trade by adding five more conditions, which are
            ' built from the optional parameters. Omitted parameters default to "", and
            ' ToSqlLiteral turns "" into ''. For example, trade "1001" with order "A12" and user "
            ' u1 " gives number = 1001 AND order number = 'A12' AND user id = 'u1', plus the
            ' exchange and token.
            If pstrTrdNum.Length > 0 Then
                If strWhereClause.Length > 0 Then
                    strWhereClause.Append(" AND ")
                End If
                strWhereClause.Append(TradeBean.f_Number & " = " & ToSqlLiteral(pstrTrdNum))
                ' The order number is the only one of these values that is not trimmed.
                strWhereClause.Append(" AND " & TradeBean.f_OrderNumber & " = " & ToSqlLiteral(pstrTrdOrdNum))
                strWhereClause.Append(" AND " & TradeBean.f_UsId & " = " & ToSqlLiteral(pstrUsId.Trim))
                strWhereClause.Append(" AND " & TradeBean.f_Source & " = " & ToSqlLiteral(pstrExch.Trim))
                strWhereClause.Append(" AND " & TradeBean.f_Token & " = " & ToSqlLiteral(pstrToken.Trim))
            End If

            Return strWhereClause.ToString
        Catch ex As Exception
            ' Any exception yields an empty string, which is the same text returned when no filter
            ' applies.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the where clause for the local database from the order search parameters
    ''' </summary>
    Public Overridable Function GetWhereClauseForLDB(Optional ByVal pstrOrdNum As String = "", Optional ByVal pstrUsId As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "") As String
        Dim strWhereClause As New StringBuilder
        Try


            ' Whatever GetOrdersToDisplay returns becomes the leading term. When that text is
            ' non-empty, every filter below is joined to it with AND.
            strWhereClause.Append(GetOrdersToDisplay())
            If Not mstrValueParameters(0) Is Nothing Then
                ' Order values are trimmed before being tested and used. So a slot holding only
                ' spaces counts as empty, and " 0 " counts as "0".
                If Not mstrValueParameters(0).Trim = "" AndAlso mstrValueParameters(0).Trim() <> "0" AndAlso mstrValueParameters(0).Trim() <> "-1" Then
                    'Exchange
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_Source)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(0).Trim()))
                End If
            End If
            If Not mstrValueParameters(1) Is Nothing Then
                If Not mstrValueParameters(1).Trim = "" AndAlso mstrValueParameters(1).Trim() <> "0" Then
                    'Segment
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_Segment)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(1).Trim()))
                End If
            End If
            If Not mstrValueParameters(2) Is Nothing Then
                If Not mstrValueParameters(2).Trim = "" Then
                    'Symbol
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND  ")
                    End If
                    ' The parentheses keep the OR between symbol and identifier from mixing with
                    ' the surrounding ANDs. For example, "abc" gives ( symbol LIKE 'ABC%' OR
                    ' identifier LIKE 'ABC%').
                    strWhereClause.Append("( " & OrderBean.f_Symbol)
                    strWhereClause.Append(" LIKE ")
                    strWhereClause.Append("'")
                    strWhereClause.Append(mstrValueParameters(2).Trim.ToUpper.Replace("'", "''"))
                    strWhereClause.Append("%")
                    strWhereClause.Append("'")

                    strWhereClause.Append(" OR ")
                    strWhereClause.Append(OrderBean.f_Identifier)
                    strWhereClause.Append(" LIKE ")
                    strWhereClause.Append("'")
                    strWhereClause.Append(mstrValueParameters(2).Trim.ToUpper.Replace("'", "''"))
                    strWhereClause.Append("%")
                    strWhereClause.Append("')")
                End If
            End If
            If Not mstrValueParameters(3) Is Nothing Then
                If Not mstrValueParameters(3).Trim = "" AndAlso mstrValueParameters(3).Trim <> "0" AndAlso mstrValueParameters(3).Trim <> "-1" Then
                    'Market
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_Market)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(3).Trim()))
                End If
            End If
            If Not mstrValueParameters(4) Is Nothing Then
                If Not mstrValueParameters(4).Trim = "" Then
                    'Series
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_Series)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    strWhereClause.Append(mstrValueParameters(4).Trim.Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrValueParameters(5) Is Nothing Then
                If Not mstrValueParameters(5).Trim = "" Then
                    'Instrument Type
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_InstrumentType)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    ' Instrument type must match exactly here, in upper case.
                    strWhereClause.Append(mstrValueParameters(5).Trim.ToUpper.Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrValueParameters(20) Is Nothing Then
                If Not mstrValueParameters(20).Trim = "" Then
                    'Strike Price
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_StrikePrice)
                    strWhereClause.Append(" = ")
                    ' Strike price passes through ToSqlLiteral, so a numeric text such as "2500.5"
                    ' is written unquoted and is compared as a number.
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(20).Trim.ToUpper))
                End If
            End If
            If Not mstrValueParameters(6) Is Nothing Then
                If Not mstrValueParameters(6).Trim = "" Then
                    'Option Type
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If

                    ' Option type XX also matches rows whose option type is empty or NULL. The
                    ' text appended in that branch can only be XX, so it needs no escaping.
                    If mstrValueParameters(6).ToUpper() = "XX" Then
                        strWhereClause.Append("( ")
                        strWhereClause.Append(OrderBean.f_OptionType)
                        strWhereClause.Append(" = ")
                        strWhereClause.Append("'")
                        strWhereClause.Append(mstrValueParameters(6).ToUpper)
                        strWhereClause.Append("'")
                        strWhereClause.Append(" OR ")
                        strWhereClause.Append(OrderBean.f_OptionType)
                        strWhereClause.Append(" = ")
                        strWhereClause.Append("'")
                        strWhereClause.Append("'")
                        strWhereClause.Append(" OR ")
                        strWhereClause.Append(OrderBean.f_OptionType)
                        strWhereClause.Append(" IS ")
                        strWhereClause.Append(" NULL ")
                        strWhereClause.Append(" )")
                    Else
                        strWhereClause.Append(OrderBean.f_OptionType)
                        strWhereClause.Append(" = ")
                        strWhereClause.Append("'")
                        strWhereClause.Append(mstrValueParameters(6).ToUpper.Replace("'", "''"))
                        strWhereClause.Append("'")
                    End If
                End If
            End If

            If Not mstrValueParameters(8) Is Nothing Then
                If Not mstrValueParameters(8).Trim() = "" Then
                    'User Id
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    ' The order-side user id uses the fixed column name OEUSID and is upper-cased
                    ' before quoting.
                    strWhereClause.Append(" OEUSID ")
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(8).Trim.ToUpper))
                End If
            End If
            If Not mstrValueParameters(9) Is Nothing Then
                If Not mstrValueParameters(9).Trim() = "" Then
                    'Box Id
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    ' The value held in slot 9 is matched against the f_Field3 column, compared as
                    ' typed.
                    strWhereClause.Append(OrderBean.f_Field3)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append("'")
                    strWhereClause.Append(mstrValueParameters(9).Trim.Replace("'", "''"))
                    strWhereClause.Append("'")
                End If
            End If
            If Not mstrValueParameters(16) Is Nothing Then
                If Not mstrValueParameters(16).Trim() = "" Then
                    'Expiry Date
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_ExpiryDate)
                    strWhereClause.Append(" = ")
                    ' Expiry goes through ToSqlLiteral, so a purely numeric text is written
                    ' unquoted, while date text is quoted.
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(16).Trim))
                End If
            End If
            If Not mstrValueParameters(17) Is Nothing Then
                If Not mstrValueParameters(17).Trim() = "" Then
                    'Order Number
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_OrderNumber)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(17).Trim))
                End If
            End If
            If Not mstrValueParameters(18) Is Nothing Then
                If Not mstrValueParameters(18).Trim() = "" Then
                    'From Date - Log Time
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    ' The log time is stored as seconds from an epoch that depends on oesource.
                    ' Rows with oesource 7 or 1 count from Jan 1 1970 and have 19800 seconds
                    ' added. All other rows count from Jan 1 1980 with no offset. For example, a
                    ' source-7 row with log time 0 becomes Jan 1 1970 plus 19800 seconds. The
                    ' result is compared with the user's text, which SQL Server converts to a
                    ' datetime.
                    strWhereClause.Append(" DATEADD(s," & OrderBean.f_LogTime & " + case when oesource = 7 or oesource = 1 then 19800 else 0 end,case when oesource = 7 or oesource = 1 then 'Jan  1 1970' else 'Jan  1 1980' end) >= '" & mstrValueParameters(18).Trim.Replace("'", "''") & "'")
                End If
            End If
            If Not mstrValueParameters(19) Is Nothing Then
                If Not mstrValueParameters(19).Trim() = "" Then
                    'To Date - Log Time
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    ' The upper bound uses the same conversion as the from-date and is inclusive.
                    ' If from and to hold the same text, only rows at exactly that moment match.
                    strWhereClause.Append(" DATEADD(s," & OrderBean.f_LogTime & " + case when oesource = 7 or oesource = 1 then 19800 else 0 end,case when oesource = 7 or oesource = 1 then 'Jan  1 1970' else 'Jan  1 1980' end) <= '" & mstrValueParameters(19).Trim.Replace("'", "''") & "'")
                End If
            End If
            If Not mstrValueParameters(10) Is Nothing Then
                ' A buy/sell value of "0" is treated as empty, so it adds no condition.
                If Not mstrValueParameters(10).Trim = "" AndAlso mstrValueParameters(10).Trim <> "0" Then
                    'Buy Sell Ind
                    If strWhereClause.Length > 0 Then
                        strWhereClause.Append(" AND ")
                    End If
                    strWhereClause.Append(OrderBean.f_BuySellIndicator)
                    strWhereClause.Append(" = ")
                    strWhereClause.Append(ToSqlLiteral(mstrValueParameters(10).Trim()))
                End If
            End If


            ' A non-empty order number narrows the result to one order by adding conditions on the
            ' order number, exchange and token. The user id parameter does not take part in this
            ' clause.
            If pstrOrdNum.Length > 0 Then
                If strWhereClause.Length > 0 Then
                    strWhereClause.Append(" AND ")
                End If
                strWhereClause.Append(OrderBean.f_OrderNumber & " = " & ToSqlLiteral(pstrOrdNum.Trim))
                strWhereClause.Append(" AND " & OrderBean.f_Source & " = " & ToSqlLiteral(pstrExch.Trim))
                strWhereClause.Append(" AND " & OrderBean.f_Token & " = " & ToSqlLiteral(pstrToken.Trim))
            End If

            Return strWhereClause.ToString
        Catch ex As Exception
            ' Any exception yields an empty string, so the caller receives the same text as when
            ' no filter applies.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Formats one value for direct insertion into SQL text. Text that Decimal.TryParse accepts
    ''' under invariant culture with float style is returned unchanged and unquoted. Everything else
    ''' is wrapped in apostrophes, with inner apostrophes doubled. For example, "25.5" stays 25.5,
    ''' "NSE" becomes 'NSE', "O'K" becomes 'O''K' and Nothing becomes ''. Because thousands
    ''' separators are not part of float style, "1,000" comes back quoted.
    ''' </summary>
    Private Shared Function ToSqlLiteral(ByVal pstrValue As String) As String
        Dim decValue As Decimal
        If pstrValue Is Nothing Then pstrValue = ""
        If Decimal.TryParse(pstrValue, NumberStyles.Float, CultureInfo.InvariantCulture, decValue) Then
            Return pstrValue
        End If
        Return "'" & pstrValue.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Gives the caller the shared order transaction connection, reopening it for the logged-in
    ''' user when it is missing or not open. The caller receives the field itself rather than a new
    ''' connection, so closing or disposing it affects every other user of gobjOrdTransactionConn.
    ''' </summary>
    Private Sub GetOrdersDbConnection(ByRef pobjDatabaseConn As SqlClient.SqlConnection, ByVal pintScreenId As Integer)
        If gobjOrdTransactionConn Is Nothing OrElse gobjOrdTransactionConn.State <> ConnectionState.Open Then
            ' A connection that exists but is not open is disposed and cleared before
            ' OpenUserSpecificDatabase is asked to fill the field again.
            If Not gobjOrdTransactionConn Is Nothing Then gobjOrdTransactionConn.Dispose() : gobjOrdTransactionConn = Nothing
            OpenUserSpecificDatabase(gobjOrdTransactionConn, gobjUtilityLoginDetails.UserId, General.DATABASE_TRANSACTION, Application.StartupPath, "")
        End If
        pobjDatabaseConn = gobjOrdTransactionConn
    End Sub

    ''' <summary>
    ''' Works like GetOrdersDbConnection but keeps its own shared field, gobjTrdTransactionConn.
    ''' Reopening one of the two connections therefore leaves the other untouched.
    ''' </summary>
    Private Sub GetTradesDbConnection(ByRef pobjDatabaseConn As SqlClient.SqlConnection, ByVal pintScreenId As Integer)
        If gobjTrdTransactionConn Is Nothing OrElse gobjTrdTransactionConn.State <> ConnectionState.Open Then
            If Not gobjTrdTransactionConn Is Nothing Then gobjTrdTransactionConn.Dispose() : gobjTrdTransactionConn = Nothing
            OpenUserSpecificDatabase(gobjTrdTransactionConn, gobjUtilityLoginDetails.UserId, General.DATABASE_TRANSACTION, Application.StartupPath, "")
        End If
        pobjDatabaseConn = gobjTrdTransactionConn
    End Sub

#End Region

#Region "Server Communication"
    ''' <summary>
    ''' Sends one server request and registers the method that will handle its reply. It returns
    ''' True once the request has been handed to a sender, and False when the cancel source is not
    ''' recognised or sending throws. The reply handlers, not this method, re-enable the form after
    ''' a request is issued.
    ''' </summary>
    Private Function GetDataByCallingServlet(ByVal pstrServletName As String, ByVal pstrParameterNames() As String, ByVal pstrParameterValues() As String, ByVal pblnCalled_For_Trade As Boolean, Optional ByVal pstrCancelledFrom As String = "", Optional ByVal pstrOrderNumber As String = "") As Boolean
        Dim blnRequestIssued As Boolean = False
        Try
            Dim blnIsSearch As Boolean
            Dim blnIsCancelAll As Boolean = False
            Dim objDelegate As Object = Nothing
            Try
                blnIsCancelAll = False
                objDelegate = Nothing
                blnIsSearch = False
                ' The form's controls are disabled before sending. RefreshForm, RefreshTradeBook
                ' and AsynchronousCancellALL call EnabledDisable(True) when the reply is handled.
                EnabledDisable(False)
                ' An empty cancel source means a plain search. Orders are routed to RefreshForm,
                ' with the search flag set, and trades to RefreshTradeBook. CANCELALL,
                ' CANCELUNSEND and RELEASEALL all share AsynchronousCancellALL.
                Select Case pstrCancelledFrom
                    Case ""
                        If Not pblnCalled_For_Trade Then
                            objDelegate = New ResponseReturnedForOrder(AddressOf RefreshForm)
                            blnIsSearch = True
                        Else
                            objDelegate = New ResponseReturned(AddressOf RefreshTradeBook)
                        End If
                    Case "CANCELALL"
                        blnIsCancelAll = True
                        objDelegate = New ResponseReturned(AddressOf AsynchronousCancellALL)
                    Case "CANCELUNSEND"
                        objDelegate = New ResponseReturned(AddressOf AsynchronousCancellALL)
                    Case "RELEASEALL"
                        objDelegate = New ResponseReturned(AddressOf AsynchronousCancellALL)
                End Select

                If Not objDelegate Is Nothing Then
                    ' Only CANCELALL switches to the interactive server, and only when
                    ' gblnSendOrderOverInteractiveIP is set. All other requests go through
                    ' GetDataFromServer.
                    If blnIsCancelAll AndAlso gblnSendOrderOverInteractiveIP Then
                        GetDataFromInteractiveServer(pstrServletName, pstrParameterNames, pstrParameterValues, False, DirectCast(objDelegate, System.Delegate), blnIsSearch, pstrOrderNumber)
                    Else
                        GetDataFromServer(pstrServletName, pstrParameterNames, pstrParameterValues, False, DirectCast(objDelegate, System.Delegate), blnIsSearch, pstrOrderNumber)
                    End If

                    blnRequestIssued = True
                    Return True
                Else
                    ' An unrecognised cancel source leaves no handler, so nothing is sent.
                    Return False
                End If

            Catch ex As Exception
                ' The trace message differs only in naming trades, so the log shows which request
                ' failed.
                If Not pblnCalled_For_Trade Then
                    Trace.WriteLine("frmListOrders GetDataByCallingServlet Exception " & ex.Message)
                Else
                    Trace.WriteLine("frmListOrders GetDataByCallingServlet Exception for Trades " & ex.Message)
                End If
                Return False
            End Try
        Finally
            ' This runs on every exit; the wait cursor is kept only when a request is pending.
            If blnRequestIssued Then Me.Cursor = Cursors.WaitCursor Else Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Handles an order-list reply on the UI thread. If called from another thread, it re-posts
    ''' itself to the form and blocks until the UI thread has finished. It shows the server's error
    ''' or loads the rows, then re-enables the form and rewrites the order counts. A reply that
    ''' arrives before mblnLoadComplete is set is ignored.
    ''' </summary>
    Private Sub RefreshForm(ByVal pstrResult As String, ByVal pstrOrdNumber As String)
        'Note : mblnManualRefreshing is for Order details. In CancellAll() we dont want the binding as it disable the setting of cancel all.

        If mblnLoadComplete Then
            Dim objAsyncResult As IAsyncResult
            Dim objRecordSplitter As RecordSplitter.RecordHelper
            If Me.InvokeRequired Then
                ' BeginInvoke followed by polling every 5 ms means the calling thread does not
                ' return until the form has applied the reply. The reply text and order number are
                ' passed on unchanged.
                objAsyncResult = Me.BeginInvoke(New del_RefreshForm(AddressOf RefreshForm), pstrResult, pstrOrdNumber)
                While Not objAsyncResult.IsCompleted
                    Thread.Sleep(5)
                End While
                Me.EndInvoke(objAsyncResult)
            Else

                ' Locking on the form keeps this handler from overlapping RefreshTradeBook or
                ' AsynchronousCancellALL while the lists are being rebuilt.
                SyncLock Me
                    Try
                        ' RecordHelper parses the raw reply. Field (0, 0) is read with CInt, so
                        ' non-numeric text throws and goes to the Catch, but the Finally still
                        ' re-enables the form.
                        objRecordSplitter = New RecordSplitter.RecordHelper(pstrResult)

                        'RSplit(0, 0) = No of records received from searching                   '' If Error Occur or Records Not Found
                        'RSplit(0, 0) = Error Code                                              '' If error occured
                        'RSplit(0, 1) = Error Text                                              '' If error occured

                        If CInt(objRecordSplitter.getField(0, 0)) > 0 Then
                            ' A positive first field is an error code, which is shown with the
                            ' error icon before the list is cleared.
                            MyMessage.Show(objRecordSplitter.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.CDI_ERROR)
                            ClearList(objRecordSplitter)
                        Else
                            ' Any other value hands the whole parsed reply to the list control,
                            ' which fills itself from it.
                            ctlInheritedList.SetMessage(objRecordSplitter)
                            mblnFocusOnOrdList = True
                        End If

                        ' The condition holds for any non-negative count, so the status strip is
                        ' normally cleared before the Finally sets it again.
                        If ctlInheritedList.GetItemCount >= 0 Then ClearStatusStrip()

                    Catch ex As Exception
                        Trace.WriteLine("frmListOrders RefreshForm Exception" & ex.Message)
                    Finally
                        ' Column positions are worked out again after every reply, whether it
                        ' succeeded or failed.
                        InitializeColumnIndexes()

                        mblnManualRefreshing = False
                        objRecordSplitter = Nothing
                        EnabledDisable(True)
                        ' The splitter was set to Nothing just above, so Nothing is passed.
                        ' GetLablelNSetFocus does not use its parameter.
                        GetLablelNSetFocus(objRecordSplitter)
                        ' ClearStatusStrip above also emptied the trade totals, and the trade list's reply
                        ' may already have come in: they are set again from that list.
                        If chkShowCombinedBook.Checked Then GetTradeLablelNSetFocus(Nothing)

                    End Try
                End SyncLock
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a trade-list reply the same way RefreshForm handles orders, marshalling to the UI
    ''' thread and locking on the form. Here the server's error text is shown with the information
    ''' icon. The reply carries no order number, and the column indexes are not reset.
    ''' </summary>
    Private Sub RefreshTradeBook(ByVal pstrResult As String)
        'Note : mblnManualRefreshing is for Order details. In CancellAll() we dont want the binding as it disable the setting of cancel all.
        If mblnLoadComplete Then
            Dim objAsyncResult As IAsyncResult
            Dim objRecordSplitter As RecordSplitter.RecordHelper
            If Me.InvokeRequired Then
                objAsyncResult = Me.BeginInvoke(New del_RefreshTradeBook(AddressOf RefreshTradeBook), pstrResult)
                While Not objAsyncResult.IsCompleted
                    Thread.Sleep(5)
                End While
                Me.EndInvoke(objAsyncResult)
            Else
                SyncLock Me
                    Try
                        objRecordSplitter = New RecordSplitter.RecordHelper(pstrResult)

                        'RSplit(0, 0) = No of records received from searching                   '' If Error Occur or Records Not Found
                        'RSplit(0, 0) = Error Code                                              '' If error occured
                        'RSplit(0, 1) = Error Text                                              '' If error occured

                        If CInt(objRecordSplitter.getField(0, 0)) > 0 Then
                            MyMessage.Show(objRecordSplitter.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.CDI_INFORMATION)
                            ClearTradeBook(objRecordSplitter)
                            ' Leaving through Exit Sub inside the Try still runs the Finally. So
                            ' after a server error the form is re-enabled and the trade count is
                            ' written from the cleared list.
                            Exit Sub
                        Else
                            ctlTradeInheritedListview.SetMessage(objRecordSplitter)
                        End If

                    Catch ex As Exception
                        Trace.WriteLine("frmListOrders RefreshTradeBook Exception" & ex.Message)
                    Finally
                        mblnManualRefreshing = False
                        objRecordSplitter = Nothing
                        EnabledDisable(True)
                        ' The trade count and totals are refreshed from the list control itself,
                        ' not from the parsed reply.
                        GetTradeLablelNSetFocus(objRecordSplitter)
                    End Try
                End SyncLock
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the reply to a cancel-all, cancel-unsent or release-all request. Unlike the other
    ''' handlers, it does not check InvokeRequired. It takes the lock on whatever thread calls it
    ''' and pushes only the list work to the UI thread. On an error code it clears the order list;
    ''' otherwise it calls ListOrder to load the orders again.
    ''' </summary>
    Private Sub AsynchronousCancellALL(ByVal pstrResult As String)
        If mblnLoadComplete Then
            SyncLock Me
                Dim objAsyncResult As IAsyncResult
                Dim objRecordSplitter As RecordSplitter.RecordHelper
                Dim d As System.Delegate
                Try
                    objRecordSplitter = New RecordSplitter.RecordHelper(pstrResult)

                    'RSplit(0, 0) = No of records received from searching                   '' If Error Occur or Records Not Found
                    'RSplit(0, 0) = Error Code                                              '' If error occured
                    'RSplit(0, 1) = Error Text                                              '' If error occured

                    If CInt(objRecordSplitter.getField(0, 0)) > 0 Then
                        MyMessage.Show(objRecordSplitter.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.CDI_INFORMATION)
                        ' The delegate is bound to ClearList by name, so renaming that method or
                        ' changing it away from the SetDelegatedMessage signature makes
                        ' CreateDelegate throw at run time. The throw is caught and traced.
                        d = System.Delegate.CreateDelegate(GetType(SetDelegatedMessage), Me, "ClearList")
                        If Not d Is Nothing Then
                            ' The clear runs on the UI thread, and this thread polls every 5 ms
                            ' until it has finished.
                            objAsyncResult = Me.BeginInvoke(DirectCast(d, SetDelegatedMessage), objRecordSplitter)
                            While Not objAsyncResult.IsCompleted
                                Thread.Sleep(5)
                            End While
                            Me.EndInvoke(objAsyncResult)
                        End If
                    Else
                        ' A successful reply leads to a full reload through ListOrder. Its
                        ' arguments pass empty filter strings and Nothing for the last argument.
                        ListOrder(True, True, "", "", "", "", "", "", Nothing)
                    End If
                    d = Nothing
                Catch ex As Exception
                    Trace.WriteLine("frmListOrders AsynchronousCancellAll Exception" & ex.Message)
                Finally
                    objRecordSplitter = Nothing
                    EnabledDisable(True)

                    ' GetLablelNSetFocus is also bound by name and must keep the
                    ' SetDelegatedMessage signature. It runs on the UI thread in the Finally, so
                    ' the order count is rewritten whether the reply succeeded, failed or threw.
                    d = System.Delegate.CreateDelegate(GetType(SetDelegatedMessage), Me, "GetLablelNSetFocus")
                    If Not d Is Nothing Then
                        objAsyncResult = Me.BeginInvoke(DirectCast(d, SetDelegatedMessage), objRecordSplitter)
                        While Not objAsyncResult.IsCompleted
                            Thread.Sleep(5)
                        End While
                        Me.EndInvoke(objAsyncResult)
                    End If
                End Try
            End SyncLock
        End If
    End Sub

#End Region

#Region " Set no. of Qty, PendingQTy , Value, No of Trdaes  & Total Qty in Status Bar "

    ''' <summary>
    ''' Empties all six status-strip panels, covering both the order totals and the trade totals.
    ''' </summary>
    Private Sub ClearStatusStrip()
        sbpPendingQty.Text = ""
        sbpQty.Text = ""
        sbarTotal.Text = ""
        sbpTradedValue.Text = ""
        sbpTradesTotal.Text = ""
        sbpValue.Text = ""
    End Sub

    ''' <summary>
    ''' Writes the order count and totals and selects the first row. It does nothing when the list
    ''' is empty. Its unused parameter exists so it matches SetDelegatedMessage, which
    ''' AsynchronousCancellALL binds by name.
    ''' </summary>
    Private Sub GetLablelNSetFocus(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        If ctlInheritedList.GetItemCount > 0 Then
            ' The count shown is one less than GetItemCount. For example, a list reporting 11
            ' items shows "Tot.Ords = 10".
            sbarTotal.Text = "Tot.Ords = " & ctlInheritedList.GetItemCount - 1
            sbarTotal.ForeColor = Color.Black


            'Set status strip pending qty & trades
            SetTotalsToStatusStrip()
            ctlInheritedList.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Does the same for the trade list: one less than GetItemCount goes to sbpTradesTotal, the
    ''' trade totals are set, and the first row is selected. An empty list leaves the panels
    ''' untouched.
    ''' </summary>
    Private Sub GetTradeLablelNSetFocus(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        If ctlTradeInheritedListview.GetItemCount > 0 Then
            sbpTradesTotal.Text = "Tot. No. of Trades = " & ctlTradeInheritedListview.GetItemCount - 1
            SetTradeBookStatusStrip()
            ctlTradeInheritedListview.Items(0).Selected = True
        End If
    End Sub

#End Region

#Region "Calculate Tot and Brk qty"

    ''' <summary>
    ''' Fills the quantity, pending-quantity and value panels from GetValue with the matching
    ''' KeyMaps keys, but only when the order list has items. A failure is traced and leaves any
    ''' panels not yet written as they were.
    ''' </summary>
    Private Sub SetTotalsToStatusStrip()
        Try
            If ctlInheritedList.GetItemCount > 0 Then
                sbpQty.Text = "Tot.Qty = " & GetValue(KeyMaps.KeyMapConstants.TOTALQTY)
                sbpPendingQty.Text = "Tot.Pen.Qty = " & GetValue(KeyMaps.KeyMapConstants.TOTALPENDINGQTY)
                sbpValue.Text = "Tot.Ord.Val = " & GetValue(KeyMaps.KeyMapConstants.TOTALVALUE)
            End If
        Catch ex As Exception
            Trace.WriteLine("There was as problem while setting the text of status bars." & ex.Message)
        End Try
    End Sub

#End Region

End Class
