''' <summary>
''' A window that takes the scrips chosen in the scrip search.
''' </summary>
Public Interface ISearchReceiver
    Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As ISearchEventArgs)
End Interface
