' Stand-in for the spreadsheet host program's Sheets collection and Worksheet object (see Application.vb).
' A worksheet keeps the values of its cells by row and column (from 1).

Public Class Sheets
    Implements IEnumerable

    Private ReadOnly mobjBook As Workbook
    Private ReadOnly mobjItems As New List(Of Worksheet)
    Private mintMade As Integer

    Friend Sub New(ByVal pobjBook As Workbook)
        mobjBook = pobjBook
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mobjItems.Count
        End Get
    End Property

    ''' <summary>By position (from 1) or by name, any case.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then
                Dim lobjSheet As Worksheet = mobjItems.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If lobjSheet Is Nothing Then Throw New ArgumentException("No sheet is named " & CStr(Index))
                Return lobjSheet
            End If
            Return mobjItems(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>
    ''' A new sheet, named "Sheet" and the next number, put before Before or after After (else before
    ''' the active sheet); it becomes the active sheet.
    ''' </summary>
    Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing) As Worksheet
        mintMade += 1
        Dim lobjSheet As New Worksheet(mobjBook, "Sheet" & mintMade)
        Dim lintAt As Integer
        If After IsNot Nothing Then
            lintAt = mobjItems.IndexOf(CType(After, Worksheet)) + 1
        ElseIf Before IsNot Nothing Then
            lintAt = mobjItems.IndexOf(CType(Before, Worksheet))
        Else
            lintAt = Math.Max(0, mobjItems.IndexOf(mobjBook.ActiveSheet))
        End If
        mobjItems.Insert(lintAt, lobjSheet)
        mobjBook.ActiveSheet = lobjSheet
        Return lobjSheet
    End Function

    Friend Function IndexOf(ByVal pobjSheet As Worksheet) As Integer
        Return mobjItems.IndexOf(pobjSheet)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mobjItems.ToList().GetEnumerator()
    End Function
End Class

Public Class Worksheet
    Private ReadOnly mobjBook As Workbook
    Private ReadOnly mobjCells As New Dictionary(Of Tuple(Of Integer, Integer), Object)

    Public Property Name As String

    Friend Sub New(ByVal pobjBook As Workbook, ByVal pstrName As String)
        mobjBook = pobjBook
        Name = pstrName
    End Sub

    ''' <summary>Makes this the workbook's selected sheet.</summary>
    Public Sub [Select]()
        mobjBook.ActiveSheet = Me
    End Sub

    ''' <summary>
    ''' One cell (row, column), or with no index every cell of the sheet. Setting Cells(row, column)
    ''' sets that cell's value.
    ''' </summary>
    Public Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Object
        Get
            If RowIndex Is Nothing Then Return New Range(Me, 1, 1, Excel.Range.MAX_ROW, Excel.Range.MAX_COLUMN)
            Return New Range(Me, CInt(RowIndex), CInt(ColumnIndex), CInt(RowIndex), CInt(ColumnIndex))
        End Get
        Set(ByVal value As Object)
            SetValue(CInt(RowIndex), CInt(ColumnIndex), value)
        End Set
    End Property

    ''' <summary>The cells between two A1 references ("B2", "B2:C4"), or one reference.</summary>
    Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Get
            Dim lstrFirst As String = CStr(Cell1)
            Dim lstrLast As String = If(Cell2 Is Nothing, lstrFirst, CStr(Cell2))
            If lstrFirst.Contains(":") Then
                lstrLast = lstrFirst.Split(":"c)(1)
                lstrFirst = lstrFirst.Split(":"c)(0)
            End If
            Dim lintFirst() As Integer = Excel.Range.FromA1(lstrFirst)
            Dim lintLast() As Integer = Excel.Range.FromA1(lstrLast)
            Return New Range(Me, lintFirst(0), lintFirst(1), lintLast(0), lintLast(1))
        End Get
    End Property

    ''' <summary>From the first to the last row and column that hold a value (A1 when none does).</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            SyncLock mobjCells
                If mobjCells.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, mobjCells.Keys.Min(Function(k) k.Item1), mobjCells.Keys.Min(Function(k) k.Item2), mobjCells.Keys.Max(Function(k) k.Item1), mobjCells.Keys.Max(Function(k) k.Item2))
            End SyncLock
        End Get
    End Property

    Friend Function GetValue(ByVal pintRow As Integer, ByVal pintColumn As Integer) As Object
        Dim lobjValue As Object = Nothing
        SyncLock mobjCells
            mobjCells.TryGetValue(Tuple.Create(pintRow, pintColumn), lobjValue)
        End SyncLock
        Return lobjValue
    End Function

    ''' <summary>Keeps the value; an empty one (Nothing or "") clears the cell.</summary>
    Friend Sub SetValue(ByVal pintRow As Integer, ByVal pintColumn As Integer, ByVal pobjValue As Object)
        SyncLock mobjCells
            If pobjValue Is Nothing OrElse (TypeOf pobjValue Is String AndAlso CStr(pobjValue) = "") Then
                mobjCells.Remove(Tuple.Create(pintRow, pintColumn))
            Else
                mobjCells(Tuple.Create(pintRow, pintColumn)) = pobjValue
            End If
        End SyncLock
    End Sub

    Friend Sub Clear(ByVal pintRow1 As Integer, ByVal pintColumn1 As Integer, ByVal pintRow2 As Integer, ByVal pintColumn2 As Integer)
        SyncLock mobjCells
            For Each lobjKey As Tuple(Of Integer, Integer) In mobjCells.Keys.Where(Function(k) k.Item1 >= pintRow1 AndAlso k.Item1 <= pintRow2 AndAlso k.Item2 >= pintColumn1 AndAlso k.Item2 <= pintColumn2).ToList()
                mobjCells.Remove(lobjKey)
            Next
        End SyncLock
    End Sub

    ''' <summary>The cells that hold a value, by row then column.</summary>
    Friend Function KeptCells() As List(Of KeyValuePair(Of Tuple(Of Integer, Integer), Object))
        SyncLock mobjCells
            Return mobjCells.OrderBy(Function(c) c.Key.Item1).ThenBy(Function(c) c.Key.Item2).ToList()
        End SyncLock
    End Function
End Class
