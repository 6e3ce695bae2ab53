' Stand-in trading server: one column of a market watch's saved layout (data/marketwatches.txt).
''' <summary>
''' A column of a market watch: a field of a leg (FieldId, 1-based in the watch's field list, and
''' LegId from 0) or a formula (FormulaId), with its width and sort. Kept as
''' FieldId^LegId^FormulaId^Width^SortOrder^SortSequence; its place in the list is its position.
''' </summary>
Public Class MarketWatchColumnDef
    Public FieldId As Integer
    Public LegId As Integer
    Public FormulaId As Integer
    Public Width As Integer
    Public SortOrder As Integer
    Public SortSequence As Integer

    ''' <summary>The column's id as the terminal gets it (MWFID): the same for a leg's field or a formula on every reply.</summary>
    Public ReadOnly Property Id() As Integer
        Get
            If FormulaId > 0 Then Return 10000 + FormulaId
            Return LegId * 100 + FieldId
        End Get
    End Property

    Public Shared Function Parse(ByVal pstrText As String) As MarketWatchColumnDef
        Dim f() As String = (pstrText & "^^^^^").Split("^"c)
        Dim lobjColumn As New MarketWatchColumnDef
        Integer.TryParse(f(0), lobjColumn.FieldId)
        Integer.TryParse(f(1), lobjColumn.LegId)
        Integer.TryParse(f(2), lobjColumn.FormulaId)
        Integer.TryParse(f(3), lobjColumn.Width)
        Integer.TryParse(f(4), lobjColumn.SortOrder)
        Integer.TryParse(f(5), lobjColumn.SortSequence)
        Return lobjColumn
    End Function

    Public Function ToText() As String
        Return String.Join("^", New Integer() {FieldId, LegId, FormulaId, Width, SortOrder, SortSequence})
    End Function
End Class
