''' <summary>
''' The list column (ActualColumnName) that holds a value a key-mapped form is asked for by its
''' mapped name (a KeyMapConstants name) on the form FormName.
''' </summary>
Public Class FormColumnMap
    Public Property FormName As String = ""
    Public Property MappedName As String = ""
    Public Property ActualColumnName As String = ""

    Public Sub New(ByVal pstrFormName As String, ByVal pstrMappedName As String, ByVal pstrActualColumnName As String)
        FormName = pstrFormName
        MappedName = pstrMappedName
        ActualColumnName = pstrActualColumnName
    End Sub
End Class
