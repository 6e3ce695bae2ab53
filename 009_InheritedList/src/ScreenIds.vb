''' <summary>
''' One line of ScreenId.txt ("id,name") in the screen combo of the Select Columns dialog.
''' </summary>
Public Class ScreenIds
    Private mlngScreenId As Long
    Private mstrScreenName As String

    Public Sub New(ByVal plngScreenId As Long, ByVal pstrScreenName As String)
        mlngScreenId = plngScreenId
        mstrScreenName = pstrScreenName
    End Sub

    Public ReadOnly Property ScreenId() As Long
        Get
            Return mlngScreenId
        End Get
    End Property

    Public ReadOnly Property ScreenName() As String
        Get
            Return mstrScreenName
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            Return mstrScreenName
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrScreenName
    End Function
End Class
