' Stand-in trading server: what one user has subscribed to over the sockets.
''' <summary>Market-watch keys per watch id, market-by-price keys, index sources, strip indices, auctions and the 61 column list.</summary>
Public Class UserSubscriptions
    Public ReadOnly MarketWatches As New Dictionary(Of String, HashSet(Of String))
    Public ReadOnly MarketByPrice As New HashSet(Of String)
    Public ReadOnly IndexSources As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Ids of the indices on the terminal's index strip (OPENCONCISEINDEX).</summary>
    Public ReadOnly ConciseIndexIds As New HashSet(Of String)
    ''' <summary>The auction market watch is open (OPENAUCTION).</summary>
    Public Auctions As Boolean
    ''' <summary>Positions asked for with SETCOLUMNS (kept; full 61 records are still sent).</summary>
    Public Columns As String = ""

    Public Function WatchedKeys() As HashSet(Of String)
        Dim lobjKeys As New HashSet(Of String)
        For Each lobjSet As HashSet(Of String) In MarketWatches.Values
            lobjKeys.UnionWith(lobjSet)
        Next
        Return lobjKeys
    End Function
End Class
