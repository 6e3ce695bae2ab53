''' <summary>
''' The main window as the program shows it, logged in through its own login dialog against the
''' stand-in server (sockets connected, the default market watch open); Dispose ends the session's
''' sockets before the window, as a logout does. The one login of the tests that need a session.
''' </summary>
Public Class MainWindowSession
    Implements IDisposable

    Public ReadOnly MainWindow As frmMDI

    ''' <summary>logs in; a transaction password given is typed in the login form too</summary>
    Public Sub New(ByVal pobjServer As TradingServerFixture, ByVal pstrLoginId As String, ByVal pstrPassword As String, Optional ByVal pstrTransactionPassword As String = "")
        Dim lobjLogin As New Timer With {.Interval = 100}
        AddHandler lobjLogin.Tick, Sub()
                                       Dim lfrmLogin As Form = Application.OpenForms.OfType(Of frmLogin).FirstOrDefault()
                                       If lfrmLogin Is Nothing OrElse Not lfrmLogin.Visible Then Exit Sub
                                       lobjLogin.Stop()
                                       PointAtServer(pobjServer)
                                       lfrmLogin.Controls.Find("txtUserId", True)(0).Text = pstrLoginId
                                       lfrmLogin.Controls.Find("txtPassword", True)(0).Text = pstrPassword
                                       lfrmLogin.Controls.Find("txtTranPassword", True)(0).Text = pstrTransactionPassword
                                       CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()
                                   End Sub
        lobjLogin.Start()
        MainWindow = New frmMDI
        MainWindow.Show()
        Application.RemoveMessageFilter(MainWindow)
        Assert.True(WaitFor(Function() gobjUtilityLoginDetails.LoginDone))
    End Sub

    ''' <summary>the connection settings the login form reads (ConnSettings.txt, ports.txt), pointed at the stand-in</summary>
    Public Shared Sub PointAtServer(ByVal pobjServer As TradingServerFixture)
        gobjUtilityConnParameters.SERVER = pobjServer.HttpAddress
        gstrConnectionMode = "LOCALLAN"
        gstrBroadcastMode = "TCP"
        gstrInteractiveIP = pobjServer.Host.Settings.InteractiveAddress
        gstrBroadcastServerIP = "127.0.0.1:" & pobjServer.BroadcastPort
    End Sub

    ''' <summary>the first child window of the type, Nothing if none is open</summary>
    Public Function Child(Of T As Form)() As T
        Return MainWindow.MdiChildren.OfType(Of T).FirstOrDefault()
    End Function

    ''' <summary>pumps the window's events until the condition holds (at most 20 s)</summary>
    Public Shared Function WaitFor(ByVal pobjCondition As Func(Of Boolean)) As Boolean
        Dim ldtmEnd As Date = Now.AddSeconds(20)
        Do Until pobjCondition() OrElse Now > ldtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return pobjCondition()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        MainWindow.ctlMenu_DisConnect_Clicked()
        MainWindow.Dispose()
    End Sub
End Class

''' <summary>A test class whose every test runs on a main window where demo has logged in.</summary>
Public MustInherit Class DemoSessionTestBase
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Protected ReadOnly mobjServer As TradingServerFixture
    Protected ReadOnly mobjSession As MainWindowSession

    Protected Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        mobjSession = New MainWindowSession(pobjServer, "demo", "demo123")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjSession.Dispose()
    End Sub
End Class
