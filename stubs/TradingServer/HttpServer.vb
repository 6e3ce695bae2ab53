' Stand-in trading server: the application server's HTTP side.

''' <summary>
''' Takes form POSTs (and GETs with a query string) on http://host:port/..., hands the last part of
''' the path to the ServletRegistry and writes its reply as text; gzip when the client accepts it.
''' </summary>
Public Class HttpServer
    Private ReadOnly mobjHost As ServerHost
    Private ReadOnly mobjListener As New HttpListener
    Private mblnRunning As Boolean

    Public Sub New(ByVal pobjHost As ServerHost)
        mobjHost = pobjHost
    End Sub

    Public Sub Start(ByVal pstrAddress As String)
        mobjListener.Prefixes.Add("http://" & ServerSettings.HostOf(pstrAddress) & ":" & ServerSettings.PortOf(pstrAddress) & "/")
        mobjListener.Start()
        mblnRunning = True
        Dim lobjThread As New Thread(AddressOf AcceptLoop)
        lobjThread.IsBackground = True
        lobjThread.Name = "http accept"
        lobjThread.Start()
        Console.WriteLine("TradingServer: application server on http://" & pstrAddress)
    End Sub

    Public Sub [Stop]()
        mblnRunning = False
        Try
            mobjListener.Stop()
            mobjListener.Close()
        Catch
        End Try
    End Sub

    Private Sub AcceptLoop()
        Do While mblnRunning
            Try
                Dim lobjContext As HttpListenerContext = mobjListener.GetContext()
                ThreadPool.QueueUserWorkItem(Sub(s) Serve(lobjContext))
            Catch ex As Exception
                If Not mblnRunning Then Exit Do
            End Try
        Loop
    End Sub

    Private Sub Serve(ByVal pobjContext As HttpListenerContext)
        Dim lstrReply As String
        Dim lstrServlet As String = pobjContext.Request.Url.AbsolutePath
        Try
            Dim lstrBody As String
            Using lobjReader As New StreamReader(pobjContext.Request.InputStream, Encoding.UTF8)
                lstrBody = lobjReader.ReadToEnd()
            End Using
            If pobjContext.Request.Url.Query.Length > 1 Then lstrBody = pobjContext.Request.Url.Query.Substring(1) & If(lstrBody.Length > 0, "&" & lstrBody, "")
            lstrReply = mobjHost.Servlets.Handle(New ServletRequest(lstrServlet, lstrBody, mobjHost))
        Catch ex As Exception
            lstrReply = "1|" & ex.Message.Replace("|", " ").Replace("~", " ") & "|0"
        End Try
        Console.WriteLine("TradingServer: " & lstrServlet & " -> " & If(lstrReply.Length > 80, lstrReply.Substring(0, 80) & "...", lstrReply))
        Try
            Dim larrBytes() As Byte = Encoding.UTF8.GetBytes(lstrReply)
            pobjContext.Response.ContentType = "text/plain; charset=utf-8"
            Dim lstrAccept As String = If(pobjContext.Request.Headers("Accept-Encoding"), "")
            If lstrAccept.IndexOf("gzip", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Using lobjMemory As New MemoryStream
                    Using lobjZip As New GZipStream(lobjMemory, CompressionMode.Compress, True)
                        lobjZip.Write(larrBytes, 0, larrBytes.Length)
                    End Using
                    larrBytes = lobjMemory.ToArray()
                End Using
                pobjContext.Response.AddHeader("Content-Encoding", "gzip")
            End If
            pobjContext.Response.ContentLength64 = larrBytes.Length
            pobjContext.Response.OutputStream.Write(larrBytes, 0, larrBytes.Length)
            pobjContext.Response.OutputStream.Close()
        Catch ex As Exception
            Console.WriteLine("TradingServer: reply failed " & ex.Message)
        End Try
    End Sub
End Class
