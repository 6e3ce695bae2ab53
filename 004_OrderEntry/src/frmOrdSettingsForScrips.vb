''' <summary>
''' Scrip-wise order settings, opened as a dialog from User Settings (btnScripWise, shown when
''' gblnIS_USE is set). Its only caller creates it and shows it; it holds no settings of its own.
''' </summary>
Public Class frmOrdSettingsForScrips
    Inherits GUI.cmpForm

    Public Sub New()
        MyBase.New()
        Me.Name = "frmOrdSettingsForScrips"
        Me.Text = "Order Settings For Scrips"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
    End Sub

End Class
