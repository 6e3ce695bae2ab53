' Drives the login window: it loads release, image and connection settings on open, records the
' request field names the login call sends, and keeps the window from closing until login finishes
' or the main window shuts down. The enums give the positions of login request fields and of the
' sections and fields in the server's replies. The tab handler resizes the window for the login,
' connection settings and forgotten password pages, and the forgotten password page asks the
' server to send a password. The password change dialog is created once and reused, and aborting
' it logs the user out.
Imports System.ComponentModel
Imports GUI.VISUAL_ELEMENTS
Imports CommonDialog
Imports GUI.Startup


Partial Public Class frmLogin

#Region " Variable Declarations "

    ''' <summary>
    ''' Created the first time ShowPasswordDialog needs it and kept, so later calls reuse the same
    ''' dialog.
    ''' </summary>
    Private mobjFrmChangePwd As frmChangePwd
    ''' <summary>
    ''' Indexed by LOGIN_PARAMETERS. Load fills names at indices 0 to 13 (BackOfficeId to
    ''' GBOTContractsMaxSequenceId), and slot i of the values array pairs with slot i here.
    ''' </summary>
    Dim mstrParameterValues(16) As String ' size will be changed according to total parameters sent to server
    Dim mstrParameterNames(16) As String
#End Region

#Region " Enums "
    ''' <summary>
    ''' Values count from 0, so GBOTContractsMaxSequenceId is 13 and SIZE is 14, the number of named
    ''' fields.
    ''' </summary>
    Enum LOGIN_PARAMETERS As Integer
        BackOfficeId = 0
        LoginId
        Password
        TransactionPassword
        Version
        SecuritiesMaxSequenceId
        NSEContractsMaxSequenceId
        NCDEXContractsMaxSequenceId
        NMCEContractsMaxSequenceId
        MCXContractsMaxSequenceId
        BSEContractsMaxSequenceId
        BSECurrencyContractsMaxSequenceId
        NSECurrencyContractsMaxSequenceId
        GBOTContractsMaxSequenceId
        SIZE
    End Enum

    ''' <summary>
    ''' Enumeration is used for checking login string from server.
    ''' For 0 Login string is login status
    ''' For 1 Login string is login details
    ''' For 2 Login string is market watch details
    ''' For 3 Login string is empty as it is not used any where
    ''' For 4 Login string is sub user details
    ''' For 5 Login string is password expiry
    ''' </summary>
    Enum LOGIN_RESPONSE
        LOGIN_RESULT
        LOGIN_DETAILS
        MARKET_WATCH_DETAILS
        THREE
        SUBUSER_DETAILS
        PASSWORD_EXPIRY
        ''' <summary>
        ''' EMS is 6 and INDICES is 7, following the six positions described above.
        ''' </summary>
        EMS
        INDICES
    End Enum

    ''' <summary>
    ''' Enumeration is used to set user inoformations
    ''' </summary>
    Enum LOGIN_DETAILS_RECD
        ''' <summary>
        ''' Positions count from 0 in declaration order, so TransactionPassword is 14.
        ''' </summary>
        UserId
        LoginKeyValue
        UserFirstName
        UserLastName
        UserBackOfficeId
        UserType
        AllowDownload
        LDBAll
        LDBSelf
        Speculative
        ProOrders
        BrokerId
        InstitutionalOrders
        DownloadScripts
        TransactionPassword
    End Enum

    ''' <summary>
    ''' Enumeration is used to set user inoformations
    ''' </summary>
    Enum UserSettingsEnum
        ''' <summary>
        ''' Explicit values leave gaps: onemember is 0, Server jumps to 3 and SocketCompressed is
        ''' 17. MarketWatchMaxOpenLimit restarts at 23, so HttpScripFileLocation is 29, and 1, 2 and
        ''' 18 to 22 have no name.
        ''' </summary>
        onemember
        Server = 3
        ConnectionMode
        BroadcastMode
        InteractiveIP
        BroadcastServerIP
        BroadcastReceiveIP
        BroadcastReceivePort
        FtpServer
        FtpUserName
        FtpPassword
        FtpPath
        FtpMastersFileName
        FtpScreensFileName
        HttpCompressed
        SocketCompressed
        MarketWatchMaxOpenLimit = 23
        MarketWatchTokenLimitPerMW
        TickerBSEVisible
        TickerNSEVisible
        SockPoolInteractive
        SockPoolBroadcast
        HttpScripFileLocation

    End Enum

    ''' <summary>
    ''' Positions 0 to 7 of the fields for one index entry.
    ''' </summary>
    Enum IndiceInfoSequence
        Id
        Source
        Segment
        Label
        Name
        DisplayInfo
        Value
        ChangeValue
    End Enum
#End Region

#Region " Form Functions "
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' 334 matches the height the tab handler sets for the login tab.
        Me.Height = 334
        ' The login button is wired here with AddHandler, not with a Handles clause.
        AddHandler cmdLogin.Click, AddressOf cmdLogin_Click
    End Sub
#End Region

#Region " Functions "

    ''' <summary>
    ''' Show status and progress bar after successful login
    ''' </summary>
    ''' <remarks></remarks>
    Private Delegate Sub del_LoginStatus()
    Private Sub LoginStatus()
        ' Called from a non UI thread, it queues itself on the form's thread with BeginInvoke and
        ' returns at once.
        If InvokeRequired Then
            BeginInvoke(New del_LoginStatus(AddressOf LoginStatus))
            Exit Sub
        End If

        If Owner Is Nothing Then Exit Sub

        gfrmMDIMain.LoginStarted = True

        ' 100 steps of 1 with a 10 ms sleep each fill the owner's bar in about one second, then
        ' reset it to 0. This runs on the UI thread, which sleeps between steps.
        With CType(Owner, frmMDI).prgbarLoginStatus
            .Step = 1
            .Maximum = 100

            Do
                .PerformStep()
                Threading.Thread.Sleep(10)
                If .Value = .Maximum Then
                    .Value = 0
                    ForceDoEvent()
                    Exit Do
                End If
            Loop
        End With

    End Sub
    Private Sub frmLogin_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' The window can close only while the main window is shutting down or after login is done.
        ' Otherwise the close is cancelled.
        If (Not gblnMDIClosing) AndAlso (Not gobjUtilityLoginDetails.LoginDone) Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Handles after load, set keys values in appropriate places
    ''' </summary>
    ''' <param name="sender">The object for which this event is bind.</param>
    ''' <param name="e">Contains the event data.</param>
    ''' <remarks></remarks>
    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lappSetReader As New System.Configuration.AppSettingsReader
        Try
            ' If the ReleaseDate setting is missing or unreadable, the exception is ignored and
            ' the label keeps its designer text.
            sbpreleasedt.Text = lappSetReader.GetValue("ReleaseDate", GetType(System.String))
        Catch ex As Exception
        End Try
        If gblnIS_USE = True Then
            pnlTransactionPassword.Visible = False
        End If

        If System.IO.File.Exists(Application.StartupPath & "\LOGIN.gif") Then
            ' The source bitmap is scaled to the panel's display area. The Using block disposes
            ' only the source, so the scaled copy stays valid as the background.
            Using lbmpSource As New System.Drawing.Bitmap(Application.StartupPath & "\LOGIN.gif")
                pnlImage.BackgroundImage = New System.Drawing.Bitmap(lbmpSource, pnlImage.DisplayRectangle.Width, pnlImage.DisplayRectangle.Height)
            End Using
        End If

        lblDescription.BackColor = Me.BackColor

        ' Debug, trace, settings and port reads run before the request names are filled and the
        ' last user is loaded.
        Call SetBold()
        Call StartDebuging()
        Call StartTracing()
        Call ReadSettingsInGlobalVars()
        Call ReadPortsInGlobalVar()


        mstrParameterNames(LOGIN_PARAMETERS.BackOfficeId) = Constants.UserBean.f_BackOfficeId
        mstrParameterNames(LOGIN_PARAMETERS.LoginId) = Constants.UserBean.f_LoginId
        mstrParameterNames(LOGIN_PARAMETERS.Password) = Constants.UserBean.f_Password
        mstrParameterNames(LOGIN_PARAMETERS.TransactionPassword) = Constants.UserBean.f_TransactionPassword
        mstrParameterNames(LOGIN_PARAMETERS.Version) = Constants.General.VERSION
        mstrParameterNames(LOGIN_PARAMETERS.SecuritiesMaxSequenceId) = "SecuritiesMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.NSEContractsMaxSequenceId) = "NSEContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.NCDEXContractsMaxSequenceId) = "NcdexContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.NMCEContractsMaxSequenceId) = "NMCEContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.MCXContractsMaxSequenceId) = "MCXContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.BSEContractsMaxSequenceId) = "BSEContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.BSECurrencyContractsMaxSequenceId) = "BSECurrencyContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.NSECurrencyContractsMaxSequenceId) = "NSECurrencyContractsMaxSequenceId"
        mstrParameterNames(LOGIN_PARAMETERS.GBOTContractsMaxSequenceId) = "GBOTContractsMaxSequenceId"
        Try
            ' In a single broker edition the broker row is hidden and the height goes back to the
            ' login tab size.
            If gblnMultipleBrokerEdition = False Then
                pnlBrokerId.Visible = False
                Me.Height = 334
            End If
            ' Any failure here is ignored, which leaves the user id box as the designer set it.
            Me.txtUserId.Text = getLastLoggedUser()
            Me.txtUserId.Select()
            Me.txtUserId.Focus()
        Catch
        End Try

        ResumeLayout()

    End Sub


    ''' <summary>
    ''' Opens form
    ''' </summary>    
    Private Function OpenChangePasswordDialog(Optional ByVal pblnForcePasswordChange As Boolean = True) As Boolean
        ' open forn change password
        Dim lenmDialog As DialogResult
        ' Abort from the dialog clears the login details, marks the main window as closing and
        ' logs out. Any other result shows the download status again and returns True.
        lenmDialog = ShowPasswordDialog(pblnForcePasswordChange)
        If lenmDialog = DialogResult.Abort Then
            ForceDoEvent()

            gobjUtilityLoginDetails = Nothing
            gblnMDIClosing = True
            gfrmMDIMain.LogOut(1, "", False)
            Return False
        End If

        CType(Me.Owner, frmMDI).stsDownloadcontracts.Visible = True

        Return True
    End Function

    ''' <summary>
    ''' Shows password change dialog
    ''' </summary>
    Private Function ShowPasswordDialog(Optional ByVal pblnForcePasswordChange As Boolean = True) As DialogResult
        If mobjFrmChangePwd Is Nothing Then
            mobjFrmChangePwd = New frmChangePwd
        End If

        ' ShowPasswordDialog hides the owner's download status while the dialog is open.
        ' OpenChangePasswordDialog makes it visible again when the result is not Abort.
        mobjFrmChangePwd.IsOpenAsDialog = pblnForcePasswordChange
        CType(Me.Owner, frmMDI).stsDownloadcontracts.Visible = False
        Return mobjFrmChangePwd.ShowDialog()
    End Function


    ''' <summary>
    ''' Sets bold font for label
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBold()
        lblBrokerId.Font = New Font(Font, FontStyle.Bold)
        lblUserId.Font = New Font(Font, FontStyle.Bold)
        lblPassword.Font = New Font(Font, FontStyle.Bold)
        lblTransPassword.Font = New Font(Font, FontStyle.Bold)
        lblDeclaration.Font = New Font(Font, FontStyle.Bold)


    End Sub

    ''' <summary>
    ''' Handles downlod status event of object
    ''' </summary>
    ''' <param name="pblnDownLoadStaus">Boolean parameter indicates download status</param>
    ''' <remarks></remarks>
    Public Shared Sub DownloadStausHandler(ByVal pblnDownLoadStaus As Boolean)
        ' Stores the flag in a global for other code to read.
        gblnDownloadStatus = pblnDownLoadStaus
    End Sub

    ''' <summary>
    ''' Handles ldb flag changed event
    ''' </summary>
    ''' <param name="pblnLDBFlag">Boolean parameter contains value of LDB flag</param>
    ''' <remarks></remarks>
    Public Shared Sub HandleLDBFlag(ByVal pblnLDBFlag As Boolean)
        ' The global flag is set before the refresh, so it keeps its new value even if the refresh
        ' throws and the exception is swallowed.
        gblnLDBSelf = pblnLDBFlag
        Try

            'Refresh the NetPositions for the current Client.
            If Not gfrmPopupWinColl Is Nothing Then
                ' A net position list is refreshed only if it is open in the popup collection.
                If gfrmPopupWinColl.ContainsKey("frmListNetPosition") Then
                    Dim frmClientNetPosition As frmListNetPosition
                    frmClientNetPosition = gfrmPopupWinColl("frmListNetPosition")
                    If Not frmClientNetPosition Is Nothing Then
                        frmClientNetPosition.ListNetPositions(True, True, "", "", "", Nothing, "")
                    End If

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ctlConnectionSetting.SaveConnectionSettings()
    End Sub

    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        ' Each tab sets its own window size and Enter key button: Save for settings, Login for the
        ' login tab and Fetch for the forgotten password page.
        If Me.tabMain.SelectedTab Is Me.tabSettings Then
            Me.Size = New System.Drawing.Size(496, 525)
            Me.tabMain.Height = 450
            Me.tabSettings.Height = 450
            Me.ctlConnectionSetting.Height = 450
            Me.btnSave.Location = New System.Drawing.Point(392, 451)
            Me.AcceptButton = Me.btnSave


        ElseIf Me.tabMain.SelectedTab Is Me.tabLogin Then
            If Me.pnlBrokerId.Visible = False Then
                Me.Size = New System.Drawing.Size(380, 400)
            End If
            Me.Size = New System.Drawing.Size(380, 334)
            Me.tabMain.Height = 285
            Me.AcceptButton = Me.cmdLogin
        Else
            Me.Size = New System.Drawing.Size(380, 220)
            Me.tabMain.Height = 160
            Me.AcceptButton = Me.btnFetch
            ' Hides the sent notice on the forgotten password page until a new successful fetch
            ' shows it again.
            Me.lblPasswordSend.Visible = False
        End If
    End Sub

#End Region

    Private Sub btnExit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit1.Click, btnexit3.Click


        ' Both exit buttons mark the main window as closing before logging out, which lets the
        ' Closing handler allow this form to close.
        gblnMDIClosing = True
        gfrmMDIMain.LogOut(1, "", False)

    End Sub

    Private Sub btnFetch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFetch.Click

        Dim lstrReturnString, lstrSplit(), lstrSplitValues() As String


        Dim mstrParameterNames1(2) As String
        Dim mstrParameterValue(2) As String

        If Me.txtFPBackOfficeId.Text = "" Then
            MyMessage.Show("Please Enter Your LoginID. ", gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
        Else
            mstrParameterNames1(0) = Constants.UserConstants.PARAMLoginID
            mstrParameterValue(0) = Me.txtFPBackOfficeId.Text


            lstrReturnString = GetDataFromServer(Constants.UserConstants.SERVLET_ForgotPassword, mstrParameterNames1, mstrParameterValue, False, Nothing, False, "")


            ' The reply is read as status|message~rest. For example "1|text~x" splits into "1" and
            ' "text~x", so the warning shows "text". Any other status shows the message as
            ' information and reveals the sent notice.
            lstrSplit = lstrReturnString.Split("|")
            lstrSplitValues = lstrSplit(1).Split("~")

            If lstrSplit(0) = "1" Then
                MyMessage.Show(lstrSplitValues(0), gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
                Me.Cursor = Cursors.Default


            Else
                MyMessage.Show(lstrSplitValues(0), gstrMyTitle, Me.Text, CustomDialogIcons.Info)
                Me.Cursor = Cursors.Default
                Me.lblPasswordSend.Visible = True
            End If
        End If


    End Sub


End Class
