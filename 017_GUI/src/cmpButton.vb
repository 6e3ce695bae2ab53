''' <summary>The product's Button: a Windows Forms Button that the screens' designers place.</summary>
Public Class cmpButton
    Inherits Button

    Private mblnChangeBackGroundImageAtRunTime As Boolean
    Private mblnOverrideForeColor As Boolean

    Public Sub New()
        MyBase.New()
        ShowCaptionInLowButton()
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>
    ''' Mono draws a button's caption with TextFormatFlags.TextBoxControl (whole lines only) in the
    ''' client area less 4 pixels a side, so in the screens' buttons under 22 pixels high (51x20
    ''' Login, 47x19 Exit ...) it draws no caption at all. Without that flag the caption is drawn.
    ''' .NET has no such field, and its buttons stay as they are.
    ''' </summary>
    Private Sub ShowCaptionInLowButton()
        Dim lobjFlags As Reflection.FieldInfo = GetType(ButtonBase).GetField("text_format_flags", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If lobjFlags IsNot Nothing Then lobjFlags.SetValue(Me, CType(lobjFlags.GetValue(Me), TextFormatFlags) And Not TextFormatFlags.TextBoxControl)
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
