' Handles the net position list window: its keyboard shortcuts, its column layout and the filter
' values used when positions are requested. Column order and width come from a per-user text file.
' The three checkboxes build a list of column names that must be forced to width zero, and
' chk_Click rebuilds that list before reapplying the file so the two agree.
' GetDataByCallingServlet sends two parallel arrays filled slot by slot by SetNameParameters and
' SetValueParametersFromControl, so both must run before it. GetWhereClause turns the same value
' array into SQL WHERE text, and two one-shot timers re-enable the square-off buttons.
Option Strict Off
Option Explicit On

Imports Utilities
Imports System.Data.SqlClient
Imports HTTPRequestHelper
Imports System.Runtime.InteropServices
Imports FastradeReports
Imports Constants

Partial Public Class frmListNetPosition : Inherits GUI.cmpForm
#Region "Variables for server calls"
    'wrote this code for taking care of hiding the column details of all
    'rows if column present in other rows. This can occur when a record
    'is inserted and updated with hidden column
    '32 signifies that order is to be changed for given column
    'Windows messages
#End Region

#Region "Form Events"

    ''' <summary>
    ''' Escape and Delete share the first branch, but only Escape acts, and only when
    ''' SetMultiFrmOnwer is Nothing. A Delete press is consumed here without action and never
    ''' reaches the MDI handler at the end. Ctrl+Tab switches windows, F5 toggles the search panel,
    ''' and every other key is passed on to gfrmMDIMain.
    ''' </summary>
    Private Sub frmListNetPosition_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '*******************************************************************************
        '	Procedure		:	frmListNetPosition_KeyDown
        ' 	Purpose  		:   Routine for short cut keys.
        '   Inputs   		:   A KeyEvent object.
        '	Scope				:	Private
        '*******************************************************************************
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Delete Then
            'Execute in Single book mode
            If e.KeyCode = Keys.Escape AndAlso SetMultiFrmOnwer Is Nothing Then
                ' When gblnFeezeKeyBooks is False, Escape closes this window and then moves to
                ' another popup. Otherwise the window stays open and focus only shifts.
                If gblnFeezeKeyBooks = False Then
                    Me.Close()
                    ShiftBetweenPopupWindowsOnEscape(True)
                Else
                    ShiftBetweenPopupWindows(True)
                End If
            End If
        ElseIf e.Control AndAlso e.KeyCode = Keys.Tab Then
            'Shift between NetPosition and TradeConfirmations/ Orders
            ShiftBetweenPopupWindows(True)
        ElseIf e.KeyCode = Keys.F5 Then
            ' The panel is toggled first; mblnDockpnlstate is read after the call to decide where
            ' focus goes.
            ShowHideSearchPnl(Me.dockmanger, mblnDockpnlstate)
            If mblnDockpnlstate = True Then
                ' When the panel is shown, focus goes to the exchange field of the search control
                ' so the user can type filters at once. When it is hidden, the form itself is
                ' activated.
                scNetPosition.setFocusOnExchange()
            Else
                Me.Activate()
            End If
            ' Marking F5 handled stops the key from being processed any further.
            e.Handled = True
        Else
            ' Forwarding unhandled keys lets shortcuts defined on the main window also work while
            ' this list has focus.
            gfrmMDIMain.frmMDI_KeyDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Focus that lands on the form is redirected to the list control, so keyboard navigation
    ''' starts in the grid.
    ''' </summary>
    Private Sub frmListNetPosition_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        '*******************************************************************************
        '	Procedure		:	frmListNetPosition_GotFocus
        ' 	Purpose  		:   Sets focus to the text box
        '   Inputs   		:   An EventArg object.
        '	Scope				:	Private
        '*******************************************************************************
        ctlInheritedList.Focus()
    End Sub
#End Region

