''' <summary>
''' Window locations and sizes per user, as rows of the UserWindowSettings table in the user's
''' SQL Server database (UserScreenFields_Express, as UserSettingsSQL), used in LDB mode: one row per window name.
''' </summary>
Public Class UserWindowSettingsSQL

    Private Const TABLE_NAME As String = "UserWindowSettings"
    Private Const CREATE_TABLE As String = "IF OBJECT_ID('UserWindowSettings') IS NULL CREATE TABLE UserWindowSettings (UWSName VARCHAR(100) PRIMARY KEY, UWSX INTEGER, UWSY INTEGER, UWSWidth INTEGER, UWSHeight INTEGER)"

    ''' <summary>opens the user's database and makes sure the table is there</summary>
    Public Shared Function OpenTable(ByRef pobjConnection As System.Data.SqlClient.SqlConnection, ByVal plngUserIdForConnection As Long) As Boolean
        Try
            If pobjConnection Is Nothing OrElse pobjConnection.State = ConnectionState.Closed Then
                Utilities.LocalDbUtilitySQL.OpenUserSpecificDatabase(pobjConnection, plngUserIdForConnection, "UserScreenFields_Express", False, "")
            End If
            Execute(pobjConnection, CREATE_TABLE, Nothing)
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in UserWindowSettingsSQL.OpenTable : " + ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the windows of the table (name -> GUI.WindowLocationAndSize). With
    ''' pblnReplaceAll the table then holds exactly these windows; otherwise only these rows are
    ''' written and the others stay.
    ''' </summary>
    Public Shared Function SaveWindowsLocationAndSize(ByRef pobjConnection As System.Data.SqlClient.SqlConnection, ByVal pobjWindows As Hashtable, ByVal pblnReplaceAll As Boolean) As Boolean
        Try
            If pobjWindows Is Nothing Then Return False
            Execute(pobjConnection, CREATE_TABLE, Nothing)
            If pblnReplaceAll Then Execute(pobjConnection, "DELETE FROM " & TABLE_NAME, Nothing)
            For Each objEntry As DictionaryEntry In pobjWindows
                Dim objWindow As GUI.WindowLocationAndSize = CType(objEntry.Value, GUI.WindowLocationAndSize)
                Execute(pobjConnection, "DELETE FROM " & TABLE_NAME & " WHERE UWSName = @name", New Object() {"@name", CStr(objEntry.Key)})
                Execute(pobjConnection, "INSERT INTO " & TABLE_NAME & " (UWSName, UWSX, UWSY, UWSWidth, UWSHeight) VALUES (@name, @x, @y, @w, @h)",
                        New Object() {"@name", CStr(objEntry.Key), "@x", objWindow.Location.X, "@y", objWindow.Location.Y, "@w", objWindow.Size.Width, "@h", objWindow.Size.Height})
            Next
            Return True
        Catch ex As Exception
            Trace.WriteLine("Error in UserWindowSettingsSQL.SaveWindowsLocationAndSize : " + ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the saved windows (name -> GUI.WindowLocationAndSize), all of them or the one named.
    ''' Returns an empty table when nothing is saved or the table cannot be read.
    ''' </summary>
    Public Shared Function GetWindowsLocationAndSize(ByRef pobjConnection As System.Data.SqlClient.SqlConnection, ByVal plngUserId As Long, Optional ByVal pstrWindowName As String = "") As Hashtable
        Dim objWindows As New Hashtable
        Dim objCommand As IDbCommand = Nothing
        Dim objReader As IDataReader = Nothing
        Try
            If pobjConnection Is Nothing OrElse pobjConnection.State = ConnectionState.Closed Then OpenTable(pobjConnection, plngUserId)
            Execute(pobjConnection, CREATE_TABLE, Nothing)
            objCommand = CType(pobjConnection, IDbConnection).CreateCommand()
            objCommand.CommandText = "SELECT UWSName, UWSX, UWSY, UWSWidth, UWSHeight FROM " & TABLE_NAME
            objReader = objCommand.ExecuteReader()
            While objReader.Read()
                Dim strName As String = CStr(objReader.GetValue(0))
                If pstrWindowName = "" OrElse String.Compare(strName, pstrWindowName, True) = 0 Then
                    objWindows(strName) = New GUI.WindowLocationAndSize(strName, CInt(objReader.GetValue(1)), CInt(objReader.GetValue(2)), CInt(objReader.GetValue(3)), CInt(objReader.GetValue(4)))
                End If
            End While
        Catch ex As Exception
            Trace.WriteLine("Error in UserWindowSettingsSQL.GetWindowsLocationAndSize : " + ex.Message)
        Finally
            If objReader IsNot Nothing Then objReader.Close()
            If objCommand IsNot Nothing Then objCommand.Dispose()
        End Try
        Return objWindows
    End Function

    ''' <summary>runs one statement; pobjParameters holds name, value, name, value ...</summary>
    Private Shared Sub Execute(ByVal pobjConnection As IDbConnection, ByVal pstrSQL As String, ByVal pobjParameters() As Object)
        Dim objCommand As IDbCommand = pobjConnection.CreateCommand()
        Try
            objCommand.CommandText = pstrSQL
            If pobjParameters IsNot Nothing Then
                For intIndex As Integer = 0 To pobjParameters.Length - 1 Step 2
                    Dim objParameter As IDbDataParameter = objCommand.CreateParameter()
                    objParameter.ParameterName = CStr(pobjParameters(intIndex))
                    objParameter.Value = pobjParameters(intIndex + 1)
                    objCommand.Parameters.Add(objParameter)
                Next
            End If
            objCommand.ExecuteNonQuery()
        Finally
            objCommand.Dispose()
        End Try
    End Sub

End Class
