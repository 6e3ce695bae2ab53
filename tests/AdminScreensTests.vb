''' <summary>
''' The administration screens as the main window's menu opens them (frmMDI.Menu.vb handlers),
''' logged in as admin against the stand-in server: User Details (frmUser) with 005's lists in its
''' tabs, the MTM editor, the user configuration list and the logged-in users list. Each edit goes
''' through the screen's own save button and is looked for again in a newly opened screen.
''' </summary>
Public Class AdminScreensTests
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    Private ReadOnly mobjServer As TradingServerFixture
    Private ReadOnly mobjMessages As New List(Of String)
    Private ReadOnly mobjTimer As Timer

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        mobjTimer = CloseMessages()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
    End Sub

    ''' <summary>
    ''' The main window, shown (its children load only then), without its login dialog, and the
    ''' session of admin in the globals the screens read, as frmLogin leaves them.
    ''' </summary>
    Private Function NewMainWindow() As frmMDI
        Dim lfrmMain As New frmMDI
        lfrmMain.Show()
        WaitUntil(Function() Not Application.OpenForms.OfType(Of frmLogin)().Any())
        gblnMDIClosing = False
        Application.RemoveMessageFilter(lfrmMain)
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", "admin", "admin123")
        gobjUtilityConnParameters = Utilities.UtilitiesHelper.UtilityConnParameters.GetInstance
        gobjUtilityConnParameters.SERVER = mobjServer.HttpAddress
        gobjUtilityConnParameters.UserId = CLng(lobjLogin.getField(1, 0))
        gobjUtilityConnParameters.LoginKeyValue = lobjLogin.getField(1, 1)
        gobjGetDataForStocks = GetNewDataForStocksObject()
        gobjUtilityEMS = Utilities.UtilitiesHelper.UtilityEMS.GetInstance
        Return lfrmMain
    End Function

    ''' <summary>Answers the message boxes the screens show with their first button (OK, Yes), keeping their texts.</summary>
    Private Function CloseMessages() As Timer
        Dim lobjTimer As New Timer With {.Interval = 100}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If TypeOf lobjOpen Is frmLogin Then
                                               gblnMDIClosing = True
                                               lobjOpen.Close()
                                               Exit For
                                           ElseIf lobjOpen.Name = "frmMyMessage" Then
                                               mobjMessages.Add(lobjOpen.Controls.OfType(Of Label)().First().Text)
                                               lobjOpen.Controls.OfType(Of Button)().First().PerformClick()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        lobjTimer.Start()
        Return lobjTimer
    End Function

    Private Shared Function Child(Of T As Control)(ByVal pobjParent As Control, ByVal pstrName As String) As T
        Return CType(pobjParent.Controls.Find(pstrName, True)(0), T)
    End Function

    Private Shared Sub Click(ByVal pobjParent As Control, ByVal pstrName As String)
        Child(Of Button)(pobjParent, pstrName).PerformClick()
    End Sub

    ''' <summary>Fills the named boxes of an editor (text, combo text, or Y to tick a check box).</summary>
    Private Shared Sub Fill(ByVal pobjEditor As Control, ByVal ParamArray parrPairs() As String)
        For i As Integer = 0 To parrPairs.Length - 1 Step 2
            Dim lobjBox As Control = Child(Of Control)(pobjEditor, parrPairs(i))
            If TypeOf lobjBox Is CheckBox Then CType(lobjBox, CheckBox).Checked = parrPairs(i + 1) = "Y" Else lobjBox.Text = parrPairs(i + 1)
        Next
    End Sub

    ''' <summary>The rows of a list (after its Find / Refresh button) as "col|col|..." texts.</summary>
    Private Shared Function Rows(ByVal pobjList As Control, ByVal pstrFind As String) As List(Of String)
        Dim lobjGrid As ListView = Child(Of ListView)(pobjList, "ctlInheritedList")
        lobjGrid.Items.Clear()
        Click(pobjList, pstrFind)
        WaitUntil(Function() lobjGrid.Items.Count > 0)
        Return lobjGrid.Items.Cast(Of ListViewItem).Select(Function(x) String.Join("|", x.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList()
    End Function

    ''' <summary>User Details as a menu handler left it (the last one opened).</summary>
    Private Shared Function UserDetails(ByVal pfrmMain As frmMDI) As frmUser
        Return pfrmMain.MdiChildren.OfType(Of frmUser)().Last()
    End Function

    ''' <summary>Adds a record for client demo through a User Details list's inline editor.</summary>
    Private Shared Sub AddForDemo(ByVal pobjList As Control, ByVal pstrEditor As String, ByVal pstrSave As String, ByVal ParamArray parrPairs() As String)
        Click(pobjList, "btnAdd")
        Dim lctlEditor As Control = Child(Of Control)(pobjList, pstrEditor)
        Fill(lctlEditor, "txtUSLOGINID", "demo", "txtUSBackOfficeId", "DEMO01")
        Fill(lctlEditor, parrPairs)
        Click(lctlEditor, pstrSave)
    End Sub

    ' Limits opens User Details on its rights limits tab: a limit added there for demo is listed
    ' when the screen is opened again.
    <Fact>
    Public Sub Limits_SavedLimitIsListedAgain()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_Limits_Clicked()
            Assert.Same(UserDetails(lfrmMain).tapRightsLimits, UserDetails(lfrmMain).tabUserDetails.SelectedTab)
            AddForDemo(UserDetails(lfrmMain).ctlListRightLimits, "ctlRightsLimits", "btnSubmit", "txtRLUSID", "2",
                       "cboRLCategory", Constants.General.CTGRY_SECURITIES, "cboRLExchange", Constants.General.EX_NSE, "txtRLMaxOrderQuantity", "750")
            UserDetails(lfrmMain).Close()
            lfrmMain.ctlMenu_Limits_Clicked()
            Assert.Contains(Rows(UserDetails(lfrmMain).ctlListRightLimits, "btnFind"), Function(r) r.Contains("|DEMO01|") AndAlso r.Contains("|750|"))
        End Using
    End Sub

    ' A user-level limit with no user is refused with the editor's message (titled by User Details).
    <Fact>
    Public Sub Limits_RefusesALimitWithoutUser()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_Limits_Clicked()
            AddForDemo(UserDetails(lfrmMain).ctlListRightLimits, "ctlRightsLimits", "btnSubmit", "txtUSLOGINID", "", "cboRLCategory", Constants.General.CTGRY_SECURITIES)
            Assert.Equal("Enter User details", mobjMessages.Last())
        End Using
    End Sub

    ' Trading Rights opens User Details on its trading rights tab: a right granting demo buy only
    ' is listed so when the screen is opened again.
    <Fact>
    Public Sub TradingRights_SavedRightIsListedAgain()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_TradingRights_Clicked()
            AddForDemo(UserDetails(lfrmMain).ctlListTradingRights, "ctlTradingRights", "btnSave", "txtTRGUSID", "2", "chkBuyAllowed", "Y",
                       "cboTRGCategory", Constants.General.CTGRY_SECURITIES, "cboTRGExchange", Constants.General.EX_NSE)
            UserDetails(lfrmMain).Close()
            lfrmMain.ctlMenu_TradingRights_Clicked()
            Assert.Contains(Rows(UserDetails(lfrmMain).ctlListTradingRights, "btnFind"), Function(r) r.Contains("|DEMO01|") AndAlso r.Contains("|Y|N|N|N|N|"))
        End Using
    End Sub

    ''' <summary>
    ''' The contract margins listed when User Details is opened again on its contract margin tab, once the
    ''' list has reloaded after a save (its reply is awaited before the screen closes).
    ''' </summary>
    Private Shared Function ContractMarginsReopened(ByVal pfrmMain As frmMDI) As List(Of String)
        WaitUntil(Function() Child(Of ListView)(UserDetails(pfrmMain).ctlListContractMargin, "ctlInheritedList").Items.Count > 0)
        UserDetails(pfrmMain).Close()
        pfrmMain.ctlMenu_Users_Clicked()
        UserDetails(pfrmMain).tabUserDetails.SelectedTab = UserDetails(pfrmMain).tapContractMargin
        Return Rows(UserDetails(pfrmMain).ctlListContractMargin, "btnFind")
    End Function

    ' Users opens User Details: a contract margin saved for demo on its contract margin tab is
    ' listed when the screen is opened again.
    <Fact>
    Public Sub Users_SavedContractMarginIsListedAgain()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_Users_Clicked()
            UserDetails(lfrmMain).tabUserDetails.SelectedTab = UserDetails(lfrmMain).tapContractMargin
            AddForDemo(UserDetails(lfrmMain).ctlListContractMargin, "ctlContractMargin", "btnSave", "txtCMUSID", "2", "cboCMMarginType", "Percentage",
                       "cboCMEXID", Constants.General.EX_NSE, "txtCMValue", "12")
            Assert.Contains(ContractMarginsReopened(lfrmMain), Function(r) r.Contains("|DEMO01|") AndAlso r.Contains("|12"))
        End Using
    End Sub

    ' User Margins opens User Details on that contract margin tab.
    <Fact>
    Public Sub Margins_OpensTheContractMarginTab()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_Margins_Clicked()
            Assert.Same(UserDetails(lfrmMain).tapContractMargin, UserDetails(lfrmMain).tabUserDetails.SelectedTab)
        End Using
    End Sub

    ' A contract margin added for the account picked in the contract margin list's search panel
    ' (the editor's own login box is off in add mode) is listed for that account when User
    ' Details is opened again. The search panel offers admin's users after a real login.
    <Fact>
    Public Sub Users_AddedContractMarginIsListedForThePickedAccount()
        mobjTimer.Stop()
        Using lobjSession As New MainWindowSession(mobjServer, "admin", "admin123", "trans123")
            mobjTimer.Start()
            Dim lfrmMain As frmMDI = lobjSession.MainWindow
            lfrmMain.ctlMenu_Users_Clicked()
            UserDetails(lfrmMain).tabUserDetails.SelectedTab = UserDetails(lfrmMain).tapContractMargin
            Dim lcboAccount As ComboBox = Child(Of ComboBox)(UserDetails(lfrmMain).ctlListContractMargin, "cboBackOfficeId")
            lcboAccount.SelectedItem = lcboAccount.Items.Cast(Of Object).First(Function(x) lcboAccount.GetItemText(x).StartsWith("DLR01"))
            Click(UserDetails(lfrmMain).ctlListContractMargin, "btnAdd")
            Dim lctlEditor As Control = Child(Of Control)(UserDetails(lfrmMain).ctlListContractMargin, "ctlContractMargin")
            Fill(lctlEditor, "cboCMMarginType", "Percentage", "cboCMEXID", Constants.General.EX_NSE, "txtCMValue", "7")
            Click(lctlEditor, "btnSave")
            Assert.Contains(ContractMarginsReopened(lfrmMain), Function(r) r.Contains("|DLR01|") AndAlso r.Contains("|7"))
        End Using
    End Sub

    ''' <summary>The MTM editor the menu opened, filled for demo: cut-off and one warning level.</summary>
    Private Shared Function FillMarkToMarket(ByVal pfrmMain As frmMDI) As UserConfiguration.MarkToMarket
        Dim lctlEditor As UserConfiguration.MarkToMarket = pfrmMain.MdiChildren.OfType(Of frmMarkToMarket)().Last().MarkToMarket
        Child(Of ComboBox)(lctlEditor, "cboLevel").SelectedIndex = 0
        Fill(lctlEditor, "txtBackOfficeID", "DEMO01", "txtLoginID", "demo", "txtCutOffPercentage", "2.5")
        Child(Of ComboBox)(lctlEditor, "cboWarningPercentage").SelectedIndex = 0
        Fill(lctlEditor, "txtWarningLevel1", "50")
        Return lctlEditor
    End Function

    ' Mark To Market opens the MTM editor for the list of User Details' MTM tab: a limit saved
    ' for demo shows in that list, and again when the screen is opened again.
    <Fact>
    Public Sub MarkToMarket_SavedLimitIsListedAgain()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_MarkToMarket_Clicked()
            Click(FillMarkToMarket(lfrmMain), "btnSave")
            Dim lobjGrid As ListView = Child(Of ListView)(UserDetails(lfrmMain).ctlListMarkToMarket, "ctlInheritedList")
            Assert.Contains(lobjGrid.Items.Cast(Of ListViewItem), Function(r) r.SubItems(2).Text = "DEMO01" AndAlso r.SubItems(8).Text = "50")
            UserDetails(lfrmMain).Close()
            lfrmMain.ctlMenu_MarkToMarket_Clicked()
            Assert.Contains(Rows(UserDetails(lfrmMain).ctlListMarkToMarket, "btnRefresh"), Function(r) r.Contains("|DEMO01|") AndAlso r.Contains("|50|"))
        End Using
    End Sub

    ' A limit saved at the Group MTM level is listed with that level (2), not as individual (1).
    <Fact>
    Public Sub MarkToMarket_GroupLevelIsSavedAsGroup()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_MarkToMarket_Clicked()
            Dim lctlEditor As UserConfiguration.MarkToMarket = FillMarkToMarket(lfrmMain)
            Fill(lctlEditor, "txtBackOfficeID", "CL001", "txtLoginID", "client1")
            Child(Of ComboBox)(lctlEditor, "cboMTMLevel").SelectedIndex = 1
            Click(lctlEditor, "btnSave")
            Dim lobjGrid As ListView = Child(Of ListView)(UserDetails(lfrmMain).ctlListMarkToMarket, "ctlInheritedList")
            Assert.Contains(lobjGrid.Items.Cast(Of ListViewItem), Function(r) r.SubItems(2).Text = "CL001" AndAlso r.SubItems(1).Text = "2")
        End Using
    End Sub

    ' The MTM editor refuses a save with no level chosen, with its message, and keeps what was typed.
    <Fact>
    Public Sub MarkToMarket_RefusesASaveWithoutLevel()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_MarkToMarket_Clicked()
            Dim lctlEditor As UserConfiguration.MarkToMarket = FillMarkToMarket(lfrmMain)
            Child(Of ComboBox)(lctlEditor, "cboLevel").SelectedIndex = -1
            Click(lctlEditor, "btnSave")
            Assert.Equal("Please Select a  Level(User/ Group)", mobjMessages.Last())
            Assert.Equal("2.5", Child(Of Control)(lctlEditor, "txtCutOffPercentage").Text)
        End Using
    End Sub

    ' User Configurations: a configuration added for demo through the list's details window is
    ' listed, and its edit comes back in the details when the screen is opened again.
    <Fact>
    Public Sub UserConfigurations_SavedConfigurationComesBack()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_UserConfigurations_Clicked()
            Dim lobjList As UserConfiguration.ListUserConfiguration = lfrmMain.MdiChildren.OfType(Of frmListUserConfiguration)().Last().ctlListUserConfiguration
            Click(lobjList, "btnAdd")
            Fill(lobjList.UserConfiguration, "cboUserProfileLevel", Constants.General.LEVEL_USER, "txtUSBackOfficeId", "DEMO01", "txtUSLOGINID", "demo", "txtUCUsId", "2",
                 "txtUCServerURL", "127.0.0.1:18080")
            Click(lobjList.UserConfiguration, "btnSave")
            Assert.False(lobjList.CalledForm.Visible)
            lobjList.ParentForm.Close()
            lfrmMain.ctlMenu_UserConfigurations_Clicked()
            lobjList = lfrmMain.MdiChildren.OfType(Of frmListUserConfiguration)().Last().ctlListUserConfiguration
            Assert.Contains(Rows(lobjList, "btnFind"), Function(r) r.Contains("|DEMO01|") AndAlso r.Contains("|127.0.0.1:18080|"))
            Child(Of ListView)(lobjList, "ctlInheritedList").Items(0).Selected = True
            Click(lobjList, "btnEdit")
            Assert.Equal("127.0.0.1:18080", Child(Of Control)(lobjList.UserConfiguration, "txtUCServerURL").Text)
            lobjList.ParentForm.Close()
        End Using
    End Sub

    ' The user search of a configuration's details, closed with nothing picked, gives the hidden
    ' details window back with what was typed.
    <Fact>
    Public Sub UserConfigurations_ClosingTheUserSearchShowsTheDetailsAgain()
        Using lfrmMain As frmMDI = NewMainWindow(), lobjTimer As New Timer With {.Interval = 100}
            lfrmMain.ctlMenu_UserConfigurations_Clicked()
            Dim lobjList As UserConfiguration.ListUserConfiguration = lfrmMain.MdiChildren.OfType(Of frmListUserConfiguration)().Last().ctlListUserConfiguration
            Click(lobjList, "btnAdd")
            Fill(lobjList.UserConfiguration, "cboUserProfileLevel", Constants.General.LEVEL_USER, "txtUCServerURL", "127.0.0.1:18080")
            AddHandler lobjTimer.Tick, Sub()
                                           Dim lfrmSearch As Search.frmUserSearch = Application.OpenForms.OfType(Of Search.frmUserSearch)().FirstOrDefault(Function(f) f.Visible)
                                           If lfrmSearch IsNot Nothing Then lfrmSearch.Controls.OfType(Of Panel)().SelectMany(Function(p) p.Controls.OfType(Of Button)()).First(Function(b) b.Text = "&Close").PerformClick()
                                       End Sub
            lobjTimer.Start()
            Click(lobjList.UserConfiguration, "btnUserSearch")
            Assert.True(lobjList.CalledForm.Visible)
            Assert.Equal("127.0.0.1:18080", Child(Of Control)(lobjList.UserConfiguration, "txtUCServerURL").Text)
            lobjList.ParentForm.Close()
        End Using
    End Sub

    ' The logged-in users list shows every session the server holds: demo's and admin's.
    <Fact>
    Public Sub ListLoginInfo_ListsTheLoggedInUsers()
        mobjServer.PostLogin("/LoginServlet", "demo", "demo123")
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_ListLoginInfo_Clicked()
            Dim lobjGrid As ListView = lfrmMain.MdiChildren.OfType(Of frmListLoginInfo)().Last().ctlLoggedUsers
            Assert.Contains(lobjGrid.Items.Cast(Of ListViewItem), Function(r) r.SubItems(1).Text = "demo")
            Assert.Contains(lobjGrid.Items.Cast(Of ListViewItem), Function(r) r.SubItems(1).Text = "admin")
        End Using
    End Sub

    ' Force log-off of demo's login (ticked in the list, confirmed) ends it at the server: the
    ' refreshed list no longer shows it.
    <Fact>
    Public Sub ListLoginInfo_ForceLogOffEndsTheLogin()
        mobjServer.PostLogin("/LoginServlet", "demo", "demo123")
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_ListLoginInfo_Clicked()
            Dim lfrmList As frmListLoginInfo = lfrmMain.MdiChildren.OfType(Of frmListLoginInfo)().Last()
            Dim lobjRow As ListViewItem = lfrmList.ctlLoggedUsers.Items.Cast(Of ListViewItem).Last(Function(r) r.SubItems(1).Text = "demo")
            Dim lstrLoginLogId As String = lobjRow.Text
            lobjRow.Checked = True
            lfrmList.ForceLogOffUser()
            Assert.Equal("User Logged Off", mobjMessages.Last())
            Assert.DoesNotContain(lfrmList.ctlLoggedUsers.Items.Cast(Of ListViewItem), Function(r) r.Text = lstrLoginLogId)
        End Using
    End Sub

    ' Send Messages opens the message window for the users ticked in the logged-in users list.
    <Fact>
    Public Sub SendMessages_OpensTheMessageWindowForTheTickedUsers()
        Using lfrmMain As frmMDI = NewMainWindow()
            lfrmMain.ctlMenu_SendMessages_Clicked()
            Dim lobjRow As ListViewItem = lfrmMain.MdiChildren.OfType(Of frmListLoginInfo)().Last().ctlLoggedUsers.Items.Cast(Of ListViewItem).Last()
            lobjRow.Checked = True
            lfrmMain.ctlMenu_SendMessages_Clicked()
            Assert.True(gfrmAdminMessages.Visible)
            Assert.Contains(gfrmAdminMessages.Controls.OfType(Of Label)(), Function(l) l.Text = "User: " & lobjRow.Text)
            gfrmAdminMessages.Close()
        End Using
    End Sub
End Class
