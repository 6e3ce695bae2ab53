' Rebuilds one user's local SQLite UserScreenFields table from rows read over ODBC.
' OnUploadUserScreenFields drives the run. It opens the user's database on the shared connection,
' then CreateUserScreenFieldsTable drops and recreates the table. UploadUserScreenFields then
' fetches the rows as one delimited string, splits it with RecordSplitter.RecordHelper and inserts
' each record as an INSERT text built by GetUserScreenFieldsInsertCommand, committing in batches.
' The connection and user id are set once in the constructor and read by the later steps. Running
' progress goes out through ProcessUserScreenFieldsMessage, open errors and the final summary
' through DisplayMessage, and failed inserts are written to Trace.
Imports System.Data.Odbc
Imports Finisar.SQLite
Imports DataGetBase

Public Class UploadUserScreenFields
    Public Event DisplayMessage(ByVal pstrMessage As String)
    Public Event ProcessUserScreenFieldsMessage(ByVal pstrMessage As String)

    ''' <summary>
    ''' The same id picks the database file to open and filters the fetched rows by USFUSID.
    ''' </summary>
    Private mlngUserId As Long
    ''' <summary>
    ''' CreateUserScreenFieldsTable does nothing unless this connection is open, and the upload
    ''' begins its batch transactions on it.
    ''' </summary>
    Private mobjUserScreenFieldsConn As SQLiteConnection
    Private mblnCreateNewFile As Boolean

    ' Implement a tracing mechanism
    Private TRACE_FILE_NAME As String = "UploadUserScreenFieldsLog.txt"

#Region "Enumerations - For User Preference"
    ''' <summary>
    ''' Ordinals 0 to 14 follow the column order of the CREATE TABLE, INSERT and SELECT statements
    ''' and the array indices read by GetUserScreenFieldsInsertCommand. A column that is added or
    ''' moved must change all of them together.
    ''' </summary>
    Private Enum UserScreenFields
        USFID                   ' 0
        USFUSID                 ' 1 
        USFModeId               ' 2 
        USFSCRID                ' 3 
        USFSFID                 ' 4 
        USFPosition             ' 5 
        USFCreatedBy            ' 6 
        USFCreatedAt            ' 7 
        USFLastUpdatedBy        ' 8 
        USFLastUpdatedAt        ' 9 
        USFFIELD1               ' 10 
        USFFIELD2               ' 11 
        USFFIELD3               ' 12 
        USFFIELD4               ' 13 
        USFROWSTATE             ' 14
    End Enum
