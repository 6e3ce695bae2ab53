Imports System.IO

''' <summary>
''' The list grids (009) and the scrip search (015): a server list reply shown in the screen's
''' columns, copy of the selected rows, colour rules, and finding a scrip of the shipped masters.
''' </summary>
Public Class ListsTests

    ' Header: ok, 2 rows, 3 columns; names; types (the third column hidden); widths; positions; rows.
    Private Const REPLY As String = "0||2|3~Order No|Qty|Hidden~SLAO|SRNO|HRNO~90|60|50~1|2|3~A1|5|x~A2|7|y"

    ''' <summary>
    ''' Names the host form "frmListTest", which is the name the colour rules below give as their
    ''' first field. The control fills the form, and the form is shown before it is returned.
    ''' Callers dispose the form with Using, and that also disposes the control it holds.
    ''' </summary>
    Private Shared Function Host(ByVal pobjControl As Control) As Form
        Dim lfrmHost As New Form With {.Name = "frmListTest"}
        pobjControl.Dock = DockStyle.Fill
        lfrmHost.Controls.Add(pobjControl)
        lfrmHost.Show()
        Return lfrmHost
    End Function

    <Fact>
    Public Sub FastGrid_ShowsReplyRowsInTheScreensColumns()
        ' Screen 80 supplies the column types that the model object checks at the end of the test
        ' use.
        Dim lvwList As New InheritedList.InheritedVirtualListfast With {.ScreenId = "80"}
        Using Host(lvwList)
            lvwList.SetMessage(REPLY)
            Assert.Equal(3, lvwList.Columns.Count)
            ' The reply gives the third column a width of 50, yet the test expects 0, because that
            ' column's type HRNO marks it hidden.
            Assert.Equal(0, lvwList.Columns(2).Width)
            Assert.Equal(2, lvwList.GetItemCount)
            ' Items(1) is the second data row, "A2|7|y", and SubItems(0) is its Order No.
            Assert.Equal("A2", lvwList.Items(1).SubItems(0).Text)
            Assert.Equal("7", lvwList.GetItemAt(1, 1))
            ' Screen 80 of the shipped screens database types "Qty" as an integer.
            Assert.Equal(GetType(Long), lvwList.GetModelObject(1).GetType.GetField("Field_1").FieldType)
        End Using
    End Sub

    <Fact>
    Public Sub FastGrid_KeepsTheTotalsRowAsText()
        Dim lvwList As New InheritedList.InheritedVirtualListfast With {.ScreenId = "80"}
        Using Host(lvwList)
            ' The header's fifth field is present here. It makes the last row, "Total|12|", the
            ' totals row, so its Qty field is typed String rather than the Long used in the plain
            ' reply.
            lvwList.SetMessage("0||2|3|1~Order No|Qty|Hidden~SLAO|SRNO|HRNO~90|60|50~1|2|3~A1|5|x~Total|12|")
            Assert.True(lvwList.TotalIncluded)
            Assert.Equal(GetType(String), lvwList.GetModelObject(1).GetType.GetField("Field_1").FieldType)
            Assert.Equal("12", lvwList.GetItemAt(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub FastGrid_CopiesSelectedRowsWithoutHiddenColumns()
        Dim lvwList As New InheritedList.InheritedVirtualListfast With {.ScreenId = "80"}
        Using Host(lvwList)
            lvwList.SetMessage(REPLY)
            ' Only row A2 is selected, so only that row is copied.
            lvwList.Items(1).Selected = True
            ' Clearing the clipboard first means an earlier copy cannot satisfy the assert.
            Clipboard.Clear()
            lvwList.ContextMenuStrip.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "&Copy Selected Rows").PerformClick()
            ' The copied line holds A2 and 7, each followed by a comma. It leaves out y of the
            ' hidden column and ends with CRLF.
            Assert.Equal("A2,7," & vbCrLf, Clipboard.GetText())
        End Using
    End Sub

    ''' <summary>a list shown with colours on and the reply set, its rules read from pstrRules (lines of ListColors.txt); pobjUse checks it</summary>
    Private Shared Sub WithColourRules(ByVal pstrRules As String, ByVal pobjUse As Action(Of InheritedList.InheritedList), Optional ByVal pstrReply As String = REPLY)
        ' A fresh folder named with a Guid keeps each call's rule file apart from those of other
        ' runs.
        Dim lstrFolder As String = Path.Combine(Path.GetTempPath(), "liststest" & Guid.NewGuid.ToString("N"))
        ' The subfolder is named 0, the same as the first argument later given to the
        ' ColorController, and ListColors.txt is written inside it.
        Directory.CreateDirectory(Path.Combine(lstrFolder, "0"))
        File.WriteAllText(Path.Combine(lstrFolder, "0", "ListColors.txt"), pstrRules)
        InheritedList.InheritedList.ListColorController = New MyColorConfiguration.ColorController(0, lstrFolder, False)
        ' USE_COLORS and ListColorController are shared, so both are restored in Finally even when
        ' pobjUse fails an assert. Otherwise later tests would see coloured lists.
        Dim lblnUseColors As Boolean = InheritedList.InheritedList.USE_COLORS
        InheritedList.InheritedList.USE_COLORS = True
        Dim lvwList As New InheritedList.InheritedList
        Try
            Using Host(lvwList)
                lvwList.SetMessage(pstrReply)
                pobjUse(lvwList)
            End Using
        Finally
            InheritedList.InheritedList.ListColorController = Nothing
            InheritedList.InheritedList.USE_COLORS = lblnUseColors
        End Try
    End Sub

    <Fact>
    Public Sub List_AddsTheReplyRowsAndColoursThemByTheRules()
        ' The rule's fields are form name, 1, column Qty, 0, operator >, value 6, then back
        ' colour. Row A2 has Qty 7, and 7 > 6, so it turns red. Row A1 has Qty 5 and keeps its
        ' colour.
        WithColourRules("frmListTest|1|Qty|0|>|6|" & Drawing.Color.Red.ToArgb & "|" & vbLf,
                        Sub(lvwList)
                            Assert.Equal(2, lvwList.Items.Count)
                            Assert.Equal(Drawing.Color.Red.ToArgb, lvwList.Items(1).SubItems(0).BackColor.ToArgb)
                            Assert.NotEqual(Drawing.Color.Red.ToArgb, lvwList.Items(0).SubItems(0).BackColor.ToArgb)
                        End Sub)
    End Sub

    ' A rule such as "Price > 100" compares a price with paise in it as a number.
    <Fact>
    Public Sub List_ColoursARowWhosePriceHasDecimalsByAGreaterThanRule()
        ' Compared as text, "99.95" > "100" would hold, because '9' comes after '1'. Leaving row
        ' A1 uncoloured therefore shows a numeric comparison: 99.95 < 100 < 2450.55.
        WithColourRules("frmListTest|1|Price|0|>|100|" & Drawing.Color.Red.ToArgb & "|" & vbLf,
                        Sub(lvwList)
                            Assert.Equal(Drawing.Color.Red.ToArgb, lvwList.Items(1).SubItems(0).BackColor.ToArgb)
                            Assert.NotEqual(Drawing.Color.Red.ToArgb, lvwList.Items(0).SubItems(0).BackColor.ToArgb)
                        End Sub, "0||2|3~Order No|Price|Hidden~SLAO|SRNO|HRNO~90|60|50~1|2|3~A1|99.95|x~A2|2450.55|y")
    End Sub

    ' A rule that gives only a back colour leaves the fore colour that another rule gave the row:
    ' the blank colour of a rule changes nothing (ListColors.txt), it is not put in as Color.Empty.
    <Fact>
    Public Sub List_KeepsTheForeColourOfARuleWhereAnotherGivesOnlyABackColour()
        ' Both rules match A2 (7 > 6). The first fills only the back colour field, and the second
        ' fills only the fore colour field after it. The asserts show each rule keeps its own
        ' colour.
        WithColourRules("frmListTest|1|Qty|0|>|6|" & Drawing.Color.Red.ToArgb & "||" & vbLf &
                        "frmListTest|2|Qty|0|>|6||" & Drawing.Color.Blue.ToArgb & "|" & vbLf,
                        Sub(lvwList)
                            Assert.Equal(Drawing.Color.Red.ToArgb, lvwList.Items(1).SubItems(0).BackColor.ToArgb)
                            Assert.Equal(Drawing.Color.Blue.ToArgb, lvwList.Items(1).SubItems(0).ForeColor.ToArgb)
                        End Sub)
    End Sub

    ' A click on a number column's header sorts it (high to low first) with the blank cells after
    ' the numbers and the totals row last.
    <Fact>
    Public Sub List_SortsANumberColumnWithBlankCellsAndTheTotalsRowLast()
        Dim lvwList As New InheritedList.InheritedList
        Using Host(lvwList)
            ' The header's fifth field is 3, the index of the Total row among four rows, just as 1
            ' was for two rows in the totals test.
            lvwList.SetMessage("0||4|3|3~Order No|Qty|Hidden~SLAO|SRNO|HRNO~90|60|50~1|2|3~A1|9|x~A2||y~A3|5|z~Total|14|")
            ' OnColumnClick is protected on ListView, so reflection raises it as a header click on
            ' column 1. The result sorts 9 before 5, then the blank A2, then Total.
            GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lvwList, {New ColumnClickEventArgs(1)})
            Assert.Equal({"A1", "A3", "A2", "Total"}, lvwList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        End Using
    End Sub

    ' A date column (type "D", as the order book's entry times) sorts by date, latest first.
    <Fact>
    Public Sub List_SortsADateColumnByDate()
        Dim lvwList As New InheritedList.InheritedList
        Using Host(lvwList)
            ' Type SLDO makes column 1 a date column. Sorted by text, descending order would give
            ' A3, A2, A1 ("28", "15", "02"). The expected order, 28 Feb 2025, 02 Jan 2025, 15 Dec
            ' 2024, is by date.
            lvwList.SetMessage("0||3|2~Order No|Entry Date Time~SLAO|SLDO~90|120~1|2~A1|02 Jan 2025 09:15:00~A2|15 Dec 2024 10:00:00~A3|28 Feb 2025 11:30:00")
            GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lvwList, {New ColumnClickEventArgs(1)})
            Assert.Equal({"A3", "A1", "A2"}, lvwList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        End Using
    End Sub

    Private Shared Function NewScripSearch() As Search.frmSearchContracts
        ' The search reports through a BackgroundWorker: its events must come back to this thread, which pumps them.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The shared engine and BusinessLogic are set up before the form is created.
        Utilities.UtilitiesHelper.UtilityEMS.GetInstance.InitializeEMS(New String() {"2^1", "1^1", "2^2", "1^2"})
        Search.frmSearchContracts.BusinessLogic = Utilities.BusinessLogic.GetInstance
        Dim lfrmSearch As New Search.frmSearchContracts
        lfrmSearch.Show()
        ' Exchange 2, market 1 is the default here, and a test may change it afterwards.
        lfrmSearch.ExchangeId = 2
        lfrmSearch.MarketId = 1
        Return lfrmSearch
    End Function

    Private Shared Function SearchGrid(ByVal pfrmSearch As Form) As InheritedList.InheritedVirtualListfast
        ' Find searches nested controls. Index 0 throws if no grid has this name.
        Return CType(pfrmSearch.Controls.Find("lvwSearchedContracts", True)(0), InheritedList.InheritedVirtualListfast)
    End Function

    <Fact>
    Public Sub ScripSearch_FindsTheSymbolAndHandsItToTheCaller()
        Dim lfrmSearch As Search.frmSearchContracts = NewScripSearch()
        Dim lstrPicked As String = Nothing
        ' The search clears its collection once the handlers have run, so the handler reads it at once.
        AddHandler lfrmSearch.SelectionFinished, Sub(sender As Object, e As Search.ISearchEventArgs)
                                                     If e.Script IsNot Nothing AndAlso e.Script.Count > 0 Then lstrPicked = CType(e.Script.Item(0), Utilities.IScript).Symbol
                                                 End Sub
        ' The optional arguments are left out, and only the symbol and the series EQ are given.
        lfrmSearch.FindScrip("RELIANCE", , , , "EQ")
        Dim lvwFound As InheritedList.InheritedVirtualListfast = SearchGrid(lfrmSearch)
        ' Results arrive through the BackgroundWorker on the pumped thread, so the test waits for
        ' rows before checking the count.
        WaitUntil(Function() lvwFound.GetItemCount > 0)
        Assert.Equal(1, lvwFound.GetItemCount)
        lvwFound.Items(0).Selected = True
        ' Clicking Add with the row selected raises SelectionFinished, which sets lstrPicked.
        CType(lfrmSearch.Controls.Find("btnAdd", True)(0), Button).PerformClick()
        Assert.Equal("RELIANCE", lstrPicked)
        lfrmSearch.Dispose()
    End Sub

    <Fact>
    Public Sub ScripSearch_SaysSoWhenNothingMatches()
        Dim lfrmSearch As Search.frmSearchContracts = NewScripSearch()
        lfrmSearch.FindScrip("ZZZNOTLISTED", , , , "EQ")
        Dim lvwFound As InheritedList.InheritedVirtualListfast = SearchGrid(lfrmSearch)
        ' Both conditions must hold, so the assertions run only after the grid has columns.
        WaitUntil(Function() lvwFound.Columns.Count > 0 AndAlso lvwFound.IsEmptyListMsgShown)
        Assert.Equal(0, lvwFound.GetItemCount)
        Assert.True(lvwFound.IsEmptyListMsgShown)
        lfrmSearch.Dispose()
    End Sub

    <Fact>
    Public Sub ScripSearch_RefreshListsTheBseFutureSelectedForAdd()
        Dim lfrmSearch As Search.frmSearchContracts = NewScripSearch()
        ' This switches the search from the default exchange 2, market 1 set in NewScripSearch to
        ' exchange 1, market 2.
        lfrmSearch.ExchangeId = 1
        lfrmSearch.MarketId = 2
        Using CloseMessages()
            CType(lfrmSearch.Controls.Find("btnRefresh", True)(0), Button).PerformClick()
            Dim lvwFound As InheritedList.InheritedVirtualListfast = SearchGrid(lfrmSearch)
            ' WaitUntil returns whether the condition came true. Asserting it makes a timeout fail
            ' here.
            Assert.True(WaitUntil(Function() lvwFound.SelectedIndices.Count > 0))
            Assert.Equal("SENSEX", lvwFound.GetItemAt(0, 3))
            ' Add is the AcceptButton, so Enter adds the selected row.
            Assert.Same(lfrmSearch.Controls.Find("btnAdd", True)(0), lfrmSearch.AcceptButton)
        End Using
        lfrmSearch.Dispose()
    End Sub

    <Fact>
    Public Sub ContractSelector_FindsTheContractOfTheChosenExpiry()
        Dim lctlSelector As New ContractSelector.ContractSelector
        Using Host(lctlSelector)
            lctlSelector.SetExchangeMarket("2", "2")
            lctlSelector.InstrumentName = "FUTIDX"
            lctlSelector.Symbol = "NIFTY"
            lctlSelector.ExpiryDates = Utilities.UtilitiesHelper.UtilityScript.GetInstance.GetExpiryDates(2, 2, "NIFTY", "FUTIDX", False)
            ' Index 1 picks the second listed expiry, and the expected token for it is 35002.
            lctlSelector.ExpiryDate = lctlSelector.ExpiryDates(1)
            lctlSelector.OptionType = "XX"
            ' The token is filled in after exchange, instrument, symbol, expiry and option type
            ' are all set.
            lctlSelector.PopulateCurrentToken()
            ' An empty string is expected from IsValidContract for this complete contract.
            Assert.Equal("", lctlSelector.IsValidContract())
            Assert.Equal(35002, lctlSelector.CurrentToken)
        End Using
    End Sub
End Class
