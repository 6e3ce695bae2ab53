Namespace OrderEntry
''' <summary>Book type ids of a derivatives order (OrderInfo.OrderType as the leg sets it): regular lot 1, stop loss 3.</summary>
Public Enum enumOrderType
    Regular = 1
    StopLoss = 3
End Enum
End Namespace
