''' <summary>
''' Trade book: the order book (frmListOrders) showing its trade pane (the combined book), opened
''' from the main window and the market watch ("View Trade Details") and kept in gfrmPopupWinColl
''' as "frmListTrades". FindTrade lists the trades for the search set on the form.
''' </summary>
Public Class frmListTrades
    Inherits frmListOrders

    Public Sub New()
        MyBase.New()
        Me.Text = "Trade Book"
        chkShowCombinedBook.Checked = True
    End Sub

    ''' <summary>lists the orders and trades for the search fields (see frmListOrders.ListOrder)</summary>
    Public Sub FindTrade(ByVal pblnGetValuesFromControl As Boolean, ByVal pblnSetPrefix As Boolean, ByVal pstrUsId As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pstrTrdNum As String, ByVal pstrOrdTrnsCd As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
        chkShowCombinedBook.Checked = True
        ListOrder(pblnGetValuesFromControl, pblnSetPrefix, "", pstrUsId, pstrExch, pstrToken, pstrTrdNum, pstrOrdTrnsCd, pobjRecordHelper)
    End Sub
End Class
