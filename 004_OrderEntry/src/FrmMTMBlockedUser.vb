' Lists the users blocked for MTM and lets the operator unblock the checked users or send a
' square-off request for them. getBlockedusers fetches the "ListMtmBlockUsers" record from the
' server and hands it to ctlInheritedList; the Load handler, the refresh button and AutoRefresh
' all reload through it. Unblock and square-off each join a column of the checked rows into one
' comma-separated value and send it to GetDataFromServer. They then read the status from field
' (0,0) of the reply and the error text from field (0,1).
Imports CommonDialog
Imports GUI.Constants

Public Class FrmMTMBlockedUser
    Private Sub btnBlockedUsers_Click(sender As System.Object, e As System.EventArgs) Handles btnBlockedUsers.Click
        getBlockedusers()
    End Sub
    ''' <summary>
    ''' A status of 0 in field (0,0) passes the whole raw record to the list control. Any other
    ''' status shows field (0,1) as an error. A non-numeric status makes Convert.ToInt16 throw, and
    ''' that exception is shown as a message. The wait cursor is always restored in Finally.
    ''' </summary>
    Private Sub getBlockedusers()
        Dim strLDBRecord As String
        ' Every element of both arrays is left as Nothing for this request.
        Dim strKey(2) As String
        Dim strValue(2) As String
        Dim objRecordHelper As RecordSplitter.RecordHelper
        Cursor = Cursors.WaitCursor
        Try
            strLDBRecord = GetDataFromServer("ListMtmBlockUsers", strKey, strValue, False, Nothing, False, "")
            objRecordHelper = New RecordSplitter.RecordHelper(strLDBRecord)
            If Convert.ToInt16(objRecordHelper.getField(0, 0)) = 0 Then
                ctlInheritedList.SetMessage(strLDBRecord)
            Else
                MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Text, CustomDialogIcons.cdiError)
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Text, CustomDialogIcons.cdiError)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnUnblock_Click(sender As System.Object, e As System.EventArgs) Handles btnUnblock.Click
        Dim objListItem As ListViewItem
        Dim objListItem1 As ListViewItem
        Dim strKey(3) As String
        Dim strValue(3) As String
        Dim strOutPut As String
        Dim sb As System.Text.StringBuilder = Nothing
        Dim objRecordHelper As RecordSplitter.RecordHelper

        ' An empty list returns silently. A list with rows but nothing checked prompts the user
        ' instead.
        If ctlInheritedList.Items.Count() <= 0 Then Exit Sub
        If ctlInheritedList.CheckedItems.Count = 0 Then
            MyMessage.Show("Select user(s) to unblock", gstrMyTitle, Text, CustomDialogIcons.cdiInformation)
            Exit Sub
        End If
        Try
            If MyMessage.Show("Are you sure you want to Delete the selected Trading Right Record ?", gstrMyTitle, MY_TITLE, _
             CustomDialogButtons.cdbYesNo, CustomDialogIcons.cdiQuestion) = CustomDialogResults.cdrYes Then

                If ctlInheritedList.CheckedItems.Count > 0 Then
                    sb = New System.Text.StringBuilder()
                    For Each objListItem In ctlInheritedList.CheckedItems
                        ' Column 1 of each checked row is joined. For example, rows holding "A"
                        ' and "B" build "A,B,", and the Substring below trims it to "A,B".
                        sb.Append(objListItem.SubItems(1).Text).Append(",")
                    Next
                End If


                With New Constants.TradingRights

                    strKey(0) = .f_Id
                    ' sb is always set here, because the checked-item count was already known to
                    ' be above zero.
                    strValue(0) = sb.ToString().Substring(0, sb.ToString().Length - 1)
                End With
                strOutPut = GetDataFromServer("DeleteMtmTradingRight", strKey, strValue, False, Nothing, False, "")
                objRecordHelper = New RecordSplitter.RecordHelper(strOutPut)
                If CInt(objRecordHelper.getField(0, 0)) = Constants.General.SUCCESS_FLAG Then
                    MyMessage.Show("Checked Users are unblocked", gstrMyTitle, Text, CustomDialogIcons.cdiInformation)
                    ' Rows are removed from the list only after the server reports success. On
                    ' failure the list stays unchanged.
                    If ctlInheritedList.CheckedItems.Count > 0 Then
                        For Each objListItem1 In ctlInheritedList.CheckedItems
                            ctlInheritedList.Items.Remove(objListItem1)
                        Next
                    End If

                Else
                    MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Text, CustomDialogIcons.cdiError)

                End If


            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Text, CustomDialogIcons.cdiError)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub FrmMTMBlockedUser_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub btnsq_Click(sender As System.Object, e As System.EventArgs) Handles btnsq.Click
        ' The button stays disabled for the whole call. It is re-enabled on each early exit and in
        ' Finally, so a second square-off cannot start while one is in progress.
        btnsq.Enabled = False
        Dim objListItem As ListViewItem
        Dim strKey(9) As String
        Dim strValue(9) As String
        Dim strOutPut As String
        Dim sb As System.Text.StringBuilder = Nothing
        Dim objRecordHelper As RecordSplitter.RecordHelper

        If ctlInheritedList.Items.Count() <= 0 Then
            btnsq.Enabled = True
            Exit Sub
        End If
        If ctlInheritedList.CheckedItems.Count = 0 Then
            MyMessage.Show("Select user(s) to SquareOff", gstrMyTitle, Text, CustomDialogIcons.cdiInformation)
            btnsq.Enabled = True
            Exit Sub
        End If
        Try
            If MyMessage.Show("Are you sure you want to SquareOff the selected User ?", gstrMyTitle, MY_TITLE, _
             CustomDialogButtons.cdbYesNo, CustomDialogIcons.cdiQuestion) = CustomDialogResults.cdrYes Then

                If ctlInheritedList.CheckedItems.Count > 0 Then
                    sb = New System.Text.StringBuilder()
                    For Each objListItem In ctlInheritedList.CheckedItems
                        ' Unlike unblock, this joins column 2 of the checked rows.
                        sb.Append(objListItem.SubItems(2).Text).Append(",")
                    Next
                End If


                With New Constants.TradingRights

                    strKey(0) = .f_Type
                    strValue(0) = "1"
                    strKey(1) = "TRGOrderType"
                    strValue(1) = "1"
                    strKey(2) = "USLOGINID"
                    ' The same joined column-2 value is sent under both USLOGINID and
                    ' USBackOfficeId. The other keys carry fixed values.
                    strValue(2) = sb.ToString().Substring(0, sb.ToString().Length - 1)
                    strKey(3) = "compressed"
                    strValue(3) = "N"
                    strKey(4) = "TRGPermissions"
                    strValue(4) = "3984"
                    strKey(6) = "TRGUserLevel"
                    strValue(6) = "1"
                    strKey(7) = "USBackOfficeId"
                    strValue(7) = sb.ToString().Substring(0, sb.ToString().Length - 1)

                End With
                strOutPut = GetDataFromServer("MTMSquareOff", strKey, strValue, False, Nothing, False, "")
                objRecordHelper = New RecordSplitter.RecordHelper(strOutPut)
                ' Only the reply status is checked. The list is not changed after a square-off,
                ' whatever the result.
                If CInt(objRecordHelper.getField(0, 0)) = Constants.General.SUCCESS_FLAG Then
                    MyMessage.Show("SquareOff Request Sent", gstrMyTitle, Text, CustomDialogIcons.cdiInformation)
                Else
                    MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Text, CustomDialogIcons.cdiError)

                End If


            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Text, CustomDialogIcons.cdiError)
        Finally
            ' This sleep runs on the UI thread, so the form is unresponsive for two seconds before
            ' the button comes back.
            Threading.Thread.Sleep(2000)
            btnsq.Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FrmMTMBlockedUser_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        getBlockedusers()
    End Sub

    ''' <summary>
    ''' The trimmed message is compared against the trimmed "Login Id" cell of each row. If no row
    ''' matches, the list is reloaded from the server. For example, " U1 " matches a row holding
    ''' "U1", so no reload happens.
    ''' </summary>
    Public Sub AutoRefresh(pstrMessage As String)
        Dim lintNoOfColumns As Integer = 0
        Dim lintLoginIdIndex As Integer = 0

        lintNoOfColumns = ctlInheritedList.Columns.Count
        lintLoginIdIndex = ctlInheritedList.GetColumnIndex("Login Id")
        Dim lblnexists As Boolean = False
        ' The loop counter is a Short, so it overflows once the list holds more than 32767 rows.
        For i As Short = 0 To ctlInheritedList.Items.Count - 1
            If pstrMessage.Trim = ctlInheritedList.Items(i).SubItems(lintLoginIdIndex).Text.Trim Then
                lblnexists = True
            End If
        Next
        If lblnexists = False Then
            getBlockedusers()
        End If

    End Sub

End Class
