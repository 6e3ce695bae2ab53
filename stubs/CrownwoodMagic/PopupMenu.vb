' Stand-in for Crownwood.Magic.Menus.PopupMenu (Magic library, served by no registry).
' The docking manager's context menu event passes one; the stand-in shows no menu of its own.
Namespace Crownwood.Magic.Menus
    Public Class PopupMenu
    End Class
End Namespace
