' Stand-in trading server: the column choices of the grids' "Select Columns" dialog (009 frmScreenFields),
' kept per user as posted in data/userscreenfields.txt (made on the first save).
''' <summary>
''' EditUserScreenFields keeps the posted blocks (USFID&lt;n&gt; .. USFROWSTATE&lt;n&gt;, "rowcount" of them)
''' that name a field as the user's columns of that screen; PreEditUserScreenFields answers "0||n" and
''' one 18-field record per field of the screen (the 15 user-screen-field values, then display name,
''' removable Y/N, shown Y/N): the user's columns first in their order, then the screen's other fields.
''' The screen's fields come from the shipped Screens database (Screens.db, table ScreenFields).
''' </summary>
Public NotInheritable Class ScreenFieldServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Const FILE_NAME As String = "userscreenfields.txt"
    Private Const SCREENS_DATABASE As String = "Screens.db"
    Private Const NUMBER_OF_FIELDS As Integer = 15
    Private Const FIELD_ID As Integer = 0
    Private Const FIELD_USER As Integer = 1
    Private Const FIELD_MODE As Integer = 2
    Private Const FIELD_SCREEN As Integer = 3
    Private Const FIELD_SFID As Integer = 4
    Private Const FIELD_POSITION As Integer = 5
    Private Const FIELD_CREATEDBY As Integer = 6
    Private Const FIELD_CREATEDAT As Integer = 7
    Private Const FIELD_UPDATEDBY As Integer = 8
    Private Const FIELD_UPDATEDAT As Integer = 9
    Private Const FIELD_WIDTH As Integer = 12
    Private Shared ReadOnly mobjFileLock As New Object

    ''' <summary>One field of a screen as the Screens database lists it.</summary>
    Private Class ScreenField
        Public Id As String
        Public DisplayName As String
        Public Type As String
        Public Width As String
    End Class

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("ScreenConstants", "URL_PRE_EDIT_USER_SCREEN_FIELD", "PreEditUserScreenFields"), AddressOf PreEdit)
        pobjRegistry.Register(ServerNames.Get("ScreenConstants", "URL_EDIT_USER_SCREEN_FIELDS", "EditUserScreenFields"), AddressOf Edit)
    End Sub

    ''' <summary>The posted names of the 15 values of a block, in record order (UserScreenFieldBean).</summary>
    Private Shared Function FieldNames() As String()
        Return {ServerNames.Get("UserScreenFieldBean", "f_Id", "USFID"), ServerNames.Get("UserScreenFieldBean", "f_UsId", "USFUSID"),
                ServerNames.Get("UserScreenFieldBean", "f_ModeId", "USFModeId"), ServerNames.Get("UserScreenFieldBean", "f_ScrId", "USFSCRID"),
                ServerNames.Get("UserScreenFieldBean", "f_SfId", "USFSFID"), ServerNames.Get("UserScreenFieldBean", "f_Position", "USFPosition"),
                ServerNames.Get("UserScreenFieldBean", "f_CreatedBy", "USFCreatedBy"), ServerNames.Get("UserScreenFieldBean", "f_CreatedAt", "USFCreatedAt"),
                ServerNames.Get("UserScreenFieldBean", "f_LastUpdatedBy", "USFLastUpdatedBy"), ServerNames.Get("UserScreenFieldBean", "f_LastUpdatedAt", "USFLastUpdatedAt"),
                ServerNames.Get("UserScreenFieldBean", "f_Field1", "USFFIELD1"), ServerNames.Get("UserScreenFieldBean", "f_Field2", "USFFIELD2"),
                ServerNames.Get("UserScreenFieldBean", "f_Field3", "USFFIELD3"), ServerNames.Get("UserScreenFieldBean", "f_Field4", "USFFIELD4"),
                ServerNames.Get("UserScreenFieldBean", "f_RowState", "USFROWSTATE")}
    End Function

    ''' <summary>The Screens database: in the data folder, beside it, or in a bin/ folder above the server.</summary>
    Private Shared Function ScreensDatabase(ByVal r As ServletRequest) As String
        Dim lobjFolders As New List(Of String) From {r.Store.DataFolder, Path.GetDirectoryName(Path.GetFullPath(r.Store.DataFolder))}
        Dim lstrFolder As String = Path.GetDirectoryName(GetType(ScreenFieldServlets).Assembly.Location)
        Do While Not String.IsNullOrEmpty(lstrFolder)
            lobjFolders.Add(lstrFolder)
            lobjFolders.Add(Path.Combine(lstrFolder, "bin"))
            lstrFolder = Path.GetDirectoryName(lstrFolder)
        Loop
        Return lobjFolders.Select(Function(f) Path.Combine(f, SCREENS_DATABASE)).FirstOrDefault(Function(p) File.Exists(p))
    End Function

    ''' <summary>The fields of a screen in their screen order, read through Mono's SQLite provider.</summary>
    Private Shared Function ScreenFields(ByVal r As ServletRequest, ByVal pstrScreenId As String) As List(Of ScreenField)
        Dim lobjFields As New List(Of ScreenField)
        Dim lstrDatabase As String = ScreensDatabase(r)
        If lstrDatabase Is Nothing Then Return lobjFields
        Dim lobjType As Type = Assembly.Load("Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756").GetType("Mono.Data.Sqlite.SqliteConnection", True)
        Using lobjConnection As Data.Common.DbConnection = CType(Activator.CreateInstance(lobjType, "Data Source=" & lstrDatabase), Data.Common.DbConnection)
            lobjConnection.Open()
            Using lobjCommand As Data.Common.DbCommand = lobjConnection.CreateCommand()
                lobjCommand.CommandText = "SELECT SFID, SFDisplayName, SFType, SFWidth FROM ScreenFields WHERE SFSCRID = @screen ORDER BY SFPosition, SFID"
                Dim lobjParameter As Data.Common.DbParameter = lobjCommand.CreateParameter()
                lobjParameter.ParameterName = "@screen"
                lobjParameter.Value = CLng(Val(pstrScreenId))
                lobjCommand.Parameters.Add(lobjParameter)
                Using lobjReader As Data.Common.DbDataReader = lobjCommand.ExecuteReader()
                    Do While lobjReader.Read()
                        lobjFields.Add(New ScreenField With {.Id = CStr(lobjReader(0)), .DisplayName = CStr(If(IsDBNull(lobjReader(1)), "", lobjReader(1))),
                                                             .Type = CStr(If(IsDBNull(lobjReader(2)), "", lobjReader(2))), .Width = CStr(If(IsDBNull(lobjReader(3)), "", lobjReader(3)))})
                    Loop
                End Using
            End Using
        End Using
        Return lobjFields
    End Function

    ''' <summary>A flag of the type string, counted from 0 at its right end (ScreensConstants.SFTypePosition): DEFAULT 6, REMOVABLE 5.</summary>
    Private Shared Function Flag(ByVal pstrType As String, ByVal pintPosition As Integer) As String
        Dim lintIndex As Integer = If(pstrType, "").Length - 1 - pintPosition
        If lintIndex < 0 Then Return "Y"
        Return If(pstrType(lintIndex) = "0"c, "N", "Y")
    End Function

    ''' <summary>All kept choices: one line each, the 15 values of a block joined by "|".</summary>
    Private Shared Function Load(ByVal r As ServletRequest) As List(Of String())
        Dim lobjRows As New List(Of String())
        Dim lstrPath As String = Path.Combine(r.Store.DataFolder, FILE_NAME)
        If Not File.Exists(lstrPath) Then Return lobjRows
        For Each lstrLine As String In File.ReadAllLines(lstrPath)
            If lstrLine.Trim().Length = 0 OrElse lstrLine.StartsWith("#") Then Continue For
            Dim larrFields() As String = lstrLine.Split("|"c)
            ReDim Preserve larrFields(NUMBER_OF_FIELDS - 1)
            lobjRows.Add(larrFields.Select(Function(f) If(f, "")).ToArray())
        Next
        Return lobjRows
    End Function

    Private Shared Function Owns(ByVal parrRow() As String, ByVal pstrUser As String, ByVal pstrMode As String, ByVal pstrScreen As String) As Boolean
        Return parrRow(FIELD_USER).Trim() = pstrUser.Trim() AndAlso parrRow(FIELD_MODE).Trim() = pstrMode.Trim() AndAlso parrRow(FIELD_SCREEN).Trim() = pstrScreen.Trim()
    End Function

    Public Shared Function Edit(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim larrNames() As String = FieldNames()
        Dim lintCount As Integer = CInt(Val(r(ServerNames.Get("ScreenConstants", "PARAMROWCOUNT", "rowcount"))))
        Dim lobjPosted As New List(Of String())
        For lintIndex As Integer = 0 To lintCount - 1
            Dim lintBlock As Integer = lintIndex
            lobjPosted.Add(larrNames.Select(Function(n) ListLayout.Clean(r(n & lintBlock)).Trim()).ToArray())
        Next
        ' A block without a field is a column taken off; the ones that name a field are the user's columns.
        Dim lobjChosen As List(Of String()) = lobjPosted.Where(Function(b) b(FIELD_SFID).Length > 0).ToList()
        Dim lobjFirst As String() = lobjChosen.FirstOrDefault()
        If lobjFirst Is Nothing Then Return "1|Please select at least one column"
        Dim lstrUser As String = If(lobjFirst(FIELD_USER).Length > 0, lobjFirst(FIELD_USER), CStr(lobjSession.User.UserId))
        Dim lstrMode As String = lobjFirst(FIELD_MODE)
        Dim lstrScreen As String = lobjFirst(FIELD_SCREEN)
        Dim lstrNow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        SyncLock mobjFileLock
            Dim lobjRows As List(Of String()) = Load(r)
            Dim llngNextId As Long = lobjRows.Select(Function(x) CLng(Val(x(FIELD_ID)))).DefaultIfEmpty(0).Max() + 1
            lobjRows.RemoveAll(Function(x) Owns(x, lstrUser, lstrMode, lstrScreen))
            For Each larrBlock As String() In lobjChosen
                larrBlock(FIELD_USER) = lstrUser
                larrBlock(FIELD_MODE) = lstrMode
                larrBlock(FIELD_SCREEN) = lstrScreen
                If larrBlock(FIELD_ID).Length = 0 Then
                    larrBlock(FIELD_ID) = CStr(llngNextId)
                    llngNextId += 1
                End If
                If larrBlock(FIELD_CREATEDBY).Length = 0 Then larrBlock(FIELD_CREATEDBY) = CStr(lobjSession.User.UserId)
                If larrBlock(FIELD_CREATEDAT).Length = 0 Then larrBlock(FIELD_CREATEDAT) = lstrNow
                larrBlock(FIELD_UPDATEDBY) = CStr(lobjSession.User.UserId)
                larrBlock(FIELD_UPDATEDAT) = lstrNow
                lobjRows.Add(larrBlock)
            Next
            Dim lobjLines As New List(Of String) From {"# " & String.Join("|", larrNames)}
            lobjLines.AddRange(lobjRows.Select(Function(x) String.Join("|", x)))
            File.WriteAllLines(Path.Combine(r.Store.DataFolder, FILE_NAME), lobjLines)
        End SyncLock
        Return "0|Column Settings Successfully Saved"
    End Function

    Public Shared Function PreEdit(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim larrNames() As String = FieldNames()
        Dim lstrUser As String = r(larrNames(FIELD_USER))
        Dim lstrMode As String = r(larrNames(FIELD_MODE))
        Dim lstrScreen As String = r(larrNames(FIELD_SCREEN))
        Dim lobjFields As List(Of ScreenField) = ScreenFields(r, lstrScreen)
        If lobjFields.Count = 0 Then Return "1|No columns found for screen " & lstrScreen & "|0"
        Dim lobjChosen As New List(Of String())
        If r("SETDEFAULT").Trim().ToUpperInvariant() <> "Y" Then
            SyncLock mobjFileLock
                lobjChosen = Load(r).Where(Function(x) Owns(x, lstrUser, lstrMode, lstrScreen) AndAlso lobjFields.Any(Function(f) f.Id = x(FIELD_SFID))).
                    OrderBy(Function(x) Val(x(FIELD_POSITION))).ToList()
            End SyncLock
        End If
        Dim lobjRecords As New List(Of String)
        For Each larrRow As String() In lobjChosen
            Dim lobjField As ScreenField = lobjFields.First(Function(f) f.Id = larrRow(FIELD_SFID))
            lobjRecords.Add(String.Join("|", larrRow) & "|" & ListLayout.Clean(lobjField.DisplayName) & "|" & Flag(lobjField.Type, 5) & "|Y")
        Next
        ' The screen's other fields; with no choice kept, every field shows as the database sets it.
        Dim lintPosition As Integer = lobjChosen.Count
        For Each lobjField As ScreenField In lobjFields.Where(Function(f) Not lobjChosen.Any(Function(x) x(FIELD_SFID) = f.Id))
            Dim larrRow(NUMBER_OF_FIELDS - 1) As String
            larrRow(FIELD_USER) = lstrUser
            larrRow(FIELD_MODE) = lstrMode
            larrRow(FIELD_SCREEN) = lstrScreen
            larrRow(FIELD_SFID) = lobjField.Id
            larrRow(FIELD_POSITION) = CStr(lintPosition)
            larrRow(FIELD_WIDTH) = lobjField.Width
            lintPosition += 1
            lobjRecords.Add(String.Join("|", larrRow.Select(Function(v) If(v, ""))) & "|" & ListLayout.Clean(lobjField.DisplayName) & "|" & Flag(lobjField.Type, 5) & "|" &
                            If(lobjChosen.Count = 0, Flag(lobjField.Type, 6), "N"))
        Next
        Return "0||" & lobjRecords.Count & "~" & String.Join("~", lobjRecords)
    End Function
End Class
