Partial Public Class frmChart
    Inherits GUI.cmpForm

#Region " Windows Form Designer generated code "

#End Region

End Class
