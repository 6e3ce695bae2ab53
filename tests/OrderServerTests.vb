''' <summary>
''' The stand-in server's order servlets as the order entry and the order / net position books use
''' them: orders posted with the OrderBean names through GetDataForStocks, the books read with
''' RecordHelper by column name, confirmations read from the interactive socket.
''' </summary>
Public Class OrderServerTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    ''' <summary>Logs in (the key goes into the shared connection parameters, as frmMDI keeps it).</summary>
    Private Function Login(ByVal pstrLoginId As String, ByVal pstrPassword As String) As Utilities.UtilitiesHelper.UtilityConnParameters
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", pstrLoginId, pstrPassword)
        Dim lobjParameters As Utilities.UtilitiesHelper.UtilityConnParameters = DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters
        lobjParameters.UserId = CLng(lobjLogin.getField(1, 0))
        lobjParameters.LoginKeyValue = lobjLogin.getField(1, 1)
        Return lobjParameters
    End Function

    ''' <summary>Posts name/value pairs with the two spare slots GetDataFromServer fills.</summary>
    Private Shared Function Post(ByVal pstrServlet As String, ByVal ParamArray parrPairs() As String) As RecordSplitter.RecordHelper
        Dim lintCount As Integer = parrPairs.Length \ 2
        Dim lstrNames(lintCount + 1) As String
        Dim lstrValues(lintCount + 1) As String
        For i As Integer = 0 To lintCount - 1
            lstrNames(i) = parrPairs(2 * i)
            lstrValues(i) = parrPairs(2 * i + 1)
        Next
        Return New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(pstrServlet, lstrNames, lstrValues, False, Nothing))
    End Function

    ''' <summary>A cash order as CashOrderEntry.GetNames/GetValues lay it out.</summary>
    Private Shared Function AddCashOrder(ByVal pstrToken As String, ByVal pstrBuySell As String, ByVal pstrQuantity As String, ByVal pstrPrice As String, ByVal pstrClient As String) As RecordSplitter.RecordHelper
        Return Post(Constants.OrderConstants.URL_ADD_ORDER,
                    Constants.OrderBean.f_Token, pstrToken, Constants.OrderBean.f_NseToken, pstrToken, Constants.OrderBean.f_Destination, "2",
                    Constants.OrderBean.f_Market, "1", Constants.OrderBean.f_Volume, pstrQuantity, Constants.OrderBean.f_Price, pstrPrice,
                    Constants.OrderBean.f_TriggerPrice, "0", Constants.OrderBean.f_DisclosedVolume, "0", Constants.UserBean.f_BackOfficeId, pstrClient,
                    Constants.OrderBean.f_Field3, "N", Constants.OrderBean.f_BuySellIndicator, pstrBuySell, Constants.OrderConstants.PARAMORDERIOC, "0")
    End Function

    ''' <summary>The row of the order book whose Ex. Order No is in the reply's message.</summary>
    Private Shared Function OrderRow(ByVal pobjBook As RecordSplitter.RecordHelper, ByVal pstrOrderId As String) As Integer
        For lintRecord As Integer = 5 To pobjBook.numberOfRecords - 1
            If pobjBook.getFieldByName(lintRecord, "OEID", 1) = pstrOrderId Then Return lintRecord
        Next
        Return -1
    End Function

    ' A market buy trades at once: the interactive socket gets the order (75), trade (76) and net
    ' position (82) records, the order book shows it traded and the net position carries it.
    <Fact>
    Public Sub MarketOrder_FillsAndReachesBooksAndSocket()
        Dim lobjParameters As Utilities.UtilitiesHelper.UtilityConnParameters = Login("demo", "demo123")
        Dim lobjCodes As New Concurrent.ConcurrentQueue(Of String)
        Dim lobjSocket As New SocketConnection.SocketHelper()
        AddHandler lobjSocket.MessageArrived, Sub(s, e) lobjCodes.Enqueue(e.MessageCode)
        Dim lstrInteractive As String = mobjServer.Host.Settings.InteractiveAddress
        Assert.True(lobjSocket.Connect("127.0.0.1", CInt(lstrInteractive.Substring(lstrInteractive.LastIndexOf(":"c) + 1))))
        Try
            lobjSocket.send("CONNECT|" & lobjParameters.UserId & "|" & lobjParameters.LoginKeyValue & "|TCP|N|||Y|")
            WaitUntil(Function() mobjServer.Host.Sockets.InteractiveTargetsOf(CStr(lobjParameters.UserId)).Count > 0)
            Dim lobjReply As RecordSplitter.RecordHelper = AddCashOrder("1003", Constants.General.BUY_VALUE, "5", "0", "DEMO01")
            Assert.Equal("0", lobjReply.getField(0, 0))

            Dim lobjBook As RecordSplitter.RecordHelper = Post(Constants.OrderConstants.URL_LIST_ORDER, Constants.SearchConstants.PARAMSYMBOL, "TCS")
            Dim lintRow As Integer = OrderRow(lobjBook, lobjReply.getField(0, 2))
            Assert.Equal("Traded", lobjBook.getFieldByName(lintRow, "Status", 1))
            Assert.Equal("0", lobjBook.getFieldByName(lintRow, "Pending Qty", 1))

            Dim lobjNet As RecordSplitter.RecordHelper = Post("ListNetPosition", Constants.SearchConstants.PARAMTOKEN, "1003")
            Assert.Equal("TCS", lobjNet.getFieldByName(5, "Symbol", 1))
            Assert.True(CLng(lobjNet.getFieldByName(5, "C/F Qty", 1)) >= 5)

            WaitUntil(Function() lobjCodes.Count >= 3)
            Assert.Equal(New String() {"75", "76", "82"}, lobjCodes.Take(3).ToArray())
        Finally
            lobjSocket.Disconnect()
        End Try
    End Sub

    ' A buy limit 20 ticks below the market rests, trades once the moving price comes down to it; another
    ' resting order is cancelled, and a second cancel of it is refused.
    <Fact>
    Public Sub LimitOrder_RestsUntilPriceCrossesAndCancels()
        Login("demo", "demo123")
        Dim lobjInstrument As TradingServer.Instrument = mobjServer.Host.Store.FindInstrument("1004^2^1")
        Dim ldecLimit As Decimal
        SyncLock mobjServer.Host.Store.SyncRoot
            ldecLimit = lobjInstrument.LastPrice - 20 * lobjInstrument.TickSize
        End SyncLock
        Dim lstrLimit As String = ldecLimit.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        Dim lstrResting As String = AddCashOrder("1004", Constants.General.BUY_VALUE, "3", lstrLimit, "DEMO01").getField(0, 2)
        Dim lstrToCancel As String = AddCashOrder("1004", Constants.General.BUY_VALUE, "1", lobjInstrument.LowerCircuit.ToString("0.00", Globalization.CultureInfo.InvariantCulture), "DEMO01").getField(0, 2)
        Dim lobjBook As RecordSplitter.RecordHelper = Post(Constants.OrderConstants.URL_LIST_ORDER)
        Assert.Equal("Pending", lobjBook.getFieldByName(OrderRow(lobjBook, lstrResting), "Status", 1))

        For lintStep As Integer = 1 To 50
            SyncLock mobjServer.Host.Store.SyncRoot
                lobjInstrument.Move(-10, 1)
            End SyncLock
            mobjServer.Host.Feed.Step()
            lobjBook = Post(Constants.OrderConstants.URL_LIST_ORDER)
            If lobjBook.getFieldByName(OrderRow(lobjBook, lstrResting), "Status", 1) = "Traded" Then Exit For
        Next
        Assert.Equal("Traded", lobjBook.getFieldByName(OrderRow(lobjBook, lstrResting), "Status", 1))

        Dim lobjCancel As RecordSplitter.RecordHelper = Post(Constants.Orders.SERVLET_NAME_DELETE_ORDER, Constants.Orders.OE_ID, lstrToCancel, Constants.Orders.OE_TRANSCODE, "2070", "OEDestination", "1")
        Assert.Equal("0", lobjCancel.getField(0, 0))
        Assert.Equal("1", Post(Constants.Orders.SERVLET_NAME_DELETE_ORDER, Constants.Orders.OE_ID, lstrToCancel).getField(0, 0))
        lobjBook = Post(Constants.OrderConstants.URL_LIST_ORDER)
        Assert.Equal("Cancelled", lobjBook.getFieldByName(OrderRow(lobjBook, lstrToCancel), "Status", 1))
    End Sub

    ' Orders are checked against the user and the instrument: a client of another dealer and a
    ' quantity off the lot size are refused, and nothing reaches the book.
    <Fact>
    Public Sub Order_RefusedForForeignClientAndOddLot()
        Login("demo", "demo123")
        Dim lobjForeign As RecordSplitter.RecordHelper = AddCashOrder("1001", Constants.General.BUY_VALUE, "1", "0", "CL001")
        Assert.Equal("1", lobjForeign.getField(0, 0))
        Assert.Contains("not mapped", lobjForeign.getField(0, 1))
        Dim lobjOddLot As RecordSplitter.RecordHelper = Post(Constants.OrderConstants.URL_ADD_ORDER,
            Constants.OrderBean.f_Token, "35001", Constants.OrderBean.f_Destination, "2", Constants.OrderBean.f_Market, "2",
            Constants.OrderBean.f_Volume, "30", Constants.OrderBean.f_Price, "0", Constants.OrderBean.f_BuySellIndicator, Constants.General.SELL_VALUE)
        Assert.Equal("1", lobjOddLot.getField(0, 0))
        Assert.Contains("lot size", lobjOddLot.getField(0, 1))
        Dim lobjBook As RecordSplitter.RecordHelper = Post(Constants.OrderConstants.URL_LIST_ORDER, Constants.SearchConstants.PARAMSYMBOL, "NIFTY")
        Assert.Equal("1", lobjBook.getField(0, 2)) ' the totals row only
    End Sub
    ' Square off (frmListNetPosition's row names) closes the client's position with a market order
    ' placed by the dealer, so the net quantity returns to zero.
    <Fact>
    Public Sub SquareOff_ClosesThePosition()
        Login("dealer", "dealer123")
        Assert.Equal("0", AddCashOrder("1002", Constants.General.SELL_VALUE, "7", "0", "CL002").getField(0, 0))
        Dim lobjNet As RecordSplitter.RecordHelper = Post("ListNetPosition", Constants.SearchConstants.PARAMTOKEN, "1002", Constants.UserBean.f_BackOfficeId, "CL002")
        Assert.Equal("-7", lobjNet.getFieldByName(5, "C/F Qty", 1))
        Dim lobjReply As RecordSplitter.RecordHelper = Post("SquareOff", "OEDestination0", lobjNet.getFieldByName(5, "Exch", 1), "OEToken0", lobjNet.getFieldByName(5, "Select", 1),
            "OEMarket0", lobjNet.getFieldByName(5, "Mkt", 1), "OEUSID0", lobjNet.getFieldByName(5, "UserId", 1), "INTRADELV0", lobjNet.getFieldByName(5, "Delv/Intra Day", 1),
            "OETransactionCode0", "2000", "NUMBEROFRECORDS", "1", "SQUAREOFFALL", "Y")
        Assert.Equal("0", lobjReply.getField(0, 0))
        lobjNet = Post("ListNetPosition", Constants.SearchConstants.PARAMTOKEN, "1002", Constants.UserBean.f_BackOfficeId, "CL002")
        Assert.Equal("0", lobjNet.getFieldByName(5, "C/F Qty", 1))
        Assert.Equal("7", lobjNet.getFieldByName(5, "B. Qty", 1))
    End Sub

    ' A user alert is kept as frmUserAlerts posts it (the names and values records of its own
    ' record), given back by PreEditUserAlert with its conditions, listed and deleted.
    <Fact>
    Public Sub UserAlert_KeptAsPostedAndDeleted()
        Login("demo", "demo123")
        Dim lobjForm As New RecordSplitter.RecordHelper("0||~1|~UAEXID|UASegmentId|UASymbol|UASeries|rowcount|UADPriceType0|UADType0|UADValueType0|UADValue0~2|1|INFY|EQ||1|1|1|1600")
        Dim lobjAdd As RecordSplitter.RecordHelper = New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(
            Constants.UserAlertBean.SERVLET_ADD_USERALERT, lobjForm.getRecord(Constants.General.ROW_COLUMN_NAME).Concat({"", ""}).ToArray(),
            lobjForm.getRecord(Constants.General.ROW_DATA_START).Concat({"", ""}).ToArray(), False, Nothing))
        Assert.Equal("0", lobjAdd.getField(0, 0))
        Dim lstrId As String = lobjAdd.getField(0, 2)
        Dim lobjEdit As RecordSplitter.RecordHelper = Post(Constants.UserAlertBean.SERVLET_PREEDIT_USERALERT, Constants.UserAlertBean.f_Id, lstrId)
        Assert.Equal("INFY", lobjEdit.getFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_Symbol))
        Assert.Equal("1", lobjEdit.getField(Constants.General.ROW_DATA_START + 1, 0))
        Assert.Equal("1600", lobjEdit.getFieldByName(Constants.General.ROW_DATA_START + 3, Constants.UserAlertDetailBean.f_Value, Constants.General.ROW_DATA_START + 2))
        Assert.Equal(lstrId, Post(Constants.UserAlertBean.SERVLET_LIST_USERALERTS, Constants.SearchConstants.PARAMSYMBOL, "INFY").getField(5, 0))
        Assert.Equal("0", Post(Constants.UserAlertBean.SERVLET_DELETE_USERALERT, "ID", lstrId).getField(0, 0))
        Assert.Equal("1", Post(Constants.UserAlertBean.SERVLET_DELETE_USERALERT, "ID", lstrId).getField(0, 0))
    End Sub
End Class
