' Stand-in for Vs2010Renderers.Renderers.Vs2010MenuStripRenderer (outside library, not served by any registry):
' the professional renderer; the colour table it is given takes effect on the next renderer built from it.
Namespace Renderers
    Public Class Vs2010MenuStripRenderer
        Inherits ToolStripProfessionalRenderer

        Private mobjColorTable As ColorTables.Vs2010DefaultMenuStripColorTable

        Public Shadows Property ColorTable() As ColorTables.Vs2010DefaultMenuStripColorTable
            Get
                Return mobjColorTable
            End Get
            Set(ByVal value As ColorTables.Vs2010DefaultMenuStripColorTable)
                mobjColorTable = value
            End Set
        End Property
    End Class
End Namespace
