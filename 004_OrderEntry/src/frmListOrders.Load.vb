' The order book's Load: no piece of frmListOrders had one, so nothing was listed. It does what the
' form's own code expects before a listing: the parameter and filter arrays, the status and book
' type tables behind cboStatus / cboBookType, the handlers the form has but never joined, then one
' listing.
Partial Public Class frmListOrders

    Private Sub frmListOrders_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Slot counts as SetNameParameters and the filter checks need them: 21, 19 and 2 slots,
        ' and filter slots 0 to 6.
        ReDim mstrNameParameters(20)
        ReDim mstrValueParameters(20)
        ReDim mstrTradeNameParameters(18)
        ReDim mstrTradeValueParameters(18)
        ReDim mstrUnsentOrdersNameParameters(1)
        ReDim mstrUnsentOrdersValueParameters(1)
        ReDim mstrFilterParam(6)

        SetNameParameters()
        IntializeComponent_Custom()
        PopulateOrderNameLocationMapColl()
        PopulateTradeNameLocationMapColl()

        ' Column 0 is the code sent in the filter (blank/0 = all), column 1 the text shown.
        mStrStatus = New String(,) {{"0", "All"}, {"1", "Pending"}, {"2", "Traded"}, {"3", "Cancelled"}, {"4", "Rejected"}}
        mStrBookType = New String(,) {{"0", "All"}, {General.ORDER_TYPE_RL_VALUE, General.ORDER_TYPE_RL}, {General.ORDER_TYPE_SL_VALUE, General.ORDER_TYPE_SL}}
        cboStatus.Items.Clear()
        For lintRow As Integer = 0 To mStrStatus.GetUpperBound(0)
            cboStatus.Items.Add(mStrStatus(lintRow, 1))
        Next
        cboStatus.SelectedIndex = 0
        cboBookType.Items.Clear()
        For lintRow As Integer = 0 To mStrBookType.GetUpperBound(0)
            cboBookType.Items.Add(mStrBookType(lintRow, 1))
        Next
        cboBookType.SelectedIndex = 0

        ctlSearchControl.LoginDetails = gobjUtilityLoginDetails

        AddHandler cmdFind.Click, AddressOf cmdFind_Click
        AddHandler btnDelete.Click, AddressOf CancelSelectedOrder
        AddHandler btnDeleteAll.Click, AddressOf CancelAllOrders
        AddHandler btnEditorder.Click, AddressOf EditOrder
        AddHandler btnRelease.Click, AddressOf btnRelease_Click
        AddHandler btnReleaseAll.Click, AddressOf btnReleaseAll_Click
        AddHandler btnCancel.Click, AddressOf btnCancel_Click
        AddHandler chkShowCombinedBook.CheckedChanged, AddressOf chkShowCombinedBook_CheckedChanged
        AddHandler ctlInheritedList.GotFocus, AddressOf ctlInheritedList_GotFocus
        AddHandler ctlInheritedList.LostFocus, AddressOf ctlInheritedList_LostFocus
        AddHandler Me.KeyDown, AddressOf frmListOrders_KeyDown
        AddHandler Me.Closing, AddressOf frmListOrders_Closing
        AddHandler Me.Activated, AddressOf frmListOrders_Activated
        AddHandler Me.GotFocus, AddressOf frmListOrders_GotFocus

        mblnLoadComplete = True
        ListOrder(True, True)
    End Sub

End Class
