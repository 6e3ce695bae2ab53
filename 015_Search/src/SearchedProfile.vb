''' <summary>
''' A profile picked in the profile search.
''' </summary>
Public Class SearchedProfile
    Public Property ProfileId() As String = ""
    Public Property ProfileName() As String = ""
End Class
