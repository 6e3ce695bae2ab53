''' <summary>
''' Lock and logout of the main window (004 frmMDI.LockTerminal / LogOut), on a session started as
''' the program starts it: the main window shown, its login form logging demo in against the stand-in.
''' </summary>
Public Class LogOutTests
    Inherits DemoSessionTestBase

    ''' <summary>the main window shown; its login form logs demo in and the session opens the market watch</summary>
    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    ''' <summary>runs pobjAction on the first visible form of type T once one shows (also inside a modal loop)</summary>
    Private Shared Function WhenShown(Of T As Form)(ByVal pobjAction As Action(Of T)) As Timer
        Dim lobjTimer As New Timer With {.Interval = 100}
        AddHandler lobjTimer.Tick, Sub()
                                       Dim lfrmShown As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                       If lfrmShown Is Nothing Then Exit Sub
                                       lobjTimer.Stop()
                                       pobjAction(lfrmShown)
                                   End Sub
        lobjTimer.Start()
        Return lobjTimer
    End Function

    ''' <summary>LogOut(pintType); the login form it shows again is closed as the main window closes it</summary>
    Private Shared Function LogOutToLogin(ByVal pfrmMain As frmMDI, ByVal pintType As Integer) As frmLogin
        Dim lfrmLoginAgain As frmLogin = Nothing
        Using lobjTimer As Timer = WhenShown(Of frmLogin)(Sub(lfrmLogin)
                                                              lfrmLoginAgain = lfrmLogin
                                                              gblnMDIClosing = True
                                                              lfrmLogin.Close()
                                                          End Sub)
            pfrmMain.LogOut(pintType, "", False)
            WaitUntil(Function() lfrmLoginAgain IsNot Nothing)
        End Using
        gblnMDIClosing = False
        Return lfrmLoginAgain
    End Function

    <Theory>
    <InlineData(LOG_OUT.AFTER_LOGIN_SHOW_LOGIN)>
    <InlineData(LOG_OUT.AFTER_LOGIN_EXIT_ELSE_LOGIN)>
    Public Sub LogOut_KeepsTheHiddenBooksPlaceAndShowsTheLoginAgain(ByVal pintType As Integer)
        Dim lfrmMain As frmMDI = mobjSession.MainWindow
        Dim lobjConnection As Finisar.SQLite.SQLiteConnection = Nothing
        Try
            gblnSaveWindowLocationAndState = True
            GUI.FormDetails.SaveWindowsLocationAndSize = True
            lfrmMain.OpenOrderList(Nothing)
            Dim lfrmBook As frmListOrders = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders)
            WaitUntil(Function() lfrmBook.cmdFind.Enabled)
            Dim lintLeft As Integer = 100 + Environment.TickCount Mod 200
            lfrmBook.Location = New Drawing.Point(lintLeft, 60)
            lfrmBook.Close()
            Assert.False(lfrmBook.IsDisposed)

            Dim lfrmLoginAgain As frmLogin = LogOutToLogin(lfrmMain, pintType)

            Assert.NotNull(lfrmLoginAgain)
            Assert.False(gobjUtilityLoginDetails.LoginDone)
            Assert.True(lfrmBook.IsDisposed)
            Assert.Empty(lfrmMain.MdiChildren)
            Dim lobjSaved As GUI.WindowLocationAndSize = CType(UserWindowSettings.GetWindowsLocationAndSize(lobjConnection, 2)("FRMLISTORDERS"), GUI.WindowLocationAndSize)
            Assert.Equal(lintLeft, lobjSaved.X)
        Finally
            If lobjConnection IsNot Nothing Then UserSettings.SetValueForKey(lobjConnection, 2, UserSettings.SaveWindowLocationAndState, "False") : lobjConnection.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Lock_HidesTheMarketWatchesUntilThePasswordIsGiven()
        Dim lfrmMain As frmMDI = mobjSession.MainWindow
        Dim lfrmWatch As Form = lfrmMain.MdiChildren.First(Function(f) TypeOf f Is frmMultiLegMW)
        Assert.True(lfrmWatch.Visible)
        Dim lblnWatchShownWhileLocked As Boolean = True
        Using lobjTimer As Timer = WhenShown(Of frmLockTerminal)(Sub(lfrmLock)
                                                                     lblnWatchShownWhileLocked = lfrmWatch.Visible
                                                                     lfrmLock.txtPassword.Text = "demo123"
                                                                     lfrmLock.btnLogin.PerformClick()
                                                                 End Sub)
            lfrmMain.LockTerminal()
        End Using

        Assert.False(lblnWatchShownWhileLocked)
        Assert.True(lfrmWatch.Visible)
        ' The lock window's Exit logs out as an exit after login, which saves the settings first.
        Assert.Equal(CInt(LOG_OUT.AFTER_LOGIN_EXIT), CInt(Constants.LOGOUT_TYPE.LOGOUT_AUTOSTOP))
    End Sub
End Class
