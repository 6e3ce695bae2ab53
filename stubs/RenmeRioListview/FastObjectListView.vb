' Stand-in for RenmeRioListview.FastObjectListView, the renamed and extended ObjectListView (outside code,
' not served by any registry): the virtual ObjectListView with the extra members the product calls --
' a cache of made rows (myListViewItemHash, from IndexOfFirstCachedItem), a totals-row flag, the last
' retrieved row and a text search over a column.
Namespace RenmeRioListview

    Public Class FastObjectListView
        Inherits FasTradeListview.VirtualObjectListView

        ''' <summary>Made rows of the model indices IndexOfFirstCachedItem onward.</summary>
        Protected myListViewItemHash As New ArrayList
        Private mintIndexOfFirstCachedItem As Integer
        Private mblnIsTotalIncluded As Boolean
        Protected lastRetrieveVirtualItem As OLVListItem
        Protected lastRetrieveVirtualItemIndex As Integer = -1

        Public ReadOnly Property ISScrolling() As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IndexOfFirstCachedItem() As Integer
            Get
                Return mintIndexOfFirstCachedItem
            End Get
        End Property

        Public ReadOnly Property CacheLength() As Integer
            Get
                If myListViewItemHash Is Nothing Then Return 0
                Return myListViewItemHash.Count
            End Get
        End Property

        ''' <summary>The last row is a totals row.</summary>
        Public Property IsTotalIncluded() As Boolean
            Get
                Return mblnIsTotalIncluded
            End Get
            Set(ByVal value As Boolean)
                mblnIsTotalIncluded = value
            End Set
        End Property

        Public Sub InitializeCache()
            If myListViewItemHash Is Nothing Then myListViewItemHash = New ArrayList
            SyncLock myListViewItemHash
                myListViewItemHash.Clear()
            End SyncLock
            mintIndexOfFirstCachedItem = 0
            lastRetrieveVirtualItem = Nothing
            lastRetrieveVirtualItemIndex = -1
        End Sub

        Public Sub ClearCache()
            InitializeCache()
        End Sub

        Protected Overrides Sub BuildList()
            InitializeCache()
            MyBase.BuildList()
        End Sub

        Protected Overrides Sub OnCacheVirtualItems(ByVal e As CacheVirtualItemsEventArgs)
            If myListViewItemHash Is Nothing Then myListViewItemHash = New ArrayList
            SyncLock myListViewItemHash
                myListViewItemHash.Clear()
                mintIndexOfFirstCachedItem = e.StartIndex
                For i As Integer = e.StartIndex To Math.Min(e.EndIndex, GetItemCount() - 1)
                    myListViewItemHash.Add(MakeListViewItem(i))
                Next
            End SyncLock
            MyBase.OnCacheVirtualItems(e)
        End Sub

        ''' <summary>A cached row is used while it still shows the model object at that index.</summary>
        Protected Overrides Function GetVirtualItem(ByVal pintIndex As Integer) As ListViewItem
            Dim lobjItem As OLVListItem = Nothing
            If myListViewItemHash IsNot Nothing Then
                SyncLock myListViewItemHash
                    Dim lintCacheIndex As Integer = pintIndex - mintIndexOfFirstCachedItem
                    If lintCacheIndex >= 0 AndAlso lintCacheIndex < myListViewItemHash.Count Then
                        lobjItem = TryCast(myListViewItemHash(lintCacheIndex), OLVListItem)
                        If lobjItem IsNot Nothing AndAlso lobjItem.RowObject IsNot GetModelObject(pintIndex) Then lobjItem = Nothing
                    End If
                End SyncLock
            End If
            If lobjItem Is Nothing Then lobjItem = MakeListViewItem(pintIndex)
            lastRetrieveVirtualItem = lobjItem
            lastRetrieveVirtualItemIndex = pintIndex
            Return lobjItem
        End Function

        Protected Overrides Sub SetObjectChecked(ByVal pobjModel As Object, ByVal pblnChecked As Boolean)
            InitializeCache()
            MyBase.SetObjectChecked(pobjModel, pblnChecked)
        End Sub

        ''' <summary>First row in [start, end] whose text in the column equals the text (case ignored), or -1.</summary>
        Public Function FindMatchInRange(ByVal pstrText As String, ByVal pintStart As Integer, ByVal pintEnd As Integer, ByVal pobjColumn As OLVColumn) As Integer
            Dim lintMatches() As Integer = FindMatches(pstrText, pintStart, pintEnd, pobjColumn, True)
            If lintMatches.Length = 0 Then Return -1
            Return lintMatches(0)
        End Function

        ''' <summary>All rows in [start, end] whose text in the column equals the text (case ignored).</summary>
        Public Function FindMatchsInRange(ByVal pstrText As String, ByVal pintStart As Integer, ByVal pintEnd As Integer, ByVal pobjColumn As OLVColumn) As Integer()
            Return FindMatches(pstrText, pintStart, pintEnd, pobjColumn, False)
        End Function

        Private Function FindMatches(ByVal pstrText As String, ByVal pintStart As Integer, ByVal pintEnd As Integer, ByVal pobjColumn As OLVColumn, ByVal pblnFirstOnly As Boolean) As Integer()
            Dim lobjMatches As New List(Of Integer)
            If pobjColumn Is Nothing OrElse pstrText Is Nothing Then Return lobjMatches.ToArray
            Dim lintColumn As Integer = pobjColumn.Index
            For i As Integer = Math.Max(pintStart, 0) To Math.Min(pintEnd, GetItemCount() - 1)
                Dim lobjItem As ListViewItem = MakeListViewItem(i)
                If lintColumn < lobjItem.SubItems.Count AndAlso String.Compare(lobjItem.SubItems(lintColumn).Text.Trim, pstrText.Trim, True) = 0 Then
                    lobjMatches.Add(i)
                    If pblnFirstOnly Then Exit For
                End If
            Next
            Return lobjMatches.ToArray
        End Function
    End Class
End Namespace
