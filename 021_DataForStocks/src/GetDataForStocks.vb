''' <summary>
''' The one object the screens and Chart.exe post their requests through. It holds the connection
''' parameters of the session (server, proxy, login key) and posts a servlet call with
''' HTTPHelper: the caller's last two array slots are filled with the login key and the
''' thick-client pair, https is used for the secure servlets or when Use_SecureConnection is set,
''' and a failure comes back as "1|message|0".
''' </summary>
Public Class GetDataForStocks

    Private Const MODE_STRING As String = "MODE"
    Private Const PROXY_STRING As String = "PROXY"
    Private Const MESSAGECOUNT_STRING As String = "MESSAGECOUNT"
    Private Const MESSAGE_STRING As String = "MESSAGE"

    ''' <summary>Raised before each request, so a window program can pump pending input.</summary>
    Public Shared Event ForceDoEvent()

    ''' <summary>Milliseconds.</summary>
    Public Shared HttpTimeOut As Integer = HTTPRequestHelper.Constants.HTTPConstants.DEFAULT_TIMEOUT
    Public Shared Use_SecureConnection As Boolean = False
    Public Shared HttpCompressed As Boolean = False
    Public Shared Expect100Continue As Boolean = False

    Private Shared mobjInstance As GetDataForStocks
    Private Shared ReadOnly mobjInstanceLock As New Object

    Private mobjConnectionParameters As UtilityConnParameters
    Private mobjSecureServletList As Hashtable

    Public Shared Function GetInstance() As GetDataForStocks
        SyncLock mobjInstanceLock
            If mobjInstance Is Nothing Then mobjInstance = New GetDataForStocks
            Return mobjInstance
        End SyncLock
    End Function

    Public Sub InitializeGetDataForStock(ByVal pobjConnectionParameters As UtilityConnParameters, ByVal pobjSecureServlets As Hashtable)
        mobjConnectionParameters = pobjConnectionParameters
        mobjSecureServletList = pobjSecureServlets
    End Sub

    Public Property ConnectionParameters() As UtilityConnParameters
        Get
            Return mobjConnectionParameters
        End Get
        Set(ByVal Value As UtilityConnParameters)
            mobjConnectionParameters = Value
        End Set
    End Property

    ''' <summary>Servlet names (keys) that must go over https.</summary>
    Public Property SecureServletList() As Hashtable
        Get
            Return mobjSecureServletList
        End Get
        Set(ByVal Value As Hashtable)
            mobjSecureServletList = Value
        End Set
    End Property

    Public ReadOnly Property UserId() As Long
        Get
            Dim llngUserId As Long
            If mobjConnectionParameters IsNot Nothing Then Long.TryParse(CStr(mobjConnectionParameters.UserId), llngUserId)
            Return llngUserId
        End Get
    End Property

    Private Function IsSecureServlet(ByVal pstrServlet As String) As Boolean
        If mobjSecureServletList Is Nothing OrElse pstrServlet Is Nothing Then Return False
        Dim lstrName As String = pstrServlet.Trim().TrimStart("/"c)
        Return mobjSecureServletList.ContainsKey(pstrServlet) OrElse mobjSecureServletList.ContainsKey(lstrName) OrElse mobjSecureServletList.ContainsKey("/" & lstrName)
    End Function

    Private Function NewHelper(ByVal pstrServlet As String, ByVal pblnSecure As Boolean) As HTTPHelper
        Dim lobjHTTPHelper As New HTTPHelper
        lobjHTTPHelper.Method = "Post"
        lobjHTTPHelper.TimeOut = HttpTimeOut
        lobjHTTPHelper.IsExpect100Continue = Expect100Continue
        If mobjConnectionParameters.PROXYSERVER IsNot Nothing AndAlso mobjConnectionParameters.PROXYSERVER <> "" Then
            lobjHTTPHelper.ProxyServer = mobjConnectionParameters.PROXYSERVER
            lobjHTTPHelper.ProxyPort = mobjConnectionParameters.PROXYPORT
            If mobjConnectionParameters.PROXYUSER IsNot Nothing Then
                lobjHTTPHelper.ProxyUserId = mobjConnectionParameters.PROXYUSER
                lobjHTTPHelper.ProxyUserPassword = mobjConnectionParameters.PROXYPASSWORD
            End If
        End If
        If pblnSecure OrElse Use_SecureConnection OrElse IsSecureServlet(pstrServlet) Then
            lobjHTTPHelper.Protocol = "https://"
        Else
            lobjHTTPHelper.Protocol = "http://"
        End If
        lobjHTTPHelper.Server = mobjConnectionParameters.SERVER
        lobjHTTPHelper.Servlet = pstrServlet
        lobjHTTPHelper.CompressData = HttpCompressed
        Return lobjHTTPHelper
    End Function

    ''' <summary>
    ''' Posts names(i)=values(i) to the servlet and returns the reply, or "" when a delegate is
    ''' given (the reply then arrives through it: ResponseReturned, or ResponseReturnedForOrder when
    ''' pblnIsOrderBook). The last two slots of both arrays are overwritten with the login key and
    ''' the thick-client pair.
    ''' </summary>
    Public Function GetDataFromServer(ByVal pstrServlet As String, ByVal pstrParameters() As String, ByVal pstrValues() As String, Optional ByVal pblnSecure As Boolean = False, Optional ByVal pobjDelegate As [Delegate] = Nothing, Optional ByVal pblnIsOrderBook As Boolean = False, Optional ByVal pstrOrderNumber As String = "") As String
        Dim lobjHTTPHelper As HTTPHelper
        Dim lstrData As String = ""

        Try
            RaiseEvent ForceDoEvent()
        Catch ex As Exception
            ' A failing pump must not stop the request.
        End Try

        If pstrParameters Is Nothing OrElse pstrValues Is Nothing OrElse pstrParameters.Length <> pstrValues.Length Then
            Return "1|Parameter size mismatch|0"
        End If
        If mobjConnectionParameters Is Nothing Then
            Return "1|Not connected to the server|0"
        End If

        Try
            lobjHTTPHelper = NewHelper(pstrServlet, pblnSecure)
            lobjHTTPHelper.OrderNumberForCancel = pstrOrderNumber
            lobjHTTPHelper.isOrderBook = pblnIsOrderBook

            If pstrParameters.Length >= 2 Then
                pstrParameters(pstrParameters.Length - 1) = mobjConnectionParameters.ThickClientParameter
                pstrValues(pstrValues.Length - 1) = mobjConnectionParameters.ThickClientValue
                pstrParameters(pstrParameters.Length - 2) = mobjConnectionParameters.LoginKeyName
                If mobjConnectionParameters.LoginKeyValue Is Nothing Then
                    pstrValues(pstrValues.Length - 2) = ""
                Else
                    pstrValues(pstrValues.Length - 2) = mobjConnectionParameters.LoginKeyValue
                End If
            End If
            lobjHTTPHelper.setValues(pstrParameters, pstrValues)

            If pobjDelegate IsNot Nothing Then
                If Not pblnIsOrderBook Then
                    AddHandler lobjHTTPHelper.OnHTTPResponseCompleted, CType(AsDelegate(pobjDelegate, GetType(HTTPHelper.ResponseReturned)), HTTPHelper.ResponseReturned)
                Else
                    AddHandler lobjHTTPHelper.OnHTTPOrderResponseCompleted, CType(AsDelegate(pobjDelegate, GetType(HTTPHelper.ResponseReturnedForOrder)), HTTPHelper.ResponseReturnedForOrder)
                End If
                lobjHTTPHelper.sendThread()
                lstrData = ""
            Else
                lstrData = lobjHTTPHelper.send()
            End If
        Catch e As Exception
            If UCase(e.Message).IndexOf("CONNECTION WAS CLOSED") > -1 Then
                Return "1|Connection with Server broken|0"
            Else
                Return "1|" & e.Message & "|0"
            End If
        End Try

        Return lstrData
    End Function

    ''' <summary>A callback of another delegate type with the same signature is re-bound to the event's type.</summary>
    Private Shared Function AsDelegate(ByVal pobjDelegate As [Delegate], ByVal pobjType As Type) As [Delegate]
        If pobjType.IsInstanceOfType(pobjDelegate) Then Return pobjDelegate
        Return [Delegate].CreateDelegate(pobjType, pobjDelegate.Target, pobjDelegate.Method)
    End Function

    ''' <summary>
    ''' Sends one socket command over HTTP to the broadcast servlet (MODE=PROXY, MESSAGECOUNT=1,
    ''' MESSAGE0=command) and returns the reply, or "" when a delegate takes it.
    ''' </summary>
    Public Function SendMessageOverHTTP(ByVal pstrMessage As String, ByVal pstrServlet As String, ByVal pobjDelegate As [Delegate], ByVal pblnSecure As Boolean) As String
        Dim lstrNames() As String = {MODE_STRING, MESSAGECOUNT_STRING, MESSAGE_STRING & "0", "", ""}
        Dim lstrValues() As String = {PROXY_STRING, "1", pstrMessage, "", ""}
        Return GetDataFromServer(pstrServlet, lstrNames, lstrValues, pblnSecure, pobjDelegate)
    End Function

End Class
