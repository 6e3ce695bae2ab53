Imports System.ComponentModel

Public Class frmListUserConfiguration

    Public Sub New()
        InitializeComponent()
        InitializeCustomComponent()
    End Sub

    Public Event FormClosing1()
    Public Event FormClosing2()

    Private Sub frmListUserConfiguration_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Subscribers receive no CancelEventArgs, so they cannot stop the window closing.
        RaiseEvent FormClosing1()
        RaiseEvent FormClosing2()
    End Sub
End Class
