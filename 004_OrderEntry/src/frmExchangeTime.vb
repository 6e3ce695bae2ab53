Imports System.ComponentModel

Public Class frmExchangeTime

    ''' <summary>the exchanges' normal trading session, which the start and end countdowns count to</summary>
    Private Shared ReadOnly TRADING_START As New TimeSpan(9, 15, 0)
    Private Shared ReadOnly TRADING_END As New TimeSpan(15, 30, 0)

    ''' <summary>
    ''' Closing only disables the timer, so it is turned back on each time the window is shown
    ''' again.
    ''' </summary>
    Private Sub frmExchangeTime_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlTime1.ActivateTimer(True)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pins the window to the top-right corner of the primary screen.
        Location = New Point(Screen.PrimaryScreen.Bounds.Width - Me.Width, 0)
        ' One row per exchange of the login, its clock running from the time the window opens.
        ' Times of day with no date, as the control writes them after a day when it counts past the end.
        For Each lstrExchange As String In gobjUtilityEMS.GetValidExchanges(True)
            CtlTime1.StartTimeDisplay(lstrExchange, Date.MinValue.Add(Now.TimeOfDay), Date.MinValue.Add(TRADING_START), Date.MinValue.Add(TRADING_END))
        Next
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
