''' <summary>
''' Start path of the main program (004): the login form, owned by the main window, logs in
''' against the stand-in server through its own handler (cmdLogin_Click).
''' </summary>
Public Class StartTests
    Inherits LoggedInSession

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    <Fact>
    Public Sub LoginFillsTheSessionAndClosesTheForm()
        Dim lfrmLogin As frmLogin = ShowLogin("demo", "demo123")

        CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()

        ' PerformClick runs cmdLogin_Click on this thread, so the asserts below see the session
        ' exactly as the handler left it: logged in as user 2 named demo, holding a login key,
        ' exchange 2 valid, and the form hidden.
        Assert.True(gobjUtilityLoginDetails.LoginDone)
        Assert.Equal(2L, CLng(gobjUtilityLoginDetails.UserId))
        Assert.Equal("demo", gobjUtilityLoginDetails.UserLoginId)
        Assert.False(String.IsNullOrEmpty(gobjUtilityConnParameters.LoginKeyValue))
        Assert.True(gobjUtilityEMS.IsValidExchange(2))
        Assert.False(lfrmLogin.Visible)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServersMessageAndKeepsTheForm()
        Dim lfrmLogin As frmLogin = ShowLogin("demo", "not-the-password")
        Dim lstrShown As String = Nothing
        ' A Windows Forms timer ticks on the UI thread, so it only fires while the click below is
        ' pumping messages, as it does while a message box is up; it keeps the text of the box's
        ' last Label and presses its btnOK.
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If lobjOpen.Name = "frmMyMessage" Then
                                               ' Stopped first so that a tick raised while the box
                                               ' is still closing does not handle it a second time.
                                               lobjTimer.Stop()
                                               For Each lobjLabel As Control In lobjOpen.Controls
                                                   If TypeOf lobjLabel Is Label Then lstrShown = lobjLabel.Text
                                               Next
                                               CType(lobjOpen.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        lobjTimer.Start()

        CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()
        lobjTimer.Dispose()

        Assert.Equal("Invalid Login Id or Password", lstrShown)
        Assert.False(gobjUtilityLoginDetails.LoginDone)
        Assert.True(lfrmLogin.Visible)
        ' gblnMDIClosing is set only around Close and put back at once, so later tests start with
        ' it False.
        gblnMDIClosing = True
        lfrmLogin.Close()
        gblnMDIClosing = False
    End Sub
End Class
