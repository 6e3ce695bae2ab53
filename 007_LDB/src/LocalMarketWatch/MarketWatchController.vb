Namespace LocalMarketWatch

    ''' <summary>
    ''' A market watch kept in the user's local database (temporary watches, and every watch when
    ''' they are kept locally): the watch, its columns per leg and its scrips row by row, with the
    ''' market watch screen's fields (screen SCREEN_ID of the screens database) behind the columns.
    ''' Tables MarketWatch, MarketWatchFields and MarketWatchTokens are made when missing.
    ''' </summary>
    Public Class MarketWatchController

        ''' <summary>The market watch screen in the screens database: its fields are the columns a watch can show.</summary>
        Public Const SCREEN_ID As Integer = 1
        ''' <summary>The screen field whose layout formula columns take.</summary>
        Public Const FORMULA_FIELD_ID As Long = 2283

        ''' <summary>
        ''' Stored as MWUSID when AddMarketWatch inserts a new watch.
        ''' </summary>
        Private mlngUserId As Long
        ''' <summary>
        ''' Shared by every statement of this controller; when the caller passes Nothing, the
        ''' constructor asks the utility to open the user's screen fields database instead.
        ''' </summary>
        Private mobjConnection As Finisar.SQLite.SQLiteConnection
        ''' <summary>
        ''' Stays a blank watch with Id 0 until LoadMarketWatch finds the row; AddMarketWatch then
        ''' gives it an id.
        ''' </summary>
        Private mobjMarketWatch As New MarketWatch
        Private mobjTokens As New MarketWatchTokensCollection
        Private mobjFields As New MarketWatchFieldsCollection
        ''' <summary>
        ''' Filled from the stored columns by LoadMarketWatch, then rebuilt from mobjFields by
        ''' AddMarketWatch and EditMarketWatch before they save.
        ''' </summary>
        Private mobjSelectedFields As New MarketWatchFieldsCollection
        ''' <summary>
        ''' SaveMarketWatchSelectedFields stores these beside the selected columns, but only those
        ''' marked Selected.
        ''' </summary>
        Private mobjSelectedFormulas As New MarketWatchFieldsCollection
        ''' <summary>
        ''' Keyed by screen field id; when two fields share an id, the later one wins here, while
        ''' mobjScreenFieldsArray keeps both.
        ''' </summary>
        Private mobjScreenFieldsHash As New Hashtable
        ''' <summary>
        ''' Holds at most one entry, the FORMULA_FIELD_ID field, and only when the screen has that
        ''' field.
        ''' </summary>
        Private mobjFormulaScreenFieldsHash As New Hashtable
        ''' <summary>
        ''' Keeps the screen's field order, which GenerateMWFieldList follows for each leg.
        ''' </summary>
        Private mobjScreenFieldsArray As New ArrayList

        ''' <summary>
        ''' Order matters: the tables must exist before LoadMarketWatch queries them, and both the
        ''' screen fields and the loaded columns must be ready before GenerateMWFieldList pairs
        ''' them.
        ''' </summary>
        Public Sub New(ByVal plngUserId As Long, ByVal pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal pintMarketWatchId As Integer)
            mlngUserId = plngUserId
            mobjConnection = pobjConnection
            If mobjConnection Is Nothing Then Utilities.LocalDbUtility.OpenUserSpecificDatabase(mobjConnection, plngUserId, Constants.General.DATABASE_USER_SCREEN_FIELDS, False)
            ' Runs before any query, so a new user database does not make the loads below fail on
            ' a missing table.
            CreateTables(mobjConnection)

            ' Reads the market watch screen's fields for this user once; all the lookups below
            ' come from this single read.
            For Each lobjField As LocalDb.Screen.ScreenField In New LocalDb.Screen(plngUserId, SCREEN_ID, Nothing, Nothing).ScreenFieldsArray
                mobjScreenFieldsHash(lobjField.Id) = lobjField
                mobjScreenFieldsArray.Add(lobjField)
            Next
            If mobjScreenFieldsHash.ContainsKey(FORMULA_FIELD_ID) Then mobjFormulaScreenFieldsHash(FORMULA_FIELD_ID) = mobjScreenFieldsHash(FORMULA_FIELD_ID)

            ' Set first so a new watch carries the user; LoadMarketWatch overwrites it from
            ' MWUSID.
            mobjMarketWatch.UserId = plngUserId
            ' An id of zero or less means a new watch: nothing is loaded, and the field list is
            ' built from the screen fields alone.
            If pintMarketWatchId > 0 Then LoadMarketWatch(pintMarketWatchId)
            GenerateMWFieldList()
        End Sub

        ''' <summary>
        ''' The same object on every call, so a caller's changes to it are what AddMarketWatch and
        ''' EditMarketWatch store.
        ''' </summary>
        Public ReadOnly Property MarketWatch() As MarketWatch
            Get
                Return mobjMarketWatch
            End Get
        End Property

        ''' <summary>
        ''' SaveMarketWatchTokens and DeleteMarketWatchRow work on whichever collection was set
        ''' last.
        ''' </summary>
        Public Property MarketWatchTokens() As MarketWatchTokensCollection
            Get
                Return mobjTokens
            End Get
            Set(ByVal value As MarketWatchTokensCollection)
                mobjTokens = value
            End Set
        End Property

        ''' <summary>Every column each leg can show, Selected where the watch shows it.</summary>
        Public ReadOnly Property MarketWatchFields() As MarketWatchFieldsCollection
            Get
                Return mobjFields
            End Get
        End Property

        ''' <summary>The columns the watch shows, in order.</summary>
        Public ReadOnly Property MarketWatchSelectedFields() As MarketWatchFieldsCollection
            Get
                Return mobjSelectedFields
            End Get
        End Property

        ''' <summary>
        ''' May be set to Nothing; SaveMarketWatchSelectedFields then stores no formulas.
        ''' </summary>
        Public Property MarketWatchSelectedFormulas() As MarketWatchFieldsCollection
            Get
                Return mobjSelectedFormulas
            End Get
            Set(ByVal value As MarketWatchFieldsCollection)
                mobjSelectedFormulas = value
            End Set
        End Property

        ''' <summary>The user's formulas; none are kept locally.</summary>
        Public ReadOnly Property MarketWatchUserFormulas() As ArrayList
            Get
                ' A new empty list on each call, so anything a caller adds to it is not kept.
                Return New ArrayList
            End Get
        End Property

        ''' <summary>The market watch screen's fields by field id.</summary>
        Public ReadOnly Property ScreenFieldsHash() As Hashtable
            Get
                Return mobjScreenFieldsHash
            End Get
        End Property

        Public ReadOnly Property FormulaScreenFieldsHash() As Hashtable
            Get
                Return mobjFormulaScreenFieldsHash
            End Get
        End Property

        ''' <summary>
        ''' The same screen fields as ScreenFieldsHash, but in screen order, duplicates included.
        ''' </summary>
        Public ReadOnly Property ScreenFieldsArray() As ArrayList
            Get
                Return mobjScreenFieldsArray
            End Get
        End Property

        ''' <summary>The tokens by row and leg: (row)(leg), Nothing where a leg has no scrip.</summary>
        Public ReadOnly Property MWTokensRowWise() As MarketWatchToken()()
            Get
                ' NoOfLegs is text, so Val reads its leading number; "", "0" or non-numeric text
                ' give 1 leg, and "3" gives 3.
                Dim lintLegs As Integer = Math.Max(1, CInt(Val(mobjMarketWatch.NoOfLegs)))
                ' The row count is the highest RowNumber plus one, so gaps become empty rows:
                ' tokens on rows 0 and 2 give 3 rows, with row 1 all Nothing.
                Dim lintRows As Integer = 0
                For Each lobjToken As MarketWatchToken In mobjTokens
                    lintRows = Math.Max(lintRows, lobjToken.RowNumber + 1)
                Next
                ' With no tokens lintRows is 0 and this gives an empty array.
                Dim lobjRows(lintRows - 1)() As MarketWatchToken
                For lintRow As Integer = 0 To lintRows - 1
                    lobjRows(lintRow) = New MarketWatchToken(lintLegs - 1) {}
                Next
                For Each lobjToken As MarketWatchToken In mobjTokens
                    ' Tokens with a negative row or a leg outside 0 to legs-1 are left out; when
                    ' two tokens share a row and leg, the later one in the collection fills the
                    ' slot.
                    If lobjToken.RowNumber >= 0 AndAlso lobjToken.LegId >= 0 AndAlso lobjToken.LegId < lintLegs Then lobjRows(lobjToken.RowNumber)(lobjToken.LegId) = lobjToken
                Next
                Return lobjRows
            End Get
        End Property

        ''' <summary>Builds MarketWatchFields: each screen field for each leg, selected as the watch shows it.</summary>
        Public Sub GenerateMWFieldList()
            ' Cleared first so calling this again, for example after NoOfLegs changes, does not
            ' duplicate columns.
            mobjFields.Clear()
            ' Same leg count rule as MWTokensRowWise: at least one leg.
            For lintLeg As Integer = 0 To Math.Max(1, CInt(Val(mobjMarketWatch.NoOfLegs))) - 1
                For Each lobjScreenField As LocalDb.Screen.ScreenField In mobjScreenFieldsArray
                    Dim lobjField As MarketWatchField = Nothing
                    ' Reuses the loaded column object itself, keeping its Selected flag, width,
                    ' position and sort; with several matches the last one is kept.
                    For Each lobjSelected As MarketWatchField In mobjSelectedFields
                        If lobjSelected.LegId = lintLeg AndAlso lobjSelected.FieldId = lobjScreenField.Id Then lobjField = lobjSelected
                    Next
                    ' A column the watch does not show starts unselected, with the screen field's
                    ' name, width and position.
                    If lobjField Is Nothing Then
                        lobjField = New MarketWatchField
                        lobjField.FieldId = lobjScreenField.Id
                        lobjField.LegId = lintLeg
                        lobjField.DisplayName = lobjScreenField.DisplayName
                        lobjField.Name = lobjScreenField.Name
                        lobjField.Width = lobjScreenField.Width
                        lobjField.Position = lobjScreenField.Position
                        ' For a new watch this is 0; SaveMarketWatchSelectedFields later stamps
                        ' the real id.
                        lobjField.MarketWatchId = mobjMarketWatch.Id
                    End If
                    ' Every column built here is marked default, so AddMarketWatch, which keeps
                    ' columns that are Selected or DefaultField, stores all of them unless a
                    ' caller clears the flag.
                    lobjField.DefaultField = True
                    ' The list runs leg by leg, and within a leg in screen order: 2 legs and 10
                    ' screen fields give 20 columns.
                    mobjFields.Add(lobjField)
                Next
            Next
        End Sub

        Private Sub LoadMarketWatch(ByVal pintMarketWatchId As Integer)
            Dim lobjTable As DataTable = Query(mobjConnection, "SELECT * FROM MarketWatch WHERE MWID = @MWId", "@MWId", pintMarketWatchId)
            ' With no such row the watch stays blank with Id 0, and no columns or tokens are
            ' loaded.
            If lobjTable.Rows.Count = 0 Then Exit Sub
            Dim lobjRow As DataRow = lobjTable.Rows(0)
            ' Only these settings are read; Field1 to Field3, the created and updated values and
            ' Format's neighbours not listed here keep their empty defaults.
            With mobjMarketWatch
                .Id = CInt(lobjRow("MWID"))
                .UserId = CLng(lobjRow("MWUSID"))
                .Name = lobjRow("MWName").ToString
                .SegmentId = lobjRow("MWSegmentId").ToString
                .Format = lobjRow("MWFormat").ToString
                .NoOfLegs = lobjRow("MWNoOfLegs").ToString
                .SortType = lobjRow("MWSortType").ToString
                .SortFrequency = lobjRow("MWSortFrequency").ToString
                .Type = lobjRow("MWType").ToString
                .Admin = lobjRow("MWAdmin").ToString
                .Field4 = lobjRow("MWFIELD4").ToString
                .RowState = lobjRow("MWROWSTATE").ToString
            End With
            ' Ordered by position so the selected columns come back in display order.
            For Each lobjRow In Query(mobjConnection, "SELECT * FROM MarketWatchFields WHERE MWFMWID = @MWId ORDER BY MWFPosition", "@MWId", pintMarketWatchId).Rows
                Dim lobjField As New MarketWatchField
                lobjField.Id = CLng(lobjRow("MWFID"))
                lobjField.MarketWatchId = pintMarketWatchId
                lobjField.FieldId = CLng(lobjRow("MWFFieldId"))
                lobjField.LegId = CInt(lobjRow("MWFLegId"))
                lobjField.FormulaID = CLng(lobjRow("MWFFMID"))
                lobjField.Position = CInt(lobjRow("MWFPosition"))
                lobjField.Width = CInt(lobjRow("MWFWidth"))
                lobjField.SortOrder = CInt(lobjRow("MWFSortOrder"))
                lobjField.SortSequence = CInt(lobjRow("MWFSortSequence"))
                lobjField.DisplayName = lobjRow("MWFDisplayName").ToString
                ' The stored row keeps only the display name, so Name takes it too.
                lobjField.Name = lobjField.DisplayName
                lobjField.Field3 = lobjRow("MWFFIELD3").ToString
                ' Marked selected so EditMarketWatch, which keeps only Selected columns of
                ' mobjFields, stores them again.
                lobjField.Selected = True
                mobjSelectedFields.Add(lobjField)
            Next
            ' Ordered by row and then leg; MWTokensRowWise places tokens by their numbers, not by
            ' this order.
            For Each lobjRow In Query(mobjConnection, "SELECT * FROM MarketWatchTokens WHERE MWTMWID = @MWId ORDER BY MWTRowNumber, MWTLegId", "@MWId", pintMarketWatchId).Rows
                Dim lobjToken As New MarketWatchToken
                lobjToken.Id = CLng(lobjRow("MWTID"))
                lobjToken.MarketWatchId = pintMarketWatchId
                lobjToken.RowNumber = CInt(lobjRow("MWTRowNumber"))
                lobjToken.LegId = CInt(lobjRow("MWTLegId"))
                lobjToken.ExchangeId = CInt(lobjRow("MWTExchangeId"))
                lobjToken.SegmentId = CInt(lobjRow("MWTSegmentId"))
                lobjToken.Token = CLng(lobjRow("MWTToken"))
                lobjToken.RowState = CInt(lobjRow("MWTRowState"))
                mobjTokens.Add(lobjToken)
            Next
        End Sub

        ''' <summary>Stores a new watch (its id is given here) with its selected columns and formulas.</summary>
        Public Function AddMarketWatch() As Boolean
            Try
                ' The next id is the highest stored id plus one, or 1 for an empty table: with ids
                ' 1, 2 and 5 the new watch gets 6. It is set on the watch before the insert so the
                ' columns saved next carry it.
                mobjMarketWatch.Id = CInt(Query(mobjConnection, "SELECT IFNULL(MAX(MWID), 0) + 1 FROM MarketWatch").Rows(0)(0))
                ' The row state is written as 0; the created and updated values are not stored.
                Execute(mobjConnection, "INSERT INTO MarketWatch (MWID, MWUSID, MWName, MWSegmentId, MWFormat, MWNoOfLegs, MWSortType, MWSortFrequency, MWType, MWAdmin, MWFIELD4, MWROWSTATE) " & _
                    "VALUES (@MWId, @UsId, @Name, @Seg, @Format, @Legs, @SortType, @SortFreq, @Type, @Admin, @Field4, 0)", _
                    "@MWId", mobjMarketWatch.Id, "@UsId", mlngUserId, "@Name", mobjMarketWatch.Name, "@Seg", mobjMarketWatch.SegmentId, "@Format", mobjMarketWatch.Format, _
                    "@Legs", mobjMarketWatch.NoOfLegs, "@SortType", mobjMarketWatch.SortType, "@SortFreq", mobjMarketWatch.SortFrequency, "@Type", mobjMarketWatch.Type, _
                    "@Admin", mobjMarketWatch.Admin, "@Field4", mobjMarketWatch.Field4)
                ' Rebuilt from the full column list, keeping selected and default columns alike.
                mobjSelectedFields.Clear()
                For Each lobjField As MarketWatchField In mobjFields
                    If lobjField.Selected OrElse lobjField.DefaultField Then mobjSelectedFields.Add(lobjField)
                Next
                ' The result is that of saving the columns; any error above is written to Trace
                ' and gives False.
                Return SaveMarketWatchSelectedFields()
            Catch ex As Exception
                Trace.WriteLine("Error in MarketWatchController.AddMarketWatch : " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Stores the watch's name, legs and Field4, and its selected columns and formulas.</summary>
        Public Function EditMarketWatch() As Boolean
            Try
                ' Only the name, leg count and Field4 change; the segment, format, sort and type
                ' keep their stored values. An Id that matches no row updates nothing.
                Execute(mobjConnection, "UPDATE MarketWatch SET MWName = @Name, MWNoOfLegs = @Legs, MWFIELD4 = @Field4 WHERE MWID = @MWId", _
                    "@Name", mobjMarketWatch.Name, "@Legs", mobjMarketWatch.NoOfLegs, "@Field4", mobjMarketWatch.Field4, "@MWId", mobjMarketWatch.Id)
                ' Unlike AddMarketWatch, only columns marked Selected are kept; a loaded column
                ' with no matching screen field and leg is not in mobjFields and so is not stored
                ' again, unless it is among the selected formulas.
                mobjSelectedFields.Clear()
                For Each lobjField As MarketWatchField In mobjFields
                    If lobjField.Selected Then mobjSelectedFields.Add(lobjField)
                Next
                Return SaveMarketWatchSelectedFields()
            Catch ex As Exception
                Trace.WriteLine("Error in MarketWatchController.EditMarketWatch : " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Replaces the watch's stored columns by the selected columns and formulas.</summary>
        Public Function SaveMarketWatchSelectedFields() As Boolean
            Try
                ' The old columns are deleted and all current ones inserted, so the stored list
                ' always matches the in-memory one after success.
                Execute(mobjConnection, "DELETE FROM MarketWatchFields WHERE MWFMWID = @MWId", "@MWId", mobjMarketWatch.Id)
                ' A copy, so adding formulas here leaves mobjSelectedFields unchanged.
                Dim lobjAll As New ArrayList(mobjSelectedFields)
                If mobjSelectedFormulas IsNot Nothing Then
                    For Each lobjFormula As MarketWatchField In mobjSelectedFormulas
                        ' Contains compares references, so a formula object already among the
                        ' selected columns is not stored twice.
                        If lobjFormula.Selected AndAlso Not lobjAll.Contains(lobjFormula) Then lobjAll.Add(lobjFormula)
                    Next
                End If
                For Each lobjField As MarketWatchField In lobjAll
                    ' Stamps the caller's column objects too, so a new watch's columns carry its
                    ' id afterwards.
                    lobjField.MarketWatchId = mobjMarketWatch.Id
                    ' MWFID is generated by the table, so the in-memory Id values are not updated
                    ' by this insert; MWFROWSTATE is written as 0.
                    Execute(mobjConnection, "INSERT INTO MarketWatchFields (MWFMWID, MWFFieldId, MWFLegId, MWFFMID, MWFPosition, MWFWidth, MWFSortOrder, MWFSortSequence, MWFDisplayName, MWFFIELD3, MWFROWSTATE) " & _
                        "VALUES (@MWId, @FieldId, @Leg, @FMId, @Pos, @Width, @SortOrder, @SortSeq, @Name, @Field3, 0)", _
                        "@MWId", mobjMarketWatch.Id, "@FieldId", lobjField.FieldId, "@Leg", lobjField.LegId, "@FMId", lobjField.FormulaID, "@Pos", lobjField.Position, _
                        "@Width", lobjField.Width, "@SortOrder", lobjField.SortOrder, "@SortSeq", lobjField.SortSequence, "@Name", lobjField.DisplayName, "@Field3", lobjField.Field3)
                Next
                Return True
            Catch ex As Exception
                Trace.WriteLine("Error in MarketWatchController.SaveMarketWatchSelectedFields : " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Replaces the watch's stored scrips by MarketWatchTokens.</summary>
        Public Function SaveMarketWatchTokens() As Boolean
            Try
                ' Full replacement: every stored token of the watch is removed, then the current
                ' collection is written back.
                Execute(mobjConnection, "DELETE FROM MarketWatchTokens WHERE MWTMWID = @MWId", "@MWId", mobjMarketWatch.Id)
                For Each lobjToken As MarketWatchToken In mobjTokens
                    ' Stamped first so every inserted row belongs to this watch, whatever id the
                    ' token held before.
                    lobjToken.MarketWatchId = mobjMarketWatch.Id
                Next
                MarketWatchToken.AddTokens(mobjConnection, mobjTokens)
                Return True
            Catch ex As Exception
                Trace.WriteLine("Error in MarketWatchController.SaveMarketWatchTokens : " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Works on the given id, not necessarily the loaded watch, and leaves the in-memory watch,
        ''' columns and tokens as they are; tokens and columns go before the watch row.
        ''' </summary>
        Public Sub DeleteMarketWatch(ByVal plngMarketWatchId As Long)
            Execute(mobjConnection, "DELETE FROM MarketWatchTokens WHERE MWTMWID = @MWId", "@MWId", plngMarketWatchId)
            Execute(mobjConnection, "DELETE FROM MarketWatchFields WHERE MWFMWID = @MWId", "@MWId", plngMarketWatchId)
            Execute(mobjConnection, "DELETE FROM MarketWatch WHERE MWID = @MWId", "@MWId", plngMarketWatchId)
        End Sub

        ''' <summary>Deletes a row's scrips and moves the rows below it up by one.</summary>
        Public Sub DeleteMarketWatchRow(ByVal plngMarketWatchId As Long, ByVal pintRowNumber As Integer)
            Execute(mobjConnection, "DELETE FROM MarketWatchTokens WHERE MWTMWID = @MWId AND MWTRowNumber = @Row", "@MWId", plngMarketWatchId, "@Row", pintRowNumber)
            ' Closes the gap: after deleting row 1 of rows 0 to 3, rows 2 and 3 become 1 and 2.
            Execute(mobjConnection, "UPDATE MarketWatchTokens SET MWTRowNumber = MWTRowNumber - 1 WHERE MWTMWID = @MWId AND MWTRowNumber > @Row", "@MWId", plngMarketWatchId, "@Row", pintRowNumber)
            ' Walks backwards so RemoveAt does not shift the entries still to be checked, and
            ' mirrors the same delete and renumbering on the in-memory tokens.
            For lintIndex As Integer = mobjTokens.Count - 1 To 0 Step -1
                If mobjTokens(lintIndex).RowNumber = pintRowNumber Then
                    mobjTokens.RemoveAt(lintIndex)
                ElseIf mobjTokens(lintIndex).RowNumber > pintRowNumber Then
                    mobjTokens(lintIndex).RowNumber -= 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' IF NOT EXISTS lets this run on every construction and every AddTokens call without
        ''' touching existing rows.
        ''' </summary>
        Friend Shared Sub CreateTables(ByVal pobjConnection As Finisar.SQLite.SQLiteConnection)
            ' MWID has no AUTOINCREMENT; AddMarketWatch picks each id itself.
            Execute(pobjConnection, "CREATE TABLE IF NOT EXISTS MarketWatch (MWID INTEGER PRIMARY KEY, MWUSID INTEGER, MWName TEXT, MWSegmentId TEXT, MWFormat TEXT, MWNoOfLegs TEXT, " & _
                "MWSortType TEXT, MWSortFrequency TEXT, MWType TEXT, MWAdmin TEXT, MWFIELD4 TEXT, MWROWSTATE TEXT)")
            ' MWFID and MWTID are generated by SQLite on insert.
            Execute(pobjConnection, "CREATE TABLE IF NOT EXISTS MarketWatchFields (MWFID INTEGER PRIMARY KEY AUTOINCREMENT, MWFMWID INTEGER, MWFFieldId INTEGER, MWFLegId INTEGER, MWFFMID INTEGER, " & _
                "MWFPosition INTEGER, MWFWidth INTEGER, MWFSortOrder INTEGER, MWFSortSequence INTEGER, MWFDisplayName TEXT, MWFFIELD3 TEXT, MWFROWSTATE INTEGER)")
            Execute(pobjConnection, "CREATE TABLE IF NOT EXISTS MarketWatchTokens (MWTID INTEGER PRIMARY KEY AUTOINCREMENT, MWTMWID INTEGER, MWTRowNumber INTEGER, MWTLegId INTEGER, " & _
                "MWTExchangeId INTEGER, MWTSegmentId INTEGER, MWTToken INTEGER, MWTRowState INTEGER)")
        End Sub

        ''' <summary>Runs a statement whose values are given as name, value pairs.</summary>
        Friend Shared Sub Execute(ByVal pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal pstrSql As String, ByVal ParamArray pobjParameters() As Object)
            ' Opens the connection on first use and leaves it open for the next statement.
            If pobjConnection.State <> ConnectionState.Open Then pobjConnection.Open()
            Dim lobjCommand As Common.DbCommand = pobjConnection.CreateCommand()
            lobjCommand.CommandText = pstrSql
            ' Names and values come in pairs, as in Execute(conn, sql, "@MWId", 5).
            AddParameters(lobjCommand, pobjParameters)
            lobjCommand.ExecuteNonQuery()
        End Sub

        Friend Shared Function Query(ByVal pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal pstrSql As String, ByVal ParamArray pobjParameters() As Object) As DataTable
            If pobjConnection.State <> ConnectionState.Open Then pobjConnection.Open()
            Dim lobjCommand As Common.DbCommand = pobjConnection.CreateCommand()
            lobjCommand.CommandText = pstrSql
            AddParameters(lobjCommand, pobjParameters)
            Dim lobjTable As New DataTable
            ' The reader is closed by Using once the whole result is copied into the table, so
            ' callers can run further statements on the same connection while iterating the rows.
            Using lobjReader As Common.DbDataReader = lobjCommand.ExecuteReader()
                lobjTable.Load(lobjReader)
            End Using
            Return lobjTable
        End Function

        Private Shared Sub AddParameters(ByVal pobjCommand As Common.DbCommand, ByVal pobjParameters() As Object)
            ' Steps over name, value pairs; with no parameters the loop does not run, and an
            ' unpaired trailing name is ignored.
            For lintIndex As Integer = 0 To pobjParameters.Length - 2 Step 2
                Dim lobjParameter As Common.DbParameter = pobjCommand.CreateParameter()
                lobjParameter.ParameterName = CStr(pobjParameters(lintIndex))
                ' A value of Nothing becomes DBNull, so the column is stored as NULL rather than
                ' the parameter being left without a value.
                lobjParameter.Value = If(pobjParameters(lintIndex + 1), DBNull.Value)
                pobjCommand.Parameters.Add(lobjParameter)
            Next
        End Sub

    End Class

End Namespace
