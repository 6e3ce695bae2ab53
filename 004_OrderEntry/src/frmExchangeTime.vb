Imports System.ComponentModel

Public Class frmExchangeTime

    ''' <summary>
    ''' Closing only disables the timer, so it is turned back on each time the window is shown
    ''' again.
    ''' </summary>
    Private Sub frmExchangeTime_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlTime1.ActivateTimer(True)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pins the window to the top-right corner of the primary screen, 15 pixels above the top
        ' edge.
        Location = New Point(Screen.PrimaryScreen.Bounds.Width - Me.Width, -15)
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
        ' The width is always forced back to the control's width plus 25, so resizing only changes
        ' the height.
        Me.Width = CtlTime1.Width + 25
        Application.DoEvents()
    End Sub

    Private Sub frmExchangeTime_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        CtlTime1.ActivateTimer(False)
        Me.Hide()
        ' Closing is cancelled and the form only hidden, so the exchange rows it holds survive
        ' until it is shown again.
        e.Cancel = True
    End Sub

    Private Sub ctlIncreaseTransparent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlIncreaseTransparent.Click
        If Me.Opacity < 1 Then Me.Opacity = Me.Opacity + 0.1
    End Sub

    Private Sub ctlDecreaseTransparent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlDecreaseTransparent.Click
        ' Steps of 0.1, taken only while opacity is above 0.4.
        If Me.Opacity > 0.4 Then Me.Opacity = Me.Opacity - 0.1
    End Sub

End Class
