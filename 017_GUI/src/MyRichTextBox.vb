''' <summary>
''' The product's message pane: a RichTextBox that lines are appended to, from any thread,
''' keeping at most MaxLineCount lines (0 keeps all).
''' </summary>
Public Class MyRichTextBox
    Inherits RichTextBox

    Private mintMaxLineCount As Integer

    Private Delegate Sub AddLineDelegate(ByVal pstrText As String)

    Public Property MaxLineCount() As Integer
        Get
            Return mintMaxLineCount
        End Get
        Set(ByVal value As Integer)
            mintMaxLineCount = value
        End Set
    End Property

    Public Sub AddLineToRichTextBox(ByVal pstrText As String)
        If Me.InvokeRequired Then
            Me.Invoke(New AddLineDelegate(AddressOf AddLineToRichTextBox), pstrText)
            Return
        End If
        Me.AppendText(pstrText)
        If mintMaxLineCount > 0 AndAlso Me.Lines.Length > mintMaxLineCount Then
            Dim lstrLines As String() = Me.Lines
            Dim lstrKept(mintMaxLineCount - 1) As String
            Array.Copy(lstrLines, lstrLines.Length - mintMaxLineCount, lstrKept, 0, mintMaxLineCount)
            Me.Lines = lstrKept
        End If
        Me.SelectionStart = Me.TextLength
        Me.ScrollToCaret()
    End Sub

End Class
