''' <summary>
''' Start path of the main program (004): the login form, owned by the main window, logs in
''' against the stand-in server through its own handler (cmdLogin_Click).
''' </summary>
Public Class StartTests
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Private ReadOnly mobjServer As TradingServerFixture
    Private ReadOnly mintValidMarkets(,) As Integer
    Private ReadOnly mobjLoginDetails As Utilities.UtilitiesHelper.UtilityLoginDetails = Utilities.BusinessLogic.GetInstance.LoginDetails
    Private ReadOnly mobjEMS As Utilities.UtilitiesHelper.UtilityEMS = Utilities.BusinessLogic.GetInstance.EMS
    Private ReadOnly mobjScriptDetails As Utilities.UtilitiesHelper.UtilityScript = Utilities.BusinessLogic.GetInstance.ScriptDetails

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        mintValidMarkets = CType(Utilities.UtilitiesHelper.UtilityEMS.GetInstance.ValidMarketIDs.Clone(), Integer(,))
    End Sub

    ''' <summary>a login sets the shared session objects to the user's: the other tests get theirs back</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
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
    Private Function ShowLogin(ByVal pstrLoginId As String, ByVal pstrPassword As String) As frmLogin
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
