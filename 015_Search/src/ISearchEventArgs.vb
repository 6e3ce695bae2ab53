''' <summary>
''' What a scrip search hands to its caller: the scrips chosen (Nothing when the search window was
''' closed without a choice), the window that asked, and the name of its method to receive them.
''' </summary>
Public Interface ISearchEventArgs
    ReadOnly Property Script() As Utilities.ScriptCollection
    ReadOnly Property Caller() As Object
    ReadOnly Property ReceiveScripFuncName() As String
End Interface
