''' <summary>The tab strip of the main window (one tab per open screen).</summary>
Public Class clsMDITabControl
    Inherits TabControl
End Class