#Region "Button SquareOff and SquareOff Selected Enable timer events"
    ''' <summary>
    ''' Re-enables both square-off buttons that were disabled during a square-off of all rows.
    ''' Stopping the timer inside the tick makes it fire only once for each start.
    ''' </summary>
    Private Sub SquareOffALLDisableTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SquareOffALLDisableTimer.Tick
        '*******************************************************************************
        '	Procedure		:	SquareOffALLDisableTimer_Tick
        ' 	Purpose  		:   Timer to disable SquareOff and SquareOff Selected buttons so as to avoid duplicate Square Off
        '   Inputs   		:   An EventArg object.
        '	Scope				:	Private
        '*******************************************************************************
        EnableDisableButtons(True)
        ' Without this Stop the timer would keep firing, and the buttons would be re-enabled again
        ' on every interval.
        SquareOffALLDisableTimer.Stop()
    End Sub

    ''' <summary>
    ''' Does the same one-shot re-enable as the timer above, for the square-off of selected rows.
    ''' </summary>
    Private Sub SquareOffSelectedDisableTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SquareOffSelectedDisableTimer.Tick
        '*******************************************************************************
        '	Procedure		:	SquareOffSelectedDisableTimer_Tick
        ' 	Purpose  		:   Timer to disable SquareOff and SquareOff Selected buttons so as to avoid duplicate Square Off
        '   Inputs   		:   An EventArg object.
        '	Scope				:	Private
        '*******************************************************************************
        EnableDisableButtons(True)
        SquareOffSelectedDisableTimer.Stop()
    End Sub
#End Region

#Region " Saving /Setting / Storing column details from list pblnHideColumns"
    ''' <summary>
    ''' Takes a snapshot of the current width of every column into two arrays indexed by column
    ''' index. One array keeps the original widths and the other holds the widths
    ''' SetColumnWidthsToListView will apply later.
    ''' </summary>
    Private Sub StoreColumnWidths()
        '*******************************************************************************
        '	Procedure		:	StoreColumnWidths
        ' 	Purpose  		:   Stores the column width
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        Try
            ' ReDim takes an upper bound, so each array gets Columns.Count + 1 slots. For example,
            ' 24 columns give 25 slots, indices 0 to 24, and the last slot stays 0.
            ReDim mintOriginalColumnWidths(ctlInheritedList.Columns.Count)
            ReDim mintColumnWidthsToSet(ctlInheritedList.Columns.Count)

            Dim objColumnHeader As ColumnHeader
            For Each objColumnHeader In ctlInheritedList.Columns
                ' ColumnHeader.Index is the column's creation position, not its display order, so
                ' widths stay tied to the column even after reordering.
                mintOriginalColumnWidths(objColumnHeader.Index) = objColumnHeader.Width
                mintColumnWidthsToSet(objColumnHeader.Index) = objColumnHeader.Width
            Next
        Catch ex As Exception
            Trace.WriteLine(" Error in StoreColumnWidths : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the stored widths back to the columns with layout suspended, so the list redraws once
    ''' instead of once per column.
    ''' </summary>
    Private Sub SetColumnWidthsToListView()
        '*******************************************************************************
        '	Procedure		:	SetColumnWidthsToListView
        ' 	Purpose  		:   Sets the column width to the list view
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        Try
            ctlInheritedList.SuspendLayout()
            If Not mintColumnWidthsToSet Is Nothing Then
                ' Widths are applied only when the array has at least 25 slots. With the Count + 1
                ' sizing, that means at least 24 columns were present when StoreColumnWidths ran.
                ' A smaller or missing array leaves the current widths untouched.
                If mintColumnWidthsToSet.Length >= 25 Then
                    Dim objColumnHeader As ColumnHeader
                    For Each objColumnHeader In ctlInheritedList.Columns
                        objColumnHeader.Width = mintColumnWidthsToSet(objColumnHeader.Index)
                    Next
                End If
            End If
            ' ResumeLayout and Refresh run even when no width was changed, so the list is always
            ' redrawn.
            ctlInheritedList.ResumeLayout()
            ctlInheritedList.Refresh()
        Catch ex As Exception
            Trace.WriteLine(" Error in SetColumnWidthsToListView : " & ex.Message)
        End Try
    End Sub

    '05 / 08 / 2009  
    Private Sub RefreshColumnWidths()
        '*******************************************************************************
        '	Procedure		:	RefreshColumnWidths
        ' 	Purpose  		:   Refreshes the column width
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        mobjHideColList.Clear()

        ' Each helper adds names to mobjHideColList only when its checkbox is unchecked. The list
        ' was just cleared, so columns for a checked box are no longer hidden.
        ShowHideBroughtForward(chkBroughtForward.Checked)
        ShowHideDaysPosition(chkDaysPosition.Checked)
        ShowHideCarryForward(chkCarryForward.Checked)
    End Sub

    'This Sub will hide the columns if user has selected not to show the 
    'qty/value columns.
    '05 / 08 / 2009
    Private Sub ShowHideBroughtForward(ByVal pblnShow As Boolean)
        '*******************************************************************************
        '	Procedure		:	ShowHideBroughtForward
        ' 	Purpose  		:   Removes the column for Brought forward
        '   Inputs   		:   A boolean value.
        '	Scope				:	Private
        '*******************************************************************************
        Try
            ' The names added here are compared later with the column header text using exact,
            ' case-sensitive matching, so they must equal the header captions character for
            ' character.
            If pblnShow = False Then
                'Remove brought forward
                mobjHideColList.Add("B/F Qty")
                mobjHideColList.Add("B/F Av Pr")
                mobjHideColList.Add("B/F Val")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ShowHideBroughtForward : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When days position is not shown, this adds the six buy and sell quantity, average price and
    ''' value column names to the hide list.
    ''' </summary>
    Private Sub ShowHideDaysPosition(ByVal pblnShow As Boolean)
        '*******************************************************************************
        '	Procedure		:	ShowHideDaysPosition
        ' 	Purpose  		:   Removes the column for Days position
        '   Inputs   		:   A boolean value.
        '	Scope				:	Private
        '*******************************************************************************
        Try
            If pblnShow = False Then
                mobjHideColList.Add("B. Qty")
                mobjHideColList.Add("Av B. Pr")
                mobjHideColList.Add("B. Val")

                ' This name ends with a period while its buy counterpart does not. Each entry must
                ' match its own header text exactly.
                mobjHideColList.Add("S. Qty.")
                mobjHideColList.Add("Av S. Pr")
                mobjHideColList.Add("S. Val")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ShowHideDaysPosition : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When carry forward is not shown, this adds the three carry-forward column names to the hide
    ''' list.
    ''' </summary>
    Private Sub ShowHideCarryForward(ByVal pblnShow As Boolean)
        '*******************************************************************************
        '	Procedure		:	ShowHideCarryForward
        ' 	Purpose  		:   Removes the column for Carry forward
        '   Inputs   		:   A boolean value.
        '	Scope				:	Private
        '*******************************************************************************
        Try
            If pblnShow = False Then
                mobjHideColList.Add("C/F Qty")
                mobjHideColList.Add("C/F Av Pr")
                mobjHideColList.Add("C/F Val")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ShowHideCarryForward : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the saved layout from the first line of the user's column file. Entries on that line
    ''' are separated by "|", and the fields inside each entry by ",". An entry needs at least four
    ''' fields: a header caption, a display order and a width. For example, with "Symbol,2,80,x|B/F
    ''' Qty,5,60,x" and brought forward unchecked, Symbol gets display order 2 and width 80, while
    ''' B/F Qty gets order 5 and width 0. Any exception is swallowed, leaving the columns as far as
    ''' they had been set.
    ''' </summary>
    Private Sub SetColumnDtlsFrmFile()
        '*******************************************************************************
        '	Procedure		:	SetColumnDtlsFrmFile
        ' 	Purpose  		:   Sets the column live position in file
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        Try
            Dim lobjColOrder As LV_COLUMN
            Dim blnColOrderChanged As Boolean = False
            Dim strfilepath As String
            Dim strReader As System.IO.StreamReader
            Dim strData As String
            Dim astrColDtls() As String
            Dim lstrColumns As ArrayList
            Dim strColDtls As String
            Dim astrColVals() As String

            ' The layout file is kept per user, in a folder named after the login's user id under
            ' the application folder.
            strfilepath = Application.StartupPath & "\" & gobjUtilityLoginDetails.UserId & "\netpositioncollist.txt"

            If System.IO.File.Exists(strfilepath) = True Then
                strReader = New System.IO.StreamReader(strfilepath)
                Try

                strData = strReader.ReadLine
                If strData Is Nothing = False Then
                    If strData.Trim <> "" Then
                        ' Only the first line of the file is read. Any further lines have no
                        ' effect.
                        astrColDtls = strData.Split("|")

                        If astrColDtls.Length > 0 Then
                            lstrColumns = New ArrayList
                            ctlInheritedList.BeginUpdate()
                            Try
                            For Each strColDtls In astrColDtls
                                astrColVals = strColDtls.Split(",")
                                ' Entries with fewer than four comma-separated fields are skipped
                                ' without error.
                                If astrColVals.Length >= 4 Then
                                    For Each ColHdr As System.Windows.Forms.ColumnHeader In ctlInheritedList.Columns
                                        ' Captions are compared after trimming and uppercasing, so
                                        ' case and surrounding spaces in the file do not matter.
                                        ' Only the first matching column is used.
                                        If astrColVals(0).Trim.ToUpper = ColHdr.Text.Trim.ToUpper Then
                                            'Set the order first                      
                                            lobjColOrder.mask = LVCF_ORDER
                                            ' A non-numeric order or width makes CInt throw. The
                                            ' Finally blocks still end the list update and close
                                            ' the reader before the outer Catch swallows the
                                            ' error.
                                            lobjColOrder.iOrder = CInt(astrColVals(1))

                                            ' Display order is set through the native list view
                                            ' message with only the order mask set, so the call
                                            ' changes the column position and leaves its other
                                            ' attributes alone.
                                            blnColOrderChanged = SendMessage(ctlInheritedList.Handle, LVM_SETCOLUMN, ColHdr.Index, lobjColOrder)

                                            ' A column named in the hide list gets width zero even
                                            ' though the file holds a width for it. This is how
                                            ' checkbox choices override the saved layout.
                                            If mobjHideColList.Contains(ColHdr.Text) = False Then
                                                'Then set the width 
                                                ColHdr.Width = CInt(astrColVals(2))
                                            Else
                                                ColHdr.Width = 0
                                            End If
                                            ' Matched captions are collected in file order, so
                                            ' mobjNetPosColHeaders lists only the columns that
                                            ' appear in the file, in the same sequence.
                                            lstrColumns.Add(ColHdr.Text)
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next
                            Finally
                                ' EndUpdate sits in a Finally block so list painting resumes even
                                ' when an entry fails to parse.
                                ctlInheritedList.EndUpdate()
                            End Try

                            ' ToArray with a type argument returns a typed String array instead of
                            ' an Object array.
                            mobjNetPosColHeaders = lstrColumns.ToArray(GetType(System.String))
                        End If
                    End If
                End If
                Finally
                    ' The reader is closed in a Finally block so the file is not left locked when
                    ' parsing throws.
                    strReader.Close()
                End Try
                strReader = Nothing
            Else
                ' With no per-user file yet, the default layout from the application folder is
                ' copied in and the method calls itself to read the new copy. If the copy throws,
                ' the recursive call is never reached and the Catch ends the method.
                System.IO.File.Copy(Application.StartupPath & "\netpositioncollist.txt", strfilepath)
                SetColumnDtlsFrmFile()
            End If
        Catch ex As Exception
        End Try
    End Sub

    'This Sub will hide the columns if user has selected not to show the 
    'qty/value columns.
    Private Sub HideColumnsForCFBFSD()
        '*******************************************************************************
        '	Procedure		:	HideColumnsForCFBFSD
        ' 	Purpose  		:   Hides the columns for BF CF and SD for qty/value are not shown
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        If Not mobjHideColList Is Nothing Then
            ' Sets the width of every column named in the hide list to zero. It never restores the
            ' width of other columns, so unhiding relies on SetColumnDtlsFrmFile or
            ' SetColumnWidthsToListView.
            If mobjHideColList.Count > 0 Then
                Dim objColHeader As ColumnHeader
                For Each objColHeader In ctlInheritedList.Columns
                    If mobjHideColList.Contains(objColHeader.Text) Then
                        objColHeader.Width = 0
                    End If
                Next
            End If
        End If
    End Sub

    'This sub is called when the check box is clicked
    Private Sub chk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBroughtForward.Click, chkDaysPosition.Click, chkCarryForward.Click
        '*******************************************************************************
        '	Procedure		:	chk_Click
        ' 	Purpose  		:   sets data by calling refresh routine
        '   Inputs   		:   An EventArg object.
        '	Scope				:	Private
        '*******************************************************************************
        '10 /07 / 2009     
        If mblnRefreshNetPosOnCheckBoxClick Then
            ' Positions are reloaded only when mblnRefreshNetPosOnCheckBoxClick is set. In every
            ' case the column layout below is redone for the new checkbox state.
            ListNetPositions(True, True, "", "", "", Nothing, "")
        End If

        ' The hide list must be rebuilt before the file layout is reapplied, because
        ' SetColumnDtlsFrmFile checks this list to decide which columns get width zero.
        RefreshColumnWidths()

        '10 /07 / 2009 
        SetColumnDtlsFrmFile()

    End Sub

    'Called to remove all the rows that have Zero Open Position from the list
    Private Sub DontShowBForwardZeroQty()
        '*******************************************************************************
        '	Procedure		:	DontShowBForwardZeroQty
        ' 	Purpose  		:  Called to remove all the rows that have Zero Open Position from the list.
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************

        Dim i As Integer
        ' Holds row indices, collected in ascending order, whose value in column 3 is blank or
        ' zero. Column 3 text is converted with CDbl.
        Dim lobjTradeCnfmList As ArrayList
        Dim strInstrument As String
        lobjTradeCnfmList = New ArrayList
        ' GetItemCount is read once when the loop starts. No rows are removed inside this loop, so
        ' the indices stay valid.
        For i = 0 To ctlInheritedList.GetItemCount - 1

            strInstrument = ctlInheritedList.GetItemAt(i, 3)
            'added to decrease the frequency of FindByKey function
            If strInstrument.Trim.Length = 0 OrElse CDbl(strInstrument) = 0 Then
                ' The index is only recorded here. Removing rows at this point would shift later
                ' rows and make the loop skip some of them.
                lobjTradeCnfmList.Add(i)
            End If

        Next

        'Make it to remove objects from higher index value
        lobjTradeCnfmList.Reverse()
        For i = 0 To lobjTradeCnfmList.Count - 1
            ' Reversing makes removal start at the highest index. For example, with rows 1 and 4
            ' marked, row 4 goes first, so row 1 still has index 1 when it is removed.
            ctlInheritedList.RemoveObjectAt(lobjTradeCnfmList(i))
        Next
    End Sub

    ''' <summary>
    ''' Removes rows where columns 6 and 9 are both blank or zero. A row with a nonzero value in
    ''' either column is kept.
    ''' </summary>
    Private Sub DontShowDaysPositionWithZeroQty()
        '*******************************************************************************
        '	Procedure		:	DontShowDaysPositionWithZeroQty
        ' 	Purpose  		: Called to remove those items which don't have Non Zero Position.
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        Dim i As Integer
        ' Collects the indices of rows to remove, in ascending order. They are removed afterwards,
        ' highest index first, so removing one row does not shift the rows still waiting.
        Dim lobjNetPositionList As ArrayList
        lobjNetPositionList = New ArrayList
        For i = 0 To ctlInheritedList.GetItemCount - 1
            ' Column 9 is examined only when column 6 is blank or zero, so both must be empty or
            ' zero for the row to be marked.
            If ctlInheritedList.GetItemAt(i, 6).Trim.Length = 0 OrElse CDbl(ctlInheritedList.GetItemAt(i, 6)) = 0 Then
                If ctlInheritedList.GetItemAt(i, 9).Trim.Length = 0 OrElse CDbl(ctlInheritedList.GetItemAt(i, 9)) = 0 Then
                    lobjNetPositionList.Add(i)
                End If
            End If
        Next

        'Make it to remove objects from higher index value
        lobjNetPositionList.Reverse()
        For i = 0 To lobjNetPositionList.Count - 1
            ' Rows are removed from the highest index down, the same as in
            ' DontShowBForwardZeroQty.
            ctlInheritedList.RemoveObjectAt(lobjNetPositionList(i))
        Next
    End Sub

#End Region

#Region "Server Call Related Functions"
    'Sets the name parameters that are used in the URL string
    Private Sub SetNameParameters()
        '*******************************************************************************
        '	Procedure		:	SetNameParameters
        ' 	Purpose  		:   Sets the name parameters that are used in the URL string
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        mstrNameParameters(0) = SearchConstants.PARAMEXCHANGE
        ' Each slot here pairs by index with the same slot in mstrValueParameters. Slot 11 is set
        ' out of sequence, so a new parameter must use an index that is still free in both arrays.
        mstrNameParameters(1) = SearchConstants.PARAMMARKET
        mstrNameParameters(2) = SearchConstants.PARAMSEGMENT
        mstrNameParameters(11) = SearchConstants.PARAMTOKEN
        mstrNameParameters(3) = SearchConstants.PARAMSYMBOL
        mstrNameParameters(4) = SearchConstants.PARAMSERIES
        mstrNameParameters(5) = SearchConstants.PARAMINTRADAY
        mstrNameParameters(6) = SearchConstants.PARAMINSTRUMENTTYPE
        mstrNameParameters(7) = SearchConstants.PARAMOPTIONTYPE
        ' Slot 8 takes its parameter name from UserBean.f_BackOfficeId rather than
        ' SearchConstants. It is paired with the user value that SetListNetPositionValues
        ' resolves.
        mstrNameParameters(8) = UserBean.f_BackOfficeId
        mstrNameParameters(9) = SearchConstants.PARAMGROUP
        mstrNameParameters(10) = SearchConstants.PARAMAGGREGATE
        ' Slots 12 to 14 carry the three checkbox flags, which SetListNetPositionValues fills with
        ' "Y" or "N".
        mstrNameParameters(12) = "broughtforward"
        mstrNameParameters(13) = "carryforward"
        mstrNameParameters(14) = "daysposition"

        mstrNameParameters(15) = SearchConstants.PARAMUSERID
        mstrNameParameters(16) = SearchConstants.PARAMSTRIKEPRICE
    End Sub

    'Sets the Value parameters
    Private Sub SetValueParametersFromControl(Optional ByVal pstrUsID As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "")
        '*******************************************************************************
        '	Procedure		:	SetValueParametersFromControl
        ' 	Purpose  		:   Sets the VaLUE parameters in URL string
        '   Inputs   		:   A string
        '	Scope				:	Private
        '*******************************************************************************

        'Don't set Aggregate or Group parameter as default value is always 
        'set bt the routine

        If pstrUsID.Length > 0 Then
            ' When a user id is given, the exchange and token passed by the caller replace the
            ' selected exchange and the empty token. The user id is passed on for slot 15. The
            ' report type index is passed as the aggregate value and arrives as its text, for
            ' example index 1 becomes "1".
            SetListNetPositionValues(scNetPosition.SelectedAccount, pstrExch, scNetPosition.SelectedMarketId, scNetPosition.SelectedSegmentId, pstrToken, scNetPosition.SelectedSymbol, scNetPosition.SelectedSeries, scNetPosition.SelectedInstrumentName, scNetPosition.SelectedDisplayExpiryDate, scNetPosition.SelectedStrikePrice, scNetPosition.SelectedOptionType, scNetPosition.SelectedBuySell, scNetPosition.SelectDay, scNetPosition.SelectedGroup, Nothing, cboReportType.SelectedIndex, Nothing, chkBroughtForward.Checked, chkCarryForward.Checked, chkDaysPosition.Checked, pstrUsID)
        Else
            ' Without a user id, every filter comes from the search control, and the token stays
            ' empty so GetWhereClause adds no token filter.
            SetListNetPositionValues(scNetPosition.SelectedAccount, scNetPosition.SelectedExchangeId, scNetPosition.SelectedMarketId, scNetPosition.SelectedSegmentId, "", scNetPosition.SelectedSymbol, scNetPosition.SelectedSeries, scNetPosition.SelectedInstrumentName, scNetPosition.SelectedDisplayExpiryDate, scNetPosition.SelectedStrikePrice, scNetPosition.SelectedOptionType, scNetPosition.SelectedBuySell, scNetPosition.SelectDay, scNetPosition.SelectedGroup, Nothing, cboReportType.SelectedIndex, Nothing, chkBroughtForward.Checked, chkCarryForward.Checked, chkDaysPosition.Checked)
        End If

    End Sub

    ''' <summary>
    ''' Fills mstrValueParameters slot by slot, using the slot layout set by SetNameParameters. It
    ''' also copies display values from the search control into mstrFilterParam. Every value slot is
    ''' cleared first, so a slot not assigned in this call is sent as an empty string.
    ''' </summary>
    Private Sub SetListNetPositionValues(ByVal pstrBackOfficeId As String, ByVal pstrExchangeId As String, ByVal pstrMarketId As String, _
                                        ByVal pstrSegmentId As String, _
                                       ByVal pstrToken As String, _
                                        ByVal pstrSymbol As String, _
                                        ByVal pstrSeries As String, _
                                        ByVal pstrInstrumentType As String, _
                                        ByVal pstrExpiryDate As String, _
                                        ByVal pstrStrikePrice As String, _
                                        ByVal pstrOptionType As String, _
                                        ByVal pstrBuySellIndicator As String, _
                                        ByVal pstrIntraDay As String, _
                                        ByVal pstrGroup As String, _
                                        ByVal pstrBookType As String, _
                                        ByVal pstrAggregate As String, _
                                        ByVal pstrStatus As String, Optional ByVal pblnBroughtForward As Boolean = False, Optional ByVal pblnCarryForward As Boolean = False, Optional ByVal pblnDaysPostion As Boolean = False, Optional ByVal pstrusid As String = "")
        '*******************************************************************************
        '	Procedure		:	SetListNetPositionValues
        ' 	Purpose  		:   Sets the values in the URL string from the control
        '   Inputs   		:  
        '	Scope				:	Private
        '*******************************************************************************
        mstrFilterParam(0) = scNetPosition.selectedExchange
        ' mstrFilterParam is read directly from the search control and ignores the arguments
        ' passed to this method.
        mstrFilterParam(1) = scNetPosition.SelectedAccount
        mstrFilterParam(2) = scNetPosition.SelectedSymbol
        mstrFilterParam(3) = scNetPosition.SelectedDisplayExpiryDate
        mstrFilterParam(4) = scNetPosition.SelectedDisplayStrikePrice
        mstrFilterParam(5) = scNetPosition.selectedSegment
        mstrFilterParam(6) = scNetPosition.selectedMarket

        Dim i As Integer

        For i = 0 To mstrValueParameters.Length - 1
            mstrValueParameters(i) = ""
        Next i

        ' A blank group becomes "Y" and a blank aggregate becomes "N". Passing Nothing or spaces
        ' therefore still sends a value.
        If pstrGroup Is Nothing OrElse pstrGroup.Trim.Length = 0 Then pstrGroup = "Y"
        If pstrAggregate Is Nothing OrElse pstrAggregate.Trim.Length = 0 Then pstrAggregate = "N"

        ' All slots were just cleared to "", so this branch always stores pstrExchangeId in slot
        ' 0.
        If Not mstrValueParameters(0) Is Nothing Then
            If (mstrValueParameters(0).Length = 0) Then
                mstrValueParameters(0) = pstrExchangeId
            End If
        Else
            mstrValueParameters(0) = pstrExchangeId
        End If

        mstrValueParameters(1) = pstrMarketId
        mstrValueParameters(2) = pstrSegmentId
        mstrValueParameters(3) = pstrSymbol
        mstrValueParameters(11) = pstrToken
        mstrValueParameters(4) = pstrSeries
        mstrValueParameters(5) = pstrIntraDay
        mstrValueParameters(6) = pstrInstrumentType
        mstrValueParameters(7) = pstrOptionType
        ' The strike price slot is left empty for "-0.01" and "-1", so GetWhereClause adds no
        ' strike price filter. For example, "-1" gives no filter, while "100" adds a filter equal
        ' to 100.
        If pstrStrikePrice <> "-0.01" AndAlso pstrStrikePrice <> "-1" Then
            mstrValueParameters(16) = pstrStrikePrice
        End If


        ' When either LDB flag is set and a back office id is present, slot 8 holds a user id. It
        ' is the login's own id when there are no sub-users, and otherwise the id returned by
        ' LDB.User.GetUserId. In all other cases the back office id is stored unchanged, including
        ' when it is empty.
        If gblnLDBSelf OrElse gblnLDBAll Then
            If pstrBackOfficeId IsNot Nothing AndAlso pstrBackOfficeId.Trim.Length > 0 Then
                If gobjUtilityLoginDetails.HasSubUsers = False Then
                    mstrValueParameters(8) = gobjUtilityLoginDetails.UserId
                Else
                    mstrValueParameters(8) = LDB.User.GetUserId(pstrBackOfficeId)
                End If
            Else
                mstrValueParameters(8) = pstrBackOfficeId
            End If
        Else
            mstrValueParameters(8) = pstrBackOfficeId
        End If

        mstrValueParameters(9) = pstrGroup

        mstrValueParameters(10) = pstrAggregate
        ' The three checkbox flags are sent as "Y" or "N", never empty.
        If pblnBroughtForward = False Then
            mstrValueParameters(12) = "N"
        Else
            mstrValueParameters(12) = "Y"
        End If
        If pblnCarryForward = False Then
            mstrValueParameters(13) = "N"
        Else
            mstrValueParameters(13) = "Y"
        End If

        If pblnDaysPostion = False Then
            mstrValueParameters(14) = "N"
        Else
            mstrValueParameters(14) = "Y"
        End If
        ' Slot 15 stays empty unless a user id was passed through SetValueParametersFromControl.
        mstrValueParameters(15) = pstrusid
    End Sub

    'Gets the database connection of Net Position and sets 
    'the object reference to the connection
    Private Sub GetNetPositionsDbConnection(ByRef pobjDatabaseConn As SqlConnection, ByVal pintScreenId As Integer)
        '*******************************************************************************
        '	Procedure		:	GetNetPositionsDbConnection
        ' 	Purpose  		:   Gets the database connection of Net Position and sets 
        '                    the object reference to the connection
        '   Inputs   		:  
        '	Scope				:	Private
        '*******************************************************************************
        If Not pobjDatabaseConn Is Nothing Then
            ' When the caller already holds a connection, only the shared connection is reopened
            ' if it is not open. When the caller holds none, the user-specific transaction
            ' database is opened into the shared variable. In both cases the caller's reference
            ' ends up pointing at gobjNetTransactionConn.
            If gobjNetTransactionConn.State <> ConnectionState.Open Then gobjNetTransactionConn.Open()
        Else : LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, Constants.General.DATABASE_TRANSACTION, Application.StartupPath, "")
        End If
        pobjDatabaseConn = gobjNetTransactionConn
    End Sub

    'Gets the database connection of Net Position and sets 
    'the object reference to the connection
    Private Sub GetMarginPositionDbConnection(ByRef pobjDatabaseConn As SqlConnection, ByVal pintScreenId As Integer)
        '*******************************************************************************
        '	Procedure		:	GetMarginPositionDbConnection
        ' 	Purpose  		:   Gets the database connection of Net Position and sets 
        '                    the object reference to the connection
        '   Inputs   		:  
        '	Scope				:	Private
        '*******************************************************************************
        If gobjNetTransactionConn.State <> ConnectionState.Open Then
            ' When the shared connection is not open, it is reset to Nothing so that
            ' LDB.MarginPosition.OpenTable assigns a fresh one through its first argument. An
            ' already open connection is reused as it is.
            If Not gobjNetTransactionConn Is Nothing Then gobjNetTransactionConn = Nothing
            LDB.MarginPosition.OpenTable(gobjNetTransactionConn, gobjUtilityLoginDetails.UserID, False)
        End If
        pobjDatabaseConn = gobjNetTransactionConn
    End Sub

    ''' <summary>
    ''' Builds SQL WHERE text, without the WHERE keyword, from the value slots. Each filter is
    ''' joined with " AND " only after the first one. For example, exchange "1", segment "2" and
    ''' symbol "ab" give "PARAMEXCHANGE = 1 AND PARAMSEGMENT = 2 AND ( PARAMSYMBOL LIKE 'AB%' OR
    ''' identifier LIKE 'AB%')", with the constants replaced by their column names. Any exception
    ''' returns "", which means no filter.
    ''' </summary>
    Private Function GetWhereClause(Optional ByVal pstrUsID As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "") As String
        '*******************************************************************************
        '	Procedure		:	GetWhereClause
        ' 	Purpose  		:   Gets the where clause
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        Dim sbWhere As New System.Text.StringBuilder
        Try
            ' For exchange, segment and market, a value of "0" is treated like an empty value and
            ' adds no filter.
            If Not mstrValueParameters(0) Is Nothing AndAlso mstrValueParameters(0).Trim <> "" AndAlso mstrValueParameters(0).Trim <> "0" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMEXCHANGE)
                sbWhere.Append(" = ")
                sbWhere.Append(GetNumericLiteral(mstrValueParameters(0)))
            End If
            If Not mstrValueParameters(2) Is Nothing AndAlso mstrValueParameters(2).Trim <> "" AndAlso mstrValueParameters(2).Trim <> "0" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMSEGMENT)
                sbWhere.Append(" = ")
                sbWhere.Append(GetNumericLiteral(mstrValueParameters(2)))
            End If
            If Not mstrValueParameters(3) Is Nothing AndAlso mstrValueParameters(3).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append("( " & SearchConstants.PARAMSYMBOL)
                sbWhere.Append(" LIKE ")
                sbWhere.Append("'")
                ' Symbol is a prefix match, uppercased, with single quotes doubled. The same text
                ' is matched against the identifier column, so either column may satisfy it.
                sbWhere.Append(mstrValueParameters(3).Trim.ToUpper.Replace("'", "''"))
                sbWhere.Append("%")
                sbWhere.Append("'")
                sbWhere.Append(" OR ")
                sbWhere.Append(MarginPositionBean.f_Identifier)
                sbWhere.Append(" LIKE ")
                sbWhere.Append("'")
                sbWhere.Append(mstrValueParameters(3).Trim.ToUpper.Replace("'", "''"))
                sbWhere.Append("%")
                sbWhere.Append("')")
            End If
            If Not mstrValueParameters(1) Is Nothing AndAlso mstrValueParameters(1).Trim <> "" AndAlso mstrValueParameters(1).Trim <> "0" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMMARKET)
                sbWhere.Append(" = ")
                sbWhere.Append(GetNumericLiteral(mstrValueParameters(1)))
            End If
            If Not mstrValueParameters(4) Is Nothing AndAlso mstrValueParameters(4).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMSERIES)
                sbWhere.Append(" = ")
                sbWhere.Append("'")
                sbWhere.Append(mstrValueParameters(4).Trim.ToUpper.Replace("'", "''"))
                sbWhere.Append("'")
            End If

            If Not mstrValueParameters(6) Is Nothing AndAlso mstrValueParameters(6).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(" InstrumentName ")
                sbWhere.Append(" = ")
                sbWhere.Append("'")
                sbWhere.Append(mstrValueParameters(6).Trim.ToUpper.Replace("'", "''"))
                sbWhere.Append("'")
            End If

            If Not mstrValueParameters(16) Is Nothing AndAlso mstrValueParameters(16).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMSTRIKEPRICE)
                sbWhere.Append(" = ")
                ' The strike price goes through GetNumericLiteral, so a number such as 100.5 stays
                ' unquoted and any other text is quoted.
                sbWhere.Append(GetNumericLiteral(mstrValueParameters(16).Trim.ToUpper))
            End If

            If Not mstrValueParameters(7) Is Nothing AndAlso mstrValueParameters(7).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMOPTIONTYPE)
                sbWhere.Append(" = ")
                sbWhere.Append("'")
                sbWhere.Append(mstrValueParameters(7).Trim.ToUpper.Replace("'", "''"))
                sbWhere.Append("'")
            End If

            'Added USERID
            If Not mstrValueParameters(8) Is Nothing AndAlso mstrValueParameters(8).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(" USERId ")
                sbWhere.Append(" = ")
                ' Slot 8 holds the user id resolved in SetListNetPositionValues, not the raw back
                ' office id, when the LDB flags applied.
                sbWhere.Append(GetNumericLiteral(mstrValueParameters(8).Trim.ToUpper))
            End If

            If Not mstrValueParameters(5) Is Nothing AndAlso mstrValueParameters(5).Trim <> "" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                'modified on 2008-07-23 
                sbWhere.Append(OrderBean.f_Field3)
                sbWhere.Append(" = ")
                sbWhere.Append("'")
                ' The intraday value is compared as quoted text without uppercasing, unlike series
                ' and option type.
                sbWhere.Append(mstrValueParameters(5).Trim.Replace("'", "''"))
                sbWhere.Append("'")
            End If

            ' Buy/sell is read straight from the search control instead of a value slot. Empty
            ' text or "0" adds no filter.
            If Not scNetPosition.SelectedBuySell Is Nothing AndAlso scNetPosition.SelectedBuySell <> "" AndAlso scNetPosition.SelectedBuySell <> "0" Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                'modified on 2008-07-23 
                sbWhere.Append(OrderBean.f_BuySellIndicator)
                sbWhere.Append(" = ")
                sbWhere.Append(GetNumericLiteral(scNetPosition.SelectedBuySell))
            End If

            'To Improve Performance of findby key for disabled netposition.
            'checkbox wise 
            If chkBroughtForward.Checked = True OrElse chkDaysPosition.Checked = True Then
                ' With both brought forward and days position checked, a row qualifies when any of
                ' the three quantities is nonzero. With only one of them checked, that checkbox's
                ' own quantities must be nonzero. Carry forward alone adds no clause.
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(" ( ")
                If chkBroughtForward.Checked = True AndAlso chkDaysPosition.Checked = True Then
                    sbWhere.Append(" StartOfDayNetQuantity <> 0 OR BuyQuantity <> 0 OR SellQuantity <> 0 ")
                ElseIf chkDaysPosition.Checked = True Then
                    sbWhere.Append(" BuyQuantity <> 0 OR SellQuantity <> 0 ")
                ElseIf chkBroughtForward.Checked = True Then
                    sbWhere.Append(" StartOfDayNetQuantity <> 0 ")
                End If
                sbWhere.Append(" ) ")
            End If

            ' A user id adds exact filters for user, exchange and token. These are added on top of
            ' the earlier filters, so an exchange filter from slot 0 can appear twice.
            If pstrUsID.Length > 0 Then
                If sbWhere.Length > 0 Then
                    sbWhere.Append(" AND ")
                End If
                sbWhere.Append(SearchConstants.PARAMUSERID & " = " & GetNumericLiteral(pstrUsID))
                sbWhere.Append(" AND " & SearchConstants.PARAMEXCHANGE & " = " & GetNumericLiteral(pstrExch))
                sbWhere.Append(" AND " & SearchConstants.PARAMTOKEN & " = " & GetNumericLiteral(pstrToken))
            End If

            Return sbWhere.ToString
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the trimmed value unquoted when it parses as a decimal under the invariant culture
    ''' with Float style. Otherwise it returns the value in single quotes with embedded quotes
    ''' doubled. For example, "12.5" stays 12.5, "1e3" stays 1e3 because exponents are allowed, "AB"
    ''' becomes 'AB', "A'B" becomes 'A''B', and Nothing becomes ''.
    ''' </summary>
    Private Function GetNumericLiteral(ByVal pstrValue As String) As String
        Dim decValue As Decimal
        Dim strValue As String = If(pstrValue Is Nothing, "", pstrValue.Trim)
        If Decimal.TryParse(strValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, decValue) Then
            Return strValue
        End If
        Return "'" & strValue.Replace("'", "''") & "'"
    End Function

    'Make a  server call
    Private Function GetDataByCallingServlet(ByVal pstrKey As String) As Boolean
        '*******************************************************************************
        '	Procedure		:	GetDataByCallingServlet
        ' 	Purpose  		:   Make a  server call
        '   Inputs   		:   none
        '	Scope				:	Private
        '*******************************************************************************
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Any report type after the first entry marks the request as aggregated.
            mblnAggregateData = cboReportType.SelectedIndex > 0

            ' The delegate binds RefreshForm as the callback given to GetDataFromServer for the
            ' "ListNetPosition" request.
            Dim objResponseReturnedForFuturesPrice As New HTTPHelper.ResponseReturnedForOrder(AddressOf RefreshForm)

            ' The buttons are disabled before the request is made. On success this method leaves
            ' the wait cursor set. Only the failure path restores it and the buttons here.
            EnableDisableButtons(False)
            ' The name and value arrays are sent as they stand, so SetNameParameters and a
            ' value-setting call must have filled them first. The key is passed through unchanged.
            GetDataFromServer("ListNetPosition", mstrNameParameters, mstrValueParameters, False, objResponseReturnedForFuturesPrice, True, pstrKey)
            ' True means only that the request was handed to GetDataFromServer without throwing,
            ' not that any data has arrived.
            Return True

        Catch Exp As Exception

            Me.Cursor = Cursors.Default
            EnableDisableButtons(True)
            ' The exception message is shown to the user, and False tells the caller that the
            ' request was not sent.
            CommonDialog.MyMessage.Show(Exp.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Exclamation)
            Return False
        End Try
    End Function

#End Region


End Class
