' Stand-in for Crownwood.Magic.Common.VisualStyle (Magic library, served by no registry).
Namespace Crownwood.Magic.Common
    Public Enum VisualStyle
        IDE
        Plain
    End Enum
End Namespace
