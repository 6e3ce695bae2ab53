' A lock dialog that runs in one of two modes, chosen through TransactionPwdValidation before the
' form loads. In the default mode the typed password is compared with the global login password,
' and closing without a match asks whether to exit; Yes logs out and sets the result to Abort. In
' transaction mode the password is checked on the server and stored globally on success, Cancel is
' hidden and closing never prompts. mblnCanCloseWindow is set by a correct login or by
' CloseExpilitly, and makes Closing set the result to OK.
Imports System.ComponentModel
Imports CommonDialog

Public Class frmLockTerminal
    Private mblnCanCloseWindow As Boolean
    Private mblnTrnsPwdValidation As Boolean = False
    Private mblnTrnsPwdAccepted As Boolean = False
    ''' <summary>
    ''' Must be set before Load runs, because Load reads it only once to retitle the form and hide
    ''' Cancel.
    ''' </summary>
    Public WriteOnly Property TransactionPwdValidation() As Boolean
        Set(ByVal Value As Boolean)
            mblnTrnsPwdValidation = Value
        End Set
    End Property
    Private Sub frmLockTerminal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mblnTrnsPwdValidation = True Then
            Me.MyText = "Enter Transaction Password"
            btnCancel.Visible = False
        End If
    End Sub
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        If mblnTrnsPwdValidation = True Then
            If Me.txtPassword.Text.Trim <> "" Then
                CheckTransPassword()
                If mblnTrnsPwdAccepted = True Then
                    Me.Close()
                Else
                    Me.txtPassword.Focus()
                End If
            Else
                MyMessage.Show("Please Enter the Correct Transaction Password", gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                Me.txtPassword.Focus()
            End If
        Else
            ' A match sets the flag first, so the Closing handler sets the result to OK instead of
            ' asking whether to exit.
            If gstrPassword = Me.txtPassword.Text.Trim Then
                mblnCanCloseWindow = True
                Me.Close()
            Else
                MyMessage.Show("Please Enter the Correct Password", gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                Me.txtPassword.Focus()
            End If
        End If
    End Sub

    Private Sub CheckTransPassword()
        'String for get data from server
        Dim strResult As String

        'Define variables
        Dim arrstrFieldNames(5) As String
        Dim arrstrFieldValues(5) As String

        'Assign values to the fields
        arrstrFieldNames(0) = "usertransactionpassword"
        arrstrFieldValues(0) = Me.txtPassword.Text.Trim

        ' Reset before the call, so a rejected reply or an exception leaves the form open.
        mblnTrnsPwdAccepted = False

        Try
            'Get data from server
            strResult = GetDataFromServer("ValidateTransactionPassword", arrstrFieldNames, arrstrFieldValues, False, Nothing, False, "")

            ' A status of "0" in the first character means accepted. For any other status, the
            ' text from the third character on is shown. An empty reply throws here and is
            ' reported by the Catch.
            If strResult.Substring(0, 1) <> "0" Then
                MyMessage.Show(strResult.Substring(2, strResult.Length - 2), gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                Exit Sub
            Else
                gstrTransactionPwd = Me.txtPassword.Text.Trim
                mblnTrnsPwdAccepted = True
            End If

        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub frmLockTerminal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' In transaction mode the close is never cancelled and DialogResult is left unchanged.
        If mblnTrnsPwdValidation = True Then
            Exit Sub
        End If

        If mblnCanCloseWindow = False Then
            If MyMessage.Show("Are You Sure You want to exit the Application", gstrMyTitle, Me.Text, CustomDialogButtons.YesNo, CustomDialogIcons.Warning) = CustomDialogResults.Yes Then
                e.Cancel = False
                Me.Hide()
                gfrmMDIMain.LogOut(Constants.LOGOUT_TYPE.LOGOUT_AUTOSTOP, "", False)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            Else
                e.Cancel = True
                Me.txtPassword.Focus()
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' Only hides the form, so Closing is not raised here. A later Close would still see the flag
    ''' and set the result to OK.
    ''' </summary>
    Public Sub CloseExpilitly()
        mblnCanCloseWindow = True
        Me.Hide()
    End Sub
End Class
