' Stand-in trading server: the list reply the terminal's grids read (InheritedVirtualList.SetMessage).
''' <summary>
''' Record 0 "0||rows|columns|-1", record 1 column names, 2 types (shown/hidden, alignment, data),
''' 3 widths, 4 positions, then one record per row.
''' </summary>
Public NotInheritable Class ListLayout
    Private Sub New()
    End Sub

    Public Shared Function Build(ByVal pstrNames() As String, ByVal pstrTypes() As String, ByVal pobjRows As IEnumerable(Of String())) As String
        Dim lobjRows As List(Of String()) = pobjRows.ToList()
        Dim lobjRecords As New List(Of String)
        lobjRecords.Add("0||" & lobjRows.Count & "|" & pstrNames.Length & "|-1")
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

    ''' <summary>Separators cannot travel inside a value.</summary>
    Public Shared Function Clean(ByVal pstrValue As String) As String
        Return If(pstrValue, "").Replace("|", " ").Replace("~", " ")
    End Function
End Class
