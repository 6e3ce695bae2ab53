''' <summary>
''' The web screens (004 frmCorporateInfo, frmUseFullLinks on the browser stand-in) and the bhav
''' copy (frmBhavCopy) against the stand-in server, opened through the main window's menu handlers.
''' </summary>
Public Class WebScreensTests
    Inherits DemoSessionTestBase

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    ' Corporate information builds the BSE page of the picked symbol and action; the useful-links
    ' window sends its browser there.
    <Fact>
    Public Sub CorporateInformation_OpensTheActionsPageForTheSymbol()
        mobjSession.MainWindow.ctlMenu_CorporateInformation_Clicked()
        Dim lfrmInfo As frmCorporateInfo = mobjSession.Child(Of frmCorporateInfo)()
        lfrmInfo.Controls.Find("ctlSymbols", True)(0).Text = "RELIANCE"
        CType(lfrmInfo.Controls.Find("cboCorporateAction", True)(0), ComboBox).SelectedItem = "Financial Results"
        CType(lfrmInfo.Controls.Find("btnOpenLinks", True)(0), Button).PerformClick()
        Dim lfrmLinks As frmUseFullLinks = mobjSession.Child(Of frmUseFullLinks)()
        lfrmLinks.Activate()
        Application.DoEvents()
        Assert.Equal("RELIANCE-Financial Results", lfrmLinks.Text)
        Assert.Equal("http://www.bseindia.com/qresann/result.asp?scrip_cd=500001", lfrmLinks.Controls.Cast(Of Control).First(Function(c) c.GetType().Name = "AxWebBrowser").Text)
    End Sub

    ' The bhav copy of NSE equities lists each NSE equity the stand-in holds.
    <Fact>
    Public Sub BhavCopy_ListsEveryEquityOfTheExchange()
        mobjSession.MainWindow.ctlMenu_BhavCopy_Clicked()
        Dim lfrmBhav As frmBhavCopy = mobjSession.Child(Of frmBhavCopy)()
        lfrmBhav.Controls.Find("cmbExchanges", True)(0).Text = "NSE"
        lfrmBhav.Controls.Find("cmbMarket", True)(0).Text = "Equity"
        lfrmBhav.FindBhavCopy()
        Dim lvwList As ListView = CType(lfrmBhav.Controls.Find("ctlInheritedList", True)(0), ListView)
        Dim lstrEquities() As String = mobjServer.Host.Store.Instruments.Values.Where(Function(i) i.ExchangeId = 2 AndAlso i.MarketId = 1).Select(Function(i) i.Symbol).ToArray()
        Assert.Equal(lstrEquities.OrderBy(Function(s) s), lvwList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
    End Sub
End Class
