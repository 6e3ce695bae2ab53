''' <summary>Starts the stand-in trading server in-process on free loopback ports with a copy of its data.</summary>
Public Class TradingServerFixture
    Implements IDisposable

    Public ReadOnly Host As TradingServer.ServerHost
    ''' <summary>
    ''' Host and port only, with no scheme, in the form the clients' SERVER connection parameter
    ''' takes.
    ''' </summary>
    Public ReadOnly HttpAddress As String
    Public ReadOnly BroadcastPort As Integer
    ''' <summary>
    ''' A GUID-named temporary copy of the source data, so each fixture instance points the server
    ''' at its own folder and Dispose can delete it.
    ''' </summary>
    Private ReadOnly mstrDataFolder As String

    Public Sub New()
        Dim lstrSource As String = FindDataFolder()
        mstrDataFolder = IO.Path.Combine(IO.Path.GetTempPath(), "TradingServerData_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(mstrDataFolder)
        ' Only the top-level .txt files are copied; subfolders and other files stay behind.
        For Each lstrFile As String In IO.Directory.GetFiles(lstrSource, "*.txt")
            IO.File.Copy(lstrFile, IO.Path.Combine(mstrDataFolder, IO.Path.GetFileName(lstrFile)))
        Next
        Dim lobjSettings As New TradingServer.ServerSettings
        lobjSettings.DataFolder = mstrDataFolder
        ' Four ports are drawn separately for HTTP, broadcast, interactive and heartbeat, all on
        ' loopback.
        HttpAddress = "127.0.0.1:" & FreePort()
        BroadcastPort = FreePort()
        lobjSettings.HttpAddress = HttpAddress
        lobjSettings.BroadcastAddress = "127.0.0.1:" & BroadcastPort
        lobjSettings.InteractiveAddress = "127.0.0.1:" & FreePort()
        lobjSettings.HeartBeatAddress = "127.0.0.1:" & FreePort()
        Host = New TradingServer.ServerHost(lobjSettings)
        Host.Start()
    End Sub

    ''' <summary>
    ''' Binding port 0 lets the OS pick an unused port; the listener is stopped at once so the
    ''' server can bind that port itself.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim lobjListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lobjListener.Start()
        Dim lintPort As Integer = CType(lobjListener.LocalEndpoint, Net.IPEndPoint).Port
        lobjListener.Stop()
        Return lintPort
    End Function

    ''' <summary>
    ''' Walks up from the test assembly's folder, trying stubs/TradingServer/data under each
    ''' ancestor: from /repo/tests/bin/Debug it tries /repo/tests/bin/Debug, then /repo/tests/bin,
    ''' /repo/tests and /repo, until GetDirectoryName returns nothing at the root.
    ''' </summary>
    Private Shared Function FindDataFolder() As String
        ' The trailing separator is trimmed so that the first GetDirectoryName climbs one level
        ' instead of only dropping the separator.
        Dim lstrFolder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        Do While Not String.IsNullOrEmpty(lstrFolder)
            Dim lstrData As String = IO.Path.Combine(lstrFolder, "stubs", "TradingServer", "data")
            If IO.Directory.Exists(lstrData) Then Return lstrData
            lstrFolder = IO.Path.GetDirectoryName(lstrFolder)
        Loop
        ' Copied beside the test assembly with the server's build output.
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TradingServerData")
    End Function

    ''' <summary>Points the shared GetDataForStocks at the stand-in and posts a login as frmLogin lays it out.</summary>
    Public Function PostLogin(ByVal pstrServlet As String, ByVal pstrLoginId As String, ByVal pstrPassword As String) As RecordSplitter.RecordHelper
        Dim lobjParams As New Utilities.UtilitiesHelper.UtilityConnParameters
        lobjParams.SERVER = HttpAddress
        ' The shared singleton is initialised here; callers then set UserId and LoginKeyValue on
        ' this same instance before opening forms that use it.
        Dim lobjData As DataForStocks.GetDataForStocks = DataForStocks.GetDataForStocks.GetInstance()
        lobjData.InitializeGetDataForStock(lobjParams, Nothing)
        ' Seventeen slots are sent, but only the first four are filled; indices 4 to 16 stay
        ' Nothing.
        Dim lstrNames(16) As String
        Dim lstrValues(16) As String
        lstrNames(0) = Constants.UserBean.f_BackOfficeId
        lstrNames(1) = Constants.UserBean.f_LoginId
        lstrNames(2) = Constants.UserBean.f_Password
        lstrNames(3) = Constants.UserBean.f_TransactionPassword
        lstrValues(0) = ""
        lstrValues(1) = pstrLoginId
        lstrValues(2) = pstrPassword
        lstrValues(3) = ""
        ' In the reply, record 0 field 0 is the status: "0" with eight records on success, "1"
        ' with one record on refusal.
        Return New RecordSplitter.RecordHelper(lobjData.GetDataFromServer(pstrServlet, lstrNames, lstrValues, False, Nothing))
    End Function

    ''' <summary>
    ''' The host is stopped before its folder is deleted; a failed delete is ignored so teardown
    ''' cannot fail the run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Stop()
        Try
            IO.Directory.Delete(mstrDataFolder, True)
        Catch
        End Try
    End Sub
End Class

Public Class CommsTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    <Fact>
    Public Sub LoginThroughGetDataForStocksReturnsDetailsAndKey()
        Dim lobjReply As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", "demo", "demo123")

        Assert.Equal("0", lobjReply.getField(0, 0))
        Assert.Equal(8, lobjReply.numberOfRecords)
        ' Record 1 carries the user id in field 0 and the login key in field 1, the pair the
        ' broadcast CONNECT and open messages need.
        Assert.Equal("2", lobjReply.getField(1, 0))
        Assert.False(String.IsNullOrEmpty(lobjReply.getField(1, 1)))
        Assert.Equal("N", lobjReply.getField(1, 7))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        ' Servlet name without the leading "/" joins the same way.
        Dim lobjReply As RecordSplitter.RecordHelper = mobjServer.PostLogin("LoginServlet", "demo", "not-the-password")

        Assert.Equal("1", lobjReply.getField(0, 0))
        Assert.Equal(1, lobjReply.numberOfRecords)
    End Sub

    <Fact>
    Public Sub OpenOnBroadcastSocketPushesMarketWatchRecord()
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", "demo", "demo123")
        Dim lstrUserId As String = lobjLogin.getField(1, 0)
        Dim lstrKey As String = lobjLogin.getField(1, 1)
        Dim lstrRecord As String = Nothing
        ' The handler runs on the socket's receiving thread; the Is Nothing check keeps only the
        ' first "61" record, and the event wakes the test thread.
        Dim lobjArrived As New Threading.ManualResetEvent(False)
        Dim lobjSocket As New SocketConnection.SocketHelper()
        AddHandler lobjSocket.MessageArrived, Sub(s, e)
                                                  If e.MessageCode = "61" AndAlso lstrRecord Is Nothing Then
                                                      lstrRecord = e.MessageString
                                                      lobjArrived.Set()
                                                  End If
                                              End Sub
        Assert.True(lobjSocket.Connect("127.0.0.1", mobjServer.BroadcastPort))
        Try
            ' CONNECT must come before open, and both carry the id and key from the login.
            lobjSocket.send("CONNECT|" & lstrUserId & "|" & lstrKey & "|TCP|N|||Y|")
            lobjSocket.send("open|" & lstrUserId & "|" & lstrKey & "|2|1002^2^1")

            Assert.True(lobjArrived.WaitOne(20000))
            Dim lobjTick As New RecordSplitter.RecordHelper(lstrRecord)
            Assert.Equal("1002", lobjTick.getField(0, 4))
            Dim ldecLtp As Decimal = Decimal.Parse(lobjTick.getField(0, 8), Globalization.CultureInfo.InvariantCulture)
            ' The LTP in field 8 must lie between field 30 and field 29, bounds included.
            Assert.InRange(ldecLtp, Decimal.Parse(lobjTick.getField(0, 30), Globalization.CultureInfo.InvariantCulture), Decimal.Parse(lobjTick.getField(0, 29), Globalization.CultureInfo.InvariantCulture))
        Finally
            ' In Finally so that a failed assertion still closes the socket.
            lobjSocket.Disconnect()
        End Try
    End Sub
End Class
