''' <summary>
''' The user's market watches (gobjMarketWatchColl) with Open: double-click or Enter opens the one
''' chosen. OpenMarketWatch also serves the market watch editor, which opens a watch it has just
''' created (frmMaintainArbritrageMarketWatch).
''' </summary>
Public Class frmListMarketWatch
    Inherits GUI.cmpForm

    Private WithEvents lstMarketWatches As New ListBox

    Public Sub New()
        MyBase.New()
        Me.Text = "Market Watches"
        Me.Size = New Size(260, 300)
        lstMarketWatches.Dock = DockStyle.Fill
        Me.Controls.Add(lstMarketWatches)
    End Sub

    Private Sub frmListMarketWatch_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        lstMarketWatches.Items.Clear()
        If gobjMarketWatchColl Is Nothing Then Exit Sub
        For Each lobjMarketWatch As LDB.LocalMarketWatch.MarketWatch In gobjMarketWatchColl
            lstMarketWatches.Items.Add(New ComboBoxValues(lobjMarketWatch.Name, lobjMarketWatch.Id))
        Next
    End Sub

    ''' <summary>opens market watch pintId (named pstrName), adding it to the user's list when it is new</summary>
    Public Function OpenMarketWatch(ByVal pintId As Integer, ByVal pstrName As String, ByVal pblnCloseList As Boolean) As Boolean
        If gobjMarketWatchColl Is Nothing Then gobjMarketWatchColl = New LDB.LocalMarketWatch.MarketWatchCollection
        If gobjMarketWatchColl.MarketWatch(pintId) Is Nothing Then
            Dim lobjMarketWatch As New LDB.LocalMarketWatch.MarketWatch
            lobjMarketWatch.Id = pintId
            lobjMarketWatch.Name = pstrName
            lobjMarketWatch.UserId = gobjUtilityLoginDetails.UserId
            gobjMarketWatchColl.Add(lobjMarketWatch)
        End If
        OpenMarketWatch = modMDI.OpenMarketWatch(pintId)
        If pblnCloseList Then Me.Close()
    End Function

    Private Sub lstMarketWatches_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstMarketWatches.DoubleClick
        OpenSelected()
    End Sub

    Private Sub lstMarketWatches_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstMarketWatches.KeyDown
        If e.KeyCode = Keys.Enter Then OpenSelected()
    End Sub

    Private Sub OpenSelected()
        Dim lobjItem As ComboBoxValues = TryCast(lstMarketWatches.SelectedItem, ComboBoxValues)
        If lobjItem IsNot Nothing Then OpenMarketWatch(CInt(lobjItem.id), lobjItem.ToString, True)
    End Sub
End Class
