' Collects the old, new and confirmed password, checks them locally, then sends them to the
' password servlet and reads back a "flag|message" reply. The shared mstrResult records the
' outcome as "OK", "CANCEL" or "EXIT", and the Activated and Closing handlers use it to decide
' whether a close may go ahead. IsOpenAsDialog has to be set before the user submits or closes the
' form. In dialog mode it adds the user flag to the request and asks for confirmation before an
' unsuccessful close.
Imports System.ComponentModel
Imports CommonDialog

Public Class frmChangePwd

    Private mblnIsDialog As Boolean
    ''' <summary>
    ''' Shared, so the caller can still read the outcome after the form has closed.
    ''' </summary>
    Public Shared mstrResult As String
    
    Public WriteOnly Property IsOpenAsDialog() As Boolean
        Set(ByVal Value As Boolean)
            mblnIsDialog = Value
        End Set
    End Property

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click

        Dim lstrAns As String = ""
        Dim larrVal As String() = Nothing
        ' Both arrays have six slots, but only indexes 0 to 3 are filled.
        Dim larrName(5) As String
        Dim larrValue(5) As String
        Cursor.Current = Cursors.WaitCursor

        If txtOldPwd.Text.Trim.Length = 0 Then
            MyMessage.Show("Enter the Old Password", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            mstrResult = "CANCEL"
            txtOldPwd.Focus()
            Exit Sub
        End If

        If txtNewPwd.Text.Trim.Length = 0 Then
            MyMessage.Show("Enter the New Password and should be > 6 characters", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
            mstrResult = "CANCEL"
            txtNewPwd.Focus()
            Exit Sub
        End If

        If txtConfirmPwd.Text.Trim.Length = 0 Then
            MyMessage.Show("Confirm the New Password", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            mstrResult = "CANCEL"
            txtConfirmPwd.Focus()
            Exit Sub
        ElseIf txtNewPwd.Text <> txtConfirmPwd.Text Then
            MyMessage.Show("New Password And Confirm Password Are Not Equal", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
            mstrResult = "CANCEL"
            txtNewPwd.Clear()
            txtConfirmPwd.Clear()
            txtNewPwd.Focus()
            txtConfirmPwd.Focus()
            Exit Sub
        End If

        larrName(0) = Constants.ChangePassword.OLD_PASSWORD
        larrName(1) = Constants.ChangePassword.NEW_PASSWORD
        larrName(2) = Constants.ChangePassword.CONFIRM_PASSWORD
        ' Outside dialog mode, name slot 3 stays Nothing while value slot 3 is still set to "1".
        If mblnIsDialog Then
            larrName(3) = Constants.ChangePassword.USERFLAG
        End If

        larrValue(0) = txtOldPwd.Text.ToString
        larrValue(1) = txtNewPwd.Text.ToString
        larrValue(2) = txtConfirmPwd.Text.ToString
        larrValue(3) = "1"

        Try
            lstrAns = GetDataFromServer(Constants.ChangePassword.SERVLET_NAME_PASSWORD, larrName, larrValue, False, Nothing, False, "")
            ' Field 0 of the reply is the success flag and field 1 is the message.
            larrVal = lstrAns.Split("|")
        Catch objError As Exception
            mstrResult = "CANCEL"
            ExceptionHandler(Me.Text, "btnSubmit_Click", objError)
            Exit Sub
        Finally
            ' This also runs on the Exit Sub inside Catch, so the cursor is always restored.
            Cursor = Cursors.Default
        End Try

        If larrVal(0) <> Constants.General.SUCCESS_FLAG Then
            MyMessage.Show(larrVal(1).ToString, gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
            mstrResult = "CANCEL"
            Exit Sub
        Else
            ' Keeps the new password in the shared global for later use.
            gstrPassword = txtNewPwd.Text.Trim
            MyMessage.Show("Sucessfully changed the password.This password will Expire in 14 days.", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            ' Set before Close so that the Closing handler lets the form close.
            mstrResult = "OK"
            Cursor.Current = Cursors.Default
            Me.Close()

        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        mstrResult = "EXIT"
        Me.Close()
    End Sub

    Private Sub frmChangePwd_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each activation resets the result to EXIT, so a CANCEL left by a failed submit does not
        ' block a later close.
        mstrResult = "EXIT"
    End Sub

    Private Sub frmChangePwd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Any other result, in practice CANCEL, is changed to EXIT and this close is refused, so
        ' the next close attempt goes through.
        If mstrResult = "EXIT" Or mstrResult = "OK" Then
        Else
            mstrResult = "EXIT"
            e.Cancel = True
            Exit Sub
        End If


        If mblnIsDialog Then
            If mstrResult <> "OK" Then
                ' In dialog mode an unsuccessful close asks first. No keeps the form open;
                ' Yes gives the caller DialogResult.Abort.
                If MyMessage.Show("Are you sure you want to exit the Application?", gstrMyTitle, Me.Text, _
                                CustomDialogButtons.YesNo, CustomDialogIcons.Question) <> CustomDialogResults.Yes Then
                    e.Cancel = True
                    Exit Sub
                End If
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End If

    End Sub
End Class
