' Drives the net position screen: on load it chooses the report types, links the list and search
' control to the logged-in user and, when positions come from the local database, opens the needed
' tables under a lock on the shared transaction connection. Three square-off buttons read rows
' from the list and send one request to the server through the interactive socket or the normal
' channel. Each request is two parallel arrays of field names and values, with the row number
' added to the end of each per-row name. The server reply is split on '|'; a leading "1" shows the
' second part as a warning. Closing only hides the form so the same instance is reused, and each
' activation sets the square-off buttons' visibility again from a global flag.
Imports System.Data.SQLite
Imports System.IO
Imports CommonDialog
Imports System.Configuration
Imports System.ComponentModel
Imports SearchControl

Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm

#Region " Class Variables "

#End Region


#Region "Form Events"

    ''' <summary>
    ''' Runs once when the form first loads. Because Closing cancels the close, later showings reuse
    ''' this instance and do not run this again.
    ''' </summary>
    Private Sub frmListNetPosition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Defaults to False, so if the config key is missing or cannot be read, only the
        ' "Detailed" report type is offered.
        Dim blnShowSummary As Boolean
        ' The header image is optional; without the file the button panel keeps its default
        ' background.
        If (System.IO.File.Exists(Application.StartupPath & "\ColumnHeader.gif")) Then
            Me.pnlButtons.BackgroundImage = New Bitmap(Application.StartupPath & "\ColumnHeader.gif")
        End If

        ' Type of report shown in the Net Position screen: detailed, client summary or script summary.
        ' The summary types are enabled through the config file.

        Dim objAppread As New AppSettingsReader

        ' A failed read is traced and ignored, and blnShowSummary keeps its False default.
        Try
            blnShowSummary = CType(objAppread.GetValue("ShowSummaryInNetPosition", GetType(Boolean)), Boolean)
        Catch objExcep As Exception
            Trace.WriteLine(" Error while reading ShowSummaryInNetPosition Flag from the config file. " & objExcep.Message)
        End Try

        ' Refreshes this screen when the main form signals that a partial download has finished.
        AddHandler gfrmMDIMain.RefreshNetPositionBookAfterPartialDownload, AddressOf HandleNetPositionRefreshAfterPartialDownload

        '   1. Set the name paramters for the screen.

        SetNameParameters()
        ' The screen id and login details must be set before any search runs, because the list and
        ' search control use them to know which user's data and layout they serve.
        ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_LIST_NETPOSITION
        scNetPosition.LoginDetails = gobjUtilityLoginDetails
        ctlInheritedList.TotalIncluded = True
        ' The same check decides below whether the local tables are opened, so the list's fetch
        ' mode and the opened tables agree.
        ctlInheritedList.FetchNSaveToLDB = FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, _
                                    gobjUtilityLoginDetails.UserBackOfficeId)

        ' Sorting is turned off so items stay in the order added and index 0 is always "Detailed".
        Me.cboReportType.Sorted = False
        Me.cboReportType.Items.Add("Detailed")
        If (blnShowSummary = True) Then
            Me.cboReportType.Items.Add("Client Summary")
            Me.cboReportType.Items.Add("Script Summary")
        End If
        ' Selects "Detailed" as the starting report type, whether or not the summary items were
        ' added.
        Me.cboReportType.SelectedIndex = 0

        ' Button setup runs before the search panel is shown so the first view of the screen
        ' already has the right buttons.
        SetSquareOffButtonVisibility()

        SetRefreshOnCheckBoxClick()

        Me.sbarStatusStrip.Visible = True

        ' 2. Display the dockable panel and start loading the data.

        ShowDockableMsgPnl(Me, Me.pnlSearch, "NetPosition Search.", 3, Me.pnlSearchResult, Me.dockmanger)

        ' The local order, margin and net position objects are opened only when this user gets
        ' positions from the local database.
        If (FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, _
                                    gobjUtilityLoginDetails.UserBackOfficeId) = True) Then
            ' The connection is shared through a global, so the lock stops other threads from
            ' using it while the tables and views are opened.
            SyncLock (gobjTransactionConn)
                Try
                    ' Open order first, then margin position, then check the net position views; a
                    ' failure at any step is traced and the rest of that block is skipped.
                    LDB.Order.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, _
                                                Application.StartupPath, False)

                    LDB.MarginPosition.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, _
                                                False)

                    LDB.NetPositions.CheckViews(gobjTransactionConn, gobjUtilityLoginDetails.UserId, _
                                                    Application.StartupPath, 0, False)
                Catch objExcep As Exception
                    ' The error is only traced; the form still finishes loading with whatever
                    ' tables were opened.
                    Trace.WriteLine("Error in NetPosition Load" & objExcep.Message)
                End Try
            End SyncLock
        End If
        ' It was necessary to load the form without a search. Otherwise we have to
        ' click on the last order button. In this button how do we know whether the
        ' search control on the form was populated or not? At best we can check if 
        ' the controls on the form have any value... that then amounts to saving the
        ' controls on the form which is not very neat.

        Me.mblnLoadCompleted = True
        ' mblnLoadCompleted is set first so code that waits for load to finish sees it before the
        ' search panel is shown or hidden.
        ShowHideSearchPnl(Me.dockmanger, Me.mblnDockpnlstate)

        ' This adds onColoPositonsChanged as a second handler for the same event that
        ' ctlInheritedList_ColumnResizePositionComplete handles through its Handles clause, so
        ' both run after a column change.
        AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
    End Sub

    ''' <summary>
    ''' Runs a full search with the current search criteria. btnPartialSquareOff_Click and
    ''' btnSquareOff_Click also click this button in code to reload the list after sending a
    ''' request.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ListNetPositions(True, False, "", "", "", Nothing, "")
    End Sub

    ''' <summary>
    ''' The close is cancelled and the form is only hidden, so its state and event handlers stay in
    ''' place and the next showing reuses it.
    ''' </summary>
    Private Sub frmListNetPosition_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' A close message is sent only when MTM refresh or either local database mode is on.
        If gblnRefreshMTM = True OrElse gblnLDBSelf = True OrElse gblnLDBAll = True Then
            SendCloseMessage()
        End If

        Me.Hide()

        ' Removes the form from the switch-window collection so the hidden form is not offered as
        ' an open window.
        gfrmSwitchPopupWinColl.Remove("frmListNetPosition")

        ' Resets the stored search-panel state.
        Me.mblnDockpnlstate = False

        ' Cancelling turns the close into a hide.
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' The two conditions below are exact opposites, so only one branch runs. Local database mode
    ''' saves the layout through the screen object, and otherwise it is written to the column header
    ''' file.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        '
        ' Get an instance of order listing object and call a 
        ' method that will make the appropriate updates.
        '
        If (gblnLDBSelf = True Or gblnLDBAll = True) Then

            mobjNetPositionScreen.ColumnSettingChanged()

        End If

        '
        ' This code block should get executed in case of Column Header file. And not on local database.
        '
        If (gblnLDBSelf = False And gblnLDBAll = False) Then
            SetColumnDtlsFrmFile()
        End If

    End Sub

