' Stand-in for RenmeRioListview.OLVListItem of the renamed ObjectListView library (outside code, not
' served by any registry): a row that knows its model object.
Namespace RenmeRioListview
    Public Class OLVListItem
        Inherits ListViewItem

        Public Property RowObject() As Object

        Public Sub New(ByVal pobjRowObject As Object)
            MyBase.New()
            Me.RowObject = pobjRowObject
        End Sub
    End Class
End Namespace
