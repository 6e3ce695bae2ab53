' Collects recipient addresses and a message body, then passes them to subscribers through a
' shared event instead of sending mail itself.
Option Strict Off
Option Explicit On
Public Class frmEmail

    ''' <summary>
    ''' Because the event is Shared, handlers attach to the class, so every instance of this form
    ''' raises to the same subscribers.
    ''' </summary>
    Public Shared Event SetEmailParams(ByVal pstrToEmailID As String, ByVal pstrEmailBody As String)

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' Only an exactly empty string is rejected; whitespace or malformed addresses still reach
        ' the event.
        If txtToEmail.Text = "" Then
            MessageBox.Show("Please enter recipient's email address(es)", mstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtToEmail.Select()
            Exit Sub
        End If
        ' The form stays open after raising the event.
        RaiseEvent SetEmailParams(txtToEmail.Text, txtBody.Text)
    End Sub

    Private Sub frmEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtToEmail.Select()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmEmail_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
