''' <summary>
''' Market by price of an auction. Nothing in the program opens it yet; it holds the user setting
''' the settings code reads and writes (grid lines shown or not, same key as the market by price).
''' </summary>
Public Class frmAuctionMBP
    Inherits GUI.cmpForm

    Public Shared HideGridLines As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.Text = "Auction Market By Price"
    End Sub
End Class
