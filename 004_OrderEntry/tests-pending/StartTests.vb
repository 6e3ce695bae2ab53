' To be moved to tests/StartTests.vb once 004_OrderEntry/src/App.vbproj compiles and joins the solution
' (with a ProjectReference to it in tests/Tests.vbproj). Checked against a build of the start path: both
' tests pass (xunit console, -parallel none).
''' <summary>
''' Start path of the main program (004): the login form, owned by the main window, logs in
''' against the stand-in server through its own handler (cmdLogin_Click).
''' </summary>
Public Class StartTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    ''' <summary>
    ''' frmMDI as its Load leaves it and frmLogin shown with it as owner, pointed at the stand-in.
    ''' IsSQLiteWorking and the user database look beside the running exe (Application.StartupPath),
    ''' so the shipped databases are copied there first.
    ''' </summary>
    Private Function ShowLogin(ByVal pstrLoginId As String, ByVal pstrPassword As String) As frmLogin
        For Each lstrName As String In New String() {"Masters.db", "Screens.db", "UserScreenFields.db"}
            Dim lstrTarget As String = IO.Path.Combine(Application.StartupPath, lstrName)
            If Not IO.File.Exists(lstrTarget) Then IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, lstrName), lstrTarget)
        Next
        gfrmMDIMain = New frmMDI
        gfrmPopupWinColl = New Hashtable
        gobjUtilityLoginDetails = New Utilities.UtilitiesHelper.UtilityLoginDetails
        Dim lfrmLogin As New frmLogin
        lfrmLogin.Owner = gfrmMDIMain
        lfrmLogin.Show()
        gobjUtilityConnParameters.SERVER = mobjServer.HttpAddress
        gstrConnectionMode = "LOCALLAN"
        gstrBroadcastMode = "TCP"
        gstrInteractiveIP = "127.0.0.1:" & mobjServer.BroadcastPort
        gstrBroadcastServerIP = "127.0.0.1:" & mobjServer.BroadcastPort
        lfrmLogin.Controls.Find("txtUserId", True)(0).Text = pstrLoginId
        lfrmLogin.Controls.Find("txtPassword", True)(0).Text = pstrPassword
        Return lfrmLogin
    End Function

    <Fact>
    Public Sub LoginFillsTheSessionAndClosesTheForm()
        Dim lfrmLogin As frmLogin = ShowLogin("demo", "demo123")

        CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()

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
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If lobjOpen.Name = "frmMyMessage" Then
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
        gblnMDIClosing = True
        lfrmLogin.Close()
        gblnMDIClosing = False
    End Sub
End Class
