''' <summary>
''' The column names of one exchange/market contract table, filled by MyContractFieldController(SQL)
''' from the MyContractFieldNameMap rows (CommonName -> ActualName). "0" or "-999" means the table
''' has no such column.
''' </summary>
<Serializable()> _
Public Class MyContractFieldName
    Public Property TableName As String
    Public Property ID As String
    Public Property Token As String
    Public Property InstrumentName As String
    Public Property Symbol As String
    Public Property ExpiryDate As String
    Public Property StrikePrice As String
    Public Property OptionType As String
    Public Property SERIES As String
    Public Property DisplayExpiryDate As String
    Public Property BoardLotQuantity As String
    Public Property TickSize As String
    Public Property Name As String
    Public Property PQFactor As String
    Public Property TradingUnit As String
    Public Property SequenceId As String
    Public Property Numerator As String
    Public Property Denominator As String
    Public Property ExchangeId As String
    Public Property MarketId As String

    ''' <summary>
    ''' True when the name stands for a real column of the table.
    ''' </summary>
    Public Shared Function HasColumn(ByVal pstrActualName As String) As Boolean
        If pstrActualName Is Nothing Then Return False
        Dim lstrName As String = pstrActualName.Trim
        Return lstrName.Length > 0 AndAlso lstrName <> "0" AndAlso lstrName <> "-999"
    End Function
End Class
