
''' <summary>
''' Last traded prices in the per-user transaction database of the local-database mode (table
''' CurrentMarketByPrice: exchange, market, token, LTP).
''' </summary>
Public Class CurrentMarketByPrice

    ''' <summary>
    ''' Holds the single price, so a caller that finds no row still gets a structure whose LTP is 0.
    ''' </summary>
    Public Structure structLTPValues
        Public LTP As Double
    End Structure

    ''' <summary>The scrip's last traded price; 0 when none is stored.</summary>
    Public Shared Function GetLTP(ByVal pobjConnection As SqlClient.SqlConnection, ByVal plngUserId As Long, ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal plngToken As Long, ByVal pblnSelf As Boolean) As structLTPValues
        Dim lobjValues As New structLTPValues
        ' Opens the connection only if it is not already open, and leaves it open afterwards, so
        ' the caller must close it.
        If pobjConnection.State <> ConnectionState.Open Then pobjConnection.Open()
        ' Creates the table on first use, so a new database returns 0 instead of failing. This
        ' check runs on every call.
        Dim lobjCreate As New SqlClient.SqlCommand("IF OBJECT_ID('CurrentMarketByPrice', 'U') IS NULL CREATE TABLE CurrentMarketByPrice (CMPExchangeId INT, CMPMarketId INT, CMPToken BIGINT, CMPLTP FLOAT)", pobjConnection)
        lobjCreate.ExecuteNonQuery()
        ' If several rows share the key, TOP 1 with no ORDER BY returns any one of them.
        Dim lobjCommand As New SqlClient.SqlCommand("SELECT TOP 1 CMPLTP FROM CurrentMarketByPrice WHERE CMPExchangeId = @Exch AND CMPMarketId = @Mkt AND CMPToken = @Token", pobjConnection)
        lobjCommand.Parameters.AddWithValue("@Exch", pintExchangeId)
        lobjCommand.Parameters.AddWithValue("@Mkt", pintMarketId)
        lobjCommand.Parameters.AddWithValue("@Token", plngToken)
        Dim lobjLTP As Object = lobjCommand.ExecuteScalar()
        ' ExecuteScalar returns Nothing when no row matches and DBNull when the stored price is
        ' NULL. Both cases leave LTP at 0.
        If lobjLTP IsNot Nothing AndAlso Not IsDBNull(lobjLTP) Then lobjValues.LTP = CDbl(lobjLTP)
        Return lobjValues
    End Function

End Class
