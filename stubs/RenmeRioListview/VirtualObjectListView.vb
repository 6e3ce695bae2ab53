' Stand-in for FasTradeListview.VirtualObjectListView of the renamed ObjectListView library (outside
' code, not served by any registry): the ObjectListView in ListView virtual mode; rows are made on
' demand from the model objects.
Namespace FasTradeListview

    Public Class VirtualObjectListView
        Inherits ObjectListView

        Public Sub New()
            MyBase.New()
            Me.VirtualMode = True
        End Sub

        Protected Overrides Sub BuildList()
            Me.VirtualListSize = mobjModelObjects.Count
            Me.Invalidate()
        End Sub

        Protected Overrides Sub RefreshObjectAt(ByVal pintIndex As Integer)
            If pintIndex < Me.VirtualListSize Then Me.RedrawItems(pintIndex, pintIndex, False)
        End Sub

        Protected Overridable Function GetVirtualItem(ByVal pintIndex As Integer) As ListViewItem
            Return MakeListViewItem(pintIndex)
        End Function

        Protected Overrides Sub OnRetrieveVirtualItem(ByVal e As RetrieveVirtualItemEventArgs)
            e.Item = GetVirtualItem(e.ItemIndex)
            MyBase.OnRetrieveVirtualItem(e)
        End Sub
    End Class
End Namespace