#End Region
    ''' <summary>
    ''' Only stores the user id and the connection reference. The database is opened later, in
    ''' OnUploadUserScreenFields.
    ''' </summary>
    Public Sub New(ByVal plngUserId As Long, _
                   ByRef pobjUserScreenFieldsConn As SQLiteConnection, _
     Optional ByVal pblnCreateNewScreensFile As Boolean = False)
        mlngUserId = plngUserId
        mobjUserScreenFieldsConn = pobjUserScreenFieldsConn
    End Sub

    Public WriteOnly Property CreateNewFile() As Boolean
        Set(ByVal Value As Boolean)
            mblnCreateNewFile = Value
        End Set
    End Property

    Public Sub OnLoadUserScreenFields()
    End Sub

    Public Sub OnUnloadUserScreenFields()
    End Sub

    ''' <summary>
    ''' Returns True once the table is created and the upload runs through, even if some or all row
    ''' inserts fail. Those failures appear only in the message text. An upload that throws returns
    ''' False. An error while opening is reported and the method carries on, and table creation then
    ''' returns False unless the connection is open.
    ''' </summary>
    Public Function OnUploadUserScreenFields() As Boolean
        Dim mintRecordCount As Integer = 0

        RaiseEvent ProcessUserScreenFieldsMessage("")

        Try
            ' 1. Make a database connection
            OpenUserSpecificDatabase(mobjUserScreenFieldsConn, mlngUserId, Constants.General.DATABASE_USER_SCREEN_FIELDS, Application.StartupPath)
            ' 2. Create a table if it doesnt exist. If it exists, drop it and recreate it.
        Catch ex As Exception

            RaiseEvent DisplayMessage(ex.Message)
        End Try

        If CreateUserScreenFieldsTable() Then
            'CreateUserScreenFieldsTable() was successful

            'Insert records in UserScreenFields table
            Dim mstrMessage As String = UploadUserScreenFields(mlngUserId)

            If (mstrMessage <> "") Then

                '3. Return back the record count added to the db successfully
                mintRecordCount = mintRecordCount + 1
                RaiseEvent DisplayMessage(mstrMessage)
            End If


            ' A non-empty message means UploadUserScreenFields reached its end, because it returns
            ' the empty string only from its own catch block.
            Return (mstrMessage <> "")
        End If

        Return False

    End Function

    Private Function CreateUserScreenFieldsTable() As Boolean
        Dim mobjSqliteCmd As SQLiteCommand = Nothing

        Try
            ' With a closed connection nothing runs and the function falls through to the final
            ' Return False.
            If (mobjUserScreenFieldsConn.State = ConnectionState.Open) Then
                mobjSqliteCmd = mobjUserScreenFieldsConn.CreateCommand()

                ' Dropping an existing table first means each upload starts from an empty table,
                ' and every row stored before is discarded.
                If DoesTableExist(Constants.General.TABLE_USER_SCREEN_FIELDS, mobjUserScreenFieldsConn) Then
                    mobjSqliteCmd.CommandText = "DROP TABLE " & Constants.General.TABLE_USER_SCREEN_FIELDS
                    mobjSqliteCmd.ExecuteNonQuery()

                    If Not mobjSqliteCmd.Transaction Is Nothing Then
                        mobjSqliteCmd.Transaction.Commit()
                    End If

                End If

                Dim mstrSql As String
                ' Columns USFID to USFCreatedAt and USFROWSTATE are NOT NULL. If a helper yields
                ' NULL for one of them, that insert fails and is counted as a problem record.
                mstrSql = "CREATE TABLE " & Constants.General.TABLE_USER_SCREEN_FIELDS & "  " & _
                          "( " & _
                            "USFID" & " int NOT NULL , " & _
                            "USFUSID" & " int NOT NULL , " & _
                            "USFModeId" & " int NOT NULL , " & _
                            "USFSCRID" & " int NOT NULL , " & _
                            "USFSFID" & " int NOT NULL , " & _
                            "USFPosition" & " int NOT NULL , " & _
                            "USFCreatedBy" & " int NOT NULL , " & _
                            "USFCreatedAt" & " datetime NOT NULL , " & _
                            "USFLastUpdatedBy" & " int NULL , " & _
                            "USFLastUpdatedAt" & " datetime NULL , " & _
                            "USFFIELD1" & " bigint NULL , " & _
                            "USFFIELD2" & " datetime NULL , " & _
                            "USFFIELD3" & " varchar (30) NULL , " & _
                            "USFFIELD4" & " varchar (254) NULL " & _
                            ", USFROWSTATE" & " int NOT NULL " & _
                          ") "

                mobjSqliteCmd.CommandText = mstrSql
                mobjSqliteCmd.ExecuteNonQuery()

                mobjSqliteCmd = Nothing

                Return True
            End If
        Catch ex As Exception
            ' A failure in the drop or the create rolls back any transaction on the command and
            ' returns False, so OnUploadUserScreenFields skips the upload.
            If Not mobjSqliteCmd Is Nothing Then
                If Not mobjSqliteCmd.Transaction Is Nothing Then
                    mobjSqliteCmd.Transaction.Rollback()
                End If
                mobjSqliteCmd = Nothing
            End If
            Return False
        End Try
        Return False
    End Function

    Private Function UploadUserScreenFields(ByVal plngUsId As Long) As String
        Dim mobjSqliteCmd As SQLiteCommand = Nothing

        Dim mintRecordCount As Integer
        Dim mintTotalRecords As Integer
        Dim mstrUserScreenFields As String
        Dim lintCurrentIndex As Integer
        Dim lintRecordCount As Integer
        Dim lstrMessage As String


        Try
            mintRecordCount = 0
            ' DoEvents lets the window handle pending messages, here and after every batch, so the
            ' form can repaint during a long run.
            System.Windows.Forms.Application.DoEvents()
            Trace.WriteLine("UserScreenFields")
            Trace.WriteLine("----------------------------------------------")
            Trace.WriteLine("START SQL QUERY " & Now())

            ' An exception from the fetch lands in the outer catch before any transaction starts,
            ' so the method returns the empty string and nothing is inserted.
            mstrUserScreenFields = GetUserScreenFieldsByCallingServlet(plngUsId)

            Dim objRecordHelper As New RecordSplitter.RecordHelper(mstrUserScreenFields)
            mintTotalRecords = objRecordHelper.numberOfRecords
            ' The first batch transaction is begun on the connection before the command is
            ' created. The commits below go through the command's Transaction.
            mobjUserScreenFieldsConn.BeginTransaction()
            mobjSqliteCmd = mobjUserScreenFieldsConn.CreateCommand

            ' The loop runs from index 1 to numberOfRecords - 1, so record 0 is never inserted.
            ' With numberOfRecords of 1 or less it does not run, and only the final commit and
            ' message follow.
            For lintCurrentIndex = 1 To mintTotalRecords - 1

                mobjSqliteCmd.CommandText = GetUserScreenFieldsInsertCommand(objRecordHelper.getRecord(lintCurrentIndex))
                Try
                    ' A failed insert is counted in lintRecordCount and its SQL is traced, and the
                    ' loop moves on, so one bad row does not stop the upload.
                    mobjSqliteCmd.ExecuteNonQuery()
                    mintRecordCount = mintRecordCount + 1
                Catch ex As Exception
                    lintRecordCount = lintRecordCount + 1
                    Trace.WriteLine(mobjSqliteCmd.CommandText)
                End Try

                ' The check runs after every record, not only after successes. With 10 inserted, a
                ' failing 11th record leaves the count at 10 and triggers another commit and
                ' message. With 0 inserted, every early failure commits as well.
                If ((mintRecordCount Mod 10) = 0) Then
                    Try
                        mobjSqliteCmd.Transaction.Commit()
                        mobjUserScreenFieldsConn.BeginTransaction()
                    Catch ex As Exception
                        Trace.WriteLine(mobjSqliteCmd.CommandText)
                        mobjUserScreenFieldsConn.BeginTransaction()
                    End Try
                    ' For example, 20 inserted and 3 failed gives "20 Records Processed ( PROBLEM
                    ' IN 3 Records ) ".
                    lstrMessage = mintRecordCount & " Records Processed ( PROBLEM IN " & lintRecordCount & " Records ) "
                    RaiseEvent ProcessUserScreenFieldsMessage(lstrMessage)
                    Application.DoEvents()
                End If

            Next

            ' The final commit covers the rows since the last multiple of ten. A failure here is
            ' only traced, and the method still returns its message.
            Try
                mobjSqliteCmd.Transaction.Commit()
            Catch ex As Exception
                Trace.WriteLine(mobjSqliteCmd.CommandText)
            End Try

            Trace.WriteLine("END SQLITE INSERT " & Now())

            lstrMessage = mintRecordCount & " Records Processed ( PROBLEM IN " & lintRecordCount & " Records ) "
            RaiseEvent ProcessUserScreenFieldsMessage(lstrMessage)
            Trace.Flush()

            ' OnUploadUserScreenFields treats this non-empty text as success, whatever the failure
            ' count.
            UploadUserScreenFields = lstrMessage

        Catch ex As Exception
            ' Rolls back only the open batch, so batches committed earlier stay in the table.
            If Not mobjSqliteCmd Is Nothing Then
                If Not mobjSqliteCmd.Transaction Is Nothing Then
                    mobjSqliteCmd.Transaction.Rollback()
                End If
                mobjSqliteCmd = Nothing
            End If
            UploadUserScreenFields = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds one INSERT from a 15-element field array in column order, passing each value through
    ''' the SQL helpers: indices 7, 9 and 11 as dates, 12 and 13 as strings, the rest as numbers. An
    ''' array shorter than 15 makes an index throw, which is caught and gives an empty string.
    ''' </summary>
    Private Function GetUserScreenFieldsInsertCommand(ByRef pstrArray As String()) As String
        Dim lsbSql As New System.Text.StringBuilder
        Try

            lsbSql.Append("INSERT INTO UserScreenFields( USFID , USFUSID , USFModeId , USFSCRID , USFSFID , USFPosition , USFCreatedBy , USFCreatedAt , USFLastUpdatedBy , USFLastUpdatedAt , USFFIELD1 , USFFIELD2 , USFFIELD3 , USFFIELD4 , USFROWSTATE ) VALUES ( ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(0)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(1)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(2)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(3)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(4)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(5)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(6)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLDateValue(pstrArray(7)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(8)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLDateValue(pstrArray(9)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(10)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLDateValue(pstrArray(11)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLStringValue(pstrArray(12)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLStringValue(pstrArray(13)))
            lsbSql.Append(" , ")
            lsbSql.Append(GetSQLNumericValue(pstrArray(14)))
            lsbSql.Append(" ) ")

            Return lsbSql.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Result format is "0||" plus the row count, then each row prefixed by "~" with its fields
    ''' joined by "|". For example, two rows of three fields give "0||2~a|b|c~d|e|f". Any error is
    ''' passed on to the caller.
    ''' </summary>
    Private Function GetUserScreenFieldsByCallingServlet(ByVal plngUsId As Long) As String
        Dim mdbAdapter As OdbcDataReader = Nothing
        Dim lintFieldcount As Integer
        Dim lsbUserScreenFields As New System.Text.StringBuilder
        Dim lstrSqlCEQuery As String
        Dim lintCount As Integer

        Try

            lstrSqlCEQuery = " SELECT USFID , USFUSID , USFModeId , USFSCRID , USFSFID , USFPosition , USFCreatedBy , USFCreatedAt , USFLastUpdatedBy , USFLastUpdatedAt , USFFIELD1 , USFFIELD2 , USFFIELD3 , USFFIELD4 , USFROWSTATE FROM UserScreenFields WHERE USFUSID = " & plngUsId

            While (mdbAdapter.Read())
                lsbUserScreenFields.Append("~")

                ' For the 15 selected columns, items 0 to 13 are each followed by a pipe and item
                ' 14 is appended last, so a row has no trailing delimiter.
                For lintCount = 0 To mdbAdapter.FieldCount - 2
                    ' Append(Object) writes the value's ToString text, so a database NULL (DBNull)
                    ' adds an empty field between the pipes.
                    lsbUserScreenFields.Append(mdbAdapter.Item(lintCount))
                    lsbUserScreenFields.Append("|")
                Next

                lsbUserScreenFields.Append(mdbAdapter.Item(mdbAdapter.FieldCount - 1))

                ' Counts rows, not fields, and the total becomes the number after "0||".
                lintFieldcount = lintFieldcount + 1
            End While
            mdbAdapter.Close()
            mdbAdapter = Nothing


            Return "0||" & lintFieldcount & lsbUserScreenFields.ToString


        Catch ex As Exception

            ' The reader is closed before Throw rethrows the exception, which keeps the original
            ' stack trace for the catch in UploadUserScreenFields.
            If (mdbAdapter IsNot Nothing) Then
                mdbAdapter.Close()
                mdbAdapter = Nothing
            End If
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Adds a listener that writes Trace output to the log file in the application's startup
    ''' folder, with AutoFlush so each line is written at once. Any failure while creating it is
    ''' ignored.
    ''' </summary>
    Private Sub StartTracing()
        Try
            Dim tw As New TextWriterTraceListener(Application.StartupPath & "\" & TRACE_FILE_NAME)
            tw.Name = TRACE_FILE_NAME
            Trace.Listeners.Add(tw)
            Trace.AutoFlush = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Flushes pending Trace output and ignores any error. The listener added by StartTracing stays
    ''' registered.
    ''' </summary>
    Private Sub StopTracing()
        Try
            Trace.Flush()
        Catch ex As Exception
        End Try
    End Sub


End Class
