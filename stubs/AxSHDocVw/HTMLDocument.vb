' Stand-in for the mshtml interop interfaces the terminal's web screens call (IHTMLDocument2.parentWindow,
' IHTMLWindow2.execScript), as the AxWebBrowser stand-in's document. No script runs: each call is recorded.

Namespace mshtml

    Public Interface IHTMLDocument2
        ReadOnly Property parentWindow As IHTMLWindow2
    End Interface

    Public Interface IHTMLWindow2
        Function execScript(ByVal code As String, Optional ByVal language As String = "JScript") As Object
    End Interface

    Public Class HTMLDocument
        Implements IHTMLDocument2, IHTMLWindow2

        ''' <summary>the scripts run on the page, in order</summary>
        Public ReadOnly Scripts As New List(Of String)

        Public ReadOnly Property parentWindow As IHTMLWindow2 Implements IHTMLDocument2.parentWindow
            Get
                Return Me
            End Get
        End Property

        Public Function execScript(ByVal code As String, Optional ByVal language As String = "JScript") As Object Implements IHTMLWindow2.execScript
            Scripts.Add(code)
            Return Nothing
        End Function
    End Class

End Namespace
