''' <summary>The product's TextBox: a Windows Forms TextBox that the screens' designers place.</summary>
Public Class cmpTextbox
    Inherits TextBox


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

End Class
