''' <summary>
''' The product's auto-complete box (symbol, company name): a ComboBox filled from Choices. As the
''' user types, the text is completed with the first choice that starts with what was typed, and
''' the completed part is left selected so that typing on replaces it.
''' </summary>
Public Class AutoCompleteTextBox
    Inherits ComboBox

    Private mstrChoices As String() = New String(-1) {}

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>The values offered; setting it refills the list (Nothing empties it).</summary>
    Public Property Choices() As String()
        Get
            Return mstrChoices
        End Get
        Set(ByVal value As String())
            SetChoices(value, False)
        End Set
    End Property

    ''' <summary>Choices with a blank entry first, so that "nothing" can be picked.</summary>
    Public Property ChoiceswithBlank() As String()
        Get
            Return mstrChoices
        End Get
        Set(ByVal value As String())
            SetChoices(value, True)
        End Set
    End Property

    Private Sub SetChoices(ByVal pstrChoices As String(), ByVal pblnBlank As Boolean)
        If pstrChoices Is Nothing Then pstrChoices = New String(-1) {}
        mstrChoices = pstrChoices
        Me.BeginUpdate()
        Me.Items.Clear()
        If pblnBlank Then Me.Items.Add("")
        For Each lstrChoice As String In pstrChoices
            If lstrChoice IsNot Nothing Then Me.Items.Add(lstrChoice)
        Next
        Me.EndUpdate()
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, _
                 Keys.PageUp, Keys.PageDown, Keys.Enter, Keys.Escape, Keys.Tab, Keys.ShiftKey, Keys.ControlKey, Keys.Menu
            Case Else
                If Not e.Control AndAlso Not e.Alt Then CompleteText()
        End Select
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>Completes the typed text with the first matching choice.</summary>
    Private Sub CompleteText()
        Dim lstrTyped As String = Me.Text
        If lstrTyped.Length = 0 Then Return
        Dim lintIndex As Integer = Me.FindString(lstrTyped)
        If lintIndex < 0 Then Return
        Dim lstrFound As String = Me.GetItemText(Me.Items(lintIndex))
        If lstrFound.Length > lstrTyped.Length Then
            Me.Text = lstrTyped & lstrFound.Substring(lstrTyped.Length)
            Me.SelectionStart = lstrTyped.Length
            Me.SelectionLength = lstrFound.Length - lstrTyped.Length
        End If
    End Sub

End Class
