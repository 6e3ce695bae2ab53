' Lists the users currently logged in, loading them from the server's "CurrentlyLoggedInUser"
' request into ctlLoggedUsers when the form loads and again on refresh. From that list an operator
' can force one user off through "DeleteLoginLog", or pass the ids of one or more users to the
' shared admin message window. Both actions read the first column of the checked items when the
' list shows checkboxes, and of the selected items otherwise. A text search steps through matching
' rows, keeping its position in two fields between clicks.
Imports System.Text

Public Class frmListLoginInfo
    Implements KeyMaps.IKeyMappedForm

    ''' <summary>
    ''' The last search text; btnSearch_Click compares it with the search box to decide whether to
    ''' continue or start over.
    ''' </summary>
    Private mstrSearch As String = String.Empty
    ''' <summary>
    ''' The index where the next search begins, one past the last match.
    ''' </summary>
    Private mintindex As Integer = 0

    Private Sub frmListLoginInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Me.FillLoggedInUsers()
        Me.lblLoggedUsers.Text = "Total Logged Users : " & Me.ctlLoggedUsers.Items.Count

        ctlLoggedUsers.SaveCheckBoxColumn = True
        ctlLoggedUsers.MultiSelect = True
    End Sub

    ''' <summary>
    ''' Fill the logged in user in ctlLoggedUsers
    ''' </summary>
    Private Sub FillLoggedInUsers()
        Dim strFields(1) As String
        Dim strValues(1) As String
        Dim strdata As String = ""
        'Parameters Required by stored procedure

        'fetch data From the Server by using GetDatafrom Server function 

        Try
            ' If this throws, strdata stays empty and the check below ends the method quietly
            ' after the error box.
            strdata = modMDI.GetDataFromServer("CurrentlyLoggedInUser", strFields, strValues, False, Nothing, False, "")
        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciError)
        End Try
        If String.IsNullOrEmpty(strdata) Then
            Exit Sub
        End If
        'check wheather the Data Is Received From Server Or Not?
        If strdata.Substring(0, 1) = Constants.General.SUCCESS_FLAG Then
            Me.ctlLoggedUsers.SetMessage(strdata)
        Else
            Dim intPos As Integer
            ' The error text is read from position 2 up to the next "|", or to the end when
            ' IndexOf returns -1. For example, with a reply whose text from position 2 is
            ' "Timeout|x", the box shows "Timeout".
            intPos = strdata.IndexOf("|", 2)
            If intPos <= 0 Then
                intPos = strdata.Length
            End If
            CommonDialog.MyMessage.Show(strdata.Substring(2, intPos - 2).ToString, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciInformation)
        End If
    End Sub

    Public Sub ForceLogOffUser()
        Dim strKeys(2) As String
        Dim strValues(2) As String
        Dim intTotalCount As Integer
        Dim sb As New System.Text.StringBuilder

        If Me.ctlLoggedUsers.CheckBoxes Then
            intTotalCount = Me.ctlLoggedUsers.CheckedItems.Count
        Else
            intTotalCount = Me.ctlLoggedUsers.SelectedItems.Count
        End If

        ' Exactly one user must be chosen, so the loop below runs only once.
        If intTotalCount = 0 Then
            CommonDialog.MyMessage.Show("No User Selected", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciInformation)
            Return
        ElseIf intTotalCount > 1 Then
            CommonDialog.MyMessage.Show("Multipale User Selected!Please select only one for LogOff", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciInformation)
            Return
        End If

        ' Only the first key and value are filled in for the request.
        strKeys(0) = "loginlogid"

        If CommonDialog.MyMessage.Show("Are you sure you want to LogOff?", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.ciButtonYesNo, CommonDialog.CustomDialogIcons.ciQuestion) = CommonDialog.CustomDialogResults.ciResultYes Then
            For intCnt As Integer = 0 To intTotalCount - 1
                If Me.ctlLoggedUsers.CheckBoxes Then
                    sb.Append(Me.ctlLoggedUsers.CheckedItems(intCnt).SubItems(0).Text)
                    sb.Append(",")
                Else
                    sb.Append(Me.ctlLoggedUsers.SelectedItems(intCnt).SubItems(0).Text)
                    sb.Append(",")
                End If
            Next
            Dim myStr As String = sb.ToString
            ' Drops the trailing comma, so "17," becomes "17".
            strValues(0) = myStr.Remove(myStr.Length - 1, 1)
            myStr = ""

            Try
                myStr = modMDI.GetDataFromServer("DeleteLoginLog", strKeys, strValues, False, Nothing, False, "")
            Catch ex As Exception
                CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciInformation)
            End Try
            ' An empty reply, as left after an exception, skips the success message.
            If myStr <> "" AndAlso myStr.Substring(0, 1) = Constants.General.SUCCESS_FLAG Then
                CommonDialog.MyMessage.Show("User Logged Off", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciInformation)
                ' Clicking refresh reloads the list and the count label through btnRefresh_Click.
                Me.btnRefresh.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens admin Message window for sending queries or other messages to the user.
    ''' <see cref="frmAdminMessages"></see>
    ''' </summary>
    Public Sub SendMessageToUsers()
        Dim intTotalCount As Integer
        Dim sb As New System.Text.StringBuilder
        If Me.ctlLoggedUsers.CheckBoxes Then
            intTotalCount = Me.ctlLoggedUsers.CheckedItems.Count
        Else
            intTotalCount = Me.ctlLoggedUsers.SelectedItems.Count
        End If

        If intTotalCount = 0 Then
            CommonDialog.MyMessage.Show("No User Selected", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciInformation)
            Return
        End If
        ' Joins the first column of each chosen row with a trailing comma, so ids 4 and 9 give
        ' "4,9,".
        For intCnt As Integer = 0 To intTotalCount - 1
            If Me.ctlLoggedUsers.CheckBoxes Then
                sb.Append(Me.ctlLoggedUsers.CheckedItems(intCnt).SubItems(0).Text)
                sb.Append(",")
            Else
                sb.Append(Me.ctlLoggedUsers.SelectedItems(intCnt).SubItems(0).Text)
                sb.Append(",")
            End If
        Next
        Dim myStr As String = sb.ToString.TrimEnd
        ' Trims whitespace and then trailing commas, so "4,9," becomes "4,9". The result is empty
        ' only if every first-column text is empty.
        Dim strClientID As String = myStr.TrimEnd(","c)
        If String.IsNullOrEmpty(strClientID) = False Then
            ' An already open window is reused and still given the new client ids.
            gfrmMDIMain.IsFormAlreadyOpen(GetType(frmAdminMessages), True, False, False)

            ' gfrmAdminMessages is shared and is created only when no instance exists yet.
            If gfrmAdminMessages Is Nothing Then
                gfrmAdminMessages = New frmAdminMessages
            End If
            ' An owner is set only in MDI-child mode, and only once.
            If gblnMDIChild AndAlso gfrmAdminMessages.Owner Is Nothing Then
                gfrmAdminMessages.Owner = gfrmMDIMain
            End If

            ' A single id contains no comma, so it is labelled "User".
            If strClientID.Contains(",") = False Then
                gfrmAdminMessages.SETUSERSTRING = "User"
            Else
                gfrmAdminMessages.SETUSERSTRING = "Multiple Users"
            End If
            gfrmAdminMessages.SETCLIENTID = strClientID
            gfrmAdminMessages.WindowState = FormWindowState.Normal
            gfrmAdminMessages.Show()
            gfrmAdminMessages.Activate()
            gfrmAdminMessages.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            gfrmAdminMessages.MinimizeBox = True
        End If
        strClientID = ""
    End Sub

    ''' <summary>
    ''' Reloads the list of logged in users
    ''' </summary>
    ''' <param name="sender">Sender Object</param>
    ''' <param name="e">EventArgs</param>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Call Me.FillLoggedInUsers()
        ' The count is read after the refill, so it reflects the reloaded list.
        Me.lblLoggedUsers.Text = "Total No. Of Logged Users = " & Me.ctlLoggedUsers.Items.Count
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Returns Nothing for every name.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return Nothing
    End Function

    Private Sub SeachFromlist(ByVal pintindex As Integer)
        Dim litem As ListViewItem
        ' An index out of range restarts at 0, as happens when the last match was the final row
        ' and mintindex equals Count.
        If pintindex < 0 OrElse pintindex >= ctlLoggedUsers.Items.Count Then
            pintindex = 0
        End If
        ' A prefix search that also checks subitems, starting at pintindex.
        litem = ctlLoggedUsers.FindItemWithText(mstrSearch, True, pintindex, True)
        ' If nothing matches from pintindex onward, the search wraps to the top. With matches at
        ' rows 2 and 5, clicks select row 2 and then row 5, and the third click wraps back to row
        ' 2.
        If litem Is Nothing AndAlso pintindex > 0 Then
            litem = ctlLoggedUsers.FindItemWithText(mstrSearch, True, 0, True)
        End If

        If litem Is Nothing Then
            Return
        End If

        mintindex = litem.Index
        ctlLoggedUsers.Items.Item(mintindex).Selected = True
        ctlLoggedUsers.Items.Item(mintindex).Focused = True
        ctlLoggedUsers.Items.Item(mintindex).EnsureVisible()
        ' Moves past the match so that the next click finds the following one.
        mintindex = mintindex + 1

    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            If ctlLoggedUsers.Items.Count = 0 Then
                Return
            End If

            If String.IsNullOrEmpty(Me.txtSearch.Text.Trim) = True Then
                Return
            End If

            ' The same text, after trimming and ignoring case, continues from the saved position,
            ' while new text restarts at row 0.
            If mstrSearch.Trim.ToUpper = Me.txtSearch.Text.Trim.ToUpper Then
                Call SeachFromlist(mintindex)
                Return
            End If

            mstrSearch = Me.txtSearch.Text.Trim
            mintindex = 0

            Call SeachFromlist(mintindex)

        Catch ex As Exception
            ' Resets the position so that the next search starts from the top.
            mintindex = 0
            CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciError)
        End Try
    End Sub
End Class
