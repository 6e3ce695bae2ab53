' Stand-in for RenmeRioListview.OLVColumn of the renamed ObjectListView library (outside code, not served
' by any registry): a column header that names the field or property of the model object it shows.
Namespace RenmeRioListview
    Public Class OLVColumn
        Inherits ColumnHeader

        Public Property AspectName() As String

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal pstrTitle As String, ByVal pstrAspectName As String)
            MyBase.New()
            Me.Text = pstrTitle
            Me.AspectName = pstrAspectName
        End Sub
    End Class
End Namespace
