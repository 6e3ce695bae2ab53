''' <summary>The modal window of a MyMessage box: icon, text and the buttons asked for.</summary>
Public Class frmMyMessage
    Inherits Form

    ''' <summary>
    ''' Stays None until a button's Click runs, so Result can tell whether a button was pressed or
    ''' the window was closed another way.
    ''' </summary>
    Private mobjResult As CustomDialogResults = CustomDialogResults.None
    ''' <summary>
    ''' Set by the constructor to match the buttons shown: No for YesNo, Cancel for YesNoCancel and
    ''' OKCancel, OK otherwise.
    ''' </summary>
    Private mobjCloseResult As CustomDialogResults

    Public Sub New(ByVal pstrText As String, ByVal pstrWindowText As String, ByVal penmButtons As CustomDialogButtons, ByVal penmIcon As CustomDialogIcons)
        Dim lobjIcon As New PictureBox
        Dim lobjText As New Label
        Dim lobjButtons As New List(Of Button)

        Me.Name = "frmMyMessage"
        Me.Text = pstrWindowText
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen

        lobjIcon.Image = IconOf(penmIcon).ToBitmap()
        lobjIcon.Size = New Size(32, 32)
        lobjIcon.Location = New Point(14, 14)

        lobjText.Text = pstrText
        lobjText.AutoSize = True
        lobjText.MaximumSize = New Size(420, 0)
        lobjText.Location = New Point(60, 18)

        ' The Yes/No aliases of CustomDialogButtons all equal YesNo, so they land in the first
        ' case. OK and any unlisted value fall to Case Else.
        Select Case penmButtons
            Case CustomDialogButtons.YesNo
                AddButtons(lobjButtons, CustomDialogResults.Yes, CustomDialogResults.No)
                mobjCloseResult = CustomDialogResults.No
            Case CustomDialogButtons.YesNoCancel
                AddButtons(lobjButtons, CustomDialogResults.Yes, CustomDialogResults.No, CustomDialogResults.Cancel)
                mobjCloseResult = CustomDialogResults.Cancel
            Case CustomDialogButtons.OKCancel
                AddButtons(lobjButtons, CustomDialogResults.OK, CustomDialogResults.Cancel)
                mobjCloseResult = CustomDialogResults.Cancel
            Case Else
                AddButtons(lobjButtons, CustomDialogResults.OK)
                mobjCloseResult = CustomDialogResults.OK
        End Select

        Me.Controls.Add(lobjIcon)
        Me.Controls.Add(lobjText)

        ' The buttons sit in a row, right-aligned, under the text and the icon.
        Dim lobjTextSize As Size = lobjText.Size
        ' Each button is 75 wide with a 6-pixel gap, so the row is count*81-6 wide: 156 for two
        ' buttons and 237 for three.
        Dim lintRowWidth As Integer = lobjButtons.Count * 81 - 6
        ' The width is the wider of the text's right edge and the row plus a 14 left margin, then
        ' plus a 14 right margin. For text 300 wide at left 60, max(360, 170)+14 gives 374.
        Dim lintWidth As Integer = Math.Max(lobjText.Left + lobjTextSize.Width, lintRowWidth + 14) + 14
        ' The row starts 16 below whichever ends lower: the icon's bottom (14+32=46) or the text's
        ' bottom.
        Dim lintTop As Integer = Math.Max(lobjIcon.Bottom, lobjText.Top + lobjTextSize.Height) + 16
        ' The row's right end lies 14 inside the right edge. With the numbers above, 374-14-156
        ' gives 204.
        Dim lintLeft As Integer = lintWidth - 14 - lintRowWidth
        For Each lobjButton As Button In lobjButtons
            lobjButton.Size = New Size(75, 23)
            lobjButton.Location = New Point(lintLeft, lintTop)
            lintLeft += 81
            Me.Controls.Add(lobjButton)
        Next
        ' The height adds the 23-pixel button height and a 12-pixel bottom margin under the row.
        Me.ClientSize = New Size(lintWidth, lintTop + 23 + 12)
    End Sub

    ''' <summary>The button pressed; closing the window counts as No, Cancel or OK as the buttons allow.</summary>
    Public ReadOnly Property Result() As CustomDialogResults
        Get
            ' Escape clicks the CancelButton, which runs Button_Click, so this fallback applies
            ' only when the window is closed from its title bar or system menu.
            If mobjResult = CustomDialogResults.None Then Return mobjCloseResult
            Return mobjResult
        End Get
    End Property

    Private Sub AddButtons(ByVal pobjButtons As List(Of Button), ByVal ParamArray penmResults As CustomDialogResults())
        For lintIndex As Integer = 0 To penmResults.Length - 1
            Dim lobjButton As New Button
            Dim lenmResult As CustomDialogResults = penmResults(lintIndex)
            ' Names and captions come from CaptionOf rather than the enum's name, which is
            ' ambiguous for Yes. The "&" makes the first letter an Alt shortcut.
            lobjButton.Name = "btn" & CaptionOf(lenmResult)
            lobjButton.Text = "&" & CaptionOf(lenmResult)
            lobjButton.Tag = lenmResult
            AddHandler lobjButton.Click, AddressOf Button_Click
            pobjButtons.Add(lobjButton)
            ' The first button answers Enter and the last answers Escape. With OK alone, both are
            ' the same button.
            If lintIndex = 0 Then Me.AcceptButton = lobjButton
            If lintIndex = penmResults.Length - 1 Then Me.CancelButton = lobjButton
        Next
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        mobjResult = CType(CType(sender, Button).Tag, CustomDialogResults)
        ' Setting DialogResult ends ShowDialog. Callers read the pressed button from Result, not
        ' from DialogResult.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>The button's caption (the enum's own names are ambiguous: Yes has several).</summary>
    Private Shared Function CaptionOf(ByVal penmResult As CustomDialogResults) As String
        Select Case penmResult
            Case CustomDialogResults.Yes
                Return "Yes"
            Case CustomDialogResults.No
                Return "No"
            Case CustomDialogResults.Cancel
                Return "Cancel"
            Case Else
                Return "OK"
        End Select
    End Function

    Private Shared Function IconOf(ByVal penmIcon As CustomDialogIcons) As Icon
        Select Case penmIcon
            Case CustomDialogIcons.Error
                Return SystemIcons.Error
            Case CustomDialogIcons.Exclamation
                Return SystemIcons.Exclamation
            Case CustomDialogIcons.Question
                Return SystemIcons.Question
            ' Information is both MyMessage's default icon and the fallback for any unlisted
            ' value.
            Case Else
                Return SystemIcons.Information
        End Select
    End Function

End Class
