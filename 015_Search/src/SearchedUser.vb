''' <summary>
''' A user picked in the user search.
''' </summary>
Public Class SearchedUser
    Public Property Id() As String = ""
    Public Property LoginId() As String = ""
    Public Property BackOfficeId() As String = ""
End Class
