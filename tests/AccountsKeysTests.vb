' Tests of the account picker (013 LoginBackOfficeIdControl over Users.txt) and the key maps (012 KeyMaps).
Public Class AccountsKeysTests

    Private Shared Function NewFolder() As String
        Dim lstrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "AccountsKeysTests_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(lstrFolder)
        Return lstrFolder
    End Function

    Private Shared Function Client(ByVal pstrId As String, ByVal pstrBackOfficeId As String, ByVal pstrFirstName As String, ByVal pstrLastName As String) As Utilities.UserDetails
        Dim lobjUser As New Utilities.UserDetails
        lobjUser.UserId = pstrId
        lobjUser.LoginId = "L" & pstrId
        lobjUser.BackOfficeId = pstrBackOfficeId
        lobjUser.FirstName = pstrFirstName
        lobjUser.LastName = pstrLastName
        Return lobjUser
    End Function

    ' A dealer's account picker: typed text is searched (after the search delay) among the clients
    ' written to Users.txt at login, by the start of the back-office id or of the first or last
    ' name, whatever the case; a single match is picked and gives the account's ids.
    <Fact>
    Public Sub AccountPicker_FindsTheDealersClientsByIdAndByName()
        Dim lobjClients() As Utilities.UserDetails = {Client("11", "CL001", "Ravi", "Kumar"), Client("12", "CL002", "Asha", "Rao"), Client("13", "ZX900", "Meena", "Raval")}
        LoginBackOfficeIdControl.User.SaveUsers(NewFolder(), lobjClients)
        LoginBackOfficeIdControl.BackOffice.UserSearchDelay = 50
        Using lobjForm As New Form, lobjPicker As New LoginBackOfficeIdControl.BackOffice
            lobjForm.Controls.Add(lobjPicker)
            lobjForm.Show()
            Dim lobjDetails As New Utilities.UtilitiesHelper.UtilityLoginDetails
            lobjDetails.UserType = Constants.UserBean.USER_TYPE_ADMINISTRATOR
            lobjDetails.HasSubUsers = True
            lobjDetails.NumberOfSubUsers = 3
            lobjDetails.SubUserIds = {"11", "12", "13"}
            lobjDetails.SubUserDetailsForSmartSearch = lobjClients
            lobjPicker.LoginDetails = lobjDetails
            Dim lcboAccount As ComboBox = CType(lobjPicker.Controls.Find("cboBackOfficeId", True)(0), ComboBox)
            Dim lobjType = Function(pstrText As String) As String()
                               lcboAccount.Items.Clear()
                               lcboAccount.Text = pstrText
                               GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lcboAccount, {New KeyEventArgs(Keys.A)})
                               WaitUntil(Function() lcboAccount.Items.Count > 0)
                               Return lcboAccount.Items.Cast(Of Utilities.UserDetails).Select(Function(u) u.BackOfficeId).ToArray
                           End Function

            Assert.Equal({"CL001", "CL002"}, lobjType("cl0"))
            Assert.Equal({"CL001", "ZX900"}, lobjType("Rav"))
            Assert.Equal({"CL002"}, lobjType("asha"))
            Assert.Equal("CL002", lobjPicker.SubUserBackOfficeId)
            Assert.Equal(12L, lobjPicker.SubSelectedUserID)
        End Using
    End Sub

    ' Without Users.txt the search answers at once on the control's own thread; the picker must
    ' take that answer without waiting on itself (it used to hang the window).
    <Fact>
    Public Sub SmartSearch_WithoutUsersFile_DoesNotHangThePicker()
        LoginBackOfficeIdControl.User.FilePath = IO.Path.Combine(NewFolder(), "missing")
        Dim lobjError As Exception = Nothing
        Dim lobjThread As New Threading.Thread(
            Sub()
                Try
                    Using lobjForm As New Form, lobjPicker As New LoginBackOfficeIdControl.BackOffice
                        lobjForm.Controls.Add(lobjPicker)
                        lobjForm.CreateControl()
                        Dim lobjDetails As New Utilities.UtilitiesHelper.UtilityLoginDetails
                        lobjDetails.UserType = Constants.UserBean.USER_TYPE_ADMINISTRATOR
                        lobjDetails.HasSubUsers = True
                        lobjDetails.NumberOfSubUsers = 1
                        lobjDetails.SubUserIds = New String() {"11"}
                        lobjDetails.SubUserDetailsForSmartSearch = New Utilities.UserDetails() {Client("11", "CL001", "Ravi", "Kumar")}
                        lobjPicker.LoginDetails = lobjDetails
                        Dim lobjUser As LoginBackOfficeIdControl.User = CType(GetType(LoginBackOfficeIdControl.BackOffice).GetField("mobjUser", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lobjPicker), LoginBackOfficeIdControl.User)
                        lobjUser.FetchUsersForSmartSearch("CL")
                    End Using
                Catch ex As Exception
                    lobjError = ex
                End Try
            End Sub)
        lobjThread.IsBackground = True
        lobjThread.SetApartmentState(Threading.ApartmentState.STA)
        lobjThread.Start()
        Assert.True(lobjThread.Join(20000), "the account picker hung")
        Assert.Null(lobjError)
    End Sub

    ' A key assigned in the key-mapping dialog (frmFormMaster, which saves through its own
    ' controller) opens its screen from the main window's controller at once.
    <Fact>
    Public Sub KeyAssignedInTheDialog_OpensItsScreenFromTheMainWindow()
        KeyMaps.KeyMapController.FilePath = NewFolder()
        Dim lobjMainController As New KeyMaps.KeyMapController(7001)
        Assert.Null(lobjMainController.GetActionCode(KeyMaps.KeyMapController.MAIN_WINDOW, Keys.Control Or Keys.G))

        Using lfrmDialog As New KeyMaps.frmFormMaster(7001)
            lfrmDialog.Show()
            Dim lobjFind = Function(pstrName As String) lfrmDialog.Controls.Find(pstrName, True)(0)
            CType(lobjFind("lstFormMaster"), ListBox).SelectedIndex = 0
            Dim lstActions As ListBox = CType(lobjFind("lstFormKeyMapping"), ListBox)
            lstActions.SelectedItem = lstActions.Items.Cast(Of KeyMaps.FormKeyMapping).First(Function(m) m.ActionName = "Top Gainers")
            Dim ltxtKey As Control = lobjFind("txtNewShortcutKey")
            For Each lstrEvent As String In {"OnKeyDown", "OnKeyUp"}
                GetType(Control).GetMethod(lstrEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ltxtKey, {New KeyEventArgs(Keys.Control Or Keys.G)})
            Next
            lobjFind("btnAssign").Enabled = True
            CType(lobjFind("btnAssign"), Button).PerformClick()
        End Using

        Assert.Equal("TOPGAINERS", lobjMainController.GetActionCode(KeyMaps.KeyMapController.MAIN_WINDOW, Keys.Control Or Keys.G))
    End Sub

    ' A key removed in the dialog no longer does its action (F3 opens the order book until then).
    <Fact>
    Public Sub RemovedKey_DoesNothing()
        KeyMaps.KeyMapController.FilePath = NewFolder()
        Dim lobjController As New KeyMaps.KeyMapController(7002)
        Assert.Equal("ORDERBOOK", lobjController.GetActionCode(KeyMaps.KeyMapController.MAIN_WINDOW, Keys.F3))
        Dim lobjMapping As KeyMaps.FormKeyMapping = lobjController.FormKeyMappingCollection.Find(Function(m) m.KeyData = Keys.F3)
        lobjMapping.KeyCode = ""
        lobjMapping.KeyData = Nothing
        lobjController.SaveFormKeyMapping(lobjMapping)
        Assert.Null(lobjController.GetActionCode(KeyMaps.KeyMapController.MAIN_WINDOW, Keys.F3))
    End Sub

    ' Remove in the key-mapping dialog (enabled once the current key box has had focus) with no
    ' action picked does nothing, and the dialog stays open.
    <Fact>
    Public Sub KeyDialog_RemoveWithNoActionPicked_DoesNothing()
        KeyMaps.KeyMapController.FilePath = NewFolder()
        Using lfrmDialog As New KeyMaps.frmFormMaster(7004)
            lfrmDialog.Show()
            Dim lbtnRemove As Button = CType(lfrmDialog.Controls.Find("btnRemove", True)(0), Button)
            lbtnRemove.Enabled = True
            lbtnRemove.PerformClick()
            Assert.True(lfrmDialog.Visible)
        End Using
    End Sub

    ' The list screens read the selected row's values by mapped name; the key maps point each name
    ' at the screen's own column (the net position screens name theirs as their record map does).
    <Fact>
    Public Sub ListScreen_FindsItsColumnByMappedName()
        Dim lobjController As New KeyMaps.KeyMapController(7003)
        Using lobjForm As New GUI.cmpForm
            lobjForm.Name = "frmListNetPosition"
            Assert.Equal("SELECT", CType(lobjForm.GetValue(KeyMaps.KeyMapConstants.TOKEN, ""), KeyMaps.FormColumnMap).ActualColumnName)
            lobjForm.Name = "frmListOrders"
            Assert.Equal("Exch", CType(lobjForm.GetValue(KeyMaps.KeyMapConstants.EXCHANGE, ""), KeyMaps.FormColumnMap).ActualColumnName)
        End Using
    End Sub

    ' The sub-users written at login are read back by LDB.User, as the main program does for its
    ' dealer details (InitializeAdminJunior) and for the user id the list screens send.
    <Fact>
    Public Sub UsersFile_WrittenAtLogin_IsReadBackByLDBUser()
        Dim lstrFolder As String = NewFolder()
        LoginBackOfficeIdControl.User.SaveUsers(lstrFolder, New Utilities.UserDetails() {Client("11", "CL001", "Ravi", "Kumar"), Client("12", "CL002", "Asha", "Rao")})
        LDB.User.FilePath = lstrFolder
        Dim lobjUser As New LDB.User
        Assert.True(lobjUser.CheckForUsersWithOwnerId())
        Assert.Equal(New Object() {"11", "12"}, lobjUser.SubUsersIds.ToArray)
        Dim lobjSecond As Utilities.UserDetails = CType(lobjUser.SubUserDetailsForSmartSearch(1), Utilities.UserDetails)
        Assert.Equal({"L12", "CL002", "Asha", "Rao"}, {lobjSecond.LoginId, lobjSecond.BackOfficeId, lobjSecond.FirstName, lobjSecond.LastName})
        Assert.Equal("12", LDB.User.GetUserId(" cl002 "))
    End Sub

    ' At login a dealer's sub-users read from that file give the login details their back-office
    ' ids, by which the account picker finds them.
    <Fact>
    Public Sub AdminJunior_GivesTheSubUsersBackOfficeIds()
        Dim lstrFolder As String = NewFolder()
        LoginBackOfficeIdControl.User.SaveUsers(lstrFolder, New Utilities.UserDetails() {Client("11", "CL001", "Ravi", "Kumar"), Client("12", "CL002", "Asha", "Rao")})
        LDB.User.FilePath = lstrFolder
        gobjUtilityLoginDetails = New Utilities.UtilitiesHelper.UtilityLoginDetails
        InitializeAdminJunior()
        Assert.Equal({"CL001", "CL002"}, gobjUtilityLoginDetails.SubUserBackOfficeIds)
    End Sub

    ' A temporary market watch kept in the user's local database: its scrips are stored row by row,
    ' and deleting a row moves the rows below it up.
    <Fact>
    Public Sub LocalMarketWatch_DeletedRowMovesTheRowsBelowUp()
        Dim lobjConnection As New Finisar.SQLite.SQLiteConnection("Data Source=" & IO.Path.Combine(NewFolder(), "user.db") & ";New=True")
        Dim lobjController As New LDB.LocalMarketWatch.MarketWatchController(7004, lobjConnection, 0)
        lobjController.MarketWatch.Name = "Temp"
        lobjController.MarketWatch.NoOfLegs = "1"
        Assert.True(lobjController.AddMarketWatch())
        For Each lintToken As Integer In {500, 600, 700}
            Dim lobjToken As New LDB.LocalMarketWatch.MarketWatchToken
            lobjToken.RowNumber = lobjController.MarketWatchTokens.Count
            lobjToken.ExchangeId = 2
            lobjToken.SegmentId = 1
            lobjToken.Token = lintToken
            lobjController.MarketWatchTokens.Add(lobjToken)
        Next
        Assert.True(lobjController.SaveMarketWatchTokens())
        lobjController.DeleteMarketWatchRow(lobjController.MarketWatch.Id, 1)

        Dim lobjRows = New LDB.LocalMarketWatch.MarketWatchController(7004, lobjConnection, lobjController.MarketWatch.Id).MWTokensRowWise
        Assert.Equal(New Long() {500, 700}, Array.ConvertAll(lobjRows, Function(r) r(0).Token))
    End Sub

End Class
