' Stand-in for Crownwood.Magic.Docking.RestoreAutoHideState (Magic library, served by no registry):
' puts a content into the auto-hidden state at the given side of its manager's container.
Namespace Crownwood.Magic.Docking
    Public Class RestoreAutoHideState
        Private mState As State
        Private mobjContent As Content

        Public Sub New(ByVal pState As State, ByVal c As Content)
            mState = pState
            mobjContent = c
        End Sub

        Public Sub PerformRestore(ByVal dm As DockingManager)
            mobjContent.State = mState
            dm.AutoHide(mobjContent)
        End Sub
    End Class
End Namespace
