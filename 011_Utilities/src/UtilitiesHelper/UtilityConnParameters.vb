Partial Public Class UtilitiesHelper

    ''' <summary>
    ''' Where and how the application server is reached (from the connection settings) and the
    ''' session key the login returns, handed to the HTTP helpers.
    ''' </summary>
    <Serializable()> _
    Public Class UtilityConnParameters

        Private Shared mobjInstance As UtilityConnParameters

        Public Shared ReadOnly Property GetInstance() As UtilityConnParameters
            Get
                If mobjInstance Is Nothing Then mobjInstance = New UtilityConnParameters
                Return mobjInstance
            End Get
        End Property

        Public Property SERVER As String = ""
        Public Property PROXYSERVER As String = ""
        Public Property PROXYPORT As String = ""
        Public Property PROXYUSER As String = ""
        Public Property PROXYPASSWORD As String = ""
        Public Property ThickClientParameter As String = "Thick Client"
        Public Property ThickClientValue As String = "Y"
        Public Property LoginKeyName As String = "LoginKey"
        Public Property LoginKeyValue As String = ""
        Public Property UserId As Long

    End Class

End Class
