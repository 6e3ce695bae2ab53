''' <summary>The modal window of a MyMessage box: icon, text and the buttons asked for.</summary>
Public Class frmMyMessage
    Inherits Form

    Private mobjResult As CustomDialogResults = CustomDialogResults.None
    Private mobjCloseResult As CustomDialogResults

    Public Sub New(ByVal pstrText As String, ByVal pstrWindowText As String, ByVal penmButtons As CustomDialogButtons, ByVal penmIcon As CustomDialogIcons)
        Dim lobjIcon As New PictureBox
        Dim lobjText As New Label
        Dim lobjButtons As New FlowLayoutPanel

        Me.Name = "frmMyMessage"
        Me.Text = pstrWindowText
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.Padding = New Padding(10)

        lobjIcon.Image = IconOf(penmIcon).ToBitmap()
        lobjIcon.SizeMode = PictureBoxSizeMode.AutoSize
        lobjIcon.Location = New Point(10, 10)

        lobjText.Text = pstrText
        lobjText.AutoSize = True
        lobjText.MaximumSize = New Size(420, 0)
        lobjText.Location = New Point(60, 14)

        lobjButtons.FlowDirection = FlowDirection.RightToLeft
        lobjButtons.AutoSize = True
        lobjButtons.WrapContents = False
        lobjButtons.Anchor = AnchorStyles.Right Or AnchorStyles.Top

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
        Me.Controls.Add(lobjButtons)
        lobjButtons.Location = New Point(60, Math.Max(lobjIcon.Bottom, lobjText.Top + lobjText.PreferredSize.Height) + 14)
        lobjButtons.MinimumSize = New Size(Math.Max(lobjText.PreferredSize.Width, 180), 0)
    End Sub

    ''' <summary>The button pressed; closing the window counts as No, Cancel or OK as the buttons allow.</summary>
    Public ReadOnly Property Result() As CustomDialogResults
        Get
            If mobjResult = CustomDialogResults.None Then Return mobjCloseResult
            Return mobjResult
        End Get
    End Property

    Private Sub AddButtons(ByVal pobjPanel As FlowLayoutPanel, ByVal ParamArray penmResults As CustomDialogResults())
        ' Right to left: the last button is added first so that they read in the order given.
        For lintIndex As Integer = penmResults.Length - 1 To 0 Step -1
            Dim lobjButton As New Button
            Dim lenmResult As CustomDialogResults = penmResults(lintIndex)
            lobjButton.Name = "btn" & CaptionOf(lenmResult)
            lobjButton.Text = "&" & CaptionOf(lenmResult)
            lobjButton.Tag = lenmResult
            AddHandler lobjButton.Click, AddressOf Button_Click
            pobjPanel.Controls.Add(lobjButton)
            If lintIndex = 0 Then Me.AcceptButton = lobjButton
            If lintIndex = penmResults.Length - 1 Then Me.CancelButton = lobjButton
        Next
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        mobjResult = CType(CType(sender, Button).Tag, CustomDialogResults)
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
            Case Else
                Return SystemIcons.Information
        End Select
    End Function

End Class
