''' <summary>
''' The market watch as frmMultiLegMW loads it: the stand-in's ListArbitrageMarketWatch reply read by
''' MultiLegMW.MarketWatchHelper, then a 61 record pushed on the broadcast socket handed to the
''' helper as frmMultiLegMW.MessageArrived does.
''' </summary>
Public Class MarketWatchTests
    Implements IClassFixture(Of TradingServerFixture)

    ''' <summary>
    ''' xUnit builds one fixture for the whole class and passes it to the constructor, so the
    ''' server, its store and its broadcast port are shared with every other test in this class.
    ''' </summary>
    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    <Fact>
    Public Sub ListReplyFillsRows_AndPushed61UpdatesLtp()
        ' The login reply carries the user id and the login key in fields 0 and 1 of record 1, and
        ' the market watch id as the first '^'-separated piece of record 2.
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", "demo", "demo123")
        Dim lobjParameters As Utilities.UtilitiesHelper.UtilityConnParameters = DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters
        ' These are stored in the shared connection parameters so that the CONNECT and OPEN lines
        ' below can quote the same id and key.
        lobjParameters.UserId = CLng(lobjLogin.getField(1, 0))
        lobjParameters.LoginKeyValue = lobjLogin.getField(1, 1)
        Dim lstrMWId As String = lobjLogin.getField(2, 0).Split("^"c)(0)

        ' FrmMultiLegMW.LoadMW's names, plus the two slots GetDataFromServer fills.
        Dim lstrReply As String = DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(Constants.MarketwatchConstants.URL_LIST_ARBITRAGE_MARKET_WATCH,
            New String() {"marketwatchusid", "MWID", "", ""}, New String() {"demo", lstrMWId, "", ""}, False, Nothing)
        Dim lobjGrid As New MultiLegMW.MultiLegMW()
        ' Building the helper from the reply fills both the grid's rows and the helper's
        ' MW_Datahash, keyed by strings such as "1001^2^1".
        Dim lobjHelper As New MultiLegMW.MarketWatchHelper(lstrReply, lobjGrid, False)
        Assert.Equal(5, lobjGrid.MW_Rows_Array.Length)
        Assert.Equal("1001^2^1", lobjGrid.MW_Rows_Array(0).KeysTEM(0))
        ' This MWRef is the object that the later update writes into, so the check after
        ' FillDatahash reads the new value through this same reference.
        Dim lobjRef As MultiLegMW.MWRef = CType(lobjHelper.MW_Datahash("1001^2^1"), MultiLegMW.MWRef)
        Assert.Equal("RELIANCE", lobjRef.MWDataArray(37).Value)

        ' The price moves well away from the snapshot; OPEN on the broadcast socket pushes its 61.
        With mobjServer.Host.Store
            ' The store's lock is taken because the server's own threads read the instrument while
            ' it moves.
            SyncLock .SyncRoot
                .Instruments("1001^2^1").Move(40, 5)
            End SyncLock
        End With
        ' A concurrent queue lets the socket's handler enqueue and the test thread dequeue without
        ' a separate lock.
        Dim lobjTicks As New Concurrent.ConcurrentQueue(Of String)
        Dim lobjSocket As New SocketConnection.SocketHelper()
        ' Only 61 records are kept, and every other message code is dropped.
        AddHandler lobjSocket.MessageArrived, Sub(s, e) If e.MessageCode = "61" Then lobjTicks.Enqueue(e.MessageString)
        Assert.True(lobjSocket.Connect("127.0.0.1", mobjServer.BroadcastPort))
        Try
            ' CONNECT goes before OPEN, with the same id and key as the login.
            lobjSocket.send("CONNECT|" & lobjParameters.UserId & "|" & lobjParameters.LoginKeyValue & "|TCP|N|||Y|")
            lobjSocket.send("OPEN|" & lobjParameters.UserId & "|" & lobjParameters.LoginKeyValue & "|" & lstrMWId & "|1001^2^1")
            Dim lstrTick As String = Nothing
            ' WaitUntil's result is ignored here; if no tick arrives, lstrTick stays Nothing and
            ' the next assertion fails.
            WaitUntil(Function() lobjTicks.TryDequeue(lstrTick))
            Assert.NotNull(lstrTick)
            Dim ldblPushed As Double = CDbl(Val(lstrTick.Split("|"c)(8)))
            ' This assertion ensures the pushed value differs from the snapshot, otherwise the
            ' equality checked after the update would prove nothing.
            Assert.NotEqual(ldblPushed, CDbl(Val(lobjRef.MWDataArray(8).Value)))

            lobjHelper.FillDatahash_BC_And_Attribute(-1, lstrTick)
            Assert.Equal(ldblPushed, CDbl(Val(lobjRef.MWDataArray(8).Value)))
        Finally
            ' Disconnect sits in Finally so that a failed assertion still closes the socket on the
            ' shared server.
            lobjSocket.Disconnect()
        End Try
    End Sub
End Class
