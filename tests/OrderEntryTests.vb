''' <summary>
''' The order entry (frmFloatingOrder with BuySellCashControl) as F1 on the market watch opens it:
''' Enter validates and locks the fields, Ctrl confirms and the order reaches the stand-in's book.
''' </summary>
Public Class OrderEntryTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    ''' <summary>The key as the leg's controls get it (their KeyDown handlers are joined in the leg's Load), once the leg's 200 ms debounce of order keys is over.</summary>
    Private Shared Sub PressKey(ByVal pobjControl As Control, ByVal penmKey As Keys)
        Threading.Thread.Sleep(250)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pobjControl, New Object() {New KeyEventArgs(penmKey)})
    End Sub

    <Fact>
    Public Sub CtrlConfirmsTheValidatedOrderAndItReachesTheBook()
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
        gstrTransactionPwd = "trans123"
        For lintWindow As Integer = 0 To gfrmMessages.Length - 1
            gfrmMessages(lintWindow) = New frmMessages("Messages")
        Next

        glngCMToken = 1002
        gstrCMExchange = Constants.General.EX_NSE
        gfrmMDIMain.CMBuyOrder(Nothing)
        Application.DoEvents()
        gfrmFloatingOrder.Controls.Find("txtVolume", True)(0).Text = "4"
        gfrmFloatingOrder.Controls.Find("txtPrice", True)(0).Text = "1500"
        Dim lobjQuantity As Control = gfrmFloatingOrder.Controls.Find("txtDisclosedVolume", True)(0)
        Dim lintBefore As Integer = TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count

        PressKey(lobjQuantity, Keys.Enter)
        Assert.Contains("Press Ctrl To Confirm", gfrmFloatingOrder.Text)
        Assert.Equal(lintBefore, TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count)
        Try
            PressKey(lobjQuantity, Keys.ControlKey)
        Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is NullReferenceException
            ' Once sent, the leg gives focus back to gfrmMDIMain.ActiveMdiChild: none here, the main window is never shown.
        End Try

        WaitUntil(Function() TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count > lintBefore)
        Dim lobjOrder As TradingServer.TradeOrder = TradingServer.OrderBook.Of(mobjServer.Host).Orders.Last()
        Assert.Equal("INFY", lobjOrder.Instrument.Symbol)
        Assert.Equal(4L, lobjOrder.Quantity)
        Assert.Equal(1500D, lobjOrder.Price)
        Assert.Equal(TradingServer.TradeOrder.BUY, lobjOrder.BuySell)
        Assert.False(gfrmFloatingOrder.Visible)
        ' Mono finalizes a form that still has an owner by laying the owner out after its fonts are gone,
        ' which ends the runner: the forms this test opened are let go of their owners here.
        For Each lfrmOpen As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            lfrmOpen.Owner = Nothing
        Next
    End Sub
End Class
