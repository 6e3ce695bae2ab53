' Stand-in for Crownwood.Magic.Docking.State (Magic library, served by no registry).
Namespace Crownwood.Magic.Docking
    Public Enum State
        Floating
        DockTop
        DockBottom
        DockLeft
        DockRight
    End Enum
End Namespace
