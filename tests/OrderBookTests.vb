''' <summary>
''' The order book (004 frmListOrders): its Load lists the user's orders from the stand-in server.
''' </summary>
Public Class OrderBookTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    <Fact>
    Public Sub OpeningTheOrderBook_ListsAPostedOrder()
        Using New MainWindowSession(mobjServer, "demo", "demo123")
            ' a resting cash buy as CashOrderEntry lays it out (as OrderServerTests posts it)
            Dim lstrNames() As String = {Constants.OrderBean.f_Token, Constants.OrderBean.f_NseToken, Constants.OrderBean.f_Destination, Constants.OrderBean.f_Market, Constants.OrderBean.f_Volume, Constants.OrderBean.f_Price,
                Constants.OrderBean.f_TriggerPrice, Constants.OrderBean.f_DisclosedVolume, Constants.UserBean.f_BackOfficeId, Constants.OrderBean.f_Field3, Constants.OrderBean.f_BuySellIndicator, Constants.OrderConstants.PARAMORDERIOC, "", ""}
            Dim lstrValues() As String = {"1002", "1002", "2", "1", "1", "1500.00", "0", "0", "DEMO01", "N", Constants.General.BUY_VALUE, "0", "", ""}
            Dim lobjReply As New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(Constants.OrderConstants.URL_ADD_ORDER, lstrNames, lstrValues, False, Nothing))
            Assert.Equal("0", lobjReply.getField(0, 0))
            Dim lstrExOrderNo As String = lobjReply.getField(0, 1).Split(" "c)(1)

            Using lfrmBook As New frmListOrders
                lfrmBook.Show()
                Dim lobjList As InheritedList.InheritedVirtualListfast = lfrmBook.ctlInheritedList
                ' The listing's last step writes the order count in the status bar. The reply's thread
                ' holds the form until then (SyncLock Me): disposing it earlier deadlocks the runner.
                WaitUntil(Function() lfrmBook.sbarTotal.Text.StartsWith("Tot.Ords"))
                Assert.Contains(Enumerable.Range(0, lobjList.GetItemCount()), Function(i)
                                                                                   Dim lobjRow As Object = lobjList.GetModelObject(i)
                                                                                   Return lobjRow.GetType().GetFields().Any(Function(f) CStr(f.GetValue(lobjRow)) = lstrExOrderNo)
                                                                               End Function)
            End Using
        End Using
    End Sub
End Class
