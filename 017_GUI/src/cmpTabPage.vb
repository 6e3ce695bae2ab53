''' <summary>The product's TabPage: a tab page whose caption is MyText.</summary>
Public Class cmpTabPage
    Inherits TabPage

    Private mblnShowCloseButton As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>The page's caption.</summary>
    Public Property MyText() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>Set by the designer: whether the tab shows a close button.</summary>
    Public Property ShowCloseButton() As Boolean
        Get
            Return mblnShowCloseButton
        End Get
        Set(ByVal value As Boolean)
            mblnShowCloseButton = value
        End Set
    End Property

End Class
