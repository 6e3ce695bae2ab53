' Validates connection settings kept in module-level globals and builds outgoing HTTP POST
' requests to the application server, the interactive server and the broadcast servlet. Each
' request method creates or receives an HTTPRequestHelper.HTTPHelper and copies timeout, proxy,
' protocol and compression settings into it, mostly from gobjUtilityConnParameters. It then adds
' the login key and thick-client name/value pairs and calls send for a string result now, or
' sendThread with an event handler for a later result. Most failures come back as pipe-delimited
' strings that begin with 1. The connect path gathers subscription messages from open MDI child
' forms into one numbered message list.
Imports System.Text
Imports System.Threading
Imports System.Data.SqlClient

Imports DataForStocks


Partial Friend Module modMDI


    ''' <summary>
    ''' Returns an empty string when the settings are complete, or the first failing check's
    ''' message. It also has a side effect: it sets gstrBroadcastMode to TCP for DIALUP and to UDP
    ''' for VSAT or LEASEDLINE, so call it before any code that reads the broadcast mode.
    ''' </summary>
    Public Function CheckIfAllConnectionValuesAvaiable() As String

        Dim strErrorMessage As String = ""

        ' Must run first, so that the Trim calls below never run on Nothing.
        ReplaceNullableVariablesWithBlank()

        ' A missing parameter object is reported the same way as a blank server address.
        If gobjUtilityConnParameters IsNot Nothing Then
            If gobjUtilityConnParameters.SERVER Is Nothing OrElse gobjUtilityConnParameters.SERVER.Trim.Length = 0 Then
                strErrorMessage = "Application Server IP is required."
                Return strErrorMessage
            End If
        Else
            strErrorMessage = "Application Server IP is required."
            Return strErrorMessage
        End If

        If gstrInteractiveIP.Trim.Length = 0 Then
            strErrorMessage = "Interactive IP and Port are required."
            Return strErrorMessage
        End If

        If gstrBroadcastServerIP.Trim.Length = 0 Then
            strErrorMessage = "BroadCastServer IP and Port are required."
            Return strErrorMessage
        End If

        ' Connection modes other than the four named below pass every check and leave
        ' gstrBroadcastMode unchanged.
        If gstrConnectionMode.Trim.Length = 0 Then
            strErrorMessage = "Connection Mode is required."
            Return strErrorMessage
        End If

        ' Comparisons are exact string matches, so the mode must be stored in this exact spelling.
        If gstrConnectionMode = "DIALUP" Then
            If gstrBroadcastServerIP.Trim.Length = 0 Then
                strErrorMessage = "For Dial up Broadcast Server IP and Port are required."
                Return strErrorMessage
            End If
            gstrBroadcastMode = "TCP"
        ElseIf gstrConnectionMode = "VSAT" OrElse gstrConnectionMode = "LEASEDLINE" Then
            If gstrBroadcastServerIP.Trim.Length = 0 OrElse gstrBroadcastReceiveIP.Trim.Length = 0 Then
                strErrorMessage = "For VSAT and Leased Line Broadcast Server IP and Port and Broadcast Receive IP and Port are required."
                Return strErrorMessage
            End If
            gstrBroadcastMode = "UDP"
        ElseIf gstrConnectionMode = "LOCALLAN" Then
            ' For LOCALLAN, the broadcast mode is not derived here; it must already be set by the
            ' user, and only UDP and MULTICAST get further checks.
            If gstrBroadcastMode.Trim.Length = 0 Then
                strErrorMessage = "For Local LAN Broadcast mode is required."
                Return strErrorMessage
            End If
            If gstrBroadcastMode = "UDP" Then
                If gstrBroadcastServerIP.Trim.Length = 0 Then
                    strErrorMessage = "For Local Lan in UDP Broadcast Server IP and Port and Broadcast Receive Port are required."
                    Return strErrorMessage
                End If
            ElseIf gstrBroadcastMode = "MULTICAST" Then
                If gstrBroadcastReceiveIP.Trim.Length = 0 Then
                    strErrorMessage = "For Local Lan in Multicast Broadcast Server IP and Port are required."
                    Return strErrorMessage
                End If
            End If
        End If

        Return strErrorMessage
    End Function


    ''' <summary>
    ''' Converts each Nothing global to an empty string, so later checks can call Trim and Length
    ''' without a null test. Values that are already set, even to whitespace, are left alone.
    ''' </summary>
    Public Sub ReplaceNullableVariablesWithBlank()
        If gstrConnectionMode Is Nothing Then gstrConnectionMode = ""
        If gstrBroadcastReceiveIP Is Nothing Then gstrBroadcastReceiveIP = ""
        If gstrBroadcastServerIP Is Nothing Then gstrBroadcastServerIP = ""
        If gstrInteractiveIP Is Nothing Then gstrInteractiveIP = ""
        If gstrBroadcastMode Is Nothing Then gstrBroadcastMode = ""
    End Sub


#Region "HTTP"
    ''' <summary>
    ''' Pumps the Windows message queue only when GetInputState reports pending input, which keeps
    ''' the UI responsive during blocking HTTP calls without paying for DoEvents on every call.
    ''' </summary>
    Public Sub ForceDoEvent()
        If GetInputState() <> 0 Then Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fetches the server certificate through the same POST setup as the data calls. Unlike
    ''' GetDataFromServer, it picks the protocol only from gblnSecureConnection and ignores the
    ''' servlet secure list.
    ''' </summary>
    Public Function GetCertificate(ByVal pstrServlet As String, ByVal pstrParameters() As String, ByVal pstrValues() As String) As Security.Cryptography.X509Certificates.X509Certificate
        Dim lobjCert As Security.Cryptography.X509Certificates.X509Certificate
        Dim lobjHTTPHelper As HTTPRequestHelper.HTTPHelper


        If GetInputState() <> 0 Then Application.DoEvents()
        lobjHTTPHelper = New HTTPRequestHelper.HTTPHelper
        lobjHTTPHelper.Method = "Post"
        lobjHTTPHelper.TimeOut = gintHTTPTimeOut
        lobjHTTPHelper.IsExpect100Continue = gbln100Continues
        If gobjUtilityConnParameters.PROXYSERVER IsNot Nothing Then
            lobjHTTPHelper.ProxyServer = gobjUtilityConnParameters.PROXYSERVER
            lobjHTTPHelper.ProxyPort = gobjUtilityConnParameters.PROXYPORT
            If gobjUtilityConnParameters.PROXYUSER IsNot Nothing Then
                lobjHTTPHelper.ProxyUserId = gobjUtilityConnParameters.PROXYUSER
                lobjHTTPHelper.ProxyUserPassword = gobjUtilityConnParameters.PROXYPASSWORD
            End If
        End If
        If gblnSecureConnection Then
            lobjHTTPHelper.Protocol = "https://"
        Else
            lobjHTTPHelper.Protocol = "http://"
        End If
        lobjHTTPHelper.Server = gobjUtilityConnParameters.SERVER
        lobjHTTPHelper.Servlet = pstrServlet
        lobjHTTPHelper.CompressData = gblnHTTPCompressed

        ' The caller must reserve the last two slots of both arrays: the last gets the
        ' thick-client pair and the second-last gets the login key pair. With length-4 arrays,
        ' indexes 3 and 2 are overwritten. The caller's arrays are changed in place.
        pstrParameters(pstrParameters.Length - 1) = gobjUtilityConnParameters.ThickClientParameter
        pstrValues(pstrValues.Length - 1) = gobjUtilityConnParameters.ThickClientValue

        pstrParameters(pstrParameters.Length - 2) = gobjUtilityConnParameters.LoginKeyName
        ' A Nothing login key is sent as an empty value.
        If gobjUtilityConnParameters.LoginKeyValue Is Nothing Then
            pstrValues(pstrValues.Length - 2) = ""
        Else
            pstrValues(pstrValues.Length - 2) = gobjUtilityConnParameters.LoginKeyValue
        End If
        lobjHTTPHelper.setValues(pstrParameters, pstrValues)
        ' Any exception from the fetch is discarded, and lobjCert is then never assigned, so the
        ' function returns Nothing.
        Try
            lobjCert = lobjHTTPHelper.GetCertificate()
        Catch e As Exception
        End Try

        Return lobjCert
    End Function

    ''' <summary>
    ''' Sends a POST to the application server. With no delegate it blocks and returns the response
    ''' text. With a delegate it registers the delegate for a completion event, starts the request
    ''' on another thread and returns an empty string at once.
    ''' </summary>
    Public Function GetDataFromServer(ByVal pstrServlet As String, ByVal pstrParameters() As String, ByVal pstrValues() As String, Optional ByVal pblnSecure As Boolean = False, Optional ByVal pobjDelegate As [Delegate] = Nothing, Optional ByVal pblnIsOrderBook As Boolean = False, Optional pstrOrderNumber As String = "") As String

        Dim lobjHTTPHelper As HTTPRequestHelper.HTTPHelper
        Dim lstrData As String = ""

        If GetInputState() <> 0 Then Application.DoEvents()

        ' Both arrays are paired by index, so unequal lengths are rejected before any request is
        ' built; the error uses the same "1|text|0" shape as the failures below.
        If pstrParameters.Length <> pstrValues.Length Then
            Return "1|Parameter size mismatch|0"
        End If

        lobjHTTPHelper = New HTTPRequestHelper.HTTPHelper
        lobjHTTPHelper.Method = "Post"
        lobjHTTPHelper.TimeOut = gintHTTPTimeOut
        lobjHTTPHelper.IsExpect100Continue = gbln100Continues
        If gobjUtilityConnParameters.PROXYSERVER IsNot Nothing Then
            lobjHTTPHelper.ProxyServer = gobjUtilityConnParameters.PROXYSERVER
            lobjHTTPHelper.ProxyPort = gobjUtilityConnParameters.PROXYPORT
            If gobjUtilityConnParameters.PROXYUSER IsNot Nothing Then
                lobjHTTPHelper.ProxyUserId = gobjUtilityConnParameters.PROXYUSER
                lobjHTTPHelper.ProxyUserPassword = gobjUtilityConnParameters.PROXYPASSWORD
            End If
        End If

        ' The caller's pblnSecure value is overwritten here, so only the servlet secure list and
        ' the global flag decide the protocol.
        pblnSecure = IsServletInSecureList(pstrServlet)
        If pblnSecure OrElse gblnSecureConnection Then
            lobjHTTPHelper.Protocol = "https://"
        Else
            lobjHTTPHelper.Protocol = "http://"
        End If
        lobjHTTPHelper.Server = gobjUtilityConnParameters.SERVER
        lobjHTTPHelper.Servlet = pstrServlet
        lobjHTTPHelper.CompressData = gblnHTTPCompressed
        ' OrderNumberForCancel and isOrderBook are passed through to the helper; isOrderBook also
        ' picks the event used below.
        lobjHTTPHelper.OrderNumberForCancel = pstrOrderNumber
        lobjHTTPHelper.isOrderBook = pblnIsOrderBook
        ' As in GetCertificate, the last two slots of the caller's arrays are overwritten in place
        ' with the thick-client and login key pairs, so the arrays need room for them.
        pstrParameters(pstrParameters.Length - 1) = gobjUtilityConnParameters.ThickClientParameter
        pstrValues(pstrValues.Length - 1) = gobjUtilityConnParameters.ThickClientValue

        pstrParameters(pstrParameters.Length - 2) = gobjUtilityConnParameters.LoginKeyName
        If gobjUtilityConnParameters.LoginKeyValue Is Nothing Then
            pstrValues(pstrValues.Length - 2) = ""
        Else
            pstrValues(pstrValues.Length - 2) = gobjUtilityConnParameters.LoginKeyValue
        End If

        lobjHTTPHelper.setValues(pstrParameters, pstrValues)

        Try
            If pobjDelegate IsNot Nothing Then
                ' Order-book requests report completion through OnHTTPOrderResponseCompleted and
                ' all others through OnHTTPResponseCompleted. The delegate must match the
                ' signature of the event it is added to.
                If Not pblnIsOrderBook Then
                    AddHandler lobjHTTPHelper.OnHTTPResponseCompleted, pobjDelegate
                    lobjHTTPHelper.sendThread()
                    lstrData = ""
                Else
                    AddHandler lobjHTTPHelper.OnHTTPOrderResponseCompleted, pobjDelegate
                    lobjHTTPHelper.sendThread()
                    lstrData = ""
                End If
            Else
                lstrData = lobjHTTPHelper.send()
            End If
        Catch e As Exception
            ' A message containing "connection was closed", in any letter case, is turned into a
            ' fixed text; other exception messages are passed through between the 1 and 0 fields.
            If UCase(e.Message).IndexOf("CONNECTION WAS CLOSED") > -1 Then
                Return "1|Connection with Server broken|0"
            Else
                Return "1|" & e.Message & "|0"
            End If
        End Try

        Return lstrData
    End Function

    ''' <summary>
    ''' Same flow as the array form of GetDataFromServer, but it targets the interactive server and
    ''' does not set IsExpect100Continue.
    ''' </summary>
    Public Function GetDataFromInteractiveServer(ByVal pstrServlet As String, ByVal pstrParameters() As String, ByVal pstrValues() As String, Optional ByVal pblnSecure As Boolean = False, Optional ByVal pobjDelegate As [Delegate] = Nothing, Optional ByVal pblnIsOrderBook As Boolean = False, Optional pstrOrderNumber As String = "") As String

        Dim lobjHTTPHelper As HTTPRequestHelper.HTTPHelper
        Dim lstrData As String = ""

        If GetInputState() <> 0 Then Application.DoEvents()

        If pstrParameters.Length <> pstrValues.Length Then
            Return "1|Parameter size mismatch|0"
        End If

        lobjHTTPHelper = New HTTPRequestHelper.HTTPHelper
        lobjHTTPHelper.Method = "Post"
        lobjHTTPHelper.TimeOut = gintHTTPTimeOut
        If gobjUtilityConnParameters.PROXYSERVER IsNot Nothing Then
            lobjHTTPHelper.ProxyServer = gobjUtilityConnParameters.PROXYSERVER
            lobjHTTPHelper.ProxyPort = gobjUtilityConnParameters.PROXYPORT
            If gobjUtilityConnParameters.PROXYUSER IsNot Nothing Then
                lobjHTTPHelper.ProxyUserId = gobjUtilityConnParameters.PROXYUSER
                lobjHTTPHelper.ProxyUserPassword = gobjUtilityConnParameters.PROXYPASSWORD
            End If
        End If

        pblnSecure = IsServletInSecureList(pstrServlet)
        If pblnSecure OrElse gblnSecureConnection Then
            lobjHTTPHelper.Protocol = "https://"
        Else
            lobjHTTPHelper.Protocol = "http://"
        End If

        lobjHTTPHelper.Server = gstrInteractiveIP & "/stocks"
        lobjHTTPHelper.Servlet = pstrServlet
        lobjHTTPHelper.CompressData = gblnHTTPCompressed
        lobjHTTPHelper.OrderNumberForCancel = pstrOrderNumber
        lobjHTTPHelper.isOrderBook = pblnIsOrderBook

        ' The same in-place overwrite of the caller's last two array slots applies here.
        pstrParameters(pstrParameters.Length - 1) = gobjUtilityConnParameters.ThickClientParameter
        pstrValues(pstrValues.Length - 1) = gobjUtilityConnParameters.ThickClientValue

        pstrParameters(pstrParameters.Length - 2) = gobjUtilityConnParameters.LoginKeyName
        If gobjUtilityConnParameters.LoginKeyValue Is Nothing Then
            pstrValues(pstrValues.Length - 2) = ""
        Else
            pstrValues(pstrValues.Length - 2) = gobjUtilityConnParameters.LoginKeyValue
        End If

        lobjHTTPHelper.setValues(pstrParameters, pstrValues)

        Try
            ' The asynchronous path returns an empty string, so callers that pass a delegate must
            ' read the result from the event handler.
            If pobjDelegate IsNot Nothing Then
                If Not pblnIsOrderBook Then
                    AddHandler lobjHTTPHelper.OnHTTPResponseCompleted, pobjDelegate
                    lobjHTTPHelper.sendThread()
                    lstrData = ""
                Else
                    AddHandler lobjHTTPHelper.OnHTTPOrderResponseCompleted, pobjDelegate
                    lobjHTTPHelper.sendThread()
                    lstrData = ""
                End If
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


    ''' <summary>
    ''' Hashtable form: each key maps to a String array of length 2, and only index 0 is filled
    ''' here. It builds its helper in the shared gobjHTTPHelper, replacing whatever that global held
    ''' before.
    ''' </summary>
    Public Function GetDataFromServer(ByVal pstrServlet As String, ByVal pobjParameters As Hashtable, Optional ByVal pblnSecure As Boolean = False) As String

        Dim lstrValues(1) As String
        Dim lstrData As String
        Dim lstrParameters(1) As String

        If GetInputState() <> 0 Then Application.DoEvents()

        ' gobjHTTPHelper is module-wide state, so a second call replaces the helper that an
        ' earlier call built.
        gobjHTTPHelper = New HTTPRequestHelper.HTTPHelper

        gobjHTTPHelper.Method = "Post"
        gobjHTTPHelper.TimeOut = gintHTTPTimeOut
        gobjHTTPHelper.IsExpect100Continue = gbln100Continues
        If gobjUtilityConnParameters.PROXYSERVER IsNot Nothing Then
            gobjHTTPHelper.ProxyServer = gobjUtilityConnParameters.PROXYSERVER
            gobjHTTPHelper.ProxyPort = gobjUtilityConnParameters.PROXYPORT
        End If
        ' Unlike the array overloads, proxy credentials are applied whenever a non-empty proxy
        ' user is set, even if no proxy server is configured.
        If gobjUtilityConnParameters.PROXYUSER IsNot Nothing AndAlso gobjUtilityConnParameters.PROXYUSER <> "" Then
            gobjHTTPHelper.ProxyUserId = gobjUtilityConnParameters.PROXYUSER
            gobjHTTPHelper.ProxyUserPassword = gobjUtilityConnParameters.PROXYPASSWORD
        End If
        pblnSecure = IsServletInSecureList(pstrServlet)
        If pblnSecure OrElse gblnSecureConnection Then
            gobjHTTPHelper.Protocol = "https://"
        Else
            gobjHTTPHelper.Protocol = "http://"
        End If
        gobjHTTPHelper.Server = gobjUtilityConnParameters.SERVER
        gobjHTTPHelper.Servlet = pstrServlet
        lstrValues(0) = gobjUtilityConnParameters.ThickClientValue
        ' Hashtable.Add throws ArgumentException if the caller's table already holds this key or
        ' the login key name. That happens before the Try block, so the exception reaches the
        ' caller, and the caller's table is changed.
        pobjParameters.Add(gobjUtilityConnParameters.ThickClientParameter, lstrValues)

        ' lstrParameters holds the login key value in slot 0, despite its name; Nothing is sent as
        ' an empty string.
        If gobjUtilityConnParameters.LoginKeyValue Is Nothing Then
            lstrParameters(0) = ""
        Else
            lstrParameters(0) = gobjUtilityConnParameters.LoginKeyValue
        End If
        gobjHTTPHelper.CompressData = gblnHTTPCompressed
        pobjParameters.Add(gobjUtilityConnParameters.LoginKeyName, lstrParameters)

        gobjHTTPHelper.setValues(pobjParameters)

        Try
            lstrData = gobjHTTPHelper.send()
        Catch e As Exception
            If UCase(e.Message).IndexOf("CONNECTION WAS CLOSED") > -1 Then
                Return "1|Connection with Server broken|0"
            Else
                ' On other errors the text ends with "|" rather than "|0" as in the array
                ' overloads, so parsers must accept both shapes.
                lstrData = "1|" & e.Message & "|"
            End If
        End Try


        Return lstrData
    End Function


    ''' <summary>
    ''' Posts one message to the broadcast servlet through a DataForStocks object, using proxy mode
    ''' and a message count of 1. A message that is blank or only whitespace sends nothing.
    ''' </summary>
    Public Sub SendMSGOverHTTP(ByVal pstrMessage As String)
        Dim lobjGetDataForStocks As DataForStocks.GetDataForStocks
        Dim larrParameters As New ArrayList
        Dim larrValues As New ArrayList

        If pstrMessage.Trim.Length > 0 Then
            lobjGetDataForStocks = GetNewDataForStocksObject()

            ' Parameters and values are added in pairs, so index n of each list belongs together.
            ' Login key and thick-client pairs go last, in the same order the HTTP overloads here
            ' expect.
            larrParameters.Add(MODE_STRING)
            larrValues.Add(PROXY_STRING)
            larrParameters.Add(MESSAGECOUNT_STRING)
            larrValues.Add("1")
            larrParameters.Add("MESSAGE0")
            larrValues.Add(pstrMessage)

            larrParameters.Add(gobjUtilityConnParameters.LoginKeyName)
            ' Here the login key value is passed as it stands, with no empty-string substitution
            ' for Nothing.
            larrValues.Add(gobjUtilityConnParameters.LoginKeyValue)

            larrParameters.Add(gobjUtilityConnParameters.ThickClientParameter)
            larrValues.Add(gobjUtilityConnParameters.ThickClientValue)

            ' The ArrayLists are turned into String arrays because the callee takes typed arrays.
            ' With the delegate set to Nothing, the returned result is discarded.
            lobjGetDataForStocks.GetDataFromServer(Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET, CType(larrParameters.ToArray(GetType(String)), String()), CType(larrValues.ToArray(GetType(String)), String()), False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Posts one message to the broadcast servlet with the user id, in proxy mode. When a delegate
    ''' is given, the request runs on another thread and the delegate is added to
    ''' OnHTTPResponseCompleted; otherwise send blocks and its result is discarded.
    ''' </summary>
    Public Sub SendCallBackMessageOverHTTP(ByVal lobjHTTPResponseDelegate As [Delegate], ByVal pstrMessages As String, Optional ByVal pblnSecure As Boolean = False)
        Dim lstrClientId As String = "Y"

        Dim lstrMessages As String
        Dim larrParameters As New ArrayList
        Dim larrValues As New ArrayList
        ' Counts the messages added: MESSAGE_STRING plus index 0 is written first, then the
        ' counter becomes 1 and is sent as the message count.
        Dim lintCounter As Integer = 0


        If GetInputState() <> 0 Then Application.DoEvents()

        Dim lobjHTTPHelperObject As New HTTPRequestHelper.HTTPHelper

        pblnSecure = IsServletInSecureList(Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET)
        If pblnSecure OrElse gblnSecureConnection Then
            lobjHTTPHelperObject.Protocol = "https://"
        Else
            lobjHTTPHelperObject.Protocol = "http://"
        End If

        lobjHTTPHelperObject.Method = "Post"
        lobjHTTPHelperObject.Server = gobjUtilityConnParameters.SERVER
        lobjHTTPHelperObject.Servlet = Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET
        lobjHTTPHelperObject.CompressData = gblnHTTPCompressed


        If gobjUtilityConnParameters.PROXYSERVER IsNot Nothing Then
            lobjHTTPHelperObject.ProxyServer = gobjUtilityConnParameters.PROXYSERVER
            lobjHTTPHelperObject.ProxyPort = gobjUtilityConnParameters.PROXYPORT
        End If

        If gobjUtilityConnParameters.PROXYUSER IsNot Nothing AndAlso gobjUtilityConnParameters.PROXYUSER <> "" Then
            lobjHTTPHelperObject.ProxyUserId = gobjUtilityConnParameters.PROXYUSER
            lobjHTTPHelperObject.ProxyUserPassword = gobjUtilityConnParameters.PROXYPASSWORD
        End If

        lstrClientId = gobjUtilityConnParameters.ThickClientValue
        ' lstrMessages holds the login key value here, not message text; Nothing becomes an empty
        ' string.
        If gobjUtilityConnParameters.LoginKeyValue Is Nothing Then
            lstrMessages = ""
        Else
            lstrMessages = gobjUtilityConnParameters.LoginKeyValue
        End If

        larrParameters.Add(Constants.UserBean.f_Id)
        larrValues.Add(CStr(gobjUtilityConnParameters.UserId))

        larrParameters.Add(MODE_STRING)
        larrValues.Add(PROXY_STRING)
        larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
        larrValues.Add(pstrMessages)
        lintCounter = lintCounter + 1
        larrParameters.Add(MESSAGECOUNT_STRING)
        larrValues.Add(lintCounter.ToString)

        larrParameters.Add(gobjUtilityConnParameters.LoginKeyName)
        larrValues.Add(lstrMessages)
        larrParameters.Add(gobjUtilityConnParameters.ThickClientParameter)
        larrValues.Add(gobjUtilityConnParameters.ThickClientValue)

        lobjHTTPHelperObject.setValues(CType(larrParameters.ToArray(GetType(String)), String()), CType(larrValues.ToArray(GetType(String)), String()))

        ' Send errors are only written to Trace, so callers get no failure signal from this
        ' method.
        Try
            If lobjHTTPResponseDelegate IsNot Nothing Then
                AddHandler lobjHTTPHelperObject.OnHTTPResponseCompleted, lobjHTTPResponseDelegate
                lobjHTTPHelperObject.sendThread()
            Else
                lobjHTTPHelperObject.send()
            End If
        Catch e As Exception
            Trace.WriteLine("Error while sending Message Over Http." & e.Message)
        End Try

    End Sub
#End Region

#Region "Connect to Server API"

    ''' <summary>
    ''' Builds the CONNECT request on the caller's helper. It holds the connect message followed by
    ''' one subscription message per open view, then starts it with sendThread. It attaches no event
    ''' handler, so any completion handler must already be on pobjHTTPHelper. The result is the
    ''' error text if sendThread throws; otherwise lstrMessages is never assigned, so the function
    ''' returns Nothing.
    ''' </summary>
    Public Function SendAllMessagesOverHTTP(ByRef pobjHTTPHelper As HTTPRequestHelper.HTTPHelper, Optional ByVal pblnSecure As Boolean = False) As String
        Dim lstrClientId As String = "Y"
        Dim lstrUserId As String
        Dim lstrMessages As String
        Dim lstrMessage As String
        Dim larrParameters As New ArrayList
        Dim larrValues As New ArrayList
        Dim lintCounter As Integer = 0

        If GetInputState() <> 0 Then Application.DoEvents()

        ' The caller's pblnSecure is overwritten from the broadcast servlet's entry in the secure
        ' list.
        pblnSecure = IsServletInSecureList(Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET)
        If pblnSecure OrElse gblnSecureConnection Then
            pobjHTTPHelper.Protocol = "https://"
        Else
            pobjHTTPHelper.Protocol = "http://"
        End If

        pobjHTTPHelper.Method = "Post"
        pobjHTTPHelper.Server = gobjUtilityConnParameters.SERVER
        pobjHTTPHelper.Servlet = Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET
        pobjHTTPHelper.CompressData = gblnHTTPCompressed


        If gobjUtilityConnParameters.PROXYSERVER IsNot Nothing Then
            pobjHTTPHelper.ProxyServer = gobjUtilityConnParameters.PROXYSERVER
            pobjHTTPHelper.ProxyPort = gobjUtilityConnParameters.PROXYPORT
        End If

        If gobjUtilityConnParameters.PROXYUSER IsNot Nothing AndAlso gobjUtilityConnParameters.PROXYUSER <> "" Then
            pobjHTTPHelper.ProxyUserId = gobjUtilityConnParameters.PROXYUSER
            pobjHTTPHelper.ProxyUserPassword = gobjUtilityConnParameters.PROXYPASSWORD
        End If

        lstrClientId = gobjUtilityConnParameters.ThickClientValue
        ' lstrUserId carries the login key value, which is sent under LoginKeyName further down.
        If gobjUtilityConnParameters.LoginKeyValue Is Nothing Then
            lstrUserId = ""
        Else
            lstrUserId = gobjUtilityConnParameters.LoginKeyValue
        End If

        larrParameters.Add(Constants.UserBean.f_Id)
        larrValues.Add(CStr(gobjUtilityConnParameters.UserId))

        larrParameters.Add(MODE_STRING)
        larrValues.Add("CONNECT")
        larrParameters.Add("MESSAGE0")
        larrValues.Add(GetConnectMessage())
        ' Message indexes are numbered without gaps from 0. After each group, lintCounter holds
        ' the next free index, and its final value equals the number of messages. Example: two
        ' market watches, one MBP message, no index, index-form or auction messages, and MTM
        ' refresh off give indexes 0 (connect), 1-2, 3 and 4 (MTM), so MESSAGECOUNT is 5.
        lintCounter = 1
        For Each lstrMessage In GetOpenMWMessage()
            larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
            larrValues.Add(lstrMessage)
            lintCounter += 1
        Next
        For Each lstrMessage In GetOpenMBPMessage()
            larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
            larrValues.Add(lstrMessage)
            lintCounter += 1
        Next

        ' Index subscriptions come from the main MDI form, so gfrmMDIMain must exist when this
        ' runs.
        For Each lstrMessage In gfrmMDIMain.GetConcizeIndexMessageString(True)
            larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
            larrValues.Add(lstrMessage)
            lintCounter += 1
        Next

        For Each lstrMessage In GetOpenIndexFormMessage()
            larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
            larrValues.Add(lstrMessage)
            lintCounter += 1
        Next

        For Each lstrMessage In GetOpenAuctionMessage()
            larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
            larrValues.Add(lstrMessage)
            lintCounter += 1
        Next
        ' Net-position MBP messages are added only when gblnRefreshMTM is set. The MTM message
        ' after this block is always added.
        If gblnRefreshMTM Then
            For Each lstrMessage In GetOpenMBPMsgFromNetposition()
                larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
                larrValues.Add(lstrMessage)
                lintCounter += 1
            Next
        End If
        larrParameters.Add(MESSAGE_STRING & CStr(lintCounter))
        larrValues.Add(GetOpenMTMMsg())
        lintCounter += 1


        ' The count is added after all messages so that it matches the number of MESSAGE entries.
        larrParameters.Add(MESSAGECOUNT_STRING)
        larrValues.Add(lintCounter.ToString)

        larrParameters.Add(gobjUtilityConnParameters.LoginKeyName)
        larrValues.Add(lstrUserId)
        larrParameters.Add(gobjUtilityConnParameters.ThickClientParameter)
        larrValues.Add(gobjUtilityConnParameters.ThickClientValue)

        pobjHTTPHelper.setValues(CType(larrParameters.ToArray(GetType(String)), String()), CType(larrValues.ToArray(GetType(String)), String()))

        Try
            pobjHTTPHelper.sendThread()
        Catch e As Exception
            lstrMessages = "1|" & e.Message & "|"
        End Try


        Return lstrMessages
    End Function

    ''' <summary>
    ''' Builds the fixed-layout connect line from the login user id and login key. For example, user
    ''' 42 with key "abc" gives "CONNECT|42|abc|TCP|N|||Y|". The user id comes from
    ''' gobjUtilityLoginDetails, while the other request methods read it from
    ''' gobjUtilityConnParameters.
    ''' </summary>
    Public Function GetConnectMessage() As String
        Dim lsbMessage As New StringBuilder
        With lsbMessage
            .Append("CONNECT|" & CStr(gobjUtilityLoginDetails.UserId) & "|" & gobjUtilityConnParameters.LoginKeyValue & "|TCP|N|||Y|")
        End With
        Return lsbMessage.ToString
    End Function

    ''' <summary>
    ''' Builds one OPEN message per visible multi-leg market watch. Returns an empty array when none
    ''' are open, or if anything throws.
    ''' </summary>
    Public Function GetOpenMWMessage() As String()
        Dim lfrmMultiLegMW As frmMultiLegMW
        Dim lsbMessage As StringBuilder
        Dim lfrmChild As System.Windows.Forms.Form
        Dim larrMessage As ArrayList

        ' The list is built inside the Try, so any exception while reading the forms drops the
        ' partial list.
        Try
            larrMessage = New ArrayList
            For Each lfrmChild In gfrmMDIMain.MdiChildren
                ' The exact type test skips forms derived from frmMultiLegMW, and hidden watches
                ' are not subscribed. Output order follows the MdiChildren order.
                If lfrmChild.GetType() Is GetType(frmMultiLegMW) AndAlso lfrmChild.Visible = True Then
                    lfrmMultiLegMW = CType(lfrmChild, frmMultiLegMW)
                    lsbMessage = New StringBuilder
                    ' Field order is OPEN, user id, login key, market watch id, then the form's
                    ' security list, each joined by COLUMNSEPARATOR.
                    lsbMessage.Append("OPEN").Append(Constants.StockConstants.COLUMNSEPARATOR).Append(gobjUtilityConnParameters.UserId).Append(Constants.StockConstants.COLUMNSEPARATOR).Append(gobjUtilityConnParameters.LoginKeyValue).Append(Constants.StockConstants.COLUMNSEPARATOR).Append(lfrmMultiLegMW.MarketWatchId).Append(Constants.StockConstants.COLUMNSEPARATOR).Append(lfrmMultiLegMW.GetAllSecurities())
                    larrMessage.Add(lsbMessage.ToString)
                End If
            Next
            Return larrMessage.ToArray(GetType(String))
        Catch ex As Exception

        End Try

        Return New String() {}
    End Function

#End Region
End Module
