Namespace Constants

    ''' <summary>
    ''' Fixed strings of the HTTP envelope that HTTPHelper posts: the protocols callers set and the
    ''' content type of the name/value body.
    ''' </summary>
    Public NotInheritable Class HTTPConstants
        Public Const PROTOCOL_HTTP As String = "http://"
        Public Const PROTOCOL_HTTPS As String = "https://"
        Public Const METHOD_POST As String = "POST"
        Public Const CONTENT_TYPE_FORM As String = "application/x-www-form-urlencoded"
        ''' <summary>Used when TimeOut is not set (milliseconds).</summary>
        Public Const DEFAULT_TIMEOUT As Integer = 60000
        ''' <summary>Reply handed back when the request fails: status 1, message, no rows.</summary>
        Public Const ERROR_REPLY_FORMAT As String = "1|{0}|0"

        Private Sub New()
        End Sub
    End Class

End Namespace
