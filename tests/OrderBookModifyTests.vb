''' <summary>
''' What follows an order in the books (004 frmListOrders, frmListTrades) as the main window runs
''' them: Modify from the order book, the order (75) and trade (76) records routed to the books,
''' the trade book's pane, the search panel's F5.
''' </summary>
Public Class OrderBookModifyTests
    Inherits DemoSessionTestBase

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    ''' <summary>the cell of the book's row whose Ex. Order No is given, in the named column</summary>
    Private Shared Function Cell(ByVal pobjList As InheritedList.InheritedVirtualListfast, ByVal pstrExOrderNo As String, ByVal pstrColumn As String) As String
        Dim lintNumber As Integer = pobjList.GetColumnIndex("Ex. Order No")
        For lintRow As Integer = 0 To pobjList.GetItemCount() - 1
            If pobjList.GetItemAt(lintRow, lintNumber) = pstrExOrderNo Then Return pobjList.GetItemAt(lintRow, pobjList.GetColumnIndex(pstrColumn))
        Next
        Return ""
    End Function

    <Fact>
    Public Sub ModifyInTheOrderBook_SendsTheNewPriceToTheServer()
        glngCMToken = 1001
        gstrCMExchange = Constants.General.EX_NSE
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lfrmBook As frmListOrders = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders)
        Dim lobjBook As TradingServer.OrderBook = TradingServer.OrderBook.Of(mobjServer.Host)
        Dim lintBefore As Integer = lobjBook.Orders.Count

        ' a resting buy through the order window (F1), far below the market
        gfrmMDIMain.CMBuyOrder(Nothing)
        Application.DoEvents()
        gfrmFloatingOrder.Controls.Find("txtVolume", True)(0).Text = "2"
        gfrmFloatingOrder.Controls.Find("txtPrice", True)(0).Text = "2300"
        PressKey(gfrmFloatingOrder.Controls.Find("txtDisclosedVolume", True)(0), Keys.Enter)
        PressKey(gfrmFloatingOrder.Controls.Find("txtDisclosedVolume", True)(0), Keys.ControlKey)
        Assert.True(WaitUntil(Function() lobjBook.Orders.Count > lintBefore))
        Dim lobjOrder As TradingServer.TradeOrder = lobjBook.Orders.Last()
        Assert.True(WaitUntil(Function() Val(Cell(lfrmBook.ctlInheritedList, lobjOrder.ExchangeOrderNumber, "Price")) = 2300))

        ' Modify on its row opens the order window on the order; a new price goes out as a modification
        Dim lintNumber As Integer = lfrmBook.ctlInheritedList.GetColumnIndex("Ex. Order No")
        For lintRow As Integer = 0 To lfrmBook.ctlInheritedList.GetItemCount() - 1
            If lfrmBook.ctlInheritedList.GetItemAt(lintRow, lintNumber) = lobjOrder.ExchangeOrderNumber Then lfrmBook.ctlInheritedList.SetFocusNSelection(lintRow, True)
        Next
        WaitUntil(Function() lfrmBook.cmdFind.Enabled)
        CType(lfrmBook.Controls.Find("btnEditorder", True)(0), Button).PerformClick()
        Application.DoEvents()
        Assert.Equal("2", gfrmFloatingOrder.Controls.Find("txtVolume", True)(0).Text)
        gfrmFloatingOrder.Controls.Find("txtPrice", True)(0).Text = "2310"
        PressKey(gfrmFloatingOrder.Controls.Find("txtDisclosedVolume", True)(0), Keys.Enter)
        PressKey(gfrmFloatingOrder.Controls.Find("txtDisclosedVolume", True)(0), Keys.ControlKey)
        Assert.True(WaitUntil(Function() lobjOrder.Price = 2310D))
        Assert.Equal(lintBefore + 1, lobjBook.Orders.Count)
        Assert.True(WaitUntil(Function() Val(Cell(lfrmBook.ctlInheritedList, lobjOrder.ExchangeOrderNumber, "Price")) = 2310))
    End Sub
    ''' <summary>a buy of INFY (NSE), or of another NSE scrip, posted as CashOrderEntry lays it out; price 0 trades at once</summary>
    Private Shared Function PostOrder(ByVal pstrPrice As String, Optional ByVal pstrToken As String = "1002", Optional ByVal pstrMarket As String = "1", Optional ByVal pstrVolume As String = "1", Optional ByVal pstrTrigger As String = "0") As String
        Dim lstrNames() As String = {Constants.OrderBean.f_Token, Constants.OrderBean.f_NseToken, Constants.OrderBean.f_Destination, Constants.OrderBean.f_Market, Constants.OrderBean.f_Volume, Constants.OrderBean.f_Price,
            Constants.OrderBean.f_TriggerPrice, Constants.OrderBean.f_DisclosedVolume, Constants.UserBean.f_BackOfficeId, Constants.OrderBean.f_Field3, Constants.OrderBean.f_BuySellIndicator, Constants.OrderConstants.PARAMORDERIOC, "", ""}
        Dim lstrValues() As String = {pstrToken, pstrToken, "2", pstrMarket, pstrVolume, pstrPrice, pstrTrigger, "0", "DEMO01", "N", Constants.General.BUY_VALUE, "0", "", ""}
        Return New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(Constants.OrderConstants.URL_ADD_ORDER, lstrNames, lstrValues, False, Nothing)).getField(0, 1).Split(" "c)(1)
    End Function

    ' The 75 and 76 records of two orders that trade at once reach the open book one by one: it
    ' keeps both orders, each turned Traded.
    <Fact>
    Public Sub TwoFilledOrders_StayInTheOpenBookAsTraded()
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lobjList As InheritedList.InheritedVirtualListfast = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders).ctlInheritedList
        Assert.True(WaitUntil(Function() lobjList.GetItemCount() > 0))
        Dim lstrFirst As String = PostOrder("0")
        Assert.True(WaitUntil(Function() Cell(lobjList, lstrFirst, "Status") = "Traded"))
        Dim lstrSecond As String = PostOrder("0")
        Assert.True(WaitUntil(Function() Cell(lobjList, lstrSecond, "Status") = "Traded"))
        Assert.Equal("Traded", Cell(lobjList, lstrFirst, "Status"))
    End Sub

    ' A stop notification (2212) comes on the trade stream (76) in the trade record's layout; the
    ' resting stop-loss order's row, a NIFTY future's, turns a normal order with no trigger.
    <Fact>
    Public Sub StopNotification_TurnsTheStopLossOrderOfAFutureNormal()
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lobjList As InheritedList.InheritedVirtualListfast = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders).ctlInheritedList
        Dim lstrOrder As String = PostOrder("19000.00", "35001", "2", "50", "18990.00")
        Assert.True(WaitUntil(Function() Val(Cell(lobjList, lstrOrder, "Trg Price")) = 18990))
        Dim lstrStop() As String = New TradingServer.TradeFill With {.Order = TradingServer.OrderBook.Of(mobjServer.Host).Orders.First(Function(o) o.ExchangeOrderNumber = lstrOrder), .Time = Date.Now}.ToRecord("76")
        lstrStop(1) = Constants.StockConstants.ON_STOP_NOTIFICATION
        gfrmMDIMain.RouteMessage(New SocketConnection.MessageArrivedEventArgs(String.Join("|", lstrStop)))
        Assert.True(WaitUntil(Function() Val(Cell(lobjList, lstrOrder, "Trg Price")) = 0))
        Assert.Equal("Normal", Cell(lobjList, lstrOrder, "Book"))
    End Sub

    ' The trade book opens with its trades pane shown, listing the user's trades above the totals row.
    <Fact>
    Public Sub TradeBook_OpensShowingTheTrades()
        PostOrder("0")
        PostOrder("0")
        gfrmMDIMain.OpenTradeBook(Nothing)
        Dim lfrmTrades As frmListTrades = CType(gfrmPopupWinColl("frmListTrades"), frmListTrades)
        Dim lintTrades As Integer = TradingServer.OrderBook.Of(mobjServer.Host).Trades.Count
        Assert.True(WaitUntil(Function() lfrmTrades.ctlTradeInheritedListview.GetItemCount() = lintTrades + 1 AndAlso
                                lfrmTrades.sbarStatusStrip.Items.Cast(Of ToolStripItem)().Any(Function(x) x.Text = "Tot. No. of Trades = " & lintTrades)),
                    String.Join(" / ", lfrmTrades.sbarStatusStrip.Items.Cast(Of ToolStripItem)().Select(Function(x) x.Text)))
        Assert.True(lfrmTrades.Controls.Find("pnlTrade", True)(0).Visible)
    End Sub

    ' The search panel starts hidden beside the buttons; F5 shows it and F5 hides it again.
    <Fact>
    Public Sub F5_ShowsAndHidesTheSearchPanel()
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lfrmBook As frmListOrders = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders)
        Dim lobjSearch As Control = lfrmBook.Controls.Find("pnlSearch", True)(0)
        Application.DoEvents()
        Assert.False(lobjSearch.Visible)
        Assert.True(lfrmBook.Controls.Find("pnlSearchResult", True)(0).Left > 0)
        PressKey(lfrmBook, Keys.F5)
        Assert.True(lobjSearch.Visible)
        PressKey(lfrmBook, Keys.F5)
        Assert.False(lobjSearch.Visible)
    End Sub

    ' "Unsent Orders" is offered and lists through ManageUnSentOrders: the stand-in holds none back.
    <Fact>
    Public Sub UnsentOrders_AreListedFromTheServer()
        PostOrder("1500.00")
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lfrmBook As frmListOrders = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders)
        Assert.True(WaitUntil(Function() lfrmBook.ctlInheritedList.GetItemCount() > 1))
        ' Find is off while a listing runs.
        WaitUntil(Function() lfrmBook.cmdFind.Enabled)
        lfrmBook.cboStatus.SelectedItem = "Unsent Orders"
        CType(lfrmBook.Controls.Find("cmdFind", True)(0), Button).PerformClick()
        Assert.True(WaitUntil(Function() lfrmBook.ctlInheritedList.GetItemCount() = 1))
    End Sub

    ' Cancel All on the "Unsent Orders" status goes once to ManageUnSentOrders and shows its reply.
    <Fact>
    Public Sub CancelAllUnsentOrders_ShowsTheServersReply()
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lfrmBook As frmListOrders = CType(gfrmPopupWinColl("frmListOrders"), frmListOrders)
        WaitUntil(Function() lfrmBook.cmdFind.Enabled)
        lfrmBook.cboStatus.SelectedItem = "Unsent Orders"
        CType(lfrmBook.Controls.Find("cmdFind", True)(0), Button).PerformClick()
        Assert.True(WaitUntil(Function() lfrmBook.ctlInheritedList.GetItemCount() = 1))
        WaitUntil(Function() lfrmBook.cmdFind.Enabled)
        Dim lobjShown As New List(Of String)
        Using AnswerYes(lobjShown)
            CType(lfrmBook.Controls.Find("btnDeleteAll", True)(0), Button).PerformClick()
            Assert.True(WaitUntil(Function() lobjShown.Contains("There are no unsent orders")), String.Join(" / ", lobjShown))
        End Using
    End Sub
End Class
