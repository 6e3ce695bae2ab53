''' <summary>
''' User Settings (004 frmUserSettings) as the key mapped to USERSETTINGS opens it from the main
''' window, after a login through its login dialog against the stand-in: its own Save, Apply Defaults and
''' account prefix check.
''' </summary>
Public Class UserSettingsTests
    Implements IClassFixture(Of TradingServerFixture), IDisposable

    ''' <summary>
    ''' A fresh folder for each test instance, so the F12 mapping saved below never touches another
    ''' test's key maps.
    ''' </summary>
    Private ReadOnly mstrKeysFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "UserSettingsKeys_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mobjSession As MainWindowSession

    ''' <summary>demo logged in through the main window, with F12 mapped to User Settings as the key-mapping dialog saves it</summary>
    Public Sub New(ByVal pobjServer As TradingServerFixture)
        IO.Directory.CreateDirectory(mstrKeysFolder)
        ' Pointed at that folder before the session is created, so the mapping saved at the end of
        ' the constructor is written there.
        KeyMaps.KeyMapController.FilePath = mstrKeysFolder
        mobjSession = New MainWindowSession(pobjServer, "demo", "demo123")
        ' ActionCode 19 is taken as the User Settings action, the one F12 is given here; First
        ' throws if the collection has no mapping with that code.
        Dim lobjMapping As KeyMaps.FormKeyMapping = gobjKeyMapController.FormKeyMappingCollection.First(Function(m) m.ActionCode = 19)
        lobjMapping.KeyData = Keys.F12
        lobjMapping.KeyCode = "F12"
        gobjKeyMapController.SaveFormKeyMapping(lobjMapping)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The session is disposed first, then the key folder is removed with everything in it.
        mobjSession.Dispose()
        IO.Directory.Delete(mstrKeysFolder, True)
    End Sub

    ''' <summary>
    ''' Presses F12 on the main window; pobjAction runs on the settings window once it shows, and the
    ''' message boxes are answered OK. Returns their texts.
    ''' </summary>
    Private Function PressSettingsKey(ByVal pobjAction As Action(Of Form)) As List(Of String)
        Dim lobjShown As New List(Of String)
        Dim lblnActed As Boolean
        ' Save also writes the connection profile (its files beside the program, its name in the working
        ' folder): those it adds are taken away again.
        Dim lstrWritten() As String = {IO.Path.GetFullPath(CURRENT_SETTINGS_FILE), ConnSettings.GetFileName("LAN"), IO.Path.Combine(Application.StartupPath, "ports.txt")}
        ' Taken before the key is pressed: only files that did not exist yet are deleted
        ' afterwards, so profile files that were already there are left as they were.
        Dim lstrAdded() As String = lstrWritten.Where(Function(pstrFile) Not IO.File.Exists(pstrFile)).ToArray()
        ' A Windows Forms timer ticks on the UI thread, so it only runs while the key handler
        ' below is pumping messages, for example while the settings window and its message boxes
        ' are up.
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       Dim lfrmOpen() As Form = Application.OpenForms.Cast(Of Form)().ToArray()
                                       Dim lfrmMessage As Form = lfrmOpen.FirstOrDefault(Function(f) f.Name = "frmMyMessage")
                                       ' A message box is answered before anything else, one per
                                       ' tick, and its Label texts are joined with spaces.
                                       If lfrmMessage IsNot Nothing Then
                                           lobjShown.Add(String.Join(" ", lfrmMessage.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
                                           CType(lfrmMessage.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                       ElseIf Not lblnActed AndAlso lfrmOpen.Any(Function(f) TypeOf f Is frmUserSettings) Then
                                           ' Flagged before queueing, so that a later tick with
                                           ' the window still open never queues the action a
                                           ' second time.
                                           lblnActed = True
                                           ' Run from the message loop, not inside Tick, so the timer goes on answering the messages.
                                           Dim lfrmSettings As Form = lfrmOpen.First(Function(f) TypeOf f Is frmUserSettings)
                                           lfrmSettings.BeginInvoke(pobjAction, lfrmSettings)
                                       End If
                                   End Sub
        lobjTimer.Start()
        ' The timer is disposed and the added files are deleted only after this call returns.
        mobjSession.MainWindow.frmMDI_KeyDown(mobjSession.MainWindow, New KeyEventArgs(Keys.F12))
        lobjTimer.Dispose()
        For Each lstrFile As String In lstrAdded
            IO.File.Delete(lstrFile)
        Next
        ' Fails the test if the settings window was never seen, for example if F12 had not been
        ' mapped to it.
        Assert.True(lblnActed)
        Return lobjShown
    End Function

    ''' <summary>
    ''' Searches all nested controls and takes the first match; an unknown name throws because the
    ''' result array is empty.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal pfrmSettings As Form, ByVal pstrName As String) As T
        Return CType(pfrmSettings.Controls.Find(pstrName, True)(0), T)
    End Function

    <Fact>
    Public Sub SaveStoresTheOrderDefaultAndTheWatchColoursForTheNextLogin()
        ' A bold monospace 10 pt font, checked below against the GridFont in the colour file.
        Dim lobjFont As New Drawing.Font(Drawing.FontFamily.GenericMonospace, 10.0!, Drawing.FontStyle.Bold)
        Try
            Dim lobjShown As List(Of String) = PressSettingsKey(Sub(f)
                                                                    Find(Of CheckBox)(f, "chkUseOrderDefaultQuantity").Checked = True
                                                                    Find(Of TextBox)(f, "txtDefaultQty").Text = "7"
                                                                    Find(Of Label)(f, "lblUp_Fill_BackColor").BackColor = Drawing.Color.Green
                                                                    Find(Of Label)(f, "lblFont").Font = lobjFont
                                                                    Find(Of Button)(f, "btnSave").PerformClick()
                                                                End Sub)
            ' The last message is the save confirmation, and the window has closed after it.
            Assert.Contains("Successfully saved the record", lobjShown.Last())
            Assert.False(Application.OpenForms.OfType(Of frmUserSettings)().Any())

            ' As the next login reads them.
            gblnUseDefaultQuantity = False
            ' With both globals cleared, the values asserted below can only come from what
            ' GetUserSettings reads.
            glngDefaultQuantity = 0
            GetUserSettings()
            Assert.True(gblnUseDefaultQuantity)
            Assert.Equal(7L, glngDefaultQuantity)
            ' The watch colours are read back from the first line of the user's colour file.
            Dim lobjColors As New MultiLegMW.clsReadColors(IO.File.ReadAllLines(gstruserMWColorFile)(0))
            Assert.Equal(Drawing.Color.Green.ToArgb, lobjColors.CellUpFillBGColor.ToArgb)
            Assert.Equal(lobjFont.Name, lobjColors.GridFont.Name)
            Assert.Equal(10.0!, lobjColors.GridFont.Size)
            Assert.True(lobjColors.GridFont.Bold)
        Finally
            ' Runs even when an assert fails: the stored UseDefaultOrderQuantity goes back to
            ' False and the colour file is removed, so later logins start without them.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseDefaultOrderQuantity, "False")
            If gstruserMWColorFile IsNot Nothing Then IO.File.Delete(gstruserMWColorFile)
        End Try
    End Sub

    <Fact>
    Public Sub ApplyDefaultsPutsBackTheDefaultWatchColours()
        Dim lintUpFill As Integer
        Dim lsngFontSize As Single
        PressSettingsKey(Sub(f)
                             Find(Of Label)(f, "lblUp_Fill_BackColor").BackColor = Drawing.Color.Green
                             Find(Of Label)(f, "lblFont").Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 20.0!)
                             Dim ltabSettings As TabControl = Find(Of TabControl)(f, "tabUserSettings")
                             ' Apply Defaults is pressed with the watch colour tab selected.
                             ltabSettings.SelectedTab = ltabSettings.TabPages("tapMWColorSettings")
                             Find(Of Button)(f, "btnApplyDefaults").PerformClick()
                             ' Read inside the action because the form is closed before
                             ' PressSettingsKey returns.
                             lintUpFill = Find(Of Label)(f, "lblUp_Fill_BackColor").BackColor.ToArgb
                             lsngFontSize = Find(Of Label)(f, "lblFont").Font.Size
                             f.Close()
                         End Sub)
        ' CellUpFillBGColor and GridFont of the form's DEFAULT_COLORS.
        Assert.Equal(-8355585, lintUpFill)
        Assert.Equal(12.0!, lsngFontSize)
    End Sub

    <Fact>
    Public Sub SaveRefusesATickedAccountPrefixLeftBlank()
        Dim lblnStillOpen As Boolean
        Dim lobjShown As List(Of String) = PressSettingsKey(Sub(f)
                                                                Find(Of CheckBox)(f, "chkAccountPrefix").Checked = True
                                                                ' Spaces only, so the prefix counts as blank and
                                                                ' Save refuses it.
                                                                Find(Of TextBox)(f, "txtAccountPrefix").Text = "  "
                                                                Find(Of Button)(f, "btnSave").PerformClick()
                                                                ' Taken after the refused Save and before the action
                                                                ' closes the form, to show that the refusal leaves
                                                                ' the window open.
                                                                lblnStillOpen = f.Visible
                                                                f.Close()
                                                            End Sub)
        ' Assert.Single also proves that exactly one message box was shown.
        Assert.Contains("Please enter value for AccountPrefix", Assert.Single(lobjShown))
        Assert.True(lblnStillOpen)
    End Sub

    <Fact>
    Public Sub RefusedSaveThenCancelLeavesTheOrderDefaultsAsTheyWere()
        ' The globals are saved before the key press and compared with their values after Cancel.
        Dim lblnUse As Boolean = gblnUseDefaultQuantity
        Dim llngQuantity As Long = glngDefaultQuantity
        Dim lstrMax As String = gstrMaxOrderQuantity
        Dim lobjShown As List(Of String) = PressSettingsKey(Sub(f)
                                                                Find(Of TextBox)(f, "txtMaxOrderQuantity").Text = "100"
                                                                Find(Of CheckBox)(f, "chkUseOrderDefaultQuantity").Checked = True
                                                                ' 500 is above the maximum of 100 typed above, so
                                                                ' Save is refused and Cancel follows.
                                                                Find(Of TextBox)(f, "txtDefaultQty").Text = "500"
                                                                Find(Of Button)(f, "btnSave").PerformClick()
                                                                Find(Of Button)(f, "btnCancel").PerformClick()
                                                            End Sub)
        Assert.Contains("Default order Quantity should be less than or equal to Maximum order quantity", Assert.Single(lobjShown))
        Assert.Equal(lblnUse, gblnUseDefaultQuantity)
        Assert.Equal(llngQuantity, glngDefaultQuantity)
        Assert.Equal(lstrMax, gstrMaxOrderQuantity)
    End Sub
End Class
