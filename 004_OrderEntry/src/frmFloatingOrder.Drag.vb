Partial Public Class frmFloatingOrder
    ' The window has no title bar to drag: pressing the left button on it and moving the mouse
    ' moves the window (the handlers are joined in New).
    Private mobjMouseDownAt As Point

    Private Sub frmFloatingOrder_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then mobjMouseDownAt = e.Location
    End Sub

    Private Sub frmFloatingOrder_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Me.Location = New Point(Me.Left + e.X - mobjMouseDownAt.X, Me.Top + e.Y - mobjMouseDownAt.Y)
        End If
    End Sub
End Class
