' Stand-in trading server: starts and stops all its parts (also used in-process by the tests).
''' <summary>Data store, servlets, HTTP listener, socket listeners and price feed of one server.</summary>
Public Class ServerHost
    Public ReadOnly Settings As ServerSettings
    Public ReadOnly Store As DataStore
    Public ReadOnly Servlets As New ServletRegistry
    Public ReadOnly Sockets As SocketServer
    Public ReadOnly Feed As PriceFeed
    Private ReadOnly mobjHttp As HttpServer

    Public Sub New(ByVal pobjSettings As ServerSettings)
        Settings = pobjSettings
        Store = New DataStore(pobjSettings.DataFolder)
        Sockets = New SocketServer(Store)
        Feed = New PriceFeed(Store, Sockets, pobjSettings.TickInterval, pobjSettings.RandomSeed)
        mobjHttp = New HttpServer(Me)
        ' One line per servlet group; later screens add theirs here.
        SessionServlets.Register(Servlets)
    End Sub

    Public Sub Start()
        mobjHttp.Start(Settings.HttpAddress)
        Sockets.Listen(Settings.BroadcastAddress, "broadcast")
        Sockets.Listen(Settings.InteractiveAddress, "interactive")
        If Settings.HeartBeatAddress <> Settings.BroadcastAddress Then Sockets.Listen(Settings.HeartBeatAddress, "heartbeat")
        Feed.Start()
        Console.WriteLine("TradingServer: " & Store.Users.Count & " users, " & Store.Instruments.Count & " instruments, " & Store.Indices.Count & " indices from " & Settings.DataFolder)
    End Sub

    Public Sub [Stop]()
        Feed.Stop()
        mobjHttp.Stop()
        Sockets.StopAll()
    End Sub
End Class
