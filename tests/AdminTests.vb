''' <summary>
''' 005 administration screens (user configuration, trading rights, rights & limits, contract
''' margins, MTM, user licences) against the stand-in server, and 014's market watch engine and
''' formula evaluator.
''' </summary>
Public Class AdminTests
    Implements IClassFixture(Of TradingServerFixture)

    ''' <summary>
    ''' Fixture shared by every test of this class; the constructor below logs in on it before each
    ''' test runs.
    ''' </summary>
    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        ' xUnit builds a new instance for each test, so this login repeats before every test on
        ' the shared server.
        mobjServer.PostLogin("/LoginServlet", "admin", "admin123")
    End Sub

    ''' <summary>Posts name/value pairs as the screens do: the last two slots carry the login key.</summary>
    Private Shared Function Post(ByVal pstrServlet As String, ByVal ParamArray parrPairs() As String) As RecordSplitter.RecordHelper
        ' Integer division drops an odd trailing argument, so a name without a value is ignored.
        Dim lintCount As Integer = parrPairs.Length \ 2
        ' An upper bound of lintCount + 1 gives lintCount + 2 slots. For example, four arguments
        ' give lintCount 2, and arrays of four where slots 0 and 1 hold the pairs and slots 2 and
        ' 3 stay Nothing for the login key.
        Dim lstrNames(lintCount + 1) As String
        Dim lstrValues(lintCount + 1) As String
        For i As Integer = 0 To lintCount - 1
            lstrNames(i) = parrPairs(2 * i)
            lstrValues(i) = parrPairs(2 * i + 1)
        Next
        ' The raw reply goes through the shared data-access singleton and is wrapped so tests can
        ' read it by row and column or by field name.
        Return New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(pstrServlet, lstrNames, lstrValues, False, Nothing))
    End Function

    ' Opened for a user who has no configuration yet, UserConfigurationDetails saves what is typed
    ' as that user's configuration.
    <Fact>
    Public Sub UserConfigurationDetails_SavesANewConfigurationForTheUser()
        Using lobjForm As New Form, lobjDetails As New UserConfiguration.UserConfigurationDetails
            lobjDetails.GetDataFromServer = DataForStocks.GetDataForStocks.GetInstance()
            lobjForm.Controls.Add(lobjDetails)
            lobjForm.Show()
            ' User 3 is the one with no saved configuration, so saving must create one rather than
            ' edit one.
            lobjDetails.UserId = "3"
            lobjDetails.BackofficeId = "DLR01"
            ' The screen loads the user's details before the server URL is typed, so the load
            ' cannot overwrite the typed value.
            lobjDetails.SetUserConfigurationDetails()
            lobjDetails.Controls.Find("txtUCServerURL", True)(0).Text = "127.0.0.1:18080"
            ' The timer covers only the save click, which is the step that can raise a message
            ' box.
            Using lobjTimer As Timer = CloseMessages()
                CType(lobjDetails.Controls.Find("btnSave", True)(0), Button).PerformClick()
            End Using
        End Using
        ' The save is checked by reading the configuration back from the server by user id, not
        ' through the screen.
        Dim lobjReply As RecordSplitter.RecordHelper = Post(Constants.UserConfigurationBean.SERVLET_NAME_PREEDIT_USERCONFIGURATION, Constants.UserConfigurationBean.f_UsId, "3")
        ' Field (0, 0) is the reply status, and "0" is what a successful call returns.
        Assert.Equal("0", lobjReply.getField(0, 0))
        ' Data rows start at ROW_DATA_START, and the saved URL is looked up there by column name.
        Assert.Equal("127.0.0.1:18080", lobjReply.getFieldByName(Constants.General.ROW_DATA_START, "UCServerURL"))
    End Sub

    ' A configuration for a profile picked in the profile search is saved for that profile.
    <Fact>
    Public Sub UserConfigurationDetails_SavesTheConfigurationOfThePickedProfile()
        Dim lstrProfileId As String
        ' A fresh login's key, read from row 1 column 1, replaces the key in the connection
        ' parameters so the profile search and the save run under a current session.
        Dim lstrLoginKey As String = mobjServer.PostLogin("/LoginServlet", "admin", "admin123").getField(1, 1)
        DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters.LoginKeyValue = lstrLoginKey
        Using lobjTimer As Timer = CloseMessages(), lobjForm As New Form, lobjDetails As New UserConfiguration.UserConfigurationDetails
            lobjDetails.GetDataFromServer = DataForStocks.GetDataForStocks.GetInstance()
            lobjDetails.GetParentForm = lobjForm
            lobjForm.Controls.Add(lobjDetails)
            lobjForm.Show()
            ' Choosing the profile level makes the save belong to a profile instead of a user.
            lobjDetails.Controls.Find("cboUserProfileLevel", True)(0).Text = Constants.General.LEVEL_PROFILE
            lobjDetails.Controls.Find("txtUCServerURL", True)(0).Text = "127.0.0.1:18081"
            CType(lobjDetails.Controls.Find("btnProfileSearch", True)(0), Button).PerformClick()
            ' The search form is not a child of lobjForm, so it is found among the application's
            ' open forms; the newest one is taken.
            Dim lfrmSearch As Search.frmProfileSearch = Application.OpenForms.OfType(Of Search.frmProfileSearch)().Last()
            ' The search buttons sit inside panels, so only buttons one panel deep are collected.
            Dim lobjButtons As List(Of Button) = lfrmSearch.Controls.OfType(Of Panel)().SelectMany(Function(p) p.Controls.OfType(Of Button)()).ToList()
            ' Button texts keep their mnemonic ampersand, so "&Find" must match exactly.
            lobjButtons.First(Function(b) b.Text = "&Find").PerformClick()
            ' The first found profile is used, and its item text is taken as the profile id.
            Dim lobjFound As ListViewItem = lfrmSearch.Controls.OfType(Of ListView)().First().Items(0)
            lstrProfileId = lobjFound.Text
            lobjFound.Selected = True
            ' Select hands the highlighted profile back to the details screen before Save is
            ' clicked.
            lobjButtons.First(Function(b) b.Text = "&Select").PerformClick()
            CType(lobjDetails.Controls.Find("btnSave", True)(0), Button).PerformClick()
            ' The search form lives outside the Using block, so it is disposed by hand.
            lfrmSearch.Dispose()
        End Using
        ' The same read-back as the first test, keyed by profile id instead of user id.
        Dim lobjReply As RecordSplitter.RecordHelper = Post(Constants.UserConfigurationBean.SERVLET_NAME_PREEDIT_USERCONFIGURATION, Constants.UserConfigurationBean.f_PFId, lstrProfileId)
        Assert.Equal("127.0.0.1:18081", lobjReply.getFieldByName(Constants.General.ROW_DATA_START, "UCServerURL"))
    End Sub

    ' ListUserConfiguration shows the configurations the server holds, one row each, id first.
    <Fact>
    Public Sub ListUserConfiguration_ShowsTheServersConfigurations()
        ' A configuration for user 2 is saved straight through the servlet, so the list has at
        ' least one known row.
        Dim lobjSaved As RecordSplitter.RecordHelper = Post(Constants.UserConfigurationBean.SERVLET_NAME_EDIT_USERCONFIGURATION, "UCUsId", "2", "UCInteractiveIP", "127.0.0.1:18082")
        Assert.Equal("0", lobjSaved.getField(0, 0))
        Using lobjForm As New Form, lobjList As New UserConfiguration.ListUserConfiguration
            lobjList.GetDataFromServer = DataForStocks.GetDataForStocks.GetInstance()
            lobjForm.Controls.Add(lobjList)
            ' CreateControl builds handles without showing the form, which is enough for
            ' FillListView.
            lobjForm.CreateControl()
            lobjList.FillListView()
            Dim lobjGrid As ListView = CType(lobjList.Controls.Find("ctlInheritedList", True)(0), ListView)
            ' Field (0, 2) of the save reply is the id the list must show as an item's text.
            Assert.Contains(lobjGrid.Items.Cast(Of ListViewItem)(), Function(x) x.Text = lobjSaved.getField(0, 2))
        End Using
    End Sub

    ''' <summary>
    ''' Builds one leg's tick as a 36-field record where only the first slot and the two priced
    ''' slots are set.
    ''' </summary>
    Private Shared Function Tick(ByVal pstrLtp As String, ByVal pstrBuyPrice As String) As MultiLegMW.MWRef
        ' Every slot starts as "" rather than Nothing, so unset cells read as blank, and a blank
        ' evaluates as 0.
        Dim lstrFields(35) As String
        For i As Integer = 0 To 35
            lstrFields(i) = ""
        Next
        lstrFields(0) = "61"
        ' Slot 8 carries the LTP and slot 16 the buy price, the two cells the formulas below read.
        lstrFields(8) = pstrLtp
        lstrFields(16) = pstrBuyPrice
        Return New MultiLegMW.MWRef(lstrFields)
    End Function

    ' A formula column reads the legs' live cells: the spread follows a later tick of leg 1, and a
    ' blank cell counts as 0.
    <Fact>
    Public Sub Evaluator_ComputesFormulaOfTheRowsLegs()
        Dim lobjLeg0 As MultiLegMW.MWRef = Tick("100.5", "100")
        Dim lobjLeg1 As MultiLegMW.MWRef = Tick("103", "")
        Dim lobjRow As New MultiLegMW.MWRow
        lobjRow.FillRowData(0, lobjLeg0)
        lobjRow.FillRowData(1, lobjLeg1)
        ' Leg indexes prefix each field name, so "1.LTP" is leg 1's LTP.
        Dim lobjEvaluator As New MultiLegMW.Evaluator(New String() {"(1.LTP - 0.LTP) * 2", "0.BuyPrice + 1.BuyPrice / 2.5"})
        Dim larrResult() As MultiLegMW.Element = lobjEvaluator.Evaluate(lobjRow.FormulaContext)
        ' (103 - 100.5) * 2 = 5, compared to six decimal places.
        Assert.Equal(5.0, larrResult(0).DoubleValue, 6)
        ' Leg 1's buy price is blank, so 100 + 0 / 2.5 = 100.
        Assert.Equal(100.0, larrResult(1).DoubleValue, 6)
        ' The cell is changed in place on leg 1's tick object. The row reads it live, with no
        ' refill needed.
        lobjLeg1.MWDataArray(8).Value = "110"
        ' (110 - 100.5) * 2 = 19, from the same evaluator over the same context.
        Assert.Equal(19.0, lobjEvaluator.Evaluate(lobjRow.FormulaContext)(0).DoubleValue, 6)
    End Sub

    ' A formula that does not parse is refused when the evaluator is built (the builder shows the message).
    <Fact>
    Public Sub Evaluator_RefusesABrokenFormula()
        ' An unclosed bracket fails when the evaluator is built, before any evaluation.
        Assert.ThrowsAny(Of Exception)(Function() New MultiLegMW.Evaluator(New String() {"1.LTP - (0.LTP"}))
        ' Two operands with no operator between them are refused the same way.
        Assert.ThrowsAny(Of Exception)(Function() New MultiLegMW.Evaluator(New String() {"1.LTP 0.LTP"}))
    End Sub

    ' Division by zero gives 0, which the market watch can format and parse.
    <Fact>
    Public Sub Evaluator_DivisionByZeroGivesZero()
        Dim lobjRow As New MultiLegMW.MWRow
        lobjRow.FillRowData(0, Tick("100", "0"))
        ' 100 / 0 yields 0.0 rather than infinity or NaN.
        Assert.Equal(0.0, New MultiLegMW.Evaluator(New String() {"0.LTP / 0.BuyPrice"}).Evaluate(lobjRow.FormulaContext)(0).DoubleValue)
    End Sub
    ' A market watch reply (header, columns, snapshots, rows) fills the grid: each leg's column
    ' shows its instrument's field and the formula column the formula of the row's legs.
    <Fact>
    Public Sub MarketWatchHelper_FillsLegAndFormulaColumns()
        ' Each leg's snapshot is 36 fields joined by "|". Unlike Tick, unset slots are "0" here.
        Dim lobjSnapshots As New List(Of String)
        For Each lobjLeg As String() In New String()() {New String() {"101", "100.5"}, New String() {"102", "103"}}
            Dim lstrFields(35) As String
            For i As Integer = 0 To 35
                lstrFields(i) = "0"
            Next
            ' Slots 2 and 3 get 2 and 1, matching the exchange and market values in the row
            ' section below. Slot 4 gets the token (101 or 102), and slot 8 gets the LTP.
            lstrFields(0) = "61" : lstrFields(2) = "2" : lstrFields(3) = "1" : lstrFields(4) = lobjLeg(0) : lstrFields(8) = lobjLeg(1)
            lobjSnapshots.Add(String.Join("|", lstrFields))
        Next
        ' Sections are joined by "~": header, a "0|0|3" count line with three column definitions,
        ' a "0|0|2" count with two snapshots, and a "0|0|1" count with one row whose legs are
        ' tokens 101 and 102.
        Dim lstrReply As String = String.Join("~", New String() {
            "0|", "7|1|Spread|1|0||||||||A^2^1,B^2^1|1|0|N|2|2|-1",
            "0|0|3", "1|A LTP|0|0|8|80|N|0|0|0||1", "2|B LTP|1|1|8|80|N|0|0|0||1", "3|Spread|0|2|-1|80|N|0|0|5|1.LTP - 0.LTP|1",
            "0|0|2", lobjSnapshots(0), lobjSnapshots(1),
            "0|0|1", "1|2|1|101|1|2|2|1|102|1"})
        Using lobjGrid As New MultiLegMW.MultiLegMW
            Dim lobjHelper As New MultiLegMW.MarketWatchHelper(lstrReply, lobjGrid)
            ' One data row is expected, and MaxRow reports it as 1.
            Assert.Equal(1, lobjGrid.MaxRow)
            ' Column 0 shows token 101's LTP and column 1 shows token 102's LTP.
            Assert.Equal(100.5, CDbl(lobjGrid.GetCellData(0, 0)))
            Assert.Equal(103.0, CDbl(lobjGrid.GetCellData(0, 1)))
            ' The formula column gives 103 - 100.5 = 2.5, shown as text with two decimals.
            Assert.Equal("2.50", lobjGrid.GetCellData(0, 2))
        End Using
    End Sub
    Private Shared Function AllControls(ByVal pobjControl As Control) As IEnumerable(Of Control)
        ' Depth-first walk that yields each control before its children, so boxes nested in panels
        ' or group boxes are reached by name.
        Return pobjControl.Controls.Cast(Of Control).SelectMany(Function(x) New Control() {x}.Concat(AllControls(x)))
    End Function

    ' A right, limit or margin added for a client through its editor is then listed by its list
    ' screen under the client's back-office id.
    <Theory>
    <InlineData(GetType(UserConfiguration.TradingRights), 0, "btnSave", GetType(UserConfiguration.ListTradingRights))>
    <InlineData(GetType(UserConfiguration.RightsLimits), -1, "btnSubmit", GetType(UserConfiguration.ListRightLimits))>
    <InlineData(GetType(UserConfiguration.ContractMargin), -1, "btnSave", GetType(UserConfiguration.ListContractMargin))>
    Public Sub Editor_AddsWhatTheListThenShows(ByVal pobjEditor As Type, ByVal pintAddId As Integer, ByVal pstrSave As String, ByVal pobjList As Type)
        ' Every editor is hosted the same way by reflection, since the three types share property
        ' names but no common type is used here.
        Using lobjForm As New Form, lobjTimer As Timer = CloseMessages()
            Dim lobjEditor As Control = CType(Activator.CreateInstance(pobjEditor), Control)
            ' Each editor needs its parent form set before it is shown.
            pobjEditor.GetProperty("GetParentForm").SetValue(lobjEditor, lobjForm, Nothing)
            lobjForm.Controls.Add(lobjEditor)
            lobjForm.Show()
            ' ChangeType converts 0 or -1 to whatever type each editor's Id property has, since
            ' InlineData passes an Integer.
            pobjEditor.GetProperty("Id").SetValue(lobjEditor, Convert.ChangeType(pintAddId, pobjEditor.GetProperty("Id").PropertyType), Nothing)
            ' Only editors that have a parameterless CheckMode get it called, so the mode chosen
            ' by Id is applied before the boxes are filled.
            Dim lobjCheckMode As Reflection.MethodInfo = pobjEditor.GetMethod("CheckMode", Type.EmptyTypes)
            If lobjCheckMode IsNot Nothing Then lobjCheckMode.Invoke(lobjEditor, Nothing)
            ' As the user search fills them: login, back-office and user id of client "demo".
            For Each lobjBox As Control In AllControls(lobjEditor)
                ' Any name not listed is left as the editor set it. Each editor has only some of
                ' these boxes.
                Select Case lobjBox.Name
                    Case "txtUSLOGINID" : lobjBox.Text = "demo"
                    Case "txtUSBackOfficeId" : lobjBox.Text = "DEMO01"
                    Case "txtTRGUSID", "txtRLUSID", "txtCMUSID" : lobjBox.Text = "2"
                    Case "txtCMValue" : lobjBox.Text = "5"
                    ' Index 1 is used for the contract margin type so that the value of 5 set
                    ' above goes with it.
                    Case "cboCMMarginType" : CType(lobjBox, ComboBox).SelectedIndex = 1
                    Case "cboTRGCategory", "cboRLCategory" : lobjBox.Text = Constants.General.CTGRY_SECURITIES
                End Select
            Next
            ' Exchange boxes are set in a second pass, after every category box has been set in
            ' the first pass.
            For Each lobjBox As Control In AllControls(lobjEditor).Where(Function(c) c.Name = "cboTRGExchange" OrElse c.Name = "cboRLExchange" OrElse c.Name = "cboCMEXID")
                lobjBox.Text = Constants.General.EX_NSE
            Next
            ' The save button's name differs per editor, so it comes from the test data.
            CType(lobjEditor.Controls.Find(pstrSave, True)(0), Button).PerformClick()
        End Using
        Using lobjForm As New Form, lobjTimer As Timer = CloseMessages()
            Dim lobjList As Control = CType(Activator.CreateInstance(pobjList), Control)
            pobjList.GetProperty("GetParentForm").SetValue(lobjList, lobjForm, Nothing)
            lobjForm.Controls.Add(lobjList)
            lobjForm.Show()
            ' The list is searched with its default filters and must return exactly the one record
            ' just added.
            CType(lobjList.Controls.Find("btnFind", True)(0), Button).PerformClick()
            Dim lobjGrid As ListView = CType(lobjList.Controls.Find("ctlInheritedList", True)(0), ListView)
            ' ListContractMargin fills its grid from the reply's thread.
            WaitUntil(Function() lobjGrid.Items.Count > 0)
            Assert.Equal(1, lobjGrid.Items.Count)
            ' Sub-item 1 of each row holds the back-office id.
            Assert.Equal("DEMO01", lobjGrid.Items(0).SubItems(1).Text)
        End Using
    End Sub

    ' The contract margin editor refuses a margin whose type asks for a value while that value is
    ' left empty, with its message (no margin of 0 is saved).
    <Fact>
    Public Sub ContractMargin_RefusesAMarginWithoutValue()
        ' Collects the texts of shown messages, so the refusal message can be checked after the
        ' form is gone.
        Dim lobjShown As New List(Of String)
        Using lobjForm As New Form, lobjTimer As Timer = AnswerYes(lobjShown), lobjEditor As New UserConfiguration.ContractMargin
            lobjEditor.GetParentForm = lobjForm
            lobjForm.Controls.Add(lobjEditor)
            lobjForm.Show()
            ' ADD_MODE followed by CheckMode puts the editor into adding a new margin.
            lobjEditor.Id = Constants.General.ADD_MODE
            lobjEditor.CheckMode()
            lobjEditor.Controls.Find("txtUSLOGINID", True)(0).Text = "demo"
            lobjEditor.Controls.Find("txtUSBackOfficeId", True)(0).Text = "DEMO01"
            lobjEditor.Controls.Find("txtCMUSID", True)(0).Text = "2"
            ' "Percentage" is a margin type that asks for a value, and txtCMValue is deliberately
            ' never filled.
            lobjEditor.Controls.Find("cboCMMarginType", True)(0).Text = "Percentage"
            lobjEditor.Controls.Find("cboCMEXID", True)(0).Text = Constants.General.EX_BSE
            CType(lobjEditor.Controls.Find("btnSave", True)(0), Button).PerformClick()
        End Using
        ' The last collected message is the validation text, so the save was stopped at the empty
        ' value.
        Assert.Equal("Please fill Margin Value", lobjShown.Last())
    End Sub

    ' The MTM list shows the warning percentages the server keeps in ten-thousandths as percents.
    <Fact>
    Public Sub ListMarkToMarket_ShowsWarningPercentsAsPercents()
        ' 500000 and 750000 in ten-thousandths are 50 and 75 percent. The add reply is not checked
        ' here.
        Post(Constants.MTMPercentage.SERVLET_ADD_MTMPERCENTAGE, Constants.MTMPercentage.f_MTMPUSId, "2", Constants.MTMPercentage.f_MTMPWarningPercents, "500000,750000")
        Using lobjForm As New Form, lobjList As New UserConfiguration.ListMarkToMarket
            lobjList.GetParentForm = lobjForm
            lobjForm.Controls.Add(lobjList)
            lobjForm.Show()
            CType(lobjList.Controls.Find("btnRefresh", True)(0), Button).PerformClick()
            Dim lobjGrid As ListView = CType(lobjList.Controls.Find("ctlInheritedList", True)(0), ListView)
            ' Sub-item 8 holds the warning percentages, converted and joined with a comma.
            Assert.Equal("50,75", lobjGrid.Items(0).SubItems(8).Text)
        End Using
    End Sub
    ''' <summary>
    ''' Checks exactly the items whose BitValue is in parrBits and clears every other item, so
    ''' earlier checks never leak into the result.
    ''' </summary>
    Private Shared Sub CheckLicences(ByVal pobjUserLicence As Control, ByVal ParamArray parrBits() As Integer)
        Dim lobjList As CheckedListBox = CType(pobjUserLicence.Controls.Find("chklstUserLicence", True)(0), CheckedListBox)
        For i As Integer = 0 To lobjList.Items.Count - 1
            ' BitValue is cast to Integer before the comparison, since the list compares Integers.
            lobjList.SetItemChecked(i, parrBits.Contains(CInt(CType(lobjList.Items(i), UserConfiguration.MYListViewItem).BitValue)))
        Next
    End Sub

    ' A licence saved for a user (NSE equity and derivatives) lists that user when users holding
    ' NSE equity are searched.
    <Fact>
    Public Sub UserLicence_SavedLicenceIsFoundByExchangeMarket()
        Using lobjForm As New Form, lobjTimer As Timer = CloseMessages(), lobjLicence As New UserConfiguration.UserLicence
            lobjForm.Controls.Add(lobjLicence)
            lobjForm.Show()
            lobjLicence.InitializeControl()
            lobjLicence.Controls.Find("txtBackOfficeId", True)(0).Text = "DEMO01"
            ' Licence bits 4 and 5 are the two licences this user is saved with.
            CheckLicences(lobjLicence, 4, 5)
            CType(lobjLicence.Controls.Find("btnSave", True)(0), Button).PerformClick()
        End Using
        Using lobjForm As New Form, lobjTimer As Timer = CloseMessages(), lobjList As New UserConfiguration.ListUserLicences
            lobjForm.Controls.Add(lobjList)
            lobjForm.Show()
            lobjList.Initialize()
            CType(lobjList.Controls.Find("radSearchByExMkt", True)(0), RadioButton).Checked = True
            ' The search asks only for bit 4, so a user holding bits 4 and 5 must still match.
            CheckLicences(lobjList.Controls.Find("ctlUserLicenceSearchControl", True)(0), 4)
            CType(lobjList.Controls.Find("btnRefresh", True)(0), Button).PerformClick()
            Dim lobjGrid As ListView = CType(lobjList.Controls.Find("lstListView", True)(0), ListView)
            Assert.Equal(1, lobjGrid.Items.Count)
            Assert.Equal("DEMO01", lobjGrid.Items(0).SubItems(1).Text)
            ' The stored licence value is 48, which equals 2^4 + 2^5 = 16 + 32, the two saved bits
            ' combined.
            Assert.Equal("48", lobjGrid.Items(0).SubItems(2).Text)
        End Using
    End Sub
    ' A temporary market watch made from a list's scrips shows their symbols and follows their
    ' ticks from the broadcast socket.
    <Fact>
    Public Sub TemporaryMW_FollowsTheScripsTicks()
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", "admin", "admin123")
        Dim lobjParameters As Utilities.UtilitiesHelper.UtilityConnParameters = DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters
        ' The broadcast handshake below needs the user id from row 1 column 0 and the key from row
        ' 1 column 1 of the login reply.
        lobjParameters.UserId = CLng(lobjLogin.getField(1, 0))
        lobjParameters.LoginKeyValue = lobjLogin.getField(1, 1)
        Dim lobjSocket As New SocketConnection.SocketHelper()
        ' The socket goes to the fixture's broadcast port, not the servlet port.
        Assert.True(lobjSocket.Connect("127.0.0.1", mobjServer.BroadcastPort))
        Try
            ' The handshake sends the user id and login key, "|"-separated, before the socket is
            ' handed to the market watch.
            lobjSocket.send("CONNECT|" & lobjParameters.UserId & "|" & lobjParameters.LoginKeyValue & "|TCP|N|||Y|")
            ' The watch reads ticks through this shared field, so it must be set before
            ' TemporaryMW is built.
            MultiLegMW.MarketWatchHelper.mobjReceiveSocket = lobjSocket
            Dim lobjScripts As New Utilities.ScriptCollection
            lobjScripts.Add(New Utilities.Security With {.Token = 1001, .ExchangeId = 2, .MarketId = 1, .Symbol = "RELIANCE"})
            Using lobjWatch As New MultiLegMW.TemporaryMW("Orders", New Search.SearchEventArgs(lobjScripts, Nothing, ""))
                Dim lobjGrid As MultiLegMW.MultiLegMW = lobjWatch.Controls.OfType(Of MultiLegMW.MultiLegMW)().First()
                Assert.Equal("RELIANCE", lobjGrid.GetCellData(0, 0))
                ' The symbol is filled at once, while column 1 waits for the first tick to arrive
                ' over the socket.
                WaitUntil(Function() lobjGrid.GetCellData(0, 1) <> "")
                Assert.True(CDbl(lobjGrid.GetCellData(0, 1)) > 0)
            End Using
        Finally
            ' The shared field is cleared even on failure, so later tests never see this socket.
            MultiLegMW.MarketWatchHelper.mobjReceiveSocket = Nothing
            lobjSocket.Disconnect()
        End Try
    End Sub
    ' The formula builder checks a formula against the market watch columns and hands a local
    ' formula on with the number of legs it uses (legs 0 and 2: three legs).
    <Fact>
    Public Sub FormulaBuilder_SavesAValidLocalFormula()
        Dim lobjSaved As MultiLegMW.FormulaData = Nothing
        ' The login details are a process-wide singleton, so the user type is changed for this
        ' test and restored in Finally.
        Dim lobjLogin As Utilities.UtilitiesHelper.UtilityLoginDetails = Utilities.UtilitiesHelper.UtilityLoginDetails.GETInstance
        Dim lstrOldType As String = lobjLogin.UserType
        lobjLogin.UserType = "1"
        Try
            Using lobjTimer As Timer = CloseMessages(), lobjBuilder As New MultiLegMW.frmFormulaBuilder
                lobjBuilder.LoadFromLocal = True
                lobjBuilder.FormulaCollection = New ArrayList
                ' SaveLocal is the only output checked; it fires only for a formula that passes
                ' validation.
                AddHandler lobjBuilder.SaveLocal, Sub(f) lobjSaved = f
                lobjBuilder.Show()
                lobjBuilder.Controls.Find("txtFormulaName", True)(0).Text = "Spread"
                lobjBuilder.Controls.Find("txtFormula", True)(0).Text = "2.Foo - 0.LTP"
                CType(lobjBuilder.Controls.Find("btnSave", True)(0), Button).PerformClick()
                ' "Foo" is not a market watch column, so the first save is refused and nothing is
                ' handed on.
                Assert.Null(lobjSaved)
                lobjBuilder.Controls.Find("txtFormula", True)(0).Text = "(2.BuyPrice - 0.LTP) / 2"
                CType(lobjBuilder.Controls.Find("btnSave", True)(0), Button).PerformClick()
            End Using
        Finally
            lobjLogin.UserType = lstrOldType
        End Try
        Assert.Equal("(2.BuyPrice - 0.LTP) / 2", lobjSaved.Formula)
        ' Leg count is the highest leg index plus one: legs 0 and 2 give 3.
        Assert.Equal(3, lobjSaved.NoOfLegs)
    End Sub
    ' The scrip search opened from an editor's symbol button hands the picked security back to
    ' that editor (its private ReceiveSelectedScript), which fills symbol and series.
    <Fact>
    Public Sub RightsLimits_ScripPickedInSearchFillsSymbolAndSeries()
        ' The search form reads these shared fields, so they are set before it opens.
        Search.frmSearchContracts.BusinessLogic = Utilities.BusinessLogic.GetInstance
        Utilities.UtilitiesHelper.UtilityScript.MastersConnection = Nothing
        ' The search reads the local masters database from the local data folder, and New=False
        ' means the file must already exist.
        Search.frmSearchContracts.mobjSQLLiteCon = New Finisar.SQLite.SQLiteConnection("Data Source=" & IO.Path.Combine(Utilities.LocalDbUtility.DatabaseFolder, "Masters.db") & ";New=False")
        ' With a Windows Forms context installed, results posted from background work come back to
        ' this thread and fill the search list.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The editor's form is made an MDI child of a shown container before the symbol search is
        ' opened.
        Using lobjTimer As Timer = CloseMessages(), lobjMdi As New Form With {.IsMdiContainer = True}, lobjForm As New Form, lobjEditor As New UserConfiguration.RightsLimits
            lobjMdi.Show()
            lobjForm.MdiParent = lobjMdi
            lobjEditor.GetParentForm = lobjForm
            lobjForm.Controls.Add(lobjEditor)
            lobjForm.Show()
            lobjEditor.Controls.Find("cboRLCategory", True)(0).Text = Constants.General.CTGRY_SECURITIES
            lobjEditor.Controls.Find("cboRLExchange", True)(0).Text = Constants.General.EX_NSE
            lobjEditor.Controls.Find("cboRLSegment", True)(0).Text = Constants.General.SGT_EQUITY
            ' The partial text "RELI" is what the search starts from.
            lobjEditor.Controls.Find("txtRLSymbol", True)(0).Text = "RELI"
            CType(lobjEditor.Controls.Find("btnFindSymbol", True)(0), Button).PerformClick()
            Dim lobjSearch As Form = Application.OpenForms.OfType(Of Search.frmSearchContracts)().First()
            Dim lobjFound As ListView = CType(lobjSearch.Controls.Find("lvwSearchedContracts", True)(0), ListView)
            ' Results arrive asynchronously, so the test waits before selecting the first one.
            WaitUntil(Function() lobjFound.Items.Count > 0)
            lobjFound.Items(0).Selected = True
            ' Add hands the selected security back to the editor, which replaces the partial
            ' symbol and fills the series.
            CType(lobjSearch.Controls.Find("btnAdd", True)(0), Button).PerformClick()
            Assert.Equal("RELIANCE", lobjEditor.Controls.Find("txtRLSymbol", True)(0).Text)
            Assert.Equal("EQ", lobjEditor.Controls.Find("txtRLSeries", True)(0).Text)
            lobjSearch.Dispose()
        End Using
    End Sub
End Class
