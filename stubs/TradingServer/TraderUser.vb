' Stand-in trading server: one user of data/users.txt.
''' <summary>A user the stand-in knows, one line of users.txt (fields in Columns order).</summary>
Public Class TraderUser
    Public Shared ReadOnly Columns() As String = {"UserId", "LoginId", "Password", "TransactionPassword", "FirstName", "LastName", "BackOfficeId", "UserType", "Status", "AllowDownload", "Speculative", "ProOrders", "BrokerId", "InstitutionalOrders", "DownloadScripts", "AskTransactionPassword", "PasswordChangedOn", "ParentUserId", "Exchanges", "ParticipantCode"}

    Public Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Shared Function Parse(ByVal pstrLine As String) As TraderUser
        Dim larrFields() As String = pstrLine.Split("|"c)
        Dim lobjUser As New TraderUser
        For i As Integer = 0 To Columns.Length - 1
            lobjUser.Values(Columns(i)) = If(i < larrFields.Length, larrFields(i).Trim(), "")
        Next
        Return lobjUser
    End Function

    Public Function ToLine() As String
        Return String.Join("|", Columns.Select(Function(c) Values(c)))
    End Function

    Default Public Property Item(ByVal pstrColumn As String) As String
        Get
            Dim lstrValue As String = Nothing
            If Values.TryGetValue(pstrColumn, lstrValue) Then Return lstrValue
            Return ""
        End Get
        Set(ByVal value As String)
            Values(pstrColumn) = value
        End Set
    End Property

    Public ReadOnly Property UserId() As Long
        Get
            Return CLng(Item("UserId"))
        End Get
    End Property

    Public ReadOnly Property LoginId() As String
        Get
            Return Item("LoginId")
        End Get
    End Property

    Public ReadOnly Property ParentUserId() As Long
        Get
            Dim llngId As Long
            Long.TryParse(Item("ParentUserId"), llngId)
            Return llngId
        End Get
    End Property

    ''' <summary>Valid exchange^market pairs of the user.</summary>
    Public ReadOnly Property Exchanges() As String()
        Get
            Return Item("Exchanges").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    ''' <summary>True when the password was last changed more than pintValidDays days ago (blank = never expires).</summary>
    Public Function PasswordExpired(ByVal pintValidDays As Integer) As Boolean
        Dim ldtmChanged As Date
        If pintValidDays <= 0 OrElse Not Date.TryParseExact(Item("PasswordChangedOn"), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ldtmChanged) Then Return False
        Return (Date.Today - ldtmChanged).TotalDays > pintValidDays
    End Function
End Class
