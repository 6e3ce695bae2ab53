' Stand-in for Crownwood.Magic.Docking.AutoHidePanel (Magic library, served by no registry).
Namespace Crownwood.Magic.Docking
    Public Class AutoHidePanel
        Public Sub BringContentIntoView(ByVal c As Content)
            If c IsNot Nothing AndAlso c.Control IsNot Nothing Then
                c.Control.Visible = True
                c.Control.BringToFront()
            End If
        End Sub
    End Class
End Namespace
