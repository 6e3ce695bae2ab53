''' <summary>
''' The product's smart-search combo for choosing a sub-user. Its items are the user records
''' (Utilities.UserDetails: UserId, LoginId, BackOfficeId, ParticipantCode) or plain text; the
''' MySubUser* values are read from the selected record, or are the values last set when no
''' record is selected.
''' </summary>
Public Class SmartCombo
    Inherits ComboBox

    Private mstrBackOfficeId As String = ""
    Private mstrLoginId As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    Private ReadOnly Property SelectedUser() As Object
        Get
            If Me.SelectedItem Is Nothing OrElse TypeOf Me.SelectedItem Is String Then Return Nothing
            Return Me.SelectedItem
        End Get
    End Property

    Public Property MySubUserBackOfficeIdValue() As String
        Get
            Dim lobjUser As Object = SelectedUser
            If lobjUser Is Nothing Then Return mstrBackOfficeId
            Return CStr(lobjUser.BackOfficeId & "")
        End Get
        Set(ByVal value As String)
            mstrBackOfficeId = value
        End Set
    End Property

    Public Property MySubUserLoginIdValue() As String
        Get
            Dim lobjUser As Object = SelectedUser
            If lobjUser Is Nothing Then Return mstrLoginId
            Return CStr(lobjUser.LoginId & "")
        End Get
        Set(ByVal value As String)
            mstrLoginId = value
        End Set
    End Property

    ''' <summary>The selected user as the list shows it.</summary>
    Public ReadOnly Property MySubUserLoginDetails() As String
        Get
            If Me.SelectedItem Is Nothing Then Return ""
            Return Me.GetItemText(Me.SelectedItem)
        End Get
    End Property

    Public ReadOnly Property MySubUserUserIdValue() As Long
        Get
            Dim lobjUser As Object = SelectedUser
            If lobjUser Is Nothing OrElse Not IsNumeric(lobjUser.UserId) Then Return 0
            Return CLng(lobjUser.UserId)
        End Get
    End Property

    Public ReadOnly Property MySubUserParticipantCode() As String
        Get
            Dim lobjUser As Object = SelectedUser
            If lobjUser Is Nothing Then Return ""
            Return CStr(lobjUser.ParticipantCode & "")
        End Get
    End Property

End Class
