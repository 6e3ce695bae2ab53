Namespace LocalMarketWatch

    ''' <summary>Columns of a market watch in order; looked up by index or by field id.</summary>
    Public Class MarketWatchFieldsCollection
        Inherits CollectionBase

        Public Sub Add(ByVal pobjField As MarketWatchField)
            List.Add(pobjField)
        End Sub

        Default Public ReadOnly Property Item(ByVal pintIndex As Integer) As MarketWatchField
            Get
                Return CType(List(pintIndex), MarketWatchField)
            End Get
        End Property

        ''' <summary>True when a column shows the screen field plngFieldId.</summary>
        Public Function Contains(ByVal plngFieldId As Long) As Boolean
            Return MarketWatchField(plngFieldId) IsNot Nothing
        End Function

        ''' <summary>The column showing the screen field plngFieldId, or Nothing.</summary>
        Public Function MarketWatchField(ByVal plngFieldId As Long) As MarketWatchField
            For Each lobjField As MarketWatchField In List
                If lobjField.FieldId = plngFieldId Then Return lobjField
            Next
            Return Nothing
        End Function
    End Class

End Namespace
