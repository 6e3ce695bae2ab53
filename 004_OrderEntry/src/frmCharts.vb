' Hosts a web browser control that fills the form, next to a token key that is only stored and
' returned.
Imports AxSHDocVw

Public Class frmCharts
    Inherits GUI.cmpForm
    'IMPORTANT: Do NOT create constructors in this Class

    Private mstrTokenKey As String = ""
    Private mctlWebBrowser As AxSHDocVw.AxWebBrowser

    Public Property TokenKey() As String
        Get
            Return mstrTokenKey
        End Get
        Set(ByVal Value As String)
            mstrTokenKey = Value
        End Set
    End Property

    Private Sub frmCharts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The control is created in code on Load rather than in the designer, so it exists only
        ' after the form has loaded.
        mctlWebBrowser = New AxSHDocVw.AxWebBrowser()
        mctlWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(mctlWebBrowser)
    End Sub

    Public Function BroadcastMessageReceived(ByVal pstrBroadcastMessage As String) As Boolean

    End Function


End Class
