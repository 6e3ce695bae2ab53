' Stand-in for the Internet Explorer web browser ActiveX control as wrapped by aximp
' (AxSHDocVw.AxWebBrowser), only the members the terminal's web screens call. It renders no page:
' it takes the address it is sent to, shows it as its text, raises NavigateComplete2, and hands
' out a document (mshtml stand-in) that records the scripts run on it.

Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits Control
        Implements ISupportInitialize

        Public Event NavigateComplete2 As DWebBrowserEvents2_NavigateComplete2EventHandler

        Private ReadOnly mobjDocument As New mshtml.HTMLDocument

        ' Design-time state of the ActiveX control; there is none to restore here.
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State

        ''' <summary>the page's document: its script calls are recorded, not run</summary>
        Public ReadOnly Property Document As Object
            Get
                Return mobjDocument
            End Get
        End Property

        Public Sub Navigate(ByVal URL As String)
            Text = URL
            Invalidate()
            RaiseEvent NavigateComplete2(Me, New DWebBrowserEvents2_NavigateComplete2Event(Me, URL))
        End Sub

        Public Sub Navigate2(ByVal URL As Object, Optional ByVal Flags As Object = Nothing, Optional ByVal TargetFrameName As Object = Nothing,
                             Optional ByVal PostData As Object = Nothing, Optional ByVal Headers As Object = Nothing)
            Navigate(CStr(URL))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Delegate Sub DWebBrowserEvents2_NavigateComplete2EventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_NavigateComplete2Event)

    Public Class DWebBrowserEvents2_NavigateComplete2Event
        Public pDisp As Object
        Public URL As Object

        Public Sub New(ByVal pDisp As Object, ByVal URL As Object)
            Me.pDisp = pDisp
            Me.URL = URL
        End Sub
    End Class

End Namespace
