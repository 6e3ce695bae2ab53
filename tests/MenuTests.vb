''' <summary>
''' The main window's menu (006, WPF) reaches the screens through frmMDI's handlers
''' (004 frmMDI.Menu.vb). WPF cannot load here: the main window starts without the menu, and the
''' tests call the handlers its events are joined to.
''' </summary>
Public Class MenuTests
    Implements IClassFixture(Of TradingServerFixture)

    ''' <summary>
    ''' One fixture serves every test in the class, and its HttpAddress becomes the address the menu
    ''' handlers send to.
    ''' </summary>
    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    ''' <summary>frmMDI after its Load (the menu's loader runs there, inside Try)</summary>
    Private Function NewMainWindow() As frmMDI
        Dim lfrmMain As New frmMDI
        ' OnLoad is Protected on Form, so it is called through reflection; this runs the Load
        ' handlers without showing the window.
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lfrmMain, New Object() {EventArgs.Empty})
        ' The window is taken out of the application's message filters, so messages pumped later
        ' by any test pass through no filter of this window.
        Application.RemoveMessageFilter(lfrmMain)
        ' These globals are set after OnLoad, so the handlers see these values and not any that
        ' Load leaves behind.
        gobjUtilityEMS = Utilities.UtilitiesHelper.UtilityEMS.GetInstance
        gobjUtilityConnParameters = Utilities.UtilitiesHelper.UtilityConnParameters.GetInstance
        gobjUtilityConnParameters.SERVER = mobjServer.HttpAddress
        Return lfrmMain
    End Function

    Private Shared Function HasChild(ByVal pfrmMain As frmMDI, ByVal pobjType As Type) As Boolean
        ' The type is compared with Is, so only children of exactly that type count, not derived
        ' ones.
        Return pfrmMain.MdiChildren.Any(Function(f) f.GetType() Is pobjType)
    End Function

    <Fact>
    Public Sub MainWindow_LoadsWithoutTheWpfMenu()
        Using lfrmMain As frmMDI = NewMainWindow()
            ' Loading the window makes gfrmMDIMain refer to this same instance.
            Assert.Same(lfrmMain, gfrmMDIMain)
            ' The check goes by type name, so no WPF interop type has to be referenced.
            Assert.DoesNotContain(lfrmMain.Controls.Cast(Of Control), Function(c) c.GetType().Name = "ElementHost")
        End Using
    End Sub

    <Fact>
    Public Sub NetPositionItem_OpensOneNetPosition()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_MyNetPosition_Clicked()
            Dim lfrmFirst As Object = gfrmPopupWinColl("frmListNetPosition")
            Assert.IsType(Of frmListNetPosition)(lfrmFirst)
            ' The second click must find the open form in gfrmPopupWinColl under its name and
            ' reuse it rather than create a second one.
            lfrmMain.ctlMenu_MyNetPosition_Clicked()
            Assert.Same(lfrmFirst, gfrmPopupWinColl("frmListNetPosition"))
        End Using
    End Sub

    <Fact>
    Public Sub AlertsItem_OpensTheAlertListInTheMainWindow()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_UserAlertDetails_Clicked()
            Assert.True(HasChild(lfrmMain, GetType(frmListUserAlerts)))
        End Using
    End Sub

    <Fact>
    Public Sub SpanMarginItem_OpensTheSpanMarginScreen()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_SpanMargin_Clicked()
            Assert.True(HasChild(lfrmMain, GetType(frmExchangeSpanMargin)))
        End Using
    End Sub

    <Fact>
    Public Sub ExchangeTimeItem_ShowsTheExchangeTime()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_ExchangeTime_Clicked()
            ' The exchange time form is not looked for among the MDI children but in
            ' Application.OpenForms, and it must also be visible.
            Assert.Contains(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is frmExchangeTime AndAlso f.Visible)
            ' It is closed here because the Using block disposes only the main window.
            gfrmExchangeTime.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MultipleMarketWatchItem_OpensTheWindowTheEditorLooksFor()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_MultipleMarketWatch_Clicked()
            Assert.IsType(Of frmMultipleMW)(GetHandleFormAlreadyOpen(GetType(frmMultipleMW)))
        End Using
    End Sub

End Class
