''' <summary>
''' User alerts end to end: the new-alert screen (004 frmUserAlerts) saves an alert for the
''' logged-in user, the stand-in checks it as its prices move and pushes the triggered alert, and
''' the main window routes it to the market alerts log (gfrmMarketAlerts).
''' </summary>
Public Class AlertTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
    End Sub

    ' Nifty 50 Index >= a value above the stand-in's; once the index passes it, the log opens with
    ' the alert's line.
    <Fact>
    Public Sub IndexAlertSavedByTheForm_ReachesTheMarketAlertsLogWhenTheIndexPassesIt()
        Using New MainWindowSession(mobjServer, "demo", "demo123")
            ' the alert list's Add (in a window of its own: gblnMDIChild is off)
            Dim lfrmList As New frmListUserAlerts
            lfrmList.Show()
            CType(lfrmList.Controls.Find("btnAdd", True)(0), Button).PerformClick()
            Dim lfrmAlert As frmUserAlerts = Application.OpenForms.OfType(Of frmUserAlerts)().Single()
            Dim lcboIndices As ComboBox = CType(lfrmAlert.Controls.Find("cboUAIndexName", True)(0), ComboBox)
            Assert.True(WaitUntil(Function() lcboIndices.Items.Count > 0))
            Assert.Equal("demo", lfrmAlert.Controls.Find("txtUserID", True)(0).Text)
            CType(lfrmAlert.Controls.Find("rbnUAIndex", True)(0), RadioButton).Checked = True
            lcboIndices.SelectedItem = lcboIndices.Items.Cast(Of IndexItem)().First(Function(x) x.IndexName = "Nifty 50")
            CType(lfrmAlert.Controls.Find("chkIndex", True)(0), CheckBox).Checked = True
            CType(lfrmAlert.Controls.Find("cboIndex", True)(0), ComboBox).SelectedItem = Constants.UserAlertDetailBean.TYPE_GREATER_EQUAL
            Dim lobjNifty As TradingServer.MarketIndex = mobjServer.Host.Store.Indices.First(Function(x) x.Name = "Nifty 50")
            Dim ldecValue As Decimal = Math.Round(lobjNifty.Value + 30D)
            lfrmAlert.Controls.Find("txtIndex", True)(0).Text = CStr(ldecValue)
            Using lobjTimer As Timer = CloseMessages()
                CType(lfrmAlert.Controls.Find("btnSave", True)(0), Button).PerformClick()
            End Using
            Assert.True(lfrmAlert.IsDisposed OrElse Not lfrmAlert.Visible)

            SyncLock mobjServer.Host.Store.SyncRoot
                lobjNifty.Value = ldecValue + 40D
            End SyncLock
            Dim lobjLog As Control = gfrmMarketAlerts.Controls.Find("ctlRichTextBox", True)(0)
            Assert.True(WaitUntil(Function() lobjLog.Text.Contains("Nifty 50 Index >= " & ldecValue.ToString("0.00", Globalization.CultureInfo.InvariantCulture))), lobjLog.Text)
            Assert.True(gfrmMarketAlerts.Visible)
        End Using
    End Sub

    ' frmUserAlerts opens the user search with ShowDialog: Select ends it as a dialog ends (OK), so
    ' Mono gives the windows under it back, and hands on the user picked.
    <Fact>
    Public Sub UserSearch_ShownAsDialog_EndsWithOKAndTheUserPicked()
        Dim lobjLogin As RecordSplitter.RecordHelper = mobjServer.PostLogin("/LoginServlet", "demo", "demo123")
        DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters.UserId = CLng(lobjLogin.getField(1, 0))
        DataForStocks.GetDataForStocks.GetInstance().ConnectionParameters.LoginKeyValue = lobjLogin.getField(1, 1)
        Using lfrmSearch As New Search.frmUserSearch
            Dim lobjControl As Func(Of String, Control) = Function(n) CType(GetType(Search.frmUserSearch).GetProperty(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lfrmSearch), Control)
            Dim lstrPicked As String = Nothing
            AddHandler lfrmSearch.SelectionFinished, Sub(s, e) lstrPicked = CType(e.Users(1), Search.SearchedUser).LoginId
            AddHandler lfrmSearch.Shown, Sub()
                                             CType(lobjControl("btnFind"), Button).PerformClick()
                                             CType(lobjControl("lvwUsers"), ListView).Items(0).Selected = True
                                             CType(lobjControl("btnSelect"), Button).PerformClick()
                                         End Sub
            Assert.Equal(DialogResult.OK, lfrmSearch.ShowDialog())
            Assert.Equal("demo", lstrPicked)
        End Using
    End Sub
End Class
