' Tests of the product's control set (017_GUI) and message box (018_CommonDialog).
Public Class GuiTests

    ''' <summary>An AutoCompleteTextBox into which a test can type.</summary>
    Private Class TypingBox
        Inherits GUI.AutoCompleteTextBox

        Public Sub Type(ByVal pstrText As String)
            Me.Text = pstrText
            Me.OnKeyUp(New KeyEventArgs(Keys.L))
        End Sub
    End Class

    ' The symbol box of order entry and the contract selector: typed letters complete to the first
    ' symbol of the list that starts with them, and the added part stays selected.
    <Fact>
    Public Sub AutoCompleteTextBox_CompletesTypedTextFromItsChoices()
        Using lobjForm As New Form, lobjBox As New TypingBox
            lobjForm.Controls.Add(lobjBox)
            lobjForm.CreateControl()
            lobjBox.Choices = New String() {"ACC", "RELIANCE", "RELCAPITAL"}
            lobjBox.Type("REL")
            Assert.Equal("RELIANCE", lobjBox.Text)
            Assert.Equal(3, lobjBox.SelectionStart)
            Assert.Equal(5, lobjBox.SelectionLength)
        End Using
    End Sub

    ' A Yes/No question returns the button pressed (closing the box would give No).
    <Fact>
    Public Sub MyMessage_ReturnsTheButtonPressed()
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If lobjOpen.Name = "frmMyMessage" Then
                                               lobjTimer.Stop()
                                               CType(lobjOpen.Controls.Find("btnYes", True)(0), Button).PerformClick()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        lobjTimer.Start()
        Dim lenmResult As CommonDialog.CustomDialogResults = CommonDialog.MyMessage.Show("Delete the row?", "", "Test", CommonDialog.CustomDialogButtons.YesNo, CommonDialog.CustomDialogIcons.Question)
        lobjTimer.Dispose()
        Assert.Equal(CommonDialog.CustomDialogResults.Yes, lenmResult)
    End Sub

End Class
