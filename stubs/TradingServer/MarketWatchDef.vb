' Stand-in trading server: one market watch of data/marketwatches.txt.
''' <summary>
''' A user's market watch: MWId|UserId|Name|keys (Token^Exchange^Market joined by "~"), then, once
''' the watch is defined or its layout saved, NoOfLegs|legs (FIELD4)|columns (joined by "~").
''' </summary>
Public Class MarketWatchDef
    Public Id As Long
    Public UserId As Long
    Public Name As String
    Public Keys As New List(Of String)
    ''' <summary>Legs of the watch; 0 = as many as its rows have.</summary>
    Public NoOfLegs As Integer
    ''' <summary>The terminal's FIELD4: name^exchange id^market id per leg, joined by ","; "" = none given.</summary>
    Public Field4 As String = ""
    ''' <summary>The saved column layout in screen order; empty = every field of every leg.</summary>
    Public Columns As New List(Of MarketWatchColumnDef)

    Public Shared Function Parse(ByVal pstrLine As String) As MarketWatchDef
        Dim f() As String = pstrLine.Split("|"c)
        Dim lobjWatch As New MarketWatchDef
        lobjWatch.Id = CLng(f(0))
        lobjWatch.UserId = CLng(f(1))
        lobjWatch.Name = f(2).Trim()
        If f.Length > 3 Then lobjWatch.Keys.AddRange(f(3).Split(New Char() {"~"c}, StringSplitOptions.RemoveEmptyEntries))
        If f.Length > 4 Then Integer.TryParse(f(4), lobjWatch.NoOfLegs)
        If f.Length > 5 Then lobjWatch.Field4 = f(5).Trim()
        If f.Length > 6 Then lobjWatch.Columns.AddRange(f(6).Split(New Char() {"~"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) MarketWatchColumnDef.Parse(c)))
        Return lobjWatch
    End Function

    Public Function ToLine() As String
        Return Id & "|" & UserId & "|" & Name & "|" & String.Join("~", Keys) & "|" & NoOfLegs & "|" & Field4 & "|" & String.Join("~", Columns.Select(Function(c) c.ToText()))
    End Function
End Class
