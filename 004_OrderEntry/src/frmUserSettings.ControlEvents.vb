' Holds the event handlers behind the user settings form's controls. They keep related options
' consistent, check numeric and key input as it is typed, and open the per-scrip settings and font
' dialogs. Two handler pairs share state: the order-key KeyDown and KeyUp handlers pass a key name
' through mstrKeydata. The Online MTM handler uses mblnLoadComplete to tell user edits apart from
' loading. Some checkbox pairs set each other, so one change can raise the other box's handler in
' turn.
Partial Public Class frmUserSettings
    Inherits GUI.cmpForm

    Public Enum FontParameters
        FontFamilyName
        FontSize
        FontStyle
    End Enum

    Public Delegate Sub ColorSettingChangedEventHandler()

    ''' <summary>
    ''' Records the pressed key's name, such as "F5", for the KeyUp handler. Delete, Backspace and
    ''' Tab are skipped so clearing the box and tabbing away still work.
    ''' </summary>
    Private Sub txtOrdKey1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOrdKey1.KeyDown, txtOrdKey2.KeyDown
        'Process appropriate key
        If e.KeyCode <> Keys.Delete AndAlso e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Tab Then mstrKeydata = e.KeyCode.ToString()
    End Sub

    ''' <summary>
    ''' Replaces whatever was typed with the key name stored on KeyDown, so the box shows "F5"
    ''' rather than a character. Both order-key boxes share this handler and cast the sender to
    ''' reach the right one.
    ''' </summary>
    Private Sub txtOrdKey1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOrdKey1.KeyUp, txtOrdKey2.KeyUp
        'Set Text
        If e.KeyCode <> Keys.Delete AndAlso e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Tab Then DirectCast(sender, GUI.cmpTextbox).Text = mstrKeydata
    End Sub

    Private Sub chkOnlineMTM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOnlineMTM.CheckedChanged
        ' Without this check, setting the box while the form loads would show the notice before
        ' the user changes anything.
        If mblnLoadComplete Then
            CommonDialog.MyMessage.Show("Online MTM setting changes will take place after next login.", gstrMyTitle, " MTM Tool Bar ", CommonDialog.CustomDialogIcons.msiINFORMATION)
        End If
    End Sub

    Private Sub txtHighlightedDecimal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHighlightedDecimal.KeyDown
        ' KeyData includes modifier keys, so Shift+1 does not match D1 and is blocked.
        Select Case e.KeyData
            ' Only the digits 0, 1, 2 and 4 are allowed, from either the top row or the numeric
            ' keypad.
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D4, Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad4
            ' Editing and navigation keys are let through, so the value can still be corrected.
            Case Keys.Back, Keys.Delete, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Tab
            Case Else
                e.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub btnScripWise_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScripWise.Click
        Dim frmOrdSettingsForScrips As New frmOrdSettingsForScrips
        frmOrdSettingsForScrips.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is freed here once
        ' the modal dialog returns.
        frmOrdSettingsForScrips.Dispose()
    End Sub
    Private Sub txtDefaultProtectionPrice_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDefaultProtectionPrice.KeyUp

        If (IsNumeric(txtDefaultProtectionPrice.Text)) Then
            ' The text is converted to a number for the comparison only after IsNumeric passes:
            ' "150" is cleared and focused again, while "100" is kept.
            If (txtDefaultProtectionPrice.Text > 100) Then
                CommonDialog.MyMessage.Show("Protection % limit should not be greater than 100%", gstrMyTitle, Text, CommonDialog.CustomDialogIcons.msiSTOP)
                txtDefaultProtectionPrice.Text = ""
                txtDefaultProtectionPrice.Select()
            End If
        End If

    End Sub

    Private Sub tabUserSettings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabUserSettings.SelectedIndexChanged

        ' Only this tab makes the form and its nested controls taller; this handler never sets the
        ' sizes back.
        If tabUserSettings.SelectedTab Is tapConnectionSettings Then
            Me.Height = 550
            tabUserSettings.Height = 480
            tapConnectionSettings.Height = 480
            ctlConnectionSettings.Height = 480
        End If
    End Sub

    Private Sub chkRefreshBooksOnBroadcast_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRefreshBooksOnBroadcast.CheckStateChanged
        If chkRefreshBooksOnBroadcast.Checked Then
            ' Refreshing books on broadcast needs the MTM refresh, so it is switched on too.
            chkRefreshMTM.Checked = True

        End If
    End Sub

    Private Sub chkRefreshMTM_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRefreshMTM.CheckStateChanged
        If chkRefreshMTM.Checked = False Then
            If chkRefreshBooksOnBroadcast.Checked Then
                ' Puts the box back to checked while book refresh is on, so the user cannot
                ' uncheck it. Setting Checked here raises this handler again, but then the box is
                ' already checked.
                chkRefreshMTM.Checked = True

            End If
        End If
    End Sub

    Private Sub txtDQPercentage_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDQPercentage.KeyUp
        If (IsNumeric(txtDQPercentage.Text)) Then
            If (txtDQPercentage.Text > 100) Then
                CommonDialog.MyMessage.Show("% age value should not be greater than 100%", gstrMyTitle, Text, CommonDialog.CustomDialogIcons.msiSTOP)
                txtDQPercentage.Text = ""
                txtDQPercentage.Select()
            End If
        End If
    End Sub

    Private Sub chkDQInpercentage_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDQInpercentage.CheckStateChanged
        If chkDQInpercentage.Checked = True Then
            ' A percentage and the order default cannot both be active, so the default is switched
            ' off.
            chkUseOrderDefaultDQ.Checked = False
            txtDQPercentage.Enabled = True
        Else
            ' The value is cleared before the box is disabled, so no stale percentage remains.
            txtDQPercentage.Text = ""
            txtDQPercentage.Enabled = False

        End If
    End Sub

    Private Sub chkRetainClient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRetainClient.CheckedChanged
        If chkRetainClient.Checked = True Then
            ' Keeping the client and defaulting to pro client exclude each other. Each handler
            ' only clears the other box, so they cannot loop.
            chkDefaultSelectProClient.Checked = False
        End If
    End Sub

    Private Sub chkDefaultSelectProClient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultSelectProClient.CheckedChanged
        If chkDefaultSelectProClient.Checked = True Then
            chkRetainClient.Checked = False
        End If
    End Sub

    Private Sub lblIndicesFontSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIndicesFontSelector.Click
        Me.fdlgFontDialog.ShowColor = False
        Me.fdlgFontDialog.ShowApply = False
        Me.fdlgFontDialog.ShowEffects = True
        Me.fdlgFontDialog.ShowHelp = False
        Me.fdlgFontDialog.AllowVerticalFonts = False

        ' The dialog opens on a copy of the label's current font in points, so the current choice
        ' is shown selected.
        Me.fdlgFontDialog.Font = New System.Drawing.Font( _
            Me.lblIndicesFontSelector.Font.FontFamily, _
            Me.lblIndicesFontSelector.Font.Size, _
            Me.lblIndicesFontSelector.Font.Style, System.Drawing.GraphicsUnit.Point)

        If Windows.Forms.DialogResult.OK = Me.fdlgFontDialog.ShowDialog(Me) Then
            ' Cancelling leaves the fonts as they are. On OK, SetFont gets the chosen name, size,
            ' bold and italic flags, plus two fixed flags.
            SetFont(Me.fdlgFontDialog.Font.Name, Me.fdlgFontDialog.Font.Size, Me.fdlgFontDialog.Font.Bold, Me.fdlgFontDialog.Font.Italic, False, True)
        End If
    End Sub

End Class
