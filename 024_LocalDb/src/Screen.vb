''' <summary>
''' The fields of one screen for one user, from the local SQLite databases: the screens database
''' (table ScreenFields) and the user's screen-field database (table UserScreenFields). Where no
''' connection is handed over, the databases beside the program are opened. A user's own row for a
''' field gives its position; fields the user has none for keep the screen's.
''' </summary>
Public Class Screen

    ''' <summary>One field of a screen.</summary>
    Public Class ScreenField
        ''' <summary>
        ''' SFID of the screens database. User rows are matched to it through USFSFID.
        ''' </summary>
        Public Property Id() As Long
        Public Property Name() As String = ""
        Public Property DisplayName() As String = ""
        ''' <summary>ScreensConstants.DataType / ScreenFieldBean.DATA_TYPE_* code.</summary>
        Public Property DataType() As Integer
        Public Property Width() As Integer
        ''' <summary>
        ''' Starts as the screen's SFPosition and is overwritten by the user's USFPosition when a
        ''' user row exists.
        ''' </summary>
        Public Property Position() As Integer
        ''' <summary>"R" or "L": the alignment flag of SFType (4th of its 7 flags, "1" = right).</summary>
        Public Property Alignment() As String = "L"
    End Class

    ''' <summary>
    ''' Filled by the constructor. It stays empty when the screens database is missing, and it keeps
    ''' any fields read before an error.
    ''' </summary>
    Private mobjScreenFieldsArray As New ArrayList

    Public Sub New(ByVal plngUserId As Long, ByVal pintScreenId As Integer, ByVal pobjScreensCon As Finisar.SQLite.SQLiteConnection, ByVal pobjUserScreenFieldsCon As Finisar.SQLite.SQLiteConnection)
        Try
            If pobjScreensCon Is Nothing Then
                ' Exit Sub here leaves the constructor itself, so ApplyUserPositions is skipped
                ' and the list stays empty.
                If Not IO.File.Exists(IO.Path.Combine(Utilities.LocalDbUtility.DatabaseFolder, General.DATABASE_SCREENS & ".db")) Then Exit Sub
                Utilities.LocalDbUtility.OpenDatabase(pobjScreensCon, General.DATABASE_SCREENS, False)
            End If
            ' A connection passed in closed is opened here and not closed again; the caller keeps
            ' it.
            If pobjScreensCon.State <> ConnectionState.Open Then pobjScreensCon.Open()
            Dim lobjCommand As Finisar.SQLite.SQLiteCommand = pobjScreensCon.CreateCommand()
            ' The screen id is passed as a parameter, and ORDER BY SFPosition fixes the list
            ' order.
            lobjCommand.CommandText = "SELECT SFID, SFName, SFDisplayName, SFDataType, SFWidth, SFPosition, SFType FROM " & General.TABLE_SCREEN_FIELDS & " WHERE SFSCRID = @ScrId ORDER BY SFPosition"
            Dim lobjParameter As Common.DbParameter = lobjCommand.CreateParameter()
            lobjParameter.ParameterName = "@ScrId"
            lobjParameter.Value = pintScreenId
            lobjCommand.Parameters.Add(lobjParameter)
            Dim lobjReader As Finisar.SQLite.SQLiteDataReader = lobjCommand.ExecuteReader()
            While lobjReader.Read()
                Dim lobjField As New ScreenField
                ' A NULL in id, name, display name or data type makes the conversion throw; the
                ' catch then keeps the fields already added.
                lobjField.Id = CLng(lobjReader(0))
                lobjField.Name = CStr(lobjReader(1))
                lobjField.DisplayName = CStr(lobjReader(2))
                lobjField.DataType = CInt(lobjReader(3))
                ' A NULL width or position becomes 0.
                lobjField.Width = If(IsDBNull(lobjReader(4)), 0, CInt(lobjReader(4)))
                lobjField.Position = If(IsDBNull(lobjReader(5)), 0, CInt(lobjReader(5)))
                Dim lstrType As String = If(IsDBNull(lobjReader(6)), "", CStr(lobjReader(6)))
                ' For example, SFType "0001000" has "1" at index 3 and gives "R". A value of three
                ' characters or fewer stays "L".
                If lstrType.Length > 3 AndAlso lstrType.Substring(3, 1) = "1" Then lobjField.Alignment = "R"
                mobjScreenFieldsArray.Add(lobjField)
            End While
            lobjReader.Close()
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Error while reading the screen fields of screen " & pintScreenId & ": " & ex.Message)
        End Try
        ' Runs even after a read error, provided at least one field was read.
        ApplyUserPositions(plngUserId, pintScreenId, pobjUserScreenFieldsCon)
    End Sub

    Private Sub ApplyUserPositions(ByVal plngUserId As Long, ByVal pintScreenId As Integer, ByVal pobjUserScreenFieldsCon As Finisar.SQLite.SQLiteConnection)
        If mobjScreenFieldsArray.Count = 0 Then Exit Sub
        Try
            If pobjUserScreenFieldsCon Is Nothing Then
                ' When the user's database cannot be opened, every field keeps the screen's
                ' position.
                If Not Utilities.LocalDbUtility.OpenUserSpecificDatabase(pobjUserScreenFieldsCon, plngUserId, General.DATABASE_USER_SCREEN_FIELDS, False) Then Exit Sub
            End If
            If pobjUserScreenFieldsCon.State <> ConnectionState.Open Then pobjUserScreenFieldsCon.Open()
            Dim lobjCommand As Finisar.SQLite.SQLiteCommand = pobjUserScreenFieldsCon.CreateCommand()
            lobjCommand.CommandText = "SELECT USFSFID, USFPosition FROM UserScreenFields WHERE USFUSID = @UsId AND USFSCRID = @ScrId"
            ' Both values are bound as parameters, one pair per placeholder.
            For Each lobjPair As Object() In {New Object() {"@UsId", plngUserId}, New Object() {"@ScrId", pintScreenId}}
                Dim lobjParameter As Common.DbParameter = lobjCommand.CreateParameter()
                lobjParameter.ParameterName = CStr(lobjPair(0))
                lobjParameter.Value = lobjPair(1)
                lobjCommand.Parameters.Add(lobjParameter)
            Next
            Dim lobjReader As Finisar.SQLite.SQLiteDataReader = lobjCommand.ExecuteReader()
            While lobjReader.Read()
                For Each lobjField As ScreenField In mobjScreenFieldsArray
                    ' Each user row updates the field with the same Id; rows for unknown ids
                    ' change nothing. For example, row (12, 3) sets Position 3 on field 12. The
                    ' list is not re-sorted afterwards.
                    If lobjField.Id = CLng(lobjReader(0)) Then lobjField.Position = CInt(lobjReader(1))
                Next
            End While
            lobjReader.Close()
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Error while reading the user's screen fields: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The screen's fields (ScreenField), in screen order.</summary>
    Public ReadOnly Property ScreenFieldsArray() As ArrayList
        Get
            ' Returns the live list itself, so changes made by a caller show in this object.
            Return mobjScreenFieldsArray
        End Get
    End Property
End Class
