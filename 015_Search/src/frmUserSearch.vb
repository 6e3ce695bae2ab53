''' <summary>
''' User search: finds users by login or back-office id (part of it; blank lists all) on the server
''' and hands the picked users (SearchedUser: Id, LoginId, BackOfficeId) to the caller through
''' SelectionFinished. The reply is a list reply whose columns "Id", "Login Id" and
''' "BackOffice Id" are read by name. Closing only hides the window, so the caller can reuse it;
''' shown with ShowDialog it ends as a dialog does (DialogResult), which gives the other windows back.
''' </summary>
Public Class frmUserSearch
    Inherits GUI.cmpForm

    ''' <summary>
    ''' Request name that btnFind_Click passes to GetDataFromServer to run the user search.
    ''' </summary>
    Public Const SERVLET_NAME_SEARCH_USERS As String = "SearchUsers"

    ''' <summary>
    ''' Raised by btnSelect_Click once the window has been ended or hidden, with one SearchedUser in
    ''' the collection for each selected row.
    ''' </summary>
    Public Event SelectionFinished(ByVal sender As Object, ByVal e As UserSearchEventArgs)

    Friend WithEvents txtUser As TextBox
    Friend WithEvents btnFind As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents lvwUsers As InheritedList.InheritedList

    Public Sub New()
        MyBase.New()
        Me.Text = "User Search"
        Me.Size = New Size(480, 360)
        Me.StartPosition = FormStartPosition.CenterParent
        Dim lpnlTop As New Panel With {.Dock = DockStyle.Top, .Height = 34}
        Dim lpnlBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 34}
        lpnlTop.Controls.Add(New Label With {.Text = "Login / BackOffice Id", .Location = New Point(6, 9), .AutoSize = True})
        txtUser = New TextBox With {.Location = New Point(140, 6), .Width = 200}
        btnFind = New Button With {.Text = "&Find", .Location = New Point(350, 5)}
        lpnlTop.Controls.AddRange(New Control() {txtUser, btnFind})
        btnSelect = New Button With {.Text = "&Select", .Location = New Point(290, 5)}
        btnClose = New Button With {.Text = "&Close", .Location = New Point(375, 5)}
        lpnlBottom.Controls.AddRange(New Control() {btnSelect, btnClose})
        ' MultiSelect starts False, so one row is picked unless the MultiSelect property turns it
        ' on; full-row selection lets a double click on any cell choose that row.
        lvwUsers = New InheritedList.InheritedList With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
        ' The list is added first so that it docks last, after the two panels, and fills the space
        ' left between them.
        Me.Controls.Add(lvwUsers)
        Me.Controls.Add(lpnlTop)
        Me.Controls.Add(lpnlBottom)
        ' Enter in the search box runs the search as if Find had been clicked.
        Me.AcceptButton = btnFind
    End Sub

    Public Property MultiSelect() As Boolean
        Get
            Return lvwUsers.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            lvwUsers.MultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Empties both the search text and the results, so a hidden form can be reused for a fresh
    ''' search.
    ''' </summary>
    Public Sub Clear()
        txtUser.Text = ""
        lvwUsers.Items.Clear()
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click
        Dim lstrResult As String
        Try
            ' Only the first parameter slot carries a value, the trimmed search text; if the call
            ' throws, the error is shown and the list keeps its earlier results.
            lstrResult = DataForStocks.GetDataForStocks.GetInstance.GetDataFromServer(SERVLET_NAME_SEARCH_USERS, New String() {Constants.SearchConstants.PARAMUSER, "", ""}, New String() {txtUser.Text.Trim, "", ""}, False, Nothing)
        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Error)
            Exit Sub
        End Try
        Dim lobjRecordHelper As New RecordSplitter.RecordHelper(lstrResult)
        ' The first field of the first record is a status code; any non-zero value means the
        ' server refused, and the record's second field holds the message shown.
        If Convert.ToInt16(lobjRecordHelper.getField(0, 0)) <> 0 Then
            CommonDialog.MyMessage.Show(lobjRecordHelper.getField(0, 1), "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
            Exit Sub
        End If
        ' SetMessage fills the list from the reply, and the empty check that follows relies on it
        ' having done so.
        lvwUsers.SetMessage(lobjRecordHelper)
        If lvwUsers.Items.Count = 0 Then
            CommonDialog.MyMessage.Show("No user found", "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click, lvwUsers.DoubleClick
        If lvwUsers.SelectedItems.Count = 0 Then
            CommonDialog.MyMessage.Show("Select a User", "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
            Exit Sub
        End If
        ' Columns are found by header name; a negative index means that column is missing, and the
        ' matching SearchedUser field is then left unset rather than failing.
        Dim lintId As Integer = lvwUsers.GetColumnIndex("Id")
        Dim lintLoginId As Integer = lvwUsers.GetColumnIndex("Login Id")
        Dim lintBackOfficeId As Integer = lvwUsers.GetColumnIndex("BackOffice Id")
        Dim lobjUsers As New Collection
        For Each lobjItem As ListViewItem In lvwUsers.SelectedItems
            Dim lobjUser As New SearchedUser
            If lintId >= 0 Then lobjUser.Id = lobjItem.SubItems(lintId).Text
            If lintLoginId >= 0 Then lobjUser.LoginId = lobjItem.SubItems(lintLoginId).Text
            If lintBackOfficeId >= 0 Then lobjUser.BackOfficeId = lobjItem.SubItems(lintBackOfficeId).Text
            lobjUsers.Add(lobjUser)
        Next
        ' On a modal window, setting DialogResult ends ShowDialog with OK; a modeless window is
        ' only hidden.
        If Me.Modal Then Me.DialogResult = DialogResult.OK Else Me.Hide()
        RaiseEvent SelectionFinished(Me, New UserSearchEventArgs(lobjUsers))
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' No event is raised, and the list keeps its rows for the next time the window is shown.
        If Me.Modal Then Me.DialogResult = DialogResult.Cancel Else Me.Hide()
    End Sub

    Private Sub frmUserSearch_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user's close of a modeless window becomes a hide; modal closes and closes started
        ' by the program or system go ahead.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Me.Modal Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
