Namespace OrderEntry
''' <summary>What an order form is doing with its entry (OrderInfo.Mode): a new order, the change of an order, or a change that first looks the order up.</summary>
Public Enum enumFormMode
    ADD_RECORD = 1
    EDIT_RECORD = 2
    EDIT_RECORD_WILLSEARCH = 3
End Enum
End Namespace
