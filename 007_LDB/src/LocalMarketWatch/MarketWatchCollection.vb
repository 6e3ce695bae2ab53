Namespace LocalMarketWatch

    ''' <summary>
    ''' The user's market watches, in the order they were added, looked up by id.
    ''' </summary>
    <Serializable()> _
    Public Class MarketWatchCollection
        Inherits CollectionBase

        ''' <summary>Adds the market watch, replacing one with the same id.</summary>
        Public Sub Add(ByVal pobjMarketWatch As MarketWatch)
            Dim lobjOld As MarketWatch = MarketWatch(pobjMarketWatch.Id)
            If lobjOld IsNot Nothing Then List.Remove(lobjOld)
            List.Add(pobjMarketWatch)
        End Sub

        Public Sub Remove(ByVal pintId As Integer)
            Dim lobjOld As MarketWatch = MarketWatch(pintId)
            If lobjOld IsNot Nothing Then List.Remove(lobjOld)
        End Sub

        ''' <summary>The market watch with this id; Nothing when there is none.</summary>
        Public Function MarketWatch(ByVal pintId As Integer) As MarketWatch
            For Each lobjMarketWatch As MarketWatch In List
                If lobjMarketWatch.Id = pintId Then Return lobjMarketWatch
            Next
            Return Nothing
        End Function

    End Class

End Namespace
