' Stand-in for Crownwood.Magic.Docking.Content (Magic library, served by no registry):
' one control placed at a side of the docking manager's container.
Namespace Crownwood.Magic.Docking
    Public Class Content
        Private mobjManager As DockingManager

        Public Control As Control
        Public Title As String = ""
        Public FullTitle As String = ""
        Public CloseButton As Boolean = True
        Public AutoHideSize As Size
        Public DisplaySize As Size
        Public FloatingSize As Size
        Public Docked As Boolean
        Public AutoHidePanel As AutoHidePanel
        Friend State As State = State.DockLeft

        Public Sub New(ByVal manager As DockingManager)
            mobjManager = manager
        End Sub

        Public ReadOnly Property DockingManager() As DockingManager
            Get
                Return mobjManager
            End Get
        End Property
    End Class
End Namespace
