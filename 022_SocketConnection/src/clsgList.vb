''' <summary>
''' The clients of a ServerSocket by index. Entries are never removed, so a position is the
''' client's intIndex; a closed client stays with Connected = False.
''' </summary>
Public Class clsgList
    Private ReadOnly mobjItems As New List(Of clsgState)

    Public ReadOnly Property Count() As Integer
        Get
            SyncLock mobjItems
                Return mobjItems.Count
            End SyncLock
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal pintIndex As Integer) As clsgState
        Get
            SyncLock mobjItems
                If pintIndex < 0 OrElse pintIndex >= mobjItems.Count Then Return Nothing
                Return mobjItems(pintIndex)
            End SyncLock
        End Get
    End Property

    ''' <summary>Adds a client and gives it the next index.</summary>
    Friend Function Add(ByVal pobjClient As Net.Sockets.TcpClient) As clsgState
        SyncLock mobjItems
            Dim lobjState As New clsgState(pobjClient, mobjItems.Count)
            mobjItems.Add(lobjState)
            Return lobjState
        End SyncLock
    End Function
End Class
