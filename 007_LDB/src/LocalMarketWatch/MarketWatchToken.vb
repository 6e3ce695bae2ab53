Namespace LocalMarketWatch

    ''' <summary>
    ''' One scrip of one leg of one row of a local market watch (table MarketWatchTokens of the
    ''' user's database). A blank row has a negative Token and exchange/segment -1.
    ''' </summary>
    Public Class MarketWatchToken
        Public Property Id As Long
        Public Property MarketWatchId As Integer
        Public Property RowNumber As Integer
        Public Property LegId As Integer
        Public Property ExchangeId As Integer
        Public Property SegmentId As Integer
        Public Property Token As Long
        Public Property RowState As Integer

        ''' <summary>Appends the tokens to their market watches in the user's database.</summary>
        Public Shared Sub AddTokens(ByVal pobjConnection As Finisar.SQLite.SQLiteConnection, ByVal pobjTokens As MarketWatchTokensCollection)
            MarketWatchController.CreateTables(pobjConnection)
            For Each lobjToken As MarketWatchToken In pobjTokens
                MarketWatchController.Execute(pobjConnection, "INSERT INTO MarketWatchTokens (MWTMWID, MWTRowNumber, MWTLegId, MWTExchangeId, MWTSegmentId, MWTToken, MWTRowState) VALUES (@MWId, @Row, @Leg, @Exch, @Seg, @Token, @State)", _
                    "@MWId", lobjToken.MarketWatchId, "@Row", lobjToken.RowNumber, "@Leg", lobjToken.LegId, "@Exch", lobjToken.ExchangeId, _
                    "@Seg", lobjToken.SegmentId, "@Token", lobjToken.Token, "@State", lobjToken.RowState)
            Next
        End Sub
    End Class

End Namespace
