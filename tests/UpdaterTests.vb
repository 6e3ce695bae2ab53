Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection

' The updater (016) against a real FTP server on loopback: stubs/ftp/serve-version.sh (pyftpdlib).
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own temp root, and Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly mstrRoot As String = Path.Combine(Path.GetTempPath(), "updater-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mstrOut As String = Path.Combine(mstrRoot, "program")
    Private mobjServer As Process
    Private mintPort As Integer

    Public Sub New()
        ' The version folder is what the FTP script serves, and the "version 4" in Masters.txt is
        ' the text the tests expect back in the program folder.
        Directory.CreateDirectory(Path.Combine(mstrRoot, "version"))
        Directory.CreateDirectory(mstrOut)
        File.WriteAllText(Path.Combine(mstrRoot, "version", "Masters.txt"), "version 4")
    End Sub

    Private Sub StartServer()
        Dim lobjListener As New TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the OS pick a free loopback port, and the listener is stopped at once so
        ' that the script can bind that port.
        lobjListener.Start() : mintPort = CType(lobjListener.LocalEndpoint, Net.IPEndPoint).Port : lobjListener.Stop()
        Dim lstrScript As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "ftp", "serve-version.sh"))
        ' exec makes the started process become the script's bash, so Kill in Dispose stops the
        ' server itself; its output is thrown away.
        mobjServer = Process.Start(New ProcessStartInfo("bash", String.Format("-c ""exec bash '{0}' {1} user password '{2}' >/dev/null 2>&1""", lstrScript, mintPort, Path.Combine(mstrRoot, "version"))) With {.UseShellExecute = False})
        ' Polls up to 200 times at 100 ms, about 20 s in all, until a connect succeeds; if none
        ' does, the loop just ends and the download then fails.
        For lintTry As Integer = 1 To 200
            Try
                Using lobjClient As New TcpClient("127.0.0.1", mintPort)
                    Exit For
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ' Runs the download as the form's thread does; returns (status, message) of EShowDownLoadStatus.
    Private Function Download(ByVal pstrPassword As String) As Tuple(Of Boolean, String)
        ' startUp is found by name, and its shared FTP fields are set by reflection, which is why
        ' Nothing is passed as the target.
        Dim lobjModule As Type = GetType(UpgradeVersion.clsDownLoadVersion).Assembly.GetType("UpgradeVersion.startUp")
        lobjModule.GetField("gstrFtpServer").SetValue(Nothing, "127.0.0.1:" & mintPort)
        lobjModule.GetField("gstrFtpUserName").SetValue(Nothing, "user")
        lobjModule.GetField("gstrFtpPassword").SetValue(Nothing, pstrPassword)
        Dim lobjResult As Tuple(Of Boolean, String) = Nothing
        Dim lobjDownload As New UpgradeVersion.clsDownLoadVersion With {.DownloadPath = mstrOut}
        ' The handler keeps only the last status raised, so lobjResult stays Nothing if
        ' StartDownLoad returns without raising it.
        AddHandler lobjDownload.EShowDownLoadStatus, Sub(ok, msg) lobjResult = Tuple.Create(ok, msg)
        lobjDownload.StartDownLoad()
        Return lobjResult
    End Function

    <Fact>
    Public Sub DownloadUnzipsTheVersionIntoTheProgramFolder()
        StartServer()
        Dim lobjResult = Download("password")
        Assert.True(lobjResult.Item1, lobjResult.Item2)
        Assert.Equal("version 4", File.ReadAllText(Path.Combine(mstrOut, "Masters.txt")))
    End Sub

    <Fact>
    Public Sub ZipThatCannotBeUnzippedFallsBackToSingleFiles()
        File.WriteAllText(Path.Combine(mstrRoot, "version", "Application_Version4.zip"), "not a zip")
        StartServer()
        Dim lobjResult = Download("password")
        Assert.True(lobjResult.Item1, lobjResult.Item2)
        Assert.Equal("version 4", File.ReadAllText(Path.Combine(mstrOut, "Masters.txt")))
    End Sub

    <Fact>
    Public Sub WrongPasswordReportsTheFtpError()
        StartServer()
        Dim lobjResult = Download("wrong")
        Assert.False(lobjResult.Item1)
        ' 530 is the FTP reply code for a login that is not accepted.
        Assert.StartsWith("530", lobjResult.Item2)
        Assert.False(File.Exists(Path.Combine(mstrOut, "Masters.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mobjServer IsNot Nothing Then
            mobjServer.Kill() : mobjServer.WaitForExit()
            ' The ftp-version-<port> folder in temp is named after mintPort, so it is deleted only
            ' when a server was started.
            Directory.Delete(Path.Combine(Path.GetTempPath(), "ftp-version-" & mintPort), True)
        End If
        Directory.Delete(mstrRoot, True)
    End Sub
End Class
