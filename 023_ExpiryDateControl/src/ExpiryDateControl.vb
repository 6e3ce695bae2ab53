''' <summary>
''' Expiry date picker of the contract selectors: an editable drop-down of the expiry dates of the
''' chosen instrument (ExpiryDates, as the masters give them). ExpiryDate is the text picked or
''' typed. ExpiryDateValueChanged is raised when it changes and ExpiryDateLostFocus when the box
''' loses the focus. CurrentDate and Format are kept for the hosts.
''' </summary>
Public Class ExpiryDateControl
    Inherits UserControl

    ''' <summary>
    ''' Raised on every text change of the box: each typed character, a pick from the list, and
    ''' setting ExpiryDate or ExpiryDates.
    ''' </summary>
    Public Event ExpiryDateValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ExpiryDateLostFocus(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' WithEvents lets the Handles clauses below forward the box's events.
    ''' </summary>
    Private WithEvents cboExpiryDate As ComboBox
    Private mstrExpiryDates() As String
    Private mdtmCurrentDate As Date
    Private mstrFormat As String
    Private mblnSelectFirstExpiryDate As Boolean

    Public Sub New()
        MyBase.New()
        cboExpiryDate = New ComboBox
        cboExpiryDate.Dock = DockStyle.Fill
        cboExpiryDate.DropDownStyle = ComboBoxStyle.DropDown
        ' While the user types, the box suggests and completes from the listed dates only.
        cboExpiryDate.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cboExpiryDate.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.Controls.Add(cboExpiryDate)
        Me.Size = New Size(96, 21)
    End Sub

    Public Property ExpiryDate() As String
        Get
            Return cboExpiryDate.Text
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty text.
            If value Is Nothing Then value = ""
            cboExpiryDate.Text = value
        End Set
    End Property

    Public Property ExpiryDates() As String()
        Get
            Return mstrExpiryDates
        End Get
        Set(ByVal value As String())
            ' The array is kept as given and the list is rebuilt from it.
            mstrExpiryDates = value
            cboExpiryDate.Items.Clear()
            If value IsNot Nothing Then
                For Each lstrDate As String In value
                    cboExpiryDate.Items.Add(lstrDate)
                Next
            End If
            ' With SelectFirstExpiryDate set and at least one date, the first date becomes the
            ' text; otherwise the text is cleared. Either way, earlier typed text is replaced.
            If mblnSelectFirstExpiryDate AndAlso cboExpiryDate.Items.Count > 0 Then
                cboExpiryDate.SelectedIndex = 0
            Else
                cboExpiryDate.Text = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' CurrentDate and Format are only stored; nothing in this control reads them.
    ''' </summary>
    Public Property CurrentDate() As Date
        Get
            Return mdtmCurrentDate
        End Get
        Set(ByVal value As Date)
            mdtmCurrentDate = value
        End Set
    End Property

    Public Property Format() As String
        Get
            Return mstrFormat
        End Get
        Set(ByVal value As String)
            mstrFormat = value
        End Set
    End Property

    Public Property SelectFirstExpiryDate() As Boolean
        Get
            Return mblnSelectFirstExpiryDate
        End Get
        Set(ByVal value As Boolean)
            mblnSelectFirstExpiryDate = value
        End Set
    End Property

    Private Sub cboExpiryDate_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboExpiryDate.TextChanged
        RaiseEvent ExpiryDateValueChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Forwards the inner box's LostFocus, because the box fills the whole control.
    ''' </summary>
    Private Sub cboExpiryDate_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cboExpiryDate.LostFocus
        RaiseEvent ExpiryDateLostFocus(Me, e)
    End Sub
End Class
