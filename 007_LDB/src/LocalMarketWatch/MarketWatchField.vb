Namespace LocalMarketWatch

    ''' <summary>
    ''' A column of a leg of a market watch: a screen field (FieldId) or a formula (FormulaID), with
    ''' its place, width and sort (table MarketWatchFields of the user's database).
    ''' </summary>
    Public Class MarketWatchField
        Public Property Id As Long
        Public Property MarketWatchId As Long
        Public Property FieldId As Long
        Public Property LegId As Integer
        Public Property FormulaID As Long
        Public Property ExchangeId As Integer
        Public Property DisplayName As String = ""
        Public Property Name As String = ""
        Public Property Field3 As String = ""
        Public Property Width As Integer
        Public Property Position As Integer
        Public Property SortOrder As Integer
        Public Property SortSequence As Integer
        Public Property RowState As Integer
        Public Property Selected As Boolean
        Public Property Removeable As Boolean = True
        Public Property DefaultField As Boolean
        Public Property MarketWatchType As String = ""
    End Class

End Namespace
