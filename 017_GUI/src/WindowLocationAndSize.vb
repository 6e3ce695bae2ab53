''' <summary>A saved window position: form name, location and size.</summary>
Public Class WindowLocationAndSize

    ''' <summary>
    ''' cmpForm.SaveWindowLocation stores the form name upper-cased, the same as the key it is filed
    ''' under.
    ''' </summary>
    Public Name As String
    Public X As Integer
    Public Y As Integer
    Public Width As Integer
    Public Height As Integer

    Public Sub New(ByVal pstrName As String, ByVal pintX As Integer, ByVal pintY As Integer, ByVal pintWidth As Integer, ByVal pintHeight As Integer)
        Name = pstrName
        X = pintX
        Y = pintY
        Width = pintWidth
        Height = pintHeight
    End Sub

    ''' <summary>
    ''' Location and Size build new values from the fields on each call; cmpForm.OnLoad applies them
    ''' to the form.
    ''' </summary>
    Public ReadOnly Property Location() As Point
        Get
            Return New Point(X, Y)
        End Get
    End Property

    Public ReadOnly Property Size() As Size
        Get
            Return New Size(Width, Height)
        End Get
    End Property

End Class
