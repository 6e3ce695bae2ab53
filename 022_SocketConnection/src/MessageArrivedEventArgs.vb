''' <summary>
''' One message pushed by the server (or queued for Excel): the whole "|"-separated text and its
''' field 0, the message code (61 market watch, 60 market by price, 72 index, ...).
''' </summary>
Public Class MessageArrivedEventArgs
    Inherits EventArgs

    Private ReadOnly mstrMessageString As String
    Private ReadOnly mstrMessageCode As String

    Public Sub New(ByVal pstrMessage As String)
        mstrMessageString = If(pstrMessage, "")
        Dim lintPipe As Integer = mstrMessageString.IndexOf("|"c)
        If lintPipe < 0 Then
            mstrMessageCode = mstrMessageString.Trim()
        Else
            mstrMessageCode = mstrMessageString.Substring(0, lintPipe).Trim()
        End If
    End Sub

    Public ReadOnly Property MessageCode() As String
        Get
            Return mstrMessageCode
        End Get
    End Property

    Public ReadOnly Property MessageString() As String
        Get
            Return mstrMessageString
        End Get
    End Property
End Class
