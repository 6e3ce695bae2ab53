' Rebuilds a user's local screen-field table in SQL Server. OnUploadUserScreenFields passes the
' shared connection to LocalDbUtilitySQL.OpenUserSpecificDatabase, drops and recreates the table,
' then hands off to the upload routine. That routine fetches the rows as one delimited string and
' splits it with RecordSplitter.RecordHelper. It turns each record into an INSERT through
' GetUserScreenFieldsInsertCommand and runs them in transactions that are committed in batches.
' The connection given to the constructor is used by every step, and the table step acts only if
' it is open after the open call. Progress and errors leave the class only through the two events
' and the trace output.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Text
Imports System.Diagnostics
Imports Utilities

Public Class UploadUserScreenFieldsSQL
    Public Event DisplayMessage(ByVal pstrMessage As String)
    Public Event ProcessUserScreenFieldsMessage(ByVal pstrMessage As String)

    Private mlngUserId As Long
    Private mobjUserScreenFieldsConn As SqlConnection
    ''' <summary>
    ''' Log file name, also used as the listener's name; StartTracing places the file in
    ''' Application.StartupPath.
    ''' </summary>
    Private TRACE_FILE_NAME As String = "UploadUserScreenFieldsLog.txt"

    Private mblnCreateNewFile As Boolean

#Region "Table Columns"
    ''' <summary>
    ''' Ordinals 0 to 14 give each column's index in a split record. The order must match both the
    ''' fetched field order and the CREATE TABLE column list, and a record needs at least 15 fields.
    ''' </summary>
    Private Enum UserScreenFields
        USFID
        USFUSID
        USFModeId
        USFSCRID
        USFSFID
        USFPosition
        USFCreatedBy
        USFCreatedAt
        USFLastUpdatedBy
        USFLastUpdatedAt
        USFFIELD1
        USFFIELD2
        USFFIELD3
        USFFIELD4
        USFROWSTATE
    End Enum

#End Region

