Imports System.IO

''' <summary>
''' Helpers for the local SQLite databases (Finisar.SQLite): opening the global and per-user files
''' beside the program, checking tables and building the SQL text the callers compose.
''' </summary>
Public Class LocalDbUtility

    Private Shared mstrDatabaseFolder As String

    ''' <summary>
    ''' Folder holding the .db files; the program's own folder unless set.
    ''' </summary>
    Public Shared Property DatabaseFolder() As String
        Get
            If mstrDatabaseFolder Is Nothing OrElse mstrDatabaseFolder.Length = 0 Then
                Return Application.StartupPath
            End If
            Return mstrDatabaseFolder
        End Get
        Set(ByVal value As String)
            mstrDatabaseFolder = value
        End Set
    End Property

    Private Shared Function GetConnectionString(ByVal pstrFile As String, ByVal pblnNew As Boolean) As String
        Return "Data Source=" & pstrFile & ";New=" & pblnNew.ToString & ";Synchronous=False"
    End Function

    ''' <summary>
    ''' Opens &lt;DatabaseFolder&gt;/&lt;name&gt;.db into the connection. pblnNew creates the file
    ''' when it is missing. Returns False when it cannot be opened.
    ''' </summary>
    Public Shared Function OpenDatabase(ByRef pobjConnection As SQLiteConnection, ByVal pstrDatabaseName As String, _
                                        Optional ByVal pblnNew As Boolean = False) As Boolean
        Try
            Dim lstrFile As String = Path.Combine(DatabaseFolder, pstrDatabaseName & ".db")
            If pobjConnection IsNot Nothing AndAlso pobjConnection.State <> ConnectionState.Closed Then
                pobjConnection.Close()
            End If
            pobjConnection = New SQLiteConnection(GetConnectionString(lstrFile, pblnNew))
            pobjConnection.Open()
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtility.OpenDatabase : " & ex.Message)
            pobjConnection = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the user's own copy of a database: &lt;folder&gt;/&lt;userId&gt;/&lt;name&gt;.db, where the
    ''' folder is the path given (or DatabaseFolder when False or blank is given). The first time a
    ''' user opens it, the copy is made from the global &lt;name&gt;.db beside the program.
    ''' </summary>
    Public Shared Function OpenUserSpecificDatabase(ByRef pobjConnection As SQLiteConnection, ByVal plngUserId As Long, _
                                                    ByVal pstrDatabaseName As String, ByVal pobjPath As Object, _
                                                    Optional ByVal pstrUnused As String = "") As Boolean
        Try
            Dim lstrFolder As String = DatabaseFolder
            If TypeOf pobjPath Is String AndAlso CStr(pobjPath).Trim.Length > 0 AndAlso Not Boolean.TryParse(CStr(pobjPath), Nothing) Then
                lstrFolder = CStr(pobjPath)
            End If
            Dim lstrUserFolder As String = Path.Combine(lstrFolder, CStr(plngUserId))
            Dim lstrFile As String = Path.Combine(lstrUserFolder, pstrDatabaseName & ".db")
            If Not File.Exists(lstrFile) Then
                Directory.CreateDirectory(lstrUserFolder)
                Dim lstrTemplate As String = Path.Combine(lstrFolder, pstrDatabaseName & ".db")
                If Not File.Exists(lstrTemplate) Then lstrTemplate = Path.Combine(DatabaseFolder, pstrDatabaseName & ".db")
                If Not File.Exists(lstrTemplate) Then Return False
                File.Copy(lstrTemplate, lstrFile)
            End If
            If pobjConnection IsNot Nothing AndAlso pobjConnection.State <> ConnectionState.Closed Then
                pobjConnection.Close()
            End If
            pobjConnection = New SQLiteConnection(GetConnectionString(lstrFile, False))
            pobjConnection.Open()
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtility.OpenUserSpecificDatabase : " & ex.Message)
            pobjConnection = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the table is in the database. A Nothing connection gives False; a closed one is
    ''' opened.
    ''' </summary>
    Public Shared Function DoesTableExist(ByVal pstrTableName As String, ByVal pobjConnection As SQLiteConnection) As Boolean
        If pobjConnection Is Nothing Then Return False
        Try
            If pobjConnection.State = ConnectionState.Closed Then pobjConnection.Open()
            Using lobjCommand As SQLiteCommand = pobjConnection.CreateCommand
                lobjCommand.CommandText = "SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @name"
                Dim lobjParameter As Common.DbParameter = lobjCommand.CreateParameter
                lobjParameter.ParameterName = "@name"
                lobjParameter.Value = pstrTableName
                lobjCommand.Parameters.Add(lobjParameter)
                Return CLng(lobjCommand.ExecuteScalar()) > 0
            End Using
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtility.DoesTableExist : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>"" for Nothing or DBNull, otherwise the value as text.</summary>
    Public Shared Function GetStringValue(ByVal pobjValue As Object) As String
        If pobjValue Is Nothing OrElse IsDBNull(pobjValue) Then Return ""
        Return pobjValue.ToString
    End Function

    ''' <summary>The text as a quoted SQL literal; Nothing gives NULL.</summary>
    Public Shared Function GetSQLStringValue(ByVal pstrValue As String) As String
        If pstrValue Is Nothing Then Return "NULL"
        Return "'" & pstrValue.Replace("'", "''") & "'"
    End Function

    ''' <summary>A number as SQL text; blank gives NULL.</summary>
    Public Shared Function GetSQLNumericValue(ByVal pstrValue As String) As String
        If pstrValue Is Nothing OrElse pstrValue.Trim.Length = 0 Then Return "NULL"
        If Not IsNumeric(pstrValue) Then Return "NULL"
        Return Val(pstrValue).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A date as a quoted SQL literal (yyyy-MM-dd HH:mm:ss); blank gives NULL.</summary>
    Public Shared Function GetSQLDateValue(ByVal pstrValue As String) As String
        If pstrValue Is Nothing OrElse pstrValue.Trim.Length = 0 Then Return "NULL"
        Dim ldtmValue As Date
        If Date.TryParse(pstrValue, ldtmValue) Then
            Return "'" & ldtmValue.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        Return GetSQLStringValue(pstrValue)
    End Function

    ''' <summary>
    ''' INSERT INTO table (names) VALUES (values). The callers fill slots 1..count (slot 0 is left
    ''' blank) with names and with values already made SQL literals by GetSQL*Value. With
    ''' pblnFromOne False, slots 0..count-1 are used.
    ''' </summary>
    Public Shared Function GetInsertQuery(ByVal pstrTableName As String, ByVal pstrNames() As String, ByVal pstrValues() As String, _
                                          ByVal pintCount As Integer, Optional ByVal pblnFromOne As Boolean = True) As String
        Dim lintFirst As Integer = If(pblnFromOne, 1, 0)
        Dim lobjNames As New Text.StringBuilder
        Dim lobjValues As New Text.StringBuilder
        For lintIndex As Integer = lintFirst To lintFirst + pintCount - 1
            If lintIndex > lintFirst Then
                lobjNames.Append(", ")
                lobjValues.Append(", ")
            End If
            lobjNames.Append(pstrNames(lintIndex))
            lobjValues.Append(pstrValues(lintIndex))
        Next
        Return "INSERT INTO " & pstrTableName & " (" & lobjNames.ToString & ") VALUES (" & lobjValues.ToString & ")"
    End Function

    ''' <summary>
    ''' UPDATE table SET name = value ... WHERE keyname = keyvalue, where the key is the slot
    ''' pintKeySlot and the other slots of 1..count (0..count-1 with pblnFromOne False) are set.
    ''' </summary>
    Public Shared Function GetUpdateQuery(ByVal pstrTableName As String, ByVal pstrNames() As String, ByVal pstrValues() As String, _
                                          ByVal pintKeySlot As Integer, ByVal pintCount As Integer, _
                                          Optional ByVal pblnFromOne As Boolean = True) As String
        Dim lintFirst As Integer = If(pblnFromOne, 1, 0)
        Dim lobjSet As New Text.StringBuilder
        For lintIndex As Integer = lintFirst To lintFirst + pintCount - 1
            If lintIndex = pintKeySlot Then Continue For
            If lobjSet.Length > 0 Then lobjSet.Append(", ")
            lobjSet.Append(pstrNames(lintIndex) & " = " & pstrValues(lintIndex))
        Next
        Return "UPDATE " & pstrTableName & " SET " & lobjSet.ToString & " WHERE " & pstrNames(pintKeySlot) & " = " & pstrValues(pintKeySlot)
    End Function

    ''' <summary>Runs the statement; False when it fails.</summary>
    Public Shared Function ExecuteInsertQuery(ByVal pobjConnection As SQLiteConnection, ByVal pstrQuery As String) As Boolean
        Try
            If pobjConnection.State = ConnectionState.Closed Then pobjConnection.Open()
            Using lobjCommand As SQLiteCommand = pobjConnection.CreateCommand
                lobjCommand.CommandText = pstrQuery
                lobjCommand.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in LocalDbUtility.ExecuteInsertQuery : " & ex.Message)
            Return False
        End Try
    End Function

End Class
