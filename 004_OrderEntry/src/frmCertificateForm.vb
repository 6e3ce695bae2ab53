' Loads a certificate through GetCertificate when the form opens and keeps it in mobjCertificate.
' The certificate fills the issuer and validity labels and a two-column details list. If no
' certificate comes back, or filling the controls throws, the same error message is shown and
' loading stops. Clicking a row in the list writes a fuller form of that field into
' txtDescription, mostly read again from the stored certificate.
Imports GUI
Imports MySharedFunctions
Imports CommonDialog

Imports System.Security.Permissions

Imports HTTPRequestHelper.Constants
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class frmCertificateForm
    Inherits cmpForm

    ''' <summary>
    ''' Set once in Form1_Load and then read by both SetValues and lstDetails_Click, so those two
    ''' only work after a certificate has been loaded.
    ''' </summary>
    Dim mobjCertificate As System.Security.Cryptography.X509Certificates.X509Certificate

    <SecurityPermission(SecurityAction.Demand, ControlThread:=True)> _
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only element 0 of each four-element array is filled, pairing the version name with its
        ' value at the same index; the other elements stay Nothing.
        Dim named(3) As String
        Dim valued(3) As String
        named(0) = Constants.General.VERSION
        valued(0) = "4.13"
        mobjCertificate = GetCertificate("/ParametersServlet", named, valued)
        ' A missing certificate and a failed SetValues both end in the same message, so the user
        ' cannot tell the two cases apart.
        If Not mobjCertificate Is Nothing Then
            If Not SetValues() Then
                MyMessage.Show("Certificate information was not available", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.cdiError)
                Exit Sub
            End If
        Else
            MyMessage.Show("Certificate information was not available", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.cdiError)
            Exit Sub
        End If
    End Sub

    <SecurityPermission(SecurityAction.Demand, ControlThread:=True)> _
    Private Function SetValues() As Boolean

        Dim certificateSubjectTokens As Hashtable
        Dim certificateIssuerTokens As Hashtable
        Dim publicKey As String

        Try
            certificateSubjectTokens = MyTokenizer.GetTokens(mobjCertificate.GetName())
            lblIssuedTo.Text = CStr(certificateSubjectTokens(MyTokenizer.PlaceHolders.OrganizationName))

            certificateIssuerTokens = MyTokenizer.GetTokens(mobjCertificate.GetIssuerName)
            publicKey = CertificateHelper.GetBytesString(mobjCertificate.GetPublicKey())
            lblIssuedBy.Text = CStr(certificateIssuerTokens(MyTokenizer.PlaceHolders.OrganizationName))

            lblFromDate.Text = CertificateHelper.GetShortDate(mobjCertificate.GetEffectiveDateString())
            lblToDate.Text = CertificateHelper.GetShortDate(mobjCertificate.GetExpirationDateString())

            ' The first string of each row becomes the item Text, which lstDetails_Click matches
            ' on, and the second becomes SubItems(1); a caption changed here must also change
            ' there.
            lstDetails.Items.Add(New ListViewItem(New String() {"Certificate Format", mobjCertificate.GetFormat()}))
            ' X509Certificate2 is wrapped around the base certificate to reach SignatureAlgorithm,
            ' whose Value is the dotted OID string.
            lstDetails.Items.Add(New ListViewItem(New String() {"Signature algorithm", New X509Certificate2(mobjCertificate).SignatureAlgorithm.Value}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Issued To", CStr(certificateSubjectTokens(MyTokenizer.PlaceHolders.OrganizationName))}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Issuer", CStr(certificateIssuerTokens(MyTokenizer.PlaceHolders.OrganizationName))}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Valid from", mobjCertificate.GetEffectiveDateString()}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Valid to", mobjCertificate.GetExpirationDateString()}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Public key", mobjCertificate.GetPublicKeyString()}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Certificate hash", mobjCertificate.GetCertHashString()}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Serial Number", mobjCertificate.GetSerialNumberString()}))
            lstDetails.Items.Add(New ListViewItem(New String() {"Raw Data", mobjCertificate.GetRawCertDataString()}))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    <SecurityPermission(SecurityAction.Demand, ControlThread:=True)> _
    Private Sub lstDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDetails.Click
        txtDescription.Clear()
        ' The key and each literal are upper-cased, so "Valid from" and "VALID FROM" match. A row
        ' with no matching branch leaves the box empty after Clear.
        Dim certificateKey As String = CType(sender, ListView).SelectedItems(0).Text.ToUpper()
        If certificateKey = "Certificate Format".ToUpper() Then
            txtDescription.Text = lstDetails.SelectedItems(0).SubItems(1).Text
        ElseIf certificateKey = "Signature algorithm".ToUpper() Then
            txtDescription.Text = lstDetails.SelectedItems(0).SubItems(1).Text
        ElseIf certificateKey = "Public key".ToUpper() Then
            ' Unlike the format and algorithm rows, this row and the ones below re-read the
            ' certificate and format it through CertificateHelper. The description can therefore
            ' differ from the list column, for example raw key bytes here against
            ' GetPublicKeyString in the row.
            txtDescription.Text = CertificateHelper.GetBytesString(mobjCertificate.GetPublicKey)
        ElseIf certificateKey = "Serial Number".ToUpper() Then
            txtDescription.Text = CertificateHelper.GetBytesString(mobjCertificate.GetSerialNumber())
        ElseIf certificateKey = "Issuer".ToUpper() Then
            ' Issuer and Issued To pass the whole tokenized name rather than only the organization
            ' name shown in the row.
            txtDescription.Text = CertificateHelper.GetComapanyDetails(MyTokenizer.GetTokens(mobjCertificate.GetIssuerName.ToString()))
        ElseIf certificateKey = "Valid from".ToUpper() Then
            txtDescription.Text = CertificateHelper.GetDate(mobjCertificate.GetEffectiveDateString())
        ElseIf certificateKey = "Valid to".ToUpper() Then
            txtDescription.Text = CertificateHelper.GetDate(mobjCertificate.GetExpirationDateString())
        ElseIf certificateKey = "Issued To".ToUpper() Then
            txtDescription.Text = CertificateHelper.GetComapanyDetails(MyTokenizer.GetTokens(mobjCertificate.GetName.ToString()))
        ElseIf certificateKey = "Raw Data".ToUpper() Then
            txtDescription.Text = CertificateHelper.GetBytesString(mobjCertificate.GetRawCertData())
        ElseIf certificateKey = "Certificate hash".ToUpper() Then
            txtDescription.Text = CertificateHelper.GetBytesString(mobjCertificate.GetCertHash())
        End If
    End Sub
End Class
