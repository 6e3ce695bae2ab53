' Reads and writes a comma-delimited Users.txt kept in the folder set through the shared FilePath,
' treating that folder as a database through the Jet text driver. Shared members act on the file
' as a whole: deleting every row, finding the largest Id, looking up an Id by back-office id, and
' building insert and update statements from a ten-value array. Instance members either load rows
' into parallel lists through CheckForUsersWithOwnerId or run a prefix search through
' FetchUsersForSmartSearch. FilePath must be set first, because each reading method checks for the
' file under that folder before doing anything. Errors are traced and turned into False, zero, an
' empty string or an empty-looking result rather than thrown.
Imports Constants.UserBean
Imports System.Text
Imports Utilities.LocalDbUtility
''' <summary>
''' The instance lists are only ever appended to in this class, so calling CheckForUsersWithOwnerId
''' twice on the same instance adds every loaded row a second time.
''' </summary>
Public Class User
    Private mstrErrorMessage As String
    ''' <summary>
    ''' Each row that loads fully adds one entry to this list and to the login-id, detail and Id
    ''' lists, in the same order, so equal indices describe the same user.
    ''' </summary>
    Private mobjSubUsersBackOfficeIds As New ArrayList
    Private mobjSubUsersLoginIds As New ArrayList
    Private mobjSubUsersSmartDetailWithName As New ArrayList
    Private mobjSubUsersIds As New ArrayList

    ''' <summary>
    ''' Holds the same UserDetails objects that go into the detail list, but only for rows whose
    ''' IS_InstitutionClient value is exactly "Y".
    ''' </summary>
    Private mobjInstrumentClients As New ArrayList

    ''' <summary>
    ''' Shared by every instance; ClearAllUsers sets its SubUserIds to Nothing after the rows are
    ''' deleted.
    ''' </summary>
    Private Shared mobjUserLoginDetails As Utilities.UtilitiesHelper.UtilityLoginDetails
    ''' <summary>
    ''' The folder that holds Users.txt, not the file itself. It is shared by all instances and must
    ''' be set before any other member runs.
    ''' </summary>
    Public Shared WriteOnly Property FilePath() As String
        Set(ByVal value As String)
            mstrFilePath = value
        End Set
    End Property
    Private Shared mstrFilePath As String
    Private myConnection As OleDb.OleDbConnection
    Private myCommand As OleDb.OleDbCommand

#Region "Properties"
    ''' <summary>
    ''' Positions of the values in the array handed to GetInsertQuery and GetUpdateQuery; size
    ''' equals 10, the number of columns. The builders size their arrays with size, which gives
    ''' indices 0 to 10, and fill only 1 to 10, so the field and value arrays they pass on are
    ''' one-based.
    ''' </summary>
    Public Enum USERS
        USId
        USLoginId
        USBackOfficeID
        USFirstName
        USLastName
        USStatus
        UsType
        USCreatedAt
        USIs_InstitutionClient
        USParticipantCode
        size
    End Enum
    Private Enum UserMsg
        UsId
        FirstName
        LastName
        LoginId
        BackOfficeId
        USStatus
        UsType
        USCreatedAt
        USIs_InstitutionClient
        USParticipantCode
        SIZE
    End Enum

    Public Property SubUsersBackOfficeIds() As ArrayList
        Get
            Return mobjSubUsersBackOfficeIds
        End Get
        Set(ByVal value As ArrayList)
            mobjSubUsersBackOfficeIds = value
        End Set
    End Property
    Public Property SubUsersLoginIds() As ArrayList
        Get
            Return mobjSubUsersLoginIds
        End Get
        Set(ByVal value As ArrayList)
            mobjSubUsersLoginIds = value
        End Set
    End Property
    Public Property SubUserDetailsForSmartSearch() As ArrayList
        Get
            Return mobjSubUsersSmartDetailWithName
        End Get
        Set(ByVal value As ArrayList)
            mobjSubUsersSmartDetailWithName = value
        End Set
    End Property
    Public Property SubUsersIds() As ArrayList
        Get
            Return mobjSubUsersIds
        End Get
        Set(ByVal value As ArrayList)
            mobjSubUsersIds = value
        End Set
    End Property
    Public Property InstitutionalClients() As ArrayList
        ' get the list of insitution clients
        Get
            Return mobjInstrumentClients
        End Get
        Set(ByVal value As ArrayList)
            mobjInstrumentClients = value
        End Set
    End Property
    Public Shared Property LoginDetails() As Utilities.UtilitiesHelper.UtilityLoginDetails
        Get
            Return mobjUserLoginDetails
        End Get
        Set(ByVal value As Utilities.UtilitiesHelper.UtilityLoginDetails)
            mobjUserLoginDetails = value

        End Set
    End Property
    Public ReadOnly Property ErrorMessage() As Integer
        Get
            Return CInt(mstrErrorMessage)
        End Get
    End Property
