''' <summary>
''' Shows a modal prompt that returns the typed text, or, in a second mode, lists missing dates and
''' reports whether the user chose to download. Each shared function builds a new form, sets up its
''' controls, waits in ShowDialog, then reads textBox1 or the shared retVal before the Using block
''' disposes the form. Key handlers drop non-digits when IsNumeric is set and close the form on
''' Enter.
''' </summary>
Public Class InputBox
    ''' <summary>
    ''' When True, the KeyPress handler drops any key other than digits and backspace.
    ''' </summary>
    Public IsNumeric As Boolean

    ''' <summary>
    ''' Shared across all instances; ShowMissingDates clears it before showing the dialog and
    ''' the two buttons set it, so it reads the button clicked in that dialog.
    ''' </summary>
    Private Shared retVal As Boolean = False

    ''' <summary>
    ''' Private, so forms are only created through the shared functions.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Closes without touching retVal, so the caller still reads whatever text is in the box.
    ''' </summary>
    Private Sub textBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' ShowMissingDates relabels this button Cancel, so clicking it makes that call return False.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        retVal = False
        Me.Close()
    End Sub

    Private Sub textBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textBox1.KeyPress
        If IsNumeric = True Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                If Char.IsDigit(e.KeyChar) = False Then
                    ' Setting Handled stops the character from reaching the text box.
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Public Shared Function ShowInputBox(ByVal numericOnly As Boolean, ByVal Title As String, ByVal Description As String) As String
        Using F As New InputBox
            F.IsNumeric = numericOnly
            If numericOnly = False Then
                F.textBox1.MaxLength = 100
            End If
            F.Text = Title
            F.lblDescription.Text = Description
            F.ShowDialog()
            ' Returning inside Using reads the text before the form is disposed.
            Return F.textBox1.Text
        End Using
    End Function

    ''' <summary>
    ''' The caption is left unchanged because no title is passed.
    ''' </summary>
    Public Shared Function ShowInputBox(ByVal numericOnly As Boolean, ByVal Description As String) As String
        Using F As New InputBox
            F.IsNumeric = numericOnly
            If numericOnly = False Then
                F.textBox1.MaxLength = 100
            End If
            F.lblDescription.Text = Description
            F.ShowDialog()
            Return F.textBox1.Text
        End Using
    End Function

    Public Shared Function ShowInputBox(ByVal numericOnly As Boolean, ByVal Title As String, ByVal Description As String, ByVal [Default] As String) As String
        Using F As New InputBox
            F.IsNumeric = numericOnly
            If numericOnly = False Then
                F.textBox1.MaxLength = 100
            End If
            F.Text = Title
            ' Fills the box in advance, so closing at once returns this default.
            F.textBox1.Text = [Default]
            F.lblDescription.Text = Description
            F.ShowDialog()
            Return F.textBox1.Text
        End Using
    End Function
    Public Shared Function ShowMissingDates(ByVal pstrDates As String) As Boolean
        Using DTForm As New InputBox
            DTForm.cmdDownload.Visible = True
            DTForm.listDates.Visible = True
            DTForm.cmdOK.Text = "&Cancel"
            DTForm.textBox1.Visible = False
            DTForm.Text = "Data Missing For Dates"
            DTForm.lblDescription.Visible = False
            Dim Dates() As String
            ' With "~|A|B", removing "~" gives "|A|B", which splits into "", "A" and "B". The loop
            ' starts at index 1, so the leading empty piece is skipped and only "  -  A" and "  -
            ' B" are listed.
            pstrDates = pstrDates.Replace("~", "").Trim()
            Dates = pstrDates.Split(CType("|", Char))
            Dim I As Int16
            For I = 1 To Dates.Length - 1
                DTForm.listDates.Items.Add("  -  " & Dates(I))
            Next

            ' Reset is needed because retVal is shared and may still hold True from an earlier
            ' dialog.
            retVal = False
            DTForm.ShowDialog()
            Return retVal
        End Using
    End Function
    ''' <summary>
    ''' This is the only place that sets retVal to True.
    ''' </summary>
    Private Sub cmdDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        retVal = True
        Me.Close()

    End Sub

End Class
