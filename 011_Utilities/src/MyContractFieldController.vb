' Builds and serves a per exchange-and-market lookup that maps a fixed set of common contract
' field names to the names used for each pair, all held in the SQLite table
' MyContractFieldNameMap. The public constructor creates and seeds that table on first use, then
' loads every pair found in it. The private GetValues reads the distinct pairs, and for each one
' calls the public GetValues, which builds a MyContractFieldName by reflection. Each result is
' stored in a MyContractFieldNameColl keyed by the pair, which GetMyContractFieldNames and
' MyContractInfoNameColl expose. Errors are caught and dropped at every level, so a failed read
' leaves the collection partly filled or empty rather than throwing to the caller.
Imports System.Data
Imports System.Data.Common
Imports Finisar.SQLite
Imports System.Reflection

''' <summary>
''' Binary serialization of this class also serializes the collection field, so
''' MyContractFieldNameColl and the MyContractFieldName objects it holds must be serializable
''' themselves, or serializing a controller throws.
''' </summary>
<Serializable()> _
Public Class MyContractFieldController

    ''' <summary>
    ''' Holds one MyContractFieldName per exchange and market pair that has at least one mapping
    ''' row. The constructors fill it, and it is not rebuilt later. New rows written to the table
    ''' after construction are only seen by calling the public GetValues directly.
    ''' </summary>
    Private mobjMyContractInfoNameColl As New MyContractFieldNameColl

    ''' <summary>
    ''' The table check runs before loading so that on a database without the table, CreateTable
    ''' seeds the default rows and the load below finds them on the first run. The connection is
    ''' passed ByRef but is never reassigned here.
    ''' </summary>
    Public Sub New(ByRef pobjConnection As SQLiteConnection)
        If pobjConnection IsNot Nothing Then
            If Not LocalDbUtility.DoesTableExist("MyContractFieldNameMap", pobjConnection) Then Me.CreateTable(pobjConnection)
        End If
        ' This runs even when the connection is Nothing. The private GetValues checks for Nothing
        ' and does nothing in that case, so the controller is built with an empty collection
        ' instead of failing.
        Me.GetValues(pobjConnection)
    End Sub

    'overloaded constructor in order to do the failsafe for the MyContractFieldsNames table as opposed to the other one
    Private Sub New(ByRef pobjConnection As SQLiteConnection, ByVal pobjUtilityEMS As UtilitiesHelper.UtilityEMS)
        ' Fills the collection from the pairs the helper marks as valid instead of the pairs found
        ' in the table. It does not create or seed the table. Pairs with no rows return Nothing
        ' from GetValues and are skipped. An exception anywhere in the scan ends the scan at that
        ' point, and pairs added before it stay in the collection.
        Dim lintExchange As Integer
        Dim lintMarket As Integer
        Dim lclsMyContractFieldName As MyContractFieldName

        Try
            ' The loop starts at index 1, so element 0 of ValidExhangeIDs is never scanned. With
            ' an array of length 3, only the exchange IDs at indices 1 and 2 are read.
            For lintExchange = 1 To pobjUtilityEMS.ValidExhangeIDs.Length - 1
                ' Market IDs run from 1 up to and including MAXMarketID. A MAXMarketID of 4 checks
                ' markets 1, 2, 3 and 4 for each exchange.
                For lintMarket = 1 To pobjUtilityEMS.MAXMarketID
                    ' ValidMarketIDs is indexed by the exchange ID value taken from the array, not
                    ' by the loop index, together with the market number.
                    If pobjUtilityEMS.ValidMarketIDs(pobjUtilityEMS.ValidExhangeIDs(lintExchange), lintMarket) Then 'check if the combination is valid
                        ' Each valid pair costs one query against MyContractFieldNameMap through
                        ' the public GetValues, which also opens the connection if it is closed.
                        lclsMyContractFieldName = GetValues(pobjConnection, pobjUtilityEMS.ValidExhangeIDs(lintExchange), lintMarket)
                        If lclsMyContractFieldName IsNot Nothing Then
                            mobjMyContractInfoNameColl.Add(pobjUtilityEMS.ValidExhangeIDs(lintExchange), lintMarket, lclsMyContractFieldName)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub

#Region " Public Properties "

    ''' <summary>
    ''' Returns the collection the constructors filled. Callers reach every loaded pair through it
    ''' and do not need to know the exchange and market IDs in advance.
    ''' </summary>
    Public ReadOnly Property MyContractInfoNameColl() As MyContractFieldNameColl
        Get
            Return mobjMyContractInfoNameColl
        End Get
    End Property

#End Region

#Region " Public Function "

    ''' <summary>
    ''' Reads every mapping row for one exchange and market pair and builds a MyContractFieldName
    ''' whose properties hold the mapped names. It returns Nothing in four cases: the connection is
    ''' Nothing, the pair has no rows, the reader is Nothing, or any step throws. Callers use
    ''' Nothing to mean the pair is unsupported. It opens a closed connection but never closes it,
    ''' so the connection stays open for the caller.
    ''' </summary>
    Public Function GetValues(ByVal pobjConnection As SQLiteConnection, ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As MyContractFieldName
        Dim lstrSqlString As String
        Dim lobjSqlCommand As SQLiteCommand
        Dim lobjReader As SQLiteDataReader = Nothing
        Dim lclsMyContractInfoname As MyContractFieldName
        Dim objPropertyInfo As PropertyInfo
        Dim objPropertyInfoList As PropertyInfo()
        Dim lhshValues As Hashtable
        Dim lintCtr As Integer
        Dim lblnRowsExtracted As Boolean

        Try
            ' The two IDs are Integer parameters, so the text joined into the WHERE clause is
            ' always a plain number. For exchange 5 and market 3 it reads WHERE ExchangeId = 5 AND
            ' MarketId = 3.
            lstrSqlString = " SELECT * FROM MyContractFieldNameMap" & _
                                    " WHERE ExchangeId" & _
                                    " = " & pintExchangeId & _
                                    " AND MarketId" & _
                                    " = " & pintMarketId
            If pobjConnection IsNot Nothing Then
                lobjSqlCommand = pobjConnection.CreateCommand
                lobjSqlCommand.CommandText = lstrSqlString
                ' Only a Closed connection is opened. Any other state is used as it stands, and a
                ' connection that is not usable makes ExecuteReader throw, which the outer Catch
                ' turns into Nothing.
                If pobjConnection.State = ConnectionState.Closed Then
                    pobjConnection.Open()
                End If
                lobjReader = lobjSqlCommand.ExecuteReader()
                If lobjReader IsNot Nothing Then
                    'extract data from the DB witht hte help of the reader into the objects.
                    lclsMyContractInfoname = New MyContractFieldName
                    lhshValues = New Hashtable
                    lblnRowsExtracted = False
                    ' The flags include Static and NonPublic, so private and shared properties are
                    ' filled too. A shared property ignores the target object, so every pair that
                    ' is loaded overwrites it, and the pair loaded last wins.
                    objPropertyInfoList = lclsMyContractInfoname.GetType.GetProperties(BindingFlags.Instance Or _
                                                                                  BindingFlags.Static Or _
                                                                                  BindingFlags.Public Or _
                                                                                  BindingFlags.NonPublic)

                    ' All rows are read into the hashtable before any property is set. That way
                    ' the property loop can look up names in any order, no matter how the rows are
                    ' ordered in the table.
                    While lobjReader.Read
                        ' Hashtable.Add throws on a repeated key, so two rows for one pair whose
                        ' CommonName matches after Trim and ToUpper make the whole lookup fall
                        ' into the outer Catch and return Nothing. The pair is then treated as
                        ' unsupported. ActualName is trimmed too, so 'BCNSERIESNAME ' names its
                        ' column.
                        lhshValues.Add(lobjReader.Item("CommonName").ToString.Trim.ToUpper, lobjReader.Item("ActualName").ToString.Trim)
                        ' This flag tells "no rows for this pair" apart from "rows found". Without
                        ' it, an unsupported pair would come back as an object with every mapped
                        ' property left unset, instead of Nothing.
                        lblnRowsExtracted = True
                    End While
                    If lblnRowsExtracted Then
                        'it's time to start extracting fields and set the value.
                        For lintCtr = 0 To objPropertyInfoList.Length - 1
                            Try
                                objPropertyInfo = objPropertyInfoList(lintCtr)
                                ' The key is the property name in upper case, which matches the
                                ' upper-cased CommonName keys. A property named TickSize reads the
                                ' row stored as 'TickSize' under TICKSIZE. A property with no
                                ' matching row gets the Hashtable result for a missing key, which
                                ' is Nothing.
                                objPropertyInfo.SetValue(lclsMyContractInfoname, lhshValues(objPropertyInfo.Name.ToUpper), Nothing)
                            Catch ex As Exception
                                'this means that the value of the fields are nothing
                            End Try
                        Next
                        ' These are set after the reflection loop, so they always hold the
                        ' requested pair as strings, even if the table has rows whose CommonName
                        ' is ExchangeId or MarketId. For exchange 1 and market 4 they become "1"
                        ' and "4".
                        lclsMyContractInfoname.ExchangeId = CStr(pintExchangeId)
                        lclsMyContractInfoname.MarketId = CStr(pintMarketId)
                    Else
                        'this entitu is not supported so store it as nothing.
                        lclsMyContractInfoname = Nothing
                    End If
                    ' This return runs the Finally block first, so the reader is closed before the
                    ' object reaches the caller.
                    Return lclsMyContractInfoname
                End If
            End If
            ' This is reached when the connection is Nothing, or when ExecuteReader returns
            ' Nothing.
            Return Nothing
        Catch ex As Exception
        Finally
            ' The reader is always closed here, so the next command on the same connection does
            ' not find this reader still open.
            If lobjReader IsNot Nothing Then
                lobjReader.Close()
                lobjReader = Nothing
            End If
            lobjSqlCommand = Nothing
        End Try
        ' This is reached only after an exception is caught, so any failure inside the Try gives
        ' the same result as an unsupported pair.
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the whole collection from whatever pairs are present in the table, then fetches each
    ''' pair's names through the public overload. A pair whose lookup returns Nothing is left out of
    ''' the collection.
    ''' </summary>
    Private Sub GetValues(ByVal pobjConnection As SQLiteConnection)
        Dim lstrSqlString As String
        Dim lobjSqlCommand As SQLiteCommand
        Dim lobjReader As SQLiteDataReader = Nothing
        Dim lintExchangeId As Integer
        Dim lintMarketId As Integer
        Dim lclsMyContractFieldName As MyContractFieldName

        Try
            ' GROUP BY on the same two columns already makes each pair appear once, so the
            ' DISTINCT adds nothing. With the seeded data this returns ten pairs.
            lstrSqlString = " SELECT DISTINCT ExchangeId" & _
                            ", MarketId" & _
                            " FROM MyContractFieldNameMap" & _
                            " GROUP BY ExchangeId" & _
                            ", MarketId "
            If pobjConnection IsNot Nothing Then
                lobjSqlCommand = pobjConnection.CreateCommand
                lobjSqlCommand.CommandText = lstrSqlString
                ' This query runs on the connection as it is given and does not open a closed one.
                ' The caller, or the earlier table check, must leave the connection open, or the
                ' load throws and the collection stays empty.
                lobjReader = lobjSqlCommand.ExecuteReader()
                If lobjReader IsNot Nothing Then
                    ' Each row triggers a second query for the same pair while this reader is
                    ' still open on the same connection. The outer reader stays open for the whole
                    ' loop, and the Finally block closes it only after the last pair.
                    Do While lobjReader.Read
                        ' The stored value is converted to a string and then parsed. A value that
                        ' is not an integer, or that is outside the Integer range, throws. The
                        ' Catch then ends the whole loop, and every later pair is left unloaded.
                        lintExchangeId = Integer.Parse(CStr(lobjReader.Item("ExchangeId")))
                        lintMarketId = Integer.Parse(CStr(lobjReader.Item("MarketId")))
                        lclsMyContractFieldName = Me.GetValues(pobjConnection, lintExchangeId, lintMarketId)
                        If lclsMyContractFieldName IsNot Nothing Then
                            ' The table gives each pair once, so each key is added at most once
                            ' here.
                            mobjMyContractInfoNameColl.Add(lintExchangeId, lintMarketId, lclsMyContractFieldName)
                        End If
                    Loop
                End If
            End If
        Catch ex As Exception
        Finally
            If lobjReader IsNot Nothing Then
                lobjReader.Close()
                lobjReader = Nothing
            End If
            lobjSqlCommand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the pair straight from the collection filled at construction. It does not query the
    ''' database again, so rows added to the table later are not seen.
    ''' </summary>
    Public Function GetMyContractFieldNames(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As MyContractFieldName
        Return mobjMyContractInfoNameColl.Item(pintExchangeId, pintMarketId)
    End Function

    ''' <summary>
    ''' Creates the mapping table and seeds it with the default rows. The seeding happens only when
    ''' this call creates the table.
    ''' </summary>
    Private Sub CreateTable(ByVal pobjConnection As SQLiteConnection)
        Dim lobjSqlCommand As SQLiteCommand
        Try
            If pobjConnection IsNot Nothing Then
                ' The check is repeated here so that a call on an existing table does nothing. It
                ' neither adds duplicate rows nor reseeds a table whose contents were edited.
                If LocalDbUtility.DoesTableExist("MyContractFieldNameMap", pobjConnection) Then Exit Sub
                lobjSqlCommand = pobjConnection.CreateCommand
                ' Each pair may have any number of rows. CommonName should be unique within a
                ' pair, because duplicates make the lookup for that pair fail. ActualName may
                ' repeat.
                lobjSqlCommand.CommandText = "CREATE TABLE MyContractFieldNameMap (ExchangeId long, MarketId long, CommonName string, ActualName string)"
                lobjSqlCommand.ExecuteNonQuery()
                ' Seeding happens only after the CREATE succeeds. If the CREATE throws, the Catch
                ' skips InputData, and no rows are written.
                Me.InputData(pobjConnection)
            End If
        Catch ex As Exception
        Finally
            lobjSqlCommand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the 180 default rows, in ten blocks of 18 for the pairs (2,2), (1,2), (1,4), (5,3),
    ''' (5,4), (3,3), (4,3), (2,4), (6,3) and (7,4). Every block uses the same 18 CommonName values
    ''' in the same order, so every seeded pair fills the same set of properties.
    ''' </summary>
    Private Sub InputData(ByVal pobjConnection As SQLiteConnection)
        Dim lobjSqlCommand As SQLiteCommand
        ' The upper bound is 179, so the array holds exactly 180 statements, at indices 0 to 179.
        ' Adding a row means raising this bound, or the new index is out of range and nothing at
        ' all is inserted.
        Dim lsBuilderArr(179) As String
        ' This block is the pair exchange 2, market 2. Its TableName row names Contracts, and its
        ' other rows name that pair's columns.
        lsBuilderArr(0) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'TableName' , 'Contracts' ) ;  "
        lsBuilderArr(1) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'ID' , 'NCNID' ) ;  "
        lsBuilderArr(2) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Token' , 'NCNTOKEN' ) ;  "
        lsBuilderArr(3) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'InstrumentName' , 'NCNINSTRUMENTNAME' ) ;  "
        lsBuilderArr(4) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Symbol' , 'NCNSYMBOL' ) ;  "
        lsBuilderArr(5) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'ExpiryDate' , 'NCNEXPIRYDATE' ) ;  "
        lsBuilderArr(6) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'StrikePrice' , 'NCNSTRIKEPRICE' ) ;  "
        lsBuilderArr(7) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'OptionType' , 'NCNOPTIONTYPE' ) ;  "
        ' ActualName values such as '0' and '-999' are stored and read back like any other name
        ' text. GetValues trims them and assigns them to the property as those strings, with no
        ' special handling.
        lsBuilderArr(8) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(9) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'DisplayExpiryDate' , 'DisplayExpiryDate' ) ;  "
        lsBuilderArr(10) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'BoardLotQuantity' , 'NCNBoardLotQuantity' ) ;  "
        lsBuilderArr(11) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'TickSize' , 'NCNTickSize' ) ;  "
        lsBuilderArr(12) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Name' , 'NCNName' ) ;  "
        lsBuilderArr(13) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'PQFactor' , '0' ) ;  "
        lsBuilderArr(14) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(15) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'SequenceId' , 'NCNSequenceId' ) ;  "
        lsBuilderArr(16) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(17) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 2 , 'Denominator' , '-999' ) ;  "

        ' This block is the pair exchange 1, market 2. Its TableName row maps to BseContracts.
        lsBuilderArr(18) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'TableName' , 'BseContracts' ) ;  "
        lsBuilderArr(19) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'ID' , 'BCNID' ) ;  "
        lsBuilderArr(20) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Token' , 'BCNTOKEN' ) ;  "
        lsBuilderArr(21) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'InstrumentName' , 'BCNINSTRUMENTTYPE' ) ;  "
        lsBuilderArr(22) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Symbol' , 'BCNASSETCODE' ) ;  "
        lsBuilderArr(23) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'ExpiryDate' , 'BCNEXPIRYDATE' ) ;  "
        lsBuilderArr(24) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'StrikePrice' , 'BCNSTRIKEPRICE' ) ;  "
        lsBuilderArr(25) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'OptionType' , 'BCNOPTIONSTYLE' ) ;  "
        lsBuilderArr(26) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'SERIES' , 'BCNSERIESNAME ' ) ;  "
        lsBuilderArr(27) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'DisplayExpiryDate' , 'BCNDisplayExpiryDate' ) ;  "
        lsBuilderArr(28) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'BoardLotQuantity' , 'BCNMarketLot' ) ;  "
        lsBuilderArr(29) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'TickSize' , 'BCNTickSize' ) ;  "
        lsBuilderArr(30) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Name' , 'BCNSeriesName' ) ;  "
        lsBuilderArr(31) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'PQFactor' , 'BCNPQFactor' ) ;  "
        lsBuilderArr(32) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(33) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'SequenceId' , 'BCNSequenceId' ) ;  "
        lsBuilderArr(34) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(35) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 2 , 'Denominator' , '-999' ) ;  "

        ' This block is the pair exchange 1, market 4, with its TableName mapped to
        ' BseCurrencyContracts.
        lsBuilderArr(36) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'TableName' , 'BseCurrencyContracts' ) ;  "
        lsBuilderArr(37) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'ID' , 'BCCID' ) ;  "
        lsBuilderArr(38) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Token' , 'BCCTOKEN' ) ;  "
        lsBuilderArr(39) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'InstrumentName' , 'BCCINSTRUMENTTYPE' ) ;  "
        lsBuilderArr(40) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Symbol' , 'BCCASSETCODE' ) ;  "
        lsBuilderArr(41) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'ExpiryDate' , 'BCCEXPIRYDATE' ) ;  "
        lsBuilderArr(42) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'StrikePrice' , 'BCCSTRIKEPRICE' ) ;  "
        lsBuilderArr(43) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'OptionType' , 'BCCOPTIONSTYLE' ) ;  "
        lsBuilderArr(44) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'SERIES' , 'BCCSERIESNAME ' ) ;  "
        lsBuilderArr(45) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'DisplayExpiryDate' , 'BCCDisplayExpiryDate' ) ;  "
        lsBuilderArr(46) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'BoardLotQuantity' , 'BCCMarketLot' ) ;  "
        lsBuilderArr(47) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'TickSize' , 'BCCTickSize' ) ;  "
        lsBuilderArr(48) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Name' , 'BCCSeriesName' ) ;  "
        lsBuilderArr(49) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'PQFactor' , 'BCCPQFactor' ) ;  "
        lsBuilderArr(50) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(51) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'SequenceId' , 'BCCSequenceId' ) ;  "
        lsBuilderArr(52) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(53) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 1 , 4 , 'Denominator' , '-999' ) ;  "

        ' This block is the pair exchange 5, market 3. Here Numerator and Denominator map to named
        ' columns instead of '-999'.
        lsBuilderArr(54) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'TableName' , 'MCXContracts' ) ;  "
        lsBuilderArr(55) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'ID' , 'MCID' ) ;  "
        lsBuilderArr(56) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Token' , 'MCTOKEN' ) ;  "
        lsBuilderArr(57) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'InstrumentName' , 'MCINSTRUMENTNAME' ) ;  "
        lsBuilderArr(58) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Symbol' , 'MCCONTRACTCODE' ) ;  "
        lsBuilderArr(59) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'ExpiryDate' , 'MCEXPIRYDATE' ) ;  "
        lsBuilderArr(60) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'StrikePrice' , 'MCSTRIKEPRICE' ) ;  "
        lsBuilderArr(61) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'OptionType' , 'MCOPTIONTYPE' ) ;  "
        lsBuilderArr(62) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(63) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'DisplayExpiryDate' , 'MCDisplayExpiryDate' ) ;  "
        lsBuilderArr(64) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'BoardLotQuantity' , 'MCBoardLot' ) ;  "
        lsBuilderArr(65) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'TickSize' , 'MCPriceTick' ) ;  "
        lsBuilderArr(66) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Name' , 'MCContractCode' ) ;  "
        lsBuilderArr(67) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'PQFactor' , 'MCPQFactor' ) ;  "
        lsBuilderArr(68) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'TradingUnit' , 'MCTradingUnit' ) ;  "
        lsBuilderArr(69) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'SequenceId' , 'MCSequenceId' ) ;  "
        lsBuilderArr(70) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Numerator' , 'MCGeneralNumerator' ) ;  "
        lsBuilderArr(71) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 3 , 'Denominator' , 'MCGeneralDenominator' ) ;  "

        ' This block is the pair exchange 5, market 4, with its TableName mapped to
        ' MCXCurrencyContracts.
        lsBuilderArr(72) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'TableName' , 'MCXCurrencyContracts' ) ;  "
        lsBuilderArr(73) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'ID' , 'MCCID' ) ;  "
        lsBuilderArr(74) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Token' , 'MCCTOKEN' ) ;  "
        lsBuilderArr(75) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'InstrumentName' , 'MCCINSTRUMENTNAME' ) ;  "
        lsBuilderArr(76) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Symbol' , 'MCCCONTRACTCODE' ) ;  "
        lsBuilderArr(77) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'ExpiryDate' , 'MCCEXPIRYDATE' ) ;  "
        lsBuilderArr(78) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'StrikePrice' , 'MCCSTRIKEPRICE' ) ;  "
        lsBuilderArr(79) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'OptionType' , 'MCCOPTIONTYPE' ) ;  "
        lsBuilderArr(80) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(81) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'DisplayExpiryDate' , 'MCCDisplayExpiryDate' ) ;  "
        lsBuilderArr(82) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'BoardLotQuantity' , 'MCCBoardLot' ) ;  "
        lsBuilderArr(83) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'TickSize' , 'MCCPriceTick' ) ;  "
        lsBuilderArr(84) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Name' , 'MCCContractCode' ) ;  "
        lsBuilderArr(85) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'PQFactor' , 'MCCPQFactor' ) ;  "
        lsBuilderArr(86) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(87) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'SequenceId' , 'MCCSequenceId' ) ;  "
        lsBuilderArr(88) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(89) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 5 , 4 , 'Denominator' , '-999' ) ;  "

        ' This block is the pair exchange 3, market 3. Its Numerator and Denominator rows also map
        ' to named columns.
        lsBuilderArr(90) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'TableName' , 'NCDEXContracts' ) ;  "
        lsBuilderArr(91) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'ID' , 'NCDID' ) ;  "
        lsBuilderArr(92) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Token' , 'NCDTOKEN' ) ;  "
        lsBuilderArr(93) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'InstrumentName' , 'NCDINSTRUMENTNAME' ) ;  "
        lsBuilderArr(94) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Symbol' , 'NCDSYMBOL' ) ;  "
        lsBuilderArr(95) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'ExpiryDate' , 'NCDEXPIRYDATE' ) ;  "
        lsBuilderArr(96) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'StrikePrice' , 'NCDSTRIKEPRICE' ) ;  "
        lsBuilderArr(97) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'OptionType' , 'NCDOPTIONTYPE' ) ;  "
        lsBuilderArr(98) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(99) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'DisplayExpiryDate' , 'NCDDisplayExpiryDate' ) ;  "
        lsBuilderArr(100) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'BoardLotQuantity' , 'NCDBoardLotQuantity' ) ;  "
        lsBuilderArr(101) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'TickSize' , 'NCDTickSize' ) ;  "
        lsBuilderArr(102) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Name' , 'NCDName' ) ;  "
        lsBuilderArr(103) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'PQFactor' , '0' ) ;  "
        lsBuilderArr(104) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(105) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'SequenceId' , 'NCDSequenceId' ) ;  "
        lsBuilderArr(106) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Numerator' , 'NCDPriceNumerator' ) ;  "
        lsBuilderArr(107) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 3 , 3 , 'Denominator' , 'NCDPriceDenominator' ) ;  "

        ' This block is the pair exchange 4, market 3, with its TableName mapped to NMCEContracts.
        lsBuilderArr(108) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'TableName' , 'NMCEContracts' ) ;  "
        lsBuilderArr(109) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'ID' , 'NMID' ) ;  "
        lsBuilderArr(110) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Token' , 'NMTOKEN' ) ;  "
        lsBuilderArr(111) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'InstrumentName' , 'NMINSTRUMENTTYPE' ) ;  "
        lsBuilderArr(112) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Symbol' , 'NMASSETCODE' ) ;  "
        lsBuilderArr(113) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'ExpiryDate' , 'NMEXPIRYDATE' ) ;  "
        lsBuilderArr(114) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'StrikePrice' , 'NMSTRIKEPRICE' ) ;  "
        lsBuilderArr(115) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'OptionType' , 'NMOPTIONSTYLE' ) ;  "
        lsBuilderArr(116) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(117) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'DisplayExpiryDate' , 'NMDisplayExpiryDate' ) ;  "
        lsBuilderArr(118) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'BoardLotQuantity' , 'NMMarketLot' ) ;  "
        lsBuilderArr(119) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'TickSize' , 'NMTickSize' ) ;  "
        lsBuilderArr(120) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Name' , 'NMSeriesName' ) ;  "
        lsBuilderArr(121) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'PQFactor' , 'NMPQFactor' ) ;  "
        lsBuilderArr(122) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'TradingUnit' , 'NMTradingUnit' ) ;  "
        lsBuilderArr(123) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'SequenceId' , 'NMSequenceId' ) ;  "
        lsBuilderArr(124) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(125) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 4 , 3 , 'Denominator' , '-999' ) ;  "

        ' This block is the pair exchange 2, market 4, with its TableName mapped to
        ' NseCurrencyContracts.
        lsBuilderArr(126) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'TableName' , 'NseCurrencyContracts' ) ;  "
        lsBuilderArr(127) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'ID' , 'NCCID' ) ;  "
        lsBuilderArr(128) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Token' , 'NCCCONTRACTTOKEN' ) ;  "
        lsBuilderArr(129) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'InstrumentName' , 'NCCINSTRUMENT' ) ;  "
        lsBuilderArr(130) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Symbol' , 'NCCSYMBOL' ) ;  "
        lsBuilderArr(131) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'ExpiryDate' , 'NCCEXPIRYDATE' ) ;  "
        lsBuilderArr(132) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'StrikePrice' , 'NCCSTRIKEPRICE' ) ;  "
        lsBuilderArr(133) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'OptionType' , 'NCCOPTIONTYPE' ) ;  "
        lsBuilderArr(134) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(135) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'DisplayExpiryDate' , 'NCCDisplayExpiryDate' ) ;  "
        lsBuilderArr(136) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'BoardLotQuantity' , 'NCCBoardLotQty' ) ;  "
        lsBuilderArr(137) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'TickSize' , 'NCCTICKSIZE' ) ;  "
        ' Name and Symbol both map to NCCSYMBOL for this pair. That is allowed, because only the
        ' CommonName keys have to differ within a pair.
        lsBuilderArr(138) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Name' , 'NCCSYMBOL' ) ;  "
        lsBuilderArr(139) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'PQFactor' , '0' ) ;  "
        lsBuilderArr(140) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(141) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'SequenceId' , 'NCCSequenceId' ) ;  "
        lsBuilderArr(142) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(143) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 2 , 4 , 'Denominator' , '-999' ) ;  "


        ' This block is the pair exchange 6, market 3, with its TableName mapped to GBOTContracts.
        lsBuilderArr(144) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'TableName' , 'GBOTContracts' ) ;  "
        lsBuilderArr(145) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'ID' , 'GBID' ) ;  "
        lsBuilderArr(146) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Token' , 'GBTOKEN' ) ;  "
        lsBuilderArr(147) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'InstrumentName' , 'GBINSTRUMENTNAME' ) ;  "
        lsBuilderArr(148) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Symbol' , 'GBCONTRACTCODE' ) ;  "
        lsBuilderArr(149) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'ExpiryDate' , 'GBEXPIRYDATE' ) ;  "
        lsBuilderArr(150) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'StrikePrice' , 'GBSTRIKEPRICE' ) ;  "
        lsBuilderArr(151) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'OptionType' , 'GBOPTIONTYPE' ) ;  "
        lsBuilderArr(152) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'SERIES' , '0' ) ;  "
        lsBuilderArr(153) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'DisplayExpiryDate' , 'GBDisplayExpiryDate' ) ;  "
        lsBuilderArr(154) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'BoardLotQuantity' , 'GBBoardLot' ) ;  "
        lsBuilderArr(155) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'TickSize' , 'GBPriceTick' ) ;  "
        lsBuilderArr(156) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Name' , 'GBContractCode' ) ;  "
        lsBuilderArr(157) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'PQFactor' , 'GBPQFactor' ) ;  "
        lsBuilderArr(158) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'TradingUnit' , 'GBTradingUnit' ) ;  "
        lsBuilderArr(159) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'SequenceId' , 'GBSequenceId' ) ;  "
        lsBuilderArr(160) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(161) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 6 , 3 , 'Denominator' , '-999' ) ;  "


        ' This block is the pair exchange 7, market 4. It repeats every ActualName of the exchange
        ' 1, market 4 block, including the table name, so both pairs resolve to the same table and
        ' columns.
        lsBuilderArr(162) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'TableName' , 'BseCurrencyContracts' ) ;  "
        lsBuilderArr(163) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'ID' , 'BCCID' ) ;  "
        lsBuilderArr(164) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Token' , 'BCCTOKEN' ) ;  "
        lsBuilderArr(165) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'InstrumentName' , 'BCCINSTRUMENTTYPE' ) ;  "
        lsBuilderArr(166) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Symbol' , 'BCCASSETCODE' ) ;  "
        lsBuilderArr(167) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'ExpiryDate' , 'BCCEXPIRYDATE' ) ;  "
        lsBuilderArr(168) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'StrikePrice' , 'BCCSTRIKEPRICE' ) ;  "
        lsBuilderArr(169) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'OptionType' , 'BCCOPTIONSTYLE' ) ;  "
        lsBuilderArr(170) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'SERIES' , 'BCCSERIESNAME ' ) ;  "
        lsBuilderArr(171) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'DisplayExpiryDate' , 'BCCDisplayExpiryDate' ) ;  "
        lsBuilderArr(172) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'BoardLotQuantity' , 'BCCMarketLot' ) ;  "
        lsBuilderArr(173) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'TickSize' , 'BCCTickSize' ) ;  "
        lsBuilderArr(174) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Name' , 'BCCSeriesName' ) ;  "
        lsBuilderArr(175) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'PQFactor' , 'BCCPQFactor' ) ;  "
        lsBuilderArr(176) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'TradingUnit' , '0' ) ;  "
        lsBuilderArr(177) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'SequenceId' , 'BCCSequenceId' ) ;  "
        lsBuilderArr(178) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Numerator' , '-999' ) ;  "
        lsBuilderArr(179) = "INSERT INTO MyContractFieldNameMap ( ExchangeId, MarketId, CommonName, ActualName ) VALUES ( 7 , 4 , 'Denominator' , '-999' ) ;  "


        Dim lintCount As Integer
        Try
            ' One command object is reused for every insert, and only its CommandText changes
            ' between rows. Each statement runs on its own, with no transaction.
            lobjSqlCommand = pobjConnection.CreateCommand
            ' A failure on any row exits the loop through the Catch. Rows inserted before that row
            ' stay in the table, and later ones are never written. Because CreateTable seeds only
            ' a newly created table, a partial seed is not completed on later runs.
            For lintCount = 0 To lsBuilderArr.GetLength(0) - 1
                lobjSqlCommand.CommandText = lsBuilderArr(lintCount)
                ' Each string holds a single INSERT for one mapping row, so one ExecuteNonQuery
                ' writes exactly one row.
                lobjSqlCommand.ExecuteNonQuery()
            Next
        Catch ex As Exception
        Finally

            ' Only the local reference is cleared here. The command is not disposed, and the
            ' connection is left open for the constructor's load that follows.
            lobjSqlCommand = Nothing
        End Try
    End Sub

#End Region

End Class
