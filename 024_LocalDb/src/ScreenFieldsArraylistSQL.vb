''' <summary>
''' Holds ScreenSQL.ScreenField items and finds one by display name, compared after trimming and
''' upper-casing both sides; the match's Position is returned, or 0 when no item matches, and any
''' item of another type makes the cast throw.
''' </summary>
Public Class ScreenFieldsArraylistSQL
    Inherits ArrayList


    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByVal lobjObject As Object)
        MyBase.Add(lobjObject)
    End Sub

    Public Function FetchPositionBasedOnName(ByVal lstrFieldDisplayName As String) As Integer
        Dim lintCount As Integer

        For lintCount = 0 To Count - 1
            If CType(Me.Item(lintCount), ScreenSQL.ScreenField).DisplayName.Trim().ToUpper() = lstrFieldDisplayName.Trim().ToUpper() Then
                Return CType(Me.Item(lintCount), ScreenSQL.ScreenField).Position
            End If
        Next
        Return 0
    End Function
End Class
