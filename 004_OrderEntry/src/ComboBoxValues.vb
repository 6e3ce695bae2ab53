''' <summary>An item of a combo box: the text shown and the id it stands for.</summary>
Public Class ComboBoxValues
    Private mstrText As String
    Private mobjId As Object

    Public Sub New(ByVal pstrText As String, ByVal pobjId As Object)
        mstrText = pstrText
        mobjId = pobjId
    End Sub

    Public ReadOnly Property id() As Object
        Get
            Return mobjId
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrText
    End Function
End Class
