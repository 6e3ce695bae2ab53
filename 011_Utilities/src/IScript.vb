''' <summary>
''' What a security (equity) and a contract (derivative, currency, commodity) have in common, as the
''' market watch, books and order entry read them.
''' </summary>
Public Interface IScript
    Property Id() As Long
    Property Token() As Long
    Property ExchangeId() As Integer
    Property MarketId() As Integer
    Property Symbol() As String
End Interface
