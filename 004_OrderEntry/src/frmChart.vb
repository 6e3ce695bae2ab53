' Shows a price chart for one instrument, identified by a key of the form token^exchange^market,
' either in an embedded web browser or in an external Internet Explorer window. It also keeps a
' chart server subscribed to that instrument over a socket. Setting Key splits the key into ids
' and rebuilds the title, the first activation builds the chart URL and navigates, and the first
' completed navigation sends OPEN (once per process) and then ADD. A key change moves the form to
' its new key in the shared gobjCharts table and swaps subscriptions with REMOVE then ADD, and
' closing the form unregisters it and sends REMOVE. Broadcast text reaches the page through a
' script call once the shared navigation flag is set.
Imports Utilities
Imports HTTPRequestHelper
Imports System.Text
Imports System.Threading
Imports System.Configuration

Public Class frmChart
    Inherits GUI.cmpForm
    'IMPORTANT: Do NOT create constructors in this class

    Private mobjHTMLDocument2 As mshtml.IHTMLDocument2

#Region " Declarations "
    ''' <summary>
    ''' Page path appended to HTTPHelper.ServerCurrent in the Activated handler, followed by the
    ''' ?query built there.
    ''' </summary>
    Private FILE_CHART_HTML As String = "/jsp/newmw/chartsexe.html"

    ''' <summary>
    ''' Raw instrument key as token^exchange^market; the Key setter parses the three ids below from
    ''' it, and it is also this form's key in gobjCharts.
    ''' </summary>
    Private mstrKey As String = ""
    Private mintToken As Integer
    Private mintExchangeId As Integer
    Private mintMarketId As Integer

    Private mstrQueryString As String = ""
    ''' <summary>
    ''' Per-form guard so that URL building and navigation happen on the first activation only, not
    ''' each time the window regains focus.
    ''' </summary>
    Private mblnActivatedOnce As Boolean
    ''' <summary>
    ''' Shared by all chart forms, so the OPEN message goes out once per process, on the first chart
    ''' whose navigation completes.
    ''' </summary>
    Private Shared mblnFirstTime As Boolean = True

    ''' <summary>
    ''' Shared flag read by SetBroadcastMessage; one value covers every open chart, and in this
    ''' class it changes only through InitializationComplete.
    ''' </summary>
    Private Shared mblnNavigationComplete As Boolean
    Public Shared dwCookie2 As Integer

    ''' <summary>
    ''' Read from config on Load; when true the chart opens in an external Internet Explorer process
    ''' and this form is hidden.
    ''' </summary>
    Private mblnOpenReportsInBrowser As Boolean

#End Region

