''' <summary>
''' The product's message box. Show(text, caption, title[, buttons], icon) shows the text in a
''' modal window captioned "caption - title" (either part may be empty) and returns the button
''' pressed.
''' </summary>
Public Class MyMessage

    Public Shared Function Show(ByVal pstrText As String, ByVal pstrCaption As String, ByVal pstrTitle As String) As CustomDialogResults
        Return Show(pstrText, pstrCaption, pstrTitle, CustomDialogButtons.OK, CustomDialogIcons.Information)
    End Function

    Public Shared Function Show(ByVal pstrText As String, Optional ByVal pstrCaption As String = "", Optional ByVal pstrTitle As String = "", Optional ByVal penmIcon As CustomDialogIcons = CustomDialogIcons.Information) As CustomDialogResults
        Return Show(pstrText, pstrCaption, pstrTitle, CustomDialogButtons.OK, penmIcon)
    End Function

    Public Shared Function Show(ByVal pstrText As String, Optional ByVal pstrCaption As String = "", Optional ByVal pstrTitle As String = "", Optional ByVal penmButtons As CustomDialogButtons = CustomDialogButtons.OK, Optional ByVal penmIcon As CustomDialogIcons = CustomDialogIcons.Information) As CustomDialogResults
        Dim lstrWindowText As String = pstrCaption & ""
        If (pstrTitle & "").Trim.Length > 0 AndAlso pstrTitle <> lstrWindowText Then
            If lstrWindowText.Trim.Length > 0 Then lstrWindowText &= " - "
            lstrWindowText &= pstrTitle
        End If
        Using lobjForm As New frmMyMessage(pstrText & "", lstrWindowText, penmButtons, penmIcon)
            lobjForm.ShowDialog()
            Return lobjForm.Result
        End Using
    End Function

End Class
