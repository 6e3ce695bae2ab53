Imports System.Data.Common
Imports System.Globalization

Partial Public Class UtilitiesHelper

    ''' <summary>
    ''' Answers questions about the scrip masters (the local SQLite Masters database): symbols,
    ''' company names, instruments, expiries, strikes and option types per exchange/market, and
    ''' finds a Security (equity, table Securities) or Contract (the exchange/market's contract
    ''' table named by MyContractFieldNameMap). Also holds the list of servlets to call over https.
    ''' </summary>
    <Serializable()> _
    Public Class UtilityScript

        ''' <summary>
        ''' Numeric ids used against the Securities table. Exchanges 1 and 2 are the only ones with
        ''' their own token column there, as SecurityTokenColumn shows.
        ''' </summary>
        Private Const MKT_EQUITY As Integer = 1
        Private Const EX_BSE As Integer = 1
        Private Const EX_NSE As Integer = 2
        Private Const SECURITIES_TABLE As String = "Securities"
        Private Const SECURE_SERVLETS_TABLE As String = "SecureServlets"

        ''' <summary>The open masters database, shared by the program.</summary>
        Public Shared MastersConnection As SQLiteConnection

        ''' <summary>
        ''' The shared instance behind GetInstance.
        ''' </summary>
        Private Shared mobjInstance As UtilityScript

        ''' <summary>
        ''' Filled lazily by the MyContractFieldNameColl property. It is Protected, so subclasses
        ''' can set it.
        ''' </summary>
        Protected mobjMyContractFieldNameColl As MyContractFieldNameColl
        ''' <summary>
        ''' Nothing until InitializeCollections runs. SecureServlets triggers that on its first
        ''' read.
        ''' </summary>
        Private mhshSecureServlets As Hashtable
        ''' <summary>Symbol lists per "exchange^market", filled by Initialize.</summary>
        Private mhshSymbols As New Hashtable

        Public Shared ReadOnly Property GetInstance() As UtilityScript
            Get
                ' The first access creates the instance, and every later call returns the same
                ' object.
                If mobjInstance Is Nothing Then mobjInstance = New UtilityScript
                Return mobjInstance
            End Get
        End Property

#Region "Connection"

        ''' <summary>Opens (or reopens) the masters database beside the program.</summary>
        Public Overridable Function ConnectToSQLLiteMasters() As Boolean
            ' Failures are logged to Trace, and False is returned instead of raising.
            Try
                If MastersConnection Is Nothing Then
                    ' When no connection object exists yet, creating and opening it is left to
                    ' LocalDbUtility.OpenDatabase, whose result is returned as is.
                    Return LocalDbUtility.OpenDatabase(MastersConnection, Constants.General.DATABASE_MASTERS, False)
                End If
                ' A connection that exists but is not open is reopened in place, and an open one
                ' is reused.
                If MastersConnection.State <> ConnectionState.Open Then MastersConnection.Open()
                Return True
            Catch ex As Exception
                Trace.WriteLine("Error in UtilityScript.ConnectToSQLLiteMasters : " & ex.Message)
                Return False
            End Try
        End Function

        Public Overridable Sub DisConnectSQLLiteMasters()
            Try
                ' The connection object is kept, so a later ConnectToSQLLiteMasters call can
                ' reopen it.
                If MastersConnection IsNot Nothing AndAlso MastersConnection.State <> ConnectionState.Closed Then
                    MastersConnection.Close()
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in UtilityScript.DisConnectSQLLiteMasters : " & ex.Message)
            End Try
        End Sub

        ''' <summary>The open masters connection; Nothing when it cannot be opened.</summary>
        Protected Overridable Function GetConnection() As DbConnection
            ' Every query goes through here, so a closed connection is reopened before each
            ' command.
            If Not ConnectToSQLLiteMasters() Then Return Nothing
            Return MastersConnection
        End Function

        Protected Overridable Function LoadContractFieldNames() As MyContractFieldNameColl
            ' The map is read through the shared connection, so GetConnection must succeed first,
            ' as InitializeUtilityScrip ensures.
            Return New MyContractFieldController(MastersConnection).MyContractInfoNameColl
        End Function

        Protected Overridable Function TableExists(ByVal pstrTable As String) As Boolean
            Return LocalDbUtility.DoesTableExist(pstrTable, MastersConnection)
        End Function

#End Region

#Region "Initialisation"

        ''' <summary>Connects to the masters and loads the contract table map.</summary>
        Public Sub InitializeUtilityScrip()
            ' Without a connection nothing is loaded and the map stays Nothing, so
            ' MyContractFieldNameColl tries again on its next read.
            If GetConnection() Is Nothing Then Exit Sub
            mobjMyContractFieldNameColl = LoadContractFieldNames()
            ' The symbol cache is emptied whenever the map is reloaded. Initialize refills it one
            ' pair at a time.
            mhshSymbols = New Hashtable
        End Sub

        ''' <summary>Loads the secure servlet list.</summary>
        Public Sub InitializeCollections()
            ' Keys ignore case, so "abc" and "ABC" name the same servlet.
            Dim lhshServlets As New Hashtable(StringComparer.OrdinalIgnoreCase)
            ' A missing table or connection still yields an empty Hashtable, not Nothing, so
            ' SecureServlets does not reload on every read.
            If GetConnection() IsNot Nothing AndAlso TableExists(SECURE_SERVLETS_TABLE) Then
                For Each lstrServlet As String In QueryList("SELECT ServletName FROM " & SECURE_SERVLETS_TABLE)
                    ' The key is the text after the last "/" and the value is the stored text. A
                    ' later row with the same key overwrites the earlier value.
                    lhshServlets(NormaliseServlet(lstrServlet)) = lstrServlet
                Next
            End If
            mhshSecureServlets = lhshServlets
        End Sub

        ''' <summary>Caches the symbol list of one exchange/market pair.</summary>
        Public Sub Initialize(ByVal pintExchangeId As Integer, ByVal pstrMarketId As String, Optional ByVal pstrUnused As String = "")
            Dim lintMarket As Integer
            ' A market id that does not parse caches nothing. Integer.TryParse allows surrounding
            ' spaces, so " 3" is accepted.
            If Not Integer.TryParse(pstrMarketId, lintMarket) Then Exit Sub
            ' The key has the same "exchange^market" form that GetScriptSymbols reads. For
            ' example, exchange 5 with "3" is stored under "5^3".
            mhshSymbols(pintExchangeId & "^" & lintMarket) = ReadScriptSymbols(pintExchangeId, lintMarket, "", "")
        End Sub

        Public ReadOnly Property MyContractFieldNameColl() As MyContractFieldNameColl
            Get
                ' Lazy load: the first read connects and loads the map. If that fails, the
                ' property returns Nothing and the next read retries.
                If mobjMyContractFieldNameColl Is Nothing Then InitializeUtilityScrip()
                Return mobjMyContractFieldNameColl
            End Get
        End Property

        ''' <summary>Servlets to call over https (key: the name without path, any case).</summary>
        Public ReadOnly Property SecureServlets() As Hashtable
            Get
                ' Loaded once on first read. An empty table or a failed connection leaves an empty
                ' Hashtable in place.
                If mhshSecureServlets Is Nothing Then InitializeCollections()
                Return mhshSecureServlets
            End Get
        End Property

        Private Shared Function NormaliseServlet(ByVal pstrServlet As String) As String
            Dim lstrName As String = If(pstrServlet, "").Trim
            ' For example, "/x/y/abc" and " abc " both become "abc", and Nothing becomes "".
            Dim lintSlash As Integer = lstrName.LastIndexOf("/"c)
            If lintSlash >= 0 Then lstrName = lstrName.Substring(lintSlash + 1)
            Return lstrName
        End Function

        Public Function IsServletInSecureList(ByVal pstrServlet As String) As Boolean
            ' Reading SecureServlets first forces the lazy load before the field is used directly.
            If SecureServlets Is Nothing Then Return False
            Return mhshSecureServlets.ContainsKey(NormaliseServlet(pstrServlet))
        End Function

#End Region

#Region "Query helpers"

        Private Function CreateCommand(ByVal pstrSql As String, ByVal pobjValues() As Object) As DbCommand
            Dim lobjConnection As DbConnection = GetConnection()
            If lobjConnection Is Nothing Then Return Nothing
            Dim lobjCommand As DbCommand = lobjConnection.CreateCommand
            lobjCommand.CommandText = pstrSql
            For lintIndex As Integer = 0 To pobjValues.Length - 1
                Dim lobjParameter As DbParameter = lobjCommand.CreateParameter
                lobjParameter.ParameterName = "@p" & lintIndex
                lobjParameter.Value = pobjValues(lintIndex)
                lobjCommand.Parameters.Add(lobjParameter)
            Next
            Return lobjCommand
        End Function

        ''' <summary>Rows of a query whose values are passed as @p0, @p1 ...</summary>
        Protected Function QueryTable(ByVal pstrSql As String, ByVal ParamArray pobjValues() As Object) As DataTable
            Dim lobjTable As New DataTable
            ' The invariant locale keeps the DataTable's culture-sensitive operations independent
            ' of the user's settings.
            lobjTable.Locale = CultureInfo.InvariantCulture
            Try
                Using lobjCommand As DbCommand = CreateCommand(pstrSql, pobjValues)
                    ' No connection gives an empty table with no columns.
                    If lobjCommand Is Nothing Then Return lobjTable
                    Using lobjReader As DbDataReader = lobjCommand.ExecuteReader()
                        ' Load builds the columns from the reader, so the table's columns follow
                        ' the SELECT and the names the map supplies.
                        lobjTable.Load(lobjReader)
                    End Using
                End Using
            Catch ex As Exception
                ' Any query error is logged with its SQL and swallowed. The caller gets the table
                ' as it stands, so an error looks like an empty result.
                Trace.WriteLine("Error in UtilityScript query " & pstrSql & " : " & ex.Message)
            End Try
            Return lobjTable
        End Function

        ''' <summary>The first column of a query, as text, blanks left out.</summary>
        Protected Function QueryList(ByVal pstrSql As String, ByVal ParamArray pobjValues() As Object) As String()
            Dim lobjList As New ArrayList
            For Each lobjRow As DataRow In QueryTable(pstrSql, pobjValues).Rows
                ' Only the first column is read. Values are trimmed, blanks are dropped and
                ' repeats removed in first-seen order, so the SQL's ORDER BY is kept.
                Dim lstrValue As String = LocalDbUtility.GetStringValue(lobjRow(0)).Trim
                If lstrValue.Length > 0 AndAlso Not lobjList.Contains(lstrValue) Then lobjList.Add(lstrValue)
            Next
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

        Private Shared Function Has(ByVal pstrColumn As String) As Boolean
            ' Every column name taken from the map passes through here before it reaches SQL or a
            ' row lookup. Names that HasColumn rejects are left out.
            Return MyContractFieldName.HasColumn(pstrColumn)
        End Function

        Private Shared Function Col(ByVal pstrColumn As String) As String
            ' Column names from the map are trimmed before use in SQL or row lookups.
            Return pstrColumn.Trim
        End Function

        ''' <summary>Equity is market 1; market 0 means equity for BSE/NSE and the first contract market otherwise.</summary>
        Private Function ResolveMarket(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As Integer
            ' A positive market is used as given. For example, exchange 1 with market 0 resolves
            ' to 1 (equity), while an exchange above 2 tries markets 2, 3 and 4 and takes the
            ' first with a contract table, or keeps 0 when none has one.
            If pintMarketId > 0 Then Return pintMarketId
            If pintExchangeId = EX_BSE OrElse pintExchangeId = EX_NSE OrElse pintExchangeId <= 0 Then Return MKT_EQUITY
            For lintMarket As Integer = 2 To 4
                If GetFieldNames(pintExchangeId, lintMarket) IsNot Nothing Then Return lintMarket
            Next
            Return pintMarketId
        End Function

        Private Function GetFieldNames(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As MyContractFieldName
            ' Reading the property may trigger the lazy load. The result is Nothing when the
            ' masters cannot be opened or the pair has no table.
            If MyContractFieldNameColl Is Nothing Then Return Nothing
            Return MyContractFieldNameColl.Item(pintExchangeId, pintMarketId)
        End Function

        ''' <summary>The Securities column holding the exchange's token, "" for none (all exchanges).</summary>
        Private Shared Function SecurityTokenColumn(ByVal pintExchangeId As Integer) As String
            ' Exchange 0 and every other id give "", so the Securities queries then apply no
            ' listing filter.
            If pintExchangeId = EX_BSE Then Return "BSCScripCode"
            If pintExchangeId = EX_NSE Then Return "NSCToken"
            Return ""
        End Function

        Private Shared Function ToLong(ByVal pobjValue As Object) As Long
            Dim ldblValue As Double
            ' Accepts Nothing, DBNull, numbers and text, and anything unparsable counts as 0. CLng
            ' rounds exact halves to even, so "12.5" gives 12 and "13.5" gives 14.
            If pobjValue Is Nothing OrElse IsDBNull(pobjValue) Then Return 0
            If Double.TryParse(pobjValue.ToString, NumberStyles.Any, CultureInfo.InvariantCulture, ldblValue) Then Return CLng(ldblValue)
            Return 0
        End Function

        Private Shared Function RowValue(ByVal pobjRow As DataRow, ByVal pstrColumn As String) As Object
            ' Returns Nothing when the map leaves the column unset or the row lacks it, so an
            ' optional map column reads as 0 through ToLong.
            If Not Has(pstrColumn) OrElse Not pobjRow.Table.Columns.Contains(Col(pstrColumn)) Then Return Nothing
            Return pobjRow(Col(pstrColumn))
        End Function

        Private Function MakeSecurity(ByVal pobjRow As DataRow, ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As Security
            Dim lobjSecurity As New Security
            ' These Securities columns are read by fixed name, so the table must have every one of
            ' them or the row indexer throws.
            lobjSecurity.Id = ToLong(pobjRow("SCID"))
            lobjSecurity.Symbol = LocalDbUtility.GetStringValue(pobjRow("SCSymbol"))
            lobjSecurity.Series = LocalDbUtility.GetStringValue(pobjRow("SCSeries"))
            lobjSecurity.NSEToken = ToLong(pobjRow("NSCToken"))
            lobjSecurity.NSEBoardLotQuantity = ToLong(pobjRow("NSCBoardLotQuantity"))
            lobjSecurity.NSETickSize = ToLong(pobjRow("NSCTickSize"))
            lobjSecurity.BSEToken = ToLong(pobjRow("BSCScripCode"))
            lobjSecurity.BSEScriptName = LocalDbUtility.GetStringValue(pobjRow("BSCScriptName"))
            lobjSecurity.BSEGroupName = LocalDbUtility.GetStringValue(pobjRow("BSCGroupName"))
            lobjSecurity.BSEBoardLotQuantity = ToLong(pobjRow("BSCBoardLot"))
            lobjSecurity.BSETickSize = ToLong(pobjRow("BSCTickSize"))
            lobjSecurity.ExchangeId = pintExchangeId
            lobjSecurity.MarketId = pintMarketId
            ' Any exchange other than 1 takes the NSE token, including exchange 0.
            lobjSecurity.Token = If(pintExchangeId = EX_BSE, lobjSecurity.BSEToken, lobjSecurity.NSEToken)
            ' Callers key scripts by Id^exchange^market, the same number the exchange broadcasts, so
            ' on a known exchange the Id is that exchange's token.
            If (pintExchangeId = EX_BSE OrElse pintExchangeId = EX_NSE) AndAlso lobjSecurity.Token > 0 Then lobjSecurity.Id = lobjSecurity.Token
            Return lobjSecurity
        End Function

        Private Function MakeContract(ByVal pobjRow As DataRow, ByVal pobjNames As MyContractFieldName, _
                                      ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As Contract
            Dim lobjContract As New Contract
            ' Every contract field goes through the map and RowValue, so a table without one of
            ' these columns just gets 0 or blank for it.
            lobjContract.Id = ToLong(RowValue(pobjRow, pobjNames.ID))
            lobjContract.Token = ToLong(RowValue(pobjRow, pobjNames.Token))
            lobjContract.InstrumentName = LocalDbUtility.GetStringValue(RowValue(pobjRow, pobjNames.InstrumentName)).Trim
            lobjContract.Symbol = LocalDbUtility.GetStringValue(RowValue(pobjRow, pobjNames.Symbol)).Trim
            lobjContract.ExpiryDate = ToLong(RowValue(pobjRow, pobjNames.ExpiryDate))
            ' The display date is normalised to "dd MMM yyyy" when it parses, so screens and
            ' ExpiryList compare the same form.
            lobjContract.DisplayExpiryDate = GetFormatedExpiryDate(LocalDbUtility.GetStringValue(RowValue(pobjRow, pobjNames.DisplayExpiryDate)))
            ' The stored strike is in paise, and dividing by 100 gives rupees: 12550 becomes
            ' 125.5. ToLong runs first, so a fractional stored value is rounded before the
            ' division.
            lobjContract.StrikePrice = ToLong(RowValue(pobjRow, pobjNames.StrikePrice)) / 100
            lobjContract.OptionType = LocalDbUtility.GetStringValue(RowValue(pobjRow, pobjNames.OptionType)).Trim
            lobjContract.BoardLotQuantity = ToLong(RowValue(pobjRow, pobjNames.BoardLotQuantity))
            lobjContract.TickSize = ToLong(RowValue(pobjRow, pobjNames.TickSize))
            lobjContract.Name = LocalDbUtility.GetStringValue(RowValue(pobjRow, pobjNames.Name)).Trim
            lobjContract.PQFactor = ToLong(RowValue(pobjRow, pobjNames.PQFactor))
            lobjContract.TradingUnit = ToLong(RowValue(pobjRow, pobjNames.TradingUnit))
            lobjContract.ExchangeId = pintExchangeId
            lobjContract.MarketId = pintMarketId
            Return lobjContract
        End Function

        ''' <summary>
        ''' Contract rows of a pair that match the given values (blank, "-1" or "0" values are not
        ''' filtered), ordered by expiry.
        ''' </summary>
        Private Function QueryContracts(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrSymbol As String, _
                                        ByVal pstrInstrument As String, ByVal pstrExpiry As String, ByVal pstrStrike As String, _
                                        ByVal pstrOptionType As String, ByVal pstrSeries As String, ByRef pobjNames As MyContractFieldName) As DataTable
            ' pobjNames is assigned on every call, possibly to Nothing, so callers test it before
            ' using the returned rows.
            pobjNames = GetFieldNames(pintExchangeId, pintMarketId)
            ' A pair with no map or no usable table name gives an empty table with no columns
            ' instead of an error.
            If pobjNames Is Nothing OrElse Not Has(pobjNames.TableName) Then Return New DataTable
            ' Starting with "1 = 1" lets each filter append " AND ..." without checking whether it
            ' is the first.
            Dim lobjWhere As New Text.StringBuilder(" WHERE 1 = 1")
            Dim lobjValues As New ArrayList
            AddFilter(lobjWhere, lobjValues, pobjNames.Symbol, pstrSymbol, False)
            AddFilter(lobjWhere, lobjValues, pobjNames.InstrumentName, pstrInstrument, False)
            ' Expiry and strike are compared as numbers. The other filters compare upper-cased,
            ' trimmed text.
            AddFilter(lobjWhere, lobjValues, pobjNames.ExpiryDate, pstrExpiry, True)
            AddFilter(lobjWhere, lobjValues, pobjNames.StrikePrice, pstrStrike, True)
            AddFilter(lobjWhere, lobjValues, pobjNames.OptionType, pstrOptionType, False)
            ' The series filter applies only when the map names a series column.
            AddFilter(lobjWhere, lobjValues, pobjNames.SERIES, pstrSeries, False)
            ' Ordering by the long expiry puts the earliest contracts first, so callers that take
            ' row 0 get the earliest match.
            Dim lstrOrder As String = If(Has(pobjNames.ExpiryDate), " ORDER BY " & Col(pobjNames.ExpiryDate), "")
            Return QueryTable("SELECT * FROM " & Col(pobjNames.TableName) & lobjWhere.ToString & lstrOrder, lobjValues.ToArray)
        End Function

        Private Shared Sub AddFilter(ByVal pobjWhere As Text.StringBuilder, ByVal pobjValues As ArrayList, ByVal pstrColumn As String, _
                                     ByVal pstrValue As String, ByVal pblnNumeric As Boolean)
            ' An unset column or a Nothing value adds no filter.
            If Not Has(pstrColumn) OrElse pstrValue Is Nothing Then Exit Sub
            Dim lstrValue As String = pstrValue.Trim
            If lstrValue.Length = 0 Then Exit Sub
            If pblnNumeric Then
                Dim ldblValue As Double
                ' For example, "0", "-1", "" or "abc" add no numeric filter, while "12550" adds
                ' "column = @pN" with the value 12550.
                If Not Double.TryParse(lstrValue, NumberStyles.Any, CultureInfo.InvariantCulture, ldblValue) OrElse ldblValue = -1 OrElse ldblValue = 0 Then Exit Sub
                ' The parameter number is the count of values so far, which keeps the @p names and
                ' the values list in step.
                pobjWhere.Append(" AND " & Col(pstrColumn) & " = @p" & pobjValues.Count)
                pobjValues.Add(ldblValue)
            Else
                ' For example, the value " abc " becomes "ABC" and is compared with
                ' UPPER(TRIM(column)), so case and padding in the data do not matter.
                pobjWhere.Append(" AND UPPER(TRIM(" & Col(pstrColumn) & ")) = @p" & pobjValues.Count)
                pobjValues.Add(lstrValue.ToUpperInvariant)
            End If
        End Sub

        Private Function DistinctColumn(ByVal pobjTable As DataTable, ByVal pstrColumn As String) As String()
            Dim lobjList As New ArrayList
            ' A table without the column, such as the column-less empty result from
            ' QueryContracts, gives an empty array.
            If Has(pstrColumn) AndAlso pobjTable.Columns.Contains(Col(pstrColumn)) Then
                For Each lobjRow As DataRow In pobjTable.Rows
                    Dim lstrValue As String = LocalDbUtility.GetStringValue(lobjRow(Col(pstrColumn))).Trim
                    ' First-seen order is kept, so after QueryContracts' ORDER BY the values
                    ' follow expiry order.
                    If lstrValue.Length > 0 AndAlso Not lobjList.Contains(lstrValue) Then lobjList.Add(lstrValue)
                Next
            End If
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

#End Region

#Region "Lists"

        ''' <summary>
        ''' Symbols of an exchange/market, for an instrument and company when given (a
        ''' parameterized property: C# calls get_GetScriptSymbols).
        ''' </summary>
        Public ReadOnly Property GetScriptSymbols(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, _
                                                  Optional ByVal pstrInstrumentName As String = "", Optional ByVal pstrCompanyName As String = "") As String()
            Get
                Dim lintMarket As Integer = ResolveMarket(pintExchangeId, pintMarketId)
                ' The cache is used only for the plain list with no instrument or company filter.
                ' Filtered lists always go to the database.
                If If(pstrInstrumentName, "").Trim.Length = 0 AndAlso If(pstrCompanyName, "").Trim.Length = 0 Then
                    Dim lobjCached As Object = mhshSymbols(pintExchangeId & "^" & lintMarket)
                    ' The cached array itself is returned, so a caller that changes it changes
                    ' what later callers get.
                    If lobjCached IsNot Nothing Then Return CType(lobjCached, String())
                End If
                Return ReadScriptSymbols(pintExchangeId, lintMarket, pstrInstrumentName, pstrCompanyName)
            End Get
        End Property

        Private Function ReadScriptSymbols(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, _
                                           ByVal pstrInstrumentName As String, ByVal pstrCompanyName As String) As String()
            ' Resolving here covers Initialize, which passes its market id unresolved. For an id
            ' that is already resolved, it returns the same id.
            Dim lintMarket As Integer = ResolveMarket(pintExchangeId, pintMarketId)
            If lintMarket = MKT_EQUITY Then
                Dim lstrSql As String = "SELECT DISTINCT SCSymbol FROM " & SECURITIES_TABLE & " WHERE 1 = 1"
                Dim lstrToken As String = SecurityTokenColumn(pintExchangeId)
                ' A -1 token marks a security that is not listed on that exchange, so exchange 1,
                ' for example, lists only rows with a BSCScripCode other than -1.
                If lstrToken.Length > 0 Then lstrSql &= " AND " & lstrToken & " <> -1"
                If If(pstrCompanyName, "").Trim.Length > 0 Then
                    ' The company filter is a case-insensitive prefix match: "ab" finds names
                    ' starting with AB. The instrument argument plays no part for equity.
                    Return QueryList(lstrSql & " AND UPPER(SCCompanyName) LIKE @p0 ORDER BY SCSymbol", pstrCompanyName.Trim.ToUpperInvariant & "%")
                End If
                Return QueryList(lstrSql & " ORDER BY SCSymbol")
            End If
            Dim lobjNames As MyContractFieldName = Nothing
            ' Only the instrument filters contracts here, and the company name is not used outside
            ' equity.
            Dim lobjTable As DataTable = QueryContracts(pintExchangeId, lintMarket, "", pstrInstrumentName, "", "", "", "", lobjNames)
            If lobjNames Is Nothing Then Return New String() {}
            Dim lstrSymbols() As String = DistinctColumn(lobjTable, lobjNames.Symbol)
            ' Array.Sort orders the strings by the current culture's comparison.
            Array.Sort(lstrSymbols)
            Return lstrSymbols
        End Function

        ''' <summary>Company names of the equity securities (of one symbol when given).</summary>
        Public Function GetScriptCompanyName(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrSymbol As String) As String()
            Dim lstrSql As String = "SELECT DISTINCT SCCompanyName FROM " & SECURITIES_TABLE & " WHERE 1 = 1"
            Dim lstrToken As String = SecurityTokenColumn(pintExchangeId)
            ' The listing filter is the same as in ReadScriptSymbols. The market id does not
            ' change the query.
            If lstrToken.Length > 0 Then lstrSql &= " AND " & lstrToken & " <> -1"
            If If(pstrSymbol, "").Trim.Length > 0 Then
                ' The symbol is a prefix match here, so "AB" also returns the companies of "ABC".
                Return QueryList(lstrSql & " AND UPPER(SCSymbol) LIKE @p0 ORDER BY SCCompanyName", pstrSymbol.Trim.ToUpperInvariant & "%")
            End If
            Return QueryList(lstrSql & " ORDER BY SCCompanyName")
        End Function

        ''' <summary>
        ''' Instrument names of an exchange/market; a futures segment keeps the FUT* ones, an
        ''' options segment the OPT* ones, 0 keeps all.
        ''' </summary>
        Public Function FetchInstrumentNames(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, Optional ByVal pintSegmentId As Integer = 0) As String()
            Dim lobjNames As MyContractFieldName = Nothing
            ' All contracts of the pair are loaded and then filtered in memory by segment.
            Dim lobjTable As DataTable = QueryContracts(pintExchangeId, ResolveMarket(pintExchangeId, pintMarketId), "", "", "", "", "", "", lobjNames)
            If lobjNames Is Nothing Then Return New String() {}
            Dim lobjList As New ArrayList
            For Each lstrName As String In DistinctColumn(lobjTable, lobjNames.InstrumentName)
                Dim lblnKeep As Boolean = True
                ' Segments 2 and 5 keep names starting with FUT, and 3 and 6 keep names starting
                ' with OPT. Any other id, including 1, keeps everything.
                If pintSegmentId = 2 OrElse pintSegmentId = 5 Then lblnKeep = lstrName.ToUpper.StartsWith("FUT")
                If pintSegmentId = 3 OrElse pintSegmentId = 6 Then lblnKeep = lstrName.ToUpper.StartsWith("OPT")
                If lblnKeep Then lobjList.Add(lstrName)
            Next
            ' ArrayList.Sort uses the default comparer, so the result is sorted whatever the table
            ' order.
            lobjList.Sort()
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

        ''' <summary>Contract tables of an exchange: the given market, or every contract market when blank.</summary>
        Private Function ContractMarkets(ByVal pintExchangeId As Integer, ByVal pstrMarketId As String) As Integer()
            Dim lintMarket As Integer
            ' A positive market is taken as given, even one without a contract table. Blank, 0 or
            ' non-numeric text tries markets 2, 3 and 4; for example, an exchange with tables for
            ' 3 and 4 gives {3, 4}.
            If Integer.TryParse(If(pstrMarketId, "").Trim, lintMarket) AndAlso lintMarket > 0 Then Return New Integer() {lintMarket}
            Dim lobjList As New ArrayList
            For lintIndex As Integer = 2 To 4
                If GetFieldNames(pintExchangeId, lintIndex) IsNot Nothing Then lobjList.Add(lintIndex)
            Next
            Return CType(lobjList.ToArray(GetType(Integer)), Integer())
        End Function

        Private Function ExpiryList(ByVal pintExchangeId As Integer, ByVal pstrMarketId As String, ByVal pstrSymbol As String, _
                                    ByVal pstrInstrument As String, ByVal pblnLong As Boolean) As String()
            ' SortedList keys are the long expiry numbers, so results come out in numeric order
            ' and each expiry appears once across all markets queried. The first display text seen
            ' for a number is kept.
            Dim lobjRows As New SortedList
            For Each lintMarket As Integer In ContractMarkets(pintExchangeId, pstrMarketId)
                Dim lobjNames As MyContractFieldName = Nothing
                For Each lobjRow As DataRow In QueryContracts(pintExchangeId, lintMarket, pstrSymbol, pstrInstrument, "", "", "", "", lobjNames).Rows
                    ' A missing or unparsable expiry becomes key 0, so all such rows fold into one
                    ' entry that sorts first.
                    Dim llngExpiry As Long = ToLong(RowValue(lobjRow, lobjNames.ExpiryDate))
                    If Not lobjRows.ContainsKey(llngExpiry) Then
                        lobjRows.Add(llngExpiry, GetFormatedExpiryDate(LocalDbUtility.GetStringValue(RowValue(lobjRow, lobjNames.DisplayExpiryDate))))
                    End If
                Next
            Next
            Dim lobjList As New ArrayList
            For Each lobjEntry As DictionaryEntry In lobjRows
                ' The display and long lists are built from the same sorted keys, so index i names
                ' the same expiry in both. GetLongExpiryDateForScript and GetStringExpiryDate
                ' depend on that.
                lobjList.Add(If(pblnLong, CStr(lobjEntry.Key), CStr(lobjEntry.Value)))
            Next
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

        ''' <summary>Display expiry dates of an exchange/market, earliest first.</summary>
        Public Function FetchScriptExpiryDates(ByVal pstrExchangeId As String, Optional ByVal pstrMarketId As String = "") As String()
            ' Val reads the leading number of the text, so "2" gives 2 and "abc" gives 0.
            Return ExpiryList(CInt(Val(pstrExchangeId)), pstrMarketId, "", "", False)
        End Function

        ''' <summary>The exchange's long expiry numbers, in the order of FetchScriptExpiryDates.</summary>
        Public Function FetchScriptLongExpiryDates(ByVal pstrExchangeId As String, Optional ByVal pstrMarketId As String = "") As String()
            Return ExpiryList(CInt(Val(pstrExchangeId)), pstrMarketId, "", "", True)
        End Function

        ''' <summary>Expiry dates of a symbol and instrument (long numbers when pblnLong).</summary>
        Public Function GetExpiryDates(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrSymbol As String, _
                                       ByVal pstrInstrumentName As String, ByVal pblnLong As Boolean) As String()
            ' The market is resolved before it becomes text, so ContractMarkets gets a positive id
            ' when one can be found. A 0 that cannot be resolved makes it search markets 2 to 4.
            Return ExpiryList(pintExchangeId, CStr(ResolveMarket(pintExchangeId, pintMarketId)), pstrSymbol, pstrInstrumentName, pblnLong)
        End Function

        ''' <summary>Strike prices (in rupees, as shown) of the options of a symbol, instrument and expiry.</summary>
        Public Function GetStrikePrices(ByVal pstrExchangeId As String, ByVal pstrSymbol As String, ByVal pstrInstrumentName As String, _
                                        ByVal plngExpiryDate As Long, ByVal pstrMarketId As String) As String()
            Dim lobjNames As MyContractFieldName = Nothing
            ' The expiry goes in as text, and AddFilter parses it back as a number, so 0 means all
            ' expiries. The market is used as given.
            Dim lobjTable As DataTable = QueryContracts(CInt(Val(pstrExchangeId)), CInt(Val(pstrMarketId)), pstrSymbol, pstrInstrumentName, _
                                                        CStr(plngExpiryDate), "", "", "", lobjNames)
            If lobjNames Is Nothing Then Return New String() {}
            Dim lobjStrikes As New SortedList
            For Each lobjRow As DataRow In lobjTable.Rows
                Dim llngStrike As Long = ToLong(RowValue(lobjRow, lobjNames.StrikePrice))
                ' Zero or missing strikes are skipped. Keys sort the strikes numerically in paise,
                ' so 9000 comes before 12550, where text order would put it after.
                If llngStrike > 0 AndAlso Not lobjStrikes.ContainsKey(llngStrike) Then
                    ' For example, 12550 paise is shown as "125.50".
                    lobjStrikes.Add(llngStrike, (llngStrike / 100).ToString("0.00", CultureInfo.InvariantCulture))
                End If
            Next
            Dim lobjList As New ArrayList(lobjStrikes.Values)
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

        ''' <summary>Option types of a symbol, instrument and expiry.</summary>
        Public Function GetOptionTypes(ByVal pstrExchangeId As String, ByVal pstrSymbol As String, ByVal pstrInstrumentName As String, _
                                       ByVal plngExpiryDate As Long, ByVal pstrMarketId As String) As String()
            Dim lobjNames As MyContractFieldName = Nothing
            Dim lobjTable As DataTable = QueryContracts(CInt(Val(pstrExchangeId)), CInt(Val(pstrMarketId)), pstrSymbol, pstrInstrumentName, _
                                                        CStr(plngExpiryDate), "", "", "", lobjNames)
            If lobjNames Is Nothing Then Return New String() {}
            ' Option types come back without repeats, in first-seen order, which follows the
            ' query's expiry order.
            Return DistinctColumn(lobjTable, lobjNames.OptionType)
        End Function

        ''' <summary>Distinct BSE group names of the securities.</summary>
        Public Function GetDistinctGroup() As String()
            ' Only securities with a BSE scrip code other than -1 are included. QueryList drops
            ' blank and repeated groups.
            Return QueryList("SELECT DISTINCT BSCGroupName FROM " & SECURITIES_TABLE & " WHERE BSCScripCode <> -1 ORDER BY BSCGroupName")
        End Function

        ''' <summary>Distinct NSE series of the securities.</summary>
        Public Function GetDistinctSeries() As String()
            Return QueryList("SELECT DISTINCT SCSeries FROM " & SECURITIES_TABLE & " WHERE NSCToken <> -1 ORDER BY SCSeries")
        End Function

#End Region

#Region "Expiry and strike conversions"

        ''' <summary>The exchange's long expiry number for a display date ("0" when none matches).</summary>
        Public Function GetLongExpiryDateForScript(ByVal pintExchangeId As Integer, ByVal pstrDisplayExpiryDate As String, _
                                                   Optional ByVal pstrMarketId As String = "") As String
            ' Normalising first lets any accepted format match. For example, a dd-MMM-yyyy input
            ' matches the stored "dd MMM yyyy" text, and unparsable or blank input gives "0".
            Dim lstrWanted As String = GetFormatedExpiryDate(pstrDisplayExpiryDate)
            If lstrWanted.Length = 0 Then Return "0"
            ' Both lists come from separate passes over the same contract tables and line up by
            ' index.
            Dim lstrDisplay() As String = ExpiryList(pintExchangeId, pstrMarketId, "", "", False)
            Dim lstrLong() As String = ExpiryList(pintExchangeId, pstrMarketId, "", "", True)
            For lintIndex As Integer = 0 To lstrDisplay.Length - 1
                ' When two long numbers share a display date, the first one, which is the smaller
                ' number, is returned.
                If String.Equals(lstrDisplay(lintIndex), lstrWanted, StringComparison.OrdinalIgnoreCase) Then Return lstrLong(lintIndex)
            Next
            Return "0"
        End Function

        ''' <summary>The display date of a long expiry number ("" when none matches).</summary>
        Public Function GetStringExpiryDate(ByVal pintExchangeId As Integer, ByVal plngExpiryDate As Long, Optional ByVal pstrMarketId As String = "") As String
            Dim lstrDisplay() As String = ExpiryList(pintExchangeId, pstrMarketId, "", "", False)
            Dim lstrLong() As String = ExpiryList(pintExchangeId, pstrMarketId, "", "", True)
            ' The lookup compares text, so plngExpiryDate must equal a stored number exactly. 0
            ' matches only the entry for rows without a readable expiry.
            Dim lintIndex As Integer = Array.IndexOf(lstrLong, CStr(plngExpiryDate))
            If lintIndex < 0 Then Return ""
            Return lstrDisplay(lintIndex)
        End Function

        ''' <summary>A shown strike ("125.5") in paise ("12550"); blank or -1 gives "-1".</summary>
        Public Shared Function GetActualStrikePrice(ByVal pstrDisplayStrikePrice As String) As String
            Dim ldblStrike As Double
            ' For example, "125.5" gives "12550". Blank, "-1" and Nothing all give "-1".
            If pstrDisplayStrikePrice Is Nothing OrElse pstrDisplayStrikePrice.Trim.Length = 0 OrElse pstrDisplayStrikePrice.Trim = "-1" Then Return "-1"
            ' Invariant culture makes "." the decimal separator whatever the user's settings. Text
            ' that does not parse also gives "-1".
            If Not Double.TryParse(pstrDisplayStrikePrice.Trim, NumberStyles.Any, CultureInfo.InvariantCulture, ldblStrike) Then Return "-1"
            ' Math.Round rounds exact halves to even, so "0.125" becomes 12.5 paise and then 12.
            Return Math.Round(ldblStrike * 100).ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>An expiry date as the screens show it, "dd MMM yyyy"; text that is no date comes back trimmed.</summary>
        Public Shared Function GetFormatedExpiryDate(ByVal pstrExpiryDate As String) As String
            If pstrExpiryDate Is Nothing Then Return ""
            Dim ldtmDate As Date
            Dim lstrFormats() As String = {"dd MMM yyyy", "d MMM yyyy", "ddMMMyyyy", "dd-MMM-yyyy", "d-MMM-yyyy", "yyyy-MM-dd", "dd/MM/yyyy", "yyyyMMdd"}
            ' Each listed format is tried with invariant month names. Text that matches none comes
            ' back trimmed and unchanged, and Nothing gives "".
            If Date.TryParseExact(pstrExpiryDate.Trim, lstrFormats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, ldtmDate) Then
                Return ldtmDate.ToString("dd MMM yyyy", CultureInfo.InvariantCulture)
            End If
            Return pstrExpiryDate.Trim
        End Function

#End Region

#Region "Finding scripts"

        ''' <summary>
        ''' The script with this token (or, failing that, this row id) on the exchange/market:
        ''' a Security for equity, a Contract otherwise. Nothing when none.
        ''' </summary>
        Public Function GetScript(ByVal pintExchangeId As Integer, ByVal plngToken As Long, ByVal pintMarketId As Integer) As IScript
            ' Only market 1 uses the Securities table. Every other market id, including 0, looks
            ' up the contract map for that exact pair.
            If pintMarketId = MKT_EQUITY Then
                ' Exchange 0 (any) tries the NSE token, then the BSE scrip code; the row id comes last.
                Dim lstrColumns() As String = {"NSCToken", "BSCScripCode", "SCID"}
                ' A known exchange tries its own token column and then the row id. For example,
                ' exchange 1 tries BSCScripCode, then SCID.
                If SecurityTokenColumn(pintExchangeId).Length > 0 Then lstrColumns = New String() {SecurityTokenColumn(pintExchangeId), "SCID"}
                For Each lstrColumn As String In lstrColumns
                    Dim lobjTable As DataTable = QueryTable("SELECT * FROM " & SECURITIES_TABLE & " WHERE " & lstrColumn & " = @p0", plngToken)
                    If lobjTable.Rows.Count > 0 Then
                        Dim lintExchange As Integer = pintExchangeId
                        ' With exchange 0, the exchange comes from the column that matched:
                        ' NSCToken gives 2 and BSCScripCode gives 1. A SCID match keeps the
                        ' exchange passed in.
                        If lintExchange <= 0 AndAlso lstrColumn <> "SCID" Then lintExchange = If(lstrColumn = "NSCToken", EX_NSE, EX_BSE)
                        Return MakeSecurity(lobjTable.Rows(0), lintExchange, pintMarketId)
                    End If
                Next
                Return Nothing
            End If
            Dim lobjNames As MyContractFieldName = GetFieldNames(pintExchangeId, pintMarketId)
            If lobjNames Is Nothing Then Return Nothing
            ' The token column is tried first, then the ID column. Columns the map leaves unset
            ' are skipped.
            For Each lstrColumn As String In New String() {lobjNames.Token, lobjNames.ID}
                If Not Has(lstrColumn) Then Continue For
                Dim lobjTable As DataTable = QueryTable("SELECT * FROM " & Col(lobjNames.TableName) & " WHERE " & Col(lstrColumn) & " = @p0", plngToken)
                If lobjTable.Rows.Count > 0 Then Return MakeContract(lobjTable.Rows(0), lobjNames, pintExchangeId, pintMarketId)
            Next
            Return Nothing
        End Function

        ''' <summary>The equity security of a symbol and series (or BSE group) on the exchange.</summary>
        Public Function GetScript(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrSymbol As String, ByVal pstrSeries As String) As IScript
            ' The symbol must match exactly apart from case. The caller's symbol is trimmed and
            ' upper-cased, while the stored one is only upper-cased.
            Dim lstrSql As String = "SELECT * FROM " & SECURITIES_TABLE & " WHERE UPPER(SCSymbol) = @p0"
            Dim lstrToken As String = SecurityTokenColumn(pintExchangeId)
            If lstrToken.Length > 0 Then lstrSql &= " AND " & lstrToken & " <> -1"
            Dim lobjTable As DataTable
            If If(pstrSeries, "").Trim.Length > 0 Then
                ' One parameter, @p1, serves both the NSE series and the BSE group, so either one
                ' finds the row.
                lobjTable = QueryTable(lstrSql & " AND (UPPER(SCSeries) = @p1 OR UPPER(BSCGroupName) = @p1)", _
                                       If(pstrSymbol, "").Trim.ToUpperInvariant, pstrSeries.Trim.ToUpperInvariant)
            Else
                lobjTable = QueryTable(lstrSql, If(pstrSymbol, "").Trim.ToUpperInvariant)
            End If
            If lobjTable.Rows.Count = 0 Then Return Nothing
            ' A market of 0 or less is reported as 1 on the returned security.
            Return MakeSecurity(lobjTable.Rows(0), pintExchangeId, If(pintMarketId > 0, pintMarketId, MKT_EQUITY))
        End Function

        ''' <summary>
        ''' The contract of a symbol, instrument, long expiry, strike (paise) and option type;
        ''' a blank or -1 strike and a blank option type are not filtered. In the equity market, the
        ''' security of the symbol and series.
        ''' </summary>
        Public Function GetScript(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrSymbol As String, _
                                  ByVal pstrInstrumentName As String, ByVal pstrExpiryDate As String, ByVal pstrStrikePrice As String, _
                                  ByVal pstrOptionType As String, Optional ByVal pstrSeries As String = "") As IScript
            ' The equity path ignores instrument, expiry, strike and option type.
            If pintMarketId = MKT_EQUITY Then Return GetScript(pintExchangeId, pintMarketId, pstrSymbol, pstrSeries)
            Dim lobjNames As MyContractFieldName = Nothing
            Dim lobjTable As DataTable = QueryContracts(pintExchangeId, pintMarketId, pstrSymbol, pstrInstrumentName, pstrExpiryDate, _
                                                        pstrStrikePrice, pstrOptionType, pstrSeries, lobjNames)
            If lobjNames Is Nothing OrElse lobjTable.Rows.Count = 0 Then Return Nothing
            ' When several rows match, the earliest-expiry one is returned.
            Return MakeContract(lobjTable.Rows(0), lobjNames, pintExchangeId, pintMarketId)
        End Function

        Public Function GetScriptByToken(ByVal pintExchangeId As Integer, ByVal plngToken As Long, ByVal pintMarketId As Integer) As IScript
            Return GetScript(pintExchangeId, plngToken, pintMarketId)
        End Function

        ''' <summary>True when a contract matches (see GetScript).</summary>
        Public Function ValidateScript(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrInstrumentName As String, _
                                       ByVal pstrExpiryDate As String, ByVal pstrStrikePrice As String, ByVal pstrOptionType As String, _
                                       ByVal pstrSymbol As String, Optional ByVal pobjUnused As Object = Nothing) As Boolean
            ' The series is not passed on, so it never filters here.
            Return GetScript(pintExchangeId, pintMarketId, pstrSymbol, pstrInstrumentName, pstrExpiryDate, pstrStrikePrice, pstrOptionType) IsNot Nothing
        End Function

        ''' <summary>The BSE security with this scrip code.</summary>
        Public Function GetSecurityWithBseScripCode(ByVal pstrScripCode As String) As Security
            ' A code that does not parse becomes 0 through ToLong.
            Dim lobjTable As DataTable = QueryTable("SELECT * FROM " & SECURITIES_TABLE & " WHERE BSCScripCode = @p0", ToLong(pstrScripCode))
            If lobjTable.Rows.Count = 0 Then Return Nothing
            Return MakeSecurity(lobjTable.Rows(0), EX_BSE, MKT_EQUITY)
        End Function

        ''' <summary>The BSE security of a symbol (its BSEToken is the scrip code).</summary>
        Public Function GetBseScripCodeForSymbol(ByVal pstrSymbol As String) As Security
            ' When several rows share the symbol, the first row returned is used.
            Dim lobjTable As DataTable = QueryTable("SELECT * FROM " & SECURITIES_TABLE & " WHERE UPPER(SCSymbol) = @p0 AND BSCScripCode <> -1", _
                                                    If(pstrSymbol, "").Trim.ToUpperInvariant)
            If lobjTable.Rows.Count = 0 Then Return Nothing
            Return MakeSecurity(lobjTable.Rows(0), EX_BSE, MKT_EQUITY)
        End Function

        ''' <summary>Every script of a symbol on the exchange/market.</summary>
        Public Function GetScrips(ByVal pstrExchangeId As String, ByVal pstrMarketId As String, ByVal pstrSymbol As String) As ScriptCollection
            Dim lintExchange As Integer = CInt(Val(pstrExchangeId))
            ' Val gives 0 for blank or non-numeric text. Market 0 takes the contract path without
            ' resolving.
            Dim lintMarket As Integer = CInt(Val(pstrMarketId))
            Dim lobjScripts As New ScriptCollection
            If lintMarket = MKT_EQUITY Then
                Dim lstrSql As String = "SELECT * FROM " & SECURITIES_TABLE & " WHERE UPPER(SCSymbol) = @p0"
                Dim lstrToken As String = SecurityTokenColumn(lintExchange)
                If lstrToken.Length > 0 Then lstrSql &= " AND " & lstrToken & " <> -1"
                For Each lobjRow As DataRow In QueryTable(lstrSql, If(pstrSymbol, "").Trim.ToUpperInvariant).Rows
                    ' Each row becomes a Security for the given exchange, so on exchanges 1 and 2
                    ' its Id becomes that exchange's token.
                    lobjScripts.Add(MakeSecurity(lobjRow, lintExchange, lintMarket))
                Next
            Else
                Dim lobjNames As MyContractFieldName = Nothing
                ' Without a map the table is empty, so the Nothing names are never read inside the
                ' loop.
                For Each lobjRow As DataRow In QueryContracts(lintExchange, lintMarket, pstrSymbol, "", "", "", "", "", lobjNames).Rows
                    lobjScripts.Add(MakeContract(lobjRow, lobjNames, lintExchange, lintMarket))
                Next
            End If
            Return lobjScripts
        End Function

        ''' <summary>
        ''' The contracts of an exchange/market expiring on or after the given display date, at most
        ''' plngMaxCount of them.
        ''' </summary>
        Public Function GetContracts(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrFromExpiryDate As String, _
                                     ByVal plngMaxCount As Long) As ScriptCollection
            Dim lobjScripts As New ScriptCollection
            Dim ldtmFrom As Date = Date.MinValue
            ' A from-date that does not parse leaves Date.MinValue, so no contract is dropped by
            ' date.
            Date.TryParse(GetFormatedExpiryDate(pstrFromExpiryDate), CultureInfo.InvariantCulture, DateTimeStyles.None, ldtmFrom)
            Dim lobjNames As MyContractFieldName = Nothing
            For Each lobjRow As DataRow In QueryContracts(pintExchangeId, pintMarketId, "", "", "", "", "", "", lobjNames).Rows
                ' The count is checked before each add, so at most plngMaxCount contracts are
                ' returned, and 0 or a negative limit returns none.
                If lobjScripts.Count >= plngMaxCount Then Exit For
                Dim lobjContract As Contract = MakeContract(lobjRow, lobjNames, pintExchangeId, pintMarketId)
                Dim ldtmExpiry As Date
                ' Contracts whose display date does not parse are kept. Since rows arrive in
                ' expiry order, the limit keeps the earliest qualifying contracts.
                If Date.TryParse(lobjContract.DisplayExpiryDate, CultureInfo.InvariantCulture, DateTimeStyles.None, ldtmExpiry) AndAlso ldtmExpiry < ldtmFrom Then Continue For
                lobjScripts.Add(lobjContract)
            Next
            Return lobjScripts
        End Function

#End Region

    End Class

End Class
