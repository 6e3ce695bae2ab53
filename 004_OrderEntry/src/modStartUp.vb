''' <summary>
''' Entry point of the main program: the start checks of MainProcess, the current connection
''' profile (CurrentConnSettings.txt), then the main window, which shows the login.
''' </summary>
Module modStartUp

    Public Sub Main()
        Application.EnableVisualStyles()
        MainProcess()
        getCurrSettingsFile()
        Application.Run(New frmMDI)
    End Sub

End Module
