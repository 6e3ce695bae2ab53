''' <summary>
''' KeyPress handlers for text boxes: digits and the decimal point, the same with a sign, and free
''' text without the characters that separate fields and records in messages to the server (| ~ ^).
''' </summary>
Public Class UtilityKeyEvents

    Private Const SPECIAL_CHARACTERS As String = "|~^"

    Public Shared Sub TextBox_Numeric_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> "."c Then e.Handled = True
    End Sub

    Public Shared Sub TextBox_Numeric_KeyPress_withMinusPlusSign(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) Then Exit Sub
        If e.KeyChar = "-"c OrElse e.KeyChar = "+"c OrElse e.KeyChar = "."c Then Exit Sub
        e.Handled = True
    End Sub

    Public Shared Sub TextBox_SpecialCustom_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If SPECIAL_CHARACTERS.IndexOf(e.KeyChar) >= 0 Then e.Handled = True
    End Sub

    ''' <summary>Gives every text box in the controls (and their children) the special-character filter.</summary>
    Public Shared Sub MapSpecialKeyPressEvent(ByVal pobjControls As Control.ControlCollection)
        If pobjControls Is Nothing Then Exit Sub
        For Each lobjControl As Control In pobjControls
            If TypeOf lobjControl Is TextBoxBase Then
                RemoveHandler lobjControl.KeyPress, AddressOf TextBox_SpecialCustom_KeyPress
                AddHandler lobjControl.KeyPress, AddressOf TextBox_SpecialCustom_KeyPress
            End If
            If lobjControl.HasChildren Then MapSpecialKeyPressEvent(lobjControl.Controls)
        Next
    End Sub

End Class
