Imports System.ComponentModel
Imports Constants
Imports Utilities

Public Class frmMarketAlerts

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub AddMessages(ByVal pstrText As String)

        ctlRichTextBox.AddLineToRichTextBox(pstrText)
        ctlRichTextBox.AddLineToRichTextBox(ControlChars.NewLine)

    End Sub


    'Override the close event and instead simply hide the window
    'This is because some events will probably occur whilst the form is hidden
    Private Sub frmMarketAlerts_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Me.Hide()
        ' Cancelling keeps the form and its text box alive, so AddMessages still works after the
        ' user closes it.
        e.Cancel = True

    End Sub

End Class
