' Releases pending orders shown in the order list and keeps the list focused with a row selected.
' btnRelease_Click sends the checked or selected orders to the bulk-order upload URL and then
' removes those rows locally. btnReleaseAll_Click sends every order through
' GetDataByCallingServlet. The Activated, GotFocus, SetFocus and setFocusForModify paths each
' focus ctlInheritedList and select row 0 when nothing is selected. OpenMarketWatch relies on
' PopulateScripColl to fill the shared field mobjScripColl from the selected rows before it builds
' a temporary market watch.
Option Explicit On
Option Strict On

Imports Utilities
Imports Constants
Imports Search
Imports KeyMaps
Imports RecordSplitter
Imports GUI


Partial Public Class frmListOrders
    Inherits GUI.cmpForm
#Region "Declarations"
    ''' <summary>
    ''' Holds the temporary market watch that OpenMarketWatch creates, so the form keeps a reference
    ''' to it.
    ''' </summary>
    Private mobjTempMW As TemporaryMW
    Private mobjSearchEventArg As SearchEventArgs
    ''' <summary>
    ''' Filled by PopulateScripColl and read by OpenMarketWatch; it is replaced with a new
    ''' collection on each call.
    ''' </summary>
    Private mobjScripColl As ScriptCollection

    'This variable is used to track if the focus lies on ListView or not.

    Public Enum OrderList
        ''' <summary>
        ''' Each value is a subitem index into an order row. Exchange (0) is the column the handlers
        ''' test to tell real orders from blank rows.
        ''' </summary>
        Exchange = 0
        Segment = 1
        Symbol = 2
        Market = 3
        Series = 4
        InstrumentType = 5
        OptionType = 6
        User = 7
        Account = 8
        IntraDay = 9
        BuySellIndicator = 10
        Group = 11
        BookType = 12
        Aggregate = 13
        Status = 14
        Token = 15
        ExpiryDate = 16
        OrderNumber = 17
        StartTime = 18
        EndTime = 19
        StrikePrice = 20
        ''' <summary>
        ''' SIZE is not given a value, so it takes 21, one past StrikePrice, which equals the number
        ''' of columns listed before it.
        ''' </summary>
        SIZE
    End Enum

    ''' <summary>
    ''' Matches OrderList through Aggregate (13). It then drops Status, so Token moves to 14, and
    ''' adds TRNumber, giving SIZE = 19.
    ''' </summary>
    Public Enum TradeList
        Exchange = 0
        Segment = 1
        Symbol = 2
        Market = 3
        Series = 4
        InstrumentType = 5
        OptionType = 6
        User = 7
        Account = 8
        IntraDay = 9
        BuySellIndicator = 10
        Group = 11
        BookType = 12
        Aggregate = 13
        Token = 14
        ExpiryDate = 15
        OrderNumber = 16
        TRNumber = 17
        StrikePrice = 18
        SIZE
    End Enum
#End Region

