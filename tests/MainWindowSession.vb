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
        Assert.True(WaitUntil(Function() gobjUtilityLoginDetails.LoginDone))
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

    Public Sub Dispose() Implements IDisposable.Dispose
        MainWindow.ctlMenu_DisConnect_Clicked()
        MainWindow.Dispose()
    End Sub
End Class

''' <summary>
''' Logs in through the main window's login dialog against the stand-in server (MainWindowSession)
''' and gives the shared session objects back afterwards.
''' </summary>
Public MustInherit Class LoggedInSession
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Protected ReadOnly mobjServer As TradingServerFixture
    Protected mobjSession As MainWindowSession
    Private ReadOnly mintValidMarkets(,) As Integer
    Private ReadOnly mobjLoginDetails As Utilities.UtilitiesHelper.UtilityLoginDetails = Utilities.BusinessLogic.GetInstance.LoginDetails
    Private ReadOnly mobjEMS As Utilities.UtilitiesHelper.UtilityEMS = Utilities.BusinessLogic.GetInstance.EMS
    Private ReadOnly mobjScriptDetails As Utilities.UtilitiesHelper.UtilityScript = Utilities.BusinessLogic.GetInstance.ScriptDetails

    Protected Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        mintValidMarkets = CType(Utilities.UtilitiesHelper.UtilityEMS.GetInstance.ValidMarketIDs.Clone(), Integer(,))
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If mobjSession IsNot Nothing Then mobjSession.Dispose()
        For Each lfrmOpen As Form In Application.OpenForms.Cast(Of Form)().Concat(If(gfrmMDIMain Is Nothing, New Form() {}, gfrmMDIMain.OwnedForms)).ToArray()
            lfrmOpen.Owner = Nothing
        Next
        Dim lobjPairs As New List(Of String)
        For lintExchange As Integer = 0 To mintValidMarkets.GetUpperBound(0)
            For lintMarket As Integer = 0 To mintValidMarkets.GetUpperBound(1)
                If mintValidMarkets(lintExchange, lintMarket) <> 0 Then lobjPairs.Add(lintExchange & "^" & lintMarket)
            Next
        Next
        Utilities.UtilitiesHelper.UtilityEMS.GetInstance.InitializeEMS(lobjPairs.ToArray)
        Utilities.BusinessLogic.GetInstance.LoginDetails = mobjLoginDetails
        Utilities.BusinessLogic.GetInstance.EMS = mobjEMS
        Utilities.BusinessLogic.GetInstance.ScriptDetails = mobjScriptDetails
    End Sub

    ''' <summary>
    ''' frmMDI as its Load leaves it and frmLogin shown with it as owner, pointed at the stand-in.
    ''' IsSQLiteWorking and the user database look beside the running exe (Application.StartupPath),
    ''' where the harness puts the shipped databases.
    ''' </summary>
    Protected Function ShowLogin(ByVal pstrLoginId As String, ByVal pstrPassword As String) As frmLogin
        gfrmMDIMain = New frmMDI
        gfrmPopupWinColl = New Hashtable
        gobjUtilityLoginDetails = New Utilities.UtilitiesHelper.UtilityLoginDetails
        Dim lfrmLogin As New frmLogin
        lfrmLogin.Owner = gfrmMDIMain
        lfrmLogin.Show()
        MainWindowSession.PointAtServer(mobjServer)
        lfrmLogin.Controls.Find("txtUserId", True)(0).Text = pstrLoginId
        lfrmLogin.Controls.Find("txtPassword", True)(0).Text = pstrPassword
        Return lfrmLogin
    End Function

    Protected Sub Login(ByVal pstrLoginId As String, ByVal pstrPassword As String)
        mobjSession = New MainWindowSession(mobjServer, pstrLoginId, pstrPassword, "trans123")
    End Sub
End Class

''' <summary>A test class whose every test runs on a main window where demo has logged in.</summary>
Public MustInherit Class DemoSessionTestBase
    Inherits LoggedInSession

    Protected Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
        Login("demo", "demo123")
    End Sub
End Class

''' <summary>What the screen tests do as a user would: wait for a screen, press a key, answer a message box.</summary>
Public Module ScreenHelpers
    ''' <summary>
    ''' Waits for what a test asserts on a screen filled by a server reply, a socket or a background
    ''' worker: pumps the window messages until the condition holds, for up to 20 s; True if it holds.
    ''' </summary>
    Public Function WaitUntil(ByVal pobjCondition As Func(Of Boolean)) As Boolean
        Dim ldtmUntil As Date = Date.Now.AddSeconds(20)
        Do Until pobjCondition()
            If Date.Now > ldtmUntil Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>The key as the control's KeyDown handlers get it, once an order leg's 200 ms debounce of order keys is over.</summary>
    Public Sub PressKey(ByVal pobjControl As Control, ByVal penmKey As Keys)
        Threading.Thread.Sleep(250)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pobjControl, New Object() {New KeyEventArgs(penmKey)})
    End Sub

    ''' <summary>Closes the message boxes the screens show after a server call.</summary>
    Public Function CloseMessages() As Timer
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If lobjOpen.Name = "frmMyMessage" Then lobjOpen.Close() : Exit For
                                       Next
                                   End Sub
        lobjTimer.Start()
        Return lobjTimer
    End Function

    ''' <summary>Answers the screens' message boxes with Yes (else OK) and keeps their texts.</summary>
    Public Function AnswerYes(ByVal pobjShown As List(Of String)) As Timer
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If lobjOpen.Name <> "frmMyMessage" Then Continue For
                                           pobjShown.Add(lobjOpen.Controls.OfType(Of Label)().Select(Function(l) l.Text).FirstOrDefault())
                                           Dim lobjButtons() As Control = lobjOpen.Controls.Find("btnYes", True)
                                           CType(If(lobjButtons.Length > 0, lobjButtons(0), lobjOpen.Controls.Find("btnOK", True)(0)), Button).PerformClick()
                                           Exit For
                                       Next
                                   End Sub
        lobjTimer.Start()
        Return lobjTimer
    End Function

    ''' <summary>the ids of the running processes whose command line (read from /proc) holds the text</summary>
    Public Function ProcessesWith(ByVal pstrCommandLine As String) As List(Of Integer)
        Dim lobjIds As New List(Of Integer)
        For Each lstrProcess As String In IO.Directory.GetDirectories("/proc")
            Try
                If IO.File.ReadAllText(IO.Path.Combine(lstrProcess, "cmdline")).Contains(pstrCommandLine) Then lobjIds.Add(CInt(IO.Path.GetFileName(lstrProcess)))
            Catch
            End Try
        Next
        Return lobjIds
    End Function

    ''' <summary>ends those processes (one that has ended meanwhile is passed over)</summary>
    Public Sub KillProcessesWith(ByVal pstrCommandLine As String)
        For Each lintId As Integer In ProcessesWith(pstrCommandLine)
            Try
                Process.GetProcessById(lintId).Kill()
            Catch
            End Try
        Next
    End Sub
End Module
