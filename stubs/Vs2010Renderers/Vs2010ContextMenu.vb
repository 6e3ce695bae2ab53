' Stand-in for Vs2010Renderers.Controls.Vs2010ContextMenu (outside library, not served by any registry):
' a plain ContextMenuStrip, drawn by the professional renderer.
Namespace Controls
    Public Class Vs2010ContextMenu
        Inherits ContextMenuStrip

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace
