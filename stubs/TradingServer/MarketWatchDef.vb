' Stand-in trading server: one market watch of data/marketwatches.txt.
''' <summary>A user's market watch: MWId|UserId|Name|keys (Token^Exchange^Market joined by "~").</summary>
Public Class MarketWatchDef
    Public Id As Long
    Public UserId As Long
    Public Name As String
    Public Keys As New List(Of String)

    Public Shared Function Parse(ByVal pstrLine As String) As MarketWatchDef
        Dim f() As String = pstrLine.Split("|"c)
        Dim lobjWatch As New MarketWatchDef
        lobjWatch.Id = CLng(f(0))
        lobjWatch.UserId = CLng(f(1))
        lobjWatch.Name = f(2).Trim()
        If f.Length > 3 Then lobjWatch.Keys.AddRange(f(3).Split(New Char() {"~"c}, StringSplitOptions.RemoveEmptyEntries))
        Return lobjWatch
    End Function

    Public Function ToLine() As String
        Return Id & "|" & UserId & "|" & Name & "|" & String.Join("~", Keys)
    End Function
End Class
