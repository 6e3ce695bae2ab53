Imports System.Windows.Threading


Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

End Class
