''' <summary>
''' The start-of-day (brought forward) buy and sell quantities and amounts of each position, as the
''' net position lists receive them, kept for the session by user, exchange, market, token and dealer.
''' </summary>
Public Class StartOfDayPositions

    Public Structure SDvalues
        Public SDBuyQuantity As Long
        Public SDBuyAmount As Double
        Public SDSellQuantity As Long
        Public SDSellAmount As Double
    End Structure

    Private Shared mobjPositions As New Hashtable

    Private Shared Function GetKey(ByVal pstrUserId As Object, ByVal pobjExchangeId As Object, ByVal pobjMarketId As Object, ByVal pobjToken As Object, ByVal pobjDealerId As Object) As String
        Return String.Join("^", New String() {CStr(pstrUserId & "").Trim, CStr(pobjExchangeId & "").Trim, CStr(pobjMarketId & "").Trim, CStr(pobjToken & "").Trim, CStr(pobjDealerId & "").Trim})
    End Function

    Public Shared Sub storeSDBSQtyNAmnt(ByVal pobjUserId As Object, ByVal pobjExchangeId As Object, ByVal pobjMarketId As Object, ByVal pobjToken As Object, _
                                        ByVal plngBuyQuantity As Long, ByVal pdblBuyAmount As Double, ByVal plngSellQuantity As Long, ByVal pdblSellAmount As Double, _
                                        ByVal pobjDealerId As Object)
        Dim lobjValues As New SDvalues
        lobjValues.SDBuyQuantity = plngBuyQuantity
        lobjValues.SDBuyAmount = pdblBuyAmount
        lobjValues.SDSellQuantity = plngSellQuantity
        lobjValues.SDSellAmount = pdblSellAmount
        SyncLock mobjPositions
            mobjPositions(GetKey(pobjUserId, pobjExchangeId, pobjMarketId, pobjToken, pobjDealerId)) = lobjValues
        End SyncLock
    End Sub

    ''' <summary>The stored values of the position; all 0 when none were received.</summary>
    Public Shared Function getSDBSQtyNAmnt(ByVal pobjUserId As Object, ByVal pobjExchangeId As Object, ByVal pobjMarketId As Object, ByVal pobjToken As Object, ByVal pobjDealerId As Object) As SDvalues
        SyncLock mobjPositions
            Dim lobjValues As Object = mobjPositions(GetKey(pobjUserId, pobjExchangeId, pobjMarketId, pobjToken, pobjDealerId))
            If lobjValues Is Nothing Then Return New SDvalues
            Return CType(lobjValues, SDvalues)
        End SyncLock
    End Function

End Class