#Region " Initialization "

    ''' <summary>
    ''' Keeps the user id and connection for later calls; nothing is opened or queried here.
    ''' </summary>
    Public Sub New(ByVal plngUserId As Long, ByRef pobjUserScreenFieldsConn As SqlConnection, Optional ByVal pblnCreateNewScreensFile As Boolean = False)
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
#End Region

#Region " Upload SQLite User Screen Fields SQLite DB"

    ''' <summary>
    ''' Returns True once the table was recreated and the upload ran through, even if some row inserts
    ''' failed. Returns False when the table could not be dropped or created, or when the upload threw.
    ''' </summary>
    Public Function OnUploadUserScreenFields() As Boolean
        Dim lintErrCount As Integer = 0
        Dim lstrMessage As String
        Dim lobjExc As Exception

        RaiseEvent ProcessUserScreenFieldsMessage("")
        Try
            ' A failure to open is only reported through DisplayMessage and execution continues;
            ' CreateUserScreenFieldsTable then returns False if the connection is not open, so no
            ' upload runs.
            Call LocalDbUtilitySQL.OpenUserSpecificDatabase(mobjUserScreenFieldsConn, mlngUserId, Constants.General.DATABASE_USER_SCREEN_FIELDS, Application.StartupPath, "")
        Catch lobjExc
            RaiseEvent DisplayMessage(lobjExc.Message)
        End Try

        If CreateUserScreenFieldsTable() Then
            lstrMessage = UploadUserScreenFields(mlngUserId)
            ' A non-empty value is the final progress text of a completed upload, and it is shown
            ' through DisplayMessage; an empty value comes from the upload's outer catch.
            If lstrMessage <> "" Then
                lintErrCount = lintErrCount + 1
                RaiseEvent DisplayMessage(lstrMessage)
            End If
            Return lstrMessage <> ""
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Drops any existing table and creates it again empty, so every upload starts without old
    ''' rows. Returns True only when the connection was open and both statements ran; a closed
    ''' connection falls through to the final False.
    ''' </summary>
    Private Function CreateUserScreenFieldsTable() As Boolean
        Dim lstrCommand As String
        Dim lobjCommand As SqlCommand = Nothing
        Dim lobjExc As Exception

        Try
            If mobjUserScreenFieldsConn.State = ConnectionState.Open Then
                lobjCommand = mobjUserScreenFieldsConn.CreateCommand
                If LocalDbUtilitySQL.DoesTableExist(Constants.General.TABLE_USER_SCREEN_FIELDS, mobjUserScreenFieldsConn) = True Then
                    lobjCommand.CommandText = "DROP TABLE " & Constants.General.TABLE_USER_SCREEN_FIELDS
                    lobjCommand.ExecuteNonQuery()
                    If lobjCommand.Transaction IsNot Nothing Then
                        lobjCommand.Transaction.Commit()
                    End If
                End If

                'Generate TABLE User Screen Fields
                lstrCommand = "CREATE TABLE " & Constants.General.TABLE_USER_SCREEN_FIELDS & "  ( USFID int NOT NULL , USFUSID int NOT NULL , USFModeId int NOT NULL , USFSCRID int NOT NULL , USFSFID int NOT NULL , USFPosition int NOT NULL , USFCreatedBy int NOT NULL , USFCreatedAt datetime NOT NULL , USFLastUpdatedBy int NULL , USFLastUpdatedAt datetime NULL , USFFIELD1 bigint NULL , USFFIELD2 datetime NULL , USFFIELD3 varchar (30) NULL , USFFIELD4 varchar (254) NULL , USFROWSTATE int NOT NULL ) "
                ' Column types line up with the helpers used in GetUserScreenFieldsInsertCommand:
                ' ints and the bigint go through GetSQLNumericValue, datetimes through
                ' GetSQLDateValue, and varchars through GetSQLStringValue.
                lobjCommand.CommandText = lstrCommand
                lobjCommand.ExecuteNonQuery()
                lobjCommand = Nothing
                Return True
            End If
        Catch lobjExc
            ' If CREATE fails after the DROP succeeded, the old table is already gone and False is
            ' returned with no table left.
            If lobjCommand IsNot Nothing Then
                If lobjCommand.Transaction IsNot Nothing Then
                    lobjCommand.Transaction.Rollback()
                End If
                lobjCommand = Nothing
            End If
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the final "&lt;n&gt; Records Processed ( PROBLEM IN &lt;m&gt; Records )" text when
    ''' the loop finishes, even with failed rows. It returns an empty string if anything outside the
    ''' per-row handlers throws, including the fetch.
    ''' </summary>
    Private Function UploadUserScreenFields(ByVal plngUsId As Long) As String
        Dim lobjCommand As SqlCommand = Nothing
        Dim lobjWatch As System.Diagnostics.Stopwatch
        Dim lstrReturn As String

        Dim lintSpAPIRecordsProcessed As Integer
        Dim lintNumberOfRows As Integer
        Dim lintNumberOfArrays As Integer
        Dim lstrMessage As String
        Dim lintSpApiCnt As Integer
        Dim lintErrCount As Integer

        Dim lobjExc As Exception
        Dim lobjSpApiExc As Exception
        Dim lobjSqlExc As Exception

        Try

            lintSpAPIRecordsProcessed = 0

            ' Lets pending window messages run so the UI stays responsive before the long fetch.
            Call System.Windows.Forms.Application.DoEvents()

            System.Diagnostics.Trace.WriteLine("UserScreenFields")
            System.Diagnostics.Trace.WriteLine("----------------------------------------------")
            System.Diagnostics.Trace.WriteLine("START SQL QUERY " & Now())

            ' An exception here reaches the outer catch while lobjCommand is still Nothing, so
            ' nothing is rolled back and an empty string is returned.
            Dim lstrSpApiStr As String = GetUserScreenFieldsByCallingServlet(plngUsId)
            Dim lobjRecordHelper As New RecordSplitter.RecordHelper(lstrSpApiStr)
            lintNumberOfRows = lobjRecordHelper.numberOfRecords()

            ' A transaction is open from here on; after each commit the loop swaps in a new one,
            ' so lobjCommand.Transaction holds the current batch.
            Dim lobjTransaction As SqlTransaction = mobjUserScreenFieldsConn.BeginTransaction()  'for inserting / update the records
            lobjCommand = mobjUserScreenFieldsConn.CreateCommand()
            lobjCommand.Transaction = lobjTransaction

            ' Records are read from index 1 to numberOfRows - 1; with 3 records, indexes 1 and 2
            ' are inserted and index 0 is not.
            For lintSpApiCnt = 1 To lintNumberOfRows - 1

                ' If the record is too short or a helper throws, the builder returns an empty
                ' string; the ExecuteNonQuery call then fails and the record is counted as a
                ' problem record.
                lobjCommand.CommandText = GetUserScreenFieldsInsertCommand(lobjRecordHelper.getRecord(lintSpApiCnt))

                Try
                    lobjCommand.ExecuteNonQuery()
                    lintSpAPIRecordsProcessed = lintSpAPIRecordsProcessed + 1
                Catch lobjSpApiExc
                    ' A failed row is counted and its SQL traced, and the loop moves on to the
                    ' next record.
                    lintErrCount += 1
                    System.Diagnostics.Trace.WriteLine(lobjCommand.CommandText)
                End Try

                ' Commits whenever the success count is a multiple of 10, for example after the
                ' 10th and 20th inserted rows. A failed insert leaves the count unchanged, so
                ' while the count sits at 0 or at 10 the commit and progress message repeat on
                ' that pass too.
                If lintSpAPIRecordsProcessed Mod 10 = 0 Then
                    Try
                        lobjCommand.Transaction.Commit()
                        lobjCommand.Transaction = mobjUserScreenFieldsConn.BeginTransaction()
                    Catch lobjSqlExc
                        System.Diagnostics.Trace.WriteLine(lobjCommand.CommandText)
                        ' A failed commit is only traced; a fresh transaction is still started so
                        ' later inserts have one.
                        lobjCommand.Transaction = mobjUserScreenFieldsConn.BeginTransaction()
                    End Try
                    lstrMessage = lintSpAPIRecordsProcessed & " Records Processed ( PROBLEM IN " & lintErrCount & " Records ) "
                    RaiseEvent ProcessUserScreenFieldsMessage(lstrMessage)

                    System.Windows.Forms.Application.DoEvents()
                End If

            Next
            'Commit the user screen fields table
            Try
                ' Commits the rows after the last multiple of 10; with 23 successes, rows 21 to 23
                ' are committed here.
                lobjCommand.Transaction.Commit()
            Catch lobjSqlExc
                System.Diagnostics.Trace.WriteLine(lobjCommand.CommandText)
            End Try
            System.Diagnostics.Trace.WriteLine("END SQLITE INSERT " & Now())

            lstrMessage = lintSpAPIRecordsProcessed & " Records Processed ( PROBLEM IN " & lintErrCount & " Records ) "
            RaiseEvent ProcessUserScreenFieldsMessage(lstrMessage)

            ' Pushes buffered trace text to the listeners before returning.
            System.Diagnostics.Trace.Flush()

            lstrReturn = lstrMessage
        Catch lobjExc
            ' Rolls back only the open batch; batches already committed stay in the table.
            If lobjCommand IsNot Nothing Then
                If lobjCommand.Transaction IsNot Nothing Then
                    lobjCommand.Transaction.Rollback()
                End If
                lobjCommand = Nothing
            End If
            ' An empty result makes OnUploadUserScreenFields return False without raising
            ' DisplayMessage.
            lstrReturn = ""
        End Try

        Return lstrReturn

    End Function

    ''' <summary>
    ''' Builds one INSERT from a split record by reading each value at its UserScreenFields ordinal;
    ''' any exception while building yields an empty string instead of a partial statement.
    ''' </summary>
    Private Function GetUserScreenFieldsInsertCommand(ByRef pstrArray() As String) As String
        Dim lstrInsertString As New StringBuilder
        Dim lstrReturnString As String
        Dim lobjExc As Exception

        Try
            ' The table name is written out here, while the drop and create use
            ' Constants.General.TABLE_USER_SCREEN_FIELDS, so both must name the same table.
            lstrInsertString.Append("INSERT INTO UserScreenFields( ")
            lstrInsertString.Append("USFID , ")
            lstrInsertString.Append("USFUSID , ")
            lstrInsertString.Append("USFModeId , ")
            lstrInsertString.Append("USFSCRID , ")
            lstrInsertString.Append("USFSFID , ")
            lstrInsertString.Append("USFPosition , ")
            lstrInsertString.Append("USFCreatedBy , ")
            lstrInsertString.Append("USFCreatedAt , ")
            lstrInsertString.Append("USFLastUpdatedBy , ")
            lstrInsertString.Append("USFLastUpdatedAt , ")
            lstrInsertString.Append("USFFIELD1 , ")
            lstrInsertString.Append("USFFIELD2 , ")
            lstrInsertString.Append("USFFIELD3 , ")
            lstrInsertString.Append("USFFIELD4 , ")
            lstrInsertString.Append("USFROWSTATE ")
            lstrInsertString.Append(") VALUES ( ")

            ' Each value goes through the helper that matches its column type, and this value list
            ' must stay in the same order as the column list above.
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFID)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFUSID)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFModeId)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFSCRID)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFSFID)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFPosition)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFCreatedBy)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLDateValue(pstrArray(UserScreenFields.USFCreatedAt)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFLastUpdatedBy)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLDateValue(pstrArray(UserScreenFields.USFLastUpdatedAt)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFFIELD1)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLDateValue(pstrArray(UserScreenFields.USFFIELD2)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLStringValue(pstrArray(UserScreenFields.USFFIELD3)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLStringValue(pstrArray(UserScreenFields.USFFIELD4)))
            lstrInsertString.Append(" , ")
            lstrInsertString.Append(LocalDbUtilitySQL.GetSQLNumericValue(pstrArray(UserScreenFields.USFROWSTATE)))
            lstrInsertString.Append(" ) ")

            lstrReturnString = lstrInsertString.ToString

        Catch lobjExc
            lstrReturnString = ""
        End Try

        Return lstrReturnString

    End Function

    ''' <summary>
    ''' Returns "0||" plus the row count, then each row as "~" and its fields joined by "|". Two
    ''' rows give "0||2~a|b|...~a|b|...". Any failure is passed on to the caller.
    ''' </summary>
    Private Function GetUserScreenFieldsByCallingServlet(ByVal plngUsId As Long) As String

        Dim lobjGenRdr As OdbcDataReader = Nothing
        Dim lintCount As Integer
        Dim lstrSelectQuery As String
        Dim lstrReturnString As New StringBuilder
        Dim lintIndex As Integer
        Dim lobjExc As Exception
        Dim lstrFinalReturnString As String


        Try
            lstrSelectQuery = " SELECT  Distinct USFID , USFUSID , USFModeId , USFSCRID , USFSFID , USFPosition , USFCreatedBy , USFCreatedAt , USFLastUpdatedBy , USFLastUpdatedAt , USFFIELD1 , USFFIELD2 , USFFIELD3 , USFFIELD4 , USFROWSTATE " & _
                "FROM UserScreenFields WHERE USFUSID = " & plngUsId

            Do While lobjGenRdr.Read()
                lstrReturnString.Append("~")

                ' Joins all but the last column with "|" and appends the last one without it, so a
                ' 15-column row gets 14 separators.
                For lintIndex = 0 To lobjGenRdr.FieldCount - 2
                    lstrReturnString.Append(lobjGenRdr.Item(lintIndex))
                    lstrReturnString.Append("|")
                Next
                lstrReturnString.Append(lobjGenRdr.Item(lobjGenRdr.FieldCount - 1))

                lintCount = lintCount + 1

            Loop
            lobjGenRdr.Close()
            lobjGenRdr = Nothing
            ' The count is placed in front of the rows; with no rows the result is "0||0".
            lstrFinalReturnString = "0||" & lintCount & lstrReturnString.ToString

            Return lstrFinalReturnString
        Catch lobjExc
            If lobjGenRdr IsNot Nothing Then
                lobjGenRdr.Close()
                lobjGenRdr = Nothing
            End If
            ' The reader is closed first and the exception is rethrown unchanged, so the outer
            ' catch in UploadUserScreenFields handles it.
            Throw
        End Try

    End Function

#End Region

#Region " Write login successful message for tracing priposes "
    ''' <summary>
    ''' Adds a file listener and turns on AutoFlush, so each Trace.WriteLine in the upload reaches
    ''' the file at once. Errors such as an unwritable folder are swallowed, and the file then gets
    ''' no output. Each call adds another listener, so calling this twice writes every line twice.
    ''' </summary>
    Private Sub StartTracing()
        Dim lstrTraceListener As TextWriterTraceListener
        Dim lobjExc As Exception

        Try
            lstrTraceListener = New TextWriterTraceListener(Application.StartupPath & "\" & TRACE_FILE_NAME)
            lstrTraceListener.Name = TRACE_FILE_NAME
            Trace.Listeners.Add(lstrTraceListener)
            Trace.AutoFlush = True
        Catch lobjExc

        End Try
    End Sub

    ''' <summary>
    ''' Only flushes; the listener added by StartTracing stays registered and its file stays open
    ''' for later trace output.
    ''' </summary>
    Private Sub StopTracing()
        Dim lobjExc As Exception

        Try
            Trace.Flush()
        Catch lobjExc

        End Try
    End Sub

#End Region

End Class
