Namespace OrderEntry
''' <summary>State of a derivatives order entry as its keys read it: Enter validates an entry, the confirm key sends a validated one.</summary>
Public Enum OrderEntryStates
    OrderEntry = 1
    OrderModification = 2
End Enum
End Namespace
