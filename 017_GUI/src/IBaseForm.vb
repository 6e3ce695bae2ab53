''' <summary>A market watch screen as order entry asks it for prices of its current row.</summary>
Public Interface IBaseForm
    Function GetPrice(ByVal pstrType As String, ByVal pstrExchangeString As String, Optional ByVal pstrKey As String = "") As String
    Function GetLTP(ByVal pstrExchangeString As String, Optional ByVal pstrKey As String = "") As String
    Function GetArbitragPrice(ByVal pstrType As String, ByVal pstrLegId As String, Optional ByVal pstrFindRowForKey As String = "") As String
    Function GetArbitragLTP(ByVal pstrLegId As String, Optional ByVal pstrFindRowForKey As String = "") As String
End Interface