#Region " Properties "
    ''' <summary>
    ''' Setting the key re-derives token, market and exchange from its ^-separated parts and
    ''' refreshes the title; e.g. 500^1^2 gives token 500, exchange 1, market 2. The parts come back
    ''' as strings and are converted implicitly, so a non-numeric part throws here. A blank or
    ''' Nothing key zeroes all three ids, which also makes SetTitle clear the caption.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
            If Not mstrKey Is Nothing AndAlso mstrKey.Trim.Length > 0 Then
                mintToken = GetToken(mstrKey)
                mintMarketId = GetMarketId(mstrKey)
                mintExchangeId = GetExchangeId(mstrKey)
            Else
                mintToken = 0
                mintMarketId = 0
                mintExchangeId = 0
            End If
            SetTitle()
        End Set
    End Property

    ''' <summary>
    ''' Setting Token, Exchange or Market directly changes only that field; mstrKey and the title
    ''' are left as they were.
    ''' </summary>
    Public Property Token() As Integer
        Get
            Return mintToken
        End Get
        Set(ByVal Value As Integer)
            mintToken = Value
        End Set
    End Property

    Public Property Exchange() As Integer
        Get
            Return mintExchangeId
        End Get
        Set(ByVal Value As Integer)
            mintExchangeId = Value
        End Set
    End Property

    Public Property Market() As Integer
        Get
            Return mintMarketId
        End Get
        Set(ByVal Value As Integer)
            mintMarketId = Value
        End Set
    End Property

    ''' <summary>
    ''' The first activation overwrites this with the full chart URL, so after that it returns the
    ''' whole address and not just the query part.
    ''' </summary>
    Public Property QueryString() As String
        Get
            Return mstrQueryString
        End Get
        Set(ByVal Value As String)
            mstrQueryString = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the shared navigation flag; because it is Shared, setting it through any chart
    ''' enables broadcasts for all of them.
    ''' </summary>
    Public Property InitializationComplete() As Boolean
        Get
            Return mblnNavigationComplete
        End Get
        Set(ByVal Value As Boolean)
            mblnNavigationComplete = Value
        End Set
    End Property
#End Region

#Region " Form Events "
    ''' <summary>
    ''' On the first activation only, it resolves the instrument symbol, builds the chart URL and
    ''' either navigates the embedded browser or launches Internet Explorer. It is compiled only
    ''' when TIBCOEnabled is not defined. Any exception is traced and swallowed while
    ''' mblnActivatedOnce is still false, so the next activation tries again.
    ''' </summary>
    <System.Obsolete("Thread.Resume has been deprecated.  Please use other classes in System.Threading, such as Monitor, Mutex, Event, and Semaphore, to synchronize Threads or protect resources.  http://go.microsoft.com/fwlink/?linkid=14202", False)> _
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, ControlThread:=True)> _
    Private Sub frmChart_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
#If Not TIBCOEnabled Then
        ' Runs before the once-only guard, so in browser mode the form is hidden again on every
        ' activation.
        If mblnOpenReportsInBrowser Then
            Me.Hide()
        End If

        Try

            If mblnActivatedOnce = False Then

                Dim lstrQueryString As String
                Dim lstrSymbol As String = Nothing
                Dim lobjIeEvents As IEEvents
                Dim lobjMissing As Object = System.Reflection.Missing.Value
                Dim lobjScript As Utilities.IScript = Nothing

                ' Equity scripts are looked up with exchange 0, while derivative and commodity
                ' scripts use the real exchange id. For any other market no script is found, and
                ' the symbol stays Nothing, which concatenates as an empty field.
                If mintMarketId = Constants.General.MKT_EQUITY_VALUE Then
                    lobjScript = gobjUtilityScript.GetScript(0, mintToken, mintMarketId)
                ElseIf mintMarketId = Constants.General.MKT_DERIVATIVE_VALUE OrElse mintMarketId = Constants.General.MKT_COMMODITIES_VALUE Then
                    lobjScript = gobjUtilityScript.GetScript(mintExchangeId, mintToken, mintMarketId)
                End If
                If Not lobjScript Is Nothing Then
                    lstrSymbol = lobjScript.Symbol
                End If
                ' Equity queries end with a literal EQ; other markets leave an empty field and end
                ' with the token, e.g. exchange 1, market 2, symbol ABC and token 500 give
                ' 1|2|ABC||500.
                If mintMarketId = Constants.General.MKT_EQUITY_VALUE Then
                    lstrQueryString = mintExchangeId & "|" & mintMarketId & "|" & lstrSymbol & "|EQ"
                Else
                    lstrQueryString = mintExchangeId & "|" & mintMarketId & "|" & lstrSymbol & "||" & mintToken
                End If

                Dim lstrNewUrl As String = "?" & lstrQueryString
                mstrQueryString = "http://" & HTTPHelper.ServerCurrent & "" & FILE_CHART_HTML & lstrNewUrl

                If Not mblnOpenReportsInBrowser Then

                    ctlWebBrowser.Navigate2(mstrQueryString.ToString, lobjMissing, lobjMissing, lobjMissing, lobjMissing)

                    lobjIeEvents = New IEEvents(ctlWebBrowser, mstrQueryString)
                    lobjIeEvents.lobjCallingForm = Me
                Else
                    ' Browser mode starts IE at its fixed install path with the URL as the
                    ' argument. The embedded control is not navigated in this case, so
                    ' NavigateComplete2 never fires and this form sends no OPEN or ADD.
                    Shell("C:\Program Files\Internet Explorer\IEXPLORE.EXE " & mstrQueryString, AppWinStyle.MaximizedFocus)
                End If

                mblnActivatedOnce = True

            End If

        Catch ex As Exception
            Trace.WriteLine("Error in frmChart_Load() : " & ex.Message)
        End Try
#End If
    End Sub

    ''' <summary>
    ''' Detaches itself first, so only the first completed navigation captures the document and
    ''' sends the socket messages, even though later navigations raise this event too.
    ''' </summary>
    Private Sub ctlWebBrowser_NavigateComplete2(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_NavigateComplete2Event) Handles ctlWebBrowser.NavigateComplete2
#If Not TIBCOEnabled Then
        RemoveHandler ctlWebBrowser.NavigateComplete2, AddressOf ctlWebBrowser_NavigateComplete2
        Try
            ' Set the IHTMLDocument2 var.
            mobjHTMLDocument2 = CType(ctlWebBrowser.Document, mshtml.IHTMLDocument2)
            ' OPEN is sent before ADD; after the first chart in the process, only the ADD goes
            ' out.
            SendOpenMarketWatchMsg()
            SendAddScriptMsg(Key)
        Catch ex As Exception
            Trace.WriteLine("Error in ctlBrowser_NavigateComplete2() : " & ex.Message)
        End Try
#End If
    End Sub

    ''' <summary>
    ''' Unregistering also sends REMOVE, so the subscription is withdrawn when the form closes.
    ''' </summary>
    Private Sub frmChart_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RemoveFormFromHash()
    End Sub

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Compares the old and new keys trimmed and case-insensitively, so a key that differs only in
    ''' spacing or case does nothing. The order matters: Key is set first so the ids and title
    ''' reflect the new script, then the table entry is moved, then the subscription is swapped.
    ''' </summary>
    Public Sub NotifyScriptChange(ByVal pstrNewKey As String)
        Dim lstrOldKey As String = ""
        lstrOldKey = Key
        If lstrOldKey.Trim.ToUpper <> pstrNewKey.Trim.ToUpper Then
            Key = pstrNewKey
            UpdateHashOnKeyChange(lstrOldKey.Trim, pstrNewKey.Trim)
            OpenChart(lstrOldKey, Key)
        End If
    End Sub

    ''' <summary>
    ''' Blank keys are skipped, so a change from an empty key sends only ADD and clearing the key
    ''' sends only REMOVE.
    ''' </summary>
    Private Sub OpenChart(ByVal pstrOldKey As String, ByVal pstrNewKey As String)
        Try
            If Not pstrOldKey Is Nothing AndAlso pstrOldKey.Trim.Length > 0 Then
                SendRemoveScriptMsg(pstrOldKey)
            End If
            If Not pstrNewKey Is Nothing AndAlso pstrNewKey.Trim.Length > 0 Then
                SendAddScriptMsg(pstrNewKey)
            End If

        Catch ex As Exception
            Trace.WriteLine("Error in OpenChart() : " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Pushes a message into the page's addMsg script function, but only after the shared
    ''' navigation flag is set; until then messages are dropped. Errors from the document or the
    ''' script call are traced and swallowed.
    ''' </summary>
    Public Sub SetBroadcastMessage(ByVal pstrBroadcastMsg As String)
