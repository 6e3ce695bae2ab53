''' <summary>
''' Changes an NSE auction entry chosen in the auction market watch (double-click or F2): the
''' quantity and price of auction pintAuctionId, posted as servlet "ModifyAuction"
''' (AuctionId, Quantity, Price); the server's reply message is shown.
''' </summary>
Public Class frmModifyAuction
    Inherits GUI.cmpForm

    Private mintAuctionId As Integer
    Private txtQuantity As New TextBox
    Private txtPrice As New TextBox
    Private WithEvents btnSubmit As New Button

    Public Sub New()
        MyBase.New()
        Me.Text = "Modify Auction"
        Me.ClientSize = New Size(240, 100)
        Dim lblQuantity As New Label
        lblQuantity.Text = "Quantity"
        lblQuantity.SetBounds(10, 12, 70, 20)
        txtQuantity.SetBounds(90, 10, 140, 20)
        Dim lblPrice As New Label
        lblPrice.Text = "Price"
        lblPrice.SetBounds(10, 40, 70, 20)
        txtPrice.SetBounds(90, 38, 140, 20)
        btnSubmit.Text = "Submit"
        btnSubmit.SetBounds(155, 68, 75, 25)
        Me.Controls.AddRange(New Control() {lblQuantity, txtQuantity, lblPrice, txtPrice, btnSubmit})
        Me.AcceptButton = btnSubmit
    End Sub

    ''' <summary>takes the auction to change; False when there is none</summary>
    Public Function EditAuction(ByVal pintAuctionId As Integer) As Boolean
        If pintAuctionId <= 0 Then Return False
        mintAuctionId = pintAuctionId
        Me.Text = "Modify Auction " & pintAuctionId
        Return True
    End Function

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click
        Dim lstrNames() As String = {"AuctionId", "Quantity", "Price", "", ""}
        Dim lstrValues() As String = {mintAuctionId.ToString, txtQuantity.Text.Trim, txtPrice.Text.Trim, "", ""}
        Dim lobjReply As New RecordSplitter.RecordHelper(GetDataFromServer("ModifyAuction", lstrNames, lstrValues, False, Nothing, False, ""))
        CommonDialog.MyMessage.Show(lobjReply.getField(0, 1), gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
        If lobjReply.getField(0, 0) = Constants.General.SUCCESS_FLAG Then Me.Close()
    End Sub
End Class
