' Stand-in trading server: login and session servlets (login, server parameters, action rights,
' password change, transaction password check, forgotten password).
''' <summary>
''' Replies are records split by "~", fields by "|"; record 0 is status|message (0 = success).
''' Every reply is worked out from the posted values and the users, watches, indices, actions and
''' parameters the server holds.
''' </summary>
Public NotInheritable Class SessionServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register("/LoginServlet", AddressOf Login)
        pobjRegistry.Register("/ParametersServlet", AddressOf Parameters)
        pobjRegistry.Register("/GetActionsForUser", AddressOf ActionsForUser)
        pobjRegistry.Register(ServerNames.Get("ChangePassword", "SERVLET_NAME_PASSWORD", "ChangePassword"), AddressOf ChangePassword)
        pobjRegistry.Register(ServerNames.Get("ChangePassword", "SERVLET_NAME_TRANS_PASSWORD", "ChangeTransactionPassword"), AddressOf ChangeTransactionPassword)
        pobjRegistry.Register("ValidateTransactionPassword", AddressOf ValidateTransactionPassword)
        pobjRegistry.Register(ServerNames.Get("UserConstants", "SERVLET_ForgotPassword", "ForgotPassword"), AddressOf ForgotPassword)
    End Sub

    Private Shared Function YesNo(ByVal pstrValue As String) As String
        Return If(pstrValue.Trim().ToUpperInvariant() = "Y", "Y", "N")
    End Function

    ''' <summary>
    ''' Checks login id, password (and back-office id / transaction password when posted) and
    ''' answers the 8 records of frmLogin.LOGIN_RESPONSE: result, details (LOGIN_DETAILS_RECD),
    ''' market watches id^name, unused, sub-users id^login^backoffice^first^last^participant, password expiry Y|msg or N|,
    ''' exchange^market pairs, indices Id^Source^Segment^Label^Name^DisplayInfo^Value^Change.
    ''' </summary>
    Public Shared Function Login(ByVal r As ServletRequest) As String
        Dim lstrLoginId As String = r(ServerNames.Get("UserBean", "f_LoginId", "USLoginId"))
        Dim lstrPassword As String = r(ServerNames.Get("UserBean", "f_Password", "USPassword"))
        Dim lstrBackOfficeId As String = r(ServerNames.Get("UserBean", "f_BackOfficeId", "USBackOfficeId")).Trim()
        Dim lstrTransPassword As String = r(ServerNames.Get("UserBean", "f_TransactionPassword", "USTransactionPassword"))

        Dim lobjUser As TraderUser = r.Store.FindUser(lstrLoginId)
        If lobjUser Is Nothing OrElse lobjUser("Password") <> lstrPassword Then
            Return "1|Invalid Login Id or Password|0"
        End If
        If lstrBackOfficeId.Length > 0 AndAlso Not String.Equals(lstrBackOfficeId, lobjUser("BackOfficeId"), StringComparison.OrdinalIgnoreCase) Then
            Return "1|Invalid Back Office Id for " & lobjUser.LoginId & "|0"
        End If
        If lobjUser("Status").ToUpperInvariant() <> "A" Then
            Return "1|User " & lobjUser.LoginId & " is disabled|0"
        End If
        If YesNo(lobjUser("AskTransactionPassword")) = "Y" AndAlso lstrTransPassword.Length > 0 AndAlso lstrTransPassword <> lobjUser("TransactionPassword") Then
            Return "1|Invalid Transaction Password|0"
        End If

        Dim lobjSession As TraderSession = r.Store.NewSession(lobjUser)
        Dim lobjRecords As New List(Of String)
        lobjRecords.Add("0|Login Successful")
        lobjRecords.Add(String.Join("|", New String() {
            CStr(lobjUser.UserId), lobjSession.LoginKey, lobjUser("FirstName"), lobjUser("LastName"), lobjUser("BackOfficeId"),
            lobjUser("UserType"), YesNo(lobjUser("AllowDownload")), "N", "N", YesNo(lobjUser("Speculative")), YesNo(lobjUser("ProOrders")),
            lobjUser("BrokerId"), YesNo(lobjUser("InstitutionalOrders")), YesNo(lobjUser("DownloadScripts")), YesNo(lobjUser("AskTransactionPassword"))}))
        SyncLock r.Store.SyncRoot
            lobjRecords.Add(String.Join("|", r.Store.MarketWatches.Where(Function(w) w.UserId = lobjUser.UserId).Select(Function(w) w.Id & "^" & w.Name)))
            lobjRecords.Add("")
            lobjRecords.Add(String.Join("|", r.Store.Users.Where(Function(u) u.ParentUserId = lobjUser.UserId).Select(Function(u) String.Join("^", New String() {CStr(u.UserId), u.LoginId, u("BackOfficeId"), u("FirstName"), u("LastName"), u("ParticipantCode")}))))
            Dim lintValidDays As Integer = CInt(r.Store.Parameter("PASSWORDVALIDDAYS", "14"))
            If lobjUser.PasswordExpired(lintValidDays) Then
                lobjRecords.Add("Y|Your password has expired. Please change it.")
            Else
                lobjRecords.Add("N|")
            End If
            lobjRecords.Add(String.Join("|", lobjUser.Exchanges))
            lobjRecords.Add(String.Join("|", r.Store.Indices.Select(Function(x) String.Join("^", New String() {x.Id, x.Source, x.Segment, x.Label, x.Name, x.DisplayInfo, x.Value.ToString("0.00", Globalization.CultureInfo.InvariantCulture), x.Change.ToString("0.00", Globalization.CultureInfo.InvariantCulture)}))))
        End SyncLock
        Return String.Join("~", lobjRecords)
    End Function

    ''' <summary>
    ''' Record 1 carries the connection settings at frmLogin.UserSettingsEnum positions: 3 Server,
    ''' 4 ConnectionMode, 5 BroadcastMode, 6 InteractiveIP, 7 BroadcastServerIP, 8 BroadcastReceiveIP,
    ''' 9 BroadcastReceivePort, 10-15 FTP (blank: keep the terminal's), 16 HttpCompressed,
    ''' 17 SocketCompressed, 23-29 market-watch limits, tickers, socket pools, scrip file location.
    ''' </summary>
    Public Shared Function Parameters(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim s As ServerSettings = r.Host.Settings
        Dim f(29) As String
        For i As Integer = 0 To f.Length - 1
            f(i) = ""
        Next
        f(3) = s.HttpAddress
        f(4) = "LOCALLAN"
        f(5) = "TCP"
        f(6) = s.InteractiveAddress
        f(7) = s.BroadcastAddress
        f(8) = s.HeartBeatAddress
        f(9) = CStr(ServerSettings.PortOf(s.HeartBeatAddress))
        f(16) = r.Store.Parameter("HTTPCOMPRESSED", "")
        f(17) = r.Store.Parameter("SOCKETCOMPRESSED", "N")
        f(23) = r.Store.Parameter("MARKETWATCHMAXOPENLIMIT", "")
        f(24) = r.Store.Parameter("MARKETWATCHTOKENLIMITPERMW", "")
        f(25) = r.Store.Parameter("TICKERBSEVISIBLE", "")
        f(26) = r.Store.Parameter("TICKERNSEVISIBLE", "")
        f(27) = r.Store.Parameter("SOCKPOOLINTERACTIVE", "")
        f(28) = r.Store.Parameter("SOCKPOOLBROADCAST", "")
        f(29) = r.Store.Parameter("HTTPSCRIPFILELOCATION", "")
        Return "0|~" & String.Join("|", f)
    End Function

    ''' <summary>One record actionId|G (granted to the user's type) or actionId|D per action of actions.txt.</summary>
    Public Shared Function ActionsForUser(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrType As String = lobjSession.User("UserType")
        Dim lobjRecords As New List(Of String)
        lobjRecords.Add("0|")
        For Each larrAction As String() In r.Store.Actions
            Dim lstrTypes As String = If(larrAction.Length > 2, larrAction(2), "*")
            Dim lblnGranted As Boolean = lstrTypes = "*" OrElse lstrTypes.Split(","c).Any(Function(t) t.Trim() = lstrType)
            lobjRecords.Add(larrAction(0) & "|" & If(lblnGranted, "G", "D"))
        Next
        Return String.Join("~", lobjRecords)
    End Function

    ''' <summary>Old password must match; new and confirm must agree, be non-empty and differ from the old.</summary>
    Private Shared Function ChangeSecret(ByVal r As ServletRequest, ByVal pstrColumn As String, ByVal pstrWhat As String) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrOld As String = r(ServerNames.Get("ChangePassword", "OLD_PASSWORD", "OldPassword"))
        Dim lstrNew As String = r(ServerNames.Get("ChangePassword", "NEW_PASSWORD", "NewPassword"))
        Dim lstrConfirm As String = r(ServerNames.Get("ChangePassword", "CONFIRM_PASSWORD", "ConfirmPassword"))
        Dim lobjUser As TraderUser = lobjSession.User
        SyncLock r.Store.SyncRoot
            If lobjUser(pstrColumn) <> lstrOld Then Return "1|Old " & pstrWhat & " is not correct|0"
            If lstrNew.Trim().Length = 0 Then Return "1|New " & pstrWhat & " is required|0"
            If lstrNew <> lstrConfirm Then Return "1|New " & pstrWhat & " and Confirm " & pstrWhat & " are not equal|0"
            If lstrNew = lstrOld Then Return "1|New " & pstrWhat & " must differ from the old one|0"
            lobjUser(pstrColumn) = lstrNew
            If pstrColumn = "Password" Then lobjUser("PasswordChangedOn") = Date.Today.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            r.Store.SaveUsers()
        End SyncLock
        Return "0|" & pstrWhat & " changed successfully|0"
    End Function

    Public Shared Function ChangePassword(ByVal r As ServletRequest) As String
        Return ChangeSecret(r, "Password", "Password")
    End Function

    Public Shared Function ChangeTransactionPassword(ByVal r As ServletRequest) As String
        Return ChangeSecret(r, "TransactionPassword", "Transaction Password")
    End Function

    Public Shared Function ValidateTransactionPassword(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        If r("usertransactionpassword") = lobjSession.User("TransactionPassword") Then Return "0|Transaction Password accepted|0"
        Return "1|Invalid Transaction Password|0"
    End Function

    ''' <summary>Records the request in password_requests.txt of the data folder (the stand-in sends no mail).</summary>
    Public Shared Function ForgotPassword(ByVal r As ServletRequest) As String
        Dim lstrLoginId As String = r(ServerNames.Get("UserConstants", "PARAMLoginID", "USLoginId"))
        ' The login form's box for this is named after the back-office id, so either id is taken.
        Dim lobjUser As TraderUser = r.Store.FindUser(lstrLoginId)
        If lobjUser Is Nothing Then
            SyncLock r.Store.SyncRoot
                lobjUser = r.Store.Users.FirstOrDefault(Function(u) String.Equals(u("BackOfficeId"), lstrLoginId.Trim(), StringComparison.OrdinalIgnoreCase))
            End SyncLock
        End If
        If lobjUser Is Nothing Then Return "1|No user with Login Id " & lstrLoginId & "|0"
        SyncLock r.Store.SyncRoot
            File.AppendAllText(Path.Combine(r.Store.DataFolder, "password_requests.txt"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "|" & lobjUser.LoginId & Environment.NewLine)
        End SyncLock
        Return "0|Your request is registered. The password of " & lobjUser.LoginId & " will be sent to the registered e-mail address.|0"
    End Function
End Class
