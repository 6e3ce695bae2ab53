' Shows one market index as a name label and a value label. The data comes from the shared
' gobjIndicesByName lookup, keyed by the trimmed, upper-cased name kept in lblIndexName.Tag.
' Right-clicking the name builds a menu of every index in gobjSortedIndicesByName order. Picking
' one sends CLOSECONCISEINDEX for the shown index and OPENCONCISEINDEX for the new one, then
' repaints from the lookup. Names containing "/" are treated as fixed income: no change figure, a
' green background and no detail form on double-click. All strips share one font through a shared
' event.
Imports GUI

Public Class IndexInfoControl

    ''' <summary>
    ''' Shared by every strip; Load and MyFontChanged copy it to both labels and size the strip to
    ''' the name label's height plus 4 pixels.
    ''' </summary>
    Private Shared pobjFont As New Font("Verdana", 12, FontStyle.Bold)

    ''' <summary>
    ''' The Tag holds the index name used as the lookup key after Trim and ToUpper, while Text holds
    ''' the display label; the two differ whenever a Label was given.
    ''' </summary>
    Public Property IndiceNameTag() As String
        Get
            Return CStr(lblIndexName.Tag)
        End Get
        Set(ByVal value As String)
            lblIndexName.Tag = value
        End Set
    End Property
    Public Property IndiceNameText() As String
        Get
            Return lblIndexName.Text
        End Get
        Set(ByVal value As String)
            lblIndexName.Text = value
        End Set
    End Property
    Public Property IndiceNameValue() As String
        Get
            Return lblIndexValue.Text
        End Get
        Set(ByVal value As String)
            lblIndexValue.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shared, so one raise reaches every strip that subscribed in its Load handler.
    ''' </summary>
    Private Shared Event FontChanged()
    ''' <summary>
    ''' Nothing is ignored, so the shared font is never cleared; a new font restyles all subscribed
    ''' strips at once.
    ''' </summary>
    Public Shared WriteOnly Property IndicesFont() As Font
        Set(ByVal Value As Font)
            If Not Value Is Nothing Then
                pobjFont = Value
                RaiseEvent FontChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tag must already hold a name before the value can be double-clicked, since it is read with
    ''' ToString.
    ''' </summary>
    Private Sub lblIndexValue_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIndexValue.DoubleClick
        ' If Fixed Income Indice is selected do not open form frmIndices.
        If Me.lblIndexName.Tag.ToString().IndexOf("/") > -1 Then
            Exit Sub
        End If
        OpenIndiceFormByName(Me.lblIndexName.Tag.ToString())
    End Sub
    Private Sub lblIndexName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblIndexName.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowIndexPopUp(CType(sender, Control), New System.Drawing.Point(e.X, e.Y), Me.lblIndexName.Text)
        End If
    End Sub
    Private Sub lblIndexValue_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIndexValue.MouseHover
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub lblIndexValue_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIndexValue.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The strip is detached first, which also unsubscribes it from font changes through
    ''' ParentChanged. The server is told to stop the index, and settings are saved, only when the
    ''' name is still in the lookup.
    ''' </summary>
    Private Sub mntRemoveIndex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntRemoveIndex.Click
        Dim strIndexID As String

        Me.Parent.Controls.Remove(Me)
        If Not gobjIndicesByName(Me.IndiceNameTag.Trim.ToUpper()) Is Nothing Then
            strIndexID = CType(gobjIndicesByName(Me.IndiceNameTag.Trim.ToUpper()), Indices).Id
            SendConciseIndexMessage("CLOSECONCISEINDEX", strIndexID)
            SaveSettings()
        End If

    End Sub

    ''' <summary>
    ''' HTTP takes precedence. Otherwise UDP and MULTICAST modes use the heartbeat socket and any
    ''' other mode uses the receive socket. A missing socket silently drops the message.
    ''' </summary>
    Private Sub SendConciseIndexMessage(ByVal pstrCommand As String, ByVal pstrIndexID As String)
        Dim strSendMsg As String
        ' The message format is CLOSECONCISEINDEX|userId|loginKey|indexId (OPENCONCISEINDEX alike).
        strSendMsg = pstrCommand & "|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityLoginDetails.LoginKeyValue & "|" & pstrIndexID
        If gblnConnectOnHTTP = False Then
            If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                If Not gobjHBSocket Is Nothing Then gobjHBSocket.send(strSendMsg)
            Else
                If Not gobjReceiveSocket Is Nothing Then gobjReceiveSocket.send(strSendMsg)
            End If
        Else
            SendMSGOverHTTP(strSendMsg)
        End If
    End Sub

    ''' <summary>
    ''' Blank or unknown names do nothing.
    ''' </summary>
    Private Sub OpenIndiceFormByName(ByVal pstrIndiceName As String)
        Dim blnResetLastIndice As Boolean = False

        If Not pstrIndiceName Is Nothing Then
            If pstrIndiceName.Trim = "" Then Exit Sub
            If Not gobjIndicesByName Is Nothing Then
                Dim objIndices As Indices = CType(gobjIndicesByName(pstrIndiceName.Trim.ToUpper()), Indices)
                If Not objIndices Is Nothing Then
                    Try
                        ' Any earlier detail form is disposed and replaced, so gobjfrmIndices
                        ' holds at most one. ShowDialog blocks until it closes, and errors are
                        ' only traced.
                        If Not gobjfrmIndices Is Nothing Then
                            gobjfrmIndices.Dispose()
                            gobjfrmIndices = Nothing
                        End If
                        gobjfrmIndices = New frmIndices
                        gobjfrmIndices.ShowInTaskbar = False
                        gobjfrmIndices.WindowState = FormWindowState.Normal
                        gobjfrmIndices.Indice = objIndices
                        gobjfrmIndices.ShowDialog()
                    Catch ex As Exception
                        Trace.WriteLine("Error in Refreshing Indices Form." & ex.Message)
                        Trace.WriteLine("Error in Refreshing Indices Form." & ex.StackTrace)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub ShowIndexPopUp(ByVal pobjControl As Control, ByVal pobjPosition As Point, ByVal pstrDefaultIndiceName As String)
        Dim lobjIndice As Indices
        Dim lobjIndiceMenuItem As ToolStripMenuItem
        Dim lintIndex As Integer

        ' Refreshed first so the menu texts carry current values.
        gfrmMDIMain.RefreshIndicesCollection()

        Dim lobjContextMenu As New Vs2010Renderers.Controls.Vs2010ContextMenu

        If Not gobjIndicesByName Is Nothing Then
            ' Items follow the sorted name order, and each item remembers the right-clicked
            ' control so the click handler knows which strip to change.
            For lintIndex = 0 To gobjSortedIndicesByName.Count - 1
                lobjIndice = CType(gobjIndicesByName(CStr(gobjSortedIndicesByName(lintIndex)).Trim.ToUpper()), Indices)
                lobjIndiceMenuItem = Nothing
                lobjIndiceMenuItem = New IndiceContextMenuItem(lobjIndice, pobjControl)
                lobjContextMenu.Items.Add(lobjIndiceMenuItem)
                If Not lobjIndiceMenuItem Is Nothing Then
                    If lobjIndice.Name.Trim.ToUpper = pstrDefaultIndiceName.Trim.ToUpper Then
                    End If
                    AddHandler lobjIndiceMenuItem.Click, AddressOf Me.IndiceMenuItemClick
                End If

            Next

            ' The previous menu is disposed only when it was built here (its first item is an
            ' IndiceContextMenuItem), so a menu assigned elsewhere is left intact.
            If lobjContextMenu.Items.Count > 0 Then
                Dim lobjOldMenu As ContextMenuStrip = pobjControl.ContextMenuStrip
                pobjControl.ContextMenuStrip = Nothing
                If Not lobjOldMenu Is Nothing AndAlso lobjOldMenu.Items.Count > 0 AndAlso TypeOf lobjOldMenu.Items(0) Is IndiceContextMenuItem Then lobjOldMenu.Dispose()
                pobjControl.ContextMenuStrip = lobjContextMenu
                pobjControl.ContextMenuStrip.Show(pobjControl, pobjPosition)
            End If
        End If

    End Sub

    ''' <summary>
    ''' lobjParent is the name label, so its Tag still holds the old index name until it is
    ''' overwritten below.
    ''' </summary>
    Public Sub IndiceMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender Is Nothing Then
            Dim lobjChangedIndice As IndiceContextMenuItem = CType(sender, IndiceContextMenuItem)
            Dim lobjParent As Control = lobjChangedIndice.MenuParent
            If Not lobjParent Is Nothing Then
                ' The server stops the index the strip showed and sends the picked one.
                Dim lobjOldIndice As Indices = CType(gobjIndicesByName(CStr(lobjParent.Tag).Trim.ToUpper()), Indices)
                If lobjOldIndice IsNot Nothing Then SendConciseIndexMessage("CLOSECONCISEINDEX", lobjOldIndice.Id)
                SendConciseIndexMessage("OPENCONCISEINDEX", lobjChangedIndice.Indice.Id)
                lobjParent.Text = lobjChangedIndice.Indice.Label
                lobjParent.Tag = lobjChangedIndice.Indice.Name

            End If
            ' Passing Nothing makes UpdateIndexControl read the name just written to the Tag and
            ' repaint the value.
            UpdateIndexControl(Nothing)
        End If
    End Sub

    Private Delegate Sub del_UpdateIndexControl(ByVal pobjIndice As Indices)
    ''' <summary>
    ''' With an Indices argument, the strip repaints only if that index is the one it shows, so one
    ''' update can be offered to every strip. For example, Tag "abc " matches an update named "ABC"
    ''' after trimming and upper-casing. With Nothing, it repaints from the Tag.
    ''' </summary>
    Public Sub UpdateIndexControl(ByVal pobjIndice As Indices)
        Control.CheckForIllegalCrossThreadCalls = False
        Dim lobjIndice As Indices
        Dim lstrIndiceName As String = String.Empty

        ' A missing Tag becomes an empty string, which ends the method at the length check.
        If Me.lblIndexName.Tag Is Nothing Then
            Me.lblIndexName.Tag = ""
        End If

        If Not pobjIndice Is Nothing Then
            lstrIndiceName = pobjIndice.Name.Trim.ToUpper
        Else
            lstrIndiceName = Me.lblIndexName.Tag.ToString.Trim.ToUpper
        End If
        If Not lstrIndiceName Is Nothing Then
            If lstrIndiceName.Trim.Length = 0 Then Exit Sub
            If Not gobjIndicesByName Is Nothing AndAlso lstrIndiceName = Me.lblIndexName.Tag.ToString.Trim.ToUpper Then

                lobjIndice = CType(gobjIndicesByName(lstrIndiceName.Trim.ToUpper()), Indices)
                If Not lobjIndice Is Nothing Then

                    ' Filled only when empty, so a label chosen from the menu is kept.
                    If String.IsNullOrEmpty(Me.lblIndexName.Text) = True Then
                        Me.lblIndexName.Text = lobjIndice.Label
                    End If

                    Me.lblIndexValue.SuspendLayout()
                    If Me.lblIndexName.Tag.ToString.IndexOf("/") > -1 Then '/ it is Fixed Income & has no change
                        Me.lblIndexValue.Text = CStr(lobjIndice.Value)
                        Me.lblIndexValue.BackColor = Drawing.Color.Green
                    Else '/ it is not Fixed Income.

                        ' For example, value "1520.5" with change "-3.2" shows "1520.5 ( -3.2 )".
                        Me.lblIndexValue.Text = CStr(lobjIndice.Value) & " ( " & CStr(lobjIndice.ChangeValue) & " )"

                        ' CDbl needs a numeric string; the "0" default in Indices keeps a blank
                        ' change numeric. A change of exactly 0 falls to red; only a positive
                        ' change is blue.
                        If CDbl(lobjIndice.ChangeValue) > 0 Then
                            Me.lblIndexValue.BackColor = Drawing.Color.Blue
                        Else
                            Me.lblIndexValue.BackColor = Drawing.Color.Red
                        End If
                    End If
                    Me.lblIndexValue.ResumeLayout()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forwards the raw broadcast only while the detail form exists and is visible.
    ''' </summary>
    Public Sub UpdateIndexForms(ByVal pstrBroadCastMsg As String)
        If Not gobjfrmIndices Is Nothing Then
            If gobjfrmIndices.Visible = True Then
                gobjfrmIndices.MessageArrived(pstrBroadCastMsg)
            End If
        End If
    End Sub

    Private Sub IndexInfoControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblIndexValue.Font = pobjFont
            Me.lblIndexName.Font = pobjFont
            Me.Height = Me.lblIndexName.Height + 4
            ' Subscribing here and unsubscribing in ParentChanged keeps detached strips from being
            ' held and restyled by the shared event.
            AddHandler FontChanged, AddressOf MyFontChanged
        Catch ex As Exception
            Trace.WriteLine("Error in fetching Indices Font from config file.")
        End Try
    End Sub

    ''' <summary>
    ''' A strip taken off its panel (Remove Index, the panel cleared, or disposed) stops getting font changes.
    ''' </summary>
    Private Sub IndexInfoControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        If Me.Parent Is Nothing Then RemoveHandler FontChanged, AddressOf MyFontChanged
    End Sub

    Private Sub MyFontChanged()
        Me.lblIndexValue.Font = pobjFont
        Me.lblIndexName.Font = pobjFont
        Me.Height = Me.lblIndexName.Height + 4
    End Sub

    ''' <summary>
    ''' Menu item that carries its index and the control the menu was opened on, so the click
    ''' handler can rewrite that control.
    ''' </summary>
    Friend Class IndiceContextMenuItem : Inherits ToolStripMenuItem

        Private mobjIndice As Indices
        Private mobjParent As Control


        Public Sub New(ByVal pobjIndice As Indices, ByVal pobjControl As Control)
            MyBase.New()
            mobjIndice = pobjIndice
            If Not mobjIndice Is Nothing Then
                ' For example, label "ABC", value 100 and change 2 give "ABC [ 100 ( 2 ) ] "; a
                ' name containing "/" drops the change part.
                If pobjIndice.Name.Trim.IndexOf("/") > -1 Then
                    Me.Text = mobjIndice.Label & " [ " & mobjIndice.Value & " ] "
                Else
                    Me.Text = mobjIndice.Label & " [ " & mobjIndice.Value & " ( " & mobjIndice.ChangeValue & " ) ] "
                End If
            End If

            mobjParent = pobjControl
        End Sub

        Public Property Indice() As Indices
            Get
                Return mobjIndice
            End Get
            Set(ByVal Value As Indices)
                mobjIndice = Value
            End Set
        End Property

        Public ReadOnly Property MenuParent() As Control
            Get
                Return mobjParent
            End Get
        End Property
    End Class

End Class
