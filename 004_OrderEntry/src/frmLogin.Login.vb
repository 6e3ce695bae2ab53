Imports CommonDialog
Imports RecordSplitter

Partial Public Class frmLogin

    ''' <summary>
    ''' Posts the login to URL_LOGIN and, on success, fills the session globals from the reply
    ''' (LOGIN_RESPONSE records, LOGIN_DETAILS_RECD fields), asks for a new password when it has
    ''' expired, reads the server parameters and the menu rights, opens the masters and the user's
    ''' settings, and closes. The owner (frmMDI) then connects. A refused login shows the server's
    ''' message and leaves the form open.
    ''' </summary>
    Private Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lstrResult As String
        Dim lstrMessage As String = ""
        Dim lobjReply As RecordHelper

        ' A non-empty message means a connection setting is missing, and the login stops before
        ' any server call.
        lstrMessage = CheckIfAllConnectionValuesAvaiable()
        If lstrMessage.Length > 0 Then
            MyMessage.Show(lstrMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
            Exit Sub
        End If

        ' The masters must be open first: the request carries their highest sequence ids.
        If Not IsSQLiteWorking(lstrMessage) Then
            MyMessage.Show(lstrMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
            Exit Sub
        End If
        ' The masters are opened here so that GetMaxSequenceId can read them. They are connected
        ' again after the login, because DownloadMasters may have replaced the files.
        ConnectToSQLLiteMasters()

        ' The cursor and the disabled button stop a second click from starting another login. The
        ' Finally block restores both on every exit, including the Exit Sub paths inside the Try.
        Me.Cursor = Cursors.WaitCursor
        cmdLogin.Enabled = False
        Try
            ' Clears any login key left from an earlier session. SetLoginDetails sets the new key
            ' only after a successful reply.
            gobjUtilityConnParameters.LoginKeyValue = ""

            mstrParameterValues(LOGIN_PARAMETERS.BackOfficeId) = txtBrokerId.Text.Trim
            mstrParameterValues(LOGIN_PARAMETERS.LoginId) = txtUserId.Text.Trim
            mstrParameterValues(LOGIN_PARAMETERS.Password) = txtPassword.Text.Trim
            mstrParameterValues(LOGIN_PARAMETERS.TransactionPassword) = txtTranPassword.Text.Trim
            mstrParameterValues(LOGIN_PARAMETERS.Version) = EXE_VERSION
            ' Securities always ask from sequence "0", while each contract table sends its own
            ' highest id.
            mstrParameterValues(LOGIN_PARAMETERS.SecuritiesMaxSequenceId) = "0"
            ' When a table is empty or cannot be read, GetMaxSequenceId gives "0" for it.
            mstrParameterValues(LOGIN_PARAMETERS.NSEContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_CONTRACTS, "NCNSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.NCDEXContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_NCDEXCONTRACTS, "NCDSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.NMCEContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_NMCECONTRACTS, "NMSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.MCXContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_MCXCONTRACTS, "MCSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.BSEContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_BSECONTRACTS, "BCNSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.BSECurrencyContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_BSECURRENCY_CONTRACTS, "BCCSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.NSECurrencyContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_NSECURRENCY_CONTRACTS, "NCCSequenceId")
            mstrParameterValues(LOGIN_PARAMETERS.GBOTContractsMaxSequenceId) = GetMaxSequenceId(Constants.General.TABLE_GBOTCONTRACTS, "GBSequenceId")

            ' LoginStatus runs on a background thread while the blocking server call below waits.
            ' Because IsBackground is set, that thread does not keep the process alive.
            gobjLoginStatusThread = New Threading.Thread(AddressOf LoginStatus)
            gobjLoginStatusThread.IsBackground = True
            gobjLoginStatusThread.Start()

            ' The reply is split into records and fields by RecordHelper. Every check below reads
            ' it by record and field index.
            lstrResult = GetDataFromServer(URL_LOGIN, mstrParameterNames, mstrParameterValues, False, Nothing, False, "")
            lobjReply = New RecordHelper(lstrResult)

            ' In the LOGIN_RESULT record, field 0 holds the status flag and field 1 holds the
            ' server's message.
            If lobjReply.getField(LOGIN_RESPONSE.LOGIN_RESULT, 0) <> Constants.General.SUCCESS_FLAG Then
                lstrMessage = lobjReply.getField(LOGIN_RESPONSE.LOGIN_RESULT, 1)
                ' A blank or missing message is replaced, so the user never sees an empty error
                ' box.
                If lstrMessage Is Nothing OrElse lstrMessage.Trim.Length = 0 Then lstrMessage = "Login failed."
                MyMessage.Show(lstrMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                ' Only the password is cleared; the broker and user ids stay filled in for the
                ' next try.
                txtPassword.Text = ""
                txtPassword.Focus()
                Exit Sub
            End If

            ' SetLoginDetails runs first so that the session globals and the connection key are
            ' filled in before the later server requests. If the transaction password or the
            ' password change then fails, those globals stay set while the form remains open.
            SetLoginDetails(lobjReply)
            ' The transaction password is checked only when one was typed. When it is refused, the
            ' login stops here.
            If txtTranPassword.Text.Trim.Length > 0 AndAlso Not TransactionPasswordAccepted() Then Exit Sub

            ' When the expiry field equals YESNO_Y, the user must change the password. If the
            ' dialog returns False, the form stays open.
            If lobjReply.getField(LOGIN_RESPONSE.PASSWORD_EXPIRY, 0) = Constants.General.YESNO_Y Then
                If Not OpenChangePasswordDialog() Then Exit Sub
            End If

            ' The server parameters come first because they supply the FTP settings that
            ' DownloadMasters uses.
            ReadServerParameters()
            ReadUserRights()
            If chkbscriptmaster.Checked Then DownloadMasters()

            ' Masters and screens are the databases beside the exe (shipped, or just downloaded);
            ' the EMS read above decides which exchanges and markets they are read for.
            ConnectToSQLLiteMasters()
            ConnectToSQLLiteScreens()
            gobjBusinessLogic.ScriptDetails = gobjUtilityScript
            Search.frmSearchContracts.BusinessLogic = gobjBusinessLogic

            ' The LDBAll and LDBSelf flags come from the login reply. Either one moves the
            ' settings to the SQL Express databases; otherwise they are read locally.
            If gblnLDBAll OrElse gblnLDBSelf Then
                ConnectToSQLExpressMasters()
                ConnectToSQLExpressScreens()
                GetGlobalSettingsSQL()
                GetUserSettingsSQL()
            Else
                GetGlobalSettings()
                GetUserSettings()
            End If

            ' The market watch colours of User Settings, beside the user's other files.
            gstruserMWColorFile = IO.Path.Combine(IO.Path.Combine(Application.StartupPath, CStr(gobjUtilityLoginDetails.UserId)), "MWColors.txt")
            ' The key maps are loaded for the user id just taken from the reply.
            gobjKeyMapController = New KeyMaps.KeyMapController(CInt(gobjUtilityLoginDetails.UserId))
            InitializeAdminJunior()
            saveLastLoggedUser()

            ' A DialogResult of OK is what tells the owner that the login succeeded and it may
            ' connect.
            gobjUtilityLoginDetails.LoginDone = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Any exception, such as a non-numeric user id in the reply, is shown to the user and
            ' leaves the form open for another try.
            Trace.WriteLine("Error in cmdLogin_Click : " & ex.Message)
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        Finally
            ' This runs on every path, success or failure, so the main window never stays marked
            ' as in a login.
            gfrmMDIMain.LoginStarted = False
            cmdLogin.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The typed transaction password checked at the server (ValidateTransactionPassword), as the
    ''' lock window checks it for the order window; a refused one is not kept and its message shown.
    ''' </summary>
    Private Function TransactionPasswordAccepted() As Boolean
        ' The names and values are padded with blank entries to three items. Only the first pair
        ' carries data.
        Dim lstrNames() As String = {"usertransactionpassword", "", ""}
        Dim lstrValues() As String = {txtTranPassword.Text.Trim, "", ""}
        Dim lobjReply As New RecordHelper(GetDataFromServer("ValidateTransactionPassword", lstrNames, lstrValues, False, Nothing, False, ""))
        ' Record 0 carries the status flag in field 0 and the server's message in field 1.
        If lobjReply.getField(0, 0) = Constants.General.SUCCESS_FLAG Then Return True
        ' Clearing the global means a refused password cannot be used by later order screens.
        gstrTransactionPwd = ""
        MyMessage.Show(lobjReply.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        txtTranPassword.Text = ""
        txtTranPassword.Focus()
        Return False
    End Function

    ''' <summary>highest sequence id of a local master table, "0" when it cannot be read</summary>
    Private Function GetMaxSequenceId(ByVal pstrTable As String, ByVal pstrColumn As String) As String
        Try
            ' The command runs on the masters connection held by UtilityScript, so that connection
            ' must already be open.
            Dim lobjCommand As IDbCommand = CType(Utilities.UtilitiesHelper.UtilityScript.MastersConnection, IDbConnection).CreateCommand()
            lobjCommand.CommandText = "SELECT MAX(" & pstrColumn & ") FROM " & pstrTable
            Dim lobjValue As Object = lobjCommand.ExecuteScalar()
            lobjCommand.Dispose()
            ' MAX over an empty table returns DBNull, which becomes "0". A table holding ids 3 and
            ' 9 gives "9".
            If lobjValue Is Nothing OrElse IsDBNull(lobjValue) Then Return "0"
            Return lobjValue.ToString
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>fills the session globals from the login reply</summary>
    Private Sub SetLoginDetails(ByVal pobjReply As RecordHelper)
        Dim lstrParts() As String

        ' GETInstance returns the shared login details object, and the fields below overwrite its
        ' previous session values.
        gobjUtilityLoginDetails = Utilities.UtilitiesHelper.UtilityLoginDetails.GETInstance
        With gobjUtilityLoginDetails
            ' CLng throws on a blank or non-numeric user id. That exception reaches the Catch
            ' block in cmdLogin_Click.
            .UserId = CLng(pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.UserId))
            .LoginKeyValue = pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.LoginKeyValue)
            .UserLoginId = txtUserId.Text.Trim
            .UserBackOfficeId = pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.UserBackOfficeId)
            .UserType = pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.UserType)
            .DefaultMWID = ""
        End With
        ' The connection parameters receive the same id and key, replacing the key cleared before
        ' the request.
        gobjUtilityConnParameters.UserId = gobjUtilityLoginDetails.UserId
        gobjUtilityConnParameters.LoginKeyValue = gobjUtilityLoginDetails.LoginKeyValue

        gblnLDBAll = IsYes(pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.LDBAll))
        gblnLDBSelf = IsYes(pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.LDBSelf))
        gblnSpeculative = IsYes(pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.Speculative))
        gblnProOrders = IsYes(pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.ProOrders))
        gblnInstitutionalOrders = IsYes(pobjReply.getField(LOGIN_RESPONSE.LOGIN_DETAILS, LOGIN_DETAILS_RECD.InstitutionalOrders))
        gobjUtilityLoginDetails.InstitutionalClient = gblnInstitutionalOrders
        gstrPassword = txtPassword.Text.Trim
        If txtTranPassword.Text.Trim.Length > 0 Then gstrTransactionPwd = txtTranPassword.Text.Trim

        ' Market watches of the user: "id^name" each; the first is opened when no default is saved.
        gintNumberOfMarketWatch = 0
        mstrFirstMarketWatchId = ""
        gobjMarketWatchColl = New LDB.LocalMarketWatch.MarketWatchCollection
        For Each lstrField As String In GetFields(pobjReply, LOGIN_RESPONSE.MARKET_WATCH_DETAILS)
            ' Appending "^" guarantees at least two parts. "7" gives {"7",""} with a blank name,
            ' and "7^Main" gives {"7","Main",""}.
            lstrParts = (lstrField & "^").Split("^"c)
            ' Fields whose id is not numeric are skipped and are not counted.
            If Not IsNumeric(lstrParts(0)) Then Continue For
            Dim lobjMarketWatch As New LDB.LocalMarketWatch.MarketWatch
            lobjMarketWatch.Id = CInt(lstrParts(0))
            lobjMarketWatch.Name = lstrParts(1)
            lobjMarketWatch.UserId = gobjUtilityLoginDetails.UserId
            gobjMarketWatchColl.Add(lobjMarketWatch)
            ' Only the first valid id is kept, in reply order.
            If mstrFirstMarketWatchId = "" Then mstrFirstMarketWatchId = lstrParts(0)
            gintNumberOfMarketWatch += 1
        Next

        ' Sub-users: "id^loginId^backOfficeId^firstName^lastName^participantCode" each. They are
        ' also written to the Users.txt that LDB.User and the back-office id control read.
        Dim lobjIds As New ArrayList, lobjLoginIds As New ArrayList, lobjBackOfficeIds As New ArrayList
        Dim lobjSubUsers As New List(Of Utilities.UserDetails)
        For Each lstrField As String In GetFields(pobjReply, LOGIN_RESPONSE.SUBUSER_DETAILS)
            ' Five extra "^" guarantee at least six parts. "12^abc" gives "12","abc" and four
            ' blanks, so a short field never raises an index error.
            lstrParts = (lstrField & "^^^^^").Split("^"c)
            lobjIds.Add(lstrParts(0))
            lobjLoginIds.Add(lstrParts(1))
            lobjBackOfficeIds.Add(lstrParts(2))
            Dim lobjSubUser As New Utilities.UserDetails
            lobjSubUser.UserId = lstrParts(0)
            lobjSubUser.LoginId = lstrParts(1)
            lobjSubUser.BackOfficeId = lstrParts(2)
            lobjSubUser.FirstName = lstrParts(3)
            lobjSubUser.LastName = lstrParts(4)
            lobjSubUser.ParticipantCode = lstrParts(5)
            lobjSubUsers.Add(lobjSubUser)
        Next
        ' The folder is named per user, for example "Users_42" under the exe's folder for user id
        ' 42.
        Dim lstrUsersFolder As String = IO.Path.Combine(Application.StartupPath, "Users_" & gobjUtilityLoginDetails.UserId)
        LoginBackOfficeIdControl.User.SaveUsers(lstrUsersFolder, lobjSubUsers.ToArray)
        LDB.User.FilePath = lstrUsersFolder
        ' The three id arrays are parallel: they share index order with the sub-user records in
        ' the reply.
        gobjUtilityLoginDetails.HasSubUsers = lobjIds.Count > 0
        gobjUtilityLoginDetails.NumberOfSubUsers = lobjIds.Count
        gobjUtilityLoginDetails.SubUserIds = CType(lobjIds.ToArray(GetType(String)), String())
        gobjUtilityLoginDetails.SubUserLoginIds = CType(lobjLoginIds.ToArray(GetType(String)), String())
        gobjUtilityLoginDetails.SubUserBackOfficeIds = CType(lobjBackOfficeIds.ToArray(GetType(String)), String())

        ' Exchanges and markets the user may trade: "exchangeId^marketId" each.
        gobjUtilityEMS = Utilities.UtilitiesHelper.UtilityEMS.GetInstance
        ' The field list is passed as it comes, after GetFields has dropped the blank entries.
        gobjUtilityEMS.InitializeEMS(GetFields(pobjReply, LOGIN_RESPONSE.EMS))

        ' Indices: IndiceInfoSequence fields joined by "^", one index per field.
        gobjIndicesByName = New Hashtable
        gobjIndicesById = New Hashtable
        gobjSortedIndicesByName = New ArrayList
        For Each lstrField As String In GetFields(pobjReply, LOGIN_RESPONSE.INDICES)
            ' Seven extra separators give at least eight parts, so a field with fewer parts yields
            ' blanks instead of failing.
            lstrParts = (lstrField & "^^^^^^^").Split("^"c)
            Dim lobjIndice As New Indices
            lobjIndice.Id = lstrParts(IndiceInfoSequence.Id)
            lobjIndice.Source = lstrParts(IndiceInfoSequence.Source)
            lobjIndice.Segment = lstrParts(IndiceInfoSequence.Segment)
            lobjIndice.Label = lstrParts(IndiceInfoSequence.Label)
            lobjIndice.Name = lstrParts(IndiceInfoSequence.Name)
            ' A DisplayInfo that is not numeric leaves the position at its default value.
            If IsNumeric(lstrParts(IndiceInfoSequence.DisplayInfo)) Then lobjIndice.DisplayPosition = CInt(lstrParts(IndiceInfoSequence.DisplayInfo))
            lobjIndice.Value = lstrParts(IndiceInfoSequence.Value)
            lobjIndice.ChangeValue = lstrParts(IndiceInfoSequence.ChangeValue)
            ' Names are keyed trimmed and upper-cased. When a name or id repeats, the later index
            ' replaces the earlier one in both tables, but the sorted list gains the name twice.
            gobjIndicesByName(lobjIndice.Name.Trim.ToUpper) = lobjIndice
            gobjIndicesById(lobjIndice.Id) = lobjIndice
            gobjSortedIndicesByName.Add(lobjIndice.Name.Trim.ToUpper)
        Next
        ' The list is sorted with the default comparer, so the names are in alphabetical order.
        gobjSortedIndicesByName.Sort()

        gobjBusinessLogic.LoginDetails = gobjUtilityLoginDetails
        gobjBusinessLogic.EMS = gobjUtilityEMS
        gobjGetDataForStocks = GetNewDataForStocksObject()
        ' The main window gets the first market watch id; this is "" when the reply listed none.
        gfrmMDIMain.FirstMarketWatchId = mstrFirstMarketWatchId
    End Sub

    ''' <summary>
    ''' Set by SetLoginDetails and passed to the main window; it stays "" when no valid market watch
    ''' arrived.
    ''' </summary>
    Private mstrFirstMarketWatchId As String = ""

    ''' <summary>
    ''' "Script Master" ticked: the masters and screens zips named in the FTP settings are
    ''' downloaded through gobjMstrsFTP and unzipped beside the exe over the shipped databases,
    ''' which stay closed meanwhile. A file that cannot be downloaded leaves its database as it was.
    ''' </summary>
    Friend Sub DownloadMasters()
        ' The flag stays set for the whole download and is cleared in Finally, even when an
        ' exception escapes.
        gblnMastersDownloadInprocess = True
        Try
            ' Both databases are closed so that unzipping can overwrite their files. They are not
            ' reopened here; cmdLogin_Click connects them afterwards.
            DisConnectSQLLiteMasters()
            DisConnectSQLLiteScreens()
            gobjMstrsFTP = New Downloads.clsFTP(gstrFtpServer, gstrFtpUserName, gstrFtpPassword, gstrFtpPath)
            AddHandler gobjMstrsFTP.DownloadStatus, AddressOf DownloadStausHandler
            ' The masters file comes first, then the screens file. A failure on one does not stop
            ' the other.
            For Each lstrFile As String In New String() {gstrFtpMastersFileName, gstrFtpScreensFileName}
                If gobjMstrsFTP.DownloadFile(lstrFile, Application.StartupPath) Then
                    Downloads.clsFTP.UnZip(IO.Path.Combine(Application.StartupPath, lstrFile), Application.StartupPath)
                Else
                    ' ErrorMessage is taken from the FTP object after the failed DownloadFile
                    ' call.
                    MyMessage.Show("Unable to download " & lstrFile & " : " & gobjMstrsFTP.ErrorMessage, gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
                End If
            Next
        Finally
            gblnMastersDownloadInprocess = False
        End Try
    End Sub

    ''' <summary>
    ''' Reply of URL_SERVER_PARAMETERS, record 1 by UserSettingsEnum. A blank field keeps the local
    ''' value.
    ''' </summary>
    Private Sub ReadServerParameters()
        ' The blank name and value arrays mean the request carries no parameters of its own.
        Dim lstrNames(1) As String
        Dim lstrValues(1) As String
        Dim lobjReply As New RecordHelper(GetDataFromServer(URL_SERVER_PARAMETERS, lstrNames, lstrValues, False, Nothing, False, ""))
        ' A reply without the success flag leaves every local setting unchanged.
        If lobjReply.getField(0, 0) <> Constants.General.SUCCESS_FLAG Then Exit Sub

        Dim lstrValue As String
        ' Text settings are replaced only when they are non-blank.
        lstrValue = lobjReply.getField(1, UserSettingsEnum.FtpServer) : If lstrValue <> "" Then gstrFtpServer = lstrValue
        lstrValue = lobjReply.getField(1, UserSettingsEnum.FtpUserName) : If lstrValue <> "" Then gstrFtpUserName = lstrValue
        lstrValue = lobjReply.getField(1, UserSettingsEnum.FtpPassword) : If lstrValue <> "" Then gstrFtpPassword = lstrValue
        lstrValue = lobjReply.getField(1, UserSettingsEnum.FtpPath) : If lstrValue <> "" Then gstrFtpPath = lstrValue
        lstrValue = lobjReply.getField(1, UserSettingsEnum.FtpMastersFileName) : If lstrValue <> "" Then gstrFtpMastersFileName = lstrValue
        lstrValue = lobjReply.getField(1, UserSettingsEnum.FtpScreensFileName) : If lstrValue <> "" Then gstrFtpScreensFileName = lstrValue
        lstrValue = lobjReply.getField(1, UserSettingsEnum.HttpCompressed) : If lstrValue <> "" Then gblnHTTPCompressed = IsYes(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.SocketCompressed) : If lstrValue <> "" Then gstrSocketCompression = lstrValue
        ' Numeric limits apply only when the field parses. "25" sets a limit of 25, while a blank
        ' or "abc" keeps the current limit.
        lstrValue = lobjReply.getField(1, UserSettingsEnum.MarketWatchMaxOpenLimit) : If IsNumeric(lstrValue) Then MAX_NO_OF_MARKET_WATCHES_OPEN = CInt(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.MarketWatchTokenLimitPerMW) : If IsNumeric(lstrValue) Then MAX_MARKET_WATCH_TOKENS_PER_MW = CInt(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.TickerBSEVisible) : If lstrValue <> "" Then gobjTickerBSE.Visible = IsYes(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.TickerNSEVisible) : If lstrValue <> "" Then gobjTickerNSE.Visible = IsYes(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.SockPoolInteractive) : If IsNumeric(lstrValue) Then gintSocketPoolFreqInteractive = CInt(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.SockPoolBroadcast) : If IsNumeric(lstrValue) Then gintSocketPoolFreqBroadcast = CInt(lstrValue)
        lstrValue = lobjReply.getField(1, UserSettingsEnum.HttpScripFileLocation) : If lstrValue <> "" Then gstrHttpScriptFileLocation = lstrValue
    End Sub

    ''' <summary>reply of URL_MENUIds_FETCH: one record per action, "id|G" granted or "id|D" denied</summary>
    Private Sub ReadUserRights()
        Dim lstrNames(1) As String
        Dim lstrValues(1) As String
        Dim lobjReply As New RecordHelper(GetDataFromServer(URL_MENUIds_FETCH, lstrNames, lstrValues, False, Nothing, False, ""))
        ' Both sets are cleared before the status check, so a failed reply leaves the user with no
        ' recorded grants or denials.
        gobjGrantHash.Clear()
        gobjDeniedHash.Clear()
        If lobjReply.getField(0, 0) <> Constants.General.SUCCESS_FLAG Then Exit Sub
        ' Record 0 is the status, so the actions start at record 1.
        For lintRecord As Integer = 1 To lobjReply.numberOfRecords - 1
            ' Only "D" denies an action. Any other flag with a non-blank id grants it, so "41|G"
            ' and "41|X" are both granted.
            If lobjReply.getField(lintRecord, 1) = "D" Then
                gobjDeniedHash.Add(lobjReply.getField(lintRecord, 0))
            ElseIf lobjReply.getField(lintRecord, 0) <> "" Then
                gobjGrantHash.Add(lobjReply.getField(lintRecord, 0))
            End If
        Next
    End Sub

    ''' <summary>the non-blank fields of one reply record</summary>
    Private Shared Function GetFields(ByVal pobjReply As RecordHelper, ByVal pintRecord As Integer) As String()
        Dim lobjFields As New ArrayList
        ' A record index past the end gives an empty array instead of an error.
        If pintRecord < pobjReply.numberOfRecords Then
            For lintField As Integer = 0 To pobjReply.numberOfFields(pintRecord) - 1
                Dim lstrField As String = pobjReply.getField(pintRecord, lintField)
                ' Fields are trimmed and blanks are dropped, so the returned positions can differ
                ' from the field positions in the reply.
                If lstrField IsNot Nothing AndAlso lstrField.Trim.Length > 0 Then lobjFields.Add(lstrField.Trim)
            Next
        End If
        Return CType(lobjFields.ToArray(GetType(String)), String())
    End Function

    Private Shared Function IsYes(ByVal pstrValue As String) As Boolean
        ' The value is trimmed and upper-cased before it is compared with YESNO_Y, and Nothing
        ' gives False.
        Return pstrValue IsNot Nothing AndAlso pstrValue.Trim.ToUpper = Constants.General.YESNO_Y
    End Function

End Class
