Imports System.IO
''' <summary>
''' The web screens (004 frmCorporateInfo, frmUseFullLinks on the browser stand-in) and the bhav
''' copy (frmBhavCopy) against the stand-in server, opened through the main window's menu handlers.
''' </summary>
Public Class WebScreensTests
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Private Shared ReadOnly BIN As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "bin"))
    Private ReadOnly mobjServer As TradingServerFixture
    Private ReadOnly mfrmMain As frmMDI

    ''' <summary>the main window as the program shows it, logged in as demo through its login dialog</summary>
    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        Utilities.LocalDbUtility.DatabaseFolder = BIN
        Dim lobjLogin As New Timer With {.Interval = 100}
        AddHandler lobjLogin.Tick, Sub()
                                       Dim lfrmLogin As Form = Application.OpenForms.OfType(Of frmLogin).FirstOrDefault()
                                       If lfrmLogin Is Nothing OrElse Not lfrmLogin.Visible Then Exit Sub
                                       lobjLogin.Stop()
                                       gobjUtilityConnParameters.SERVER = mobjServer.HttpAddress
                                       gstrConnectionMode = "LOCALLAN"
                                       gstrBroadcastMode = "TCP"
                                       gstrInteractiveIP = "127.0.0.1:" & mobjServer.BroadcastPort
                                       gstrBroadcastServerIP = gstrInteractiveIP
                                       lfrmLogin.Controls.Find("txtUserId", True)(0).Text = "demo"
                                       lfrmLogin.Controls.Find("txtPassword", True)(0).Text = "demo123"
                                       CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()
                                   End Sub
        lobjLogin.Start()
        mfrmMain = New frmMDI
        mfrmMain.Show()
        Application.RemoveMessageFilter(mfrmMain)
        Dim ldtmEnd As Date = Now.AddSeconds(20)
        Do Until gobjUtilityLoginDetails.LoginDone OrElse Now > ldtmEnd
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>the session's sockets go before the window, as at logout</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mfrmMain.ctlMenu_DisConnect_Clicked()
        mfrmMain.Dispose()
    End Sub

    Private Function Child(Of T As Form)() As T
        Return mfrmMain.MdiChildren.OfType(Of T).FirstOrDefault()
    End Function

    ' Corporate information builds the BSE page of the picked symbol and action; the useful-links
    ' window sends its browser there.
    <Fact>
    Public Sub CorporateInformation_OpensTheActionsPageForTheSymbol()
        mfrmMain.ctlMenu_CorporateInformation_Clicked()
        Dim lfrmInfo As frmCorporateInfo = Child(Of frmCorporateInfo)()
        lfrmInfo.Controls.Find("ctlSymbols", True)(0).Text = "RELIANCE"
        CType(lfrmInfo.Controls.Find("cboCorporateAction", True)(0), ComboBox).SelectedItem = "Financial Results"
        CType(lfrmInfo.Controls.Find("btnOpenLinks", True)(0), Button).PerformClick()
        Dim lfrmLinks As frmUseFullLinks = Child(Of frmUseFullLinks)()
        lfrmLinks.Activate()
        Application.DoEvents()
        Assert.Equal("RELIANCE-Financial Results", lfrmLinks.Text)
        Assert.Equal("http://www.bseindia.com/qresann/result.asp?scrip_cd=500001", lfrmLinks.Controls.Cast(Of Control).First(Function(c) c.GetType().Name = "AxWebBrowser").Text)
    End Sub

    ' The bhav copy of NSE equities lists each NSE equity the stand-in holds.
    <Fact>
    Public Sub BhavCopy_ListsEveryEquityOfTheExchange()
        mfrmMain.ctlMenu_BhavCopy_Clicked()
        Dim lfrmBhav As frmBhavCopy = Child(Of frmBhavCopy)()
        lfrmBhav.Controls.Find("cmbExchanges", True)(0).Text = "NSE"
        lfrmBhav.Controls.Find("cmbMarket", True)(0).Text = "Equity"
        lfrmBhav.FindBhavCopy()
        Dim lvwList As ListView = CType(lfrmBhav.Controls.Find("ctlInheritedList", True)(0), ListView)
        Dim lstrEquities() As String = mobjServer.Host.Store.Instruments.Values.Where(Function(i) i.ExchangeId = 2 AndAlso i.MarketId = 1).Select(Function(i) i.Symbol).ToArray()
        Assert.Equal(lstrEquities.OrderBy(Function(s) s), lvwList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
    End Sub
End Class
