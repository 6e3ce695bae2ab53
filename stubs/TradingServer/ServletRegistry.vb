' Stand-in trading server: servlet name -> handler.
''' <summary>
''' Servlets by name, case-insensitive, without a leading "/" (the terminal sends both forms).
''' Each group of servlets registers itself from its own file (Servlets/*.vb).
''' </summary>
Public Class ServletRegistry
    Public Delegate Function ServletHandler(ByVal pobjRequest As ServletRequest) As String
    Private ReadOnly mobjHandlers As New Dictionary(Of String, ServletHandler)(StringComparer.OrdinalIgnoreCase)

    Public Shared Function NormalName(ByVal pstrServlet As String) As String
        Dim lstrName As String = If(pstrServlet, "").Trim().Trim("/"c)
        Dim lintSlash As Integer = lstrName.LastIndexOf("/"c)
        If lintSlash >= 0 Then lstrName = lstrName.Substring(lintSlash + 1)
        Return lstrName
    End Function

    Public Sub Register(ByVal pstrServlet As String, ByVal pobjHandler As ServletHandler)
        mobjHandlers(NormalName(pstrServlet)) = pobjHandler
    End Sub

    Public Function Handle(ByVal pobjRequest As ServletRequest) As String
        Dim lobjHandler As ServletHandler = Nothing
        If Not mobjHandlers.TryGetValue(NormalName(pobjRequest.Servlet), lobjHandler) Then
            Return "1|Servlet " & NormalName(pobjRequest.Servlet) & " is not served by the stand-in server|0"
        End If
        Return lobjHandler(pobjRequest)
    End Function

    Public ReadOnly Property Names() As IEnumerable(Of String)
        Get
            Return mobjHandlers.Keys
        End Get
    End Property
End Class
