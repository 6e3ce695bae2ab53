Namespace LocalMarketWatch

    ''' <summary>Tokens of a market watch in the order they were added.</summary>
    Public Class MarketWatchTokensCollection
        Inherits CollectionBase

        Public Sub Add(ByVal pobjToken As MarketWatchToken)
            List.Add(pobjToken)
        End Sub

        ''' <summary>Appends every token of pobjTokens.</summary>
        Public Sub Add(ByVal pobjTokens As MarketWatchTokensCollection)
            For Each lobjToken As MarketWatchToken In pobjTokens
                List.Add(lobjToken)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal pintIndex As Integer) As MarketWatchToken
            Get
                Return CType(List(pintIndex), MarketWatchToken)
            End Get
        End Property
    End Class

End Namespace
