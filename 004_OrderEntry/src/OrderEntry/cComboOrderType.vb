Namespace OrderEntry
''' <summary>State of a cash order entry (CashOrderEntry.OrderEntryState): to be validated, to be confirmed, sent.</summary>
Public Enum cComboOrderType
    ENTER_ORDER = 1
    GET_ORDER = 2
    INSERT_ORDER = 3
End Enum
End Namespace
