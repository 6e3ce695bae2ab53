' Shows the address in GUI.Constants.WEB_SITE, either in the embedded browser or, when the
' OpenReportsInBrowser app setting is true, through the system's default handler, after which this
' form closes.
Imports GUI

Public Class frmWebSite

    Dim mstrReportUrl As String
    Dim mblnOpenReportsInBrowser As Boolean

    Private Sub frmWebSite_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objAppSettings As New System.Configuration.AppSettingsReader()
        Try
            ' A missing or unreadable setting is swallowed, leaving the flag False so the embedded
            ' browser is used.
            mblnOpenReportsInBrowser = CBool(objAppSettings.GetValue("OpenReportsInBrowser", GetType(Boolean)))
        Catch ex As Exception
        End Try
        Call GenerateUrl()
    End Sub

    ''' <summary>
    ''' Relies on Load having run GenerateUrl; before that the address is Nothing.
    ''' </summary>
    Public Sub OpenReport()
        If mblnOpenReportsInBrowser = False Then
            Me.Cursor = Cursors.WaitCursor
            ctlWebBrowser.Navigate(mstrReportUrl)
            Me.Cursor = Cursors.Default
        Else
            System.Diagnostics.Process.Start(mstrReportUrl)
            Me.Close()
        End If

    End Sub
    Private Sub GenerateUrl()
        mstrReportUrl = GUI.Constants.WEB_SITE
    End Sub

End Class
