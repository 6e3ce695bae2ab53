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
        RegisterServletGroups()
        AlertWatch.Watch(Me)
    End Sub

    ''' <summary>
    ''' Every class of this program with a Public Shared Sub Register(ServletRegistry) is a servlet
    ''' group (Servlets/*.vb, one file per group); each registers its servlets by name. A new group
    ''' needs only its own file.
    ''' </summary>
    Private Sub RegisterServletGroups()
        For Each lobjType As Type In GetType(ServerHost).Assembly.GetTypes()
            Dim lobjMethod As Reflection.MethodInfo = lobjType.GetMethod("Register", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static, Nothing, New Type() {GetType(ServletRegistry)}, Nothing)
            If lobjMethod IsNot Nothing Then lobjMethod.Invoke(Nothing, New Object() {Servlets})
        Next
    End Sub

    Public Sub Start()
        mobjHttp.Start(Settings.HttpAddress)
        Sockets.Listen(Settings.BroadcastAddress, SocketServer.BROADCAST)
        Sockets.Listen(Settings.InteractiveAddress, SocketServer.INTERACTIVE)
        If Settings.HeartBeatAddress <> Settings.BroadcastAddress Then Sockets.Listen(Settings.HeartBeatAddress, SocketServer.HEARTBEAT)
        Feed.Start()
        Console.WriteLine("TradingServer: " & Store.Users.Count & " users, " & Store.Instruments.Count & " instruments, " & Store.Indices.Count & " indices from " & Settings.DataFolder)
    End Sub

    Public Sub [Stop]()
        Feed.Stop()
        mobjHttp.Stop()
        Sockets.StopAll()
    End Sub
End Class
