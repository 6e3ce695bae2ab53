Namespace OrderEntry
''' <summary>
''' One order leg (BuySellCashControl, BuySellFuturesControl) as the order panel (BuySellControl)
''' drives it: its scrip key, price and quantity from a market watch, business logic, validation
''' and sending, and the back-office id and quantity it shares with the other legs of an
''' arbitrage order. Each leg has its own OrderInfo type (cash or derivatives), so that property
''' is not part of the interface.
''' </summary>
Public Interface IBuySellControl
    Delegate Sub BackOfficeIdChangedEventHandler(ByRef pobjBuySellControl As BuySellControlBase, ByVal pstrBackOfficeId As String)
    Delegate Sub QuantityChangedEventHandler(ByRef pobjBuySellControl As BuySellControlBase, ByVal pstrQuantity As String)

    Event BackOfficeIdChanged As BackOfficeIdChangedEventHandler
    Event QuantityChanged As QuantityChangedEventHandler

    ReadOnly Property CurrentKey() As String
    Sub setPriceNQty(ByVal pobjOrderInfo As OrderInfo)
    Property BusinessLogic() As Utilities.BusinessLogic
    Function ValidateOrder() As Boolean
    Function ValidateArbitrageOrder() As Boolean
    Function SaveOrder() As Boolean
    Sub ReceiveBackOfficeIdChange(ByVal pstrBackOfficeId As String)
    Sub ReceiveQuantityChange(ByVal pstrQuantity As String)
End Interface
End Namespace
