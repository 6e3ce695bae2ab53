' Stand-in trading server: console entry point.
''' <summary>
''' mono bin/TradingServer.exe [--settings dir] [--data dir] [--http host:port] [--broadcast host:port]
''' [--interactive host:port] [--heartbeat host:port] [--tick ms] [--seed n]. Runs until killed or
''' until a line "quit" is read from the console.
''' </summary>
Public Module Program
    Public Sub Main(ByVal pstrArgs() As String)
        Dim lobjHost As New ServerHost(ServerSettings.FromArgs(pstrArgs))
        lobjHost.Start()
        Do
            Dim lstrLine As String = Console.ReadLine()
            If lstrLine Is Nothing Then
                Thread.Sleep(Timeout.Infinite)
            ElseIf lstrLine.Trim().ToLowerInvariant() = "quit" Then
                Exit Do
            End If
        Loop
        lobjHost.Stop()
    End Sub
End Module
