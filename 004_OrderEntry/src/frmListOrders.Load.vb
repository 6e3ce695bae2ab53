' The order book's Load. It does what the
' form's own code expects before a listing: the parameter and filter arrays, the status and book
' type tables behind cboStatus / cboBookType, the form's handlers joined, the search
' panel docked (auto-hidden, F5 shows it) as the other books dock theirs; the first listing follows
' once it shows.
Partial Public Class frmListOrders

    Private Sub frmListOrders_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Slot counts as SetNameParameters and the filter checks need them: 21, 19 and 2 slots,
        ' each with the two spare slots GetDataFromServer writes the login key into, and filter
        ' slots 0 to 6.
        ReDim mstrNameParameters(22)
        ReDim mstrValueParameters(22)
        ReDim mstrTradeNameParameters(20)
        ReDim mstrTradeValueParameters(20)
        ReDim mstrUnsentOrdersNameParameters(3)
        ReDim mstrUnsentOrdersValueParameters(3)
        ReDim mstrFilterParam(6)

        SetNameParameters()
        IntializeComponent_Custom()
        PopulateOrderNameLocationMapColl()
        PopulateTradeNameLocationMapColl()

        ' Column 0 is the code sent in the filter (blank/0 = all), column 1 the text shown.
        mStrStatus = New String(,) {{"0", "All"}, {"1", "Pending"}, {"2", "Traded"}, {"3", "Cancelled"}, {"4", "Rejected"}, {"6", "Unsent Orders"}}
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
        ' The box may have been set before its handler was joined (the trade book's New checks it):
        ' the order and trade panes are laid out as it stands.
        ShowBookPanels(chkShowCombinedBook.Checked)
        AddHandler ctlInheritedList.GotFocus, AddressOf ctlInheritedList_GotFocus
        AddHandler ctlInheritedList.LostFocus, AddressOf ctlInheritedList_LostFocus
        ' The form's KeyDown takes the keys of its lists and buttons (Escape, F5, Ctrl+Tab, the rest
        ' to the main window), so it sees them first.
        Me.KeyPreview = True
        AddHandler Me.KeyDown, AddressOf frmListOrders_KeyDown
        AddHandler Me.Closing, AddressOf frmListOrders_Closing
        AddHandler Me.Activated, AddressOf frmListOrders_Activated
        AddHandler Me.GotFocus, AddressOf frmListOrders_GotFocus
        AddHandler EditOrderEvent, AddressOf gfrmMDIMain.EditOrder

        ShowDockableMsgPnl(Me, pnlSearch, "Order Search.", 3, pnlSearchResult, dockmanger)
        ShowHideSearchPnl(dockmanger, mblnDockpnlstate)

        mblnLoadComplete = True
    End Sub

    ''' <summary>
    ''' The first listing waits until the window is shown: under Mono, InvokeRequired answers False on
    ''' other threads until then, and the reply's handler would fill the list on its worker thread
    ''' while the window is still being laid out.
    ''' </summary>
    Private Sub frmListOrders_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ListOrder(True, True)
    End Sub

End Class
