''' <summary>
''' The market watch and market information screens as demo uses them against the stand-in: a
''' watch's saved row order and column widths, a new two-leg watch with a formula column, a watch
''' made from the top gainers, and the scrip search adding to the watch. Each test starts the main
''' window, logs in through its login dialog and answers the message boxes with their default button.
''' </summary>
Public Class MarketWatchLayoutTests
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Private ReadOnly mobjServer As TradingServerFixture
    ''' <summary>
    ''' Runs on the UI thread's message loop, so it ticks while a modal message box is showing or
    ''' while WaitUntil pumps messages; each tick presses the box's default button.
    ''' </summary>
    Private ReadOnly mobjTimer As New Timer With {.Interval = 200}
    Private ReadOnly mobjSession As MainWindowSession

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        ' Takes the first open form named frmMyMessage and clicks its AcceptButton, so it needs
        ' every message box these screens show to have a Button as its AcceptButton.
        AddHandler mobjTimer.Tick, Sub()
                                       Dim lfrmMessage As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmMyMessage")
                                       If lfrmMessage IsNot Nothing Then CType(lfrmMessage.AcceptButton, Button).PerformClick()
                                   End Sub
        ' Started before the login so that message boxes raised during the login are also
        ' answered.
        mobjTimer.Start()
        ' No transaction password is given, so the login form's transaction password box is filled
        ' with the empty default.
        mobjSession = New MainWindowSession(pobjServer, "demo", "demo123")
        ' The login is only complete for these tests once demo's default market watch form has
        ' been added to gfrmMarketWatch.
        Assert.True(WaitUntil(Function() gfrmMarketWatch.OfType(Of frmMultiLegMW).Any()))
    End Sub

    ''' <summary>
    ''' The answering timer is disposed first; then the session logs out and disposes the main
    ''' window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
        mobjSession.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the watch through the program's own path, then looks it up by id in gfrmMarketWatch;
    ''' First throws if the open did not register the form.
    ''' </summary>
    Private Shared Function OpenWatch(ByVal pintId As Integer) As frmMultiLegMW
        modMDI.OpenMarketWatch(pintId)
        Return gfrmMarketWatch.OfType(Of frmMultiLegMW)().First(Function(f) f.MarketWatchId = pintId)
    End Function

    ''' <summary>
    ''' One string per grid row, with the row's keys joined by commas: a one-leg row gives
    ''' "1001^2^1" and a two-leg row gives "1001^2^1,500001^1^1".
    ''' </summary>
    Private Shared Function Keys(ByVal pobjGrid As MultiLegMW.MultiLegMW) As String()
        Return pobjGrid.MW_Rows_Array.Select(Function(r) String.Join(",", r.KeysTEM)).ToArray()
    End Function

    <Fact>
    Public Sub MovedRowAndColumnWidthComeBackWhenTheWatchOpensAgain()
        ' Row 0 is cut (Ctrl+X) and pasted (Ctrl+V) at row 2, so its key is expected at index 2
        ' both in the server's saved data and in the reopened grid.
        Dim lfrmWatch As frmMultiLegMW = OpenWatch(2)
        Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
        Dim lstrMoved As String = Keys(lobjGrid)(0)
        lobjGrid.OnItemClicked(0, 1)
        ' PressKey waits 250 ms before delivering each key, so every key is taken as a new press.
        PressKey(lfrmWatch, Windows.Forms.Keys.Control Or Windows.Forms.Keys.X)
        lobjGrid.OnItemClicked(2, 1)
        PressKey(lfrmWatch, Windows.Forms.Keys.Control Or Windows.Forms.Keys.V)
        lobjGrid.MW_Columns_Array(0).Width = 150
        ' Both save items are clicked before closing, because the test checks the row order and
        ' the column width together after the watch is reopened.
        lfrmWatch.mntSaveSymbolSettings.PerformClick()
        lfrmWatch.mntSaveScreenSettings.PerformClick()
        lfrmWatch.Close()

        ' As a restarted stand-in reads its data, and as the terminal opens the watch again.
        Assert.Equal(lstrMoved, New TradingServer.DataStore(mobjServer.Host.Store.DataFolder).MarketWatches.First(Function(w) w.Id = 2).Keys(2))
        ' The grid is read again from a freshly opened form, so the order and width come from what
        ' was saved, not from the closed form.
        lobjGrid = OpenWatch(2).ctlMarketWatchControl
        Assert.Equal(lstrMoved, Keys(lobjGrid)(2))
        Assert.Equal(150, lobjGrid.MW_Columns_Array(0).Width)
    End Sub

    <Fact>
    Public Sub CopiedRowIsTheOnePastedFurtherDown()
        Dim lfrmWatch As frmMultiLegMW = OpenWatch(2)
        Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
        ' Copy and paste moves the row rather than duplicating it: for rows A,B,C,D,E, copying B
        ' and pasting on row 3 gives A,C,D,B,E, and the row count stays the same.
        Dim lobjExpected As List(Of String) = Keys(lobjGrid).ToList()
        Dim lstrCopied As String = lobjExpected(1)
        lobjExpected.RemoveAt(1)
        lobjExpected.Insert(3, lstrCopied)
        lobjGrid.OnItemClicked(1, 1)
        PressKey(lfrmWatch, Windows.Forms.Keys.Control Or Windows.Forms.Keys.C)
        lobjGrid.OnItemClicked(3, 1)
        PressKey(lfrmWatch, Windows.Forms.Keys.Control Or Windows.Forms.Keys.V)
        Assert.Equal(lobjExpected, Keys(lobjGrid))
    End Sub

    <Fact>
    Public Sub TokenOfTheSelectedRowAboveShortRange()
        Dim lfrmWatch As frmMultiLegMW = OpenWatch(2)
        Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
        ' The row is found by its key; the token returned is the key's first field, 500001.
        lobjGrid.OnItemClicked(Array.IndexOf(Keys(lobjGrid), "500001^1^1"), 1)
        Assert.Equal(500001, lfrmWatch.getToken(True))
    End Sub

    <Fact>
    Public Sub NewTwoLegWatchShowsItsFormulaOfTheLegs()
        ' Saves a formula named Spread, leg 0's LTP minus leg 1's LTP; Using disposes the builder
        ' once the save is done.
        Using lfrmBuilder As New MultiLegMW.frmFormulaBuilder
            lfrmBuilder.Show()
            lfrmBuilder.Controls.Find("txtFormulaName", True)(0).Text = "Spread"
            lfrmBuilder.Controls.Find("txtFormula", True)(0).Text = "0.LTP - 1.LTP"
            CType(lfrmBuilder.Controls.Find("btnSave", True)(0), Button).PerformClick()
        End Using
        Dim lfrmEditor As New frmMaintainArbritrageMarketWatch
        lfrmEditor.Show()
        lfrmEditor.txtMWName.Text = "Arbitrage"
        lfrmEditor.txtNoOfLegs.Text = "2"
        ' Raises LostFocus through reflection, as leaving the box would, so that the editor
        ' creates the per-leg controls named with 0 and 1 that the loop below finds.
        GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lfrmEditor.txtNoOfLegs, New Object() {EventArgs.Empty})
        For lintLeg As Integer = 0 To 1
            ' Leg 0 is NSE and leg 1 is BSE, and each leg's name is the same as its exchange.
            lfrmEditor.Controls.Find("cboExchange" & lintLeg, True)(0).Text = {"NSE", "BSE"}(lintLeg)
            lfrmEditor.Controls.Find("ltxtName" & lintLeg, True)(0).Text = {"NSE", "BSE"}(lintLeg)
        Next
        lfrmEditor.lvwFormulaColumns.Items(0).Checked = True
        ' Saved, and "open this Market Watch?" answered Yes.
        lfrmEditor.cmdSave.PerformClick()

        ' The editor's save gives the new watch its MarketWatchId, which is used here to open it.
        Dim lfrmWatch As frmMultiLegMW = OpenWatch(CInt(lfrmEditor.MarketWatchId))
        ' F4 opens gfrmScripAdd with one ScriptAddControl per leg; RELIANCE in both legs yields
        ' the single row NSE 1001^2^1 with BSE 500001^1^1.
        PressKey(lfrmWatch, Windows.Forms.Keys.F4)
        For Each lctlLeg As ScriptAddControl In gfrmScripAdd.getctlScript.Controls.OfType(Of ScriptAddControl)()
            lctlLeg.txtSymbol.Text = "RELIANCE"
        Next
        gfrmScripAdd.getctlScript.validateNReturn()
        Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
        Assert.Equal(New String() {"1001^2^1,500001^1^1"}, Keys(lobjGrid))

        ' The stand-in moves leg 1 well away: the formula follows the legs' last prices.
        Dim lobjValues As Func(Of Double()) = Function() {"Formula.Spread", "NSE.LTP", "BSE.LTP"}.Select(Function(c) Val(lobjGrid.GetCellData(0, lobjGrid.GetColumnIndexFromName(c)))).ToArray()
        ' The column values are Spread, NSE LTP and BSE LTP in that order; the wait ends once the
        ' NSE price has arrived and Spread equals NSE minus BSE within 0.001.
        Assert.True(WaitUntil(Function() lobjValues()(1) > 0 AndAlso Math.Abs(lobjValues()(0) - (lobjValues()(1) - lobjValues()(2))) < 0.001))
        Dim ldblBefore As Double = lobjValues()(0)
        ' The store is changed under its SyncRoot because the server's own threads read it; moving
        ' leg 0 must raise Spread by more than 1 while the formula stays consistent.
        SyncLock mobjServer.Host.Store.SyncRoot
            mobjServer.Host.Store.Instruments("1001^2^1").Move(60, 5)
        End SyncLock
        Assert.True(WaitUntil(Function() lobjValues()(0) > ldblBefore + 1 AndAlso Math.Abs(lobjValues()(0) - (lobjValues()(1) - lobjValues()(2))) < 0.001))
    End Sub

    ' A row of a two-leg watch holds two tokens: with one row and a limit of three, a second row
    ' (four tokens) is refused.
    <Fact>
    Public Sub TwoLegWatchRefusesARowPastItsTokenLimit()
        ' Watch 90 is added on the server with one two-leg row, and is also added to the
        ' terminal's local watch list.
        SyncLock mobjServer.Host.Store.SyncRoot
            mobjServer.Host.Store.MarketWatches.Add(New TradingServer.MarketWatchDef With {.Id = 90, .UserId = 2, .Name = "Pairs", .NoOfLegs = 2, .Field4 = "NSE^2^1,BSE^1^1", .Keys = New List(Of String) From {"1001^2^1,500001^1^1"}})
        End SyncLock
        gobjMarketWatchColl.Add(New LDB.LocalMarketWatch.MarketWatch With {.Id = 90, .Name = "Pairs"})
        ' The limit is a shared global, so it is restored in Finally; with one row already holding
        ' 2 tokens, a second row would make 4, which is over the limit of 3.
        Dim lintLimit As Integer = MAX_MARKET_WATCH_TOKENS_PER_MW
        MAX_MARKET_WATCH_TOKENS_PER_MW = 3
        Try
            Dim lfrmWatch As frmMultiLegMW = OpenWatch(90)
            Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
            Assert.Equal(New String() {"1001^2^1,500001^1^1"}, Keys(lobjGrid))
            ' F4 is refused before the scrip form opens.
            PressKey(lfrmWatch, Windows.Forms.Keys.F4)
            ' Passes when the scrip form was never created or is not visible.
            Assert.False(gfrmScripAdd IsNot Nothing AndAlso gfrmScripAdd.Visible)
            Assert.Equal(New String() {"1001^2^1,500001^1^1"}, Keys(lobjGrid))
        Finally
            MAX_MARKET_WATCH_TOKENS_PER_MW = lintLimit
        End Try
    End Sub

    <Fact>
    Public Sub CreateMarketWatchOpensAWatchOfTheListedGainers()
        SyncLock mobjServer.Host.Store.SyncRoot
            mobjServer.Host.Store.Instruments("1002^2^1").Move(200, 5)
            mobjServer.Host.Store.Instruments("1005^2^1").Move(200, 5)
        End SyncLock
        Dim lfrmGainers As New frmListTopGainers With {.MdiParent = gfrmMDIMain}
        lfrmGainers.Show()
        Dim lobjList As InheritedList.InheritedVirtualListfast = lfrmGainers.ctlInheritedList
        Assert.True(WaitUntil(Function() lobjList.GetItemCount > 1))
        Dim lintToken As Integer = lobjList.GetColumnIndex("Token")
        ' Each listed token is turned into the key form token^2^1, so the list can be compared
        ' with the rows of the watch created from it.
        Dim lstrListed() As String = Enumerable.Range(0, lobjList.GetItemCount).Select(Function(i) lobjList.GetItemAt(i, lintToken) & "^2^1").ToArray()
        lfrmGainers.btnCreateMW.PerformClick()

        ' Single also checks that Create opened exactly one temporary watch.
        Dim lfrmWatch As MultiLegMW.TemporaryMW = Application.OpenForms.OfType(Of MultiLegMW.TemporaryMW)().Single()
        Assert.Equal(lstrListed, Keys(lfrmWatch.Controls.OfType(Of MultiLegMW.MultiLegMW)().Single()))
        Assert.Contains("1002^2^1", lstrListed)
        Assert.Contains("1005^2^1", lstrListed)
        lfrmWatch.Close()
        lfrmGainers.Dispose()
    End Sub

    <Fact>
    Public Sub ScripSearchAddsRelianceAndRefusesAnUnknownSymbol()
        ' RELIANCE is removed from watch 2 on the server, so that adding it through the search
        ' must produce a new last row.
        SyncLock mobjServer.Host.Store.SyncRoot
            mobjServer.Host.Store.MarketWatches.First(Function(w) w.Id = 2).Keys.Remove("1001^2^1")
        End SyncLock
        OpenWatch(2).Close()
        Dim lfrmWatch As frmMultiLegMW = OpenWatch(2)
        Dim lobjGrid As MultiLegMW.MultiLegMW = lfrmWatch.ctlMarketWatchControl
        Dim lintRows As Integer = lobjGrid.MaxRow
        gintCurrentSegment = Constants.General.MKT_EQUITY_VALUE
        lfrmWatch.mntGetContractList.PerformClick()
        Dim lfrmSearch As Search.frmSearchContracts = Application.OpenForms.OfType(Of Search.frmSearchContracts)().Single()
        Dim lobjFound As InheritedList.InheritedVirtualListfast = CType(lfrmSearch.Controls.Find("lvwSearchedContracts", True)(0), InheritedList.InheritedVirtualListfast)

        ' The optional search arguments are skipped, with only the series given; an unknown symbol
        ' leaves the list empty with its "No records found" message.
        lfrmSearch.FindScrip("ZZZNOTLISTED", , , , "EQ")
        Assert.True(WaitUntil(Function() lobjFound.Columns.Count > 0 AndAlso lobjFound.IsEmptyListMsgShown))
        Assert.Equal("No records found", lobjFound.EmptyListMsg)

        lfrmSearch.FindScrip("RELIANCE", , , , "EQ")
        ' RELIANCE must match exactly one contract; it is selected and added, and the grid grows
        ' by one row with 1001^2^1 at the end.
        Assert.True(WaitUntil(Function() lobjFound.GetItemCount = 1))
        lobjFound.Items(0).Selected = True
        CType(lfrmSearch.Controls.Find("btnAdd", True)(0), Button).PerformClick()
        Assert.True(WaitUntil(Function() lobjGrid.MaxRow = lintRows + 1))
        Assert.Equal("1001^2^1", Keys(lobjGrid).Last())
        lfrmSearch.Dispose()
    End Sub
End Class
