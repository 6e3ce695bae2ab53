Imports System.IO

' Chart.exe started alone, live ticks relayed to it, the chart window's colour and data menus, the
' updater started from the terminal, and the masters downloaded at login from the FTP stand-in
' (stubs/ftp/serve-version.sh).
Public Class ChartAndDownloadsTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    ''' <summary>the build output folder (bin) beside the tests</summary>
    Friend Shared Function BinFolder() As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "bin"))
    End Function

    ''' <summary>in Chart.exe's filter, BSE equity RELIANCE picked and Go clicked</summary>
    Private Shared Sub GoForBseReliance(ByVal pfrmMain As Chart.frmChartsExe)
        Dim lctlSearch As Control = pfrmMain.Controls.Find("pnlFilter", True)(0).Controls(0)
        lctlSearch.Controls.Find("cboExchange", True)(0).Text = "BSE"
        lctlSearch.Controls.Find("cboMarket", True)(0).Text = "Equity"
        lctlSearch.Controls("pnlSymbol").Controls("txtSymbol").Text = "RELIANCE"
        CType(lctlSearch.Controls.Find("btnGo", True)(0), Button).PerformClick()
    End Sub

    ' Started alone (no BusinessLogic.data), the filter picks BSE equity RELIANCE and Go charts it
    ' under the BSE scrip's own token.
    <Fact>
    Public Sub ChartAlone_ChartsBseEquityByItsOwnToken()
        Chart.modStartUp.mobjBusinessLogic.ConnectionParameters.SERVER = mobjServer.HttpAddress
        Using lfrmMain As New Chart.frmChartsExe
            lfrmMain.Show()
            GoForBseReliance(lfrmMain)
            WaitUntil(Function() Chart.modStartUp.gobjChartsColl.Count > 0)
            Assert.True(Chart.modStartUp.gobjChartsColl.ContainsKey("500001^1^1"))
            lfrmMain.Close()
        End Using
    End Sub

    ' The intraday chart ends on the newest ticks: those after the last one-minute boundary crossed
    ' (10:01:40 here, the usual state while the market is open) make the last bar. The stored ticks'
    ' ids are above the server's, so it sends none and the chart is drawn from them alone.
    <Fact>
    Public Sub IntradayChartEndsOnTheNewestTicks()
        Chart.modStartUp.mobjBusinessLogic.ConnectionParameters.SERVER = mobjServer.HttpAddress
        Dim lstrDay As String = Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        Chart.LDB.WriteDataToFile("500001^1^1", "ID,INTRATOKEN,INTRADATE,INTRAVOLUME,INTRALTP" & vbCrLf &
            "90000001,500001^1^1," & lstrDay & " 10:00:00,1000,100" & vbCrLf &
            "90000002,500001^1^1," & lstrDay & " 10:00:30,1100,101" & vbCrLf &
            "90000003,500001^1^1," & lstrDay & " 10:01:10,1200,102" & vbCrLf &
            "90000004,500001^1^1," & lstrDay & " 10:01:40,1300,103", False, False)
        Using lfrmMain As New Chart.frmChartsExe
            lfrmMain.Show()
            GoForBseReliance(lfrmMain)
            WaitUntil(Function() Chart.modStartUp.gobjChartsColl.ContainsKey("500001^1^1"))
            Dim lobjChartX As AxSTOCKCHARTXLib.AxStockChartX = CType(Chart.modStartUp.gobjChartsColl("500001^1^1"), Chart.frmChart).StockChartX1
            Assert.Equal(3, lobjChartX.RecordCount)
            Assert.Equal(103.0, lobjChartX.GetValue("RELIANCE.close", lobjChartX.RecordCount))
            lfrmMain.Close()
        End Using
    End Sub

    ' Three ticks relayed within one second (one read of the chart's socket) all reach the live bar.
    <Fact>
    Public Sub EveryRecordRelayedInASecondMovesTheChart()
        InitializeServerSocket()
        Chart.modStartUp.gobjChartsColl = New Hashtable
        Dim lobjSocket As New Chart.SocketHelper
        Using lobjChart As Chart.frmChart = ChartTests.OpenChart(), lobjMain As New Chart.frmChartsExe
            Chart.modStartUp.gobjChartsColl.Add("7^2^1", lobjChart)
            AddHandler lobjSocket.MessageArrived, AddressOf lobjMain.BroadCastMsgArrived
            lobjSocket.initialize()
            lobjSocket.startReceiving()
            lobjSocket.SendData("CHART~OPENMBP|2|key|7^2^1")
            WaitUntil(Function() Is_ChartsOpen())
            SendDataToChart(ChartTests.Tick("11:00:05", "5000", "104.50"))
            SendDataToChart(ChartTests.Tick("11:00:20", "5300", "106.00"))
            SendDataToChart(ChartTests.Tick("11:00:40", "5600", "105.25"))
            Dim lobjChartX As AxSTOCKCHARTXLib.AxStockChartX = lobjChart.StockChartX1
            WaitUntil(Function() lobjChartX.GetValue("ACC.close", lobjChartX.RecordCount) = 105.25)
            Assert.Equal(106.0, lobjChartX.GetValue("ACC.high", lobjChartX.RecordCount))
            ' As the chart window closes: the terminal then drops its listener when no client is left.
            lobjSocket.stopBroadCastRcvThread()
            lobjSocket.DisconnectSocket()
            WaitUntil(Function() gobjServerSocket Is Nothing)
        End Using
    End Sub

    ''' <summary>runs pobjAct while a timer answers the colour dialog with its button pstrButton (OK or Cancel)</summary>
    Private Shared Sub AnsweringTheColorDialog(ByVal pstrButton As String, ByVal pobjAct As Action)
        Using lobjTimer As New Timer With {.Interval = 200}
            AddHandler lobjTimer.Tick, Sub()
                                           Dim lfrmDialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Color")
                                           If lfrmDialog IsNot Nothing Then CType(lfrmDialog.Controls.Cast(Of Control)().First(Function(c) c.Text = pstrButton), Button).PerformClick()
                                       End Sub
            lobjTimer.Start()
            pobjAct()
        End Using
    End Sub

    ' On a technical chart the colour dialog cancelled leaves the fore colour as it was, whatever
    ' colour the chart's other dialog (CD1) holds.
    <Fact>
    Public Sub ForeColorDialogCancelled_LeavesTheForeColour()
        Using lobjChart As Chart.frmChart = ChartTests.OpenChart()
            lobjChart.CD1.Color = Drawing.Color.Red
            AnsweringTheColorDialog("Cancel", Sub() lobjChart.mntCntxtForeclr.PerformClick())
            Assert.Equal(Drawing.Color.White, lobjChart.StockChartX1.ChartForeColor)
        End Using
    End Sub

    ' On a technical chart the gradient bottom takes the colour picked in the dialog (black, which it
    ' opens on), not the colour the chart's other dialog (CD1) holds.
    <Fact>
    Public Sub GradientBottomDialog_AppliesTheColourPicked()
        Using lobjChart As Chart.frmChart = ChartTests.OpenChart()
            lobjChart.CD1.Color = Drawing.Color.Red
            AnsweringTheColorDialog("OK", Sub() lobjChart.mntCntxtGradientBtm.PerformClick())
            Assert.Equal(Drawing.Color.Black.ToArgb(), lobjChart.StockChartX1.BackGradientBottom.ToArgb())
        End Using
    End Sub

    ''' <summary>runs pobjAct while a timer answers each prompt titled pstrTitle with OK, after typing the reply
    ''' that pobjReplies gives its description (a description it does not name keeps its text)</summary>
    Private Shared Sub AnsweringThePrompt(ByVal pstrTitle As String, ByVal pobjReplies As Dictionary(Of String, String), ByVal pobjAct As Action)
        Using lobjTimer As New Timer With {.Interval = 200}
            AddHandler lobjTimer.Tick, Sub()
                                           Dim lfrmPrompt As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = pstrTitle)
                                           If lfrmPrompt Is Nothing Then Exit Sub
                                           Dim lstrReply As String = Nothing
                                           If pobjReplies.TryGetValue(lfrmPrompt.Controls.Find("lblDescription", True)(0).Text, lstrReply) Then lfrmPrompt.Controls.Find("textBox1", True)(0).Text = lstrReply
                                           CType(lfrmPrompt.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                       End Sub
            lobjTimer.Start()
            pobjAct()
        End Using
    End Sub

    ' Set Series Value with the new-value prompt cleared leaves the record's value as it was.
    <Fact>
    Public Sub SetSeriesValue_NewValueCleared_LeavesTheValue()
        Using lobjChart As Chart.frmChart = ChartTests.OpenChart()
            AnsweringThePrompt("Series Value", New Dictionary(Of String, String) From {{"Record number:", "2"}, {"New value:", ""}}, Sub() lobjChart.mntCntxtSetseriesVal.PerformClick())
            Assert.Equal(101.5, lobjChart.StockChartX1.GetValue("ACC.close", 2))
        End Using
    End Sub

    ' Add Horizontal Line at an index level with decimals (46360.75) adds a line at that value.
    <Fact>
    Public Sub HorizontalLine_AtADecimalIndexLevel_IsAdded()
        Using lobjChart As Chart.frmChart = ChartTests.OpenChart()
            AnsweringThePrompt("Horizontal Line", New Dictionary(Of String, String) From {{"Set at value:", "46360.75"}}, Sub() lobjChart.mntCntxtHzLn.PerformClick())
            Dim lobjObjects As IList = CType(GetType(AxSTOCKCHARTXLib.AxStockChartX).GetField("mObjects", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lobjChart.StockChartX1), IList)
            Assert.Equal(46360.75, CDbl(lobjObjects(0).V1))
        End Using
    End Sub

    ' Right Drawing Space answered with text that is no number (pasted past the digits-only box)
    ' takes the out-of-range fallback of 75 pixels.
    <Fact>
    Public Sub RightDrawingSpace_NotANumber_FallsBackTo75()
        Using lobjChart As Chart.frmChart = ChartTests.OpenChart()
            AnsweringThePrompt("Drawing Space", New Dictionary(Of String, String) From {{"Right drawing space pixels (1 to 300):", "abc"}}, Sub() lobjChart.mntCntxtRDS.PerformClick())
            Assert.Equal(75, lobjChart.StockChartX1.RightDrawingSpacePixels)
        End Using
    End Sub

    ' Download Updates starts the updater from the current folder with the login's FTP settings in
    ' the one argument its Main splits (its log, VERSIONLOG.txt beside it, shows what it read).
    <Fact>
    Public Sub DownloadUpdatesStartsTheUpdaterWithTheFtpSettings()
        Dim lstrBin As String = BinFolder()
        Dim lstrLog As String = Path.Combine(lstrBin, "VERSIONLOG.txt")
        Dim lstrServer As String = "127.0.0.1:" & New Random().Next(30000, 40000)
        Dim lstrFolder As String = Environment.CurrentDirectory
        gstrFtpServer = lstrServer : gstrFtpUserName = "user" : gstrFtpPassword = "pass word"
        File.Delete(lstrLog)
        Try
            Environment.CurrentDirectory = lstrBin
            Using lfrmMain As New frmMDI
                lfrmMain.ctlMenu_DownloadUpdates_Clicked()
            End Using
            WaitUntil(Function() File.Exists(lstrLog) AndAlso File.ReadAllText(lstrLog).Contains("gstrFtpUserName = user"))
            Dim lstrRead As String = File.ReadAllText(lstrLog)
            Assert.Contains("args = 1", lstrRead)
            Assert.Contains("gstrFtpServer = " & lstrServer, lstrRead)
        Finally
            Environment.CurrentDirectory = lstrFolder
            KillProcessesWith(lstrServer)
        End Try
    End Sub
End Class

' "Script Master" ticked at login, or the Download Masters item: the masters come from the FTP stand-in
' and replace the shipped ones (put back after each test).
Public Class MastersDownloadTests
    Inherits LoggedInSession

    Private ReadOnly mstrFolder As String = Path.Combine(Path.GetTempPath(), "masters-" & Guid.NewGuid().ToString("N"))
    Private mobjFtp As Process
    Private mintPort As Integer

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        MyBase.New(pobjServer)
    End Sub

    ''' <summary>the FTP stand-in serving the shipped masters with one more scrip (ZENSAR)</summary>
    Private Sub ServeMasters()
        Dim lstrBin As String = ChartAndDownloadsTests.BinFolder()
        Directory.CreateDirectory(mstrFolder)
        For Each lstrName As String In New String() {"Masters.db", "Screens.db"}
            File.Copy(Path.Combine(lstrBin, lstrName), Path.Combine(mstrFolder, lstrName))
        Next
        Using lobjDb As New Finisar.SQLite.SQLiteConnection("Data Source=" & Path.Combine(mstrFolder, "Masters.db"))
            lobjDb.Open()
            Using lobjCommand As Finisar.SQLite.SQLiteCommand = lobjDb.CreateCommand()
                lobjCommand.CommandText = "INSERT INTO Securities VALUES (1099, 'ZENSAR', 'EQ', 'Zensar Technologies Ltd', 1099, 1, 5, 99, 500099, 'ZENSAR', 'ZENSAR TECHNOLOGIES LTD', 'B', 1, 5, 99)"
                lobjCommand.ExecuteNonQuery()
            End Using
        End Using
        Dim lobjListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lobjListener.Start() : mintPort = CType(lobjListener.LocalEndpoint, Net.IPEndPoint).Port : lobjListener.Stop()
        mobjFtp = Process.Start(New ProcessStartInfo("bash", String.Format("-c ""exec bash '{0}' {1} user password '{2}' >/dev/null 2>&1""", _
            Path.Combine(lstrBin, "..", "stubs", "ftp", "serve-version.sh"), mintPort, mstrFolder)) With {.UseShellExecute = False})
        WaitUntil(Function()
                    Try
                        Using lobjClient As New Net.Sockets.TcpClient("127.0.0.1", mintPort)
                            Return True
                        End Using
                    Catch ex As Net.Sockets.SocketException
                        Return False
                    End Try
                End Function)
    End Sub

    <Fact>
    Public Sub LoginWithScriptMasterMakesTheServedScripSearchable()
        ServeMasters()
        Dim lfrmLogin As frmLogin = ShowLogin("demo", "demo123")
        gstrFtpServer = "127.0.0.1:" & mintPort : gstrFtpUserName = "user" : gstrFtpPassword = "password"
        CType(lfrmLogin.Controls.Find("chkbscriptmaster", True)(0), CheckBox).Checked = True
        CType(lfrmLogin.Controls.Find("cmdLogin", True)(0), Button).PerformClick()

        Assert.True(gobjUtilityLoginDetails.LoginDone)
        Assert.Contains("ZENSAR", gobjNSE_EQ_Symbols)
    End Sub

    <Fact>
    Public Sub DownloadMastersItemMakesTheServedScripSearchable()
        ServeMasters()
        Login("demo", "demo123")
        gstrFtpServer = "127.0.0.1:" & mintPort : gstrFtpUserName = "user" : gstrFtpPassword = "password"
        mobjSession.MainWindow.ctlMenu_DownloadMasters_Clicked()
        Assert.Contains("ZENSAR", gobjNSE_EQ_Symbols)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If mobjFtp IsNot Nothing Then
            mobjFtp.Kill() : mobjFtp.WaitForExit()
            Directory.Delete(Path.Combine(Path.GetTempPath(), "ftp-version-" & mintPort), True)
        End If
        DisConnectSQLLiteMasters()
        DisConnectSQLLiteScreens()
        For Each lstrName As String In New String() {"Masters.db", "Screens.db"}
            File.Copy(Path.Combine(ChartAndDownloadsTests.BinFolder(), lstrName), Path.Combine(Application.StartupPath, lstrName), True)
        Next
        Directory.Delete(mstrFolder, True)
    End Sub
End Class
