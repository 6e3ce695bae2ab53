Partial Public Class UtilitiesHelper

    ''' <summary>
    ''' The logged-in user as the login reply describes it (filled by the login screen), shared by
    ''' every screen through GETInstance.
    ''' </summary>
    <Serializable()> _
    Public Class UtilityLoginDetails

        ''' <summary>
        ''' Created on the first GETInstance call and then reused. Nothing in this class resets it,
        ''' so one login's values stay until overwritten.
        ''' </summary>
        Private Shared mobjInstance As UtilityLoginDetails

        Public Shared ReadOnly Property GETInstance() As UtilityLoginDetails
            Get
                If mobjInstance Is Nothing Then mobjInstance = New UtilityLoginDetails
                Return mobjInstance
            End Get
        End Property

        ''' <summary>
        ''' The plain properties are set independently. Nothing here keeps NumberOfSubUsers equal to
        ''' the lengths of the sub-user arrays.
        ''' </summary>
        Public Property UserId As Long
        Public Property UserLoginId As String = ""
        Public Property UserBackOfficeId As String = ""
        Public Property UserType As String = ""
        Public Property LoginKeyValue As String = ""
        Public Property DefaultMWID As String = ""
        Public Property LoginDone As Boolean
        Public Property HasSubUsers As Boolean
        Public Property NumberOfSubUsers As Integer
        ''' <summary>
        ''' The arrays default to Nothing until the login fills them, so readers must check for
        ''' Nothing before looping.
        ''' </summary>
        Public Property SubUserIds As String()
        Public Property SubUserLoginIds As String()
        Public Property SubUserBackOfficeIds As String()
        Public Property SubUserDetailsForSmartSearch As UserDetails()
        Public Property InstitutionalClients As UserDetails()

    End Class

End Class
