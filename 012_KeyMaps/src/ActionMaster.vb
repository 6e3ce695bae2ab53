''' <summary>
''' An action a form does on a key: ActionID, the Name shown in the key-mapping dialog and the
''' Code the form dispatches on (e.g. "ORDERBOOK").
''' </summary>
Public Class ActionMaster
    Private mintActionID As Integer
    Private mstrName As String
    Private mstrCode As String

    Public Sub New(ByVal pintActionID As Integer, ByVal pstrName As String, ByVal pstrCode As String)
        mintActionID = pintActionID
        mstrName = pstrName
        mstrCode = pstrCode
    End Sub

    Public ReadOnly Property ActionID() As Integer
        Get
            Return mintActionID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    ''' <summary>The key the action has until the user maps another.</summary>
    Public Property DefaultKey As Keys

    Public ReadOnly Property Code() As String
        Get
            Return mstrCode
        End Get
    End Property
End Class
