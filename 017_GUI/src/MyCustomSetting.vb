''' <summary>The user's custom settings object that the main program keeps (modMDI.gobjMyCustomSetting).</summary>
Public Class MyCustomSetting
End Class
