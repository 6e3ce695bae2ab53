''' <summary>
''' The key of one action of one form for the user: KeyCode is the key's text as the dialog shows
''' it (KeyData.ToString, e.g. "F6, Alt"), KeyData its value; a blank KeyCode means no key.
''' </summary>
Public Class FormKeyMapping
    Public Property FormID As Integer
    Public Property ActionCode As Integer
    Public Property ActionName As String = ""
    Public Property KeyCode As String = ""
    Public Property KeyData As Integer
    Public Property IsModifiable As Boolean = True

    Public Overrides Function ToString() As String
        Return ActionName
    End Function
End Class
