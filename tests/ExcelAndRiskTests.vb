''' <summary>
''' The menu items joined to the quote, MTM user and DP screens, and the risk screens (span margin,
''' margin summary, DP stocks, MTM blocked users) against the stand-in server, and the option
''' pricer's implied volatility.
''' </summary>
Public Class RiskTests
    Inherits LoggedInSession

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    <Fact>
    Public Sub MenuItems_OpenTheQuoteMtmUserAndDpScreens()
        gfrmMDIMain = New frmMDI
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(gfrmMDIMain, New Object() {EventArgs.Empty})
        Application.RemoveMessageFilter(gfrmMDIMain)
        gfrmMDIMain.ctlMenu_ManualQuoteEntry_Clicked()
        gfrmMDIMain.ctlMenu_AutoQuoteEntry_Clicked()
        gfrmMDIMain.ctlMenu_MTMUser_Clicked()
        gfrmMDIMain.ctlMenu_MyDP_Clicked()
        Assert.Equal({GetType(frmQuoteOrderEntry), GetType(frmQuoteStrategies), GetType(FrmMTMBlockedUser), GetType(frmUserStocks)}, gfrmMDIMain.MdiChildren.Select(Function(f) f.GetType()).ToArray())
    End Sub

    ' The back-office box gives a user without sub-users its back-office id as login id too.
    <Fact>
    Public Sub SpanMarginAndMarginSummary_ShowDemosMargins()
        Login("demo", "demo123")
        Using lfrmSpan As New frmExchangeSpanMargin
            lfrmSpan.Show()
            Assert.Equal("BSE", lfrmSpan.cboExchange.Text)
            Assert.Equal(mobjServer.Host.Store.Instruments.Values.Where(Function(i) i.ExchangeId = 1 AndAlso i.MarketId = 1).Count(), lfrmSpan.ctlInheritedList.Items.Count)
            Assert.True(CDbl(lfrmSpan.ctlInheritedList.Items(0).SubItems(10).Text) > 0)
        End Using
        Using lfrmSummary As New frmAdminMarginSummary
            lfrmSummary.Show()
            lfrmSummary.btnFind.PerformClick()
            WaitUntil(Function() lfrmSummary.ctlInheritedList.GetItemCount() > 0)
            Assert.Equal(1, lfrmSummary.ctlInheritedList.GetItemCount())
            Assert.Equal("demo", lfrmSummary.ctlInheritedList.GetItemAt(0, 1))
        End Using
    End Sub

    <Fact>
    Public Sub DpStocks_ListDemosHoldingsAndSellOpensTheOrderWindow()
        Login("demo", "demo123")
        Using lfrmStocks As New frmUserStocks
            lfrmStocks.Show()
            lfrmStocks.btnFind.PerformClick()
            Dim lobjRows As List(Of ListViewItem) = lfrmStocks.ctlInheritedList.Items.Cast(Of ListViewItem)().ToList()
            Assert.Equal({"RELIANCE", "INFY", "SBIN"}, lobjRows.Select(Function(x) x.Text).ToArray())
            Assert.Equal("75", lobjRows(1).SubItems(lfrmStocks.ctlInheritedList.GetColumnIndex("Net Available")).Text)
            Assert.NotEqual("", lfrmStocks.lblHoldingsAsOn.Text)
            lobjRows(1).Checked = True
            lfrmStocks.btnSquareOff.PerformClick()
            Assert.True(gfrmFloatingOrder.Visible)
            Assert.Equal("INFY", gfrmFloatingOrder.Controls.Find("txtSymbol", True)(0).Text)
            Assert.Equal("75", gfrmFloatingOrder.Controls.Find("txtVolume", True)(0).Text)
            Assert.Equal("&Sell", gfrmFloatingOrder.Controls.Find("btnSaveOrder", True)(0).Text)
            gfrmFloatingOrder.Hide()
        End Using
    End Sub

    ' The implied volatility of a one-year at-the-money call priced at volatility 20 is 20. With a
    ' dividend yield of 5, d1 = (0 - 0.05 + 0.02) / 0.2 = -0.15 and the call delta is
    ' e^(-0.05) N(-0.15) = 0.951229 * 0.440382 = 0.41890.
    <Fact>
    Public Sub ImpliedVolatility_FindsTheVolatilityOfThePrice()
        Dim lobjFormula As New BlackScholes
        Dim ldblPrice As Double = lobjFormula.CalculateOptionPrice("Call", 0, 100, 100, 365, 0, 0, 20)
        Assert.Equal(20.0, lobjFormula.CalculateImpliedVolatalityOld("Call", "0", 100, 100, 365, 0, 0, ldblPrice, 0, 100), 3)
        lobjFormula.CalculateOptionPrice("Call", 0, 100, 100, 365, 0, 5, 20)
        Assert.Equal(0.4189, lobjFormula.GetDelta, 4)
    End Sub

    ' client1 is held as blocked (data/mtmblocks.txt); it is given a position first.
    <Fact>
    Public Sub MtmBlockedUsers_ListsSquaresOffAndUnblocksTheBlockedUser()
        Login("admin", "admin123")
        Dim lobjBook As TradingServer.OrderBook = TradingServer.OrderBook.Of(mobjServer.Host)
        SyncLock mobjServer.Host.Store.SyncRoot
            lobjBook.Place(New TradingServer.TradeOrder With {.PlacedBy = mobjServer.Host.Store.FindUser("admin"), .Account = mobjServer.Host.Store.FindUser("client1"),
                .Instrument = mobjServer.Host.Store.Instruments("1002^2^1"), .BuySell = TradingServer.TradeOrder.BUY, .Quantity = 20})
        End SyncLock
        Dim lintBefore As Integer = lobjBook.Orders.Count
        Dim lobjShown As New List(Of String)
        Using lfrmBlocked As New FrmMTMBlockedUser, lobjTimer As Timer = AnswerYes(lobjShown)
            lfrmBlocked.Show()
            Dim lobjList As InheritedList.InheritedList = lfrmBlocked.ctlInheritedList
            Assert.Equal("client1", lobjList.Items.Cast(Of ListViewItem)().Single().SubItems(lobjList.GetColumnIndex("Login Id")).Text)
            lobjList.Items(0).Checked = True
            lfrmBlocked.btnsq.PerformClick()
            Assert.Equal("SquareOff Request Sent", lobjShown.Last())
            Dim lobjClose As TradingServer.TradeOrder = lobjBook.Orders.Skip(lintBefore).Single()
            Assert.Equal("client1", lobjClose.Account.LoginId)
            Assert.Equal(TradingServer.TradeOrder.SELL, lobjClose.BuySell)
            Assert.Equal(20L, lobjClose.Quantity)
            lfrmBlocked.btnUnblock.PerformClick()
            Assert.Equal("Checked Users are unblocked", lobjShown.Last())
            Assert.Empty(lobjList.Items)
            lfrmBlocked.btnBlockedUsers.PerformClick()
            Assert.Empty(lobjList.Items)
        End Using
    End Sub
End Class

''' <summary>
''' The market watch's Excel export into the Excel stand-in (stubs/Excel, found by CreateObject), and
''' order lines an Excel add-in sends to the terminal's local server socket.
''' </summary>
Public Class ExcelTests
    Inherits LoggedInSession

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    <Fact>
    Public Sub ExportedMarketWatch_HoldsItsRowsAndFollowsAPriceChange()
        Login("demo", "demo123")
        Dim lobjWatch As LDB.LocalMarketWatch.MarketWatch = gobjMarketWatchColl.Cast(Of LDB.LocalMarketWatch.MarketWatch)().First()
        Using lfrmWatch As New frmMultiLegMW With {.MarketWatchId = lobjWatch.Id, .Text = lobjWatch.Name}
            lfrmWatch.Show()
            Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
            WaitUntil(Function() lobjGrid.MaxRow > 0)
            lfrmWatch.mntExportAsCSVViewOnly_Click(Nothing, EventArgs.Empty)
            WaitUntil(Function() lobjGrid.getExcelWorkSheet IsNot Nothing)
            Dim lobjSheet As Object = lobjGrid.getExcelWorkSheet
            Assert.StartsWith("Market Watch - ", CStr(lobjSheet.Name))
            Dim lintLtp As Integer = Array.FindIndex(lobjGrid.MW_Columns_Array, Function(c) c.Name.EndsWith("LTP"))
            Dim lintLtpColumn As Integer = 3 + lobjGrid.MW_Columns_Array.Take(lintLtp).Count(Function(c) c.Width > 0)
            For lintRow As Integer = 0 To lobjGrid.MaxRow - 1
                Assert.Equal(lobjGrid.GetCellData(lintRow, 0), lobjSheet.Cells(lintRow + 2, 3).Value)
            Next
            Assert.Equal("LTP", CStr(lobjSheet.Cells(1, lintLtpColumn).Value).Split("."c).Last())

            ' The first row's price moves on the server; its tick reaches the watch as the main window hands it on.
            Dim lobjInstrument As TradingServer.Instrument = mobjServer.Host.Store.Instruments(lobjGrid.GetKeys(0, 0))
            Dim lstrTick As String
            SyncLock mobjServer.Host.Store.SyncRoot
                lobjInstrument.Move(40, 5)
                lstrTick = TradingServer.BroadcastRecords.MarketWatch(lobjInstrument)
            End SyncLock
            Dim lstrBefore As String = CStr(lobjSheet.Cells(2, lintLtpColumn).Value)
            lfrmWatch.MessageArrived(lstrTick)
            WaitUntil(Function() CStr(lobjSheet.Cells(2, lintLtpColumn).Value) <> lstrBefore)
            Assert.Equal(CDbl(Val(lstrTick.Split("|"c)(8))), CDbl(lobjSheet.Cells(2, lintLtpColumn).Value))
        End Using
    End Sub

    ' An Excel add-in connects to the local server socket (here on a free port in place of the fixed
    ' 2222, which another program may hold) with demo logged in; pobjUse is given its writer and
    ' reader, the stand-in's order book and the number of orders in it before.
    Private Sub WithExcelAddIn(ByVal pobjUse As Action(Of IO.StreamWriter, IO.StreamReader, TradingServer.OrderBook, Integer))
        Login("demo", "demo123")
        Dim lobjListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lobjListener.Start()
        gstrServerSocketPort = CType(lobjListener.LocalEndpoint, Net.IPEndPoint).Port
        lobjListener.Stop()
        InitializeServerSocket()
        Dim lobjBook As TradingServer.OrderBook = TradingServer.OrderBook.Of(mobjServer.Host)
        Dim lintBefore As Integer = lobjBook.Orders.Count
        Using lobjExcel As New Net.Sockets.TcpClient("127.0.0.1", gstrServerSocketPort), lobjReader As New IO.StreamReader(lobjExcel.GetStream())
            lobjExcel.ReceiveTimeout = 20000
            Dim lobjWriter As New IO.StreamWriter(lobjExcel.GetStream()) With {.AutoFlush = True}
            lobjWriter.Write("ExcelId" & vbCrLf)
            WaitUntil(Function() Is_ExcelOpen())
            pobjUse(lobjWriter, lobjReader, lobjBook, lintBefore)
        End Using
    End Sub

    ' The add-in sends one equity and one derivative order line; both are placed and answered.
    <Fact>
    Public Sub OrderLinesFromExcel_ArePlacedAndTheirResultsComeBack()
        WithExcelAddIn(Sub(lobjWriter, lobjReader, lobjBook, lintBefore)
            lobjWriter.Write("EXCEL~1~AddOrder|BUY|NSE|Equity|INFY|EQ||||3|1500|DEMO01|False" & vbCrLf)
            Assert.Equal("Order Submitted", lobjReader.ReadLine().Trim())
            WaitUntil(Function() lobjBook.Orders.Count > lintBefore)
            Dim lobjEquity As TradingServer.TradeOrder = lobjBook.Orders.Last()
            Assert.Equal("INFY", lobjEquity.Instrument.Symbol)
            Assert.Equal(3L, lobjEquity.Quantity)
            lobjWriter.Write("EXCEL~2~AddOrder|SELL|NSE|Derivatives|NIFTY|FUTIDX|31 Dec 2026|XX|-1|2|21000|DEMO01|False" & vbCrLf)
            Assert.Equal("Order Submitted", lobjReader.ReadLine().Trim())
            WaitUntil(Function() lobjBook.Orders.Count > lintBefore + 1)
            Dim lobjFuture As TradingServer.TradeOrder = lobjBook.Orders.Last()
            Assert.Equal(35001L, CLng(lobjFuture.Instrument.Token))
            Assert.Equal(100L, lobjFuture.Quantity)
        End Sub)
    End Sub

    ' A derivative order line whose quantity cell is blank places no order, and the sheet is told so.
    <Fact>
    Public Sub OrderLineFromExcelWithNoQuantity_IsAnsweredWithTheFailure()
        WithExcelAddIn(Sub(lobjWriter, lobjReader, lobjBook, lintBefore)
            lobjWriter.Write("EXCEL~1~AddOrder|BUY|NSE|Derivatives|NIFTY|FUTIDX|31 Dec 2026|XX|-1||21000|DEMO01|False" & vbCrLf)
            Dim lstrAnswer As String = lobjReader.ReadLine().Trim()
            Assert.NotEqual("", lstrAnswer)
            Assert.NotEqual("Order Submitted", lstrAnswer)
            Assert.Equal(lintBefore, lobjBook.Orders.Count)
        End Sub)
    End Sub

    ' A market depth record reaches the sheet with the scrip's six details put in after field 6,
    ' and every field of the record after them.
    <Fact>
    Public Sub MarketDepthForExcel_KeepsEveryFieldAfterTheScripDetails()
        WithExcelAddIn(Sub(lobjWriter, lobjReader, lobjBook, lintBefore)
            Dim lstrDepth As String
            SyncLock mobjServer.Host.Store.SyncRoot
                lstrDepth = TradingServer.BroadcastRecords.MarketByPrice(mobjServer.Host.Store.Instruments.Values.First())
            End SyncLock
            SendDataToExcel(New SocketConnection.MessageArrivedEventArgs(lstrDepth))
            Dim lstrFields() As String = lstrDepth.Split("|"c)
            Assert.Equal(lstrFields.Skip(7), lobjReader.ReadLine().Split("|"c).Skip(13).Take(lstrFields.Length - 7))
        End Sub)
    End Sub
End Class
