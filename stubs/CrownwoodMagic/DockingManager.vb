' Stand-in for Crownwood.Magic.Docking.DockingManager (Magic library, served by no registry):
' docks each added content's control at one side of the container, beside the inner control, or
' auto-hides it: a strip at that side holds its tab and the inner control fills the rest.
Namespace Crownwood.Magic.Docking
    Public Class DockingManager
        Public Delegate Sub ContextMenuHandler(ByVal pm As Crownwood.Magic.Menus.PopupMenu, ByVal cea As CancelEventArgs)
        Public Delegate Sub ContentHidingHandler(ByVal c As Content, ByVal cea As CancelEventArgs)

        ''' <summary>
        ''' Neither event is raised anywhere in this stub, so handlers attached to it never run; the
        ''' Magic library raises both in response to what the user does in its docking windows.
        ''' </summary>
        Public Event ContextMenu As ContextMenuHandler
        Public Event ContentHiding As ContentHidingHandler

        Private mobjContainer As ContainerControl
        Private mobjContents As New List(Of Content)
        Private mobjAutoHidePanels As New Dictionary(Of State, AutoHidePanel)

        Public InnerControl As Control

        ''' <summary>
        ''' The visual style argument is ignored in this stub, which draws nothing of its own; the
        ''' Magic library draws its docking windows in the style it is given.
        ''' </summary>
        Public Sub New(ByVal container As ContainerControl, ByVal vs As Crownwood.Magic.Common.VisualStyle)
            mobjContainer = container
        End Sub

        Public ReadOnly Property Container() As ContainerControl
            Get
                Return mobjContainer
            End Get
        End Property

        Public ReadOnly Property Contents() As List(Of Content)
            Get
                Return mobjContents
            End Get
        End Property

        Public Function AddContentWithState(ByVal c As Content, ByVal pState As State) As WindowContent
            If Not mobjContents.Contains(c) Then mobjContents.Add(c)
            c.State = pState
            Place(c)
            Dim wc As New WindowContent(pState)
            wc.Contents.Add(c)
            Return wc
        End Function

        Public Sub AddContentToWindowContent(ByVal c As Content, ByVal wc As WindowContent)
            ' This only records the content in the window's list and leaves its control where it
            ' is.
            If wc IsNot Nothing AndAlso Not wc.Contents.Contains(c) Then wc.Contents.Add(c)
        End Sub

        Friend Sub Place(ByVal c As Content)
            If c.Control Is Nothing OrElse mobjContainer Is Nothing Then Return
            If c.AutoHidePanel IsNot Nothing Then c.AutoHidePanel.RemoveTab(c)
            c.AutoHidePanel = Nothing
            If c.Control.Parent IsNot mobjContainer Then mobjContainer.Controls.Add(c.Control)
            Select Case c.State
                Case State.DockTop
                    c.Control.Dock = DockStyle.Top
                    If c.DisplaySize.Height > 0 Then c.Control.Height = c.DisplaySize.Height
                Case State.DockBottom
                    c.Control.Dock = DockStyle.Bottom
                    If c.DisplaySize.Height > 0 Then c.Control.Height = c.DisplaySize.Height
                Case State.DockRight
                    c.Control.Dock = DockStyle.Right
                    If c.DisplaySize.Width > 0 Then c.Control.Width = c.DisplaySize.Width
                Case State.DockLeft
                    c.Control.Dock = DockStyle.Left
                    If c.DisplaySize.Width > 0 Then c.Control.Width = c.DisplaySize.Width
                Case Else
                    c.Control.Dock = DockStyle.None
                    If c.FloatingSize.Width > 0 Then c.Control.Size = c.FloatingSize
            End Select
            ' The docked side takes its edge before the inner control fills what is left.
            c.Control.SendToBack()
            If InnerControl IsNot Nothing AndAlso InnerControl.Parent Is mobjContainer Then
                InnerControl.Dock = DockStyle.Fill
                InnerControl.BringToFront()
            End If
            c.Control.Visible = True
            c.Docked = (c.State <> State.Floating)
        End Sub

        ''' <summary>
        ''' Hides the content into the strip at its side (made on first use); the inner control
        ''' fills what the strip leaves. The strip's BringContentIntoView shows it again.
        ''' </summary>
        Friend Sub AutoHide(ByVal c As Content)
            If c.Control Is Nothing OrElse mobjContainer Is Nothing Then Return
            If c.State = State.Floating Then c.State = State.DockLeft
            Dim lobjStrip As AutoHidePanel = Nothing
            If Not mobjAutoHidePanels.TryGetValue(c.State, lobjStrip) Then
                lobjStrip = New AutoHidePanel(c.State)
                mobjAutoHidePanels(c.State) = lobjStrip
                mobjContainer.Controls.Add(lobjStrip)
            End If
            If c.AutoHidePanel IsNot Nothing AndAlso c.AutoHidePanel IsNot lobjStrip Then c.AutoHidePanel.RemoveTab(c)
            lobjStrip.AddTab(c)
            c.AutoHidePanel = lobjStrip
            If c.Control.Parent IsNot mobjContainer Then mobjContainer.Controls.Add(c.Control)
            c.Control.Visible = False
            lobjStrip.SendToBack()
            If InnerControl IsNot Nothing AndAlso InnerControl.Parent Is mobjContainer Then
                InnerControl.Dock = DockStyle.Fill
                InnerControl.BringToFront()
            End If
            c.Docked = True
        End Sub
    End Class
End Namespace
