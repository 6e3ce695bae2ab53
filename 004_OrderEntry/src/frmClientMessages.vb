''' <summary>
''' The main window's window of messages for the clients of the logged-in user (gfrmClientMessages):
''' order and trade messages of sub-users, newest at the bottom. Closing only hides it; the main window keeps it.
''' </summary>
Public Class frmClientMessages
    Inherits GUI.cmpForm

    Private WithEvents lstMessages As New ListBox

    Public Sub New()
        MyBase.New()
        Me.Text = "Client Messages"
        Me.Size = New Size(520, 220)
        Me.ShowInTaskbar = False
        lstMessages.Dock = DockStyle.Fill
        lstMessages.DrawMode = DrawMode.OwnerDrawFixed
        lstMessages.HorizontalScrollbar = True
        Me.Controls.Add(lstMessages)
    End Sub

    ''' <summary>adds a message line (any thread); at most gMaxMessagesCount lines are kept</summary>
    Public Sub AddMessage(ByVal pstrMessage As String, ByVal pobjColor As Color)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, Color)(AddressOf AddMessage), pstrMessage, pobjColor)
            Exit Sub
        End If
        lstMessages.Items.Add(New KeyValuePair(Of String, Color)(DateTime.Now.ToString("HH:mm:ss") & "  " & pstrMessage, pobjColor))
        While lstMessages.Items.Count > gMaxMessagesCount
            lstMessages.Items.RemoveAt(0)
        End While
        lstMessages.TopIndex = lstMessages.Items.Count - 1
    End Sub

    Public ReadOnly Property Messages() As String()
        Get
            Dim lstrLines(lstMessages.Items.Count - 1) As String
            For lintIndex As Integer = 0 To lstMessages.Items.Count - 1
                lstrLines(lintIndex) = CType(lstMessages.Items(lintIndex), KeyValuePair(Of String, Color)).Key
            Next
            Return lstrLines
        End Get
    End Property

    Private Sub lstMessages_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles lstMessages.DrawItem
        If e.Index < 0 Then Exit Sub
        Dim lobjItem As KeyValuePair(Of String, Color) = CType(lstMessages.Items(e.Index), KeyValuePair(Of String, Color))
        e.DrawBackground()
        Using lobjBrush As New SolidBrush(lobjItem.Value)
            e.Graphics.DrawString(lobjItem.Key, e.Font, lobjBrush, e.Bounds.Location)
        End Using
    End Sub

    Private Sub frmClientMessages_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso Not gblnMDIClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