#End Region

#Region " Button Click Events "

    ''' <summary>
    ''' Goes through Closing, so the form is hidden, not disposed.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends one request that squares off every listed row whose first cell is a positive number,
    ''' with SQUAREOFFALL set to "Y".
    ''' </summary>
    Private Sub btnSquareoffAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareoffAll.Click
        Dim lngCount As Integer                 'Loop Counter
        Dim intCount As Integer
        Dim strScriptDetails As String = ""
        Dim strScripttoken As String
        Dim intGridColumn As Byte = 0
        Dim strLTPtoken As String
        Dim strScriptName As String
        Dim strScriptLTP As String
        Dim intNumberOfRows As Integer
        Try
            strScriptName = ""
            strScripttoken = ""
            strScriptLTP = ""
            intNumberOfRows = 0
            ' An empty first cell in the first row is taken to mean the list has no data.
            If (ctlInheritedList.GetItemAt(0, 0)) = "" Then
                MyMessage.Show("There is no order to SquareoffAll", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' VB gives the upper bound, so each array holds count*7+5 slots. That is at least one
            ' slot per matched column (up to six per row) plus the transaction code for each row,
            ' plus the two trailer fields.
            Dim arrstrRequestFieldNames(ctlInheritedList.GetItemCount() * 7 + 4) As String
            Dim arrstrRequestFieldvalues(ctlInheritedList.GetItemCount() * 7 + 4) As String
            intCount = 0
            ' The confirmation can be turned off globally. Cancelling here exits after the wait
            ' cursor is set, and the Finally block puts it back.
            If gblnDisableConfirmationPopUp = False Then
                If MyMessage.Show("Are you sure you want to SquareOffAll at Market Price ", gstrMyTitle, Me.Text, CustomDialogButtons.YesNo, CustomDialogIcons.Question) <> CustomDialogResults.Yes Then
                    Exit Sub
                End If
            End If
            ' Buttons are disabled before sending and the timer is started with them; this method
            ' does not enable them again itself.
            EnableDisableButtons(False)
            SquareOffALLDisableTimer.Start()
            Dim objSelectedNetPosition As Object
            Dim strCellValue As String
            ' Slots are indexed by lngCount + intCount. intCount counts the column fields written
            ' so far, and lngCount adds one slot per row for its transaction code. Example with
            ' six matched columns: row 0 uses slots 0 to 5 and puts its code at 6, and row 1
            ' starts at 1+6=7.
            For lngCount = 0 To ctlInheritedList.GetItemCount() - 1 Step 1
                objSelectedNetPosition = ctlInheritedList.GetModelObject(lngCount)
                strCellValue = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, 0)
                ' Only rows whose first column is a positive number are sent. A non-numeric value
                ' makes CDbl throw, and the outer Catch ends the whole operation with no request
                ' sent.
                If (strCellValue) IsNot Nothing AndAlso strCellValue.Trim = "" = False AndAlso CDbl(strCellValue.Trim) > 0 Then
                    For intGridColumn = 0 To ctlInheritedList.Columns.Count - 1 Step 1
                        ' Columns are found by header text, case-insensitive, so a field is sent
                        ' only if its column is present in the list. Its column index is then used
                        ' to read the value.
                        If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Exch".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intCount) = "OEDestination" & lngCount
                            arrstrRequestFieldvalues(lngCount + intCount) = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, intGridColumn)
                            intCount = intCount + 1
                        End If
                        If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Select".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intCount) = "OEToken" & lngCount
                            strScripttoken = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, intGridColumn)
                            arrstrRequestFieldvalues(lngCount + intCount) = strScripttoken
                            intCount = intCount + 1
                        End If
                        If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Mkt".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intCount) = "OEMarket" & lngCount
                            arrstrRequestFieldvalues(lngCount + intCount) = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, intGridColumn)
                            strScriptLTP = arrstrRequestFieldvalues(lngCount + intCount)
                            intCount = intCount + 1
                        End If
                        '------------------Code Added for Segment
                        If (ctlInheritedList.Columns.Item(intGridColumn).Text = "Seg") Then
                            arrstrRequestFieldNames(lngCount + intCount) = "OESegment" + lngCount.ToString()
                            arrstrRequestFieldvalues(lngCount + intCount) = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, intGridColumn)
                            intCount = intCount + 1
                        End If
                        If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "UserId".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intCount) = "OEUSID" & lngCount
                            arrstrRequestFieldvalues(lngCount + intCount) = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, intGridColumn)
                            intCount = intCount + 1
                        End If
                        If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Delv/Intra Day".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intCount) = "INTRADELV" & lngCount
                            arrstrRequestFieldvalues(lngCount + intCount) = ctlInheritedList.GetValueOfObjectAt(objSelectedNetPosition, intGridColumn)
                            intCount = intCount + 1
                        End If
                    Next
                    ' The transaction code fills the per-row slot that lngCount adds to the index,
                    ' which is why intCount is not increased here.
                    arrstrRequestFieldNames(lngCount + intCount) = "OETransactionCode" & lngCount
                    arrstrRequestFieldvalues(lngCount + intCount) = "2000"
                    strLTPtoken = strScriptName & "|" & strScripttoken & "|" & strScriptLTP
                    strScriptDetails = strLTPtoken & "~" & strScriptDetails
                    intNumberOfRows = intNumberOfRows + 1
                End If
            Next
            ' After the For loop lngCount equals the item count, so the trailer lands right after
            ' the last row's fields, at count + intCount. NUMBEROFRECORDS holds the rows actually
            ' included, not all listed rows.
            arrstrRequestFieldNames(lngCount + intCount) = "NUMBEROFRECORDS"
            arrstrRequestFieldvalues(lngCount + intCount) = CStr(intNumberOfRows)
            arrstrRequestFieldNames(lngCount + intCount + 1) = "SQUAREOFFALL"
            arrstrRequestFieldvalues(lngCount + intCount + 1) = "Y"
            Dim s As String
            ' The global flag picks the transport; both calls take the same command name and field
            ' arrays.
            If (gblnSendOrderOverInteractiveIP = True) Then
                'send order over Interactive socket

                s = GetDataFromInteractiveServer("SquareOff", arrstrRequestFieldNames, arrstrRequestFieldvalues, False, Nothing, False, "")
            Else
                'Send order over 
                s = GetDataFromServer("SquareOff", arrstrRequestFieldNames, arrstrRequestFieldvalues, False, Nothing, False, "")
            End If
            ' A reply with "1" in its first field is shown as a warning using the text in the
            ' second field. Other replies show nothing, and this method does not refresh the list.
            Dim strArray As String() = s.Split("|"c)
            If strArray(0) = "1" Then
                Me.Cursor = Cursors.Default
                MyMessage.Show(strArray(1).ToString(), gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
            End If

        Catch ex As Exception
            Trace.WriteLine("frmListNetPosition btnSquareoffAll_Click Exception = " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for the quantity dialog. It stores the chosen quantity in a form field, which
    ''' btnPartialSquareOff_Click reads after ShowDialog returns.
    ''' </summary>
    Private Sub HandleSelectedPartialSQOffQty(ByVal pintPartialSquareOffQty As Integer)
        mintPartialSquareOffQty = pintPartialSquareOffQty
    End Sub

    ''' <summary>
    ''' Squares off part of one checked row. The user picks a quantity no larger than the row's C/F
    ''' Qty, and the request is sent with OEQTY and SQUAREOFFALL set to "N".
    ''' </summary>
    Private Sub btnPartialSquareOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartialSquareOff.Click
        Dim s As String
        Dim strArray As String()
        Dim strScriptDetails As String = ""
        Dim strScripttoken As String
        Dim intGridColumn As Byte = 0
        Dim strScriptName As String
        Dim strScriptLTP As String
        Dim intNumberOfRows As Integer
        Try
            strScriptName = ""
            strScripttoken = ""
            strScriptLTP = ""
            intNumberOfRows = 0
            ' An empty list exits without a message. A list whose first cell is empty, or one with
            ' no checked rows, gets an information message.
            If ctlInheritedList.GetItemCount() > 0 Then
                If (ctlInheritedList.GetItemAt(0, 0)) = "" Then
                    MyMessage.Show("There is no order to Squareoff", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    Exit Sub
                Else
                    If ctlInheritedList.CheckedObjects.Count = 0 Then
                        MessageBox.Show("Please select orders to Squareoff", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Exit Sub

                    End If
                End If
            Else
                Exit Sub
            End If
            ' The buttons are disabled here; the Finally block enables them again on every exit
            ' path, including the early ones below.
            EnableDisableButtons(False)
            If ctlInheritedList.CheckedObjects.Count > 1 Then
                MyMessage.Show("Multiple records not allowed for partial square off", gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
                Exit Sub
            End If

            ' Only one row can reach this point, so the arrays have slots 0 to 12. At most 10 are
            ' used: six column fields, OEQTY, the transaction code and the two trailer fields.
            Dim arrstrRequestFieldNames(ctlInheritedList.CheckedObjects.Count * 7 + 5) As String
            Dim arrstrRequestFieldvalues(ctlInheritedList.CheckedObjects.Count * 7 + 5) As String
            ' ##########################################################
            ' Initialise the array with the first square off entry.
            ' ##########################################################
            Dim lngCount As Integer
            Dim intColCount As Integer = 0
            If gblnDisableConfirmationPopUp = False Then
                If MyMessage.Show("Are you sure you want to  PartialSquareOff at Market Price ", gstrMyTitle, Me.Text, CustomDialogButtons.YesNo, CustomDialogIcons.Question) <> CustomDialogResults.Yes Then
                    Exit Sub
                End If
            End If
            lngCount = 0
            Dim intCFQtyCount As Integer = -1
            Dim strCheckedTotalQtyValue As String
            ' Index of the single checked row, used to read its C/F Qty cell and its model object.
            lngCount = ctlInheritedList.CheckedIndices(0)

            ' C/F Qty must be a visible column, because the dialog's limit and the sign of the
            ' quantity sent both come from it. If it is missing, GetColumnIndex gives -1 and the
            ' user is asked to add the column.
            intCFQtyCount = ctlInheritedList.GetColumnIndex("C/F Qty")
            If intCFQtyCount <> -1 Then
                strCheckedTotalQtyValue = ctlInheritedList.GetItemAt(lngCount, intCFQtyCount)
                Dim objectOfSelected As Object
                Dim frm As frmPartialSquareOffQtyForm
                ' A zero C/F Qty means there is nothing to square off, so the method exits with no
                ' message.
                If (CInt(strCheckedTotalQtyValue.Trim) = 0) Then
                    Exit Sub
                Else
                    frm = New frmPartialSquareOffQtyForm(CInt(strCheckedTotalQtyValue))
                    AddHandler frm.QtySelected, AddressOf HandleSelectedPartialSQOffQty
                    ' The dialog is modal; its QtySelected event sets mintPartialSquareOffQty
                    ' before ShowDialog returns. The handler is removed afterwards so the dialog
                    ' instance does not keep a reference to this form.
                    frm.ShowDialog()
                    RemoveHandler frm.QtySelected, AddressOf HandleSelectedPartialSQOffQty
                    ' A value below 1 means no quantity was chosen, and nothing is sent.
                    If mintPartialSquareOffQty < 1 Then
                        mintPartialSquareOffQty = 0
                        Exit Sub
                    End If
                    ' The quantity takes the sign of the position. Example: C/F Qty -50 and 20
                    ' chosen in the dialog sends OEQTY -20.
                    If CInt(strCheckedTotalQtyValue.Trim) < 0 Then
                        mintPartialSquareOffQty = mintPartialSquareOffQty * (-1)
                    End If
                    objectOfSelected = ctlInheritedList.GetModelObject(lngCount)
                    ' lngCount is reset to 0 so every slot index and name suffix below refers to
                    ' record 0 of the request.
                    lngCount = 0
                    Dim s1 As String
                    Dim strCellValue As String
                    strCellValue = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, 0)
                    ' If the row's first cell is not a positive number, no row fields are written,
                    ' but the request is still sent with NUMBEROFRECORDS "0".
                    If (strCellValue) IsNot Nothing AndAlso strCellValue.Trim() <> "" AndAlso CDbl(strCellValue.Trim) > 0 Then
                        For intGridColumn = 0 To ctlInheritedList.Columns.Count - 1 Step 1
                            If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Exch".ToUpper) Then
                                arrstrRequestFieldNames(lngCount + intColCount) = "OEDestination" & 0
                                arrstrRequestFieldvalues(lngCount + intColCount) = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, intGridColumn)
                                intColCount = intColCount + 1
                            End If
                            If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Select".ToUpper) Then
                                arrstrRequestFieldNames(lngCount + intColCount) = "OEToken" & 0
                                strScripttoken = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, intGridColumn)
                                arrstrRequestFieldvalues(lngCount + intColCount) = strScripttoken
                                intColCount = intColCount + 1
                            End If
                            If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Seg".ToUpper) Then  '---------------Added for Segment
                                arrstrRequestFieldNames(lngCount + intColCount) = "OESegment" & 0
                                arrstrRequestFieldvalues(lngCount + intColCount) = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, intGridColumn)
                                intColCount = intColCount + 1
                            End If
                            If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Mkt".ToUpper) Then
                                arrstrRequestFieldNames(lngCount + intColCount) = "OEMarket" & 0
                                arrstrRequestFieldvalues(lngCount + intColCount) = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, intGridColumn)
                                strScriptLTP = arrstrRequestFieldvalues(lngCount + intColCount)
                                intColCount = intColCount + 1
                            End If
                            If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "UserId".ToUpper) Then
                                arrstrRequestFieldNames(lngCount + intColCount) = "OEUSID" & 0
                                arrstrRequestFieldvalues(lngCount + intColCount) = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, intGridColumn)
                                strScriptLTP = arrstrRequestFieldvalues(lngCount + intColCount)
                                intColCount = intColCount + 1
                            End If
                            If (ctlInheritedList.Columns.Item(intGridColumn).Text.ToUpper = "Delv/Intra Day".ToUpper) Then
                                arrstrRequestFieldNames(lngCount + intColCount) = "INTRADELV" & 0
                                arrstrRequestFieldvalues(lngCount + intColCount) = ctlInheritedList.GetValueOfObjectAt(objectOfSelected, intGridColumn)
                                intColCount = intColCount + 1
                            End If
                        Next
                        ' Unlike the other two square-off methods, intColCount is increased after
                        ' OEQTY and after the transaction code, so the trailer goes in the next
                        ' free slots.
                        arrstrRequestFieldNames(lngCount + intColCount) = "OEQTY" & 0
                        arrstrRequestFieldvalues(lngCount + intColCount) = CStr(mintPartialSquareOffQty)
                        intColCount = intColCount + 1
                        arrstrRequestFieldNames(lngCount + intColCount) = "OETransactionCode" & 0
                        arrstrRequestFieldvalues(lngCount + intColCount) = "2000"
                        intColCount = intColCount + 1

                        s1 = strScriptName & "|" & strScripttoken & "|" & strScriptLTP
                        strScriptDetails = s1 & "~" & strScriptDetails
                        intNumberOfRows = intNumberOfRows + 1
                    End If
                    ' With six matched columns, NUMBEROFRECORDS lands at slot 8 and SQUAREOFFALL
                    ' at slot 9.
                    arrstrRequestFieldNames(lngCount + intColCount) = "NUMBEROFRECORDS"
                    arrstrRequestFieldvalues(lngCount + intColCount) = CStr(intNumberOfRows)
                    arrstrRequestFieldNames(lngCount + intColCount + 1) = "SQUAREOFFALL"
                    arrstrRequestFieldvalues(lngCount + intColCount + 1) = "N"
                    If (gblnSendOrderOverInteractiveIP = True) Then
                        'send order over Interactive socket

                        s = GetDataFromInteractiveServer("PartialSquareOff", arrstrRequestFieldNames, arrstrRequestFieldvalues, False, Nothing, False, "")
                    Else
                        'Send order over 
                        s = GetDataFromServer("PartialSquareOff", arrstrRequestFieldNames, arrstrRequestFieldvalues, False, Nothing, False, "")
                    End If
                    strArray = s.Split("|"c)
                    If strArray(0) = "1" Then
                        Me.Cursor = Cursors.Default
                        MyMessage.Show(strArray(1).ToString(), gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
                    End If
                    ' The quantity is cleared so a later dialog that sets nothing cannot resend
                    ' it; Finally clears it again on every path.
                    mintPartialSquareOffQty = 0
                    ' Reloads the list so the remaining position shows after the request.
                    btnFind.PerformClick()

                End If

            Else
                ' Shown when the C/F Qty column is not in the list's visible columns.
                MyMessage.Show("Please select the CFQty Column from the Select Column Option", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            End If
        Catch ex As Exception
            Trace.WriteLine("frmListNetPosition btnPartialSquareOff_Click Exception = " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
            EnableDisableButtons(True)
            mintPartialSquareOffQty = 0
        End Try
    End Sub

    ''' <summary>
    ''' Squares off every checked row whose first cell is a positive number, in one request with
    ''' SQUAREOFFALL set to "N". Values are read straight from the checked list items' subitems by
    ''' column index.
    ''' </summary>
    Private Sub btnSquareOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareOff.Click
        Dim s As String
        Dim strArray As String()
        Dim strScriptDetails As String = ""
        Dim strScripttoken As String
        Dim intGridColumn As Byte = 0
        Dim strLTPtoken As String
        Dim strScriptName As String
        Dim strScriptLTP As String
        Dim intNumberOfRows As Integer
        Try
            strScriptName = ""
            strScripttoken = ""
            strScriptLTP = ""
            intNumberOfRows = 0
            ' Buttons are disabled and the timer is started before any check, so the early exits
            ' below also leave the buttons disabled.
            EnableDisableButtons(False)
            SquareOffSelectedDisableTimer.Start()
            ' An empty first cell means the list has no data. A filled list with nothing checked
            ' asks the user to select rows.
            If (ctlInheritedList.GetItemAt(0, 0)) <> "" Then
                If ctlInheritedList.CheckedObjects.Count = 0 Then
                    MyMessage.Show("Please select orders to Squareoff", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    Exit Sub
                End If
            Else
                MyMessage.Show("There is no order to Squareoff", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Sized from the checked count using the same count*7+5 slot layout as Square Off All.
            Dim arrstrRequestFieldNames(ctlInheritedList.CheckedObjects.Count * 7 + 4) As String
            Dim arrstrRequestFieldvalues(ctlInheritedList.CheckedObjects.Count * 7 + 4) As String
            Dim lngCount As Integer
            Dim intColCount As Integer = 0
            If gblnDisableConfirmationPopUp = False Then
                If MyMessage.Show("Are you sure you want to SquareOff at Market Price ", gstrMyTitle, Me.Text, CustomDialogButtons.YesNo, CustomDialogIcons.Question) <> CustomDialogResults.Yes Then
                    Exit Sub
                End If
            End If
            Dim objListViewItem As System.Windows.Forms.ListViewItem
            Dim objList As InheritedList.InheritedVirtualListfast
            ' Slot indexes follow the same rule as Square Off All: lngCount is the checked-item
            ' position, and it adds the one slot each row uses for its transaction code.
            For lngCount = 0 To ctlInheritedList.CheckedObjects.Count - 1
                objList = ctlInheritedList
                objListViewItem = CType(ctlInheritedList.CheckedItems.Item(lngCount), System.Windows.Forms.ListViewItem)
                ' The first subitem must be a positive number; other rows are skipped but still
                ' move lngCount forward.
                If (objListViewItem.SubItems(0).Text) IsNot Nothing AndAlso objListViewItem.SubItems(0).Text.Trim <> "" AndAlso CDbl(objListViewItem.SubItems(0).Text.Trim) > 0 Then
                    For intGridColumn = 0 To objList.Columns.Count - 1 Step 1
                        If (objList.Columns.Item(intGridColumn).Text.ToUpper = "Exch".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intColCount) = "OEDestination" & lngCount
                            ' Only this handler keeps the Exch value in strScriptName, so it
                            ' appears first in the "name|token|price" detail string.
                            strScriptName = objListViewItem.SubItems(intGridColumn).Text
                            arrstrRequestFieldvalues(lngCount + intColCount) = strScriptName
                            intColCount = intColCount + 1
                        End If
                        If (objList.Columns.Item(intGridColumn).Text.ToUpper = "Select".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intColCount) = "OEToken" & lngCount
                            strScripttoken = objListViewItem.SubItems(intGridColumn).Text
                            arrstrRequestFieldvalues(lngCount + intColCount) = strScripttoken
                            intColCount = intColCount + 1
                        End If
                        If (objList.Columns.Item(intGridColumn).Text.ToUpper = "Seg".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intColCount) = "OESegment" & lngCount
                            arrstrRequestFieldvalues(lngCount + intColCount) = objListViewItem.SubItems(intGridColumn).Text
                            intColCount = intColCount + 1
                        End If
                        If (objList.Columns.Item(intGridColumn).Text.ToUpper = "Mkt".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intColCount) = "OEMarket" & lngCount
                            arrstrRequestFieldvalues(lngCount + intColCount) = objListViewItem.SubItems(intGridColumn).Text
                            strScriptLTP = arrstrRequestFieldvalues(lngCount + intColCount)
                            intColCount = intColCount + 1
                        End If
                        If (objList.Columns.Item(intGridColumn).Text.ToUpper = "UserId".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intColCount) = "OEUSID" & lngCount
                            arrstrRequestFieldvalues(lngCount + intColCount) = objListViewItem.SubItems(intGridColumn).Text
                            strScriptLTP = arrstrRequestFieldvalues(lngCount + intColCount)
                            intColCount = intColCount + 1
                        End If
                        If (objList.Columns.Item(intGridColumn).Text.ToUpper = "Delv/Intra Day".ToUpper) Then
                            arrstrRequestFieldNames(lngCount + intColCount) = "INTRADELV" & lngCount
                            arrstrRequestFieldvalues(lngCount + intColCount) = objListViewItem.SubItems(intGridColumn).Text
                            intColCount = intColCount + 1
                        End If
                    Next
                    arrstrRequestFieldNames(lngCount + intColCount) = "OETransactionCode" & lngCount
                    arrstrRequestFieldvalues(lngCount + intColCount) = "2000"
                    strLTPtoken = strScriptName & "|" & strScripttoken & "|" & strScriptLTP
                    strScriptDetails = strLTPtoken & "~" & strScriptDetails
                    intNumberOfRows = intNumberOfRows + 1
                End If
                objList = Nothing
            Next
            ' After the loop lngCount equals the checked count, so the trailer goes after the last
            ' row's fields.
            arrstrRequestFieldNames(lngCount + intColCount) = "NUMBEROFRECORDS"
            arrstrRequestFieldvalues(lngCount + intColCount) = CStr(intNumberOfRows)
            arrstrRequestFieldNames(lngCount + intColCount + 1) = "SQUAREOFFALL"
            arrstrRequestFieldvalues(lngCount + intColCount + 1) = "N"
            If (gblnSendOrderOverInteractiveIP = True) Then
                'send order over Interactive socket
                s = GetDataFromInteractiveServer("SquareOff", arrstrRequestFieldNames, arrstrRequestFieldvalues, False, Nothing, False, "")
            Else
                'Send order over 
                s = GetDataFromServer("SquareOff", arrstrRequestFieldNames, arrstrRequestFieldvalues, False, Nothing, False, "")
            End If
            strArray = s.Split("|"c)
            If strArray(0) = "1" Then
                Me.Cursor = Cursors.Default
                MyMessage.Show(strArray(1).ToString(), gstrMyTitle, Me.Text, CustomDialogIcons.Warning)
            End If
            ' The list is reloaded after any reply so squared-off positions show their new values.
            btnFind.PerformClick()
        Catch ex As Exception
            Trace.WriteLine("frmListNetPosition btnSquareOff_Click Exception = " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Other Events"

    ''' <summary>
    ''' Runs each time the form gets focus, including when a hidden instance is shown again. Button
    ''' visibility is set here every time, so a change to the global flag shows on the next
    ''' activation.
    ''' </summary>
    Private Sub frmListNetPosition_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Records this form as the active popup window.
        gstrActivePopupWin = "frmListNetPosition"


        'gblnSetBlankBankOfficeId TRUE means the user right clicked on a client and selected the Net Position option
        If (gblnSetBlankBankOfficeId = True) Then
            scNetPosition.SelectedAccount = ""
        End If

        ' The three square-off buttons are shown or hidden together from the same global flag.
        If gblnShowSquareOffInNetPosition = False Then
            btnPartialSquareOff.Visible = False
            btnSquareOff.Visible = False
            btnSquareoffAll.Visible = False
        Else
            btnPartialSquareOff.Visible = True
            btnSquareOff.Visible = True
            btnSquareoffAll.Visible = True

        End If

        ' Focus goes to the list so keyboard input reaches the rows right after activation.
        ctlInheritedList.Focus()

    End Sub

#End Region

End Class
