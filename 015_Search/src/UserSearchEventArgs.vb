''' <summary>
''' The users picked in the user search (a Collection of SearchedUser, 1-based), or Nothing when
''' the search was closed without a choice.
''' </summary>
Public Class UserSearchEventArgs
    Inherits EventArgs

    Private mobjUsers As Collection

    Public Sub New(ByVal pobjUsers As Collection)
        mobjUsers = pobjUsers
    End Sub

    Public Property Users() As Collection
        Get
            Return mobjUsers
        End Get
        Set(ByVal value As Collection)
            mobjUsers = value
        End Set
    End Property
End Class
