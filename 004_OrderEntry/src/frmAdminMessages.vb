''' <summary>
''' Message to users, opened from the logged-in users list (frmListLoginInfo) with the users
''' chosen: SETUSERSTRING names them ("User" / "Multiple Users"), SETCLIENTID carries their ids.
''' </summary>
Public Class frmAdminMessages
    Inherits GUI.cmpForm

    Private lblUsers As New Label
    Private txtMessage As New TextBox

    Public Sub New()
        MyBase.New()
        Me.Text = "Admin Messages"
        Me.Size = New Size(420, 200)
        lblUsers.Dock = DockStyle.Top
        txtMessage.Multiline = True
        txtMessage.Dock = DockStyle.Fill
        Me.Controls.Add(txtMessage)
        Me.Controls.Add(lblUsers)
    End Sub

    Private mstrUserString As String = ""
    Private mstrClientId As String = ""

    Public WriteOnly Property SETUSERSTRING() As String
        Set(ByVal value As String)
            mstrUserString = value
            lblUsers.Text = mstrUserString & ": " & mstrClientId
        End Set
    End Property

    Public WriteOnly Property SETCLIENTID() As String
        Set(ByVal value As String)
            mstrClientId = value
            lblUsers.Text = mstrUserString & ": " & mstrClientId
        End Set
    End Property
End Class
