''' <summary>
''' The product's TabControl. The designers make it owner drawn, so it draws each tab's caption
''' itself, aligned by TabTextAlignment.
''' </summary>
Public Class cmpTabControl
    Inherits TabControl

    Private mblnActive As Boolean
    Private menmTabTextAlignment As StringAlignment = StringAlignment.Center

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>Set by the designer: whether the tab control is the active one of its form.</summary>
    Public Property Active() As Boolean
        Get
            Return mblnActive
        End Get
        Set(ByVal value As Boolean)
            mblnActive = value
        End Set
    End Property

    ''' <summary>Horizontal alignment of the captions in the tabs.</summary>
    Public Property TabTextAlignment() As StringAlignment
        Get
            Return menmTabTextAlignment
        End Get
        Set(ByVal value As StringAlignment)
            menmTabTextAlignment = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        If e.Index >= 0 AndAlso e.Index < Me.TabPages.Count Then
            Dim lobjBounds As Rectangle = Me.GetTabRect(e.Index)
            Using lobjBack As New SolidBrush(Me.TabPages(e.Index).BackColor)
                e.Graphics.FillRectangle(lobjBack, lobjBounds)
            End Using
            Using lobjFormat As New StringFormat
                lobjFormat.Alignment = menmTabTextAlignment
                lobjFormat.LineAlignment = StringAlignment.Center
                Using lobjFore As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(Me.TabPages(e.Index).Text, Me.Font, lobjFore, RectangleF.op_Implicit(lobjBounds), lobjFormat)
                End Using
            End Using
        End If
        MyBase.OnDrawItem(e)
    End Sub

End Class
