' Keeps the logged-in user's sub-users in a comma-delimited Users.txt, inside a folder held in the
' shared mstrFilePath, and reads it back through JetTextDriver.TextQuery. SaveUsers writes the
' file and sets that folder, and FilePath sets it directly. Every other method first checks
' through DoseFileExists that the file is there, and otherwise returns empty or default results.
' GetDataFromFile fills four parallel instance lists, and GetDataWithBackOfficeId looks up one
' user. FetchUsersForSmartSearch starts a background FetchUsers whose result is passed on through
' SearchedUsers. Because the path is Shared, every User instance reads the same file.
Option Explicit On 

Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbConnection
Imports System.IO
Imports System.Text
Imports System.Threading

Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.ControlChars
Imports System.Collections.ArrayList
Imports Utilities
Imports Finisar.SQLite.SQLiteConnection

''' <summary>
''' Things common in User like Fetching users,fetching users on basis of no.of days...
''' </summary>
''' <remarks></remarks>
Public Class User
    ''' <summary>
    ''' Members follow the column order of the queries below (id, login id, back-office id, first
    ''' and last name, status, type, created at, institution flag), and size counts them as 9.
    ''' </summary>
    Enum USERS
        USId
        USLoginId
        USBackOfficeID
        USFirstName
        USLastName
        USStatus
        UsType
        USCreatedAt
        USIs_InstitutionClient
        size
    End Enum

    ''' <summary>
    ''' Members follow the header order that SaveUsers writes, with the names before the login and
    ''' back-office ids; SIZE is 9, and the trailing ParticipantCode column has no member.
    ''' </summary>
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
        SIZE
    End Enum

    Private mstrErrorMessage As String
    ''' <summary>
    ''' GetDataFromFile fills this list and the three below in step, so the same index in each
    ''' refers to the same user; replacing one list through its setter breaks that pairing.
    ''' </summary>
    Private mobjSubUsersBackOfficeIds As New System.Collections.ArrayList
    Private mobjSubUsersLoginIds As New System.Collections.ArrayList
    'For Smart search
    Private mobjSubUsersSmartDetailWithName As New System.Collections.ArrayList
    Private mobjSubUsersIds As New System.Collections.ArrayList
    Private Shared mobjUserLoginDetails As utilities.UtilitiesHelper.UtilityLoginDetails
    Private Shared mstrFilePath As String

    '' Managed DB
    Private myConnection As OleDbConnection
    Private myCommand As OleDbCommand
    Private mobjFetchUser As FetchUsers

    Public Shared WriteOnly Property FilePath() As String
        Set(ByVal pstrFilePath As String)
            mstrFilePath = pstrFilePath
        End Set

    End Property

    Public Property SubUsersBackOfficeIds() As ArrayList
        Get
            Return mobjSubUsersBackOfficeIds
        End Get
        Set(ByVal Value As ArrayList)
            mobjSubUsersBackOfficeIds = Value
        End Set
    End Property

    Public Property SubUsersLoginIds() As ArrayList
        Get
            Return mobjSubUsersLoginIds
        End Get
        Set(ByVal Value As ArrayList)
            mobjSubUsersLoginIds = Value
        End Set
    End Property

    Public Property SubUserDetailsForSmartSearch() As ArrayList
        Get
            Return mobjSubUsersSmartDetailWithName
        End Get
        Set(ByVal Value As ArrayList)
            mobjSubUsersSmartDetailWithName = Value
        End Set
    End Property

    Public Property SubUsersIds() As ArrayList
        Get
            Return mobjSubUsersIds
        End Get
        Set(ByVal Value As ArrayList)
            mobjSubUsersIds = Value
        End Set
    End Property

    Public Shared Property LoginDetails() As utilities.UtilitiesHelper.UtilityLoginDetails
        Get
            Return mobjUserLoginDetails
        End Get
        Set(ByVal Value As utilities.UtilitiesHelper.UtilityLoginDetails)
            mobjUserLoginDetails = Value
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As Integer
        Get
            Return CInt(mstrErrorMessage)
        End Get
    End Property

    ''' <summary>
    ''' Looks only for the fixed name Users.txt under mstrFilePath, so FilePath or SaveUsers must
    ''' have run first.
    ''' </summary>
    Private Shared Function DoseFileExists() As Boolean
        Dim blnFileExist As Boolean
        If File.Exists(mstrFilePath & "/" & "Users.txt") = True Then
            blnFileExist = True
        End If
        Return blnFileExist
    End Function

    Private Shared Function GetInsertQuery(ByRef pstrValues() As String) As String
        ' Both arrays hold ten slots, but slot 0 stays empty. Columns and values sit at 1 to 9,
        ' and pstrValues index i lands in slot i + 1, so the caller passes the nine values in
        ' USERS order.
        Dim arrEnumCollection(9) As String
        Dim arrValueCollection(9) As String
        arrEnumCollection(1) = constants.UserBean.f_Id
        arrEnumCollection(2) = constants.UserBean.f_LoginId
        arrEnumCollection(3) = constants.UserBean.f_BackOfficeId
        arrEnumCollection(4) = constants.UserBean.f_FirstName
        arrEnumCollection(5) = constants.UserBean.f_LastName
        arrEnumCollection(6) = constants.UserBean.f_Status
        arrEnumCollection(7) = constants.UserBean.f_Type
        arrEnumCollection(8) = constants.UserBean.f_CreatedAt
        arrEnumCollection(9) = "IS_InstitutionClient"
        arrValueCollection(1) = LocalDbUtility.GetSQLNumericValue(pstrValues(0))
        arrValueCollection(2) = LocalDbUtility.GetSQLStringValue(pstrValues(1))
        arrValueCollection(3) = LocalDbUtility.GetSQLStringValue(pstrValues(2))
        arrValueCollection(4) = LocalDbUtility.GetSQLStringValue(pstrValues(3))
        arrValueCollection(5) = LocalDbUtility.GetSQLStringValue(pstrValues(4))
        arrValueCollection(6) = LocalDbUtility.GetSQLStringValue(pstrValues(5))
        arrValueCollection(7) = LocalDbUtility.GetSQLStringValue(pstrValues(6))
        arrValueCollection(8) = LocalDbUtility.GetSQLStringValue(pstrValues(7))
        arrValueCollection(9) = LocalDbUtility.GetSQLStringValue(pstrValues(8))
        GetInsertQuery = LocalDbUtility.GetInsertQuery("Users.txt", arrEnumCollection, arrValueCollection, 9)
    End Function

    Private Shared Function GetUpdateQuery(ByRef pstrValues() As String) As String
        Dim arrEnumCollection(9) As String
        Dim arrValueCollection(9) As String
        arrEnumCollection(1) = constants.UserBean.f_Id
        arrEnumCollection(2) = constants.UserBean.f_LoginId
        arrEnumCollection(3) = constants.UserBean.f_BackOfficeId
        arrEnumCollection(4) = constants.UserBean.f_FirstName
        arrEnumCollection(5) = constants.UserBean.f_LastName
        arrEnumCollection(6) = constants.UserBean.f_Status
        arrEnumCollection(7) = constants.UserBean.f_Type
        arrEnumCollection(8) = constants.UserBean.f_CreatedAt
        arrEnumCollection(9) = "IS_InstitutionClient"
        arrValueCollection(1) = LocalDbUtility.GetSQLNumericValue(pstrValues(0))
        arrValueCollection(2) = LocalDbUtility.GetSQLStringValue(pstrValues(1))
        arrValueCollection(3) = LocalDbUtility.GetSQLStringValue(pstrValues(2))
        arrValueCollection(4) = LocalDbUtility.GetSQLStringValue(pstrValues(3))
        arrValueCollection(5) = LocalDbUtility.GetSQLStringValue(pstrValues(4))
        arrValueCollection(6) = LocalDbUtility.GetSQLStringValue(pstrValues(5))
        arrValueCollection(7) = LocalDbUtility.GetSQLStringValue(pstrValues(6))
        arrValueCollection(8) = LocalDbUtility.GetSQLStringValue(pstrValues(7))
        arrValueCollection(9) = LocalDbUtility.GetSQLStringValue(pstrValues(8))
        ' Uses the same column and value arrays as GetInsertQuery; it differs only in calling the
        ' update builder with the extra argument 1.
        GetUpdateQuery = LocalDbUtility.GetUpdateQuery("Users.txt", arrEnumCollection, arrValueCollection, 1, 9)
    End Function

    ''' <summary>
    ''' Writes the logged-in user's sub-users to Users.txt in pstrFilePath (made if missing), with a
    ''' header row and the columns in UserMsg order, and points FilePath at that folder.
    ''' </summary>
    Public Shared Sub SaveUsers(ByVal pstrFilePath As String, ByVal pobjUsers() As UserDetails)
        Dim lobjLines As New System.Collections.Generic.List(Of String)
        ' The header has ten names, one more than UserMsg: ParticipantCode comes last, and the
        ' readers below select it by this name.
        lobjLines.Add("USID,USFirstName,USLastName,USLoginId,USBackOfficeId,USStatus,USType,USCreatedAt,IS_InstitutionClient,ParticipantCode")
        If pobjUsers IsNot Nothing Then
            For Each lobjUser As UserDetails In pobjUsers
                ' Fields are joined without quotes, so a value holding a comma would shift later
                ' columns. Status, type and created-at are written empty and every user is marked
                ' "N", so a smart search limited to institutional clients finds none of these
                ' rows.
                lobjLines.Add(String.Join(",", New String() {lobjUser.UserId, lobjUser.FirstName, lobjUser.LastName, lobjUser.LoginId, lobjUser.BackOfficeId, "", "", "", "N", lobjUser.ParticipantCode}))
            Next
        End If
        ' Creates the folder if it is missing; WriteAllLines then replaces any existing Users.txt,
        ' and a null pobjUsers yields a file with only the header.
        Directory.CreateDirectory(pstrFilePath)
        File.WriteAllLines(Path.Combine(pstrFilePath, "Users.txt"), lobjLines.ToArray)
        mstrFilePath = pstrFilePath
    End Sub

    ' Delete All the Users 
    Public Shared Sub ClearAllUsers()
        Dim objCommand As OleDbCommand
        Dim objOleDbCon As OleDbConnection = Nothing

        Try

            If DoseFileExists() = True Then
                ' Jet opens the folder as the database and treats the first row as column names,
                ' which lets the command name Users.txt as a table.
                objOleDbCon = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mstrFilePath & "\;Extended Properties=""text;HDR=YES;FMT=Delimited""")
                objOleDbCon.Open()
                objCommand = objOleDbCon.CreateCommand
                objCommand.CommandText = "Delete from Users.txt"

                objCommand.ExecuteNonQuery()
                ' The shared sub-user ids are cleared only after the delete has run; failures are
                ' only traced, and the connection is closed in Finally either way.
                mobjUserLoginDetails.SubUserIds = Nothing

            End If

        Catch exp As Exception
            Trace.WriteLine("Error while Clearing Users")
        Finally
            If (Not objOleDbCon Is Nothing) Then
                objOleDbCon.Close()
                objOleDbCon = Nothing
            End If
        End Try
    End Sub

    ''''Used for search
    Private Delegate Sub del_FetchUsers(ByVal pstrQuery As String)

    Public Event SearchedUsers(ByVal pstrUsers() As UserDetails)

    ''' <summary>
    ''' The connection argument is not used; the answer comes from Users.txt through
    ''' GetDataFromFile.
    ''' </summary>
    Public Function CheckForUsersWithOwnerId(ByVal pobjConnection As Finisar.SQLite.SQLiteConnection) As Boolean
        Return GetDataFromFile()
    End Function

    Private Function GetDataFromFile() As Boolean
        Dim blnReturn As Boolean = False
        Dim strQuery As String
        Dim dsUsers As New DataSet
        Dim objDataAdapter As OleDbDataAdapter = Nothing
        Dim objDataRow As DataRow
        Dim objUserDetails As UserDetails
        Dim intLoopCounter As Integer

        Try
            If DoseFileExists() = True Then
                ' The selected columns fix the positions read below: 0 id, 1 login id, 2
                ' back-office id, 3 first name, 4 last name.
                strQuery = "Select USID,USLoginid,USBackOfficeId,USFirstName,USLastName,USStatus,USType,USCreatedAt,IS_InstitutionClient,ParticipantCode from Users.txt"
                dsUsers.Tables.Add(JetTextDriver.TextQuery.Execute(mstrFilePath, strQuery))

                For intLoopCounter = 0 To dsUsers.Tables(0).Rows.Count - 1
                    objDataRow = dsUsers.Tables(0).Rows(intLoopCounter)
                    objUserDetails = New UserDetails
                    ' CStr throws on a DBNull id or login id, which ends the whole loop; rows
                    ' already added stay, and so does a True already set.
                    objUserDetails.UserId = CStr(objDataRow.Item(0))
                    objUserDetails.LoginId = CStr(objDataRow.Item(1))
                    objUserDetails.BackOfficeId = LocalDbUtility.GetStringValue(objDataRow.Item(2))
                    objUserDetails.FirstName = LocalDbUtility.GetStringValue(objDataRow.Item(3))
                    objUserDetails.LastName = LocalDbUtility.GetStringValue(objDataRow.Item(4))
                    If (objDataRow.Item("ParticipantCode") IsNot Nothing) AndAlso (objDataRow.Item("ParticipantCode") IsNot DBNull.Value) Then
                        objUserDetails.ParticipantCode = LocalDbUtility.GetStringValue(objDataRow.Item("ParticipantCode"))
                    End If
                    ' The lists are only appended to, never cleared here, so calling this twice on
                    ' one instance lists every user twice; a missing or empty file returns False.
                    mobjSubUsersIds.Add(CStr(objDataRow.Item(0)))
                    mobjSubUsersBackOfficeIds.Add(objDataRow.Item(2))
                    mobjSubUsersSmartDetailWithName.Add(objUserDetails)
                    mobjSubUsersLoginIds.Add(objDataRow.Item(1))
                    blnReturn = True
                Next
            End If
        Catch exp As Exception
            Trace.WriteLine("Error while fetching users from the textfile.. " & exp.Message)
        Finally
            If (Not myConnection Is Nothing) Then
                myConnection.Close()
            End If
            myConnection = Nothing
            If (Not objDataAdapter Is Nothing) Then
                objDataAdapter.Dispose()
            End If
            If (Not dsUsers Is Nothing) Then
                dsUsers = Nothing
            End If
        End Try

        Return blnReturn
    End Function

    Public Function GetDataWithBackOfficeId(ByVal pstrBackOfficeId As String) As UserDetails
        Dim objCommand As OleDbCommand
        Dim blnIsDataFound As Boolean = False
        Dim objDataReader As DataTableReader
        Dim objUserDetails As UserDetails
        ' Upper-cased so lookups are made in upper case, e.g. "ab12 " is sent as "AB12" after the
        ' trim below; a Nothing argument throws here, before the file check.
        pstrBackOfficeId = pstrBackOfficeId.ToUpper()
        If DoseFileExists() = True Then
            Dim strQuery As String = "Select TOP 1 USID,USLoginid,USBackOfficeId,USFirstName,USLastName,USStatus,USType,USCreatedAt,ParticipantCode from Users.txt where USBackOfficeId = ?"
            'Extended properties have been modified to create connection with the headers
            Try
                ' The value goes in as the ? parameter rather than being pasted into the SQL, and
                ' TOP 1 keeps only the first matching row.
                objDataReader = JetTextDriver.TextQuery.Execute(mstrFilePath, strQuery, pstrBackOfficeId.Trim.ToUpper()).CreateDataReader
                ' The result of Read is not checked: with no match, Item(0) throws after the new
                ' UserDetails exists, so the catch traces the error and that object is returned
                ' with no fields set.
                objDataReader.Read()
                objUserDetails = New UserDetails
                objUserDetails.UserId = CStr(objDataReader.Item(0))
                objUserDetails.LoginId = CStr(objDataReader.Item(1))
                objUserDetails.BackOfficeId = LocalDbUtility.GetStringValue(objDataReader.Item(2))
                objUserDetails.FirstName = LocalDbUtility.GetStringValue(objDataReader.Item(3))
                objUserDetails.LastName = LocalDbUtility.GetStringValue(objDataReader.Item(4))
                If (objDataReader.Item("ParticipantCode") IsNot Nothing) AndAlso (objDataReader.Item("ParticipantCode") IsNot DBNull.Value) Then
                    objUserDetails.ParticipantCode = LocalDbUtility.GetStringValue(objDataReader.Item("ParticipantCode"))
                End If

            Catch exp As Exception    'To handle the Null exceptions
                Trace.WriteLine("Error while fetching users & pstrBackOfficeId & from the textfile.. " & exp.Message)
            Finally
                If (Not myConnection Is Nothing) Then
                    myConnection.Close()
                End If
                myConnection = Nothing
                If (Not objCommand Is Nothing) Then
                    objCommand.Dispose()
                End If
            End Try
        End If
        ' When Users.txt is missing, the local is never assigned and its default value is
        ' returned.
        Return objUserDetails
    End Function

    Public Function FetchUsersForSmartSearch(ByVal pstrCharactersPressed As String, Optional ByVal pblnSearch_InstitutionalClients As Boolean = False, Optional ByVal pblnCheckInstitutionalFlag As Boolean = False) As Boolean


        If DoseFileExists() = True Then
            Dim strQuery As String
            Dim builder As New System.Text.StringBuilder
            ' Upper-cased, with each single quote doubled because the text is pasted inside quoted
            ' SQL literals, e.g. O'BR becomes O''BR.
            pstrCharactersPressed = pstrCharactersPressed.ToUpper.Replace("'", "''")
            builder.Append("Select Top 100 USID, USLOGINID,USBackOfficeId,USFirstName,USLastName,ParticipantCode  from Users.txt ")
            ' Each of the three columns is matched as a prefix: typing "sm" yields like 'SM%', so
            ' SMITH matches and ASMITH does not.
            builder.Append(" where ( ( UsBackOfficeId like  " & " '" & pstrCharactersPressed & "%'")
            builder.Append(" OR UsFirstName like  " & " '" & pstrCharactersPressed & "%' ")
            builder.Append(" OR UsLastName like  " & " '" & pstrCharactersPressed & "%' ) ")
            ' The institution filter applies only when pblnCheckInstitutionalFlag is set;
            ' pblnSearch_InstitutionalClients then picks 'Y' or 'N' and is otherwise ignored.
            If (pblnCheckInstitutionalFlag = True) Then
                If (pblnSearch_InstitutionalClients = True) Then
                    builder.Append(" and  IS_InstitutionClient = 'Y' ")
                Else
                    builder.Append(" and  IS_InstitutionClient = 'N' ")
                End If

            End If
            ' Closes the outer bracket opened before the OR group, so the optional filter is ANDed
            ' with the whole group.
            builder.Append(" ) ")
            builder.Append(" Order by UsBackOfficeId,UsFirstName,USLastName")
            strQuery = builder.ToString
            Dim mobjFetchCustomerDetails As New del_FetchUsers(AddressOf FetchUsersAsynchronously)
            ' BeginInvoke runs FetchUsersAsynchronously on a pool thread while this thread polls
            ' every 5 ms until it returns. The call therefore blocks only until the search thread
            ' has started, and users arrive later through SearchedUsers.
            Dim objResult As IAsyncResult = mobjFetchCustomerDetails.BeginInvoke(strQuery, Nothing, Nothing)
            While objResult.IsCompleted = False
                Thread.Sleep(5)
            End While
            mobjFetchCustomerDetails.EndInvoke(objResult)
        Else
            ' Without the file, the event still fires, with an empty array.
            Dim objUserDetails() As UserDetails = {}
            RaiseEvent SearchedUsers(objUserDetails)
        End If
        Return True
    End Function

    Private Sub FetchUsersAsynchronously(ByVal pstrQuery As String)
        ' Unhooked before Cancel, so a search still finishing cannot raise SearchedUsers with
        ' stale results once a newer one starts.
        If Not mobjFetchUser Is Nothing Then
            RemoveHandler mobjFetchUser.UsersSelectionFinished, AddressOf HandleUsersSelection
            mobjFetchUser.Cancel()
        End If

        ' The handler is added before Start so the result cannot arrive before anyone listens; an
        ' empty query only cancels the previous search.
        If pstrQuery.Trim.Length > 0 Then
            mobjFetchUser = New FetchUsers(mstrFilePath, pstrQuery)
            AddHandler mobjFetchUser.UsersSelectionFinished, AddressOf HandleUsersSelection
            mobjFetchUser.Start()
        End If
    End Sub

    Private Sub HandleUsersSelection(ByVal pobjUsers() As UserDetails)
        ' Runs on the FetchUsers worker thread, so SearchedUsers handlers run there too, not on
        ' the thread that called FetchUsersForSmartSearch.
        RaiseEvent SearchedUsers(pobjUsers)
    End Sub

    Public Shared Function GetMAXUserIdUnderThisOwner() As Long

        Dim strQuery As New System.Text.StringBuilder
        Dim objOleDbConn As OleDbConnection = Nothing
        Dim strResult As String
        Dim objResult As Object
        If (DoseFileExists()) Then
            Try
                strQuery.Append("SELECT MAX(").Append(constants.UserBean.f_Id).Append(") FROM ").Append("Users.txt")
                ' MAX returns one row holding one value, which is DBNull when the file has no data
                ' rows and then maps to 0.
                objResult = JetTextDriver.TextQuery.Execute(mstrFilePath, strQuery.ToString).Rows(0)(0)
                If objResult Is DBNull.Value Then
                    strResult = 0
                Else
                    strResult = objResult

                End If
            Catch ex As Exception
                strResult = 0
            Finally
                If (objOleDbConn IsNot Nothing) Then
                    objOleDbConn.Close()
                    objOleDbConn = Nothing
                End If
            End Try
            ' Any failure inside the Try also gives "0", but Long.Parse sits outside it, so a
            ' maximum that is not whole-number text reaches the caller as an exception; e.g. ids
            ' 3, 17 and 9 return 17.
            Return Long.Parse(strResult)
        End If
        ' A missing Users.txt also yields 0, the same as a file without users.
        Return 0
    End Function

End Class
