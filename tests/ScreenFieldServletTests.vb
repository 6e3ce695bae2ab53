''' <summary>
''' The "Select Columns" dialog (009 frmScreenFields) and the user search (015 frmUserSearch)
''' against the stand-in server's ScreenFieldServlets and SearchServlets, through the forms' own
''' posting code (their private load/save/find methods, without showing the forms).
''' </summary>
Public Class ScreenFieldServletTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    Private Sub LoginAs(ByVal pstrLoginId As String, ByVal pstrPassword As String)
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", pstrLoginId, pstrPassword)
        Dim lobjParameters As Utilities.UtilitiesHelper.UtilityConnParameters = DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters
        lobjParameters.UserId = CLng(lobjLogin.getField(1, 0))
        lobjParameters.LoginKeyValue = lobjLogin.getField(1, 1)
    End Sub

    Private Shared Function Invoke(ByVal pobjTarget As Object, ByVal pstrMethod As String, ByVal ParamArray parrArgs() As Object) As Object
        Return pobjTarget.GetType().GetMethod(pstrMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pobjTarget, parrArgs)
    End Function

    ''' <summary>The dialog of screen 80 (List Orders) as its Load fills it from the server.</summary>
    Private Shared Function OpenColumns() As InheritedList.frmScreenFields
        Dim lfrmColumns As New InheritedList.frmScreenFields
        lfrmColumns.DataForStocks = DataForStocks.GetDataForStocks.GetInstance()
        lfrmColumns.ScreenId = 80
        Invoke(lfrmColumns, "LoadScreenFields", False)
        Return lfrmColumns
    End Function

    ' Ticking two columns of List Orders and saving keeps them for the user: the dialog opened again
    ' shows exactly those two, first and in that order, and the screen's other columns unticked.
    <Fact>
    Public Sub SelectColumns_SavedChoiceComesBack()
        LoginAs("demo", "demo123")

        Using lfrmColumns As InheritedList.frmScreenFields = OpenColumns()
            Dim lvwFields As ListView = CType(lfrmColumns.Controls.Find("lvwScreenFields", True)(0), ListView)
            Assert.True(lvwFields.Items.Count > 3)
            Assert.All(lvwFields.Items.Cast(Of ListViewItem)(), Sub(i) Assert.True(i.Checked))
            For lintIndex As Integer = 1 To lvwFields.Items.Count - 1
                lvwFields.Items(lintIndex).Checked = (lintIndex = 3)
            Next
            Assert.Equal("Column Settings Successfully Saved", CStr(Invoke(lfrmColumns, "SaveData", New Object() {Nothing})))
        End Using

        Using lfrmColumns As InheritedList.frmScreenFields = OpenColumns()
            Dim lobjItems As List(Of ListViewItem) = CType(lfrmColumns.Controls.Find("lvwScreenFields", True)(0), ListView).Items.Cast(Of ListViewItem)().ToList()
            Assert.Equal({"Order No", "Exchange"}, lobjItems.Where(Function(i) i.Checked).Select(Function(i) i.SubItems(1).Text).ToArray())
            Assert.True(lobjItems(0).Checked AndAlso lobjItems(1).Checked)
            Assert.Contains(lobjItems, Function(i) i.SubItems(1).Text = "Exch Order No" AndAlso Not i.Checked)
        End Using
    End Sub

    ' Saving the columns as they stand keeps every column's width, the last one's too: saved at 0
    ' it would be hidden. The second save is the one that takes the widths of the saved records.
    <Fact>
    Public Sub SelectColumns_SavingKeepsTheLastColumnsWidth()
        LoginAs("admin", "admin123")
        Dim lstrWidth As String = Nothing
        For lintSave As Integer = 1 To 2
            Using lfrmColumns As InheritedList.frmScreenFields = OpenColumns()
                Dim lvwFields As ListView = CType(lfrmColumns.Controls.Find("lvwScreenFields", True)(0), ListView)
                lstrWidth = lvwFields.Items(lvwFields.Items.Count - 1).SubItems(3).Text
                Assert.Equal("Column Settings Successfully Saved", CStr(Invoke(lfrmColumns, "SaveData", New Object() {Nothing})))
            End Using
        Next
        Using lfrmColumns As InheritedList.frmScreenFields = OpenColumns()
            Dim lvwFields As ListView = CType(lfrmColumns.Controls.Find("lvwScreenFields", True)(0), ListView)
            Assert.Equal("130", lstrWidth)
            Assert.Equal(lstrWidth, lvwFields.Items(lvwFields.Items.Count - 1).SubItems(3).Text)
        End Using
    End Sub

    ' A dealer's user search finds only the users under the dealer (itself included) whose login or
    ' back-office id holds the text typed: "d" leaves out the dealer's clients (no "d" in their ids)
    ' and admin, demo, olduser and blocked (not under the dealer). Posted with frmUserSearch's
    ' name/value pair plus the two slots that carry the login key.
    <Fact>
    Public Sub UserSearch_FindsOnlyUsersUnderThePoster()
        LoginAs("dealer", "dealer123")
        Dim lobjReply As New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(Search.frmUserSearch.SERVLET_NAME_SEARCH_USERS,
            New String() {Constants.SearchConstants.PARAMUSER, "", ""}, New String() {"d", "", ""}, False, Nothing))
        Assert.Equal("0", lobjReply.getField(0, 0))
        Assert.Equal("1", lobjReply.getField(0, 2))
        Assert.Equal("Login Id", lobjReply.getField(1, 1))
        Assert.Equal("dealer", lobjReply.getField(5, 1))
    End Sub
End Class
