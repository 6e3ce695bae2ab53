Imports Constant

''' <summary>
''' The market watch grid: columns (MW_Columns_Array), rows (MW_Rows_Array, each with its legs'
''' keys Token^Exchange^Market) and cells (MWData_2D_Array, indexed [row on screen][column]). It
''' paints the cells with the up/down/no-change colours of their State, keeps the current row and
''' column, sorts on a column (AutoShort, also by AutoSortTimer), moves and deletes rows and
''' raises the grid events its hosts handle.
''' </summary>
Public Class MultiLegMW
    Inherits UserControl

#Region "Events"
    Public Event GridItemClicked(ByVal Row As Integer, ByVal Col As Integer)
    Public Event GridItemDoubleClicked(ByVal Row As Integer, ByVal Col As Integer)
    Public Event GridColumnClicked(ByVal ColumnPosition As Integer)
    Public Event GridColumnDblClick(ByVal ColumnPosition As Integer)
    Public Event GridColumnShifted(ByVal ColName As String, ByVal OldPosition As Short, ByVal NewPosition As Short)
    Public Event GridColumnReSized(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event GridRowShifted(ByVal RowKey() As String, ByVal OldPosition As Integer, ByVal NewPosition As Integer)
    Public Event RowsShuffled(ByVal Rows() As MWRow)
    Public Event RowMoved(ByVal NewRow As Integer)
#End Region

#Region "Data"
    Private mobjColumns() As MWColumn
    ''' <summary>
    ''' Each row carries its PositionOnScreen. MoveRow keeps this array in screen order, but
    ''' AutoShort only rewrites the positions. Lookups by screen row therefore go through GetRowInfo
    ''' rather than the array index.
    ''' </summary>
    Private mobjRows() As MWRow
    ''' <summary>
    ''' A jagged array indexed by screen row, then column. A row's array may be Nothing or shorter
    ''' than the column count, so every accessor checks bounds before reading.
    ''' </summary>
    Private mobjCells()() As MWData
    Private mintCurRow As Integer
    Private mintCurCol As Integer
    Private mblnHeaderVisible As Boolean = True
    ''' <summary>
    ''' The column whose right border is being dragged, or -1 when none. OnMouseDown sets it and
    ''' OnMouseUp clears it.
    ''' </summary>
    Private mintResizeColumn As Integer = -1
    ''' <summary>
    ''' Letters typed within ScripSearchDuration of each other, which OnKeyPress matches against the
    ''' search column.
    ''' </summary>
    Private mstrTypedSearch As String = ""
    Private mdtLastKey As Date = Date.MinValue

    ''' <summary>Column sorted by AutoShort (-1 = none).</summary>
    Public mintSortableColumn As Short = -1
    Public mblnIsAutoMarketWatch As Boolean
    ''' <summary>
    ''' Each Tick re-sorts through AutoShort, using the handler attached in New. Tick runs on the UI
    ''' thread, so AutoShort may touch cells and Invalidate directly.
    ''' </summary>
    Public ReadOnly AutoSortTimer As New Timer
    ''' <summary>
    ''' Held as Object, so calls on it are late bound. When set, RePaintCell mirrors each repainted
    ''' cell into this sheet.
    ''' </summary>
    Private mobjExcelWorkSheet As Object
    Private mobjExcelApplication As Object

    ''' <summary>Milliseconds within which typed letters add up to one search of the search column.</summary>
    Public Shared Property ScripSearchDuration As Integer = 1000

    ''' <summary>Colours the symbol by the day's change (kept by MWRef, which applies it).</summary>
    Public Shared Property ShowSymbolColor As Boolean
        Get
            ' Only forwards to MWRef's shared flag, so the setting is the same for every grid.
            Return MWRef.ShowSymbolColor
        End Get
        Set(ByVal value As Boolean)
            MWRef.ShowSymbolColor = value
        End Set
    End Property
#End Region

#Region "Appearance"
    Public Property RowSelectBGColor As Color = Color.FromArgb(0, 0, 128)
    Public Property CellSelectBGColor As Color = Color.FromArgb(0, 0, 160)
    Public Property GridBGColor As Color = Color.Black
    Public Property GridFGColor As Color = Color.White
    Public Property GridLinesColor As Color = Color.DimGray
    Public Property ScripAlertBGColor As Color = Color.DarkOrange
    Public Property ColumnHeaderBGColor As Color = SystemColors.Control
    Public Property ColumnHeaderFGColor As Color = SystemColors.ControlText
    Public Property CellUpFillBGColor As Color = Color.Blue
    Public Property CellUpBorderBGColor As Color = Color.Blue
    Public Property CellUpFillFGColor As Color = Color.White
    Public Property CellUpBorderFGColor As Color = Color.White
    Public Property CellUpFontColor As Color = Color.DeepSkyBlue
    Public Property CellDownFillBGColor As Color = Color.Red
    Public Property CellDownBorderBGColor As Color = Color.Red
    Public Property CellDownFillFGColor As Color = Color.White
    Public Property CellDownBorderFGColor As Color = Color.White
    Public Property CellDownFontColor As Color = Color.Red
    Public Property CellNochangeFillBGColor As Color = Color.Black
    Public Property CellNochangeBorderBGColor As Color = Color.Black
    Public Property CellNochangeFillFGColor As Color = Color.White
    Public Property CellNochangeBorderFGColor As Color = Color.White
    Public Property CellNoChangeFontColor As Color = Color.White
    Public Property GridFont As Font = New Font("Microsoft Sans Serif", 8.25!)
    Public Property FillStyle As GridConstants.FillStyleBorder = GridConstants.FillStyleBorder.stgFillRow
    Public Property ColumnHeaderImage As Boolean
    ''' <summary>True: every other row is drawn on a lighter shade of the grid background.</summary>
    Public Property AlternateColor As Boolean
    Public Property ColumnHeaderSpacing As Integer = 20
    ''' <summary>Decimals shown for numbers (0 = two).</summary>
    Public Property HighlightedDecimal As Integer
    Public Property ReqCommaInMWValues As Boolean
    Public Property StopAllChangeEffect As Boolean
    Public Property StopBackGroundBorderFill As Boolean
    Public Property StopBackGroundFill As Boolean
    Public Property StopForeGroundBorederFill As Boolean
    Public Property StopForeGroundFill As Boolean
    Public Property StopForeGroundFontFill As Boolean
    ''' <summary>True: clicks and keys raise no grid events.</summary>
    Public Property DisallowEventsOnControl As Boolean
    Public Property ForceScrollBarCheck As Boolean
    Public Property UsedForIndices As Boolean
    ''' <summary>Name of the column searched by typing (the symbol column).</summary>
    Public Property SearchColumn As String
#End Region

    Public Sub New()
        MyBase.New()
        ' Double buffering together with UserPaint and AllPaintingInWmPaint makes OnPaint draw the
        ' whole grid with no separate background erase. This keeps frequent cell repaints from
        ' flickering.
        Me.DoubleBuffered = True
        Me.AutoScroll = True
        Me.BackColor = Color.Black
        Me.SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        AddHandler AutoSortTimer.Tick, Sub(s, e) AutoShort()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The timer is disposed with the control, so no tick fires on a disposed grid.
        If disposing Then AutoSortTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

#Region "Grid contents"
    Public Property MW_Columns_Array() As MWColumn()
        Get
            Return mobjColumns
        End Get
        Set(ByVal value As MWColumn())
            ' The setters only store the arrays. Scroll size and column StartingPosition change
            ' only when ShowMW, FillData or FillHeader runs afterwards.
            mobjColumns = value
        End Set
    End Property

    Public Property MW_Rows_Array() As MWRow()
        Get
            Return mobjRows
        End Get
        Set(ByVal value As MWRow())
            mobjRows = value
        End Set
    End Property

    Public Property MWData_2D_Array() As MWData()()
        Get
            Return mobjCells
        End Get
        Set(ByVal value As MWData()())
            mobjCells = value
        End Set
    End Property

    ''' <summary>Rows in the grid (the rows array, or the cell rows when no rows are set).</summary>
    Public ReadOnly Property MaxRow() As Integer
        Get
            ' The rows array wins when set; cell rows are counted only when there is no rows
            ' array.
            If mobjRows IsNot Nothing Then Return mobjRows.Length
            If mobjCells IsNot Nothing Then Return mobjCells.Length
            Return 0
        End Get
    End Property

    Public ReadOnly Property MaxCol() As Integer
        Get
            If mobjColumns Is Nothing Then Return 0
            Return mobjColumns.Length
        End Get
    End Property

    Public Property CurRow() As Integer
        Get
            Return mintCurRow
        End Get
        Set(ByVal value As Integer)
            mintCurRow = value
            ' Setting CurRow or CurCol repaints but neither scrolls to the cell nor raises
            ' GridItemClicked.
            Invalidate()
        End Set
    End Property

    Public Property CurCol() As Integer
        Get
            Return mintCurCol
        End Get
        Set(ByVal value As Integer)
            mintCurCol = value
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property CurColName() As String
        Get
            Dim lobjColumn As MWColumn = GetCurrentColumnInfo()
            If lobjColumn Is Nothing Then Return ""
            Return lobjColumn.Name
        End Get
    End Property

    Public ReadOnly Property HeaderVisible() As Boolean
        Get
            Return mblnHeaderVisible
        End Get
    End Property

    Public Sub ShowHeader(ByVal pblnShow As Boolean)
        mblnHeaderVisible = pblnShow
        ' Header height shifts every row's top, so the layout and scroll size are redone.
        ShowMW()
    End Sub

    Public ReadOnly Property getExcelWorkSheet() As Object
        Get
            Return mobjExcelWorkSheet
        End Get
    End Property

    Public Sub setExcelWorkSheet(ByVal pobjSheet As Object)
        mobjExcelWorkSheet = pobjSheet
    End Sub

    Public ReadOnly Property getExcelApplication() As Object
        Get
            Return mobjExcelApplication
        End Get
    End Property

    Public Sub setExcelApplication(ByVal pobjExcel As Object)
        mobjExcelApplication = pobjExcel
    End Sub

    ''' <summary>The row whose PositionOnScreen is the given row (or the row at that index).</summary>
    Public Function GetRowInfo(ByVal pintRow As Integer) As MWRow
        If mobjRows Is Nothing Then Return Nothing
        For Each lobjRow As MWRow In mobjRows
            ' Search by PositionOnScreen first, because after AutoShort the array order no longer
            ' matches the screen. Rows with no matching position fall back to the array index. If
            ' every position is 0, row 0 finds the first row and row 1 falls back to mobjRows(1).
            If lobjRow IsNot Nothing AndAlso lobjRow.PositionOnScreen = pintRow Then Return lobjRow
        Next
        If pintRow >= 0 AndAlso pintRow < mobjRows.Length Then Return mobjRows(pintRow)
        Return Nothing
    End Function

    Public Function GetCurrentColumnInfo() As MWColumn
        If mobjColumns Is Nothing OrElse mintCurCol < 0 OrElse mintCurCol >= mobjColumns.Length Then Return Nothing
        Return mobjColumns(mintCurCol)
    End Function

    ''' <summary>
    ''' Keys "Token^Exchange^Market": of one leg of a row, of all legs of a row ("~"-joined, leg -1),
    ''' or of every row (row -1).
    ''' </summary>
    Public Function GetKeys(ByVal pintRow As Integer, ByVal pintLeg As Integer) As String
        If pintRow < 0 Then
            If mobjRows Is Nothing Then Return ""
            ' Row -1 joins each row's legs with "~" and joins the rows with "~" as well. Two rows
            ' of two legs give "a~b~c~d", so the result does not show where a row ends.
            Return String.Join("~", mobjRows.Where(Function(r) r IsNot Nothing AndAlso r.KeysTEM IsNot Nothing).Select(Function(r) String.Join("~", r.KeysTEM)))
        End If
        Dim lobjRow As MWRow = GetRowInfo(pintRow)
        If lobjRow Is Nothing OrElse lobjRow.KeysTEM Is Nothing Then Return ""
        ' Leg -1 gives all legs of the row joined by "~". A leg past the last key gives "".
        If pintLeg < 0 Then Return String.Join("~", lobjRow.KeysTEM)
        If pintLeg >= lobjRow.KeysTEM.Length Then Return ""
        Return lobjRow.KeysTEM(pintLeg)
    End Function

    Public Function GetCurrentKeys() As String
        Return GetKeys(mintCurRow, -1)
    End Function

    ''' <summary>The key of the current column's leg in the current row; a row without keys (a list row, as the auctions) is known by its first column.</summary>
    Public Function GetCurrentKey() As String
        Dim lobjColumn As MWColumn = GetCurrentColumnInfo()
        Dim lintLeg As Integer = 0
        ' A LegID of 0 or less means leg 0. Otherwise LegID is used as given as the index into
        ' KeysTEM.
        If lobjColumn IsNot Nothing AndAlso lobjColumn.LegID > 0 Then lintLeg = lobjColumn.LegID
        Dim lstrKey As String = GetKeys(mintCurRow, lintLeg)
        ' Falls back to the first leg's key, then to the first column's text for rows without
        ' keys.
        If lstrKey = "" Then lstrKey = GetKeys(mintCurRow, 0)
        If lstrKey = "" Then lstrKey = GetCellData(mintCurRow, 0)
        Return lstrKey
    End Function

    ''' <summary>Row showing the key(s): all of a "~"-joined key list, or with one leg any leg's key; -1 if none.</summary>
    Public Function GetRowPositionOfKey(ByVal pstrKey As String, ByVal pintLegs As Integer) As Integer
        If mobjRows Is Nothing OrElse pstrKey Is Nothing Then Return -1
        For Each lobjRow As MWRow In mobjRows
            If lobjRow Is Nothing OrElse lobjRow.KeysTEM Is Nothing Then Continue For
            ' A row matches on its whole joined key list. For a lookup of at most one leg, a key
            ' equal to any one of its legs also matches. The screen position is returned, not the
            ' array index.
            If String.Join("~", lobjRow.KeysTEM) = pstrKey OrElse (pintLegs <= 1 AndAlso lobjRow.KeysTEM.Contains(pstrKey)) Then
                Return lobjRow.PositionOnScreen
            End If
        Next
        Return -1
    End Function

    Public Function GetColumnIndexFromName(ByVal pstrName As String) As Integer
        If mobjColumns Is Nothing Then Return -1
        For lintCol As Integer = 0 To mobjColumns.Length - 1
            ' Names compare case-insensitively and the first match wins.
            If mobjColumns(lintCol) IsNot Nothing AndAlso String.Equals(mobjColumns(lintCol).Name, pstrName, StringComparison.OrdinalIgnoreCase) Then Return lintCol
        Next
        Return -1
    End Function

    ''' <summary>First column showing the given position of the broadcast record; -1 if none.</summary>
    Public Function GetColumnIndexFromBroadcastPosition(ByVal pintPosition As Integer, ByVal pintExchange As Integer) As Integer
        If mobjColumns Is Nothing Then Return -1
        For lintCol As Integer = 0 To mobjColumns.Length - 1
            ' The first column whose PositionInMessage equals the position wins, whatever its leg.
            If mobjColumns(lintCol) IsNot Nothing AndAlso mobjColumns(lintCol).PositionInMessage = pintPosition Then Return lintCol
        Next
        Return -1
    End Function

    Public Function GetCellData(ByVal pintRow As Integer, ByVal pintCol As Integer) As String
        Dim lobjCell As MWData = Cell(pintRow, pintCol)
        If lobjCell Is Nothing OrElse lobjCell.Value Is Nothing Then Return ""
        Return lobjCell.Value
    End Function

    ''' <summary>Writes a cell (made if missing) and, when asked, repaints it.</summary>
    Public Sub SetCellData(ByVal pintRow As Integer, ByVal pintCol As Integer, ByVal pstrValue As String, ByVal pstrFormat As String, ByVal pblnRepaint As Boolean)
        ' Writes outside the cell array are ignored, so the grid never grows here. A missing row
        ' array also makes the write a no-op.
        If mobjCells Is Nothing OrElse pintRow < 0 OrElse pintRow >= mobjCells.Length OrElse mobjCells(pintRow) Is Nothing OrElse pintCol < 0 OrElse pintCol >= mobjCells(pintRow).Length Then Return
        If mobjCells(pintRow)(pintCol) Is Nothing Then
            Dim lenmType As GridConstants.DataType = GridConstants.DataType.STRING_TYPE
            ' A new cell takes its column's type, so FormatValue and the alignment in PaintCell
            ' treat it as a number when the column is numeric.
            If mobjColumns IsNot Nothing AndAlso pintCol < mobjColumns.Length AndAlso mobjColumns(pintCol) IsNot Nothing Then lenmType = mobjColumns(pintCol).Type
            mobjCells(pintRow)(pintCol) = New MWData("", lenmType)
        End If
        mobjCells(pintRow)(pintCol).Value = pstrValue
        ' Without a repaint, the new value appears at the next paint of that area.
        If pblnRepaint Then RePaintCell(pintRow, pintCol)
    End Sub

    Private Function Cell(ByVal pintRow As Integer, ByVal pintCol As Integer) As MWData
        If mobjCells Is Nothing OrElse pintRow < 0 OrElse pintRow >= mobjCells.Length OrElse mobjCells(pintRow) Is Nothing Then Return Nothing
        If pintCol < 0 OrElse pintCol >= mobjCells(pintRow).Length Then Return Nothing
        Return mobjCells(pintRow)(pintCol)
    End Function
#End Region

#Region "Rows"
    ''' <summary>Removes the row on screen and its cells; the rows below move up.</summary>
    Public Sub DeleteRow(ByVal pintRow As Integer)
        If pintRow < 0 OrElse pintRow >= MaxRow Then Return
        If mobjRows IsNot Nothing Then
            Dim lobjRow As MWRow = GetRowInfo(pintRow)
            Dim lobjRows As List(Of MWRow) = mobjRows.ToList()
            ' Removes the row object showing pintRow by reference. The rows below then move up
            ' one, keeping positions contiguous from 0.
            lobjRows.Remove(lobjRow)
            For Each lobjOther As MWRow In lobjRows
                If lobjOther IsNot Nothing AndAlso lobjOther.PositionOnScreen > pintRow Then lobjOther.PositionOnScreen -= 1
            Next
            mobjRows = lobjRows.ToArray()
        End If
        ' Cells are indexed by screen row, so the same index is removed there.
        If mobjCells IsNot Nothing AndAlso pintRow < mobjCells.Length Then
            Dim lobjCells As List(Of MWData()) = mobjCells.ToList()
            lobjCells.RemoveAt(pintRow)
            mobjCells = lobjCells.ToArray()
        End If
        ' Keeps the selection in range. Deleting the last row moves it up one, and an empty grid
        ' leaves it at 0.
        If mintCurRow >= MaxRow Then mintCurRow = Math.Max(0, MaxRow - 1)
        ShowMW()
    End Sub

    ''' <summary>Moves a row to another position; raises GridRowShifted and RowMoved.</summary>
    Public Sub MoveRow(ByVal pintOldRow As Integer, ByVal pintNewRow As Integer)
        If pintOldRow = pintNewRow OrElse pintOldRow < 0 OrElse pintNewRow < 0 OrElse pintOldRow >= MaxRow OrElse pintNewRow >= MaxRow Then Return
        Dim lobjMoved As MWRow = GetRowInfo(pintOldRow)
        If mobjRows IsNot Nothing Then
            For Each lobjRow As MWRow In mobjRows
                If lobjRow Is Nothing OrElse lobjRow Is lobjMoved Then Continue For
                ' Moving down (old < new), rows in (old, new] move up one. Moving up, rows in
                ' [new, old) move down one. For a move from 1 to 3, the rows at 2 and 3 become 1
                ' and 2, and the moved row becomes 3.
                If pintOldRow < pintNewRow AndAlso lobjRow.PositionOnScreen > pintOldRow AndAlso lobjRow.PositionOnScreen <= pintNewRow Then lobjRow.PositionOnScreen -= 1
                If pintOldRow > pintNewRow AndAlso lobjRow.PositionOnScreen >= pintNewRow AndAlso lobjRow.PositionOnScreen < pintOldRow Then lobjRow.PositionOnScreen += 1
            Next
            If lobjMoved IsNot Nothing Then lobjMoved.PositionOnScreen = pintNewRow
            ' The rows array keeps the screen order: the saves post and the keys index rows by it.
            mobjRows = mobjRows.OrderBy(Function(r) If(r Is Nothing, Integer.MaxValue, r.PositionOnScreen)).ToArray()
        End If
        If mobjCells IsNot Nothing Then
            Dim lobjCells As List(Of MWData()) = mobjCells.ToList()
            ' The cell rows are moved the same way, because cells are indexed by screen row.
            Dim lobjMovedCells() As MWData = lobjCells(pintOldRow)
            lobjCells.RemoveAt(pintOldRow)
            lobjCells.Insert(pintNewRow, lobjMovedCells)
            mobjCells = lobjCells.ToArray()
        End If
        ' The selection follows the moved row.
        mintCurRow = pintNewRow
        Invalidate()
        If Not DisallowEventsOnControl Then
            ' Passes the moved row's keys, or Nothing when no row object shows that position.
            RaiseEvent GridRowShifted(If(lobjMoved Is Nothing, Nothing, lobjMoved.KeysTEM), pintOldRow, pintNewRow)
            RaiseEvent RowMoved(pintNewRow)
        End If
    End Sub

    ''' <summary>After rows were added: lays the grid out again and keeps the current row.</summary>
    Public Sub OnRowShifted(ByVal pintLastRow As Integer, ByVal pintCurRow As Integer)
        ' The given current row is kept only when it lies within 0..pintLastRow; otherwise the old
        ' selection stays.
        If pintCurRow >= 0 AndAlso pintCurRow <= pintLastRow Then mintCurRow = pintCurRow
        ShowMW()
    End Sub

    ''' <summary>
    ''' Sorts the rows on mintSortableColumn (descending when its SortDirection is 2); numbers by
    ''' value, text by text. Raises RowsShuffled when the order changed.
    ''' </summary>
    Public Sub AutoShort()
        ' Needs a sort column inside the columns array and at least two cell rows.
        If mintSortableColumn < 0 OrElse mobjCells Is Nothing OrElse mobjColumns Is Nothing OrElse mintSortableColumn >= mobjColumns.Length OrElse mobjCells.Length < 2 Then Return
        Dim lintCol As Integer = mintSortableColumn
        Dim lblnDescending As Boolean = mobjColumns(lintCol) IsNot Nothing AndAlso mobjColumns(lintCol).SortDirection = 2
        ' Screen indexes are sorted instead of the cells, so each new row's old position is still
        ' known afterwards.
        Dim lintOrder As List(Of Integer) = Enumerable.Range(0, mobjCells.Length).ToList()
        Dim lobjComparison As Comparison(Of Integer) =
            Function(a, b)
                Dim lintResult As Integer = CompareCells(GetCellData(a, lintCol), GetCellData(b, lintCol))
                If lblnDescending Then lintResult = -lintResult
                ' Ties are broken by old position, which keeps equal rows from swapping on every
                ' timer tick. It also lets the check below return early when nothing moved.
                If lintResult = 0 Then lintResult = a.CompareTo(b)
                Return lintResult
            End Function
        lintOrder.Sort(lobjComparison)
        ' When the order is unchanged there is no repaint and no RowsShuffled.
        If Enumerable.Range(0, lintOrder.Count).All(Function(i) lintOrder(i) = i) Then Return
        ' Takes the selected row object before positions change, so the selection can follow that
        ' row.
        Dim lobjCurrent As MWRow = GetRowInfo(mintCurRow)
        Dim lobjOldCells()() As MWData = mobjCells
        Dim lobjNewCells(lobjOldCells.Length - 1)() As MWData
        ' Maps old screen position to row object. When two rows share a position, only the first
        ' is mapped and moved.
        Dim lobjRowAt As New Dictionary(Of Integer, MWRow)
        If mobjRows IsNot Nothing Then
            For Each lobjRow As MWRow In mobjRows
                If lobjRow IsNot Nothing AndAlso Not lobjRowAt.ContainsKey(lobjRow.PositionOnScreen) Then lobjRowAt(lobjRow.PositionOnScreen) = lobjRow
            Next
        End If
        For lintNew As Integer = 0 To lintOrder.Count - 1
            lobjNewCells(lintNew) = lobjOldCells(lintOrder(lintNew))
            ' New row lintNew shows old row lintOrder(lintNew). For values 5, 9, 7 ascending, the
            ' order is [0, 2, 1]: the row at 2 moves to 1 and the row at 1 moves to 2. The rows
            ' array itself is not reordered.
            If lobjRowAt.ContainsKey(lintOrder(lintNew)) Then lobjRowAt(lintOrder(lintNew)).PositionOnScreen = lintNew
        Next
        mobjCells = lobjNewCells
        If lobjCurrent IsNot Nothing Then mintCurRow = lobjCurrent.PositionOnScreen
        Invalidate()
        ' The event carries the rows array with updated PositionOnScreen values, not rows in the
        ' new order.
        If Not DisallowEventsOnControl Then RaiseEvent RowsShuffled(mobjRows)
    End Sub

    Private Shared Function CompareCells(ByVal pstrA As String, ByVal pstrB As String) As Integer
        Dim ldblA, ldblB As Double
        ' Parses with the current culture. Any number sorts before any unparsable text, including
        ' empty cells: "12" comes before "". Descending order flips this too. Two texts compare
        ' ordinally, ignoring case.
        Dim lblnA As Boolean = Double.TryParse(pstrA, ldblA)
        Dim lblnB As Boolean = Double.TryParse(pstrB, ldblB)
        If lblnA AndAlso lblnB Then Return ldblA.CompareTo(ldblB)
        If lblnA <> lblnB Then Return If(lblnA, -1, 1)
        Return String.Compare(pstrA, pstrB, StringComparison.OrdinalIgnoreCase)
    End Function
#End Region

#Region "Painting"
    Private ReadOnly Property RowHeight() As Integer
        Get
            ' A row is at least MWRow.HEIGHT tall and grows with the font.
            Return Math.Max(MWRow.HEIGHT, GridFont.Height + 4)
        End Get
    End Property

    Private ReadOnly Property HeaderHeight() As Integer
        Get
            ' A hidden header has zero height, so rows start at the top.
            Return If(mblnHeaderVisible, Math.Max(RowHeight, ColumnHeaderSpacing), 0)
        End Get
    End Property

    ''' <summary>
    ''' A column's left edge is the sum of the widths of the columns before it, unscrolled. A
    ''' Nothing column takes no width.
    ''' </summary>
    Private Function ColumnLeft(ByVal pintCol As Integer) As Integer
        Dim lintX As Integer = 0
        For lintCol As Integer = 0 To pintCol - 1
            If mobjColumns(lintCol) IsNot Nothing Then lintX += mobjColumns(lintCol).Width
        Next
        Return lintX
    End Function

    Private Function CellBounds(ByVal pintRow As Integer, ByVal pintCol As Integer) As Rectangle
        Dim lintWidth As Integer = If(mobjColumns(pintCol) Is Nothing, 0, mobjColumns(pintCol).Width)
        ' AutoScrollPosition is zero or negative when scrolled, so adding it moves the cell up and
        ' left in client coordinates.
        Return New Rectangle(ColumnLeft(pintCol) + AutoScrollPosition.X, HeaderHeight + pintRow * RowHeight + AutoScrollPosition.Y, lintWidth, RowHeight)
    End Function

    ''' <summary>Lays the grid out for its rows and columns and repaints it.</summary>
    Public Sub ShowMW()
        ' May be called from any thread. BeginInvoke queues the layout on the UI thread and
        ' returns at once, so the layout happens later.
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf ShowMW))
            Return
        End If
        If mobjColumns IsNot Nothing Then
            For lintCol As Integer = 0 To mobjColumns.Length - 1
                ' StartingPosition is each column's unscrolled left edge, kept in step with the
                ' widths.
                If mobjColumns(lintCol) IsNot Nothing Then mobjColumns(lintCol).StartingPosition = ColumnLeft(lintCol)
            Next
        End If
        ' Scroll bars cover the full grid: the total column width, and the header plus every row.
        AutoScrollMinSize = New Size(If(mobjColumns Is Nothing, 0, ColumnLeft(mobjColumns.Length)), HeaderHeight + MaxRow * RowHeight)
        Invalidate()
    End Sub

    Public Sub FillData(ByVal pblnScroll As Boolean)
        ' Both FillData and FillHeader simply redo the layout and repaint the whole grid.
        ShowMW()
    End Sub

    Public Sub FillHeader()
        ShowMW()
    End Sub

    ''' <summary>
    ''' Repaints a cell, and writes it to the Excel sheet the grid was exported to (rows from 2, the
    ''' shown columns from 3, as frmMultiLegMW's export lays them out); False when it is outside the grid.
    ''' </summary>
    Public Function RePaintCell(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        ' The row is checked against MaxRow and the column against the columns array; anything
        ' outside returns False with nothing done.
        If mobjColumns Is Nothing OrElse pintRow < 0 OrElse pintRow >= MaxRow OrElse pintCol < 0 OrElse pintCol >= mobjColumns.Length Then Return False
        If mobjExcelWorkSheet IsNot Nothing AndAlso mobjColumns(pintCol) IsNot Nothing AndAlso mobjColumns(pintCol).Width > 0 Then
            Try
                ' The Excel row is the grid row + 2. The Excel column is 3 plus the number of
                ' earlier columns with a width above 0, since zero-width columns have no Excel
                ' column. With widths [80, 0, 60], grid column 2 goes to Excel column 4.
                mobjExcelWorkSheet.Cells(pintRow + 2, 3 + mobjColumns.Take(pintCol).Count(Function(c) c IsNot Nothing AndAlso c.Width > 0)).Value = GetCellData(pintRow, pintCol)
            Catch ex As Exception
                ' An Excel failure is only traced; the grid cell is still repainted.
                Trace.WriteLine("MultiLegMW: cell not written to Excel : " & ex.Message)
            End Try
        End If
        ' Skipped before the handle exists, because BeginInvoke needs a window handle.
        If IsHandleCreated Then
            If InvokeRequired Then
                ' From another thread, only the cell's rectangle is invalidated, on the UI thread.
                BeginInvoke(New MethodInvoker(Sub() Invalidate(CellBounds(pintRow, pintCol))))
            Else
                Invalidate(CellBounds(pintRow, pintCol))
            End If
        End If
        Return True
    End Function

    Public Sub RePaintRow(ByVal pintRow As Integer)
        If mobjColumns Is Nothing Then Return
        For lintCol As Integer = 0 To mobjColumns.Length - 1
            RePaintCell(pintRow, lintCol)
        Next
    End Sub

    Private Function FormatValue(ByVal pobjCell As MWData) As String
        Dim ldblValue As Double
        If pobjCell.Value Is Nothing Then Return ""
        ' Only number-typed cells whose text parses are reformatted; everything else shows as
        ' stored. "N" adds group separators and "F" does not. A HighlightedDecimal of 0 or less
        ' means two decimals, so 1234.5 shows as "1,234.50" in a culture using those separators.
        If (pobjCell.Type = GridConstants.DataType.DOUBLE_TYPE) AndAlso Double.TryParse(pobjCell.Value, ldblValue) Then
            Dim lintDecimals As Integer = If(HighlightedDecimal > 0, HighlightedDecimal, 2)
            Return ldblValue.ToString(If(ReqCommaInMWValues, "N", "F") & lintDecimals)
        End If
        Return pobjCell.Value
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(GridBGColor)
        If mobjColumns Is Nothing Then Return
        Using lobjLinePen As New Pen(GridLinesColor)
            If mblnHeaderVisible Then
                For lintCol As Integer = 0 To mobjColumns.Length - 1
                    If mobjColumns(lintCol) Is Nothing Then Continue For
                    Dim lobjRect As New Rectangle(ColumnLeft(lintCol) + AutoScrollPosition.X, 0, mobjColumns(lintCol).Width, HeaderHeight)
                    Using lobjBrush As New SolidBrush(ColumnHeaderBGColor)
                        g.FillRectangle(lobjBrush, lobjRect)
                    End Using
                    g.DrawRectangle(lobjLinePen, lobjRect)
                    TextRenderer.DrawText(g, mobjColumns(lintCol).Name, GridFont, lobjRect, ColumnHeaderFGColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                Next
            End If
            For lintRow As Integer = 0 To MaxRow - 1
                Dim lintTop As Integer = HeaderHeight + lintRow * RowHeight + AutoScrollPosition.Y
                ' Rows wholly above or below the visible area are skipped, so painting work
                ' depends on the visible rows only.
                If lintTop + RowHeight < 0 OrElse lintTop > ClientSize.Height Then Continue For
                For lintCol As Integer = 0 To mobjColumns.Length - 1
                    If mobjColumns(lintCol) Is Nothing Then Continue For
                    Dim lobjRect As Rectangle = CellBounds(lintRow, lintCol)
                    ' Cells outside the clip rectangle are skipped, so RePaintCell's one-cell
                    ' invalidation redraws only that cell.
                    If Not lobjRect.IntersectsWith(e.ClipRectangle) Then Continue For
                    PaintCell(g, lobjRect, Cell(lintRow, lintCol), lintRow, lintCol)
                    g.DrawRectangle(lobjLinePen, lobjRect)
                Next
            Next
        End Using
    End Sub

    Private Sub PaintCell(ByVal g As Graphics, ByVal pobjRect As Rectangle, ByVal pobjCell As MWData, ByVal pintRow As Integer, ByVal pintCol As Integer)
        Dim lobjBack As Color = GridBGColor
        Dim lobjFore As Color = GridFGColor
        ' Odd rows get a shade of the background: darkened slightly when it is bright (brightness
        ' above 0.8), lightened otherwise.
        If AlternateColor AndAlso pintRow Mod 2 = 1 Then lobjBack = If(GridBGColor.GetBrightness > 0.8, ControlPaint.Dark(GridBGColor, 0.05!), ControlPaint.Light(GridBGColor, 0.5!))
        ' The selection overrides the alternate shade. The current cell uses CellSelectBGColor and
        ' the rest of its row uses RowSelectBGColor.
        If pintRow = mintCurRow Then lobjBack = If(pintCol = mintCurCol, CellSelectBGColor, RowSelectBGColor)
        ' Change colours are applied after the selection colour, so a cell that moved up or down
        ' shows its change colour even in the selected row.
        If pobjCell IsNot Nothing AndAlso Not StopAllChangeEffect Then
            Dim lblnUp As Boolean = pobjCell.State = GridConstants.CellState.CELL_STATE_GREEN
            Dim lblnDown As Boolean = pobjCell.State = GridConstants.CellState.CELL_STATE_RED
            If lblnUp OrElse lblnDown Then
                ' FontColor and WithoutFixedCell recolour only the text. Every other fill style
                ' recolours both background and text.
                If FillStyle = GridConstants.FillStyleBorder.FontColor OrElse FillStyle = GridConstants.FillStyleBorder.WithoutFixedCell Then
                    If Not StopForeGroundFontFill Then lobjFore = If(lblnUp, CellUpFontColor, CellDownFontColor)
                Else
                    If Not StopBackGroundFill Then lobjBack = If(lblnUp, CellUpFillBGColor, CellDownFillBGColor)
                    If Not StopForeGroundFill Then lobjFore = If(lblnUp, CellUpFillFGColor, CellDownFillFGColor)
                End If
            ElseIf pobjCell.PromptAlert Then
                lobjBack = ScripAlertBGColor
            End If
        End If
        Using lobjBrush As New SolidBrush(lobjBack)
            g.FillRectangle(lobjBrush, pobjRect)
        End Using
        ' A missing cell still gets its background filled, but no text.
        If pobjCell Is Nothing Then Return
        Dim lenmAlign As TextFormatFlags = If(pobjCell.Type = GridConstants.DataType.DOUBLE_TYPE, TextFormatFlags.Right, TextFormatFlags.Left)
        TextRenderer.DrawText(g, FormatValue(pobjCell), GridFont, pobjRect, lobjFore, lenmAlign Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub
#End Region

#Region "Mouse and keys"
    Private Function HitTest(ByVal pobjPoint As Point, ByRef pintRow As Integer, ByRef pintCol As Integer) As Boolean
        pintRow = -1
        pintCol = -1
        If mobjColumns Is Nothing Then Return False
        ' Subtracting the non-positive scroll offset turns the client X into a content X.
        Dim lintX As Integer = pobjPoint.X - AutoScrollPosition.X
        For lintCol As Integer = 0 To mobjColumns.Length - 1
            If mobjColumns(lintCol) Is Nothing Then Continue For
            Dim lintLeft As Integer = ColumnLeft(lintCol)
            If lintX >= lintLeft AndAlso lintX < lintLeft + mobjColumns(lintCol).Width Then pintCol = lintCol : Exit For
        Next
        ' In the header the row stays -1 and only the column is found.
        If mblnHeaderVisible AndAlso pobjPoint.Y < HeaderHeight Then Return True
        ' Integer division picks the row under the point. Points below the last row leave pintRow
        ' at -1.
        Dim lintRow As Integer = (pobjPoint.Y - HeaderHeight - AutoScrollPosition.Y) \ RowHeight
        If lintRow >= 0 AndAlso lintRow < MaxRow Then pintRow = lintRow
        ' Once columns exist the result is always True, so callers test the returned row and
        ' column.
        Return True
    End Function

    ''' <summary>Selects a cell and raises GridItemClicked.</summary>
    Public Sub OnItemClicked(ByVal pintRow As Integer, ByVal pintCol As Integer)
        ' Clicks on no row are ignored. A column out of range keeps the current column.
        If pintRow < 0 OrElse pintRow >= MaxRow Then Return
        mintCurRow = pintRow
        If pintCol >= 0 AndAlso pintCol < MaxCol Then mintCurCol = pintCol
        Invalidate()
        If Not DisallowEventsOnControl Then RaiseEvent GridItemClicked(mintCurRow, mintCurCol)
    End Sub

    Private Function ColumnBorderAt(ByVal pintX As Integer) As Integer
        If mobjColumns Is Nothing Then Return -1
        For lintCol As Integer = 0 To mobjColumns.Length - 1
            If mobjColumns(lintCol) Is Nothing Then Continue For
            ' A point within 3 pixels of a column's right edge counts as its border; the first
            ' such column in order wins.
            If Math.Abs(pintX - AutoScrollPosition.X - (ColumnLeft(lintCol) + mobjColumns(lintCol).Width)) <= 3 Then Return lintCol
        Next
        Return -1
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Takes focus so that arrow keys and typed search reach this control.
        Focus()
        Dim lintRow, lintCol As Integer
        ' Grabbing a border in the header starts a resize instead of a column click.
        If mblnHeaderVisible AndAlso e.Y < HeaderHeight AndAlso ColumnBorderAt(e.X) >= 0 Then
            mintResizeColumn = ColumnBorderAt(e.X)
            Return
        End If
        If Not HitTest(e.Location, lintRow, lintCol) Then Return
        If lintRow < 0 AndAlso mblnHeaderVisible AndAlso e.Y < HeaderHeight Then
            If lintCol >= 0 AndAlso Not DisallowEventsOnControl Then RaiseEvent GridColumnClicked(lintCol)
        ElseIf lintRow >= 0 Then
            OnItemClicked(lintRow, lintCol)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If mintResizeColumn >= 0 AndAlso e.Button = MouseButtons.Left Then
            ' The new width runs from the column's left edge to the mouse, with a minimum of 10
            ' pixels. The layout is redone on every move.
            mobjColumns(mintResizeColumn).Width = Math.Max(10, e.X - AutoScrollPosition.X - ColumnLeft(mintResizeColumn))
            ShowMW()
        Else
            ' Shows the split cursor over header borders when no drag is in progress.
            Cursor = If(mblnHeaderVisible AndAlso e.Y < HeaderHeight AndAlso ColumnBorderAt(e.X) >= 0, Cursors.VSplit, Cursors.Default)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If mintResizeColumn >= 0 Then
            mintResizeColumn = -1
            ' GridColumnReSized is raised once, at mouse up, rather than on every move.
            If Not DisallowEventsOnControl Then RaiseEvent GridColumnReSized(Me, e)
        End If
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim lintRow, lintCol As Integer
        ' DisallowEventsOnControl blocks double clicks entirely, since they only raise events.
        If DisallowEventsOnControl OrElse Not HitTest(e.Location, lintRow, lintCol) Then Return
        If lintRow < 0 AndAlso mblnHeaderVisible AndAlso e.Y < HeaderHeight Then
            If lintCol >= 0 Then RaiseEvent GridColumnDblClick(lintCol)
        ElseIf lintRow >= 0 Then
            RaiseEvent GridItemDoubleClicked(lintRow, lintCol)
        End If
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            ' Claiming arrow and paging keys as input keys makes them reach OnKeyDown instead of
            ' moving focus between controls.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled OrElse MaxRow = 0 Then Return
        Dim lintRow As Integer = mintCurRow
        Dim lintCol As Integer = mintCurCol
        ' A page is the number of rows that fit below the header, at least 1.
        Dim lintPage As Integer = Math.Max(1, (ClientSize.Height - HeaderHeight) \ RowHeight)
        Select Case e.KeyCode
            Case Keys.Up : lintRow -= 1
            Case Keys.Down : lintRow += 1
            Case Keys.Left : lintCol -= 1
            Case Keys.Right : lintCol += 1
            Case Keys.PageUp : lintRow -= lintPage
            Case Keys.PageDown : lintRow += lintPage
            Case Keys.Home : lintRow = 0
            Case Keys.End : lintRow = MaxRow - 1
            Case Else : Return
        End Select
        ' Clamps to the grid, so Down on the last row stays on it.
        lintRow = Math.Max(0, Math.Min(MaxRow - 1, lintRow))
        lintCol = Math.Max(0, Math.Min(MaxCol - 1, lintCol))
        ' Goes through OnItemClicked, so keyboard moves raise GridItemClicked just as clicks do.
        OnItemClicked(lintRow, lintCol)
        ScrollToRow(lintRow)
    End Sub

    ''' <summary>Typing letters finds the next row whose search column starts with them.</summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse String.IsNullOrEmpty(SearchColumn) Then Return
        Dim lintCol As Integer = GetColumnIndexFromName(SearchColumn)
        If lintCol < 0 Then Return
        ' A pause longer than ScripSearchDuration starts a new search. Typing "I", "N", "F"
        ' quickly searches for "INF".
        If (Date.Now - mdtLastKey).TotalMilliseconds > ScripSearchDuration Then mstrTypedSearch = ""
        mdtLastKey = Date.Now
        mstrTypedSearch &= e.KeyChar
        For lintOffset As Integer = 0 To MaxRow - 1
            ' The search starts at the current row, including it, and wraps around. With 10 rows
            ' and current row 7, it checks 7, 8, 9, 0 … 6, so adding letters stays on the current
            ' row while it still matches.
            Dim lintRow As Integer = (mintCurRow + lintOffset) Mod MaxRow
            If GetCellData(lintRow, lintCol).StartsWith(mstrTypedSearch, StringComparison.OrdinalIgnoreCase) Then
                OnItemClicked(lintRow, mintCurCol)
                ScrollToRow(lintRow)
                e.Handled = True
                Exit For
            End If
        Next
    End Sub

    Private Sub ScrollToRow(ByVal pintRow As Integer)
        Dim lintTop As Integer = HeaderHeight + pintRow * RowHeight
        Dim lintScroll As Integer = -AutoScrollPosition.Y
        ' A row above the view is scrolled to the top, and a row below it is scrolled so its
        ' bottom meets the client bottom. The getter returns negative offsets while the setter
        ' takes positive ones, hence the sign flips.
        If lintTop - HeaderHeight < lintScroll Then
            AutoScrollPosition = New Point(-AutoScrollPosition.X, lintTop - HeaderHeight)
        ElseIf lintTop + RowHeight > lintScroll + ClientSize.Height Then
            AutoScrollPosition = New Point(-AutoScrollPosition.X, lintTop + RowHeight - ClientSize.Height)
        End If
        Invalidate()
    End Sub
#End Region
End Class