#End Region

#Region "Functions Private Data Members"
    ''' <summary>
    ''' Every reader calls this first, so a missing file gives an empty result without opening a
    ''' connection.
    ''' </summary>
    Private Shared Function DoseFileExists() As Boolean

        If System.IO.File.Exists(mstrFilePath & "/Users.txt") Then

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Expects a zero-based array of ten values ordered as in USERS. The Id is rendered as a
    ''' numeric SQL literal and every other value as a quoted string literal, then the one-based
    ''' field and value arrays go to the shared builder for Users.txt.
    ''' </summary>
    Private Shared Function GetInsertQuery(ByRef pstrValues() As String) As String
        Dim lstrFieldnames(USERS.size) As String
        Dim lstrValues(USERS.size) As String

        ' Eight column names come from the UserBean constants; the institutional flag and
        ' participant code names are written out here.
        lstrFieldnames(USERS.USId + 1) = f_Id
        lstrFieldnames(USERS.USLoginId + 1) = f_LoginId
        lstrFieldnames(USERS.USBackOfficeID + 1) = f_BackOfficeId
        lstrFieldnames(USERS.USFirstName + 1) = f_FirstName
        lstrFieldnames(USERS.USLastName + 1) = f_LastName
        lstrFieldnames(USERS.USStatus + 1) = f_Status
        lstrFieldnames(USERS.UsType + 1) = f_Type
        lstrFieldnames(USERS.USCreatedAt + 1) = f_CreatedAt
        lstrFieldnames(USERS.USIs_InstitutionClient + 1) = "IS_InstitutionClient"
        lstrFieldnames(USERS.USParticipantCode + 1) = "ParticipantCode"

        ' Each value moves up one slot: pstrValues(0), the Id, lands at index 1 beside its field
        ' name at index 1, and pstrValues(9), the participant code, lands at index 10.
        lstrValues(USERS.USId + 1) = GetSQLNumericValue(pstrValues(USERS.USId))
        lstrValues(USERS.USLoginId + 1) = GetSQLStringValue(pstrValues(USERS.USLoginId))
        lstrValues(USERS.USBackOfficeID + 1) = GetSQLStringValue(pstrValues(USERS.USBackOfficeID))
        lstrValues(USERS.USFirstName + 1) = GetSQLStringValue(pstrValues(USERS.USFirstName))
        lstrValues(USERS.USLastName + 1) = GetSQLStringValue(pstrValues(USERS.USLastName))
        lstrValues(USERS.USStatus + 1) = GetSQLStringValue(pstrValues(USERS.USStatus))
        lstrValues(USERS.UsType + 1) = GetSQLStringValue(pstrValues(USERS.UsType))

        lstrValues(USERS.USCreatedAt + 1) = GetSQLStringValue(pstrValues(USERS.USCreatedAt))
        lstrValues(USERS.USIs_InstitutionClient + 1) = GetSQLStringValue(pstrValues(USERS.USIs_InstitutionClient))
        lstrValues(USERS.USParticipantCode + 1) = GetSQLStringValue(pstrValues(USERS.USParticipantCode))

        Return Utilities.LocalDbUtility.GetInsertQuery("Users.txt", lstrFieldnames, lstrValues, USERS.size, True)
    End Function
    ''' <summary>
    ''' Uses the same field and value mapping as GetInsertQuery, so a change to one must be made in
    ''' both.
    ''' </summary>
    Private Shared Function GetUpdateQuery(ByRef pstrValues() As String) As String
        Dim lstrFieldnames(USERS.size) As String
        Dim lstrValues(USERS.size) As String

        lstrFieldnames(USERS.USId + 1) = f_Id
        lstrFieldnames(USERS.USLoginId + 1) = f_LoginId
        lstrFieldnames(USERS.USBackOfficeID + 1) = f_BackOfficeId
        lstrFieldnames(USERS.USFirstName + 1) = f_FirstName
        lstrFieldnames(USERS.USLastName + 1) = f_LastName
        lstrFieldnames(USERS.USStatus + 1) = f_Status
        lstrFieldnames(USERS.UsType + 1) = f_Type
        lstrFieldnames(USERS.USCreatedAt + 1) = f_CreatedAt
        lstrFieldnames(USERS.USIs_InstitutionClient + 1) = "IS_InstitutionClient"
        lstrFieldnames(USERS.USParticipantCode + 1) = "ParticipantCode"


        lstrValues(USERS.USId + 1) = GetSQLNumericValue(pstrValues(USERS.USId))
        lstrValues(USERS.USLoginId + 1) = GetSQLStringValue(pstrValues(USERS.USLoginId))
        lstrValues(USERS.USBackOfficeID + 1) = GetSQLStringValue(pstrValues(USERS.USBackOfficeID))
        lstrValues(USERS.USFirstName + 1) = GetSQLStringValue(pstrValues(USERS.USFirstName))
        lstrValues(USERS.USLastName + 1) = GetSQLStringValue(pstrValues(USERS.USLastName))
        lstrValues(USERS.USStatus + 1) = GetSQLStringValue(pstrValues(USERS.USStatus))
        lstrValues(USERS.UsType + 1) = GetSQLStringValue(pstrValues(USERS.UsType))

        lstrValues(USERS.USCreatedAt + 1) = GetSQLStringValue(pstrValues(USERS.USCreatedAt))
        lstrValues(USERS.USIs_InstitutionClient + 1) = GetSQLStringValue(pstrValues(USERS.USIs_InstitutionClient))
        lstrValues(USERS.USParticipantCode + 1) = GetSQLStringValue(pstrValues(USERS.USParticipantCode))

        ' Passes the Id slot, USId + 1 = 1, as an extra index argument alongside the arrays and
        ' the column count.
        Return Utilities.LocalDbUtility.GetUpdateQuery("Users.txt", lstrFieldnames, lstrValues, USERS.USId + 1, USERS.size, True)
    End Function
#End Region

#Region "Make  users flushed from trade workstation programmatically "
    ''' <summary>
    ''' Removes every row but keeps the file and its header line. Nothing happens when the file is
    ''' missing.
    ''' </summary>
    Public Shared Sub ClearAllUsers()
        Dim mdbConnectionX As New OleDb.OleDbConnection
        Dim pcmd As OleDb.OleDbCommand

        Try
            If DoseFileExists() = True Then
                ' The data source is the folder; with the text provider each file in it acts as a
                ' table, HDR=YES takes column names from the first line, and FMT=Delimited splits
                ' on the delimiter.
                mdbConnectionX = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mstrFilePath & "\;Extended Properties=""text;HDR=YES;FMT=Delimited""")
                mdbConnectionX.Open()
                pcmd = mdbConnectionX.CreateCommand()
                pcmd.CommandText = "Delete from Users.txt"
                pcmd.ExecuteNonQuery()
                ' The shared login details lose their sub-user Ids only after the delete returns.
                ' A failure is only traced.
                mobjUserLoginDetails.SubUserIds = Nothing
            End If
        Catch ex As Exception
            Trace.WriteLine("Error while Clearing Users.txt")
        Finally
            ' The connection object exists from its declaration, so Close runs even when the open
            ' failed; closing an unopened OleDbConnection does nothing.
            If mdbConnectionX IsNot Nothing Then
                mdbConnectionX.Close()
                mdbConnectionX = Nothing
            End If
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Returns True only when the Jet pass in GetDataFromFile loaded at least one row; users
    ''' recovered by the raw-file pass fill the lists but do not change the result.
    ''' </summary>
    Public Function CheckForUsersWithOwnerId() As Boolean
        Return GetDataFromFile()
    End Function
    ''' <summary>
    ''' Loads users in two passes. The Jet query reads up to 100 rows; a row lacking a login id or
    ''' back-office id has its Id recorded and is skipped. If any Ids were recorded, the file is
    ''' then read line by line and those users are rebuilt from fixed comma positions.
    ''' </summary>
    Private Function GetDataFromFile() As Boolean
        Dim blnReturnValue As Boolean = False
        Dim myConnection As OleDb.OleDbConnection = Nothing
        Dim myDataAdapter As OleDb.OleDbDataAdapter = Nothing
        Dim ds As DataTable = New DataTable()
        Dim strSQL As String
        Dim dr As DataRow
        Dim lobjUserDetails As Utilities.UserDetails
        Dim pintUserMsgcounter As Integer
        Dim objListOfUserIdNotExist As ArrayList = New ArrayList

        If DoseFileExists() Then
            ' Top 100 limits only the first pass; the second pass scans the whole file, but only
            ' for the Ids recorded here.
            strSQL = "Select Top 100 UsId,USLoginid,USBackOfficeId,USFirstName,USLastName,USStatus,USType,USCreatedAt,IS_InstitutionClient,ParticipantCode from Users.txt"
            Try
                ds = JetTextDriver.TextQuery.Execute(mstrFilePath, strSQL)
                For pintUserMsgcounter = 0 To ds.Rows.Count - 1
                    Try
                        dr = ds.Rows(pintUserMsgcounter)
                        lobjUserDetails = New Utilities.UserDetails
                        ' CStr on a DBNull Id throws, which the per-row Catch swallows, so such a
                        ' row is dropped without being recorded for the second pass.
                        lobjUserDetails.UserId = CStr(dr(0))
                        ' When the login id is missing and the Id is not yet recorded, the Id is
                        ' recorded and the throw jumps to the per-row Catch before anything is
                        ' added to the lists. If a duplicate Id was already recorded, no throw
                        ' happens and the row carries on.
                        If dr(1) IsNot System.DBNull.Value Then

                            lobjUserDetails.LoginId = CStr(dr(1))
                        Else
                            If Not objListOfUserIdNotExist.Contains(lobjUserDetails.UserId) Then
                                objListOfUserIdNotExist.Add(lobjUserDetails.UserId)
                                Throw New Exception("Intenitionally raised to continue the loop :)")
                            End If

                        End If

                        ' Same rule as the login id: a missing back-office id records the Id once
                        ' and skips the row.
                        If dr(2) IsNot System.DBNull.Value Then

                            lobjUserDetails.BackOfficeId = Utilities.LocalDbUtility.GetStringValue(dr(2))
                        Else
                            If Not objListOfUserIdNotExist.Contains(lobjUserDetails.UserId) Then
                                objListOfUserIdNotExist.Add(lobjUserDetails.UserId)
                                Throw New Exception("Intenitionally raised to continue the loop :)")
                            End If
                        End If
                        If dr(3) IsNot System.DBNull.Value Then

                            lobjUserDetails.FirstName = Utilities.LocalDbUtility.GetStringValue(dr(3))
                        End If
                        If dr(4) IsNot System.DBNull.Value Then

                            lobjUserDetails.LastName = Utilities.LocalDbUtility.GetStringValue(dr(4))
                        End If
                        ' The participant code is optional; both Nothing and DBNull leave it
                        ' unset.
                        If dr("ParticipantCode") IsNot Nothing AndAlso dr("ParticipantCode") IsNot System.DBNull.Value Then

                            lobjUserDetails.ParticipantCode = Utilities.LocalDbUtility.GetStringValue(dr("ParticipantCode"))
                        End If
                        ' Each list receives its entry only after every required check has passed,
                        ' so a skipped row leaves no partial entries.
                        mobjSubUsersIds.Add(CStr(dr(0)))
                        mobjSubUsersBackOfficeIds.Add(CStr(dr(2)))
                        mobjSubUsersLoginIds.Add(CStr(dr(1)))
                        mobjSubUsersSmartDetailWithName.Add(lobjUserDetails)
                        If dr("IS_InstitutionClient") IsNot Nothing AndAlso dr("IS_InstitutionClient") IsNot System.DBNull.Value Then
                            ' The comparison is exact, so "y" or "Yes" does not mark an
                            ' institutional client.
                            If dr("IS_InstitutionClient") = "Y" Then
                                mobjInstrumentClients.Add(lobjUserDetails)
                            End If
                        End If

                        ' Set by any row that reaches this point and never reset, so one good row
                        ' among many failed ones still gives True.
                        blnReturnValue = True
                    Catch ex As Exception

                    End Try

                Next pintUserMsgcounter
                Dim myStreamReader As System.IO.StreamReader = Nothing
                Try
                    ' The raw-file pass runs only when the first pass recorded skipped Ids.
                    If objListOfUserIdNotExist.Count > 0 Then
                        myStreamReader = New System.IO.StreamReader(System.IO.Path.Combine(mstrFilePath, "Users.txt"))
                        Dim line As String
                        Do While myStreamReader.Peek() <> -1

                            line = myStreamReader.ReadLine()
                            ' The line is split on every comma with no quote handling, so the
                            ' fixed positions below hold only when no value contains a comma. The
                            ' header line is read too, and it matters only if its first field
                            ' equals a recorded Id.
                            Dim fields As String() = line.Split(CType(",", Char()))
                            Dim strUsId As String = fields(0)
                            If objListOfUserIdNotExist.Contains(strUsId) Then
                                lobjUserDetails = New Utilities.UserDetails
                                lobjUserDetails.UserId = fields(0)
                                ' The raw file order differs from the SELECT order: 0 Id, 1 first
                                ' name, 2 last name, 3 login id, 4 back-office id, 8 institutional
                                ' flag, 9 participant code. For example, the line
                                ' "7,F,L,log7,BO7,A,T,C,Y,P1" gives Id "7", login "log7",
                                ' back-office "BO7", participant "P1", and because field 8 is "Y"
                                ' it is also added to the institutional list.
                                lobjUserDetails.LoginId = fields(3)
                                lobjUserDetails.BackOfficeId = Utilities.LocalDbUtility.GetStringValue(fields(4))
                                lobjUserDetails.FirstName = Utilities.LocalDbUtility.GetStringValue(fields(1))
                                lobjUserDetails.LastName = Utilities.LocalDbUtility.GetStringValue(fields(2))
                                ' Length - 1 >= 9 means at least ten fields; a shorter line leaves
                                ' the participant code unset instead of failing on the index.
                                If fields.Length - 1 >= 9 Then
                                    lobjUserDetails.ParticipantCode = Utilities.LocalDbUtility.GetStringValue(fields(9))
                                End If
                                mobjSubUsersIds.Add(fields(0))
                                mobjSubUsersBackOfficeIds.Add(fields(4))
                                mobjSubUsersSmartDetailWithName.Add(lobjUserDetails)
                                mobjSubUsersLoginIds.Add(fields(3))
                                ' A line with fewer than nine fields is never treated as
                                ' institutional.
                                If fields.Length - 1 >= 8 Then
                                    If fields(8) = "Y" Then
                                        mobjInstrumentClients.Add(lobjUserDetails)
                                    End If

                                End If

                            End If

                        Loop
                    End If
                Catch ex As Exception
                    ' A failure while reading the raw file keeps what the first pass produced and
                    ' returns its result; the Finally still closes the reader.
                    Trace.WriteLine("Error while fetching skipped users from the textfile.. " & ex.Message)
                    Return blnReturnValue
                Finally
                    If myStreamReader IsNot Nothing Then
                        myStreamReader.Close()
                        myStreamReader = Nothing
                    End If
                End Try
            Catch ex As Exception
                ' Reached when the Jet query itself fails, before any row is read, so the result
                ' is False.
                Trace.WriteLine("Error while fetching users from the textfile.. " & ex.Message)
                Return blnReturnValue
            Finally
                If myConnection IsNot Nothing Then
                    myConnection.Close()
                End If
                myConnection = Nothing
                If myDataAdapter IsNot Nothing Then
                    myDataAdapter.Dispose()
                End If
                If ds IsNot Nothing Then
                    ds = Nothing
                End If
            End Try
        End If

        Return blnReturnValue
    End Function
    ''' <summary>
    ''' Does a prefix search over four columns and returns matching users ordered by back-office id.
    ''' The institutional filter applies only when pblnCheckInstitutionalFlag is True, and
    ''' pblnSearch_InstitutionalClients then chooses 'Y' or 'N'. After an error the function reaches
    ''' its end without a Return and gives Nothing. When the file is missing it returns a
    ''' one-element array whose element is Nothing.
    ''' </summary>
    Public Function FetchUsersForSmartSearch(ByVal pstrCharactersPressed As String, Optional ByVal pblnSearch_InstitutionalClients As Boolean = False, Optional ByVal pblnCheckInstitutionalFlag As Boolean = False) As Utilities.UserDetails()
        Dim myDataAdapter As OleDb.OleDbDataAdapter = Nothing
        Dim dr As DataRow
        Dim objectArrayReturned As ArrayList
        Dim hashtable As Hashtable
        Dim objUserDetails As Utilities.UserDetails
        Dim strSQLquery As System.Text.StringBuilder

        Dim ds As DataSet = New DataSet()
        objectArrayReturned = New ArrayList
        hashtable = New Hashtable
        strSQLquery = New System.Text.StringBuilder

        Dim intCounter As Integer
        If DoseFileExists() Then
            ' Only the column side is uppercased, so the typed prefix must already be in upper
            ' case for letters to match.
            strSQLquery.Append(" Select UsId,USLOGINID,USBackOfficeId,USFirstName,USLastName,ParticipantCode  from Users.txt where UCASE(UsBackOfficeId) like   ? ")
            ' The filter is appended to every UNION branch because each SELECT keeps its own WHERE
            ' clause; adding it to one branch would leave the others unfiltered.
            If pblnCheckInstitutionalFlag Then
                If pblnSearch_InstitutionalClients Then
                    strSQLquery.Append(" and  IS_InstitutionClient = 'Y' ")
                Else
                    strSQLquery.Append(" and  IS_InstitutionClient = 'N' ")

                End If
            End If
            strSQLquery.Append(" Union ")
            strSQLquery.Append(" Select UsId,USLOGINID,USBackOfficeId,USFirstName,USLastName,ParticipantCode  from Users.txt where UCASE(USLOGINID) like   ? ")
            If pblnCheckInstitutionalFlag Then
                If pblnSearch_InstitutionalClients Then
                    strSQLquery.Append(" and  IS_InstitutionClient = 'Y' ")
                Else
                    strSQLquery.Append(" and  IS_InstitutionClient = 'N' ")

                End If
            End If
            strSQLquery.Append(" Union ")
            strSQLquery.Append(" Select UsId,USLOGINID,USBackOfficeId,USFirstName,USLastName,ParticipantCode  from Users.txt where UCASE(UsFirstName) like   ? ")
            If pblnCheckInstitutionalFlag Then
                If pblnSearch_InstitutionalClients Then
                    strSQLquery.Append(" and  IS_InstitutionClient = 'Y' ")
                Else
                    strSQLquery.Append(" and  IS_InstitutionClient = 'N' ")

                End If
            End If

            strSQLquery.Append(" Union ")
            strSQLquery.Append(" Select UsId,USLOGINID,USBackOfficeId,USFirstName,USLastName,ParticipantCode  from Users.txt where  UCASE(USLastName) like   ? ")
            If pblnCheckInstitutionalFlag Then
                If pblnSearch_InstitutionalClients Then
                    strSQLquery.Append(" and  IS_InstitutionClient = 'Y' ")
                Else
                    strSQLquery.Append(" and  IS_InstitutionClient = 'N' ")

                End If
            End If
            ' The ORDER BY applies to the combined UNION result, not to the last SELECT alone.
            strSQLquery.Append(" ORDER BY USBackOfficeid ")
            Try
                myConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mstrFilePath & "\;Extended Properties=""text;HDR=YES;FMT=Delimited""")
                myDataAdapter = New OleDb.OleDbDataAdapter(strSQLquery.ToString(), myConnection)
                ' OLE DB binds ? placeholders by position, so the four parameters match the four
                ' LIKE clauses in order. All four get the same value; for example "AB" becomes
                ' "AB%", which matches values starting with AB.
                For intParameter As Integer = 1 To 4
                    myDataAdapter.SelectCommand.Parameters.AddWithValue("?", pstrCharactersPressed & "%")
                Next intParameter
                myDataAdapter.Fill(ds, "Users")

                For intCounter = 0 To ds.Tables(0).Rows.Count - 1

                    dr = ds.Tables(0).Rows(intCounter)
                    objUserDetails = New Utilities.UserDetails
                    objUserDetails.UserId = CStr(dr(0))
                    objUserDetails.LoginId = CStr(dr(1))
                    objUserDetails.BackOfficeId = Utilities.LocalDbUtility.GetStringValue(dr(2))
                    objUserDetails.FirstName = Utilities.LocalDbUtility.GetStringValue(dr(3))
                    objUserDetails.LastName = Utilities.LocalDbUtility.GetStringValue(dr(4))
                    If dr("ParticipantCode") IsNot Nothing AndAlso dr("ParticipantCode") IsNot System.DBNull.Value Then

                        objUserDetails.ParticipantCode = Utilities.LocalDbUtility.GetStringValue(dr("ParticipantCode"))
                    End If
                    ' UNION already removes identical rows, and this drops any later row whose
                    ' ToString text equals an earlier one, keeping the first in back-office order.
                    If Not hashtable.Contains(objUserDetails.ToString) Then
                        hashtable.Add(objUserDetails.ToString, objUserDetails)
                        objectArrayReturned.Add(objUserDetails)
                    End If

                Next intCounter
                Return objectArrayReturned.ToArray(GetType(Utilities.UserDetails))

            Catch ex As Exception
                Trace.WriteLine("Error while fetching users from the textfile.. " & ex.Message)

            Finally
                If myConnection IsNot Nothing Then
                    myConnection.Close()
                End If
                myConnection = Nothing
                If myDataAdapter IsNot Nothing Then
                    myDataAdapter.Dispose()
                End If
                If ds IsNot Nothing Then
                    ds = Nothing
                End If
            End Try
        Else
            Return New Utilities.UserDetails(0) {}
        End If
    End Function
#Region "GetMAX Users id Under This Ownder"
    ''' <summary>
    ''' Returns the largest value in the Id column. An empty table gives DBNull, which maps to 0; a
    ''' query error also maps to 0, as does a missing file. For example, Ids 3, 12 and 7 give 12.
    ''' </summary>
    Public Shared Function GetMAXUserIdUnderThisOwner() As Long

        Dim lstrSQL As New StringBuilder
        Dim lintReturnValue As Object
        Dim lintReturnFinalValue As String
        Dim lcmd As OleDb.OleDbCommand
        Dim mdbConnection As OleDb.OleDbConnection = Nothing
        If DoseFileExists() = True Then
            Try

                lstrSQL.Append("SELECT MAX(").Append(f_Id).Append(") FROM ").Append("Users.txt")

                lintReturnValue = JetTextDriver.TextQuery.Execute(mstrFilePath, lstrSQL.ToString()).Rows(0)(0)

                If lintReturnValue Is System.DBNull.Value Then
                    lintReturnFinalValue = 0
                Else
                    lintReturnFinalValue = lintReturnValue
                End If

            Catch ex As Exception
                lintReturnFinalValue = 0
            Finally
                If mdbConnection IsNot Nothing Then
                    mdbConnection.Close()
                    mdbConnection = Nothing

                End If
            End Try

            ' The parse sits outside the Try, so a maximum whose text is not a whole number
            ' reaches the caller as an exception.
            Return Long.Parse(lintReturnFinalValue)
        Else
            Return 0

        End If
    End Function
#End Region
    ''' <summary>
    ''' Looks up the Id for a back-office id without regard to case: the argument is trimmed and
    ''' uppercased and compared with the uppercased column, so " bo7 " matches a stored "Bo7". When
    ''' several rows match, the first row returned supplies the Id.
    ''' </summary>
    Public Shared Function GetUserId(ByVal pstrUserBackOfficeId As String) As String
        Dim lcmd As OleDb.OleDbCommand
        Dim lQuery As String
        Dim mdbConnection As OleDb.OleDbConnection = Nothing
        If DoseFileExists() = True Then
            Try
                lQuery = "Select Usid From " & "Users.txt" & " where UCASE( UsBackOfficeId ) = ?"

                ' No match leaves Rows empty, so Rows(0) throws and the Catch returns an empty
                ' string; a Nothing argument fails on Trim and takes the same path.
                Return CStr(JetTextDriver.TextQuery.Execute(mstrFilePath, lQuery, pstrUserBackOfficeId.Trim.ToUpper).Rows(0)(0))
            Catch ex As Exception
                Return ""
            Finally
                If mdbConnection IsNot Nothing Then
                    mdbConnection.Close()
                    mdbConnection = Nothing
                End If

            End Try
        End If
        Return ""

    End Function


End Class
