Imports System.Configuration
Imports CommonDialog

Public Class frmSingleSignOn
    Private mstrReportUrl As String
    Private mblnOpenReportsInBrowser As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        IS_OpenInTab = False
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Reads the browser-or-embedded choice from the application config, then builds the report
    ''' URL. OpenReport uses both values.
    ''' </summary>
    Private Sub frmMutualFundPlatform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objAppReader As New AppSettingsReader
        Try
            mblnOpenReportsInBrowser = CBool(objAppReader.GetValue("OpenReportsInBrowser", GetType(Boolean)))
        Catch ex As Exception
            ' On a missing or invalid setting the flag keeps its default of False, so reports open
            ' in the embedded browser control.
            Trace.WriteLine("There was some error fetching OpenReportsInBrowser from config file from frmMutualFundPlatform", ex.Message)
        End Try
        GenerateUrl()

    End Sub

    ''' <summary>
    ''' When the flag is False, the URL is shown in this form's browser control under a wait cursor.
    ''' Otherwise Process.Start opens it with the system's default handler and this form closes.
    ''' </summary>
    Public Sub OpenReport()
        If mblnOpenReportsInBrowser = False Then
            Me.Cursor = Cursors.WaitCursor
            ctlWebBrowser.Navigate(mstrReportUrl)
            Me.Cursor = Cursors.Default
        Else
            Process.Start(mstrReportUrl)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Starts from the base link and appends each non-blank piece in order: the client code name
    ''' plus "=" and the encoded login id, the financial year name plus "=" and the year range, then
    ''' the extra parameter text unchanged. A blank base link leaves the URL unset and only shows a
    ''' message.
    ''' </summary>
    Private Sub GenerateUrl()
        If GUI.Constants.WEB_SINGLE_SIGN_ON_LINK.Trim.Length > 0 Then
            mstrReportUrl = GUI.Constants.WEB_SINGLE_SIGN_ON_LINK
            If GUI.Constants.WEB_SINGLE_SIGN_ON_CLIENTCODE.Trim <> "" Then
                mstrReportUrl &= GUI.Constants.WEB_SINGLE_SIGN_ON_CLIENTCODE
                mstrReportUrl = mstrReportUrl & "=" & EncryptedClientCode(LoginBackOfficeIdControl.BackOffice.IVRS_LoginId)
            End If
            If GUI.Constants.WEB_SINGLE_SIGN_ON_FINANCIAL_YEAR.Trim <> "" Then
                mstrReportUrl &= GUI.Constants.WEB_SINGLE_SIGN_ON_FINANCIAL_YEAR
                mstrReportUrl = mstrReportUrl & "=" & GetFinancialYear()
            End If
            If GUI.Constants.WEB_SINGLE_SIGN_ON_PARAM.Trim <> "" Then
                mstrReportUrl &= GUI.Constants.WEB_SINGLE_SIGN_ON_PARAM
            End If
        Else
            MyMessage.Show("Mandatory Parameter 'URL' Missing.", modMDI.gstrMyTitle, Me.Text, CustomDialogIcons.Information)
        End If
    End Sub

    ''' <summary>
    ''' Each character's code is XORed with 111 and written as two hex digits, so the output is
    ''' twice the input's length. For example, "A" (65) becomes 46, written "2E". An empty input
    ''' gives an empty string.
    ''' </summary>
    Private Function EncryptedClientCode(ByVal pstrClientCode As String) As String
        Dim lngAsciiValue As Integer
        Dim strHex As String
        Dim lngCount As Integer

        EncryptedClientCode = ""
        For lngCount = 1 To Len(pstrClientCode)
            lngAsciiValue = Asc(Mid(pstrClientCode, lngCount, 1))
            lngAsciiValue = lngAsciiValue Xor 111
            strHex = Hex(lngAsciiValue)
            EncryptedClientCode = EncryptedClientCode & Strings.Right("0" & strHex, 2)
        Next
    End Function

    ''' <summary>
    ''' Years run from April: months 1 to 3 of year N give "(N-1)-N", and later months give
    ''' "N-(N+1)".
    ''' </summary>
    Private Function GetFinancialYear() As String
        If Now.Month < 4 Then
            Return Now.Year - 1 & "-" & Now.Year
        Else
            Return Now.Year & "-" & Now.Year + 1
        End If
    End Function

    Private Sub frmMutualFundPlatform_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
