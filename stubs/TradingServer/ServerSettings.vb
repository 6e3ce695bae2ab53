' Stand-in trading server (replaces the application server and the broadcast, interactive and
' heartbeat socket servers the terminal talks to). Where it listens and which data it serves.
''' <summary>
''' Addresses come from the terminal's own settings files in the settings folder (ConnSettings.txt
''' SERVER=, ports.txt BROADCASTSERVERIP / INTERACTIVEIP / BROADCASTRECEIVEIP), then from the
''' command line (--http, --broadcast, --interactive, --heartbeat host:port, --data, --settings,
''' --tick ms). Every address defaults to 127.0.0.1.
''' </summary>
Public Class ServerSettings
    Public HttpAddress As String = "127.0.0.1:18080"
    Public BroadcastAddress As String = "127.0.0.1:18081"
    Public InteractiveAddress As String = "127.0.0.1:18082"
    Public HeartBeatAddress As String = "127.0.0.1:18083"
    Public DataFolder As String
    Public SettingsFolder As String
    ''' <summary>Milliseconds between two price moves.</summary>
    Public TickInterval As Integer = 1000
    ''' <summary>Seed of the price walk; 0 = seeded from the clock.</summary>
    Public RandomSeed As Integer = 0

    Public Sub New()
        Dim lstrExeFolder As String = AppDomain.CurrentDomain.BaseDirectory
        DataFolder = Path.Combine(lstrExeFolder, "TradingServerData")
        SettingsFolder = lstrExeFolder
    End Sub

    Public Shared Function FromArgs(ByVal pstrArgs() As String) As ServerSettings
        Dim lobjSettings As New ServerSettings
        Dim lobjArgs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To pstrArgs.Length - 1
            If pstrArgs(i).StartsWith("--") AndAlso i + 1 < pstrArgs.Length Then
                lobjArgs(pstrArgs(i).Substring(2)) = pstrArgs(i + 1)
                i += 1
            End If
        Next
        If lobjArgs.ContainsKey("settings") Then lobjSettings.SettingsFolder = lobjArgs("settings")
        If lobjArgs.ContainsKey("data") Then lobjSettings.DataFolder = lobjArgs("data")
        lobjSettings.ReadTerminalSettings()
        If lobjArgs.ContainsKey("http") Then lobjSettings.HttpAddress = lobjArgs("http")
        If lobjArgs.ContainsKey("broadcast") Then lobjSettings.BroadcastAddress = lobjArgs("broadcast")
        If lobjArgs.ContainsKey("interactive") Then lobjSettings.InteractiveAddress = lobjArgs("interactive")
        If lobjArgs.ContainsKey("heartbeat") Then lobjSettings.HeartBeatAddress = lobjArgs("heartbeat")
        If lobjArgs.ContainsKey("tick") Then lobjSettings.TickInterval = CInt(lobjArgs("tick"))
        If lobjArgs.ContainsKey("seed") Then lobjSettings.RandomSeed = CInt(lobjArgs("seed"))
        Return lobjSettings
    End Function

    ''' <summary>Takes the addresses the terminal will use from its ConnSettings.txt and ports.txt.</summary>
    Public Sub ReadTerminalSettings()
        Dim lobjConn As Dictionary(Of String, String) = ReadKeyValueFile(Path.Combine(SettingsFolder, "ConnSettings.txt"))
        If lobjConn.ContainsKey("SERVER") AndAlso lobjConn("SERVER").Trim.Length > 0 Then HttpAddress = FirstAddress(lobjConn("SERVER"))
        Dim lobjPorts As Dictionary(Of String, String) = ReadKeyValueFile(Path.Combine(SettingsFolder, "ports.txt"))
        If lobjPorts.ContainsKey("BROADCASTSERVERIP") AndAlso lobjPorts("BROADCASTSERVERIP").Trim.Length > 0 Then BroadcastAddress = FirstAddress(lobjPorts("BROADCASTSERVERIP"))
        If lobjPorts.ContainsKey("INTERACTIVEIP") AndAlso lobjPorts("INTERACTIVEIP").Trim.Length > 0 Then InteractiveAddress = FirstAddress(lobjPorts("INTERACTIVEIP"))
        If lobjPorts.ContainsKey("BROADCASTRECEIVEIP") AndAlso lobjPorts("BROADCASTRECEIVEIP").Trim.Length > 0 Then HeartBeatAddress = FirstAddress(lobjPorts("BROADCASTRECEIVEIP"))
    End Sub

    Private Shared Function FirstAddress(ByVal pstrValue As String) As String
        Dim lstrAddress As String = pstrValue.Split(","c)(0).Trim()
        If lstrAddress.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then lstrAddress = lstrAddress.Substring(7)
        Return lstrAddress.TrimEnd("/"c)
    End Function

    ''' <summary>KEY=value lines; keys upper-cased; a missing file gives an empty table.</summary>
    Public Shared Function ReadKeyValueFile(ByVal pstrFile As String) As Dictionary(Of String, String)
        Dim lobjValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(pstrFile) Then Return lobjValues
        For Each lstrLine As String In File.ReadAllLines(pstrFile)
            Dim lintEq As Integer = lstrLine.IndexOf("="c)
            If lintEq > 0 Then lobjValues(lstrLine.Substring(0, lintEq).Trim().ToUpperInvariant()) = lstrLine.Substring(lintEq + 1).Trim()
        Next
        Return lobjValues
    End Function

    Public Shared Function HostOf(ByVal pstrAddress As String) As String
        Dim lintColon As Integer = pstrAddress.LastIndexOf(":"c)
        Dim lstrHost As String = If(lintColon > 0, pstrAddress.Substring(0, lintColon), pstrAddress)
        Dim lintSlash As Integer = lstrHost.IndexOf("/"c)
        If lintSlash >= 0 Then lstrHost = lstrHost.Substring(0, lintSlash)
        Return If(lstrHost = "", "127.0.0.1", lstrHost)
    End Function

    Public Shared Function PortOf(ByVal pstrAddress As String) As Integer
        Dim lintColon As Integer = pstrAddress.LastIndexOf(":"c)
        If lintColon < 0 Then Return 80
        Dim lstrPort As String = pstrAddress.Substring(lintColon + 1)
        Dim lintSlash As Integer = lstrPort.IndexOf("/"c)
        If lintSlash >= 0 Then lstrPort = lstrPort.Substring(0, lintSlash)
        Return CInt(lstrPort)
    End Function
End Class
