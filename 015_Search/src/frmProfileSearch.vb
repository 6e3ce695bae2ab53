''' <summary>
''' Profile search: finds profiles by name (part of it; blank lists all) on the server and hands
''' the picked profiles (SearchedProfile: ProfileId, ProfileName) to the caller through
''' SelectionFinished. The reply is a list reply whose columns "Profile Id" and "Profile Name"
''' are read by name. Closing only hides the window, so the caller can reuse it.
''' </summary>
Public Class frmProfileSearch
    Inherits GUI.cmpForm

    ''' <summary>
    ''' Servlet name passed to GetDataFromServer by btnFind_Click.
    ''' </summary>
    Public Const SERVLET_NAME_SEARCH_PROFILES As String = "SearchProfiles"

    ''' <summary>
    ''' Raised by btnSelect_Click after the window is hidden; closing or hiding the window without a
    ''' selection never raises it.
    ''' </summary>
    Public Event SelectionFinished(ByVal sender As Object, ByVal e As ProfileSearchEventArgs)

    Friend WithEvents txtProfile As TextBox
    Friend WithEvents btnFind As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents lvwProfiles As InheritedList.InheritedList

    Public Sub New()
        MyBase.New()
        Me.Text = "Profile Search"
        Me.Size = New Size(480, 360)
        Me.StartPosition = FormStartPosition.CenterParent
        Dim lpnlTop As New Panel With {.Dock = DockStyle.Top, .Height = 34}
        Dim lpnlBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 34}
        lpnlTop.Controls.Add(New Label With {.Text = "Profile Name", .Location = New Point(6, 9), .AutoSize = True})
        txtProfile = New TextBox With {.Location = New Point(140, 6), .Width = 200}
        btnFind = New Button With {.Text = "&Find", .Location = New Point(350, 5)}
        lpnlTop.Controls.AddRange(New Control() {txtProfile, btnFind})
        btnSelect = New Button With {.Text = "&Select", .Location = New Point(290, 5)}
        btnClose = New Button With {.Text = "&Close", .Location = New Point(375, 5)}
        lpnlBottom.Controls.AddRange(New Control() {btnSelect, btnClose})
        ' Single selection by default; the MultiSelect property changes it, and with multiple
        ' selection each picked row becomes its own SearchedProfile.
        lvwProfiles = New InheritedList.InheritedList With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
        ' The Fill list goes in first so the two panels, added later, are docked first and keep
        ' their strips at the top and bottom.
        Me.Controls.Add(lvwProfiles)
        Me.Controls.Add(lpnlTop)
        Me.Controls.Add(lpnlBottom)
        ' Enter anywhere in the window runs Find.
        Me.AcceptButton = btnFind
    End Sub

    Public Property MultiSelect() As Boolean
        Get
            Return lvwProfiles.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            lvwProfiles.MultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the name box and the results; MultiSelect keeps its setting.
    ''' </summary>
    Public Sub Clear()
        txtProfile.Text = ""
        lvwProfiles.Items.Clear()
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click
        Dim lstrResult As String
        Try
            ' Names and values are parallel arrays: only the first pair is used, carrying the
            ' trimmed profile name, and the other two slots are empty. A failed call shows its
            ' message and leaves the previous results in the list.
            lstrResult = DataForStocks.GetDataForStocks.GetInstance.GetDataFromServer(SERVLET_NAME_SEARCH_PROFILES, New String() {Constants.SearchConstants.PARAMPROFILENAME, "", ""}, New String() {txtProfile.Text.Trim, "", ""}, False, Nothing)
        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Error)
            Exit Sub
        End Try
        Dim lobjRecordHelper As New RecordSplitter.RecordHelper(lstrResult)
        ' Field (0, 0) of the reply is a status; any value other than 0 shows field (0, 1) as the
        ' message and leaves the list as it was.
        If Convert.ToInt16(lobjRecordHelper.getField(0, 0)) <> 0 Then
            CommonDialog.MyMessage.Show(lobjRecordHelper.getField(0, 1), "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
            Exit Sub
        End If
        ' The list is filled from the whole reply; an empty result still replaces the old rows
        ' before the "No profile found" message.
        lvwProfiles.SetMessage(lobjRecordHelper)
        If lvwProfiles.Items.Count = 0 Then
            CommonDialog.MyMessage.Show("No profile found", "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
        End If
    End Sub

    ''' <summary>
    ''' The same handler serves the Select button and a double-click on the list.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click, lvwProfiles.DoubleClick
        If lvwProfiles.SelectedItems.Count = 0 Then
            CommonDialog.MyMessage.Show("Select a Profile", "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
            Exit Sub
        End If
        ' Columns are found by header text; a missing header gives an index below 0, and that
        ' field keeps its default "".
        Dim lintId As Integer = lvwProfiles.GetColumnIndex("Profile Id")
        Dim lintName As Integer = lvwProfiles.GetColumnIndex("Profile Name")
        ' A 1-based VB Collection, in the order of SelectedItems.
        Dim lobjProfiles As New Collection
        For Each lobjItem As ListViewItem In lvwProfiles.SelectedItems
            Dim lobjProfile As New SearchedProfile
            If lintId >= 0 Then lobjProfile.ProfileId = lobjItem.SubItems(lintId).Text
            If lintName >= 0 Then lobjProfile.ProfileName = lobjItem.SubItems(lintName).Text
            lobjProfiles.Add(lobjProfile)
        Next
        ' The window is hidden before the event is raised, so the caller's handler runs with it
        ' already hidden and can show it again.
        Me.Hide()
        RaiseEvent SelectionFinished(Me, New ProfileSearchEventArgs(lobjProfiles))
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A user close (title-bar X, Alt+F4) is cancelled and turned into Hide, so the instance and
    ''' its last results survive for reuse; closes for any other reason go ahead.
    ''' </summary>
    Private Sub frmProfileSearch_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
