''' <summary>
''' Keeps Screen.ScreenField objects in an ArrayList and finds a field's Position by display name,
''' comparing trimmed, upper-cased text.
''' </summary>
Public Class ScreenFieldsArraylist
    Inherits ArrayList

    Public Overloads Sub Add(ByVal lobjObject As Object)
        MyBase.Add(lobjObject)
    End Sub

    Public Function FetchPositionBasedOnName(ByVal lstrFieldDisplayName As String) As Integer

        Dim lintCount As Integer

        For lintCount = 0 To Count - 1
            If (CType(Me.Item(lintCount), Screen.ScreenField).DisplayName.Trim.ToUpper = lstrFieldDisplayName.Trim.ToUpper) Then
                Return CType(Me.Item(lintCount), Screen.ScreenField).Position
            End If
        Next
        ' 0 comes back both when no name matches and when the first match has Position 0.
        Return 0

    End Function

End Class
