Imports RibbonControlsLibrary
Imports Utilities
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl


End Class
