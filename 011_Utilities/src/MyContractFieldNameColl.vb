''' <summary>
''' MyContractFieldName per exchange/market pair.
''' </summary>
<Serializable()> _
Public Class MyContractFieldNameColl
    ''' <summary>
    ''' Keys come from GetKey as "exchange^market" text, and values are MyContractFieldName objects.
    ''' </summary>
    Private ReadOnly mhshNames As New Hashtable

    Private Shared Function GetKey(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As String
        ' The "^" separator keeps pairs distinct. For example, (1, 23) gives "1^23" while (12, 3)
        ' gives "12^3".
        Return pintExchangeId & "^" & pintMarketId
    End Function

    Public Sub Add(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pobjFieldName As MyContractFieldName)
        ' Assigning through the indexer replaces any earlier entry for the same pair instead of
        ' throwing as Hashtable.Add would.
        mhshNames(GetKey(pintExchangeId, pintMarketId)) = pobjFieldName
    End Sub

    ''' <summary>Nothing when the pair has no contract table.</summary>
    Public Function Item(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer) As MyContractFieldName
        ' A pair that was never added returns Nothing from the Hashtable, and CType passes that
        ' through.
        Return CType(mhshNames(GetKey(pintExchangeId, pintMarketId)), MyContractFieldName)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return mhshNames.Count
        End Get
    End Property
End Class
