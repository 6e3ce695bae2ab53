' Lets the user change their transaction password. The submit handler checks that the three text
' boxes are filled and that the new and confirm entries match. It then sends the three values to
' the server as name/value pairs and splits the pipe-delimited reply to either show the server's
' message or close the form.
#Region "Imports"
Imports Constants
Imports CommonDialog


#End Region

Public Class frmChangeTransPwd
    Inherits GUI.cmpForm

#Region "Private Methods"
    ''' <summary>
    ''' Returns a message built from the control's Tag when the trimmed text is shorter than six
    ''' characters, and Nothing otherwise. For "abc12" it returns the Tag plus the length note.
    ''' </summary>
    Private Function ValidatePassword(ByRef ptxtControl As TextBox) As String
        Try
            If ptxtControl.Text.ToString.Trim = "" Or ptxtControl.Text.ToString.Trim.Length < 6 Then
                Return ptxtControl.Tag & " should be >  6 charaters "
            End If
            Return Nothing
        Catch ex As Exception
            ExceptionHandler(Me.Text, "ValidatePassword", ex)
        Finally
            Cursor = Cursors.Default
        End Try
        ' Reached only after a handled exception, so callers get an empty string there, not
        ' Nothing.
        Return ""
    End Function

    ' Start of the functions
    ''' <summary>
    ''' Click event of the Submit Button,  
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim strTempArr() As String
        Dim strTempResult As String
        Dim strChangePwdArr(5) As String
        Dim strChangePwdVals(5) As String

        If txtOldPwd.Text.Trim.Length = 0 Then
            MyMessage.Show("Enter the Old Password", gstrMyTitle, Me.Text, CustomDialogIcons.Alert)
            txtOldPwd.Focus()
            Exit Sub
        End If

        If txtNewPwd.Text.Trim.Length = 0 Then
            MyMessage.Show("Enter the New Password and should be > 6 characters", gstrMyTitle, Me.Text, CustomDialogIcons.Alert)
            txtNewPwd.Focus()
            Exit Sub
        End If

        If txtConfirmPwd.Text.Trim.Length = 0 Then
            MyMessage.Show("Confirm the New Password", gstrMyTitle, Me.Text, CustomDialogIcons.Alert)
            txtConfirmPwd.Focus()
            Exit Sub
        ElseIf txtNewPwd.Text.Trim <> txtConfirmPwd.Text.Trim Then
            MyMessage.Show("Confirm Password does not match with New Password", gstrMyTitle, Me.Text, CustomDialogIcons.Protected)
            Exit Sub
        End If

        ' Names and values pair by index across the two arrays; only indexes 0 to 2 are filled.
        strChangePwdArr(0) = ChangePassword.OLD_PASSWORD
        strChangePwdArr(1) = ChangePassword.NEW_PASSWORD
        strChangePwdArr(2) = ChangePassword.CONFIRM_PASSWORD

        strChangePwdVals(0) = txtOldPwd.Text.ToString
        strChangePwdVals(1) = txtNewPwd.Text.ToString
        strChangePwdVals(2) = txtConfirmPwd.Text.ToString
        Try
            strTempResult = GetDataFromServer(ChangePassword.SERVLET_NAME_TRANS_PASSWORD, strChangePwdArr, strChangePwdVals, False, Nothing, False, "")
            ' Element 0 is the status flag; element 1 carries the message shown on failure.
            strTempArr = strTempResult.Split("|")
        Catch ex As Exception
            ExceptionHandler(Me.Text, "btnSubmit_Click", ex)
            ' Leaving here keeps the code below from reading an unassigned reply array.
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try

        If strTempArr(0) <> General.SUCCESS_FLAG Then
            'Failed
            MyMessage.Show(strTempArr(1).ToString, gstrMyTitle, Me.Text, CustomDialogIcons.Protected)
            Exit Sub
        Else
            'Success
            MyMessage.Show("Sucessfully changed the password", gstrMyTitle, Me.Text, CustomDialogIcons.Alert)
            ' Closing only on success keeps the form open for another attempt after a rejection.
            Me.Close()
        End If
    End Sub
    'End of BtnSubmit_Click Event

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
        Exit Sub
    End Sub

#End Region

End Class
