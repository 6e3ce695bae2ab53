''' <summary>
''' A form whose keys can be mapped: ID, the form's Name (as GUI.cmpForm knows it) and the
''' description shown in the key-mapping dialog.
''' </summary>
Public Class FormMaster
    Private mintID As Integer
    Private mstrName As String
    Private mstrDescription As String

    Public Sub New(ByVal pintID As Integer, ByVal pstrName As String, ByVal pstrDescription As String)
        mintID = pintID
        mstrName = pstrName
        mstrDescription = pstrDescription
    End Sub

    Public ReadOnly Property ID() As Integer
        Get
            Return mintID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return mstrDescription
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrDescription
    End Function
End Class
