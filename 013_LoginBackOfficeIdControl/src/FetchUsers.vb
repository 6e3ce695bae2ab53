' Runs one query over a delimited text file on a background thread, turns each row into a
' UserDetails, and passes the list to listeners through UsersSelectionFinished. The caller
' constructs it with the folder and query, subscribes to the event, then calls Start. The shared
' mblnCancel flag is read by the worker before querying, before each row and before raising the
' event, so a cancelled search ends without raising it.
Option Explicit On 

Imports System.Data.OleDb
Imports System.Threading

Imports Microsoft.VisualBasic.Strings
Imports Utilities

''' <summary>
''' For Background search. Used in SmartSearch
''' </summary>
''' <remarks></remarks>
Public Class FetchUsers
    Private mblnCancel As Boolean
    Private mstrFilePath As String
    Private mstrQuery As String
    Private mobjUsersList As ArrayList
    Private mobjUsers() As UserDetails
    Private mobjThread As System.Threading.Thread

    ''''''managed data structures
    Private mobjMyConnection As OleDbConnection
    Private mobjDataAdapter As OleDbDataAdapter
    Private mobjCommand As OleDbCommand
    Private mobjReader As DataTableReader
    Private mobjDataSet As New DataSet

    Public Sub Cancel()
        mblnCancel = True
        ' The reader close and thread abort below run only while mobjMyConnection is set, and any
        ' exception they raise, including the abort itself, is swallowed.
        If Not mobjMyConnection Is Nothing Then

            Try
                If Not mobjReader Is Nothing Then
                    mobjReader.Close()
                End If
                mobjThread.Abort()
            Catch ex As Exception
                If Not (ex.Message.ToString = "Thread was being aborted") Then

                End If

            End Try

        End If
    End Sub

    Public ReadOnly Property Users() As UserDetails()
        Get
            Return mobjUsers
        End Get
    End Property

    Public Sub New(ByVal pstrFilePath As String, ByVal pstrQuery As String)
        mstrFilePath = pstrFilePath
        mstrQuery = pstrQuery
        mobjUsersList = New ArrayList
        ' Thread.Start can run only once, so each FetchUsers object serves a single search; User
        ' creates a new one for every search.
        mobjThread = New System.Threading.Thread(AddressOf DoWork)
        mobjThread.Name = "FetchUser " + Now.ToString
        mobjThread.Priority = ThreadPriority.Highest
    End Sub

    ''' <summary>
    ''' Starts the search. The caller handles UsersSelectionFinished first: a search started in the
    ''' constructor could finish before anyone listens, and its result was lost.
    ''' </summary>
    Public Sub Start()
        mobjThread.Start()
    End Sub

    Private Sub DoWork()
        Dim objUserDetails As UserDetails
        Try
            If Not mblnCancel Then
                mobjReader = JetTextDriver.TextQuery.Execute(mstrFilePath, mstrQuery).CreateDataReader

                While mobjReader.Read
                    If Not mblnCancel Then
                        objUserDetails = New UserDetails
                        Try
                            ' Columns are read by position, so the query must list id, login id,
                            ' back-office id, first name and last name first; a DBNull id or login
                            ' id makes CStr throw, and the empty catch skips that row.
                            objUserDetails.UserId = CStr(mobjReader.Item(0))
                            objUserDetails.LoginId = CStr(mobjReader.Item(1))
                            objUserDetails.BackOfficeId = LocalDbUtility.GetStringValue(mobjReader.Item(2))
                            objUserDetails.FirstName = LocalDbUtility.GetStringValue(mobjReader.Item(3))
                            objUserDetails.LastName = LocalDbUtility.GetStringValue(mobjReader.Item(4))
                            ' ParticipantCode is looked up by name and stays unset when null; a
                            ' query without that column throws here and so skips every row.
                            If (mobjReader.Item("ParticipantCode") IsNot Nothing) AndAlso (mobjReader.Item("ParticipantCode") IsNot DBNull.Value) Then
                                objUserDetails.ParticipantCode = LocalDbUtility.GetStringValue(mobjReader.Item("ParticipantCode"))
                            End If
                            mobjUsersList.Add(objUserDetails)
                        Catch exp As Exception    'To handle the Null exceptions

                        End Try
                    Else
                        ' Cancelling mid-loop discards rows already read, and the event below is
                        ' then not raised.
                        mobjUsersList.Clear()
                        Exit While
                    End If
                End While
            End If

        Catch exp As Exception
            ' A failed query is only traced; unless cancelled, the event still fires with the rows
            ' collected so far, possibly none.
            Trace.WriteLine("Error while fetching users from the textfile.. " & exp.Message)
        Finally
            If Not mobjReader Is Nothing Then
                mobjReader.Close()
                mobjReader = Nothing
            End If
            If (Not mobjMyConnection Is Nothing) Then
                mobjMyConnection.Close()
            End If
            mobjMyConnection = Nothing
            If (Not mobjCommand Is Nothing) Then
                mobjCommand = Nothing
            End If
        End Try

        If Not mblnCancel Then
            ' Raised on the worker thread, so handlers run there; ToArray with the element type
            ' yields a UserDetails array rather than Object().
            RaiseEvent UsersSelectionFinished(mobjUsersList.ToArray(GetType(UserDetails)))

        End If
    End Sub

    Public Event UsersSelectionFinished(ByVal pobjUsers() As UserDetails)

End Class
