''' <summary>
''' The list of the list screens that fill or change their rows themselves (Items.Add/Insert): the
''' same grid as InheritedVirtualList -- a server reply's columns and rows (SetMessage), the
''' right-click menu (copy, save settings, select columns, save to text file, select all), colour
''' rules -- with the rows held by the ListView itself rather than asked for on demand.
''' </summary>
Public Class InheritedList
    Inherits InheritedVirtualList

    Public Sub New()
        MyBase.New()
        Me.VirtualMode = False
    End Sub

    Public Shadows Sub SetMessage(ByVal pData As String)
        SetMessage(New RecordSplitter.RecordHelper(pData))
    End Sub

    ''' <summary>Builds the columns from the header records, then adds the data rows.</summary>
    Public Shadows Sub SetMessage(ByVal pData As RecordSplitter.RecordHelper)
        MyBase.SetMessage(pData)
        If Convert.ToInt16(pData.getField(0, 0)) <= 0 Then Me.AddListViewRows(pData)
    End Sub
End Class
