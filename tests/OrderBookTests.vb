''' <summary>
''' The order book (004 frmListOrders): its Load lists the user's orders from the stand-in server.
''' </summary>
Public Class OrderBookTests
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Private ReadOnly mobjServer As TradingServerFixture
    Private ReadOnly mintValidMarkets(,) As Integer
    Private ReadOnly mobjLoginDetails As Utilities.UtilitiesHelper.UtilityLoginDetails = Utilities.BusinessLogic.GetInstance.LoginDetails
    Private ReadOnly mobjEMS As Utilities.UtilitiesHelper.UtilityEMS = Utilities.BusinessLogic.GetInstance.EMS
    Private ReadOnly mobjScriptDetails As Utilities.UtilitiesHelper.UtilityScript = Utilities.BusinessLogic.GetInstance.ScriptDetails

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        mintValidMarkets = CType(Utilities.UtilitiesHelper.UtilityEMS.GetInstance.ValidMarketIDs.Clone(), Integer(,))
    End Sub

    ''' <summary>the login sets the shared session objects to the user's: the other tests get theirs back (as StartTests)</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim lobjPairs As New List(Of String)
        For lintExchange As Integer = 0 To mintValidMarkets.GetUpperBound(0)
            For lintMarket As Integer = 0 To mintValidMarkets.GetUpperBound(1)
                If mintValidMarkets(lintExchange, lintMarket) <> 0 Then lobjPairs.Add(lintExchange & "^" & lintMarket)
            Next
        Next
        Utilities.UtilitiesHelper.UtilityEMS.GetInstance.InitializeEMS(lobjPairs.ToArray)
        Utilities.BusinessLogic.GetInstance.LoginDetails = mobjLoginDetails
        Utilities.BusinessLogic.GetInstance.EMS = mobjEMS
        Utilities.BusinessLogic.GetInstance.ScriptDetails = mobjScriptDetails
    End Sub

    <Fact>
    Public Sub OpeningTheOrderBook_ListsAPostedOrder()
        ' log in through frmLogin as StartTests does
        Dim lstrBin As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(lstrBin, "bin", "Masters.db"))
            lstrBin = IO.Path.GetDirectoryName(lstrBin.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        For Each lstrName As String In New String() {"Masters.db", "Screens.db", "UserScreenFields.db"}
            Dim lstrTarget As String = IO.Path.Combine(Application.StartupPath, lstrName)
            If Not IO.File.Exists(lstrTarget) OrElse IO.File.GetLastWriteTime(lstrTarget) < IO.File.GetLastWriteTime(IO.Path.Combine(lstrBin, "bin", lstrName)) Then IO.File.Copy(IO.Path.Combine(lstrBin, "bin", lstrName), lstrTarget, True)
        Next
        gfrmMDIMain = New frmMDI
        gfrmPopupWinColl = New Hashtable
        gobjUtilityLoginDetails = New Utilities.UtilitiesHelper.UtilityLoginDetails
        Dim lfrmLogin As New frmLogin
        lfrmLogin.Owner = gfrmMDIMain
        lfrmLogin.Show()
        gobjUtilityConnParameters.SERVER = mobjServer.HttpAddress
        gstrConnectionMode = "LOCALLAN"
        gstrBroadcastMode = "TCP"
        gstrInteractiveIP = "127.0.0.1:" & mobjServer.BroadcastPort
        gstrBroadcastServerIP = "127.0.0.1:" & mobjServer.BroadcastPort
        lfrmLogin.Controls.Find("txtUserId", True)(0).Text = "demo"
        lfrmLogin.Controls.Find("txtPassword", True)(0).Text = "demo123"
        CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()
        Assert.True(gobjUtilityLoginDetails.LoginDone)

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
    End Sub
End Class
