Imports System.Data.SqlClient

''' <summary>
''' The SQL Server Express side of LocalDbUtility, used when the login grants a local database
''' (LDBAll/LDBSelf): the same helpers over System.Data.SqlClient.
''' </summary>
Public Class LocalDbUtilitySQL

    ''' <summary>SQL Server instance name; SQLEXPRESS unless set.</summary>
    Public Shared Property InstanceName() As String = "SQLEXPRESS"

    Private Shared Function GetConnectionString(ByVal pstrDatabaseName As String, ByVal pstrInstance As String) As String
        ' An instance of Nothing, blank or "False" in any letter case falls back to the shared
        ' InstanceName. So "" gives the local SQLEXPRESS instance, and "MYINST" is used as given.
        Dim lstrInstance As String = If(pstrInstance Is Nothing OrElse pstrInstance.Trim.Length = 0 OrElse _
                                        pstrInstance.Equals("False", StringComparison.OrdinalIgnoreCase), InstanceName, pstrInstance)
        ' "." is the local machine, and Integrated Security signs in with the Windows account
        ' running the program. The database name is inserted unquoted, so it must be a valid
        ' catalog name.
        Return "Data Source=.\" & lstrInstance & ";Initial Catalog=" & pstrDatabaseName & ";Integrated Security=True"
    End Function

    ''' <summary>Opens the named database; False when it cannot be opened.</summary>
    Public Shared Function OpenDatabase(ByRef pobjConnection As SqlConnection, ByVal pstrDatabaseName As String, _
                                        Optional ByVal pstrInstance As String = "") As Boolean
        Try
            ' A new connection replaces whatever the caller passed in, and the old one is not
            ' closed here. If Open fails, the caller's variable still holds the unopened
            ' connection, so callers must go by the returned Boolean.
            pobjConnection = New SqlConnection(GetConnectionString(pstrDatabaseName, pstrInstance))
            pobjConnection.Open()
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtilitySQL.OpenDatabase : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Opens the user's own database, named &lt;name&gt;_&lt;userId&gt;.</summary>
    Public Shared Function OpenUserSpecificDatabase(ByRef pobjConnection As SqlConnection, ByVal plngUserId As Long, _
                                                    ByVal pstrDatabaseName As String, ByVal pobjPath As Object, _
                                                    Optional ByVal pstrInstance As String = "") As Boolean
        ' The user's database is found by name, not by folder: "Orders" for user 42 opens the
        ' catalog "Orders_42". Nothing here creates it, so a missing catalog makes Open fail and
        ' returns False.
        Return OpenDatabase(pobjConnection, pstrDatabaseName & "_" & plngUserId, pstrInstance)
    End Function

    Public Shared Function DoesTableExist(ByVal pstrTableName As String, ByVal pobjConnection As SqlConnection) As Boolean
        If pobjConnection Is Nothing Then Return False
        Try
            If pobjConnection.State = ConnectionState.Closed Then pobjConnection.Open()
            Using lobjCommand As SqlCommand = pobjConnection.CreateCommand
                ' INFORMATION_SCHEMA.TABLES lists both tables and views of the connected catalog.
                ' Only the name is matched, so a table of that name in any schema counts.
                lobjCommand.CommandText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @name"
                lobjCommand.Parameters.AddWithValue("@name", pstrTableName)
                ' SQL Server returns COUNT(*) as int, hence CInt rather than the CLng of the
                ' SQLite version.
                Return CInt(lobjCommand.ExecuteScalar()) > 0
            End Using
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtilitySQL.DoesTableExist : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The literal builders are shared with the SQLite side, so quoting, NULL for blank input and
    ''' the yyyy-MM-dd HH:mm:ss date text are identical for both databases.
    ''' </summary>
    Public Shared Function GetSQLStringValue(ByVal pstrValue As String) As String
        Return LocalDbUtility.GetSQLStringValue(pstrValue)
    End Function

    Public Shared Function GetSQLNumericValue(ByVal pstrValue As String) As String
        Return LocalDbUtility.GetSQLNumericValue(pstrValue)
    End Function

    Public Shared Function GetSQLDateValue(ByVal pstrValue As String) As String
        Return LocalDbUtility.GetSQLDateValue(pstrValue)
    End Function

    ''' <summary>
    ''' The same slot rules apply: slots 1..count by default, or 0..count-1 with pblnFromOne False.
    ''' </summary>
    Public Shared Function GetInsertQuery(ByVal pstrTableName As String, ByVal pstrNames() As String, ByVal pstrValues() As String, _
                                          ByVal pintCount As Integer, Optional ByVal pblnFromOne As Boolean = True) As String
        Return LocalDbUtility.GetInsertQuery(pstrTableName, pstrNames, pstrValues, pintCount, pblnFromOne)
    End Function

    Public Shared Function ExecuteInsertQuery(ByVal pobjConnection As SqlConnection, ByVal pstrQuery As String) As Boolean
        Try
            ' A Nothing connection throws here, inside the Try, so the error is traced and the
            ' result is False rather than an exception.
            If pobjConnection.State = ConnectionState.Closed Then pobjConnection.Open()
            Using lobjCommand As SqlCommand = pobjConnection.CreateCommand
                lobjCommand.CommandText = pstrQuery
                lobjCommand.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtilitySQL.ExecuteInsertQuery : " & ex.Message)
            Return False
        End Try
    End Function

End Class
