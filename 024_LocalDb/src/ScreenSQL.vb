''' <summary>
''' The fields of one screen for one user from the local SQL Server databases (LDB mode): table
''' ScreenFields of the screens database and table UserScreenFields of the user's database. It also
''' gives the Select Columns dialog its pre-edit records and saves the user's choice. Without a
''' connection the screen has no fields and the pre-edit reply is an error.
''' </summary>
Public Class ScreenSQL

    ''' <summary>One field of a screen.</summary>
    Public Class ScreenField
        Public Property Id() As Long
        Public Property Name() As String = ""
        Public Property DisplayName() As String = ""
        Public Property DataType() As Integer
        Public Property Width() As Integer
        Public Property Position() As Integer
    End Class

    Private mlngUserId As Long
    Private mintScreenId As Integer
    Private mobjScreensCon As SqlConnection
    Private mobjUserScreenFieldsCon As SqlConnection
    Private mobjScreenFieldsArray As New ArrayList
    ''' <summary>SFID -> USFPosition of the user's own rows.</summary>
    Private mobjUserPositions As New Hashtable

    Public Sub New(ByVal plngUserId As Long, ByVal pintScreenId As Integer, ByVal pobjScreensCon As SqlConnection, ByVal pobjUserScreenFieldsCon As SqlConnection)
        mlngUserId = plngUserId
        mintScreenId = pintScreenId
        mobjScreensCon = pobjScreensCon
        mobjUserScreenFieldsCon = pobjUserScreenFieldsCon
        LoadFields()
    End Sub

    ''' <summary>Reads the screen's fields and the user's own positions again (after the user changed the columns).</summary>
    Public Sub ColumnSettingChanged()
        LoadFields()
    End Sub

    ''' <summary>The fields the user shows, in the user's order (every field of the screen while the user has none of his own).</summary>
    Public ReadOnly Property GetUserScreenFields() As ArrayList
        Get
            Dim lobjFields As New ArrayList
            For Each lobjField As ScreenField In mobjScreenFieldsArray
                If mobjUserPositions.Count = 0 OrElse mobjUserPositions.Contains(lobjField.Id) Then lobjFields.Add(lobjField)
            Next
            lobjFields.Sort(New PositionComparer)
            Return lobjFields
        End Get
    End Property

    Private Sub LoadFields()
        mobjScreenFieldsArray = New ArrayList
        mobjUserPositions = New Hashtable
        Try
            If mobjScreensCon Is Nothing Then Exit Sub
            If mobjScreensCon.State <> ConnectionState.Open Then mobjScreensCon.Open()
            Dim lobjCommand As New SqlCommand("SELECT SFID, SFName, SFDisplayName, SFDataType, SFWidth, SFPosition FROM " & General.TABLE_SCREEN_FIELDS & " WHERE SFSCRID = @ScrId ORDER BY SFPosition", mobjScreensCon)
            lobjCommand.Parameters.AddWithValue("@ScrId", mintScreenId)
            Using lobjReader As SqlDataReader = lobjCommand.ExecuteReader()
                While lobjReader.Read()
                    Dim lobjField As New ScreenField
                    lobjField.Id = CLng(lobjReader(0))
                    lobjField.Name = CStr(lobjReader(1))
                    lobjField.DisplayName = CStr(lobjReader(2))
                    lobjField.DataType = CInt(lobjReader(3))
                    lobjField.Width = If(IsDBNull(lobjReader(4)), 0, CInt(lobjReader(4)))
                    lobjField.Position = If(IsDBNull(lobjReader(5)), 0, CInt(lobjReader(5)))
                    mobjScreenFieldsArray.Add(lobjField)
                End While
            End Using
            If mobjUserScreenFieldsCon Is Nothing Then Exit Sub
            If mobjUserScreenFieldsCon.State <> ConnectionState.Open Then mobjUserScreenFieldsCon.Open()
            lobjCommand = New SqlCommand("SELECT USFSFID, USFPosition FROM UserScreenFields WHERE USFUSID = @UsId AND USFSCRID = @ScrId", mobjUserScreenFieldsCon)
            lobjCommand.Parameters.AddWithValue("@UsId", mlngUserId)
            lobjCommand.Parameters.AddWithValue("@ScrId", mintScreenId)
            Using lobjReader As SqlDataReader = lobjCommand.ExecuteReader()
                While lobjReader.Read()
                    mobjUserPositions(CLng(lobjReader(0))) = CInt(lobjReader(1))
                End While
            End Using
            For Each lobjField As ScreenField In mobjScreenFieldsArray
                If mobjUserPositions.Contains(lobjField.Id) Then lobjField.Position = CInt(mobjUserPositions(lobjField.Id))
            Next
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Error while reading the screen fields of screen " & mintScreenId & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>The screen's fields (ScreenField), in screen order.</summary>
    Public ReadOnly Property ScreenFieldsArray() As ArrayList
        Get
            Return mobjScreenFieldsArray
        End Get
    End Property

    ''' <summary>
    ''' The pre-edit reply of the Select Columns dialog: record 0 "0||count", then one record per
    ''' field: the 15 UserScreenFields values (USFID .. USFROWSTATE, the width in USFFIELD3), the
    ''' display name, "Y" (removable) and "Y"/"N" (shown). A user without rows, or pblnSetToDefault,
    ''' shows every field.
    ''' </summary>
    Public Function GetPreEditUserScreenFields(ByVal pblnSetToDefault As Boolean) As String
        If mobjScreensCon Is Nothing Then Return "1|The local screens database is not connected"
        Dim lobjBuilder As New System.Text.StringBuilder
        lobjBuilder.Append("0||" & mobjScreenFieldsArray.Count)
        Dim lblnShowAll As Boolean = pblnSetToDefault OrElse mobjUserPositions.Count = 0
        For Each lobjField As ScreenField In mobjScreenFieldsArray
            Dim lblnShown As Boolean = lblnShowAll OrElse mobjUserPositions.Contains(lobjField.Id)
            lobjBuilder.Append("~" & String.Join("|", New String() {"0", CStr(mlngUserId), CStr(ScreenConstants.MODE_THICK_CLIENT), CStr(mintScreenId), CStr(lobjField.Id), CStr(lobjField.Position), _
                                                                   "", "", "", "", "", "", CStr(lobjField.Width), "", "", lobjField.DisplayName, "Y", If(lblnShown, "Y", "N")}))
        Next
        Return lobjBuilder.ToString
    End Function

    ''' <summary>
    ''' Saves the user's columns from the dialog's string: record 0 "0||count", then records of 15
    ''' values in UserScreenFields order. The user's rows of this screen are replaced by the
    ''' records that name a field (USFSFID).
    ''' </summary>
    Public Sub SetPreEditUserScreenFields(ByVal pstrData As String)
        If mobjUserScreenFieldsCon Is Nothing Then Throw New InvalidOperationException("The local user database is not connected")
        If mobjUserScreenFieldsCon.State <> ConnectionState.Open Then mobjUserScreenFieldsCon.Open()
        Dim lstrRecords() As String = pstrData.Split("~"c)
        Dim lobjCommand As New SqlCommand("DELETE FROM UserScreenFields WHERE USFUSID = @UsId AND USFSCRID = @ScrId", mobjUserScreenFieldsCon)
        lobjCommand.Parameters.AddWithValue("@UsId", mlngUserId)
        lobjCommand.Parameters.AddWithValue("@ScrId", mintScreenId)
        lobjCommand.ExecuteNonQuery()
        mobjUserPositions.Clear()
        For i As Integer = 1 To lstrRecords.Length - 1
            Dim lstrFields() As String = lstrRecords(i).Split("|"c)
            If lstrFields.Length < 6 OrElse lstrFields(4).Trim = "" Then Continue For
            lobjCommand = New SqlCommand("INSERT INTO UserScreenFields (USFID, USFUSID, USFModeId, USFSCRID, USFSFID, USFPosition, USFCreatedBy, USFCreatedAt, USFFIELD3, USFROWSTATE) " & _
                                         "VALUES (@Id, @UsId, @ModeId, @ScrId, @SfId, @Position, @UsId, GETDATE(), @Width, 0)", mobjUserScreenFieldsCon)
            lobjCommand.Parameters.AddWithValue("@Id", i)
            lobjCommand.Parameters.AddWithValue("@UsId", mlngUserId)
            lobjCommand.Parameters.AddWithValue("@ModeId", ScreenConstants.MODE_THICK_CLIENT)
            lobjCommand.Parameters.AddWithValue("@ScrId", mintScreenId)
            lobjCommand.Parameters.AddWithValue("@SfId", CLng(lstrFields(4)))
            lobjCommand.Parameters.AddWithValue("@Position", If(IsNumeric(lstrFields(5)), CInt(lstrFields(5)), i - 1))
            lobjCommand.Parameters.AddWithValue("@Width", If(lstrFields.Length > 12, lstrFields(12), ""))
            lobjCommand.ExecuteNonQuery()
            mobjUserPositions(CLng(lstrFields(4))) = If(IsNumeric(lstrFields(5)), CInt(lstrFields(5)), i - 1)
        Next
    End Sub

#Region "Net position (LDB mode)"
    ''' <summary>Asks the host for the connection of the transaction database that holds the net position view.</summary>
    Public Event GetDatabaseConnection(ByRef pobjDatabaseConn As SqlConnection, ByVal pintScreenId As Integer)

    ''' <summary>Column display name (upper case) -> field index in a net position record (-1: no field, shown as "0").</summary>
    Public Property NameLocationMap() As Hashtable

    Private mstrFullData As String = ""

    ''' <summary>The list reply built by ProcessHeaderData.</summary>
    Public ReadOnly Property FullData() As String
        Get
            Return mstrFullData
        End Get
    End Property

    ''' <summary>
    ''' Builds FullData, a list reply of the screen's columns (records 1-4: display names, types,
    ''' widths, positions; in screen order) with one row per net position record: the records of
    ''' pobjRecordHelper when given, else the records kept in the net position view (newest first).
    ''' Each column takes the record field NameLocationMap names for it. The where clause names
    ''' fields inside the kept records, which the view does not have as columns, so it is not
    ''' applied here.
    ''' </summary>
    Public Sub ProcessHeaderData(ByVal pstrWhereClause As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
        Dim lobjFields As New ArrayList(mobjScreenFieldsArray)
        lobjFields.Sort(New PositionComparer)
        Dim lobjRecords As New List(Of String())
        If pobjRecordHelper IsNot Nothing Then
            For i As Integer = 0 To pobjRecordHelper.numberOfRecords() - 1
                lobjRecords.Add(pobjRecordHelper.getRecord(i))
            Next
        Else
            Dim lobjConnection As SqlConnection = Nothing
            RaiseEvent GetDatabaseConnection(lobjConnection, mintScreenId)
            If lobjConnection IsNot Nothing Then
                Dim lobjCommand As New SqlCommand("SELECT NPMData FROM " & General.VIEW_VVNETPOSITON_ID & " ORDER BY NPMID DESC", lobjConnection)
                Using lobjReader As SqlDataReader = lobjCommand.ExecuteReader()
                    While lobjReader.Read()
                        lobjRecords.Add(New RecordSplitter.RecordHelper(CStr(lobjReader(0))).getRecord(0))
                    End While
                End Using
            End If
        End If
        Dim lstrNames, lstrTypes, lstrWidths, lstrPositions As New List(Of String)
        For Each lobjField As ScreenField In lobjFields
            lstrNames.Add(lobjField.DisplayName)
            lstrTypes.Add(If(lobjField.DataType = ScreenFieldBean.DATA_TYPE_INTEGER OrElse lobjField.DataType = ScreenFieldBean.DATA_TYPE_DOUBLE, "SRNO", "SLAO"))
            lstrWidths.Add(CStr(lobjField.Width))
            lstrPositions.Add(CStr(lobjField.Position))
        Next
        Dim lobjBuilder As New System.Text.StringBuilder
        lobjBuilder.Append("0||" & lobjRecords.Count & "|" & lobjFields.Count & "~")
        lobjBuilder.Append(String.Join("|", lstrNames) & "~" & String.Join("|", lstrTypes) & "~" & String.Join("|", lstrWidths) & "~" & String.Join("|", lstrPositions))
        For Each lstrRecord As String() In lobjRecords
            Dim lstrRow As New List(Of String)
            For Each lobjField As ScreenField In lobjFields
                Dim lintIndex As Integer = -1
                If NameLocationMap IsNot Nothing AndAlso NameLocationMap.Contains(lobjField.DisplayName.Trim.ToUpper) Then lintIndex = CInt(NameLocationMap(lobjField.DisplayName.Trim.ToUpper))
                lstrRow.Add(If(lintIndex >= 0 AndAlso lintIndex < lstrRecord.Length, lstrRecord(lintIndex), "0"))
            Next
            lobjBuilder.Append("~" & String.Join("|", lstrRow))
        Next
        mstrFullData = lobjBuilder.ToString
    End Sub

    Private Class PositionComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return CType(x, ScreenField).Position.CompareTo(CType(y, ScreenField).Position)
        End Function
    End Class
#End Region
End Class
