' Stand-in trading server: the user and profile searches (015 frmUserSearch, frmProfileSearch),
' answered from the users the server holds.
''' <summary>
''' SearchUsers: the users under the logged-in user (itself included) whose login or back-office id
''' holds the posted "user" text (blank = all), as a list with the columns "Id", "Login Id" and
''' "BackOffice Id" the form reads by name. SearchProfiles: the server keeps no profiles of its own,
''' so each user type of those users is a profile ("Profile Id" = the type, "Profile Name" = its name
''' among Constants.UserBean's USER_TYPE_ codes), filtered by the posted "profile" text.
''' </summary>
Public NotInheritable Class SearchServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register("SearchUsers", AddressOf SearchUsers)
        pobjRegistry.Register("SearchProfiles", AddressOf SearchProfiles)
    End Sub

    Private Shared Function Holds(ByVal pstrValue As String, ByVal pstrPart As String) As Boolean
        Return If(pstrValue, "").IndexOf(pstrPart.Trim(), StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Shared Function UsersUnder(ByVal r As ServletRequest, ByVal pobjViewer As TraderUser) As List(Of TraderUser)
        Dim lobjBook As OrderBook = OrderBook.Of(r.Host)
        SyncLock r.Store.SyncRoot
            Return r.Store.Users.Where(Function(u) lobjBook.IsVisibleTo(u, pobjViewer)).OrderBy(Function(u) u.UserId).ToList()
        End SyncLock
    End Function

    Public Shared Function SearchUsers(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrPart As String = r(ServerNames.Get("SearchConstants", "PARAMUSER", "user"))
        Dim lobjRows As List(Of String()) = UsersUnder(r, lobjSession.User).
            Where(Function(u) Holds(u.LoginId, lstrPart) OrElse Holds(u("BackOfficeId"), lstrPart)).
            Select(Function(u) New String() {CStr(u.UserId), u.LoginId, u("BackOfficeId"), u("FirstName"), u("LastName")}).ToList()
        Return ListLayout.Build({"Id", "Login Id", "BackOffice Id", "First Name", "Last Name"}, {"SLN", "SLA", "SLA", "SLA", "SLA"}, lobjRows)
    End Function

    ''' <summary>The name of a user type: the USER_TYPE_ member of Constants.UserBean that holds it ("3" -> "Administrator").</summary>
    Private Shared Function TypeName(ByVal pstrType As String) As String
        Dim lobjType As Type = Type.GetType("Constants.UserBean, Constants", False)
        If lobjType IsNot Nothing Then
            For Each lobjField As FieldInfo In lobjType.GetFields(BindingFlags.Public Or BindingFlags.Static)
                If lobjField.Name.StartsWith("USER_TYPE_") AndAlso CStr(lobjField.GetValue(Nothing)) = pstrType Then
                    Return Globalization.CultureInfo.InvariantCulture.TextInfo.ToTitleCase(lobjField.Name.Substring("USER_TYPE_".Length).ToLowerInvariant())
                End If
            Next
        End If
        Return "Type " & pstrType
    End Function

    Public Shared Function SearchProfiles(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrPart As String = r(ServerNames.Get("SearchConstants", "PARAMPROFILENAME", "profile"))
        Dim lobjRows As List(Of String()) = UsersUnder(r, lobjSession.User).Select(Function(u) u("UserType")).Where(Function(t) t.Length > 0).Distinct().
            OrderBy(Function(t) Val(t)).Select(Function(t) New String() {t, TypeName(t)}).Where(Function(p) Holds(p(1), lstrPart)).ToList()
        Return ListLayout.Build({"Profile Id", "Profile Name"}, {"SLN", "SLA"}, lobjRows)
    End Function
End Class
