' Stand-in trading server: the list reply the terminal's grids read (InheritedVirtualList.SetMessage).
''' <summary>
''' Record 0 "0||rows|columns|totals row" (-1: none), record 1 column names, 2 types (shown/hidden,
''' alignment, data), 3 widths, 4 positions, then one record per row.
''' </summary>
Public NotInheritable Class ListLayout
    Private Sub New()
    End Sub

    Public Shared Function Build(ByVal pstrNames() As String, ByVal pstrTypes() As String, ByVal pobjRows As IEnumerable(Of String()), Optional ByVal pintTotalsRow As Integer = -1) As String
        Dim lobjRows As List(Of String()) = pobjRows.ToList()
        Dim lobjRecords As New List(Of String)
        lobjRecords.Add("0||" & lobjRows.Count & "|" & pstrNames.Length & "|" & pintTotalsRow)
        lobjRecords.Add(String.Join("|", pstrNames))
        lobjRecords.Add(String.Join("|", pstrTypes))
        lobjRecords.Add(String.Join("|", pstrNames.Select(Function(n) CStr(Math.Max(60, n.Length * 8)))))
        lobjRecords.Add(String.Join("|", Enumerable.Range(0, pstrNames.Length).Select(Function(i) CStr(i))))
        For Each lstrRow() As String In lobjRows
            lobjRecords.Add(String.Join("|", lstrRow.Select(Function(v) Clean(v))))
        Next
        Return String.Join("~", lobjRecords)
    End Function

    ''' <summary>A list of records whose columns sit at the given field positions (the broadcast layout).</summary>
    Public Shared Function FromRecords(ByVal pobjColumns() As KeyValuePair(Of String, Integer), ByVal pstrTypes() As String, ByVal pobjRecords As IEnumerable(Of String())) As String
        Return Build(pobjColumns.Select(Function(c) c.Key).ToArray(), pstrTypes, pobjRecords.Select(Function(r) pobjColumns.Select(Function(c) r(c.Value)).ToArray()))
    End Function

    ''' <summary>
    ''' The same list with a totals row last, as the order and trade books keep it (their status
    ''' bars read it and count the rows above it): the sums of the named columns, other cells blank.
    ''' </summary>
    Public Shared Function FromRecords(ByVal pobjColumns() As KeyValuePair(Of String, Integer), ByVal pstrTypes() As String, ByVal pobjRecords As IEnumerable(Of String()), ByVal pstrTotalled() As String) As String
        Dim lobjRows As List(Of String()) = pobjRecords.Select(Function(r) pobjColumns.Select(Function(c) r(c.Value)).ToArray()).ToList()
        Dim lstrTotals(pobjColumns.Length - 1) As String
        For i As Integer = 0 To pobjColumns.Length - 1
            lstrTotals(i) = ""
            If Not pstrTotalled.Contains(pobjColumns(i).Key) Then Continue For
            Dim lstrCells As List(Of String) = lobjRows.Select(Function(r) r(i)).ToList()
            Dim ldecSum As Decimal = lstrCells.Sum(Function(v) Decimal.Parse(v, Globalization.CultureInfo.InvariantCulture))
            lstrTotals(i) = If(lstrCells.Any(Function(v) v.Contains(".")), TradeOrder.Num(ldecSum), ldecSum.ToString(Globalization.CultureInfo.InvariantCulture))
        Next
        lobjRows.Add(lstrTotals)
        Return Build(pobjColumns.Select(Function(c) c.Key).ToArray(), pstrTypes, lobjRows, lobjRows.Count - 1)
    End Function

    ''' <summary>Separators cannot travel inside a value.</summary>
    Public Shared Function Clean(ByVal pstrValue As String) As String
        Return If(pstrValue, "").Replace("|", " ").Replace("~", " ")
    End Function
End Class
