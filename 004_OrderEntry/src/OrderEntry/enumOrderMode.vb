Namespace OrderEntry
''' <summary>What the derivatives leg is doing with the entry (OrderInfo.Mode): a new order, a change of an order, an arbitrage leg.</summary>
Public Enum enumOrderMode
    AddOrder = 1
    ModifyOrder = 2
    AddArbitrage = 3
End Enum
End Namespace
