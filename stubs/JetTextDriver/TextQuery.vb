' Stand-in for the Jet OLEDB 4.0 text driver ("text;HDR=YES;FMT=Delimited"), which Mono lacks.
' It runs the SELECT statements 008_Chart's LDB sends against a folder of comma-separated files
' whose first line names the columns:
'   SELECT [DISTINCT] [TOP n] col | FORMAT(col,'fmt') As name | Max(col) | Count(*), ... FROM file.TXT
'   [WHERE col BETWEEN #MM/dd/yyyy# AND #MM/dd/yyyy# | WHERE <condition>] [ORDER BY cols]
' (as Jet, a date literal is read month first, and day first only where that gives no date).
' Any other condition is handed to DataTable.Select (Jet's =, <, LIKE 'x%', AND/OR and brackets read
' the same there), after each ? is replaced by the next value as a quoted literal; UCASE(col) is
' read as col, since DataTable comparisons ignore case. A column whose values (at least one) all
' read as dates is typed as a date, as Jet guesses types.
Public Class TextQuery

    Private Shared ReadOnly DateFormats() As String = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy", "dd-MM-yyyy HH:mm:ss", "dd-MM-yyyy"}
    Private Shared ReadOnly LiteralFormats() As String = {"MM/dd/yyyy", "dd/MM/yyyy"}

    Public Shared Function Execute(ByVal pstrFolder As String, ByVal pstrSql As String, ByVal ParamArray pobjValues() As Object) As DataTable
        Dim m As Match = Regex.Match(pstrSql.Trim, "^SELECT\s+(?<distinct>DISTINCT\s+)?(TOP\s+(?<top>\d+)\s+)?(?<cols>.+?)\s+FROM\s+(?<table>\S+)(\s+WHERE\s+(?<where>.+?))?(\s+ORDER\s+BY\s+(?<order>.+?))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Throw New NotSupportedException("Query not understood: " & pstrSql)
        Dim source As DataTable = ReadFile(IO.Path.Combine(pstrFolder, m.Groups("table").Value))
        Dim order As String = If(m.Groups("order").Success, m.Groups("order").Value.Trim, "")
        ' Columns are only typed as Date or String here, so numbers sort as text ("10" before
        ' "9"), while Jet types such a column as a number.
        Dim rows As New List(Of DataRow)(source.Select("", order))

        If m.Groups("where").Success Then
            Dim w As Match = Regex.Match(m.Groups("where").Value.Trim, "^(?<col>\w+)\s+BETWEEN\s+#(?<from>[^#]+)#\s+AND\s+#(?<to>[^#]+)#$", RegexOptions.IgnoreCase)
            If w.Success Then
                Dim fromDate As Date = ParseDate(w.Groups("from").Value, LiteralFormats), toDate As Date = ParseDate(w.Groups("to").Value, LiteralFormats)
                Dim col As String = w.Groups("col").Value
                rows = rows.FindAll(Function(r) Not IsDBNull(r(col)) AndAlso CDate(r(col)) >= fromDate AndAlso CDate(r(col)) <= toDate)
            Else
                Dim filter As String = Regex.Replace(m.Groups("where").Value.Trim, "UCASE\s*\(\s*(\w+)\s*\)", "$1", RegexOptions.IgnoreCase)
                Dim index As Integer = 0
                filter = Regex.Replace(filter, "\?", Function(q As Match)
                                                         Dim v As Object = pobjValues(index)
                                                         index += 1
                                                         Return "'" & CStr(v).Replace("'", "''") & "'"
                                                     End Function)
                rows = New List(Of DataRow)(source.Select(filter, order))
            End If
        End If
        ' Exactly n rows are kept, and this happens before DISTINCT is applied; Jet applies
        ' DISTINCT first and also keeps rows tied with the last one.
        If m.Groups("top").Success AndAlso rows.Count > CInt(m.Groups("top").Value) Then rows = rows.GetRange(0, CInt(m.Groups("top").Value))

        Dim result As New DataTable
        Dim cols As List(Of String) = SplitColumns(m.Groups("cols").Value)
        Dim aggregate As Boolean = cols.Exists(Function(c) Regex.IsMatch(c, "^(MAX|COUNT)\s*\(", RegexOptions.IgnoreCase))
        For Each c As String In cols
            Dim alias1 As Match = Regex.Match(c, "\s+AS\s+(\w+)$", RegexOptions.IgnoreCase)
            ' A second column such as Max(b) is named Expr1 here, while Jet numbers unnamed
            ' expressions from Expr1000.
            Dim name As String = If(alias1.Success, alias1.Groups(1).Value, If(Regex.IsMatch(c, "^\w+$"), c, "Expr" & result.Columns.Count.ToString))
            Dim n As Integer = 1
            Dim unique As String = name
            While result.Columns.Contains(unique)
                n += 1 : unique = name & n
            End While
            Dim plain As DataColumn = If(Regex.IsMatch(c, "^\w+$") AndAlso source.Columns.Contains(c), source.Columns(c), Nothing)
            result.Columns.Add(unique, If(plain Is Nothing, GetType(Object), plain.DataType))
        Next

        If aggregate Then
            Dim values As New List(Of Object)
            For Each c As String In cols
                values.Add(AggregateValue(c, rows, source))
            Next
            result.Rows.Add(values.ToArray)
            Return result
        End If

        Dim seen As New HashSet(Of String)
        For Each r As DataRow In rows
            Dim values As New List(Of Object)
            For Each c As String In cols
                values.Add(Evaluate(c, r))
            Next
            If m.Groups("distinct").Success AndAlso Not seen.Add(String.Join(ChrW(1), values)) Then Continue For
            result.Rows.Add(values.ToArray)
        Next
        Return result
    End Function

    Private Shared Function ParseDate(ByVal pstrValue As String, Optional ByVal pstrFormats() As String = Nothing) As Date
        Return Date.ParseExact(pstrValue.Trim, If(pstrFormats, DateFormats), CultureInfo.InvariantCulture, DateTimeStyles.None)
    End Function

    ' Commas inside brackets or quotes belong to the column (FORMAT(x,'y')).
    Private Shared Function SplitColumns(ByVal pstrCols As String) As List(Of String)
        Dim result As New List(Of String)
        Dim depth As Integer = 0, quoted As Boolean = False, start As Integer = 0
        For i As Integer = 0 To pstrCols.Length - 1
            Dim ch As Char = pstrCols(i)
            If ch = "'"c Then quoted = Not quoted
            If Not quoted AndAlso ch = "("c Then depth += 1
            If Not quoted AndAlso ch = ")"c Then depth -= 1
            If Not quoted AndAlso depth = 0 AndAlso ch = ","c Then
                result.Add(pstrCols.Substring(start, i - start).Trim) : start = i + 1
            End If
        Next
        result.Add(pstrCols.Substring(start).Trim)
        Return result
    End Function

    Private Shared Function Evaluate(ByVal pstrCol As String, ByVal r As DataRow) As Object
        Dim f As Match = Regex.Match(pstrCol, "^FORMAT\s*\(\s*(\w+)\s*,\s*'([^']*)'\s*\)", RegexOptions.IgnoreCase)
        If f.Success Then
            Dim v As Object = r(f.Groups(1).Value)
            ' The pattern is read as a .NET format, so 'mm' gives minutes; in Jet's FORMAT, 'mm'
            ' is the month and 'nn' the minutes.
            If TypeOf v Is Date Then Return CDate(v).ToString(f.Groups(2).Value.Replace("/", "\/").Replace(":", "\:"), CultureInfo.InvariantCulture)
            Return v
        End If
        Dim name As String = Regex.Replace(pstrCol, "\s+AS\s+\w+$", "", RegexOptions.IgnoreCase)
        Return r(name)
    End Function

    Private Shared Function AggregateValue(ByVal pstrCol As String, ByVal rows As List(Of DataRow), ByVal source As DataTable) As Object
        ' Count(col) counts rows whose value is null too, while Jet counts only non-null values.
        If Regex.IsMatch(pstrCol, "^COUNT\s*\(", RegexOptions.IgnoreCase) Then Return rows.Count
        Dim arg As String = Regex.Match(pstrCol, "\(\s*([^)]*?)\s*\)").Groups(1).Value
        Dim best As Object = DBNull.Value
        For Each r As DataRow In rows
            Dim v As Object = If(source.Columns.Contains(arg), r(arg), CObj(arg))
            If IsDBNull(v) Then Continue For
            If IsDBNull(best) OrElse Compare(v, best) > 0 Then best = v
        Next
        Return best
    End Function

    Private Shared Function Compare(ByVal a As Object, ByVal b As Object) As Integer
        Dim x, y As Double
        If Double.TryParse(CStr(a), NumberStyles.Any, CultureInfo.InvariantCulture, x) AndAlso Double.TryParse(CStr(b), NumberStyles.Any, CultureInfo.InvariantCulture, y) Then Return x.CompareTo(y)
        Return Comparer.Default.Compare(a, b)
    End Function

    ' Reads the file as Jet does with HDR=YES: the first line names the columns, blank lines are
    ' skipped, a missing value is Null.
    Private Shared Function ReadFile(ByVal pstrPath As String) As DataTable
        Dim table As New DataTable
        Dim lines As New List(Of String)(IO.File.ReadAllLines(pstrPath))
        lines.RemoveAll(Function(l) l.Trim.Length = 0)
        If lines.Count = 0 Then Return table
        ' Every comma splits the line and quote marks stay in the value, while Jet reads a
        ' double-quoted field that holds commas as one value.
        Dim header() As String = lines(0).Split(","c)
        Dim cells As New List(Of String())
        For i As Integer = 1 To lines.Count - 1
            cells.Add(lines(i).Split(","c))
        Next
        For c As Integer = 0 To header.Length - 1
            Dim index As Integer = c
            Dim isDate As Boolean = cells.Exists(Function(row) index < row.Length AndAlso row(index).Trim.Length > 0) AndAlso cells.TrueForAll(Function(row) index >= row.Length OrElse row(index).Trim.Length = 0 OrElse IsDateText(row(index)))
            table.Columns.Add(header(c).Trim, If(isDate, GetType(Date), GetType(String)))
        Next
        For Each row As String() In cells
            Dim values(header.Length - 1) As Object
            For c As Integer = 0 To header.Length - 1
                If c >= row.Length OrElse row(c).Trim.Length = 0 Then
                    values(c) = DBNull.Value
                ElseIf table.Columns(c).DataType Is GetType(Date) Then
                    values(c) = ParseDate(row(c))
                Else
                    values(c) = row(c).Trim
                End If
            Next
            table.Rows.Add(values)
        Next
        Return table
    End Function

    Private Shared Function IsDateText(ByVal pstrValue As String) As Boolean
        Dim d As Date
        Return Date.TryParseExact(pstrValue.Trim, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
    End Function

End Class
