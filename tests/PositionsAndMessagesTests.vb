''' <summary>
''' After an order fills, as demo logged in through the main window: the net position's square off,
''' the order and trade message windows, the order window for a derivative picked by its token, and
''' the transaction password typed at login.
''' </summary>
Public Class PositionsAndMessagesTests
    Inherits DemoSessionTestBase

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    ''' <summary>a market cash order for demo, laid out as CashOrderEntry sends it, through the session's own GetDataFromServer</summary>
    Private Shared Function MarketOrder(ByVal pstrToken As String, ByVal pstrBuySell As String, ByVal pstrQuantity As String) As RecordSplitter.RecordHelper
        Dim lstrNames() As String = {Constants.OrderBean.f_Token, Constants.OrderBean.f_NseToken, Constants.OrderBean.f_Destination, Constants.OrderBean.f_Market, Constants.OrderBean.f_Volume, Constants.OrderBean.f_Price,
            Constants.OrderBean.f_TriggerPrice, Constants.OrderBean.f_DisclosedVolume, Constants.UserBean.f_BackOfficeId, Constants.OrderBean.f_Field3, Constants.OrderBean.f_BuySellIndicator, Constants.OrderConstants.PARAMORDERIOC, "", ""}
        Dim lstrValues() As String = {pstrToken, pstrToken, "2", "1", pstrQuantity, "0", "0", "0", "DEMO01", "N", pstrBuySell, "0", "", ""}
        Return New RecordSplitter.RecordHelper(GetDataFromServer(Constants.OrderConstants.URL_ADD_ORDER, lstrNames, lstrValues))
    End Function

    ''' <summary>answers the message boxes shown meanwhile with their first button (Yes, OK), keeping their texts</summary>
    Private Shared Function AnswerMessages(ByVal pobjTexts As List(Of String)) As Timer
        Dim lobjTimer As New Timer With {.Interval = 100}
        AddHandler lobjTimer.Tick, Sub()
                                       Dim lfrmMessage As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "frmMyMessage")
                                       If lfrmMessage Is Nothing Then Exit Sub
                                       pobjTexts.Add(lfrmMessage.Controls.OfType(Of Label)().First().Text)
                                       lfrmMessage.Controls.OfType(Of Button)().First().PerformClick()
                                   End Sub
        lobjTimer.Start()
        Return lobjTimer
    End Function

    ' Square Off on a ticked net position sends the opposite order; the position goes to 0.
    <Fact>
    Public Sub NetPosition_SquareOffClosesTheTickedPosition()
        Assert.Equal("0", MarketOrder("1004", Constants.General.BUY_VALUE, "7").getField(0, 0))
        mobjSession.MainWindow.ctlMenu_MyNetPosition_Clicked()
        Dim lfrmNet As frmListNetPosition = CType(gfrmPopupWinColl("frmListNetPosition"), frmListNetPosition)
        Dim lvwList As InheritedList.InheritedVirtualListfast = lfrmNet.ctlInheritedList
        Assert.True(WaitUntil(Function() Enumerable.Range(0, lvwList.GetItemCount()).Any(Function(i) lvwList.GetItemAt(i, 0) = "1004")))
        lvwList.CheckObject(lvwList.GetModelObject(Enumerable.Range(0, lvwList.GetItemCount()).First(Function(i) lvwList.GetItemAt(i, 0) = "1004")))
        Using AnswerMessages(New List(Of String))
            CType(lfrmNet.Controls.Find("btnSquareOff", True)(0), Button).PerformClick()
        End Using
        Dim lobjBook As TradingServer.OrderBook = TradingServer.OrderBook.[Of](mobjServer.Host)
        Assert.True(WaitUntil(Function() lobjBook.Positions(False).Where(Function(p) p.Instrument.Token = 1004 AndAlso p.Account.LoginId = "demo").All(Function(p) p.NetQuantity = 0)))
        ' Closed as the user closes it (it hides): that ends its price thread, a foreground thread.
        lfrmNet.Close()
    End Sub

    ' Square Off All on positions that are all square is refused by the server, and the user is
    ' shown its reason.
    <Fact>
    Public Sub NetPosition_SquareOffAllShowsTheServersRefusal()
        Dim lobjBook As TradingServer.OrderBook = TradingServer.OrderBook.[Of](mobjServer.Host)
        Assert.Equal("0", MarketOrder("1005", Constants.General.BUY_VALUE, "2").getField(0, 0))
        Assert.Equal("0", MarketOrder("1005", Constants.General.SELL_VALUE, "2").getField(0, 0))
        For Each lobjPosition As TradingServer.NetPosition In lobjBook.Positions(False).Where(Function(p) p.Account.LoginId = "demo" AndAlso p.NetQuantity <> 0).ToList()
            MarketOrder(CStr(lobjPosition.Instrument.Token), If(lobjPosition.NetQuantity > 0, Constants.General.SELL_VALUE, Constants.General.BUY_VALUE), CStr(Math.Abs(lobjPosition.NetQuantity)))
        Next
        Assert.True(WaitUntil(Function() lobjBook.Positions(False).Where(Function(p) p.Account.LoginId = "demo").All(Function(p) p.NetQuantity = 0)))
        mobjSession.MainWindow.ctlMenu_MyNetPosition_Clicked()
        Dim lfrmNet As frmListNetPosition = CType(gfrmPopupWinColl("frmListNetPosition"), frmListNetPosition)
        Dim lvwList As InheritedList.InheritedVirtualListfast = lfrmNet.ctlInheritedList
        Assert.True(WaitUntil(Function() Enumerable.Range(0, lvwList.GetItemCount()).Any(Function(i) lvwList.GetItemAt(i, 0) = "1005")))
        Dim lobjTexts As New List(Of String)
        Using AnswerMessages(lobjTexts)
            CType(lfrmNet.Controls.Find("btnSquareoffAll", True)(0), Button).PerformClick()
        End Using
        Assert.Contains(lobjTexts, Function(t) t.StartsWith("Nothing squared off"))
        lfrmNet.Close()
    End Sub

    ' The order and trade windows list the 75 and 76 records of a filled order.
    <Fact>
    Public Sub OrderAndTradeMessages_ListTheFilledOrdersRecords()
        Dim lstrOrderNo As String = MarketOrder("1003", Constants.General.BUY_VALUE, "2").getField(0, 2)
        mobjSession.MainWindow.ctlMenu_AllOrdersandTradeMessages_Clicked()
        Dim lobjWindows() As frmMessages = Application.OpenForms.OfType(Of frmMessages).Where(Function(f) f.Visible).ToArray()
        Assert.Equal({"Order Messages", "Trade Messages"}, lobjWindows.Select(Function(f) f.Text).OrderBy(Function(t) t))
        Assert.True(WaitUntil(Function() lobjWindows.All(Function(f) f.Messages.Any(Function(m) m.Contains(lstrOrderNo)))))
    End Sub

    ' A derivative picked by its token alone opens the order window on its contract.
    <Fact>
    Public Sub DerivativeOrder_ShowsTheContractOfTheToken()
        glngFNOToken = 35001
        gstrFNOExchange = Constants.General.EX_NSE
        mobjSession.MainWindow.FNOBuyOrder(Nothing)
        Dim lctlContract As ContractSelector.ContractSelector = AllControls(gfrmFloatingOrder).OfType(Of ContractSelector.ContractSelector).First(Function(c) c.Visible)
        Assert.Equal("FUTIDX", lctlContract.InstrumentName)
        Assert.Equal("NIFTY", lctlContract.Symbol)
        Assert.NotEqual("", lctlContract.ExpiryDate)
        gfrmFloatingOrder.Close()
    End Sub

    Private Shared Function AllControls(ByVal pctlParent As Control) As IEnumerable(Of Control)
        Return pctlParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ' A wrong transaction password typed at login is refused with the server's message.
    <Fact>
    Public Sub Login_RefusesAWrongTransactionPassword()
        gobjUtilityLoginDetails.LoginDone = False
        Dim lobjTexts As New List(Of String)
        Using lfrmLogin As New frmLogin, lobjAnswer As Timer = AnswerMessages(lobjTexts)
            lfrmLogin.Show()
            MainWindowSession.PointAtServer(mobjServer)
            lfrmLogin.Controls.Find("txtUserId", True)(0).Text = "demo"
            lfrmLogin.Controls.Find("txtPassword", True)(0).Text = "demo123"
            lfrmLogin.Controls.Find("txtTranPassword", True)(0).Text = "demo123"
            CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()
            Assert.False(gobjUtilityLoginDetails.LoginDone)
            Assert.Equal("Invalid Transaction Password", lobjTexts.Single())
        End Using
    End Sub
End Class
