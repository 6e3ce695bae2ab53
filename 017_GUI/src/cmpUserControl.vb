''' <summary>The product's UserControl: base of the screens' composite controls.</summary>
Public Class cmpUserControl
    Inherits UserControl

    Private mblnSkipOverride As Boolean

    ''' <summary>Set by the designer: True when the control keeps its own colours and font under a colour scheme.</summary>
    Public Property SkipOverride() As Boolean
        Get
            Return mblnSkipOverride
        End Get
        Set(ByVal value As Boolean)
            mblnSkipOverride = value
        End Set
    End Property

End Class
