''' <summary>
''' The profiles picked in the profile search (a Collection of SearchedProfile, 1-based), or
''' Nothing when the search was closed without a choice.
''' </summary>
Public Class ProfileSearchEventArgs
    Inherits EventArgs

    Private mobjProfiles As Collection

    Public Sub New(ByVal pobjProfiles As Collection)
        mobjProfiles = pobjProfiles
    End Sub

    Public ReadOnly Property Profiles() As Collection
        Get
            Return mobjProfiles
        End Get
    End Property
End Class
