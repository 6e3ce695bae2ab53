' Stand-in trading server: one posted servlet call.
''' <summary>The servlet name, the posted name/value pairs and the session of its login key.</summary>
Public Class ServletRequest
    Public ReadOnly Servlet As String
    Public ReadOnly Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Store As DataStore
    Public ReadOnly Host As ServerHost

    Public Sub New(ByVal pstrServlet As String, ByVal pstrBody As String, ByVal pobjHost As ServerHost)
        Servlet = pstrServlet
        Host = pobjHost
        Store = pobjHost.Store
        For Each lstrPair As String In If(pstrBody, "").Split("&"c)
            If lstrPair.Length = 0 Then Continue For
            Dim lintEq As Integer = lstrPair.IndexOf("="c)
            Dim lstrName As String = Net.WebUtility.UrlDecode(If(lintEq < 0, lstrPair, lstrPair.Substring(0, lintEq))).Trim()
            Dim lstrValue As String = If(lintEq < 0, "", Net.WebUtility.UrlDecode(lstrPair.Substring(lintEq + 1)))
            ' Empty names (the terminal's spare slots) carry nothing; the first of a repeated name wins.
            If lstrName.Length > 0 AndAlso Not Values.ContainsKey(lstrName) Then Values(lstrName) = lstrValue
        Next
    End Sub

    ''' <summary>The posted value, or "" when the name was not posted.</summary>
    Default Public ReadOnly Property Item(ByVal pstrName As String) As String
        Get
            Dim lstrValue As String = Nothing
            If pstrName IsNot Nothing AndAlso Values.TryGetValue(pstrName, lstrValue) Then Return lstrValue
            Return ""
        End Get
    End Property

    ''' <summary>The session of the posted LoginKey, or Nothing.</summary>
    Public Function Session() As TraderSession
        Return Store.FindSession(Item(ServerNames.LoginKeyName))
    End Function
End Class
