' Lets a user view and reassign keyboard shortcuts for the actions on each application form, and
' saves each change at once through a KeyMapController built for that user. Choosing a form fills
' the mapping list with that form's mappings, each labelled with its action name. Choosing a
' mapping shows its current key and whether it may be changed. The new-key box records key strokes
' rather than typed text: KeyDown records the combination, KeyPress wipes typed characters, and
' KeyUp decides whether the combination is allowed and writes its name. Assign checks for
' duplicates within the same form, and both Assign and Remove check modifiability, before saving.
Imports GUI
Imports CommonDialog
Public Class frmFormMaster
    '-----------------------------------------------------------------'
    'OBJECTS
    '-----------------------------------------------------------------'
    Private mobjKeyMapController As KeyMapController
    '-----------------------------------------------------------------'
    'LOCAL VARIABLES
    '-----------------------------------------------------------------'
    Private mintUserId As Integer
    ''' <summary>
    ''' Text form of the last KeyDown combination, such as "S, Control". KeyUp copies it into the
    ''' box, so KeyDown must run first for the same stroke.
    ''' </summary>
    Private mstrKeyCode As String

    Private Sub New() 'DO NOT DELETE
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal plngUserId As Long)
        ' Chains to the private constructor so the designer controls exist before the id is
        ' stored. CInt throws OverflowException if the Long is outside the Integer range.
        Me.New()
        mintUserId = CInt(plngUserId)
    End Sub

    '-----------------------------------------------------------------'
    'EVENTS
    '-----------------------------------------------------------------'
    Private Sub frmFormMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both buttons start disabled and are switched on by the focus handlers of the two key
        ' boxes further down.
        Me.btnAssign.Enabled = False
        Me.btnRemove.Enabled = False

        '-----------------------------------------------------'
        mobjKeyMapController = New KeyMapController(mintUserId)

        Dim lobjFormMaster As FormMaster
        ' If the controller loaded no forms, the list stays empty. Otherwise the list order
        ' follows the order of Values.
        If mobjKeyMapController.FormMasterCollection IsNot Nothing Then
            For Each lobjFormMaster In mobjKeyMapController.FormMasterCollection.Values
                Me.lstFormMaster.Items.Add(lobjFormMaster)
            Next
        End If
    End Sub
    Private Sub lstFormMaster_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFormMaster.SelectedIndexChanged

        Me.lstFormKeyMapping.Items.Clear()
        Dim lobjFKM As FormKeyMapping
        Dim lobjActionMaster As ActionMaster

        If Me.lstFormMaster.SelectedItem IsNot Nothing Then
            ' Scans every mapping for the selected form. For each match, the inner loop scans all
            ' actions, so the cost is mappings times actions. The action name is written onto the
            ' shared mapping object, and Assign's duplicate message later reads it.
            For Each lobjFKM In mobjKeyMapController.FormKeyMappingCollection
                If lobjFKM.FormID = DirectCast(Me.lstFormMaster.SelectedItem, FormMaster).ID _
                Then
                    For Each lobjActionMaster In mobjKeyMapController.ActionMasterCollection
                        If lobjActionMaster.ActionID = lobjFKM.ActionCode Then lobjFKM.ActionName = lobjActionMaster.Name
                    Next
                    Me.lstFormKeyMapping.Items.Add(lobjFKM)
                End If
            Next
        End If

        ttpKeyMapping.SetToolTip(Me.lstFormMaster, Me.lstFormMaster.Text)
        Me.sbarTotal.Text = ""
    End Sub

    Private Sub lstFormKeyMapping_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFormKeyMapping.SelectedIndexChanged

        ' Clears the new-key box but seeds its Tag with the stored KeyData, so Tag holds the
        ' current key until KeyDown replaces it. With no row selected, the current-key box keeps
        ' its old text.
        Me.txtNewShortcutKey.Clear()
        Me.sbarTotal.Text = ""

        If Me.lstFormKeyMapping.SelectedItem IsNot Nothing Then
            Dim lobjFKM As FormKeyMapping = DirectCast(Me.lstFormKeyMapping.SelectedItem, FormKeyMapping)
            Me.txtCurrentKey.Text = lobjFKM.KeyCode
            Me.txtNewShortcutKey.Tag = lobjFKM.KeyData
            ' A non-modifiable row locks the new-key box, and Assign and Remove check the same
            ' flag again.
            If lobjFKM.IsModifiable = False Then
                txtNewShortcutKey.Enabled = False
                Me.sbarTotal.Text = "This Shortcut key cannot be modified."
            Else
                txtNewShortcutKey.Enabled = True
            End If
        End If

        ttpKeyMapping.SetToolTip(Me.lstFormKeyMapping, Me.lstFormKeyMapping.Text)
    End Sub
    Private Sub SaveEditedRecord(ByVal pobjFKM As FormKeyMapping, ByVal pstrNewKey As String, ByVal pintKeyData As Integer)
        ' The record comes from the current list selection and the argument passed in is
        ' overwritten, so a row must be selected.
        pobjFKM = DirectCast(Me.lstFormKeyMapping.SelectedItem, FormKeyMapping)

        If pobjFKM.IsModifiable = True Then
            ' Writes the new key onto the shared object and persists it at once. It then blanks
            ' both boxes and resets Tag to 0.
            pobjFKM.KeyCode = pstrNewKey
            pobjFKM.KeyData = pintKeyData
            mobjKeyMapController.SaveFormKeyMapping(pobjFKM)
            Me.txtNewShortcutKey.Text = ""
            Me.txtCurrentKey.Text = ""
            Me.txtNewShortcutKey.Tag = 0
        Else
            MyMessage.Show("This Key Cannot Be Modified", "", Me.MyText, CustomDialogIcons.UserCheck)
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Each change is already saved when made, so the dialog closes with OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Dim lobjFKM As FormKeyMapping = DirectCast(Me.lstFormKeyMapping.SelectedItem, FormKeyMapping)
        If lobjFKM Is Nothing Then Exit Sub
        If lobjFKM.IsModifiable = False Then
            MyMessage.Show("This Key Cannot Be Modified", "", Me.MyText, CustomDialogIcons.UserCheck)
            Exit Sub
        End If
        ' Blanks the key name and sets KeyData to its type's default, then saves immediately.
        lobjFKM.KeyCode = ""
        lobjFKM.KeyData = Nothing
        mobjKeyMapController.SaveFormKeyMapping(lobjFKM)
        Me.txtCurrentKey.Text = ""
    End Sub

    Private Sub btnAssign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssign.Click
        If (Not Me.txtNewShortcutKey.Text.Trim Is Nothing) And (Not Me.txtNewShortcutKey.Text.Trim = "") Then
            Dim lobjFKMLoop As FormKeyMapping = Nothing
            Dim lstrNewKey As String = Me.txtNewShortcutKey.Text.Trim
            ' Tag holds the boxed Keys value set by KeyDown. For example, Ctrl+S is Control
            ' (131072) plus S (83), which gives 131155.
            Dim lintNewKeyData As Integer = CInt(Me.txtNewShortcutKey.Tag)
            Dim lobjFKM As FormKeyMapping = DirectCast(Me.lstFormKeyMapping.SelectedItem, FormKeyMapping)
            If lobjFKM Is Nothing Then Exit Sub

            For Each lobjFKMLoop In mobjKeyMapController.FormKeyMappingCollection
                ' A clash means the same form, a different action, and key names that are equal
                ' after trimming, ignoring case, so "s, control" matches "S, Control". The
                ' selected action's own mapping is skipped, so re-entering its current key passes.
                If lobjFKMLoop.FormID = lobjFKM.FormID AndAlso lobjFKMLoop.ActionCode <> lobjFKM.ActionCode AndAlso lobjFKMLoop.KeyCode.Trim.ToUpper = Me.txtNewShortcutKey.Text.Trim.ToUpper Then
                    ' FormMasterCollection is indexed by form id to get the description shown in
                    ' the message.
                    Dim lstrFormName As String = mobjKeyMapController.FormMasterCollection(lobjFKM.FormID).Description.ToString
                    MyMessage.Show(("The shortcut key is already assigned to the - """ & lobjFKMLoop.ActionName & """ Action in the form " & lstrFormName & ". " & vbCrLf & " Please assign a different shortcut key."), "", Me.MyText, CustomDialogIcons.OKOnly)
                    Exit Sub
                End If
            Next
            SaveEditedRecord(lobjFKMLoop, lstrNewKey, lintNewKeyData)
            ' Re-runs the selection handler without a sender to refresh the current-key display
            ' and the box state.
            lstFormKeyMapping_SelectedIndexChanged(Nothing, Nothing)
        Else
            MyMessage.Show("Pls Assign a shotcut Key", "", Me.MyText, CustomDialogIcons.UserCheck)
            Exit Sub
        End If
    End Sub
    Private Sub txtCurrentKey_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrentKey.GotFocus
        ' LostFocus below turns the button off again when the box is empty.
        Me.btnRemove.Enabled = True
    End Sub
    Private Sub txtCurrentKey_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrentKey.LostFocus
        If Not Me.txtCurrentKey.Text.Trim = Nothing Then
            Me.btnRemove.Enabled = True
        Else
            Me.btnRemove.Enabled = False
        End If
    End Sub
    Private Sub txtNewShortcutKey_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewShortcutKey.GotFocus
        Me.btnAssign.Enabled = True
    End Sub
    Private Sub txtNewShortcutKey_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewShortcutKey.LostFocus
        ' Assign stays enabled after leaving the box only when the box holds text.
        If Not Me.txtNewShortcutKey.Text.Trim = Nothing Then
            Me.btnAssign.Enabled = True
        Else
            Me.btnAssign.Enabled = False
        End If
    End Sub

    Private Sub txtNewShortcutKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewShortcutKey.KeyDown
        ' A new modified stroke wipes the previous text and Tag before the new combination is
        ' recorded.
        If e.Modifiers <> Keys.None Then
            Me.txtNewShortcutKey.Text = ""
            Me.txtNewShortcutKey.Tag = 0
        End If

        If e.KeyCode = Keys.F4 AndAlso e.Alt = True Then
            e.Handled = False
        End If
        ' ToString on combined Keys flags gives names like "S, Control". That name goes to KeyUp,
        ' while Tag keeps the numeric value.
        Me.mstrKeyCode = e.KeyData.ToString
        Me.txtNewShortcutKey.Tag = e.KeyData
        Exit Sub
    End Sub
    Private Sub txtNewShortcutKey_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewShortcutKey.KeyUp

        ' Navigation, lock, arrow, punctuation, numeric-pad operator, Windows and Space keys are
        ' rejected outright, with or without modifiers.
        If e.KeyCode <> Keys.PageUp AndAlso e.KeyCode <> Keys.PageDown AndAlso e.KeyCode <> Keys.Insert AndAlso _
        e.KeyCode <> Keys.PageDown AndAlso e.KeyCode <> Keys.NumLock AndAlso e.KeyCode <> Keys.PageUp AndAlso _
        e.KeyCode <> Keys.PrintScreen AndAlso e.KeyCode <> Keys.Scroll AndAlso _
        e.KeyCode <> Keys.CapsLock AndAlso e.KeyCode <> Keys.Pause AndAlso e.KeyCode <> Keys.CapsLock AndAlso _
        e.KeyCode <> Keys.PageUp AndAlso e.KeyCode <> Keys.Oemtilde AndAlso e.KeyCode <> Keys.LWin AndAlso e.KeyCode <> Keys.RWin AndAlso e.KeyCode <> Keys.OemQuestion AndAlso _
        e.KeyCode <> Keys.OemPeriod AndAlso e.KeyCode <> Keys.Oemcomma AndAlso e.KeyCode <> Keys.Space AndAlso e.KeyCode <> Keys.Right AndAlso e.KeyCode <> Keys.Right AndAlso _
        e.KeyCode <> Keys.Left AndAlso e.KeyCode <> Keys.Up AndAlso e.KeyCode <> Keys.Down AndAlso e.KeyCode <> Keys.OemQuotes AndAlso e.KeyCode <> Keys.OemSemicolon AndAlso _
        e.KeyCode <> Keys.OemOpenBrackets AndAlso e.KeyCode <> Keys.OemCloseBrackets AndAlso e.KeyCode <> Keys.OemPipe AndAlso e.KeyCode <> Keys.OemBackslash AndAlso _
        e.KeyCode <> Keys.PrintScreen AndAlso e.KeyCode <> Keys.Divide AndAlso e.KeyCode <> Keys.Multiply AndAlso e.KeyCode <> Keys.Subtract AndAlso _
        e.KeyCode <> Keys.Add AndAlso e.KeyCode <> Keys.Add AndAlso e.KeyCode <> Keys.OemMinus Then
            ' Top-row digit keys are rejected even with a modifier, and Ctrl+F is rejected too.
            If e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9 Then
                Me.txtNewShortcutKey.Clear()
                Exit Sub
            ElseIf e.Control = True And e.KeyCode = Keys.F Then
                Me.txtNewShortcutKey.Clear()
                Exit Sub
            End If
        Else
            Me.txtNewShortcutKey.Clear()
            Exit Sub
        End If


        ' AndAlso binds tighter than OrElse, so this accepts any modified stroke, Delete, or an
        ' unmodified F1 to F12. Because KeyData is compared, Shift+F5 passes only through its
        ' modifier test.
        If e.Modifiers <> Keys.None OrElse e.KeyCode() = Keys.Delete OrElse (e.KeyData >= Keys.F1) AndAlso (e.KeyData <= Keys.F12) Then

            ' Releasing a modifier key itself, or Tab, leaves the text untouched, so the name
            ' already written for the combination survives.
            If e.KeyCode <> Keys.ControlKey AndAlso e.KeyCode <> Keys.Control _
                AndAlso e.KeyCode <> Keys.Shift AndAlso e.KeyCode <> Keys.ShiftKey AndAlso e.KeyCode <> Keys.Alt AndAlso _
                e.KeyCode <> Keys.Menu AndAlso e.KeyCode <> Keys.Tab Then

                    If e.Modifiers = Keys.ControlKey OrElse e.Modifiers = Keys.Control Then
                        ' Ctrl+C, Ctrl+V, Ctrl+A and Ctrl+X are refused and blank the box.
                        If (e.KeyCode <> Keys.C AndAlso e.KeyCode <> Keys.V AndAlso e.KeyCode <> Keys.A AndAlso e.KeyCode <> Keys.X) Then
                            Me.txtNewShortcutKey.Text = Me.mstrKeyCode
                        Else
                            Me.txtNewShortcutKey.Text = ""
                        End If
                    ElseIf e.Modifiers = Keys.ShiftKey OrElse e.Modifiers = Keys.Shift Then
                        ' Shift+F4 writes nothing, and under Alt, Tab and F4 write nothing either.
                        If e.KeyCode <> Keys.F4 Then
                            Me.txtNewShortcutKey.Text = Me.mstrKeyCode
                        End If
                    ElseIf e.Modifiers = Keys.Alt Then
                        If e.KeyCode <> Keys.Tab AndAlso e.KeyCode <> Keys.F4 Then
                            Me.txtNewShortcutKey.Text = Me.mstrKeyCode
                        End If
                    Else
                        ' Reached for Delete and F keys without modifiers, and for combined
                        ' modifiers such as Ctrl+Shift, since Modifiers then equals neither single
                        ' flag. F4 is blanked here.
                        If e.KeyCode <> Keys.F4 Then
                            Me.txtNewShortcutKey.Text = Me.mstrKeyCode
                        Else
                            Me.txtNewShortcutKey.Text = ""
                        End If

                    End If

            End If
        Else
            ' An unmodified stroke outside the accepted set lands here. Alt, Tab and F4 are
            ' blanked, Escape closes the form, and any other key except Ctrl, Shift and Delete
            ' shows the modifier message.
            If e.KeyCode = Keys.Menu OrElse e.KeyData = Keys.Alt OrElse e.KeyData = Keys.Menu OrElse e.KeyData = Keys.Tab OrElse e.KeyCode = Keys.F4 Then
                Me.txtNewShortcutKey.Text = ""
            ElseIf e.KeyData = Keys.Escape Then
                Me.Close()
            Else
                If e.KeyCode <> Keys.Control AndAlso e.KeyCode <> Keys.ControlKey AndAlso e.KeyCode <> Keys.Shift AndAlso e.KeyCode <> Keys.ShiftKey AndAlso e.KeyCode <> Keys.Delete Then
                    Me.txtNewShortcutKey.Text = ""
                    MyMessage.Show("Any One of Ctrl, Alt, Shift should be present as a Modifier Key.", "", Me.MyText, CustomDialogIcons.UserCheck)
                End If

            End If
        End If
        ' Empty text resets Tag to 0 so that a stale KeyData cannot pair with a blank name.
        If Me.txtNewShortcutKey.Text.Length = 0 Then
            Me.txtNewShortcutKey.Tag = 0
        End If
        Exit Sub

    End Sub

    Private Sub txtNewShortcutKey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewShortcutKey.KeyPress
        ' KeyPress fires between KeyDown and KeyUp, so clearing here removes any typed character
        ' and leaves only the name that KeyUp writes.
        Me.txtNewShortcutKey.Clear()
        Exit Sub
    End Sub
End Class
