''' <summary>
''' The order entry (frmFloatingOrder with BuySellCashControl) as F1 on the market watch opens it:
''' Enter validates and locks the fields, Ctrl confirms and the order reaches the stand-in's book.
''' </summary>
Public Class OrderEntryTests
    Implements IClassFixture(Of TradingServerFixture)

    ''' <summary>
    ''' The shared fixture's server keeps an order book that each test reads before and after its
    ''' order, so the tests compare counts rather than absolute totals.
    ''' </summary>
    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    <Fact>
    Public Sub CtrlConfirmsTheValidatedOrderAndItReachesTheBook()
        ' The session is disposed at the end of the Using block, so each test starts its own main
        ' window.
        Using New MainWindowSession(mobjServer, "demo", "demo123", "trans123")
            ' CMBuyOrder takes the instrument from these globals; token 1002 on NSE is the one the
            ' book later reports as INFY.
            glngCMToken = 1002
            gstrCMExchange = Constants.General.EX_NSE
            gfrmMDIMain.CMBuyOrder(Nothing)
            ' DoEvents lets the order window finish showing before its fields are looked up.
            Application.DoEvents()
            gfrmFloatingOrder.Controls.Find("txtVolume", True)(0).Text = "4"
            gfrmFloatingOrder.Controls.Find("txtPrice", True)(0).Text = "1500"
            ' Both keys are pressed on the disclosed volume box: Enter validates and locks the
            ' fields, and Ctrl then confirms.
            Dim lobjQuantity As Control = gfrmFloatingOrder.Controls.Find("txtDisclosedVolume", True)(0)
            Dim lintBefore As Integer = TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count

            PressKey(lobjQuantity, Keys.Enter)
            Assert.Contains("Press Ctrl To Confirm", gfrmFloatingOrder.Text)
            ' After Enter alone the title asks for confirmation and the order count is still
            ' unchanged, proving that validation sends nothing.
            Assert.Equal(lintBefore, TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count)
            PressKey(lobjQuantity, Keys.ControlKey)

            ' The order reaches the server's book asynchronously, so the count is polled.
            WaitUntil(Function() TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count > lintBefore)
            ' The count was taken just before sending, so the last order in the book is this one.
            Dim lobjOrder As TradingServer.TradeOrder = TradingServer.OrderBook.Of(mobjServer.Host).Orders.Last()
            Assert.Equal("INFY", lobjOrder.Instrument.Symbol)
            Assert.Equal(4L, lobjOrder.Quantity)
            Assert.Equal(1500D, lobjOrder.Price)
            Assert.Equal(TradingServer.TradeOrder.BUY, lobjOrder.BuySell)
            ' Confirming also hides the order window.
            Assert.False(gfrmFloatingOrder.Visible)
        End Using
    End Sub

    ' A price such as 2450.55 needs its decimal point: a '.' typed in the price box is kept.
    <Fact>
    Public Sub DecimalPointTypedInThePriceIsKept()
        Using New MainWindowSession(mobjServer, "demo", "demo123", "trans123")
            glngCMToken = 1002
            gstrCMExchange = Constants.General.EX_NSE
            gfrmMDIMain.CMBuyOrder(Nothing)
            Application.DoEvents()
            Dim lobjPrice As TextBox = CType(gfrmFloatingOrder.Controls.Find("txtPrice", True)(0), TextBox)
            lobjPrice.Text = "2450"
            ' Select(4, 0) puts the caret after the four digits of "2450", so the typed '.' is
            ' appended at the end.
            lobjPrice.Select(4, 0)
            ' &H102 is WM_CHAR; sending it straight to WndProc goes through the box's key
            ' handling, which setting Text would bypass.
            Dim lobjKey As Message = Message.Create(lobjPrice.Handle, &H102, New IntPtr(AscW("."c)), IntPtr.Zero)
            GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lobjPrice, New Object() {lobjKey})
            Assert.Equal("2450.", lobjPrice.Text)
        End Using
    End Sub

    ' A future that is in no open watch has no last price; with the default protection % on, a buy
    ' at a limit price validates without a protection warning and reaches the book.
    <Fact>
    Public Sub FutureBuyWithProtectionPercentAndNoLastPriceReachesTheBook()
        Using New MainWindowSession(mobjServer, "demo", "demo123", "trans123")
            ' The default protection of 5% is switched on, which is the case the test covers.
            gblnUseDefaultProtectionPercentage = True
            glngDefaultProtectionPercentage = 5
            glngFNOToken = 35002
            gstrFNOExchange = Constants.General.EX_NSE
            gfrmMDIMain.FNOBuyOrder(Nothing)
            Application.DoEvents()
            ' Single also asserts that the order window holds exactly one futures leg control.
            Dim lctlLeg As Control = gfrmFloatingOrder.ctlBuySellControl.Controls.OfType(Of OrderEntry.BuySellFuturesControl)().Single()
            lctlLeg.Controls.Find("txtVolume", True)(0).Text = "50"
            lctlLeg.Controls.Find("txtPrice", True)(0).Text = "21100"
            Dim lobjQuantity As Control = lctlLeg.Controls.Find("txtDisclosedVolume", True)(0)
            Dim lintBefore As Integer = TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count
            Dim lobjShown As New List(Of String)

            ' AnswerYes collects the text of every message shown while Enter is handled; an empty
            ' list proves no protection warning appeared.
            Using AnswerYes(lobjShown)
                PressKey(lobjQuantity, Keys.Enter)
            End Using
            Assert.Empty(lobjShown)
            Assert.Contains("Press Ctrl To Confirm", gfrmFloatingOrder.Text)
            PressKey(lobjQuantity, Keys.ControlKey)

            Assert.True(WaitUntil(Function() TradingServer.OrderBook.Of(mobjServer.Host).Orders.Count > lintBefore))
            Dim lobjOrder As TradingServer.TradeOrder = TradingServer.OrderBook.Of(mobjServer.Host).Orders.Last()
            ' The stored token is checked to be 35002, the future chosen through glngFNOToken.
            Assert.Equal(35002L, CLng(lobjOrder.Instrument.Token))
            Assert.Equal(21100D, lobjOrder.Price)
            Assert.Equal(TradingServer.TradeOrder.BUY, lobjOrder.BuySell)
        End Using
    End Sub
End Class
