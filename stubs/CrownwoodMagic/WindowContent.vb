' Stand-in for Crownwood.Magic.Docking.WindowContent (Magic library, served by no registry):
' the window that holds docked contents, here the list of them and the side they sit on.
Namespace Crownwood.Magic.Docking
    Public Class WindowContent
        Public ReadOnly Contents As New ArrayList
        Public State As State

        Public Sub New(ByVal pState As State)
            State = pState
        End Sub
    End Class
End Namespace