#If Not TIBCOEnabled Then
        Try
            If mblnNavigationComplete = True Then
                Dim lobjHTMLDocument2 As mshtml.IHTMLDocument2
                Dim lobjIHTMLWindow2 As mshtml.IHTMLWindow2
                ' Backslashes are doubled first, so the backslashes added by the later
                ' replacements are not doubled again. Single quotes, CR and LF are escaped so the
                ' text stays one valid single-quoted JavaScript literal; e.g. it's becomes it\'s,
                ' and Nothing becomes an empty string.
                Dim lstrSafeMsg As String = If(pstrBroadcastMsg, "").Replace("\", "\\").Replace("'", "\'").Replace(vbCr, "\r").Replace(vbLf, "\n")
                lobjHTMLDocument2 = CType(ctlWebBrowser.Document, mshtml.IHTMLDocument2)
                lobjIHTMLWindow2 = lobjHTMLDocument2.parentWindow
                ' A space is added inside the literal after the message text.
                lobjIHTMLWindow2.execScript("addMsg('" & lstrSafeMsg & " ');", "JavaScript")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in SetBroadcastMessage() : " & ex.Message)
        End Try
#End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Builds the caption from the script looked up by exchange, token and market, and needs all
    ''' three ids above zero, otherwise the caption is emptied. If the lookup returns Nothing the
    ''' caption is also empty, and a failed lookup or cast is caught and clears it too.
    ''' </summary>
    Private Sub SetTitle()
        If mintExchangeId > 0 AndAlso mintMarketId > 0 AndAlso mintToken > 0 Then

            Dim lobjContract As Utilities.Contract
            Dim lobjSec As Utilities.Security

            Dim lstrStr As New System.Text.StringBuilder

            Try
                If mintMarketId = Constants.General.MKT_EQUITY_VALUE Then
                    lobjSec = CType(gobjUtilityScript.GetScript(mintExchangeId, mintToken, Constants.General.MKT_EQUITY_VALUE), Utilities.Security)
                    If Not lobjSec Is Nothing Then
                        lstrStr.Append(" ")
                        lstrStr.Append(gobjUtilityEMS.GetExchangeString(mintExchangeId.ToString))
                        lstrStr.Append(" ")
                        ' The equity caption reads " <exchange> SYMBOL SERIES (BSEToken)", with a
                        ' leading space.
                        lstrStr.Append(lobjSec.Symbol & " " & lobjSec.Series & " " & "(" & lobjSec.BSEToken & ")")
                    End If
                ElseIf mintMarketId = Constants.General.MKT_DERIVATIVE_VALUE Then
                    lobjContract = CType(gobjUtilityScript.GetScript(mintExchangeId, mintToken, Constants.General.MKT_DERIVATIVE_VALUE), Utilities.Contract)
                    If Not lobjContract Is Nothing Then
                        lstrStr.Append(lobjContract.InstrumentName & " ")
                        lstrStr.Append(lobjContract.Symbol & " ")
                        lstrStr.Append(lobjContract.DisplayExpiryDate & " ")
                        ' The stored strike is divided by 100 for display, e.g. 150000 shows as
                        ' 1500, and a zero strike is left out.
                        If lobjContract.StrikePrice > 0 Then
                            lstrStr.Append(CType(lobjContract.StrikePrice / 100, String) & " ")
                        End If
                        lstrStr.Append(lobjContract.OptionType)
                    End If
                ElseIf mintMarketId = Constants.General.MKT_COMMODITIES_VALUE Then
                    lobjContract = CType(gobjUtilityScript.GetScript(mintExchangeId, mintToken, Constants.General.MKT_COMMODITIES_VALUE), Utilities.Contract)
                    If Not lobjContract Is Nothing Then
                        lstrStr.Append(lobjContract.InstrumentName & " ")
                        lstrStr.Append(lobjContract.Symbol & " ")
                        lstrStr.Append(lobjContract.DisplayExpiryDate & " ")
                        ' Commodity strikes are appended as stored, with no scaling and no space
                        ' before the option type.
                        lstrStr.Append(lobjContract.StrikePrice)
                        lstrStr.Append(lobjContract.OptionType)
                    End If
                End If
                ' Doubles each &, the Windows Forms escape for a literal ampersand in control
                ' text.
                Me.MyText = lstrStr.ToString.Replace("&", "&&")
            Catch ex As Exception
                Me.MyText = ""
            End Try
        Else
            Me.MyText = ""
        End If
    End Sub

    Private Sub OpenMarketWatch()

        Dim lstrKey As String
        Dim lstrNewUrl As String

        Dim lobjWindow2 As mshtml.IHTMLWindow2

        Try
            lobjWindow2 = mobjHTMLDocument2.parentWindow
            lstrKey = mintExchangeId & "^" & mintMarketId & "^" & mintToken
            lstrNewUrl = "'" & "http://" & HTTPHelper.ServerCurrent & "?" & lstrKey & "'"
            lobjWindow2.execScript("setServer(" + lstrNewUrl + ")", "JScript")
        Catch ex As Exception
            Trace.WriteLine("Error in OpenMarketWatch() : " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Moves this form's entry in gobjCharts from the old key to the new one. An entry already
    ''' under the new key is removed only when the old key was registered, and then the form is
    ''' added under the new key.
    ''' </summary>
    Private Sub UpdateHashOnKeyChange(ByVal pstrOldKey As String, ByVal pstrNewKey As String)
        Dim objForm As frmChart
        objForm = CType(gobjCharts(pstrOldKey.Trim), frmChart)

        If Not objForm Is Nothing Then
            gobjCharts.Remove(pstrOldKey.Trim)
            objForm = Nothing
            objForm = CType(gobjCharts(pstrNewKey.Trim), frmChart)
            If Not objForm Is Nothing Then
                gobjCharts.Remove(pstrNewKey.Trim)
            End If
        End If
        gobjCharts.Add(pstrNewKey.Trim, Me)
    End Sub

    ''' <summary>
    ''' Guarded by Contains, so a form that was never registered, or was already removed, sends no
    ''' REMOVE.
    ''' </summary>
    Private Sub RemoveFormFromHash()
        If Not gobjCharts Is Nothing AndAlso gobjCharts.Contains(Key.Trim) Then
            gobjCharts.Remove(Key.Trim)
            SendRemoveScriptMsg(Key.Trim)
        End If
    End Sub


    ''' <summary>
    ''' Sends OPEN with the user id, the login key and a fixed 0 field, at most once per process.
    ''' The flag is cleared before the send, even when no socket exists, so OPEN is not retried
    ''' later.
    ''' </summary>
    Private Sub SendOpenMarketWatchMsg()
        Dim lobjHelper As SocketConnection.SocketHelper = Nothing
        If mblnFirstTime = True Then
            If Not gobjHBSocket Is Nothing Then
                lobjHelper = gobjHBSocket
            ElseIf Not gobjReceiveSocket Is Nothing Then
                lobjHelper = gobjReceiveSocket
            End If
            mblnFirstTime = False

            Dim strMsg As String
            strMsg = "OPEN|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityLoginDetails.LoginKeyValue & "|" & 0 & "|"
            If Not lobjHelper Is Nothing Then
                lobjHelper.send(strMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Subscribes to the instrument, using gobjHBSocket first and gobjReceiveSocket as the
    ''' fallback; if neither exists, nothing is sent. The payload parts follow the key order, e.g.
    ''' key 500^1^2 gives ADD|user|loginkey|0|500^1^2.
    ''' </summary>
    Private Sub SendAddScriptMsg(ByVal pstrKey As String)
        Dim lobjHelper As SocketConnection.SocketHelper = Nothing
        If Not gobjHBSocket Is Nothing Then
            lobjHelper = gobjHBSocket
        ElseIf Not gobjReceiveSocket Is Nothing Then
            lobjHelper = gobjReceiveSocket
        End If
        Dim strMsg As String
        strMsg = "ADD|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityLoginDetails.LoginKeyValue & "|" & 0 & "|" & GetToken(pstrKey) & "^" & GetExchangeId(pstrKey) & "^" & GetMarketId(pstrKey)
        If Not lobjHelper Is Nothing Then
            lobjHelper.send(strMsg)
        End If
    End Sub

    ''' <summary>
    ''' Same socket choice and payload layout as SendAddScriptMsg, with the REMOVE verb.
    ''' </summary>
    Private Sub SendRemoveScriptMsg(ByVal pstrKey As String)
        Dim lobjHelper As SocketConnection.SocketHelper = Nothing
        If Not gobjHBSocket Is Nothing Then
            lobjHelper = gobjHBSocket
        ElseIf Not gobjReceiveSocket Is Nothing Then
            lobjHelper = gobjReceiveSocket
        End If
        Dim strMsg As String
        strMsg = "REMOVE|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityLoginDetails.LoginKeyValue & "|" & 0 & "|" & GetToken(pstrKey) & "^" & GetExchangeId(pstrKey) & "^" & GetMarketId(pstrKey)
        If Not lobjHelper Is Nothing Then
            lobjHelper.send(strMsg)
        End If
    End Sub

    ''' <summary>
    ''' The key helpers split on ^ and take part 2 (market), 0 (token) or 1 (exchange). The key must
    ''' not be Nothing and must have the needed parts, or indexing throws. A blank key returns an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetMarketId(ByVal pstrKey As String) As String
        Dim lstrMarketId As String = ""

        Dim strValues() As String
        If pstrKey.Trim.Length > 0 Then
            strValues = pstrKey.Split("^"c)
            lstrMarketId = strValues(2)
        End If

        Return lstrMarketId
    End Function

    Public Shared Function GetToken(ByVal pstrKey As String) As String
        Dim lstrToken As String = ""

        Dim strValues() As String
        If pstrKey.Trim.Length > 0 Then
            strValues = pstrKey.Split("^"c)
            lstrToken = strValues(0)
        End If

        Return lstrToken
    End Function

    ''' <summary>
    ''' Unlike the other two, this one converts the part to Integer first, so a non-numeric part
    ''' throws, leading zeros are dropped, and a blank key returns "-1" instead of an empty string.
    ''' </summary>
    Public Shared Function GetExchangeId(ByVal pstrKey As String) As String
        Dim lintExchangeId As Integer = -1

        Dim strValues() As String
        If pstrKey.Trim.Length > 0 Then
            strValues = pstrKey.Split("^"c)
            lintExchangeId = CType(strValues(1), Integer)
        End If

        Return lintExchangeId
    End Function


#End Region

    ''' <summary>
    ''' Load runs before the first Activated, so the choice between browser and embedded control is
    ''' known before the chart URL is opened. A missing or invalid setting is traced and leaves the
    ''' flag False, so the embedded browser is used.
    ''' </summary>
    Private Sub frmChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lobjAppSettings As AppSettingsReader = New AppSettingsReader

        Try
            mblnOpenReportsInBrowser = lobjAppSettings.GetValue("OpenReportsInBrowser", GetType(Boolean))
        Catch ex As Exception
            Trace.WriteLine("There was some error fetching OpenReportsInBrowser from config file from frm Chart", ex.Message)
        End Try


    End Sub
End Class

<System.Obsolete("Thread.Resume has been deprecated.  Please use other classes in System.Threading, such as Monitor, Mutex, Event, and Semaphore, to synchronize Threads or protect resources.  http://go.microsoft.com/fwlink/?linkid=14202", False)> _
<System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, ControlThread:=True)> _
Public Class IEEvents


    ''' <summary>
    ''' Set by frmChart's Activated handler to the form that created this object.
    ''' </summary>
    Public lobjCallingForm As frmChart
    Private icp As System.Runtime.InteropServices.UCOMIConnectionPoint
    Private cookie As Integer = -1
    Public Sub New(ByRef ie As AxSHDocVw.AxWebBrowser, ByVal pstrUrl As String)
    End Sub
End Class
