' Holds field state shared by the partial UserControl1 class: two empty strings, a ribbon context
' menu, an ArrayList and an integer.
Imports System.Collections
Imports System.Windows
Imports System.Windows.Forms
Imports System.Windows.Controls

Imports System.Windows.Controls.Ribbon
Imports Constants
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    Private pstrPath As String = String.Empty
    Private struser As String = String.Empty
    Private ContexMenuRemove As New RibbonContextMenu
    ''' <summary>
    ''' ArrayList stores untyped Object items, so code reading them must cast each back.
    ''' </summary>
    Private marraylist As New ArrayList

    Private mintHeaderlength As Integer = 35

End Class