#Region "Delegates"
    Public Delegate Sub EditOrderEventEventHandler(ByVal plngOrderId As Long)
    Private Delegate Sub RefreshBook()
    Public Delegate Sub SetDelegatedMessage(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
    Private Delegate Sub del_EnabledDisable(ByVal pblnEnabled As Boolean)
    Public Delegate Sub del_ListOrders(ByVal pblnGetValuesFromControl As Boolean, ByVal pblnSetPrefix As Boolean, ByVal pstrOrdNum As String, ByVal pstrUsId As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pstrTrdNum As String, ByVal pstrOrdTrnsCd As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
    Public Delegate Sub del_RefreshForm(ByVal pstrResult As String, ByVal pstrOrdNumber As String)
    Private Delegate Sub del_RefreshTradeBook(ByVal pstrResult As String)
#End Region

#Region "Form Events"
    '''<summary>
    ''' This event is called when Release button is clicked for a selected number of Orders.
    ''' </summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    Private Sub btnRelease_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Holds the server reply split on "|": element 0 is compared with the success flag and
        ' element 1 is shown as the message.
        Dim arr() As String
        Dim lngNoOfCheckedItems As Integer
        Dim lstSelectedItem As ListViewItem = Nothing
        Dim strResult As String

        ' An upper bound of 5 gives six slots, but only the first two key/value pairs are filled
        ' before the call.
        Dim arrKeys(5) As String
        Dim arrValues(5) As String

        ' When the list shows checkboxes, the checked rows count; otherwise the highlighted
        ' selection counts. lstSelectedItem takes the first item of whichever set applies.
        If ctlInheritedList.CheckBoxes Then
            lngNoOfCheckedItems = ctlInheritedList.CheckedItems.Count
            If ctlInheritedList.CheckedItems.Count > 0 Then
                lstSelectedItem = CType(ctlInheritedList.CheckedItems.Item(0), ListViewItem)
            End If
        Else
            lngNoOfCheckedItems = ctlInheritedList.SelectedItems.Count
            If ctlInheritedList.SelectedItems.Count > 0 Then
                lstSelectedItem = CType(ctlInheritedList.SelectedItems.Item(0), ListViewItem)
            End If
        End If

        ' The wait cursor is set before the checks, so each early exit below has to restore the
        ' default cursor itself.
        Me.Cursor = Cursors.WaitCursor
        'If No Order is checked then return from there.
        If lngNoOfCheckedItems = 0 Then
            CommonDialog.MyMessage.Show("Select Order to Release", modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'This check is necessary since when called from activated event we don't check for Item Count.
        If lstSelectedItem.SubItems.Item(CInt(OrderList.Exchange)).Text.Trim = "" Then
            CommonDialog.MyMessage.Show("There is no Order to Release", modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'First ask the user whether he/she really wants to release selected Orders.
        If CommonDialog.MyMessage.Show("Are you Sure you want to Release selected Orders?", modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.YesNo, CommonDialog.CustomDialogIcons.Exclamation) _
        = CommonDialog.CustomDialogResults.Yes Then
            arrKeys(0) = Constants.Orders.OE_ID
            ' Passing False here, against True in btnReleaseAll_Click, picks the order ids sent
            ' for release.
            arrValues(0) = SelectedNodes(False)
            arrKeys(1) = OrderConstants.PARAMBULKORDERMODE
            arrValues(1) = OrderConstants.PARAMBULKORDERMODERELEASE

            Try
                ' Controls are disabled for the server call. The Finally block re-enables them and
                ' resets the cursor on every exit, including the Exit Sub after a failed reply.
                EnabledDisable(False)
                strResult = modMDI.GetDataFromServer(OrderConstants.URL_UPLOAD_BULK_ORDERS, arrKeys, arrValues, False, Nothing, False, "")

                ' If a failure reply has no "|" part, arr(1) raises an exception, which the Catch
                ' below reports.
                arr = strResult.Split("|"c)
                If arr(0) <> Constants.General.SUCCESS_FLAG Then
                    CommonDialog.MyMessage.Show(arr(1).ToString, modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
                    Exit Sub
                End If

                ' The indexes are sorted and removed from the highest down, so deleting one row
                ' cannot shift the indexes still waiting. For example, with rows 2 and 5 selected,
                ' row 5 goes first; removing row 2 first would move the old row 5 to index 4.
                Dim lstReleased As New System.Collections.Generic.List(Of Integer)
                If ctlInheritedList.CheckBoxes Then
                    For Each intIndex As Integer In ctlInheritedList.CheckedIndices
                        lstReleased.Add(intIndex)
                    Next
                Else
                    For Each intIndex As Integer In ctlInheritedList.SelectedIndices
                        lstReleased.Add(intIndex)
                    Next
                End If
                lstReleased.Sort()
                For intPos As Integer = lstReleased.Count - 1 To 0 Step -1
                    ' The list's record count drops once for each row removed.
                    ctlInheritedList.DecrementRecordCount()
                    ctlInheritedList.RemoveObjectAt(lstReleased(intPos))
                Next

            Catch ex As Exception
                Trace.WriteLine("Exception " & ex.Message)
                CommonDialog.MyMessage.Show("Unable to Release selected Orders. " & ex.Message, modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Exclamation)
            Finally
                EnabledDisable(True)
                Me.Cursor = Cursors.Default
            End Try
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    '''<summary>
    ''' This event is called when Release All button is clicked.
    ''' </summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    Private Sub btnReleaseAll_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' These are six-slot arrays, as in btnRelease_Click, and again only two pairs are filled.
        Dim arrKeys(5) As String
        Dim arrValues(5) As String

        'If there are no Orders then return from there.
        If ctlInheritedList.GetItemCount = 0 Then
            ' The cursor has not been changed yet, so resetting it here has no visible effect.
            CommonDialog.MyMessage.Show("There are no orders to Release", modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Exclamation)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        'First ask the user whether he/she really wants to release all Orders.
        If CommonDialog.MyMessage.Show("Are you Sure you want to Release All Orders?", modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.YesNo, CommonDialog.CustomDialogIcons.Exclamation) _
         = CommonDialog.CustomDialogResults.Yes Then
            arrKeys(0) = Constants.Orders.OE_ID
            ' True asks SelectedNodes for the ids of all orders rather than only the selection.
            arrValues(0) = SelectedNodes(True)
            arrKeys(1) = OrderConstants.PARAMBULKORDERMODE
            arrValues(1) = OrderConstants.PARAMBULKORDERMODERELEASE

            Try
                EnabledDisable(False)
                ' Unlike btnRelease_Click, this handler removes no rows itself. An exception is
                ' only traced, and the user sees no message.
                GetDataByCallingServlet(OrderConstants.URL_UPLOAD_BULK_ORDERS, arrKeys, arrValues, False, "RELEASEALL", "")
            Catch ex As Exception
                Trace.WriteLine("Exception " & ex.Message)
            Finally
                EnabledDisable(True)
                Me.Cursor = Cursors.Default
            End Try
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region
#Region "Form Functions"
    ''' <summary>
    ''' Counts the rows whose Exchange cell is not blank and builds a footer from that count. For
    ''' example, 3 filled rows and 1 blank row give "Tot. No. of Orders = 3". When no row is filled,
    ''' it returns "".
    ''' </summary>
    Private Function GetListDetails() As String
        Dim lstItem As ListViewItem
        Dim lngTotalNoOfOrders As Integer
        Dim strFooterString As String

        strFooterString = ""

        lngTotalNoOfOrders = 0

        For Each lstItem In ctlInheritedList.Items
            If lstItem.SubItems.Item(CInt(OrderList.Exchange)).Text.Trim.Length > 0 Then
                lngTotalNoOfOrders = lngTotalNoOfOrders + 1
            End If
        Next
        If lngTotalNoOfOrders > 0 Then
            strFooterString = "Tot. No. of Orders = " & CStr(lngTotalNoOfOrders)
        End If

        GetListDetails = strFooterString
    End Function
#End Region

#Region "Form Events"
    '''<summary>
    ''' This event is fired when the Form is Activated. It then sets the focus and selection on the List.
    ''' </summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    Private Sub frmListOrders_Activated(ByVal sender As Object, ByVal e As EventArgs)

        'First set Active popup window here.
        modMDI.gstrActivePopupWin = "frmListOrders"

        ' While the global flag is set, each activation clears the account chosen in the search
        ' control.
        If modMDI.gblnSetBlankBankOfficeId Then
            ctlSearchControl.SelectedAccount = ""
        End If

        ' Focusing the list and then selecting row 0 when nothing is selected gives keyboard
        ' commands a row to act on.
        ctlInheritedList.Focus()
        If ctlInheritedList.GetItemCount > 0 AndAlso ctlInheritedList.SelectedItems.Count = 0 Then
            ctlInheritedList.SetFocusNSelection(0, True)
        End If

        ' The Delete All button is shown or hidden on each activation to follow the global
        ' setting.
        If Not modMDI.gblnShowCancelAllInOrderBook Then
            btnDeleteAll.Visible = False
        Else
            btnDeleteAll.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the list-focus flag to True while the list holds focus. The LostFocus handler sets it
    ''' back to False.
    ''' </summary>
    Private Sub ctlInheritedList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        mblnFocusOnOrdList = True
    End Sub

    Private Sub ctlInheritedList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        '' this code has been given to indicate loss of focus from the grid. don't remove the code.
        mblnFocusOnOrdList = False
    End Sub
#End Region

#Region "Form Functions"
    ''This allows Lower Level Forms to Access the Focus on this object.
    ''Be careful when you use this method.
    Public Sub SetFocus(Optional ByVal pblnCancelOrder As Boolean = False)
        ' With pblnCancelOrder False, this only makes sure a row is selected. With True, an empty
        ' selection just gets row 0 selected and nothing is cancelled. An existing selection calls
        ' CancelOrder(False) only when the list has more than one row, and then focuses the list
        ' again.
        ctlInheritedList.Focus()

        If pblnCancelOrder = False Then
            If ctlInheritedList.GetItemCount > 0 Then
                If ctlInheritedList.SelectedItems.Count = 0 Then
                    ctlInheritedList.SetFocusNSelection(0, True)
                End If

            End If

        Else
            If ctlInheritedList.GetItemCount > 0 Then
                If ctlInheritedList.SelectedItems.Count = 0 Then
                    ctlInheritedList.SetFocusNSelection(0, True)

                Else

                    If ctlInheritedList.GetItemCount > 1 Then
                        CancelOrder(False)
                    End If
                    ctlInheritedList.Focus()
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Follows the same pattern as SetFocus but calls EditOrder(False). It does not focus the list
    ''' again afterwards, and with exactly one row it does not edit.
    ''' </summary>
    Public Sub setFocusForModify(Optional ByVal pblnModifyOrder As Boolean = False)
        ctlInheritedList.Focus()

        If pblnModifyOrder = False Then
            If ctlInheritedList.GetItemCount > 0 Then
                If ctlInheritedList.SelectedItems.Count = 0 Then
                    ctlInheritedList.SetFocusNSelection(0, True)
                End If

            End If

        Else
            If ctlInheritedList.GetItemCount > 0 Then
                If ctlInheritedList.SelectedItems.Count = 0 Then
                    ctlInheritedList.SetFocusNSelection(0, True)

                Else
                    If ctlInheritedList.GetItemCount > 1 Then
                        EditOrder(False)

                    End If
                End If

            End If
        End If


    End Sub
#End Region

#Region "Button Events"

    '''<summary>
    ''' This function will open a market watch for all the scrips for which the orders are sent 
    ''' (This MW will be opened when clicked on popup Menu market watch)
    '''</summary>
    Private Sub OpenMarketWatch()
        ' An empty list opens nothing.
        If ctlInheritedList.GetItemCount > 0 Then


            ' The return value is ignored. The scrips reach this method through mobjScripColl,
            ' which PopulateScripColl fills.
            PopulateScripColl()
            If mobjScripColl IsNot Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New SearchEventArgs(mobjScripColl, Nothing, "")
                ' A market watch is opened only when at least one script was found.
                mobjTempMW = New TemporaryMW("Orders", mobjSearchEventArg)
            End If
        End If

    End Sub


    '''<summary>
    ''' Get Scrip Collection
    '''</summary>
    Private Function PopulateScripColl() As ScriptCollection
        Dim iExchangeCol() As String
        Dim iMarketColl() As String
        Dim iTokenCol() As String

        Dim iCounter As Integer

        Dim iScript As IScript

        Dim arrStringList As New System.Collections.ArrayList

        Dim strExch As String
        Dim strSegment As String
        Dim strToken As String
        Dim strElement As String

        ' Each column name is looked up through the form's key map. The three arrays are read in
        ' parallel, one entry per selected row, so entry i in each array belongs to the same
        ' order.
        iExchangeCol = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.EXCHANGE, ""), FormColumnMap).ActualColumnName)
        iMarketColl = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.MARKET, ""), FormColumnMap).ActualColumnName)
        iTokenCol = ctlInheritedList.GetAllTheSelectedValues(CType(MyBase.GetValue(KeyMapConstants.TOKEN, ""), FormColumnMap).ActualColumnName)
        mobjScripColl = New ScriptCollection

        ' A Nothing first entry is taken to mean the column is missing, and the user is asked to
        ' add it. mobjScripColl stays an empty new collection, so OpenMarketWatch opens nothing.
        If iExchangeCol(0) Is Nothing OrElse iMarketColl(0) Is Nothing OrElse iTokenCol(0) Is Nothing Then
            CommonDialog.MyMessage.Show("Please select Exchange,Segment and Token Columns from the SelectColumn option.", modMDI.gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Exclamation)
            Return Nothing
        End If

        For iCounter = 0 To iExchangeCol.Length - 1

            ' A row is skipped if any of exchange, market or token is blank.
            If iExchangeCol(iCounter).Trim.Length > 0 AndAlso iMarketColl(iCounter).Trim.Length > 0 AndAlso iTokenCol(iCounter).Trim.Length > 0 Then
                strExch = modMDI.gobjUtilityEMS.GetExchangeId(iExchangeCol(iCounter).Trim)
                strSegment = modMDI.gobjUtilityEMS.GetMarketId(iMarketColl(iCounter).Trim)
                strToken = iTokenCol(iCounter).Trim

                ' The composite key removes duplicates. For example, two orders that both yield
                ' token 500, exchange 1 and segment 2 produce "500^1^2", and only the first adds a
                ' script.
                strElement = strToken & "^" & strExch & "^" & strSegment

                If Not arrStringList.Contains(strElement) Then

                    arrStringList.Add(strElement)

                    ' CInt and CLng throw if the looked-up ids or the token are not numeric.
                    ' Nothing here catches that, so the exception passes to the caller.
                    iScript = modMDI.gobjUtilityScript.GetScript(CInt(strExch), CLng(strToken), CInt(strSegment))

                    ' When no script is found, nothing is added, but the key stays recorded, so
                    ' later duplicates of it are skipped as well.
                    If iScript IsNot Nothing Then
                        mobjScripColl.Add(iScript)
                    End If
                End If
            End If
        Next iCounter
        ' Returns Nothing on every path. The result is delivered through the field, not through
        ' the return value.
        Return Nothing
    End Function


    ''This event handles selecting the row with focus and entry
    ''Otherwise some times the row may take focus without the row being selected.
    Private Sub frmListOrders_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        '' set focus on order list
        ctlInheritedList.Focus()
        ' Applies the same first-row selection rule as the Activated handler, so a row cannot hold
        ' focus without being selected.
        If ctlInheritedList.GetItemCount > 0 AndAlso ctlInheritedList.SelectedItems.Count = 0 Then
            ctlInheritedList.SetFocusNSelection(0, True)
        End If
    End Sub


#End Region
End Class
