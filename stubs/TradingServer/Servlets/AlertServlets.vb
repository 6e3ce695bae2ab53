' Stand-in trading server: the user alert servlets (frmListUserAlerts, frmUserAlerts), alerts kept
' as posted in data/useralerts.txt (made on the first save).
''' <summary>
''' AddUserAlert / EditUserAlert keep every posted name/value pair of the alert: the UA* fields as
''' the alert, the UAD*&lt;n&gt; fields as its n-th price condition. PreEditUserAlert gives them back
''' (record 2 names, 3 values, 4 the condition count, 5 condition names, 6.. conditions);
''' PreAddUserAlert lists the indices one may alert on; ListUserAlerts and DeleteUserAlert work on
''' the logged-in user's alerts.
''' </summary>
Public NotInheritable Class AlertServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Const FILE_NAME As String = "useralerts.txt"
    Private Shared ReadOnly mobjFileLock As New Object

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("UserAlertBean", "SERVLET_LIST_USERALERTS", "ListUserAlerts"), AddressOf ListAlerts)
        pobjRegistry.Register(ServerNames.Get("UserAlertBean", "SERVLET_PREADD_USERALERT", "PreAddUserAlert"), AddressOf PreAdd)
        pobjRegistry.Register(ServerNames.Get("UserAlertBean", "SERVLET_PREEDIT_USERALERT", "PreEditUserAlert"), AddressOf PreEdit)
        pobjRegistry.Register(ServerNames.Get("UserAlertBean", "SERVLET_ADD_USERALERT", "AddUserAlert"), Function(r) Save(r, False))
        pobjRegistry.Register(ServerNames.Get("UserAlertBean", "SERVLET_EDIT_USERALERT", "EditUserAlert"), Function(r) Save(r, True))
        pobjRegistry.Register(ServerNames.Get("UserAlertBean", "SERVLET_DELETE_USERALERT", "DeleteUserAlert"), AddressOf Delete)
    End Sub

    Public Shared Function IdName() As String
        Return ServerNames.Get("UserAlertBean", "f_Id", "UAID")
    End Function

    Private Shared Function DetailPrefix() As String
        Return "UAD"
    End Function

    ''' <summary>All alerts: one line each, "name=value" pairs URL-encoded and joined by "&amp;"; USID is the owner.</summary>
    Private Shared Function Load(ByVal r As ServletRequest) As List(Of Dictionary(Of String, String))
        Return Load(r.Store)
    End Function

    Private Shared Function Load(ByVal pobjStore As DataStore) As List(Of Dictionary(Of String, String))
        Dim lobjAlerts As New List(Of Dictionary(Of String, String))
        Dim lstrPath As String = Path.Combine(pobjStore.DataFolder, FILE_NAME)
        If Not File.Exists(lstrPath) Then Return lobjAlerts
        For Each lstrLine As String In File.ReadAllLines(lstrPath)
            If lstrLine.Trim().Length = 0 OrElse lstrLine.StartsWith("#") Then Continue For
            Dim lobjAlert As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each lstrPair As String In lstrLine.Split("&"c)
                Dim lintEq As Integer = lstrPair.IndexOf("="c)
                If lintEq > 0 Then lobjAlert(Net.WebUtility.UrlDecode(lstrPair.Substring(0, lintEq))) = Net.WebUtility.UrlDecode(lstrPair.Substring(lintEq + 1))
            Next
            lobjAlerts.Add(lobjAlert)
        Next
        Return lobjAlerts
    End Function

    ''' <summary>Every stored alert, as Load reads it (for AlertWatch).</summary>
    Public Shared Function Stored(ByVal pobjStore As DataStore) As List(Of Dictionary(Of String, String))
        SyncLock mobjFileLock
            Return Load(pobjStore)
        End SyncLock
    End Function

    Private Shared Sub Store(ByVal r As ServletRequest, ByVal pobjAlerts As List(Of Dictionary(Of String, String)))
        Dim lobjLines As New List(Of String) From {"# user alerts as posted (AlertServlets)"}
        lobjLines.AddRange(pobjAlerts.Select(Function(a) String.Join("&", a.Select(Function(p) Net.WebUtility.UrlEncode(p.Key) & "=" & Net.WebUtility.UrlEncode(p.Value)))))
        File.WriteAllLines(Path.Combine(r.Store.DataFolder, FILE_NAME), lobjLines)
    End Sub

    Public Shared Function Value(ByVal pobjAlert As Dictionary(Of String, String), ByVal pstrName As String) As String
        Dim lstrValue As String = Nothing
        If pobjAlert.TryGetValue(pstrName, lstrValue) Then Return lstrValue
        Return ""
    End Function

    ''' <summary>The index of a condition field ("UADValue2" -> 2), or -1 for an alert field.</summary>
    Public Shared Function DetailIndex(ByVal pstrName As String) As Integer
        If Not pstrName.StartsWith(DetailPrefix(), StringComparison.OrdinalIgnoreCase) Then Return -1
        Dim lstrDigits As String = New String(pstrName.Reverse().TakeWhile(Function(c) Char.IsDigit(c)).Reverse().ToArray())
        If lstrDigits.Length = 0 Then Return -1
        Return CInt(lstrDigits)
    End Function

    Private Shared Function OwnAlert(ByVal pobjAlert As Dictionary(Of String, String), ByVal pobjSession As TraderSession) As Boolean
        Return Value(pobjAlert, "USID") = CStr(pobjSession.User.UserId)
    End Function

    Public Shared Function Save(ByVal r As ServletRequest, ByVal pblnEdit As Boolean) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjPosted As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each lobjPair As KeyValuePair(Of String, String) In r.Values
            If lobjPair.Key = ServerNames.LoginKeyName OrElse lobjPair.Key = ServerNames.ThickClientName OrElse lobjPair.Key.ToLowerInvariant() = "compressed" Then Continue For
            lobjPosted(lobjPair.Key) = lobjPair.Value
        Next
        Dim lintConditions As Integer = lobjPosted.Keys.Select(Function(k) DetailIndex(k)).Where(Function(i) i >= 0).Distinct().Count()
        Dim lblnIndex As Boolean = Value(lobjPosted, ServerNames.Get("UserAlertBean", "f_IndexName", "UAIndexName")).Trim().Length > 0
        If Not lblnIndex AndAlso Value(lobjPosted, ServerNames.Get("UserAlertBean", "f_Symbol", "UASymbol")).Trim().Length = 0 Then Return "1|Please select a security, contract or index for the alert|0"
        If lintConditions = 0 Then Return "1|Please select at least one price type for the alert|0"
        SyncLock mobjFileLock
            Dim lobjAlerts As List(Of Dictionary(Of String, String)) = Load(r)
            If pblnEdit Then
                Dim lobjOld As Dictionary(Of String, String) = lobjAlerts.FirstOrDefault(Function(a) Value(a, IdName()) = Value(lobjPosted, IdName()).Trim() AndAlso OwnAlert(a, lobjSession))
                If lobjOld Is Nothing Then Return "1|Alert " & Value(lobjPosted, IdName()) & " not found|0"
                lobjPosted(IdName()) = Value(lobjOld, IdName())
                lobjPosted("USID") = Value(lobjOld, "USID")
                lobjAlerts(lobjAlerts.IndexOf(lobjOld)) = lobjPosted
            Else
                lobjPosted(IdName()) = CStr(lobjAlerts.Select(Function(a) CLng(Val(Value(a, IdName())))).DefaultIfEmpty(0).Max() + 1)
                lobjPosted("USID") = CStr(lobjSession.User.UserId)
                lobjAlerts.Add(lobjPosted)
            End If
            Store(r, lobjAlerts)
            Return "0|Alert " & Value(lobjPosted, IdName()) & If(pblnEdit, " modified", " added") & "|" & Value(lobjPosted, IdName())
        End SyncLock
    End Function

    Public Shared Function PreEdit(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        SyncLock mobjFileLock
            Dim lobjAlert As Dictionary(Of String, String) = Load(r).FirstOrDefault(Function(a) Value(a, IdName()) = r(IdName()).Trim() AndAlso OwnAlert(a, lobjSession))
            If lobjAlert Is Nothing Then Return "1|Alert " & r(IdName()) & " not found|0"
            Dim lobjMain As List(Of KeyValuePair(Of String, String)) = lobjAlert.Where(Function(p) DetailIndex(p.Key) < 0).ToList()
            Dim lobjIndexes As List(Of Integer) = lobjAlert.Keys.Select(Function(k) DetailIndex(k)).Where(Function(i) i >= 0).Distinct().OrderBy(Function(i) i).ToList()
            Dim lobjDetailNames As New List(Of String)
            For Each lstrKey As String In lobjAlert.Keys.Where(Function(k) DetailIndex(k) >= 0)
                Dim lstrName As String = lstrKey.Substring(0, lstrKey.Length - CStr(DetailIndex(lstrKey)).Length)
                If Not lobjDetailNames.Contains(lstrName, StringComparer.OrdinalIgnoreCase) Then lobjDetailNames.Add(lstrName)
            Next
            Dim lstrCount As String = ServerNames.Get("UserAlertDetailBean", "f_Count", "UADCount")
            If Not lobjDetailNames.Contains(lstrCount, StringComparer.OrdinalIgnoreCase) Then lobjDetailNames.Add(lstrCount)
            Dim lobjRecords As New List(Of String) From {"0|", "1|",
                String.Join("|", lobjMain.Select(Function(p) p.Key)), String.Join("|", lobjMain.Select(Function(p) ListLayout.Clean(p.Value))),
                CStr(lobjIndexes.Count), String.Join("|", lobjDetailNames)}
            For Each lintIndex As Integer In lobjIndexes
                lobjRecords.Add(String.Join("|", lobjDetailNames.Select(Function(n) If(String.Equals(n, lstrCount, StringComparison.OrdinalIgnoreCase) AndAlso Not lobjAlert.ContainsKey(n & lintIndex), CStr(lintIndex), ListLayout.Clean(Value(lobjAlert, n & lintIndex))))))
            Next
            Return String.Join("~", lobjRecords)
        End SyncLock
    End Function

    ''' <summary>The indices one may set an alert on: record 0 "0||n", then "id|name" per index from record 2.</summary>
    Public Shared Function PreAdd(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        SyncLock r.Store.SyncRoot
            Dim lobjRecords As New List(Of String) From {"0||" & r.Store.Indices.Count, ""}
            lobjRecords.AddRange(r.Store.Indices.Select(Function(x) ListLayout.Clean(x.Id) & "|" & ListLayout.Clean(x.Name)))
            Return String.Join("~", lobjRecords)
        End SyncLock
    End Function

    Public Shared Function ListAlerts(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjRows As New List(Of String())
        SyncLock mobjFileLock
            For Each lobjAlert As Dictionary(Of String, String) In Load(r).Where(Function(a) OwnAlert(a, lobjSession))
                Dim lstrExchange As String = Value(lobjAlert, "UAEXID")
                If Not (OrderServlets.Fits(r("exchange"), lstrExchange) AndAlso OrderServlets.Fits(r("market"), Value(lobjAlert, "UASegmentId")) AndAlso
                        OrderServlets.Fits(r("symbol"), Value(lobjAlert, "UASymbol")) AndAlso OrderServlets.Fits(r("series"), Value(lobjAlert, "UASeries")) AndAlso
                        OrderServlets.Fits(r("instrumenttype"), Value(lobjAlert, "UAInstrumentName")) AndAlso OrderServlets.Fits(r("optiontype"), Value(lobjAlert, "UAOptionType"))) Then Continue For
                Dim lintExchange As Integer
                Integer.TryParse(lstrExchange, lintExchange)
                lobjRows.Add(New String() {Value(lobjAlert, IdName()), lobjSession.User.LoginId, If(lintExchange > 0, NetPosition.ExchangeName(lintExchange), lstrExchange),
                    Value(lobjAlert, "UASymbol"), Value(lobjAlert, "UASeries"), Value(lobjAlert, "UAInstrumentName"), Value(lobjAlert, "UAIndexName"),
                    CStr(lobjAlert.Keys.Select(Function(k) DetailIndex(k)).Where(Function(i) i >= 0).Distinct().Count()), Value(lobjAlert, "UAValidUpto"), Value(lobjAlert, "UAActive")})
            Next
        End SyncLock
        Return ListLayout.Build({"Id", "User", "Exchange", "Symbol", "Series", "Inst Type", "Index", "Conditions", "Valid Upto", "Active"},
                                {"SLN", "SLA", "SLA", "SLA", "SLA", "SLA", "SLA", "SRN", "SLA", "SLA"}, lobjRows.OrderBy(Function(x) CLng(Val(x(0)))))
    End Function

    ''' <summary>Deletes one of the user's alerts, posted as "ID" (frmListUserAlerts) or UAID.</summary>
    Public Shared Function Delete(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrId As String = If(r("ID").Trim().Length > 0, r("ID").Trim(), r(IdName()).Trim())
        SyncLock mobjFileLock
            Dim lobjAlerts As List(Of Dictionary(Of String, String)) = Load(r)
            Dim lintRemoved As Integer = lobjAlerts.RemoveAll(Function(a) Value(a, IdName()) = lstrId AndAlso OwnAlert(a, lobjSession))
            If lintRemoved = 0 Then Return "1|Alert " & lstrId & " not found|0"
            Store(r, lobjAlerts)
        End SyncLock
        Return "0|Alert " & lstrId & " deleted|1"
    End Function
End Class
