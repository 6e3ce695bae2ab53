''' <summary>
''' Connection settings editor of the login form and of User Settings: the profile (LAN, INTERNET,
''' LEASED LINE), the application server and proxy (ConnSettings file of the profile), the
''' broadcast and interactive addresses (ports file of the profile) and the lock and logout times.
''' </summary>
Public Class ConnectionSettings
    Inherits UserControl

    ''' <summary>
    ''' cboProfile is the only WithEvents control because it is the only one with a Handles clause
    ''' below.
    ''' </summary>
    Private WithEvents cboProfile As New ComboBox
    Private txtServer As New TextBox
    Private txtProxyServer As New TextBox
    Private txtProxyPort As New TextBox
    Private txtProxyUser As New TextBox
    Private txtProxyPassword As New TextBox
    Private cboConnectionMode As New ComboBox
    Private cboBroadcastMode As New ComboBox
    Private txtBroadcastServerIP As New TextBox
    Private txtBroadcastReceiveIP As New TextBox
    Private txtInteractiveIP As New TextBox
    Private chkBroadcastOverHTTP As New CheckBox
    Private txtLockInterval As New TextBox
    Private txtLogOutTime As New TextBox
    ''' <summary>
    ''' mintRow counts the rows added so far and sets the vertical position of the next AddRow.
    ''' </summary>
    Private mintRow As Integer

    Public Sub New()
        MyBase.New()
        cboProfile.DropDownStyle = ComboBoxStyle.DropDownList
        cboProfile.Items.AddRange(New Object() {"LAN", "INTERNET", "LEASED LINE"})
        cboConnectionMode.Items.AddRange(New Object() {"LOCALLAN", "DIALUP", "VSAT", "LEASEDLINE"})
        cboBroadcastMode.Items.AddRange(New Object() {"TCP", "UDP", "MULTICAST"})
        txtProxyPassword.PasswordChar = "*"c
        chkBroadcastOverHTTP.Text = "Broadcast over HTTP"
        AddRow("Settings", cboProfile)
        AddRow("Application Server", txtServer)
        AddRow("Proxy Server", txtProxyServer)
        AddRow("Proxy Port", txtProxyPort)
        AddRow("Proxy User", txtProxyUser)
        AddRow("Proxy Password", txtProxyPassword)
        AddRow("Connection Mode", cboConnectionMode)
        AddRow("Broadcast Mode", cboBroadcastMode)
        AddRow("Broadcast Server IP:Port", txtBroadcastServerIP)
        AddRow("Broadcast Receive IP:Port", txtBroadcastReceiveIP)
        AddRow("Interactive IP:Port", txtInteractiveIP)
        AddRow("", chkBroadcastOverHTTP)
        AddRow("Lock Interval (min)", txtLockInterval)
        AddRow("Logout Time (min)", txtLogOutTime)
        ' The constructor shows the profile named by gstrCurrSettingsFile at the moment the
        ' control is created.
        InitializeConnectionParametes(False)
    End Sub

    Private Sub AddRow(ByVal pstrLabel As String, ByVal pobjControl As Control)
        Dim lblCaption As New Label
        lblCaption.Text = pstrLabel
        ' Rows are 22 px apart. The third row (mintRow 2) puts its label at y 50 and its control
        ' at y 48, with the label 2 px lower than its control.
        lblCaption.SetBounds(4, 6 + mintRow * 22, 160, 20)
        pobjControl.SetBounds(168, 4 + mintRow * 22, 260, 20)
        Controls.Add(lblCaption)
        Controls.Add(pobjControl)
        mintRow += 1
    End Sub

    ''' <summary>shows the settings of the current profile (gstrCurrSettingsFile)</summary>
    Public Sub InitializeConnectionParametes(ByVal pblnAfterLogin As Boolean)
        Dim strProfile As String = gstrCurrSettingsFile
        ' A profile that is Nothing or not one of the three items, for example "lan" in lower
        ' case, falls back to LAN.
        If strProfile Is Nothing OrElse Not cboProfile.Items.Contains(strProfile) Then strProfile = "LAN"
        ' When this changes the selection, SelectedIndexChanged already shows the profile. The
        ' direct call below covers the case where the selection did not change.
        cboProfile.SelectedItem = strProfile
        ShowProfile(strProfile)
    End Sub

    Private Sub ShowProfile(ByVal pstrProfile As String)
        ' Fresh objects keep one profile's values from leaking into another when the second file
        ' lacks some keys.
        Dim objSettings As New ConnSettings
        Dim objPorts As New ConnPorts
        objSettings.ReadSettings(pstrProfile)
        objPorts.ReadPorts(pstrProfile)
        txtServer.Text = objSettings.Server
        txtProxyServer.Text = objSettings.ProxyServer
        txtProxyPort.Text = objSettings.ProxyPort
        txtProxyUser.Text = objSettings.ProxyUser
        txtProxyPassword.Text = objSettings.ProxyPassword
        txtLockInterval.Text = objSettings.LockInterval.ToString
        txtLogOutTime.Text = objSettings.LogOutTime.ToString
        cboConnectionMode.Text = objPorts.ConnectionMode
        cboBroadcastMode.Text = objPorts.BroadcastMode
        txtBroadcastServerIP.Text = objPorts.BroadcastServerIP
        txtBroadcastReceiveIP.Text = objPorts.BroadcastReceiveIP
        txtInteractiveIP.Text = objPorts.InteractiveIP
        chkBroadcastOverHTTP.Checked = objPorts.BroadCastOverHTTP
    End Sub

    ''' <summary>
    ''' This runs for user and programmatic changes alike, and replaces any unsaved edits with the
    ''' newly selected profile's file values.
    ''' </summary>
    Private Sub cboProfile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboProfile.SelectedIndexChanged
        ShowProfile(CStr(cboProfile.SelectedItem))
    End Sub

    ''' <summary>
    ''' Writes the shown values to the profile's settings and ports files, makes the profile the
    ''' current one (CurrentConnSettings.txt) and reloads the globals from it.
    ''' </summary>
    Public Sub SaveConnectionSettings()
        Dim strProfile As String = CStr(cboProfile.SelectedItem)
        Dim objSettings As New ConnSettings
        Dim objPorts As New ConnPorts
        Try
            ' The stored file is read first so that keys this form does not show, such as the FTP
            ' and HTTP settings, keep their values when SaveSettings rewrites every key.
            objSettings.ReadSettings(strProfile)
            objSettings.Server = txtServer.Text.Trim
            objSettings.ProxyServer = txtProxyServer.Text.Trim
            objSettings.ProxyPort = txtProxyPort.Text.Trim
            objSettings.ProxyUser = txtProxyUser.Text.Trim
            objSettings.ProxyPassword = txtProxyPassword.Text.Trim
            ' Non-numeric text keeps the value from the file, so "abc" saves the old interval and
            ' gives no warning.
            If IsNumeric(txtLockInterval.Text) Then objSettings.LockInterval = CLng(txtLockInterval.Text)
            If IsNumeric(txtLogOutTime.Text) Then objSettings.LogOutTime = CLng(txtLogOutTime.Text)
            objSettings.SaveSettings(strProfile)

            ' The text is upper-cased, so a typed "udp" is saved as "UDP", matching the list
            ' items.
            objPorts.ConnectionMode = cboConnectionMode.Text.Trim.ToUpper
            objPorts.BroadcastMode = cboBroadcastMode.Text.Trim.ToUpper
            objPorts.BroadcastServerIP = txtBroadcastServerIP.Text.Trim
            objPorts.BroadcastReceiveIP = txtBroadcastReceiveIP.Text.Trim
            objPorts.InteractiveIP = txtInteractiveIP.Text.Trim
            objPorts.BroadCastOverHTTP = chkBroadcastOverHTTP.Checked
            objPorts.SavePorts(strProfile)

            ' The profile becomes current and the globals are reloaded only after both files have
            ' been written.
            gstrCurrSettingsFile = strProfile
            setCurrSettingsFile()
            ReadSettingsInGlobalVars()
            ReadPortsInGlobalVar()
            CommonDialog.MyMessage.Show("Connection settings saved.", gstrMyTitle, "Connection Settings", CommonDialog.CustomDialogIcons.Information)
        Catch ex As Exception
            CommonDialog.MyMessage.Show("Connection settings not saved: " & ex.Message, gstrMyTitle, "Connection Settings", CommonDialog.CustomDialogIcons.Error)
        End Try
    End Sub

End Class
