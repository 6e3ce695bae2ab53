' Stand-in for FasTradeListview.ObjectListView of the renamed ObjectListView library (outside code, not
' served by any registry): a Windows Forms ListView that shows a list of model objects, one row per
' object, each column reading the object's field or property named by its OLVColumn.AspectName.
' Only the members the product calls are here.
Namespace FasTradeListview

    Public Class ObjectListView
        Inherits ListView
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>Colour rules of ListColorController are applied to the rows when set.</summary>
        Public Shared UseColor As Boolean = True
        Public Shared ListColorController As MyColorConfiguration.ColorController

        Protected mobjModelObjects As New ArrayList
        Protected mobjCheckedObjects As New ArrayList
        Private mobjItems As ObjectListViewItemCollection
        Private mobjOverlayText As New TextOverlay

        Public Event Scroll As ScrollEventHandler

        Public Sub New()
            MyBase.New()
            mobjItems = New ObjectListViewItemCollection(Me)
        End Sub

        ''' <summary>Text drawn over an empty list; only its colour is set by the callers.</summary>
        Public ReadOnly Property OverlayText() As TextOverlay
            Get
                Return mobjOverlayText
            End Get
        End Property

        ''' <summary>The rows; Clear also works in virtual mode, where it drops the model objects.</summary>
        Public Shadows ReadOnly Property Items() As ListView.ListViewItemCollection
            Get
                Return mobjItems
            End Get
        End Property

        ''' <summary>Removes the columns and the rows (in virtual mode: the model objects).</summary>
        Public Shadows Sub Clear()
            If Me.VirtualMode Then
                Me.Columns.Clear()
                ClearObjects()
            Else
                MyBase.Clear()
            End If
        End Sub

        ''' <summary>Text shown over the list while it has columns but no rows.</summary>
        Public Property EmptyListMsg() As String = "No records found"
        Private mlblEmptyListMsg As Label

        Private Sub ShowEmptyListMsg()
            Dim lblnShow As Boolean = Me.Columns.Count > 0 AndAlso GetItemCount() = 0 AndAlso Not String.IsNullOrEmpty(EmptyListMsg)
            If mlblEmptyListMsg Is Nothing Then
                If Not lblnShow Then Exit Sub
                ' The message is a Label fixed near the top left, while ObjectListView draws it as
                ' an overlay centred in the list.
                mlblEmptyListMsg = New Label With {.AutoSize = True, .BackColor = Color.Transparent, .Location = New Point(8, 28)}
                Me.Controls.Add(mlblEmptyListMsg)
            End If
            mlblEmptyListMsg.Text = EmptyListMsg
            mlblEmptyListMsg.ForeColor = mobjOverlayText.TextColor
            mlblEmptyListMsg.Visible = lblnShow
            If lblnShow Then mlblEmptyListMsg.BringToFront()
        End Sub

        ''' <summary>True while the empty-list text is up.</summary>
        Public ReadOnly Property IsEmptyListMsgShown() As Boolean
            Get
                Return mlblEmptyListMsg IsNot Nothing AndAlso Me.Columns.Count > 0 AndAlso GetItemCount() = 0 AndAlso mlblEmptyListMsg.Text.Length > 0
            End Get
        End Property

        ''' <summary>The designer's initialisation bracket: layout waits until EndInit.</summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            Me.SuspendLayout()
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Me.ResumeLayout()
        End Sub

        Public Overridable Sub SetObjects(ByVal pobjCollection As IEnumerable)
            mobjModelObjects = New ArrayList
            mobjCheckedObjects.Clear()
            If pobjCollection IsNot Nothing Then
                For Each lobjModel As Object In pobjCollection
                    mobjModelObjects.Add(lobjModel)
                Next
            End If
            BuildList()
            ShowEmptyListMsg()
        End Sub

        Public Overridable Sub ClearObjects()
            SetObjects(Nothing)
        End Sub

        ''' <summary>A new object goes to the top of the list.</summary>
        Public Overridable Sub AddObject(ByVal pobjModel As Object)
            ' ObjectListView adds an object at the end of an unsorted list.
            mobjModelObjects.Insert(0, pobjModel)
            BuildList()
            ShowEmptyListMsg()
        End Sub

        Public Overridable Sub RemoveObjectAt(ByVal pintIndex As Integer)
            If pintIndex < 0 OrElse pintIndex >= mobjModelObjects.Count Then Exit Sub
            mobjCheckedObjects.Remove(mobjModelObjects(pintIndex))
            mobjModelObjects.RemoveAt(pintIndex)
            BuildList()
            ShowEmptyListMsg()
        End Sub

        Public Function GetModelObject(ByVal pintIndex As Integer) As Object
            If pintIndex < 0 OrElse pintIndex >= mobjModelObjects.Count Then Return Nothing
            Return mobjModelObjects(pintIndex)
        End Function

        Public Function GetItemCount() As Integer
            Return mobjModelObjects.Count
        End Function

        Public ReadOnly Property CheckedObjects() As IList
            Get
                Dim lobjList As New ArrayList
                For Each lobjModel As Object In mobjModelObjects
                    If mobjCheckedObjects.Contains(lobjModel) Then lobjList.Add(lobjModel)
                Next
                Return lobjList
            End Get
        End Property

        ''' <summary>Indices of the checked rows, top to bottom.</summary>
        Public Shadows ReadOnly Property CheckedIndices() As List(Of Integer)
            Get
                Dim lobjList As New List(Of Integer)
                For i As Integer = 0 To mobjModelObjects.Count - 1
                    If mobjCheckedObjects.Contains(mobjModelObjects(i)) Then lobjList.Add(i)
                Next
                Return lobjList
            End Get
        End Property

        Public ReadOnly Property SelectedObjects() As IList
            Get
                Dim lobjList As New ArrayList
                For Each lintIndex As Integer In MyBase.SelectedIndices
                    If lintIndex < mobjModelObjects.Count Then lobjList.Add(mobjModelObjects(lintIndex))
                Next
                Return lobjList
            End Get
        End Property

        Public Sub CheckObject(ByVal pobjModel As Object)
            SetObjectChecked(pobjModel, True)
        End Sub

        Public Sub UncheckObject(ByVal pobjModel As Object)
            SetObjectChecked(pobjModel, False)
        End Sub

        Protected Overridable Sub SetObjectChecked(ByVal pobjModel As Object, ByVal pblnChecked As Boolean)
            If pobjModel Is Nothing Then Exit Sub
            If pblnChecked Then
                If Not mobjCheckedObjects.Contains(pobjModel) Then mobjCheckedObjects.Add(pobjModel)
            Else
                mobjCheckedObjects.Remove(pobjModel)
            End If
            Dim lintIndex As Integer = mobjModelObjects.IndexOf(pobjModel)
            If lintIndex >= 0 Then RefreshObjectAt(lintIndex)
        End Sub

        ''' <summary>Fills the ListView from the model list (virtual lists only set their size).</summary>
        Protected Overridable Sub BuildList()
            MyBase.Items.Clear()
            For i As Integer = 0 To mobjModelObjects.Count - 1
                MyBase.Items.Add(MakeListViewItem(i))
            Next
        End Sub

        Protected Overridable Sub RefreshObjectAt(ByVal pintIndex As Integer)
            MyBase.Items(pintIndex) = MakeListViewItem(pintIndex)
        End Sub

        Public Overridable Function MakeListViewItem(ByVal pintIndex As Integer) As RenmeRioListview.OLVListItem
            Return MakeListViewItem(mobjModelObjects(pintIndex))
        End Function

        ''' <summary>One row for a model object: column i shows the value of its aspect.</summary>
        Public Overridable Function MakeListViewItem(ByVal pobjModel As Object) As RenmeRioListview.OLVListItem
            Dim lobjItem As New RenmeRioListview.OLVListItem(pobjModel)
            For i As Integer = 0 To Me.Columns.Count - 1
                Dim lstrText As String = GetAspectText(pobjModel, Me.Columns(i))
                If i = 0 Then
                    lobjItem.Text = lstrText
                Else
                    lobjItem.SubItems.Add(lstrText)
                End If
            Next
            lobjItem.Checked = mobjCheckedObjects.Contains(pobjModel)
            ApplyColorRules(lobjItem)
            Return lobjItem
        End Function

        Private Function GetAspectText(ByVal pobjModel As Object, ByVal pobjColumn As ColumnHeader) As String
            Dim lobjColumn As RenmeRioListview.OLVColumn = TryCast(pobjColumn, RenmeRioListview.OLVColumn)
            If pobjModel Is Nothing OrElse lobjColumn Is Nothing OrElse String.IsNullOrEmpty(lobjColumn.AspectName) Then Return ""
            Dim lobjValue As Object = Nothing
            ' Only a field or property with exactly this name is read, and the field is tried
            ' first; ObjectListView's AspectName also follows dotted paths such as A.B and can
            ' call methods.
            Dim lobjField As Reflection.FieldInfo = pobjModel.GetType.GetField(lobjColumn.AspectName)
            If lobjField IsNot Nothing Then
                lobjValue = lobjField.GetValue(pobjModel)
            Else
                Dim lobjProperty As Reflection.PropertyInfo = pobjModel.GetType.GetProperty(lobjColumn.AspectName)
                If lobjProperty IsNot Nothing Then lobjValue = lobjProperty.GetValue(pobjModel, Nothing)
            End If
            If lobjValue Is Nothing Then Return ""
            If TypeOf lobjValue Is DateTime AndAlso CDate(lobjValue) = DateTime.MinValue Then Return ""
            Return lobjValue.ToString
        End Function

        ''' <summary>
        ''' Applies the colour rules of the host form (by form name): the lowest priority number is
        ''' applied last, so its colours win.
        ''' </summary>
        Private Sub ApplyColorRules(ByVal pobjItem As ListViewItem)
            If Not UseColor OrElse ListColorController Is Nothing Then Exit Sub
            Dim lobjForm As Form = Me.FindForm
            If lobjForm Is Nothing Then Exit Sub
            Dim lobjRules As New ArrayList(ListColorController.ColorInfoCollection(lobjForm.Name))
            lobjRules.Sort(New PriorityComparer)
            For Each lobjRule As MyColorConfiguration.ColorInfo In lobjRules
                Dim lintColumn As Integer = -1
                For i As Integer = 0 To Me.Columns.Count - 1
                    If Me.Columns(i).Text.Trim.ToUpper = lobjRule.ColumnIdentifier.Trim.ToUpper OrElse (lobjRule.ColumnId AndAlso i.ToString = lobjRule.ColumnIdentifier.Trim) Then
                        lintColumn = i
                        Exit For
                    End If
                Next
                If lintColumn < 0 OrElse lintColumn >= pobjItem.SubItems.Count Then Continue For
                If Matches(lobjRule.ComparisonCondition, pobjItem.SubItems(lintColumn).Text, lobjRule.CompareValue) Then
                    If Not lobjRule.BackColor.IsEmpty Then pobjItem.BackColor = lobjRule.BackColor
                    If Not lobjRule.ForeColor.IsEmpty Then pobjItem.ForeColor = lobjRule.ForeColor
                    If lobjRule.Font IsNot Nothing Then pobjItem.Font = lobjRule.Font
                End If
            Next
        End Sub

        Private Shared Function Matches(ByVal pstrCondition As String, ByVal pstrValue As String, ByVal pstrCompareValue As String) As Boolean
            Dim ldblValue, ldblCompare As Double
            If pstrCondition = "=" Then Return String.Compare(pstrValue.Trim, pstrCompareValue.Trim, True) = 0
            If Not Double.TryParse(If(pstrValue.Trim = "", "0", pstrValue), ldblValue) OrElse Not Double.TryParse(pstrCompareValue, ldblCompare) Then Return False
            Select Case pstrCondition
                Case ">" : Return ldblValue > ldblCompare
                Case "<" : Return ldblValue < ldblCompare
                Case ">=" : Return ldblValue >= ldblCompare
                Case "<=" : Return ldblValue <= ldblCompare
            End Select
            Return False
        End Function

        Private Class PriorityComparer
            Implements IComparer
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Return CType(y, MyColorConfiguration.ColorInfo).Priority.CompareTo(CType(x, MyColorConfiguration.ColorInfo).Priority)
            End Function
        End Class

        ''' <summary>A click on a row's check box toggles its model object.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not Me.CheckBoxes OrElse e.Button <> MouseButtons.Left Then Exit Sub
            Dim lobjInfo As ListViewHitTestInfo = Me.HitTest(e.Location)
            If lobjInfo.Item Is Nothing Then Exit Sub
            If lobjInfo.Location = ListViewHitTestLocations.StateImage OrElse e.X - lobjInfo.Item.Bounds.Left < 18 Then
                Dim lobjModel As Object = GetModelObject(lobjInfo.Item.Index)
                SetObjectChecked(lobjModel, Not mobjCheckedObjects.Contains(lobjModel))
            End If
        End Sub

        Protected Overrides Sub OnDrawColumnHeader(ByVal e As DrawListViewColumnHeaderEventArgs)
            ' Headers, rows and cells are left to the ListView's default drawing, with none of
            ' ObjectListView's renderers.
            e.DrawDefault = True
            MyBase.OnDrawColumnHeader(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawListViewItemEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnDrawSubItem(ByVal e As DrawListViewSubItemEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawSubItem(e)
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            MyBase.WndProc(m)
            ' WM_VSCROLL / WM_MOUSEWHEEL
            If m.Msg = &H115 OrElse m.Msg = &H20A Then RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.ThumbPosition, 0))
        End Sub
    End Class

    ''' <summary>The text shown over the list; only its colour is used.</summary>
    Public Class TextOverlay
        ''' <summary>
        ''' ObjectListView's TextOverlay also has font, back colour, border colour and alignment;
        ''' this one has only these two properties, and its Text is never drawn.
        ''' </summary>
        Public Property Text() As String = ""
        Public Property TextColor() As Color = Color.DarkBlue
    End Class

    ''' <summary>Rows collection of an ObjectListView: in virtual mode, Clear drops the model objects.</summary>
    Public Class ObjectListViewItemCollection
        Inherits ListView.ListViewItemCollection

        Private mobjOwner As ObjectListView

        Public Sub New(ByVal pobjOwner As ObjectListView)
            MyBase.New(pobjOwner)
            mobjOwner = pobjOwner
        End Sub

        Public Overrides Sub Clear()
            ' A plain ListView throws InvalidOperationException when its items are cleared in
            ' virtual mode.
            If mobjOwner.VirtualMode Then
                mobjOwner.ClearObjects()
            Else
                MyBase.Clear()
            End If
        End Sub
    End Class
End Namespace
