''' <summary>
''' A user as the back-office smart search and the sub-user lists show it. ToString is the combo
''' text and the key callers use to drop repeats; Equals compares users by id.
''' </summary>
<Serializable()> _
Public Class UserDetails
    Public Property UserId As String = ""
    Public Property LoginId As String = ""
    Public Property BackOfficeId As String = ""
    Public Property FirstName As String = ""
    Public Property LastName As String = ""
    Public Property ParticipantCode As String = ""

    Public Overrides Function ToString() As String
        Dim lstrName As String = (FirstName & " " & LastName).Trim
        If lstrName.Length = 0 Then Return BackOfficeId
        Return BackOfficeId & " - " & lstrName
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lobjOther As UserDetails = TryCast(obj, UserDetails)
        If lobjOther Is Nothing Then Return False
        Return String.Equals(UserId, lobjOther.UserId) AndAlso String.Equals(BackOfficeId, lobjOther.BackOfficeId)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return (UserId & "^" & BackOfficeId).GetHashCode
    End Function
End Class
