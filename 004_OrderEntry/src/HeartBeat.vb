''' <summary>
''' Sets the socket helper's outgoing text to "HeartBeat|user|loginKey" and its sleep interval;
''' mobjSocketHelper must be assigned first.
''' </summary>
Public Class HeartBeat
    Public mobjSocketHelper As SocketConnection.SocketHelper

    Public Sub LVHeartBeat(ByVal pUserId As String, ByVal pLoginKey As String, ByVal pSleepTime As Integer)
        mobjSocketHelper.message = "HeartBeat|" & pUserId & "|" & pLoginKey
        mobjSocketHelper.sleepTime = pSleepTime
    End Sub
End Class
