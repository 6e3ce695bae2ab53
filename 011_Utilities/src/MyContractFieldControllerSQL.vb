' Loads a mapping, per exchange and market pair, from common contract field names to the concrete
' table and column names stored in the SQL table MyContractFieldNameMap, and caches the results.
' The public constructor first makes sure the table exists, creating and seeding it if needed, and
' only then reads it, so a fresh database is filled before the first load. Loading runs in two
' steps: the private GetValues collects every distinct pair, then the public GetValues builds one
' MyContractFieldName per pair by matching row CommonName values to property names through
' reflection. Results go into one shared collection, which GetMyContractFieldNames and the
' MyContractInfoNameColl property read without touching the database again.
Imports System.Reflection
<System.serializable()> Public Class MyContractFieldControllerSQL
    ''' <summary>
    ''' Shared cache filled only during construction. It starts as an empty collection, so a failed
    ''' or skipped load leaves callers with an empty collection rather than Nothing.
    ''' </summary>
    Private mobjMyContractInfoNameColl As New MyContractFieldNameColl
    ''' <summary>
    ''' With a Nothing connection the table check and creation are skipped, and the GetValues call
    ''' below returns at once because of its own null check, so the instance ends up with an empty
    ''' collection.
    ''' </summary>
    Public Sub New(ByVal pobjConnection As SqlClient.SqlConnection)
        ' An existing table is left as it is and never re-seeded, so rows edited in the database
        ' survive. CreateTable repeats this existence check before it creates anything.
        If pobjConnection IsNot Nothing AndAlso Not LocalDbUtilitySQL.DoesTableExist("MyContractFieldNameMap", pobjConnection) Then
            CreateTable(pobjConnection)
        End If
        ' Runs after any creation so that freshly seeded rows are included. Every pair present in
        ' the table is loaded, whether or not it is in the seed data.
        GetValues(pobjConnection)
    End Sub
    ''' <summary>
    ''' Fills the cache by probing pairs listed by the utility object rather than pairs found in the
    ''' table. Only pairs whose ValidMarketIDs entry is True are queried, and pairs with no rows are
    ''' left out.
    ''' </summary>
    Private Sub New(ByVal pobjConnection As SqlClient.SqlConnection, ByVal pobjUtilityEMS As UtilitiesHelper.UtilityEMS)
        ' Any exception stops the probing silently. Pairs added before the failure stay in the
        ' collection.
        Try
            ' Exchange positions run from index 1 to the last index, so index 0 is not visited.
            ' For example, an array of length 4 visits positions 1, 2 and 3. Market IDs run from 1
            ' up to and including MAXMarketID.
            For lintCount As Integer = 1 To pobjUtilityEMS.ValidExhangeIDs.Length - 1
                For lintMarket As Integer = 1 To pobjUtilityEMS.MAXMarketID
                    ' ValidMarketIDs is indexed by the exchange ID value taken from the array, not
                    ' by the loop position, together with the market ID.
                    If pobjUtilityEMS.ValidMarketIDs(pobjUtilityEMS.ValidExhangeIDs(lintCount), lintMarket) Then
                        Dim lobjTmp As MyContractFieldName = GetValues(pobjConnection, pobjUtilityEMS.ValidExhangeIDs(lintCount), lintMarket)
                        ' GetValues returns Nothing for a pair with no rows or a failed read, and
                        ' such pairs are not added.
                        If lobjTmp IsNot Nothing Then
                            mobjMyContractInfoNameColl.Add(pobjUtilityEMS.ValidExhangeIDs(lintCount), lintMarket, lobjTmp)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the field itself, so anything a caller changes in the collection is also seen by
    ''' GetMyContractFieldNames.
    ''' </summary>
    Public ReadOnly Property MyContractInfoNameColl() As MyContractFieldNameColl
        Get
            Return mobjMyContractInfoNameColl
        End Get
    End Property
    ''' <summary>
    ''' Builds one MyContractFieldName for a single pair by reading all of that pair's rows. It
    ''' returns Nothing when the connection is Nothing, when the pair has no rows, or when any step
    ''' throws. Throwing cases include a closed connection, a missing column or a duplicate
    ''' CommonName. The Integer IDs are written into the SQL text as digits. For example, pair 2, 4
    ''' gives "WHERE ExchangeId = 2 AND MarketId = 4".
    ''' </summary>
    Public Function GetValues(ByVal pobjConnection As SqlClient.SqlConnection, ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As MyContractFieldName
        Dim lstrSQL As String
        Dim lobjSQLCommand As SqlClient.SqlCommand = Nothing
        Dim lobjSQLDataReader As SqlClient.SqlDataReader = Nothing
        Try
            lstrSQL = " SELECT * " & _
                        "FROM MyContractFieldNameMap " & _
                        "WHERE ExchangeId = " & pintExchangeId & " " & _
                        "AND MarketId = " & pintMarketId
            ' A Nothing connection skips straight to the Finally block and then to the final
            ' Return Nothing.
            If pobjConnection IsNot Nothing Then
                lobjSQLCommand = pobjConnection.CreateCommand
                lobjSQLCommand.CommandText = lstrSQL
                ' ExecuteReader throws if the connection is not open, and this method never opens
                ' it. The caller must pass an open connection, otherwise the catch turns the error
                ' into a Nothing result.
                lobjSQLDataReader = lobjSQLCommand.ExecuteReader
                If lobjSQLDataReader IsNot Nothing Then
                    Dim lobjMyContractFieldName As New MyContractFieldName
                    Dim lobjHash As New Hashtable()
                    Dim lblnAdd As Boolean = False
                    ' Static and non-public properties are included as well, so every property of
                    ' the type gets an assignment attempt in the loop below.
                    Dim lobjProperties As PropertyInfo() = lobjMyContractFieldName.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Instance)
                    While lobjSQLDataReader.Read
                        ' Keys are trimmed and upper-cased, so "BoardLotQuantity",
                        ' "BOARDLOTQUANTITY " and "boardlotquantity" all reach the same property.
                        ' ActualName is trimmed too. Two rows with the same CommonName for one pair
                        ' make Hashtable.Add throw, and the outer catch then returns Nothing for the
                        ' whole pair.
                        lobjHash.Add(lobjSQLDataReader("CommonName").ToString.Trim.ToUpper, lobjSQLDataReader("ActualName").ToString.Trim)
                        ' Records that at least one row came back. A pair with no rows then yields
                        ' Nothing instead of an object whose properties were all set from an empty
                        ' table.
                        lblnAdd = True
                    End While
                    ' Each property takes the value stored under its upper-cased name. For
                    ' example, the row 'TickSize' / 'NCNTickSize' is stored under key "TICKSIZE",
                    ' so property TickSize receives "NCNTickSize". A property with no matching row
                    ' receives Nothing, because Hashtable.Item returns Nothing for a missing key.
                    If lblnAdd Then
                        For z As Integer = 0 To lobjProperties.Length - 1
                            Dim lproperty As System.Reflection.PropertyInfo
                            ' The per-property catch skips any property that cannot take the
                            ' value, such as a read-only or indexed property or one whose type
                            ' rejects a string. The other properties are still assigned.
                            Try
                                lproperty = lobjProperties(z)
                                ' Upper-casing the property name matches the upper-cased keys
                                ' built in the read loop, so a property named Series is found
                                ' under the row 'SERIES'.
                                lproperty.SetValue(lobjMyContractFieldName, lobjHash.Item(lproperty.Name.ToUpper), Nothing)
                            Catch ex As Exception

                            End Try
                        Next

                        ' Assigned after the reflection loop, so these two properties hold the
                        ' requested pair whatever the loop assigned to them or skipped.
                        lobjMyContractFieldName.ExchangeId = pintExchangeId
                        lobjMyContractFieldName.MarketId = pintMarketId
                    Else
                        ' No rows for the pair means no mapping at all, and callers such as the
                        ' private GetValues then leave the pair out of the collection.
                        lobjMyContractFieldName = Nothing
                    End If
                    ' Returning from inside Try still runs the Finally block, so the reader is
                    ' closed before the caller receives the object.
                    Return lobjMyContractFieldName
                End If
            End If
        Catch ex As Exception

        Finally
            ' Closing here matters because the same connection is reused right away for the next
            ' pair's command. An open reader on a SqlConnection blocks further commands unless
            ' multiple active result sets are enabled.
            If lobjSQLDataReader IsNot Nothing Then
                lobjSQLDataReader.Close()
                lobjSQLDataReader = Nothing
            End If
            lobjSQLCommand = Nothing
        End Try
        ' Reached when the connection is Nothing, when the reader is Nothing, or after an
        ' exception was caught.
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads every pair in the table in two steps. First it reads the distinct pairs into a list of
    ''' "exchange-market" strings and closes that reader. Then it calls the public GetValues once
    ''' per pair. The reader must be closed before the second step, because each per-pair call runs
    ''' its own command on the same connection.
    ''' </summary>
    Private Sub GetValues(ByVal pobjConnection As SqlClient.SqlConnection)
        Dim lstrSQL As String
        Dim lobjSQLCommand As SqlClient.SqlCommand = Nothing
        Dim lobjSQLDataReader As SqlClient.SqlDataReader = Nothing
        Dim lintExchangeId As Integer
        Dim lintMarketId As Integer
        Dim lcolExistExchangeMarket As ArrayList = Nothing
        Try
            ' DISTINCT and GROUP BY each give one row per pair, so together they still give one
            ' row per pair. For example, the 180 seed rows give 10 pairs.
            lstrSQL = " SELECT DISTINCT ExchangeId, MarketId " & _
                        " FROM MyContractFieldNameMap " & _
                        " GROUP BY ExchangeId, MarketId "
            If pobjConnection IsNot Nothing Then
                lobjSQLCommand = pobjConnection.CreateCommand
                lobjSQLCommand.CommandText = lstrSQL
                lobjSQLDataReader = lobjSQLCommand.ExecuteReader
                ' An empty table leaves the list as Nothing, so the second step is skipped and the
                ' collection stays empty.
                If lobjSQLDataReader IsNot Nothing AndAlso lobjSQLDataReader.HasRows Then
                    lcolExistExchangeMarket = New ArrayList()
                    While lobjSQLDataReader.Read
                        ' The column value is converted to a string before parsing. A NULL ID
                        ' arrives as DBNull, the conversion throws, and the catch ends the read.
                        ' Only pairs read before that row are loaded.
                        lintExchangeId = Integer.Parse(lobjSQLDataReader.Item("ExchangeId"))
                        lintMarketId = Integer.Parse(lobjSQLDataReader.Item("MarketId"))
                        ' Packs the pair into one string for the second step. For example,
                        ' exchange 5 and market 3 become "5-3".
                        lcolExistExchangeMarket.Add(lintExchangeId & "-" & lintMarketId)
                    End While
                End If
            End If
        Catch ex As Exception

        Finally
            If lobjSQLDataReader IsNot Nothing Then
                lobjSQLDataReader.Close()
                lobjSQLDataReader = Nothing
            End If
            lobjSQLCommand = Nothing
        End Try
        Dim lobjTemp As MyContractFieldName

        Try
            If lcolExistExchangeMarket IsNot Nothing Then
                ' Each pair has its own Try, so one pair that fails to load or add does not stop
                ' the others.
                For I As Integer = 0 To lcolExistExchangeMarket.Count - 1
                    Try
                        ' "5-3" splits into {"5", "3"}. A negative ID such as "-1-3" splits into
                        ' {"", "1", "3"}. The empty first part then fails to convert, and only
                        ' that pair is skipped.
                        Dim lstrArray() As String = CStr(lcolExistExchangeMarket.Item(I)).Split("-")
                        ' The string parts are converted to Integer implicitly by the assignment.
                        lintExchangeId = lstrArray(0)
                        lintMarketId = lstrArray(1)
                        lobjTemp = GetValues(pobjConnection, lintExchangeId, lintMarketId)
                        If lobjTemp IsNot Nothing Then
                            mobjMyContractInfoNameColl.Add(lintExchangeId, lintMarketId, lobjTemp)
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads only the cached collection, with no database access. Pairs added to the table after
    ''' construction are not visible until a new controller is built.
    ''' </summary>
    Public Function GetMyContractFieldNames(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As MyContractFieldName
        Return mobjMyContractInfoNameColl.Item(pintExchangeId, pintMarketId)
    End Function
    ''' <summary>
    ''' Creates the four-column table and then seeds it. There is no key or unique constraint, so
    ''' the database itself does not stop a duplicate CommonName within a pair, which GetValues
    ''' would then reject for the whole pair.
    ''' </summary>
    Private Sub CreateTable(ByVal pobjConnection As SqlClient.SqlConnection)
        Dim lobjSQLCommand As SqlClient.SqlCommand
        Try
            ' Repeats the constructor's existence check, so calling this method when the table
            ' already exists does nothing.
            If pobjConnection IsNot Nothing AndAlso Not LocalDbUtilitySQL.DoesTableExist("MyContractFieldNameMap", pobjConnection) Then
                lobjSQLCommand = pobjConnection.CreateCommand
                lobjSQLCommand.CommandText = "CREATE TABLE MyContractFieldNameMap (" & _
                                                "ExchangeId int, " & _
                                                "MarketId int, " & _
                                                "CommonName nvarchar(max), " & _
                                                "ActualName nvarchar(max)" & _
                                             ")"
                ' Seeding runs only after the CREATE succeeds. If the CREATE throws, the catch
                ' skips InputData and no rows are inserted.
                lobjSQLCommand.ExecuteNonQuery()
                ' This is the only call to InputData, so seeding happens once, when the table is
                ' created.
                InputData(pobjConnection)
            End If
        Catch ex As Exception

        Finally
            lobjSQLCommand = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Seeds 180 rows: 10 pairs with 18 rows each. Every pair lists the same 18 CommonName values,
    ''' so each seeded pair maps the same set of properties. Each property of MyContractFieldName
    ''' that should be filled needs a row whose CommonName equals the property name, ignoring case.
    ''' </summary>
    Private Sub InputData(ByVal pobjConnection As SqlClient.SqlConnection)
        Dim lobjSQLCommand As SqlClient.SqlCommand
        ' A bound of 179 gives 180 slots, indices 0 to 179. A new row needs a higher bound.
        ' Otherwise the assignment throws outside the Try below, and CreateTable's catch absorbs
        ' the error before any insert runs.
        Dim lstrSQL(179) As String
        ' Rows for pair 2, 2 occupy indices 0 to 17. GetValues trims and upper-cases the names, so
        ' the casing of 'SERIES' here makes no difference to matching.
        lstrSQL(0) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'TableName' , 'Contracts' ) ;  "
        lstrSQL(1) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'ID' , 'NCNID' ) ;  "
        lstrSQL(2) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Token' , 'NCNTOKEN' ) ;  "
        lstrSQL(3) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'InstrumentName' , 'NCNINSTRUMENTNAME' ) ;  "
        lstrSQL(4) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Symbol' , 'NCNSYMBOL' ) ;  "
        lstrSQL(5) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'ExpiryDate' , 'NCNEXPIRYDATE' ) ;  "
        lstrSQL(6) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'StrikePrice' , 'NCNSTRIKEPRICE' ) ;  "
        lstrSQL(7) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'OptionType' , 'NCNOPTIONTYPE' ) ;  "
        lstrSQL(8) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'SERIES' , '0' ) ;  "
        lstrSQL(9) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'DisplayExpiryDate' , 'DisplayExpiryDate' ) ;  "
        lstrSQL(10) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'BoardLotQuantity' , 'NCNBoardLotQuantity' ) ;  "
        lstrSQL(11) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'TickSize' , 'NCNTickSize' ) ;  "
        lstrSQL(12) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Name' , 'NCNName' ) ;  "
        lstrSQL(13) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'PQFactor' , '0' ) ;  "
        lstrSQL(14) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(15) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'SequenceId' , 'NCNSequenceId' ) ;  "
        lstrSQL(16) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Numerator' , '-999' ) ;  "
        lstrSQL(17) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 1, 2 occupy indices 18 to 35.
        lstrSQL(18) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'TableName' , 'BseContracts' ) ;  "
        lstrSQL(19) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'ID' , 'BCNID' ) ;  "
        lstrSQL(20) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Token' , 'BCNTOKEN' ) ;  "
        lstrSQL(21) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'InstrumentName' , 'BCNINSTRUMENTTYPE' ) ;  "
        lstrSQL(22) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Symbol' , 'BCNASSETCODE' ) ;  "
        lstrSQL(23) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'ExpiryDate' , 'BCNEXPIRYDATE' ) ;  "
        lstrSQL(24) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'StrikePrice' , 'BCNSTRIKEPRICE' ) ;  "
        lstrSQL(25) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'OptionType' , 'BCNOPTIONSTYLE' ) ;  "
        ' The trailing space inside 'BCNSERIESNAME ' is stored as written, but GetValues trims
        ' ActualName, so the property receives "BCNSERIESNAME".
        lstrSQL(26) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'SERIES' , 'BCNSERIESNAME ' ) ;  "
        lstrSQL(27) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'DisplayExpiryDate' , 'BCNDisplayExpiryDate' ) ;  "
        lstrSQL(28) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'BoardLotQuantity' , 'BCNMarketLot' ) ;  "
        lstrSQL(29) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'TickSize' , 'BCNTickSize' ) ;  "
        lstrSQL(30) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Name' , 'BCNSeriesName' ) ;  "
        lstrSQL(31) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'PQFactor' , 'BCNPQFactor' ) ;  "
        lstrSQL(32) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(33) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'SequenceId' , 'BCNSequenceId' ) ;  "
        lstrSQL(34) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Numerator' , '-999' ) ;  "
        lstrSQL(35) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 1, 4 occupy indices 36 to 53. Their actual names are repeated for pair 7,
        ' 4 at indices 162 to 179.
        lstrSQL(36) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'TableName' , 'BseCurrencyContracts' ) ;  "
        lstrSQL(37) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'ID' , 'BCCID' ) ;  "
        lstrSQL(38) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Token' , 'BCCTOKEN' ) ;  "
        lstrSQL(39) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'InstrumentName' , 'BCCINSTRUMENTTYPE' ) ;  "
        lstrSQL(40) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Symbol' , 'BCCASSETCODE' ) ;  "
        lstrSQL(41) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'ExpiryDate' , 'BCCEXPIRYDATE' ) ;  "
        lstrSQL(42) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'StrikePrice' , 'BCCSTRIKEPRICE' ) ;  "
        lstrSQL(43) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'OptionType' , 'BCCOPTIONSTYLE' ) ;  "
        lstrSQL(44) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'SERIES' , 'BCCSERIESNAME ' ) ;  "
        lstrSQL(45) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'DisplayExpiryDate' , 'BCCDisplayExpiryDate' ) ;  "
        lstrSQL(46) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'BoardLotQuantity' , 'BCCMarketLot' ) ;  "
        lstrSQL(47) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'TickSize' , 'BCCTickSize' ) ;  "
        lstrSQL(48) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Name' , 'BCCSeriesName' ) ;  "
        lstrSQL(49) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'PQFactor' , 'BCCPQFactor' ) ;  "
        lstrSQL(50) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(51) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'SequenceId' , 'BCCSequenceId' ) ;  "
        lstrSQL(52) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Numerator' , '-999' ) ;  "
        lstrSQL(53) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 5, 3 occupy indices 54 to 71.
        lstrSQL(54) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'TableName' , 'MCXContracts' ) ;  "
        lstrSQL(55) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'ID' , 'MCID' ) ;  "
        lstrSQL(56) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Token' , 'MCTOKEN' ) ;  "
        lstrSQL(57) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'InstrumentName' , 'MCINSTRUMENTNAME' ) ;  "
        lstrSQL(58) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Symbol' , 'MCCONTRACTCODE' ) ;  "
        lstrSQL(59) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'ExpiryDate' , 'MCEXPIRYDATE' ) ;  "
        lstrSQL(60) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'StrikePrice' , 'MCSTRIKEPRICE' ) ;  "
        lstrSQL(61) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'OptionType' , 'MCOPTIONTYPE' ) ;  "
        lstrSQL(62) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'SERIES' , '0' ) ;  "
        lstrSQL(63) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'DisplayExpiryDate' , 'MCDisplayExpiryDate' ) ;  "
        lstrSQL(64) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'BoardLotQuantity' , 'MCBoardLot' ) ;  "
        lstrSQL(65) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'TickSize' , 'MCPriceTick' ) ;  "
        lstrSQL(66) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Name' , 'MCContractCode' ) ;  "
        lstrSQL(67) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'PQFactor' , 'MCPQFactor' ) ;  "
        lstrSQL(68) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'TradingUnit' , 'MCTradingUnit' ) ;  "
        lstrSQL(69) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'SequenceId' , 'MCSequenceId' ) ;  "
        lstrSQL(70) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Numerator' , 'MCGeneralNumerator' ) ;  "
        lstrSQL(71) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Denominator' , 'MCGeneralDenominator' ) ;  "
        ' Rows for pair 5, 4 occupy indices 72 to 89.
        lstrSQL(72) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'TableName' , 'MCXCurrencyContracts' ) ;  "
        lstrSQL(73) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'ID' , 'MCCID' ) ;  "
        lstrSQL(74) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Token' , 'MCCTOKEN' ) ;  "
        lstrSQL(75) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'InstrumentName' , 'MCCINSTRUMENTNAME' ) ;  "
        lstrSQL(76) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Symbol' , 'MCCCONTRACTCODE' ) ;  "
        lstrSQL(77) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'ExpiryDate' , 'MCCEXPIRYDATE' ) ;  "
        lstrSQL(78) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'StrikePrice' , 'MCCSTRIKEPRICE' ) ;  "
        lstrSQL(79) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'OptionType' , 'MCCOPTIONTYPE' ) ;  "
        lstrSQL(80) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'SERIES' , '0' ) ;  "
        lstrSQL(81) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'DisplayExpiryDate' , 'MCCDisplayExpiryDate' ) ;  "
        lstrSQL(82) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'BoardLotQuantity' , 'MCCBoardLot' ) ;  "
        lstrSQL(83) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'TickSize' , 'MCCPriceTick' ) ;  "
        lstrSQL(84) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Name' , 'MCCContractCode' ) ;  "
        lstrSQL(85) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'PQFactor' , 'MCCPQFactor' ) ;  "
        lstrSQL(86) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(87) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'SequenceId' , 'MCCSequenceId' ) ;  "
        lstrSQL(88) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Numerator' , '-999' ) ;  "
        lstrSQL(89) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 3, 3 occupy indices 90 to 107.
        lstrSQL(90) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'TableName' , 'NCDEXContracts' ) ;  "
        lstrSQL(91) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'ID' , 'NCDID' ) ;  "
        lstrSQL(92) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Token' , 'NCDTOKEN' ) ;  "
        lstrSQL(93) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'InstrumentName' , 'NCDINSTRUMENTNAME' ) ;  "
        lstrSQL(94) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Symbol' , 'NCDSYMBOL' ) ;  "
        lstrSQL(95) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'ExpiryDate' , 'NCDEXPIRYDATE' ) ;  "
        lstrSQL(96) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'StrikePrice' , 'NCDSTRIKEPRICE' ) ;  "
        lstrSQL(97) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'OptionType' , 'NCDOPTIONTYPE' ) ;  "
        lstrSQL(98) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'SERIES' , '0' ) ;  "
        lstrSQL(99) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'DisplayExpiryDate' , 'NCDDisplayExpiryDate' ) ;  "
        lstrSQL(100) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'BoardLotQuantity' , 'NCDBoardLotQuantity' ) ;  "
        lstrSQL(101) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'TickSize' , 'NCDTickSize' ) ;  "
        lstrSQL(102) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Name' , 'NCDName' ) ;  "
        lstrSQL(103) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'PQFactor' , '0' ) ;  "
        lstrSQL(104) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(105) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'SequenceId' , 'NCDSequenceId' ) ;  "
        lstrSQL(106) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Numerator' , 'NCDPriceNumerator' ) ;  "
        lstrSQL(107) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Denominator' , 'NCDPriceDenominator' ) ;  "
        ' Rows for pair 4, 3 occupy indices 108 to 125.
        lstrSQL(108) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'TableName' , 'NMCEContracts' ) ;  "
        lstrSQL(109) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'ID' , 'NMID' ) ;  "
        lstrSQL(110) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Token' , 'NMTOKEN' ) ;  "
        lstrSQL(111) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'InstrumentName' , 'NMINSTRUMENTTYPE' ) ;  "
        lstrSQL(112) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Symbol' , 'NMASSETCODE' ) ;  "
        lstrSQL(113) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'ExpiryDate' , 'NMEXPIRYDATE' ) ;  "
        lstrSQL(114) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'StrikePrice' , 'NMSTRIKEPRICE' ) ;  "
        lstrSQL(115) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'OptionType' , 'NMOPTIONSTYLE' ) ;  "
        lstrSQL(116) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'SERIES' , '0' ) ;  "
        lstrSQL(117) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'DisplayExpiryDate' , 'NMDisplayExpiryDate' ) ;  "
        lstrSQL(118) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'BoardLotQuantity' , 'NMMarketLot' ) ;  "
        lstrSQL(119) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'TickSize' , 'NMTickSize' ) ;  "
        lstrSQL(120) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Name' , 'NMSeriesName' ) ;  "
        lstrSQL(121) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'PQFactor' , 'NMPQFactor' ) ;  "
        lstrSQL(122) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'TradingUnit' , 'NMTradingUnit' ) ;  "
        lstrSQL(123) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'SequenceId' , 'NMSequenceId' ) ;  "
        lstrSQL(124) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Numerator' , '-999' ) ;  "
        lstrSQL(125) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 2, 4 occupy indices 126 to 143.
        lstrSQL(126) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'TableName' , 'NseCurrencyContracts' ) ;  "
        lstrSQL(127) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'ID' , 'NCCID' ) ;  "
        lstrSQL(128) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Token' , 'NCCCONTRACTTOKEN' ) ;  "
        lstrSQL(129) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'InstrumentName' , 'NCCINSTRUMENT' ) ;  "
        lstrSQL(130) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Symbol' , 'NCCSYMBOL' ) ;  "
        lstrSQL(131) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'ExpiryDate' , 'NCCEXPIRYDATE' ) ;  "
        lstrSQL(132) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'StrikePrice' , 'NCCSTRIKEPRICE' ) ;  "
        lstrSQL(133) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'OptionType' , 'NCCOPTIONTYPE' ) ;  "
        lstrSQL(134) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'SERIES' , '0' ) ;  "
        lstrSQL(135) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'DisplayExpiryDate' , 'NCCDisplayExpiryDate' ) ;  "
        lstrSQL(136) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'BoardLotQuantity' , 'NCCBoardLotQty' ) ;  "
        lstrSQL(137) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'TickSize' , 'NCCTICKSIZE' ) ;  "
        lstrSQL(138) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Name' , '0' ) ;  "
        lstrSQL(139) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'PQFactor' , '0' ) ;  "
        lstrSQL(140) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(141) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'SequenceId' , 'NCCSequenceId' ) ;  "
        lstrSQL(142) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Numerator' , '-999' ) ;  "
        lstrSQL(143) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 6, 3 occupy indices 144 to 161.
        lstrSQL(144) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'TableName' , 'GBOTContracts' ) ;  "
        lstrSQL(145) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'ID' , 'GBID' ) ;  "
        lstrSQL(146) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Token' , 'GBTOKEN' ) ;  "
        lstrSQL(147) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'InstrumentName' , 'GBINSTRUMENTNAME' ) ;  "
        lstrSQL(148) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Symbol' , 'GBCONTRACTCODE' ) ;  "
        lstrSQL(149) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'ExpiryDate' , 'GBEXPIRYDATE' ) ;  "
        lstrSQL(150) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'StrikePrice' , 'GBSTRIKEPRICE' ) ;  "
        lstrSQL(151) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'OptionType' , 'GBOPTIONTYPE' ) ;  "
        lstrSQL(152) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'SERIES' , '0' ) ;  "
        lstrSQL(153) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'DisplayExpiryDate' , 'GBDisplayExpiryDate' ) ;  "
        lstrSQL(154) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'BoardLotQuantity' , 'GBBoardLot' ) ;  "
        lstrSQL(155) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'TickSize' , 'GBPriceTick' ) ;  "
        lstrSQL(156) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Name' , 'GBContractCode' ) ;  "
        lstrSQL(157) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'PQFactor' , 'GBPQFactor' ) ;  "
        lstrSQL(158) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'TradingUnit' , 'GBTradingUnit' ) ;  "
        lstrSQL(159) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'SequenceId' , 'GBSequenceId' ) ;  "
        lstrSQL(160) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Numerator' , '-999' ) ;  "
        lstrSQL(161) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Denominator' , '-999' ) ;  "
        ' Rows for pair 7, 4 occupy indices 162 to 179. The values match pair 1, 4 row for row, so
        ' both pairs load objects that differ only in ExchangeId.
        lstrSQL(162) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'TableName' , 'BseCurrencyContracts' ) ;  "
        lstrSQL(163) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'ID' , 'BCCID' ) ;  "
        lstrSQL(164) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Token' , 'BCCTOKEN' ) ;  "
        lstrSQL(165) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'InstrumentName' , 'BCCINSTRUMENTTYPE' ) ;  "
        lstrSQL(166) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Symbol' , 'BCCASSETCODE' ) ;  "
        lstrSQL(167) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'ExpiryDate' , 'BCCEXPIRYDATE' ) ;  "
        lstrSQL(168) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'StrikePrice' , 'BCCSTRIKEPRICE' ) ;  "
        lstrSQL(169) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'OptionType' , 'BCCOPTIONSTYLE' ) ;  "
        lstrSQL(170) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'SERIES' , 'BCCSERIESNAME ' ) ;  "
        lstrSQL(171) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'DisplayExpiryDate' , 'BCCDisplayExpiryDate' ) ;  "
        lstrSQL(172) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'BoardLotQuantity' , 'BCCMarketLot' ) ;  "
        lstrSQL(173) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'TickSize' , 'BCCTickSize' ) ;  "
        lstrSQL(174) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Name' , 'BCCSeriesName' ) ;  "
        lstrSQL(175) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'PQFactor' , 'BCCPQFactor' ) ;  "
        lstrSQL(176) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'TradingUnit' , '0' ) ;  "
        lstrSQL(177) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'SequenceId' , 'BCCSequenceId' ) ;  "
        lstrSQL(178) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Numerator' , '-999' ) ;  "
        lstrSQL(179) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Denominator' , '-999' ) ;  "
        ' The inserts run one by one with no transaction. The first failure ends the loop, and the
        ' rows already inserted stay. Because the table now exists, the constructor will not
        ' re-seed it later, so the pairs after the failing row stay missing until rows are added
        ' by other means.
        Try
            lobjSQLCommand = pobjConnection.CreateCommand
            ' GetLength(0) is 180 here, so every array slot is executed, and in array order.
            For lintCount As Integer = 0 To lstrSQL.GetLength(0) - 1
                ' One command object is reused for every insert, with only its text replaced each
                ' time.
                lobjSQLCommand.CommandText = lstrSQL(lintCount)
                lobjSQLCommand.ExecuteNonQuery()
            Next
        Catch ex As Exception

        Finally
            lobjSQLCommand = Nothing
        End Try
    End Sub
End Class
