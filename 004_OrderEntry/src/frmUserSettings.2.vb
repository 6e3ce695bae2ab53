Partial Public Class frmUserSettings
    Inherits GUI.cmpForm

#Region "Variable Declarations"


#End Region

End Class
