' Wraps a TCP client connection for sending and receiving ASCII text. Callers set the server
' address and port through the write-only properties, then call initialize, which connects and
' keeps the stream. SendData and the receive thread both use that stream, so initialize must
' succeed first. startReceiving runs a background loop that polls the stream once per second and
' raises MessageArrived for each chunk read. The loop ends when setStopValue is set to True, or
' when stopBroadCastRcvThread aborts the thread.
Option Strict Off
Option Explicit On

Imports System
Imports System.Net.Sockets
Imports System.Windows.Forms
Public Class SocketHelper
	Private tcpClient As TcpClient
	Private tcpStream As NetworkStream
	Private mstrServerIp As String
	Private mstrServerPort As String
	Private mblnStop As Boolean
	Private mblnConnected As Boolean = False
	Public Event MessageArrived(ByVal pstrValue As String)
	Private mReceivThread As System.Threading.Thread
	''' <summary>
	''' Fallback port; with Option Strict Off the literal 2222 is stored as the string "2222".
	''' </summary>
	Private mstrPort  As String = 2222

	Public WriteOnly Property setServerIp() As String
		Set(ByVal Value As String)
			mstrServerIp = Value
		End Set
	End Property
    Public WriteOnly Property setServerPort() As String
        Set(ByVal Value As String)
            mstrServerPort = Value
        End Set
    End Property
    Public WriteOnly Property setStopValue() As Boolean
        Set(ByVal Value As Boolean)
            mblnStop = Value
        End Set
    End Property
    Public Sub initialize()

        Try
            tcpClient = New System.Net.Sockets.TcpClient()
            Dim strIp As String = If(String.IsNullOrEmpty(mstrServerIp), "127.0.0.1", mstrServerIp)
            Dim strPort As String = If(String.IsNullOrEmpty(mstrServerPort), mstrPort, mstrServerPort)
            tcpClient.Connect(strIp, CInt(strPort))
            tcpStream = tcpClient.GetStream()
            mblnConnected = True
        Catch exp As Exception
            ' tcpStream is not assigned on failure, so later sends and reads skip their work.
            mblnConnected = False
            Trace.WriteLine("Failed to connect " & exp.Message)
            Trace.WriteLine("Failed to connect " & exp.StackTrace)
        End Try


    End Sub
    Public Sub DisconnectSocket()
        tcpClient.Close()
    End Sub

    Public Sub SendData(ByVal pstrData As String)


        Try
            If tcpStream Is Nothing Then
            Else
                tcpStream.Write(System.Text.Encoding.ASCII.GetBytes(pstrData), 0, pstrData.Length)
                tcpStream.Flush()
            End If

        Catch exp As Exception
            Trace.WriteLine("Failed to send " & exp.Message)
        End Try
    End Sub
    Public Sub startReceiving()


        ' Aborting any earlier thread first leaves only one loop reading the stream.
        If Not mReceivThread Is Nothing Then
            mReceivThread.Abort()
            mReceivThread = Nothing
        End If


        mReceivThread = New System.Threading.Thread(AddressOf receivThread)
        mReceivThread.Name = "ReceivThread"
        mReceivThread.Start()
    End Sub
    Public Sub stopBroadCastRcvThread()
        Try
            If Not mReceivThread Is Nothing Then
                mReceivThread.Abort()
                mReceivThread = Nothing
            End If
        Catch exp As Exception
        End Try
    End Sub
    Private Sub receivThread()


        Dim objNewBuffer(4096) As Byte
        Dim strMsg As String = ""
        ' The stop flag is checked once per pass, so stopping can take about a second.
        While (mblnStop = False)
            Dim intNoOfBytes As Short

            If tcpClient Is Nothing Then
            Else
                If tcpClient IsNot Nothing Then
                    ' DataAvailable keeps Read from blocking, which lets the loop return to the
                    ' stop check.
                    If Not tcpStream Is Nothing AndAlso tcpStream.DataAvailable Then
                        intNoOfBytes = tcpStream.Read(objNewBuffer, 0, objNewBuffer.Length)
                        strMsg = System.Text.Encoding.ASCII.GetString(objNewBuffer, 0, intNoOfBytes)
                        ' A one-byte read gives a one-character string, and no event is raised for
                        ' it.
                        If (strMsg.Length > 1) Then
                            ' Handlers run on this background thread, not the form's UI thread.
                            RaiseEvent MessageArrived(strMsg)
                        End If
                        tcpStream.Flush()
                    End If
                End If
            End If
            System.Threading.Thread.Sleep(1000)

        End While


    End Sub

End Class
