' Tests of the chart program (008_Chart): live ticks turned into bars, and an indicator added from
' the chart window's indicator list; and of the terminal's own chart window (004's frmChart).
Public Class ChartTests

    ' An intraday chart window of ACC with three one-minute bars, shown so that it can be invoked.
    Friend Shared Function OpenChart() As Chart.frmChart
        Dim lobjBars As New ArrayList
        For i As Integer = 0 To 2
            Dim lobjBar As New Chart.modStartUp.BarData
            lobjBar.jDateVal = Date.Today.AddHours(10).AddMinutes(i)
            lobjBar.OpenPrice = 100 + i : lobjBar.HighPrice = 101 + i : lobjBar.LowPrice = 99 + i : lobjBar.ClosePrice = 100.5 + i
            lobjBar.Volume = 1000
            lobjBars.Add(lobjBar)
        Next
        Dim lobjChart As New Chart.frmChart
        lobjChart.getsetChartType = 0
        lobjChart.setSymbol = "ACC"
        lobjChart.setChartsData = lobjBars
        lobjChart.Show()
        lobjChart.RefreshChart()
        Return lobjChart
    End Function

    ' A broadcast record in the layout of frmChartsExe.BroadCastPosition for the key 7^2^1.
    Friend Shared Function Tick(ByVal pstrTime As String, ByVal pstrVolume As String, ByVal pstrLtp As String) As String
        Dim f(56) As String
        f(0) = "60" : f(1) = pstrTime : f(2) = "2" : f(3) = "1" : f(4) = "7"
        f(7) = "1" : f(8) = "1" : f(13) = pstrVolume : f(14) = pstrLtp
        Return String.Join("|", f)
    End Function

    ' The first tick of a minute adds a bar; the next tick of the same minute moves that last bar
    ' (close, high and the volume traded since the bar began) instead of adding another.
    <Fact>
    Public Sub BroadCastMsgArrived_TicksOfOneMinuteMoveTheLastBar()
        Chart.modStartUp.gobjChartsColl = New Hashtable
        Using lobjChart As Chart.frmChart = OpenChart(), lobjMain As New Chart.frmChartsExe
            Chart.modStartUp.gobjChartsColl.Add("7^2^1", lobjChart)
            Dim lobjChartX As AxSTOCKCHARTXLib.AxStockChartX = lobjChart.StockChartX1
            Dim lintBars As Integer = lobjChartX.RecordCount

            lobjMain.BroadCastMsgArrived(Tick("11:00:05", "5000", "104.50"))
            WaitUntil(Function() lobjChartX.RecordCount > lintBars)
            Assert.Equal(lintBars + 1, lobjChartX.RecordCount)

            lobjMain.BroadCastMsgArrived(Tick("11:00:40", "5600", "105.25") & vbCrLf)
            WaitUntil(Function() lobjChartX.GetValue("ACC.close", lobjChartX.RecordCount) = 105.25)
            Assert.Equal(lintBars + 1, lobjChartX.RecordCount)
            Assert.Equal(104.5, lobjChartX.GetValue("ACC.open", lobjChartX.RecordCount))
            Assert.Equal(105.25, lobjChartX.GetValue("ACC.close", lobjChartX.RecordCount))
            Assert.Equal(105.25, lobjChartX.GetValue("ACC.high", lobjChartX.RecordCount))
            Assert.Equal(600.0, lobjChartX.GetValue("ACC.volume", lobjChartX.RecordCount))
        End Using
    End Sub

    ' An indicator picked from the chart window's list is drawn over the prices, except Williams %R
    ' and Mass Index, which get a panel of their own.
    <Fact>
    Public Sub PickingAnIndicator_AddsItToThePricePanelOrItsOwn()
        Using lobjChart As Chart.frmChart = OpenChart()
            Dim lobjChartX As AxSTOCKCHARTXLib.AxStockChartX = lobjChart.StockChartX1
            lobjChart.cboIndicators.SelectedIndex = lobjChart.cboIndicators.Items.IndexOf("Simple Moving Average")
            lobjChart.cboIndicators.SelectedIndex = lobjChart.cboIndicators.Items.IndexOf("Williams %R")
            Assert.Equal(lobjChartX.GetPanelBySeriesName("ACC.close"), lobjChartX.GetPanelBySeriesName("Simple Moving Average"))
            Assert.NotEqual(lobjChartX.GetPanelBySeriesName("ACC.close"), lobjChartX.GetPanelBySeriesName("Williams %R"))
            Assert.NotEqual(-1, lobjChartX.GetPanelBySeriesName("Williams %R"))
        End Using
    End Sub

    ' The terminal's chart window of an NSE currency contract opens its chart page once, in its
    ' embedded browser, however often it is activated.
    <Fact>
    Public Sub TerminalChartWindow_OpensItsPageOnceInItsBrowser()
        Using lfrmChart As New Global.frmChart With {.Key = "7^2^4"}
            Dim lintOpened As Integer
            AddHandler lfrmChart.ctlWebBrowser.NavigateComplete2, Sub(s, e) lintOpened += 1
            lfrmChart.Show()
            For i As Integer = 1 To 2
                GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lfrmChart, New Object() {EventArgs.Empty})
            Next
            Assert.Equal(1, lintOpened)
        End Using
    End Sub

    ' The historical chart asks the server only for the weekdays of the range it has not cached: with
    ' nothing cached, Friday and Monday are asked for and the weekend is not.
    <Fact>
    Public Sub getMissingDateData_AsksForTheWeekdaysNotCached()
        Dim lstrMissing As String = Chart.LDB.getMissingDateData(New Date(2026, 12, 11), New Date(2026, 12, 14), New ArrayList From {"999^2^1"})
        Assert.Equal("999^2^1|11/12/2026|14/12/2026~", lstrMissing)
    End Sub

    ' The missing-dates dialog answers for its own buttons: once Download was clicked in one, the next
    ' one closed by its window asks for no download.
    <Fact>
    Public Sub ShowMissingDates_ClosedByItsWindow_AsksForNoDownload()
        Dim lblnDownload As Boolean = True
        Using lobjTimer As New Timer With {.Interval = 200}
            AddHandler lobjTimer.Tick, Sub()
                                           For Each lobjOpen As Form In Application.OpenForms
                                               If lobjOpen.Text <> "Data Missing For Dates" Then Continue For
                                               If lblnDownload Then CType(lobjOpen.Controls.Find("cmdDownload", True)(0), Button).PerformClick() Else lobjOpen.Close()
                                               Exit For
                                           Next
                                       End Sub
            lobjTimer.Start()
            Assert.True(Chart.InputBox.ShowMissingDates("999^2^1|11/12/2026~"))
            lblnDownload = False
            Assert.False(Chart.InputBox.ShowMissingDates("999^2^1|14/12/2026~"))
        End Using
    End Sub

End Class
