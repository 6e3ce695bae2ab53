Imports System.Configuration
Module startUp

    Public gstrFtpServer As String
    Public gstrFtpUserName As String
    Public gstrFtpPassword As String


    ''' <summary>
    ''' Lives in the startup folder and is recreated on every run.
    ''' </summary>
    Private Const DEBUG_VERSION_FILE_NAME As String = "VERSIONLOG.txt"
    ''' <summary>
    ''' The main entry point for the application.
    ''' Delete the old versionp log file ,setup new debug listner, create new versin log 
    ''' </summary>
    ''' Created On - 26/Oct/2007

    <STAThread()> Public Sub Main(ByVal args() As String)
        'Check whether the debug version file is there , if not create the version file

        '''''''''''''''''for debugging purpose''''''''''''''''''''
        DeleteDebugFile()
        ' The old log is deleted first, so the listener starts a new file for this run.
        StartDebuging()


        If Not args Is Nothing Then
            Debug.WriteLine("args = " & args.Length)
            If args.Length >= 1 Then
                ' args(0) has the form "server|user|password", e.g. "srv|usr|pwd"; missing parts
                ' leave the user name or password as Nothing.
                Dim strArry() As String = args(0).Split("|"c)
                gstrFtpServer = strArry(0)
                Debug.WriteLine("gstrFtpServer = " & gstrFtpServer)
                If strArry.Length >= 2 Then
                    gstrFtpUserName = strArry(1)
                End If
                If strArry.Length >= 3 Then
                    gstrFtpPassword = strArry(2)
                End If

                Debug.WriteLine("gstrFtpUserName = " & gstrFtpUserName)
                ' Only records whether a password was given, never its value.
                Debug.WriteLine("gstrFtpPassword = " & If(String.IsNullOrEmpty(gstrFtpPassword), "", "********"))
            End If
        End If

        ' Blocks until the form closes.
        Application.Run(New UpgradeVersion.frmUpgardeVersion)
    End Sub
    ''' <summary>
    ''' Deletes the version log file in the application start up path
    ''' </summary>
    ''' Created On - 26/Oct/2007

    Public Sub DeleteDebugFile()
        Try
            If System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, DEBUG_VERSION_FILE_NAME)) Then
                ' Clears a read-only flag, since File.Delete fails on read-only files; any failure
                ' is ignored.
                System.IO.File.SetAttributes(IO.Path.Combine(Application.StartupPath, DEBUG_VERSION_FILE_NAME), IO.FileAttributes.Normal)
                System.IO.File.Delete(IO.Path.Combine(Application.StartupPath, DEBUG_VERSION_FILE_NAME))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Setup the DebugVersion file , Added text writter trace listner but directing the output 
    ''' console to this new trace listner
    ''' </summary>
    ''' Created On - 26/Oct/2007
    Public Sub StartDebuging()

        Dim objDebugTraceListner As System.Diagnostics.TextWriterTraceListener
        Dim objReader As New AppSettingsReader()

        Try
            objDebugTraceListner = New System.Diagnostics.TextWriterTraceListener(IO.Path.Combine(Application.StartupPath, DEBUG_VERSION_FILE_NAME))
            objDebugTraceListner.Name = DEBUG_VERSION_FILE_NAME
            Debug.Listeners.Add(objDebugTraceListner)

            ' Every Debug line is written to the file at once, so the log is complete even if the
            ' process ends abruptly.
            Debug.AutoFlush = True
            ' Console output goes to the same log file.
            Console.SetOut(objDebugTraceListner.Writer)

        Catch ex As Exception
            'Do nothing
        End Try
        objReader = Nothing
    End Sub

End Module
