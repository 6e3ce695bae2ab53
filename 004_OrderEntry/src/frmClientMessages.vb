''' <summary>
''' The main window's window of messages for the clients of the logged-in user (gfrmClientMessages):
''' order and trade messages of sub-users, newest at the bottom. It is a message window (frmMessages)
''' with its own title; closing only hides it, and the main window keeps it.
''' </summary>
Public Class frmClientMessages
    Inherits frmMessages

    Public Sub New()
        MyBase.New("Client Messages")
    End Sub
End Class
