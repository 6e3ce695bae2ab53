''' <summary>
''' Market information on the main window against the stand-in server: the index strip, the NSE
''' auctions (list, live 80 records, modify) and the exchange clocks.
''' </summary>
Public Class MarketInfoTests
    Inherits DemoSessionTestBase

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    ' The strip subscribes its indices (OPENCONCISEINDEX) and shows the values the server pushes.
    <Fact>
    Public Sub IndexStrip_FollowsTheServersIndexValues()
        Dim lctlStrip As IndexInfoControl = mobjSession.MainWindow.pnlIndices.Controls.OfType(Of IndexInfoControl).First()
        Dim lstrAtLogin As String = lctlStrip.IndiceNameValue
        Assert.True(WaitUntil(Function() lctlStrip.IndiceNameValue <> lstrAtLogin))
    End Sub

    ' The index window of a strip's index shows the server's ten columns (Name to Year Low), one row
    ' for each index of its source and segment, and follows the live records in each, up to a new
    ' year high.
    <Fact>
    Public Sub IndexWindow_ShowsTheServersColumnsAndFollowsAllOfThem()
        Dim lstrName As String = mobjSession.MainWindow.pnlIndices.Controls.OfType(Of IndexInfoControl).First().IndiceNameTag.Trim.ToUpper
        Dim lobjIndex As TradingServer.MarketIndex = mobjServer.Host.Store.Indices.First(Function(x) x.Name.ToUpper = lstrName)
        gobjfrmIndices = New frmIndices With {.Indice = CType(gobjIndicesByName(lstrName), Indices)}
        gobjfrmIndices.Show()
        Dim lctlGrid As MultiLegMW.MultiLegMW = gobjfrmIndices.ctlIndices
        Assert.Equal(10, lctlGrid.MaxCol)
        Assert.Equal(mobjServer.Host.Store.Indices.Where(Function(x) x.Source = lobjIndex.Source AndAlso x.Segment = lobjIndex.Segment).Count(), lctlGrid.MaxRow)
        Dim lintRow As Integer = Enumerable.Range(0, lctlGrid.MaxRow).First(Function(r) lctlGrid.GetCellData(r, 0).ToUpper = lstrName)
        Dim ldecYearHigh As Decimal
        SyncLock mobjServer.Host.Store.SyncRoot
            ldecYearHigh = lobjIndex.YearHigh + 100D
            lobjIndex.YearHigh = ldecYearHigh
        End SyncLock
        Assert.True(WaitUntil(Function() lctlGrid.GetCellData(lintRow, 8) = ldecYearHigh.ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
        gobjfrmIndices.Close()
        gobjfrmIndices = Nothing
    End Sub

    ' The auction list shows the stand-in's auctions and follows their 80 records; an auction
    ' picked in it (double-click) and changed in frmModifyAuction is kept by the server.
    <Fact>
    Public Sub Auctions_ListFollowAndModify()
        mobjSession.MainWindow.ctlMenu_NSEAuctions_Clicked()
        Dim lfrmAuctions As frmNSEAuctionMarketWatch = mobjSession.Child(Of frmNSEAuctionMarketWatch)()
        Dim lctlGrid As MultiLegMW.MultiLegMW = lfrmAuctions.ctlNSEAuctionMarketWatch
        Assert.Equal(mobjServer.Host.Store.Auctions.Count, lctlGrid.MaxRow)
        Dim lstrLast As String = lctlGrid.GetCellData(lctlGrid.MaxRow - 1, 22)
        Assert.True(WaitUntil(Function() lctlGrid.GetCellData(lctlGrid.MaxRow - 1, 22) <> lstrLast))

        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lctlGrid, New Object() {EventArgs.Empty})
        Dim lfrmModify As frmModifyAuction = mobjSession.Child(Of frmModifyAuction)()
        Dim lobjBoxes() As TextBox = lfrmModify.Controls.OfType(Of TextBox).ToArray()
        lobjBoxes(0).Text = "75"
        lobjBoxes(1).Text = "1540.50"
        Using lobjAnswer As New Timer With {.Interval = 100}
            AddHandler lobjAnswer.Tick, Sub() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "frmMyMessage")?.Close()
            lobjAnswer.Start()
            lfrmModify.Controls.OfType(Of Button).First().PerformClick()
        End Using
        Dim lobjAuction As TradingServer.Auction = mobjServer.Host.Store.Auctions.First(Function(a) CStr(a.Id) = lctlGrid.GetCellData(0, 0))
        Assert.Equal(75L, lobjAuction.Quantity)
        Assert.Equal(1540.5D, lobjAuction.Price)
    End Sub

    ' F2 on an auction row, sent to the grid as the keyboard sends it (its key-down message), opens
    ' the auction in frmModifyAuction and no sell order; F3 there still opens the order book.
    <Fact>
    Public Sub Auctions_F2OpensTheAuctionAndF3TheOrderBook()
        mobjSession.MainWindow.ctlMenu_NSEAuctions_Clicked()
        Dim lctlGrid As MultiLegMW.MultiLegMW = mobjSession.Child(Of frmNSEAuctionMarketWatch)().ctlNSEAuctionMarketWatch
        For Each lenmKey As Keys In {Keys.F2, Keys.F3}
            Dim lobjKey As Message = Message.Create(lctlGrid.Handle, &H100, New IntPtr(lenmKey), IntPtr.Zero)
            If lctlGrid.PreProcessControlMessage(lobjKey) <> PreProcessControlState.MessageProcessed Then GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lctlGrid, New Object() {lobjKey})
        Next
        Assert.NotNull(mobjSession.Child(Of frmModifyAuction)())
        Assert.True(gfrmFloatingOrder Is Nothing OrElse Not gfrmFloatingOrder.Visible)
        Assert.True(gfrmPopupWinColl.ContainsKey("frmListOrders"))
    End Sub

    ' The exchange time window lists each exchange of the login with its running clock.
    <Fact>
    Public Sub ExchangeTime_ShowsAClockPerExchange()
        mobjSession.MainWindow.ctlMenu_ExchangeTime_Clicked()
        Dim lobjClocks As IEnumerable(Of Label) = gfrmExchangeTime.CtlTime1.PnlTime.Controls.OfType(Of Panel).Select(Function(p) CType(p.Controls(0), Label))
        Assert.Equal(gobjUtilityEMS.GetValidExchanges(True), lobjClocks.Select(Function(l) l.Name).ToArray())
        Assert.True(WaitUntil(Function() lobjClocks.All(Function(l) l.Text Like l.Name & ":##:##:##*")))
        gfrmExchangeTime.Close()
    End Sub

    ''' <summary>the row of the key clicked in the active market watch (demo's default), as a click selects it</summary>
    Private Shared Function SelectScrip(ByVal pstrKey As String) As MultiLegMW.MultiLegMW
        Assert.True(WaitUntil(Function() gfrmActiveMarketWatch IsNot Nothing AndAlso gfrmActiveMarketWatch.ctlMarketWatchControl.MaxRow > 0))
        Dim lobjGrid As MultiLegMW.MultiLegMW = gfrmActiveMarketWatch.ctlMarketWatchControl
        lobjGrid.OnItemClicked(Enumerable.Range(0, lobjGrid.MaxRow).First(Function(r) lobjGrid.GetKeys(r, 0) = pstrKey), 1)
        Return lobjGrid
    End Function

    ' The menu's BSE Charts starts Chart.exe (from the current folder, here the tests' own) on the selected BSE scrip.
    <Fact>
    Public Sub BseChartsItem_StartsTheChartOfTheSelectedScrip()
        SelectScrip("500001^1^1")
        Dim lstrFolder As String = Environment.CurrentDirectory
        Dim lstrChart As String = "Chart.exe" & vbNullChar & "500001^1^1"
        Try
            Environment.CurrentDirectory = Application.StartupPath
            mobjSession.MainWindow.ctlMenu_BSECharts_Clicked()
            Assert.True(WaitUntil(Function() ProcessesWith(lstrChart).Count > 0))
            Assert.NotNull(gobjServerSocket)
        Finally
            Environment.CurrentDirectory = lstrFolder
            KillProcessesWith(lstrChart)
        End Try
    End Sub

    <Fact>
    Public Sub ExportItem_ExportsTheActiveWatchToExcel()
        Dim lobjGrid As MultiLegMW.MultiLegMW = SelectScrip("1001^2^1")
        mobjSession.MainWindow.ctlMenu_ExportToExcel_Clicked()
        Assert.True(WaitUntil(Function() lobjGrid.getExcelWorkSheet IsNot Nothing))
        Assert.Equal("RELIANCE", CStr(lobjGrid.getExcelWorkSheet.Cells(2, 3).Value))
    End Sub

    <Fact>
    Public Sub SecurityContractItem_ShowsTheSelectedScripsDetails()
        SelectScrip("1002^2^1")
        mobjSession.MainWindow.ctlMenu_DetailsSecurityContract_Clicked()
        Assert.IsType(Of Search.frmSecurity)(gfrmDetailsSecurityContract)
        Assert.True(gfrmDetailsSecurityContract.Visible)
        Assert.StartsWith("Security Details - INFY EQ", gfrmDetailsSecurityContract.Text)
    End Sub
End Class
