''' <summary>
''' Posts name/value pairs to a servlet of the application server and hands back the reply text
''' (records split by "~", fields by "|"). send() waits for the reply; sendThread() posts on a
''' thread of its own and raises OnHTTPResponseCompleted, or OnHTTPOrderResponseCompleted with
''' OrderNumberForCancel when isOrderBook is set.
''' </summary>
Public Class HTTPHelper

    Public Delegate Sub ResponseReturned(ByVal pstrResponse As String)
    Public Delegate Sub ResponseReturnedForOrder(ByVal pstrResponse As String, ByVal pstrKey As String)

    Public Event OnHTTPResponseCompleted As ResponseReturned
    Public Event OnHTTPOrderResponseCompleted As ResponseReturnedForOrder

    ''' <summary>Host (and port) of the last server posted to; web pages of the server are built on it.</summary>
    Public Shared ServerCurrent As String = ""

    Private mstrMethod As String = HTTPConstants.METHOD_POST
    Private mintTimeOut As Integer = HTTPConstants.DEFAULT_TIMEOUT
    Private mblnExpect100Continue As Boolean = False
    Private mstrProxyServer As String
    Private mstrProxyPort As String
    Private mstrProxyUserId As String
    Private mstrProxyUserPassword As String
    Private mstrProtocol As String = HTTPConstants.PROTOCOL_HTTP
    Private mstrServer As String = ""
    Private mstrServlet As String = ""
    Private mblnCompressData As Boolean = False
    Private mstrOrderNumberForCancel As String = ""
    Private mblnIsOrderBook As Boolean = False
    Private mstrBody As String = ""
    Private mobjCertificate As X509Certificate

    Public Property Method() As String
        Get
            Return mstrMethod
        End Get
        Set(ByVal Value As String)
            mstrMethod = Value
        End Set
    End Property

    ''' <summary>Milliseconds; 0 or less keeps the default.</summary>
    Public Property TimeOut() As Integer
        Get
            Return mintTimeOut
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then mintTimeOut = Value
        End Set
    End Property

    Public Property IsExpect100Continue() As Boolean
        Get
            Return mblnExpect100Continue
        End Get
        Set(ByVal Value As Boolean)
            mblnExpect100Continue = Value
        End Set
    End Property

    Public Property ProxyServer() As String
        Get
            Return mstrProxyServer
        End Get
        Set(ByVal Value As String)
            mstrProxyServer = Value
        End Set
    End Property

    Public Property ProxyPort() As String
        Get
            Return mstrProxyPort
        End Get
        Set(ByVal Value As String)
            mstrProxyPort = Value
        End Set
    End Property

    Public Property ProxyUserId() As String
        Get
            Return mstrProxyUserId
        End Get
        Set(ByVal Value As String)
            mstrProxyUserId = Value
        End Set
    End Property

    Public Property ProxyUserPassword() As String
        Get
            Return mstrProxyUserPassword
        End Get
        Set(ByVal Value As String)
            mstrProxyUserPassword = Value
        End Set
    End Property

    ''' <summary>"http://" or "https://".</summary>
    Public Property Protocol() As String
        Get
            Return mstrProtocol
        End Get
        Set(ByVal Value As String)
            mstrProtocol = Value
        End Set
    End Property

    ''' <summary>host:port, possibly followed by a context path ("127.0.0.1:8080/stocks").</summary>
    Public Property Server() As String
        Get
            Return mstrServer
        End Get
        Set(ByVal Value As String)
            mstrServer = Value
        End Set
    End Property

    ''' <summary>Servlet name, with or without a leading "/".</summary>
    Public Property Servlet() As String
        Get
            Return mstrServlet
        End Get
        Set(ByVal Value As String)
            mstrServlet = Value
        End Set
    End Property

    ''' <summary>Asks the server for a gzip-compressed reply.</summary>
    Public Property CompressData() As Boolean
        Get
            Return mblnCompressData
        End Get
        Set(ByVal Value As Boolean)
            mblnCompressData = Value
        End Set
    End Property

    ''' <summary>Handed back with the reply through OnHTTPOrderResponseCompleted.</summary>
    Public Property OrderNumberForCancel() As String
        Get
            Return mstrOrderNumberForCancel
        End Get
        Set(ByVal Value As String)
            mstrOrderNumberForCancel = Value
        End Set
    End Property

    Public Property isOrderBook() As Boolean
        Get
            Return mblnIsOrderBook
        End Get
        Set(ByVal Value As Boolean)
            mblnIsOrderBook = Value
        End Set
    End Property

    ''' <summary>Pairs names(i)=values(i); a Nothing name or value is posted as empty.</summary>
    Public Sub setValues(ByVal pstrNames() As String, ByVal pstrValues() As String)
        Dim lobjBody As New StringBuilder
        For i As Integer = 0 To pstrNames.Length - 1
            Dim lstrValue As String = ""
            If pstrValues IsNot Nothing AndAlso i < pstrValues.Length AndAlso pstrValues(i) IsNot Nothing Then lstrValue = pstrValues(i)
            AppendPair(lobjBody, pstrNames(i), lstrValue)
        Next
        mstrBody = lobjBody.ToString()
    End Sub

    ''' <summary>Each value is either the text itself or an array holding it at index 0.</summary>
    Public Sub setValues(ByVal pobjValues As Hashtable)
        Dim lobjBody As New StringBuilder
        For Each lobjEntry As DictionaryEntry In pobjValues
            Dim lstrValue As String = ""
            If TypeOf lobjEntry.Value Is Array Then
                Dim larrValue As Array = CType(lobjEntry.Value, Array)
                If larrValue.Length > 0 AndAlso larrValue.GetValue(0) IsNot Nothing Then lstrValue = CStr(larrValue.GetValue(0))
            ElseIf lobjEntry.Value IsNot Nothing Then
                lstrValue = CStr(lobjEntry.Value)
            End If
            AppendPair(lobjBody, CStr(lobjEntry.Key), lstrValue)
        Next
        mstrBody = lobjBody.ToString()
    End Sub

    Private Shared Sub AppendPair(ByVal pobjBody As StringBuilder, ByVal pstrName As String, ByVal pstrValue As String)
        If pobjBody.Length > 0 Then pobjBody.Append("&"c)
        pobjBody.Append(WebUtility.UrlEncode(If(pstrName, "")))
        pobjBody.Append("="c)
        pobjBody.Append(WebUtility.UrlEncode(If(pstrValue, "")))
    End Sub

    ''' <summary>Protocol + server + "/" + servlet, with one "/" between server and servlet.</summary>
    Public Function GetUrl() As String
        Dim lstrServer As String = If(mstrServer, "").Trim().TrimEnd("/"c)
        Dim lstrServlet As String = If(mstrServlet, "").Trim().TrimStart("/"c)
        If lstrServer.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse lstrServer.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Return lstrServer & "/" & lstrServlet
        End If
        Return If(mstrProtocol, HTTPConstants.PROTOCOL_HTTP) & lstrServer & "/" & lstrServlet
    End Function

    Private Function CreateRequest() As HttpWebRequest
        Dim lobjRequest As HttpWebRequest = CType(WebRequest.Create(GetUrl()), HttpWebRequest)
        ServerCurrent = If(mstrServer, "").Trim().TrimEnd("/"c)

        lobjRequest.Method = If(String.IsNullOrEmpty(mstrMethod), HTTPConstants.METHOD_POST, mstrMethod.ToUpperInvariant())
        lobjRequest.Timeout = mintTimeOut
        lobjRequest.ReadWriteTimeout = mintTimeOut
        lobjRequest.ContentType = HTTPConstants.CONTENT_TYPE_FORM
        lobjRequest.KeepAlive = False
        lobjRequest.ServicePoint.Expect100Continue = mblnExpect100Continue
        If mblnCompressData Then
            lobjRequest.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        End If

        If Not String.IsNullOrEmpty(mstrProxyServer) Then
            Dim lobjProxy As WebProxy
            If String.IsNullOrEmpty(mstrProxyPort) Then
                lobjProxy = New WebProxy(mstrProxyServer)
            Else
                lobjProxy = New WebProxy(mstrProxyServer, CInt(mstrProxyPort))
            End If
            If Not String.IsNullOrEmpty(mstrProxyUserId) Then
                lobjProxy.Credentials = New NetworkCredential(mstrProxyUserId, mstrProxyUserPassword)
            End If
            lobjRequest.Proxy = lobjProxy
        Else
            lobjRequest.Proxy = Nothing
        End If
        Return lobjRequest
    End Function

    ''' <summary>Posts the values and returns the reply text. Errors are thrown to the caller.</summary>
    Public Function send() As String
        Dim lobjRequest As HttpWebRequest = CreateRequest()
        Dim larrBody() As Byte = Encoding.UTF8.GetBytes(mstrBody)

        If lobjRequest.Method <> "GET" Then
            lobjRequest.ContentLength = larrBody.Length
            Using lobjStream As Stream = lobjRequest.GetRequestStream()
                lobjStream.Write(larrBody, 0, larrBody.Length)
            End Using
        End If

        Using lobjResponse As HttpWebResponse = CType(lobjRequest.GetResponse(), HttpWebResponse)
            If lobjRequest.ServicePoint.Certificate IsNot Nothing Then mobjCertificate = lobjRequest.ServicePoint.Certificate
            Using lobjReader As New StreamReader(lobjResponse.GetResponseStream(), Encoding.UTF8)
                Return lobjReader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Posts on a background thread. The reply, or "1|message|0" on failure, arrives through
    ''' OnHTTPOrderResponseCompleted (isOrderBook) or OnHTTPResponseCompleted, on that thread.
    ''' </summary>
    Public Sub sendThread()
        Dim lobjThread As New Threading.Thread(AddressOf SendAndRaise)
        lobjThread.IsBackground = True
        lobjThread.Name = "HTTP " & mstrServlet
        lobjThread.Start()
    End Sub

    Private Sub SendAndRaise()
        Dim lstrResult As String
        Try
            lstrResult = send()
        Catch ex As Exception
            Trace.WriteLine("HTTPHelper " & mstrServlet & ": " & ex.Message)
            If ex.Message.ToUpper().IndexOf("CONNECTION WAS CLOSED") > -1 Then
                lstrResult = String.Format(HTTPConstants.ERROR_REPLY_FORMAT, "Connection with Server broken")
            Else
                lstrResult = String.Format(HTTPConstants.ERROR_REPLY_FORMAT, ex.Message)
            End If
        End Try
        If mblnIsOrderBook Then
            RaiseEvent OnHTTPOrderResponseCompleted(lstrResult, mstrOrderNumberForCancel)
        Else
            RaiseEvent OnHTTPResponseCompleted(lstrResult)
        End If
    End Sub

    ''' <summary>
    ''' Posts the values and returns the certificate the server showed for the connection, or
    ''' Nothing over plain http. Errors are thrown to the caller.
    ''' </summary>
    Public Function GetCertificate() As X509Certificate
        mobjCertificate = Nothing
        send()
        Return mobjCertificate
    End Function

End Class
