''' <summary>
''' Holds a group id and name in a list view item that displays the name, so code can read Id and
''' GName back from an item the user selects.
''' </summary>
Public Class Groups
    Inherits System.Windows.Forms.ListViewItem

    Private mlngId As Long
    Private mstrName As String

    Public Sub New(ByVal pintGroupId As Long, ByVal pstrGroupName As String)
        mlngId = pintGroupId
        mstrName = pstrGroupName
        Text = mstrName
    End Sub

    Public ReadOnly Property Id() As Long
        Get
            Return mlngId
        End Get
    End Property

    Public ReadOnly Property GName() As String
        Get
            Return mstrName
        End Get
    End Property

End Class
