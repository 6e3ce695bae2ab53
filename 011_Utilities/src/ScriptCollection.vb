''' <summary>
''' A list of scripts (Security or Contract) handed from the scrip search to its callers. Item is a
''' method because C# callers call .Item(i).
''' </summary>
<Serializable()> _
Public Class ScriptCollection
    Inherits CollectionBase

    Public Sub Add(ByVal pobjScript As IScript)
        List.Add(pobjScript)
    End Sub

    Public Function Item(ByVal pintIndex As Integer) As IScript
        Return CType(List.Item(pintIndex), IScript)
    End Function

End Class
