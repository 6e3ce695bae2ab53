' Stand-in for Crownwood.Magic.Docking.AutoHidePanel (Magic library, served by no registry):
' the strip at one side of the container that holds the auto-hidden contents as tabs (their
' titles); a click on it, or BringContentIntoView, shows the content over the inner control.
Namespace Crownwood.Magic.Docking
    Public Class AutoHidePanel
        Inherits Panel

        Private Const STRIP_SIZE As Integer = 22
        Private ReadOnly mobjContents As New List(Of Content)

        Friend Sub New(ByVal pState As State)
            Select Case pState
                Case State.DockTop : Dock = DockStyle.Top : Height = STRIP_SIZE
                Case State.DockBottom : Dock = DockStyle.Bottom : Height = STRIP_SIZE
                Case State.DockRight : Dock = DockStyle.Right : Width = STRIP_SIZE
                Case Else : Dock = DockStyle.Left : Width = STRIP_SIZE
            End Select
            BorderStyle = BorderStyle.FixedSingle
        End Sub

        Friend Sub AddTab(ByVal c As Content)
            If Not mobjContents.Contains(c) Then mobjContents.Add(c)
            Invalidate()
        End Sub

        Friend Sub RemoveTab(ByVal c As Content)
            mobjContents.Remove(c)
            Invalidate()
        End Sub

        ''' <summary>Shows the content at the strip's side, over the inner control, at its auto-hide size.</summary>
        Public Sub BringContentIntoView(ByVal c As Content)
            If c Is Nothing OrElse c.Control Is Nothing Then Return
            c.Control.Dock = Dock
            If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                If c.AutoHideSize.Width > 0 Then c.Control.Width = c.AutoHideSize.Width
            ElseIf c.AutoHideSize.Height > 0 Then
                c.Control.Height = c.AutoHideSize.Height
            End If
            c.Control.Visible = True
            c.Control.BringToFront()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim lintOffset As Integer = 4
            For Each lobjContent As Content In mobjContents
                If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                    Dim lobjState As Drawing2D.GraphicsState = e.Graphics.Save()
                    e.Graphics.TranslateTransform(Width - 3, lintOffset)
                    e.Graphics.RotateTransform(90)
                    e.Graphics.DrawString(lobjContent.Title, Font, SystemBrushes.ControlText, 0, 0)
                    e.Graphics.Restore(lobjState)
                Else
                    e.Graphics.DrawString(lobjContent.Title, Font, SystemBrushes.ControlText, lintOffset, 3)
                End If
                lintOffset += CInt(e.Graphics.MeasureString(lobjContent.Title, Font).Width) + 8
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            ' In this stub a click anywhere on the strip shows only the first content in the list,
            ' whatever tab is under the pointer; the Magic library shows the content of the tab
            ' the mouse is over.
            If mobjContents.Count > 0 Then BringContentIntoView(mobjContents(0))
        End Sub
    End Class
End Namespace
