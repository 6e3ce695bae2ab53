''' <summary>
''' A form that gives the value of its current row by a mapped name (KeyMapConstants).
''' </summary>
Public Interface IKeyMappedForm
    Function GetValue(ByVal pstrName As String) As Object
End Interface
