' Stand-in trading server: one terminal connection on a socket port.

''' <summary>A socket client: CRLF-terminated ASCII lines both ways.</summary>
Public Class ClientConnection
    Public ReadOnly Client As TcpClient
    Public ReadOnly PortName As String
    ''' <summary>User id of the session its commands carried.</summary>
    Public UserId As String = ""
    ''' <summary>True once CONNECT came on it (broadcast or heartbeat port): market data for the user goes here.</summary>
    Public IsBroadcast As Boolean
    ''' <summary>True once CONNECT came on the interactive port: order and trade records go here.</summary>
    Public IsInteractive As Boolean
    Public Closed As Boolean
    Private ReadOnly mobjSendLock As New Object

    Public Sub New(ByVal pobjClient As TcpClient, ByVal pstrPortName As String)
        Client = pobjClient
        PortName = pstrPortName
    End Sub

    Public Sub SendLine(ByVal pstrLine As String)
        If Closed Then Exit Sub
        Dim larrBytes() As Byte = Encoding.ASCII.GetBytes(pstrLine & vbCrLf)
        Try
            SyncLock mobjSendLock
                Client.GetStream().Write(larrBytes, 0, larrBytes.Length)
            End SyncLock
        Catch ex As Exception
            Close()
        End Try
    End Sub

    Public Sub Close()
        Closed = True
        Try
            Client.Close()
        Catch
        End Try
    End Sub
End Class
