Public Class frmUseFullLinks
    Private mstrURL As String
    Private mblnNavigated As Boolean
    ''' <summary>
    ''' Private so callers must pass a URL and title.
    ''' </summary>
    Private Sub New()

    End Sub
    Public Sub New(ByVal pstrURL As String, ByVal pstrTitle As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mstrURL = pstrURL
        Me.Text = pstrTitle

    End Sub
    Private Sub frmUseFullLinks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Cursor = Cursors.WaitCursor
        ' Navigates only on the first activation, so switching back keeps in-page
        ' browsing.
        If Not mblnNavigated Then
            mblnNavigated = True
            ctlWebBrowser.Navigate(mstrURL)
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub frmUseFullLinks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
