''' <summary>
''' A window holding several market watches: pick one of the user's watches in the combo to open
''' it. Market watches it owns (SetMultiFrmOnwer) use the main window's shared books.
''' FillMarketWatchCombo reloads the combo after a watch was added (frmMaintainArbritrageMarketWatch).
''' </summary>
Public Class frmMultipleMW
    Inherits GUI.cmpForm

    Protected WithEvents cboMarketWatch As New ComboBox

    Public Sub New()
        MyBase.New()
        Me.Text = "Multiple Market Watch"
        cboMarketWatch.DropDownStyle = ComboBoxStyle.DropDownList
        cboMarketWatch.Dock = DockStyle.Top
        Me.Controls.Add(cboMarketWatch)
        FillMarketWatchCombo()
    End Sub

    Public Sub FillMarketWatchCombo()
        cboMarketWatch.Items.Clear()
        If gobjMarketWatchColl Is Nothing Then Exit Sub
        For Each lobjMarketWatch As LDB.LocalMarketWatch.MarketWatch In gobjMarketWatchColl
            cboMarketWatch.Items.Add(New ComboBoxValues(lobjMarketWatch.Name, lobjMarketWatch.Id))
        Next
    End Sub

    Private Sub cboMarketWatch_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboMarketWatch.SelectionChangeCommitted
        Dim lobjItem As ComboBoxValues = TryCast(cboMarketWatch.SelectedItem, ComboBoxValues)
        If lobjItem IsNot Nothing Then OpenMarketWatch(CInt(lobjItem.id))
    End Sub
End Class
