' Stand-in for Microsoft.Samples.VirtualListView.VirtualListView (the MSDN sample; outside code, not
' served by any registry): a Windows Forms ListView in virtual mode that asks its host for each
' item's text, image and indent through the sample's Query* events.
Namespace Microsoft.Samples.VirtualListView

    Public Delegate Sub QueryItemTextHandler(ByVal item As Integer, ByVal subItem As Integer, ByRef text As String)
    Public Delegate Sub QueryItemImageHandler(ByVal item As Integer, ByVal subItem As Integer, ByRef imageIndex As Integer)
    Public Delegate Sub QueryItemIndentHandler(ByVal item As Integer, ByRef itemIndent As Integer)
    Public Delegate Sub QueryItemHandler(ByVal idx As Integer, ByRef item As ListViewItem)

    Public Class VirtualListView
        Inherits ListView

        Public Event QueryItemText As QueryItemTextHandler
        Public Event QueryItemImage As QueryItemImageHandler
        Public Event QueryItemIndent As QueryItemIndentHandler
        Public Event QueryItem As QueryItemHandler

        Public Sub New()
            MyBase.New()
            Me.View = View.Details
            Me.VirtualMode = True
        End Sub

        ''' <summary>Number of rows the list shows.</summary>
        Public Property ItemCount() As Integer
            Get
                Return Me.VirtualListSize
            End Get
            Set(ByVal value As Integer)
                Me.VirtualListSize = value
            End Set
        End Property

        Protected Overrides Sub OnRetrieveVirtualItem(ByVal e As RetrieveVirtualItemEventArgs)
            Dim lobjItem As ListViewItem = Nothing
            RaiseEvent QueryItem(e.ItemIndex, lobjItem)
            Dim lstrText As String = ""
            RaiseEvent QueryItemText(e.ItemIndex, 0, lstrText)
            Dim lintImage As Integer = -1
            RaiseEvent QueryItemImage(e.ItemIndex, 0, lintImage)
            Dim lintIndent As Integer = 0
            RaiseEvent QueryItemIndent(e.ItemIndex, lintIndent)
            lobjItem = New ListViewItem(lstrText, lintImage)
            lobjItem.IndentCount = lintIndent
            For lintSub As Integer = 1 To Me.Columns.Count - 1
                lstrText = ""
                RaiseEvent QueryItemText(e.ItemIndex, lintSub, lstrText)
                lobjItem.SubItems.Add(lstrText)
            Next
            e.Item = lobjItem
            MyBase.OnRetrieveVirtualItem(e)
        End Sub
    End Class
End Namespace
