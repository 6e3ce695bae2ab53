' Stand-in for Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable (outside library, not served by any registry):
' the professional colour table with a name.
Namespace ColorTables
    Public Class Vs2010DefaultMenuStripColorTable
        Inherits ProfessionalColorTable

        Public Property Name() As String = ""
    End Class
End Namespace
