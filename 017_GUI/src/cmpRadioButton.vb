''' <summary>The product's RadioButton: a Windows Forms RadioButton that the screens' designers place.</summary>
Public Class cmpRadioButton
    Inherits RadioButton

    Private mblnSkipBackColorOverride As Boolean
    Private mblnSkipForeColorOverride As Boolean
    Private mblnSkipFontOverride As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>Set by the designer: True when the control keeps its own back colour under a colour scheme.</summary>
    Public Property SkipBackColorOverride() As Boolean
        Get
            Return mblnSkipBackColorOverride
        End Get
        Set(ByVal value As Boolean)
            mblnSkipBackColorOverride = value
        End Set
    End Property

    ''' <summary>Set by the designer: True when the control keeps its own fore colour under a colour scheme.</summary>
    Public Property SkipForeColorOverride() As Boolean
        Get
            Return mblnSkipForeColorOverride
        End Get
        Set(ByVal value As Boolean)
            mblnSkipForeColorOverride = value
        End Set
    End Property

    ''' <summary>Set by the designer: True when the control keeps its own font under a colour scheme.</summary>
    Public Property SkipFontOverride() As Boolean
        Get
            Return mblnSkipFontOverride
        End Get
        Set(ByVal value As Boolean)
            mblnSkipFontOverride = value
        End Set
    End Property

End Class
