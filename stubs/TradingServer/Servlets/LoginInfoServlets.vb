' Stand-in trading server: the logged-in users servlets of frmListLoginInfo (list, force log-off).
''' <summary>
''' CurrentlyLoggedInUser lists the sessions the server holds, one row per login (login log id
''' first, as the screen sends it back); DeleteLoginLog ends the sessions of the posted login log
''' ids ("loginlogid", comma separated), so their login keys are refused from then on.
''' </summary>
Public NotInheritable Class LoginInfoServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register("CurrentlyLoggedInUser", AddressOf CurrentlyLoggedInUser)
        pobjRegistry.Register("DeleteLoginLog", AddressOf DeleteLoginLog)
    End Sub

    Public Shared Function CurrentlyLoggedInUser(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjRows As IEnumerable(Of String()) = r.Store.Sessions().OrderBy(Function(s) s.LoginLogId).Select(Function(s) New String() {
            CStr(s.LoginLogId), s.User.LoginId, s.User("BackOfficeId"), (s.User("FirstName") & " " & s.User("LastName")).Trim(), s.User("UserType"),
            s.LoginTime.ToString("dd-MM-yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture),
            s.LastSeen.ToString("dd-MM-yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)})
        Return ListLayout.Build({"Login Log Id", "Login Id", "Back Office Id", "Name", "User Type", "Login Time", "Last Active"},
                                {"SRNO", "SLAO", "SLAO", "SLAO", "SLAO", "SLAO", "SLAO"}, lobjRows)
    End Function

    Public Shared Function DeleteLoginLog(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjIds As List(Of String) = r("loginlogid").Split(","c).Select(Function(x) x.Trim()).Where(Function(x) x.Length > 0).ToList()
        If lobjIds.Count = 0 Then Return "1|No login selected|0"
        Dim lobjSessions As List(Of TraderSession) = r.Store.Sessions().Where(Function(s) lobjIds.Contains(CStr(s.LoginLogId))).ToList()
        If lobjSessions.Count < lobjIds.Count Then Return "1|Login " & String.Join(",", lobjIds.Where(Function(x) Not lobjSessions.Any(Function(s) CStr(s.LoginLogId) = x))) & " is not logged in|0"
        For Each lobjSession As TraderSession In lobjSessions
            r.Store.EndSession(lobjSession.LoginKey)
        Next
        Return "0|" & String.Join(",", lobjSessions.Select(Function(s) s.User.LoginId)) & " logged off|0"
    End Function
End Class
