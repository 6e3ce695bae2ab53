''' <summary>
''' The colour rules of one screen.
''' </summary>
Public Class ColorInfoCollection
    Inherits CollectionBase

    Public Sub Add(ByVal pobjColorInfo As ColorInfo)
        List.Add(pobjColorInfo)
    End Sub

    Default Public ReadOnly Property Item(ByVal pintIndex As Integer) As ColorInfo
        Get
            Return CType(List.Item(pintIndex), ColorInfo)
        End Get
    End Property
End Class
