''' <summary>The product's ComboBox: a Windows Forms ComboBox that the screens' designers place.</summary>
Public Class cmpCombobox
    Inherits ComboBox


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

End Class
