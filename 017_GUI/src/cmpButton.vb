''' <summary>The product's Button: a Windows Forms Button that the screens' designers place.</summary>
Public Class cmpButton
    Inherits Button

    Private mblnChangeBackGroundImageAtRunTime As Boolean
    Private mblnOverrideForeColor As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>Set by the designer: True when the button's background image may be changed at run time.</summary>
    Public Property ChangeBackGroundImageAtRunTime() As Boolean
        Get
            Return mblnChangeBackGroundImageAtRunTime
        End Get
        Set(ByVal value As Boolean)
            mblnChangeBackGroundImageAtRunTime = value
        End Set
    End Property

    ''' <summary>Set by the designer: True when a colour scheme may replace the button's fore colour.</summary>
    Public Property OverrideForeColor() As Boolean
        Get
            Return mblnOverrideForeColor
        End Get
        Set(ByVal value As Boolean)
            mblnOverrideForeColor = value
        End Set
    End Property

End Class
