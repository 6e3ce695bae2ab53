' Stand-in for the Microsoft Common Dialog ActiveX control (AxMSComDlg.AxCommonDialog), only the
' members 008_Chart calls: Filter, FileName, ShowSave, ShowColor, Color. It shows the WinForms
' SaveFileDialog and ColorDialog; a cancelled dialog leaves FileName empty, as the control did.
Namespace AxMSComDlg

    Public Class AxCommonDialog
        Inherits System.ComponentModel.Component

        Public Property Filter As String = ""
        Public Property FileName As String = ""
        Public Property Color As Color = Color.Black

        Public Sub ShowSave()
            Using dlg As New SaveFileDialog
                dlg.Filter = Filter
                dlg.FileName = FileName
                FileName = If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, "")
            End Using
        End Sub

        Public Sub ShowColor()
            Using dlg As New ColorDialog
                dlg.Color = Color
                If dlg.ShowDialog() = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub

    End Class

End Namespace

