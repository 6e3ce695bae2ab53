' Keeps a trade-wise net position list view current from incoming messages. addUpdEntry splits a
' broadcast message into records: it loads the whole grid when the list holds at most one row, and
' otherwise updates the rows it matches by unique identifier and inserts the rest. Column
' positions are cached in fields by InitializeColumnIndexes, which re-reads them only while
' mblnIsColResized is set; onColoPositonsChanged sets that flag. UpdateColumnValuesForMBPData puts
' a last traded price into one row, recomputes its MTM and MTM P&L from the carry-forward quantity
' and average price, and stores the price per key in mobjUniqueLTP_PerScrip.
Imports KeyMaps

Partial Public Class frmListNetPosition_TradeWise
    Inherits GUI.cmpForm


    ''' <summary>
    ''' The sign of the carry-forward quantity picks the formula. Example for a non-derivative row
    ''' with quantity 10, average 100, LTP 105, lot 2 and multiplier 1: (105 - 100) * 10 * 2 * 1 =
    ''' 100. With quantity -10 the result is (100 - 105) * 10 * 2 = -100. Any parse failure drops
    ''' into the empty Catch, and no cell changes if it happens before the CMP write.
    ''' </summary>
    Private Sub UpdateColumnValuesForMBPData(ByVal pstrLTP As String, ByVal pintSearchedIndex As Integer,
                                             ByVal pstrMarketLot As String, ByVal pstrMarketID As String, ByVal pstrKey As String, ByVal pdblMultiplier As Double)

        Dim pdblCarryforwardAvgPrice As Double
        Dim plngCarryforwardNetQty As Double
        Dim pstrAvgRate As String = ""
        Dim pstrNetQty As String = ""
        Try
            Dim mtm_Value As Double = 0
            Dim ldblPL As Double
            With ctlInheritedList
                With .Items.Item(pintSearchedIndex)
                    pstrAvgRate = .SubItems(lintCFAPRColIndx).Text
                    pstrNetQty = .SubItems(lintCFQTYColIndx).Text
                    ' Converting the cell text throws if the carry-forward average or quantity
                    ' cell is blank or not numeric. That failure ends the method before any cell
                    ' is written.
                    pdblCarryforwardAvgPrice = CType(pstrAvgRate.Trim(), Double)
                    plngCarryforwardNetQty = CType(pstrNetQty.Trim(), Double)
                    ' Non-derivative rows multiply by the market lot and derivative rows do not,
                    ' so a derivative quantity is already counted in units.
                    If .SubItems(lintMktColIndx).Text <> Constants.General.MKT_DERIVATIVE_VALUE Then
                        If plngCarryforwardNetQty > 0 Then
                            ' A long position gains when the LTP is above the carry-forward
                            ' average.
                            mtm_Value = ((CType(pstrLTP, Double) - pdblCarryforwardAvgPrice) * Math.Abs(plngCarryforwardNetQty) * CType(pstrMarketLot, Double)) * pdblMultiplier
                        ElseIf plngCarryforwardNetQty < 0 Then
                            ' A short position gains when the LTP is below the average, so the
                            ' operands are reversed and the quantity is taken as an absolute
                            ' value.
                            mtm_Value = ((pdblCarryforwardAvgPrice - CType(pstrLTP, Double)) * Math.Abs(plngCarryforwardNetQty) * CType(pstrMarketLot, Double)) * pdblMultiplier
                        End If
                    Else
                        If plngCarryforwardNetQty > 0 Then
                            mtm_Value = ((CType(pstrLTP, Double) - pdblCarryforwardAvgPrice) * Math.Abs(plngCarryforwardNetQty)) * pdblMultiplier
                        ElseIf plngCarryforwardNetQty < 0 Then
                            mtm_Value = ((pdblCarryforwardAvgPrice - CType(pstrLTP, Double)) * Math.Abs(plngCarryforwardNetQty)) * pdblMultiplier
                        End If
                    End If
                    ' An empty P&L cell counts as 0. IIf evaluates both branches, but the trimmed
                    ' text is only converted when it is used.
                    ldblPL = CType(IIf(.SubItems(lintPLIndex).Text.Length > 0, .SubItems(lintPLIndex).Text.Trim(), 0), Double)

                    mtm_Value = mtm_Value - ldblPL

                    ' A flat position shows 0 for both MTM and MTM P&L whatever the P&L cell
                    ' holds. The P&L cell itself is left unchanged.
                    If plngCarryforwardNetQty = 0 Then
                        mtm_Value = 0
                        ldblPL = 0
                    End If
                    ' The incoming price text goes into the CMP column as given, without
                    ' reformatting.
                    .SubItems(lintCMPColIndx).Text = pstrLTP

                    ''Store unique LTP Per scrip 
                    If (mobjUniqueLTP_PerScrip.Contains(pstrKey)) Then
                        ' Only the latest price is kept for each key: an existing key is
                        ' overwritten and a new key is added.
                        mobjUniqueLTP_PerScrip(pstrKey) = pstrLTP
                    Else
                        mobjUniqueLTP_PerScrip.Add(pstrKey, pstrLTP)
                    End If

                    Dim mtmPl As Double

                    mtmPl = mtm_Value + ldblPL

                    ' Currency rows show 4 decimals and all other markets show 2, with digit
                    ' grouping on.
                    If pstrMarketID = Constants.General.MKT_CURRENCY_VALUE Then
                        .SubItems(lintMTMIndex).Text = FormatNumber(mtm_Value, 4, TriState.True)
                        .SubItems(lintMTMPLIndex).Text = FormatNumber(mtmPl, 4, TriState.True)
                    Else
                        .SubItems(lintMTMIndex).Text = FormatNumber(mtm_Value, 2, TriState.True)
                        .SubItems(lintMTMPLIndex).Text = FormatNumber(mtmPl, 2, TriState.True)
                    End If

                End With

            End With
        Catch Exception As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Marks the cached column indexes as stale so the next InitializeColumnIndexes call
    ''' re-resolves them. The list is reloaded only when gblnLDBSelf or gblnLDBAll is set.
    ''' </summary>
    Private Sub onColoPositonsChanged()
        mblnIsColResized = True
        If gblnLDBSelf = True OrElse gblnLDBAll = True Then
            Call ListNetPositions(False, True, String.Empty, String.Empty, String.Empty, Nothing, String.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Resolves each column's current position by looking up its form column map entry and finding
    ''' the actual column name in the list. Clearing the flag at the end means later calls reuse the
    ''' cached indexes until onColoPositonsChanged sets it again.
    ''' </summary>
    Private Sub InitializeColumnIndexes()
        If mblnIsColResized Then
            With ctlInheritedList
                Me.lintTokenColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.TOKEN, ""), FormColumnMap).ActualColumnName)
                Me.lintExchColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.EXCHANGE, ""), FormColumnMap).ActualColumnName)
                Me.lintMktColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.MARKET, ""), FormColumnMap).ActualColumnName)
                Me.lintUsIdColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.USERID, ""), FormColumnMap).ActualColumnName)
                ' The dealer column is looked up by its key constant directly, not through the
                ' form column map.
                Me.lintDealerIndex = .GetColumnIndex(KeyMapConstants.DealerID)
                Me.lintDelIntrColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.DELINTRA, ""), FormColumnMap).ActualColumnName)
                Me.lintBFQtyColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.BFQTY, ""), FormColumnMap).ActualColumnName)
                Me.lintBFValColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.BFVAL, ""), FormColumnMap).ActualColumnName)
                Me.lintBFAPRColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.BFAVPR, ""), FormColumnMap).ActualColumnName)
                Me.lintCFAPRColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.CFAVPR, ""), FormColumnMap).ActualColumnName)
                Me.lintCFQTYColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.CFQTY, ""), FormColumnMap).ActualColumnName)
                Me.lintCFVALColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.CFVAL, ""), FormColumnMap).ActualColumnName)
                ' The CMP column may be titled by its mapped name or "LTP", so both names are
                ' searched.
                Me.lintCMPColIndx = .GetColumnIndexForMultinames(CType(MyBase.GetValue(KeyMapConstants.CMP, ""), FormColumnMap).ActualColumnName, "LTP")
                Me.lintBQTYColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.BQTY, ""), FormColumnMap).ActualColumnName)
                Me.lintBVALColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.BVAL, ""), FormColumnMap).ActualColumnName)
                Me.lintSQTYColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.SQTY, ""), FormColumnMap).ActualColumnName)
                Me.lintSVALColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.SVAL, ""), FormColumnMap).ActualColumnName)
                Me.lintPLIndex = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.PROFITLOSS, ""), FormColumnMap).ActualColumnName)
                Me.lintMTMIndex = .GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.M2M, ""), FormColumnMap).ActualColumnName)
                ' MTM P&L and the unique identifier are also looked up by key constant rather than
                ' by mapped name.
                Me.lintMTMPLIndex = .GetColumnIndex(KeyMapConstants.MTMPL)
                Me.lintuniqueIndex = .GetColumnIndex(KeyMapConstants.UniqueIdentifier)
                Me.mblnIsColResized = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns True after a full load or after any record is updated or inserted, and False when
    ''' the message is skipped or an exception occurs. Data records start at index 5, and
    ''' pintMinusRecCntBy trims that many records off the end of the loop range.
    ''' </summary>
    Private Function addUpdEntry(ByVal pstrMessage As String, ByVal pstrusId As String, ByVal pstrExch As String, ByVal pstrToken As String, Optional ByVal pblnIsNewRecord As Boolean = False, Optional ByVal pintMinusRecCntBy As Short = 2) As Boolean

        Dim lintPosition As Integer
        Dim lvitem As ListViewItem

        Dim lintCntr As Short

        Dim lintColNum As Short
        addUpdEntry = False
        ' Locking on the list control serializes concurrent callers, so one message is applied at
        ' a time.
        SyncLock ctlInheritedList
            Try
                lobjBroadRefRecordHelper = New RecordSplitter.RecordHelper(pstrMessage)

                ' When the header field (0,0) equals 1, the whole message is ignored and the
                ' result stays False.
                If CDbl(lobjBroadRefRecordHelper.getField(0, 0)) <> 1 Then
                    ' With fewer than 5 records there are no data records, since those begin at
                    ' index 5.
                    If lobjBroadRefRecordHelper.numberOfRecords() >= 5 Then
                        ' An empty or one-row list is replaced wholesale via SetMessage instead of
                        ' being merged row by row.
                        If ctlInheritedList.Items.Count <= 1 Then
                            ctlInheritedList.SetMessage(lobjBroadRefRecordHelper)
                            FetchStatusData()
                            ' Column headers are captured only once, on the first full load.
                            If mobjNetPosColHeaders Is Nothing Then
                                mobjNetPosColHeaders = ctlInheritedList.GetColumnHeaders()
                            End If

                            ctlInheritedList.ApplyColorToListView(CShort(0))
                            addUpdEntry = True
                        Else
                            Try

                                ' If the first data record's field 0 is empty, nothing is
                                ' processed and the result stays False.
                                lstrFirstItem = lobjBroadRefRecordHelper.getField(5, 0)

                                If lstrFirstItem.Length > 0 Then

                                    lblnFound = False

                                    Try
                                        lintPosition = 0

                                        ' SuspendLayout and BeginUpdate are paired with EndUpdate
                                        ' and ResumeLayout in the Finally block, so redrawing
                                        ' resumes even after an error.
                                        ctlInheritedList.SuspendLayout()

                                        ctlInheritedList.BeginUpdate()
                                        ' Column indexes must be current before lintuniqueIndex
                                        ' and the skip checks below are used.
                                        Call InitializeColumnIndexes()
                                        lintPosition = ctlInheritedList.Items.Count - 1

                                        ' lintItemPos is reset only here, not for each record. A
                                        ' new record that follows an updated one is therefore
                                        ' inserted at the updated row's index, and otherwise at
                                        ' the top.
                                        lintItemPos = 0

                                        ' Example: a message of 12 records with the default trim
                                        ' of 2 processes records 5 through 10.
                                        lintActualRecCnt = CType(lobjBroadRefRecordHelper.numberOfRecords() - pintMinusRecCntBy, Short)

                                        For lintCntr = 5 To lintActualRecCnt

                                            lblnFound = False

                                            ''check if item is already preset 
                                            lvitem = ctlInheritedList.FindItemWithText(lobjBroadRefRecordHelper.getField(lintCntr, lintuniqueIndex), True, 0, False)

                                            ' FindItemWithText searches sub-items too and requires
                                            ' an exact match from row 0, so the first row with any
                                            ' cell equal to the record's identifier field is taken
                                            ' as the match.
                                            If Not lvitem Is Nothing Then
                                                lintItemPos = lvitem.Index
                                                lblnFound = True
                                            End If

                                            If lblnFound Then


                                                ' Totals are cleared and CalculateTotals is called
                                                ' with True before the row changes and with False
                                                ' after it.
                                                ClearALLTotalVariables()

                                                ''called first time for getting last totals
                                                CalculateTotals(lintItemPos, True, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)

                                                ' ItemToFreeze and stopFlicker are set around the
                                                ' edit and reset once the row is coloured.
                                                ctlInheritedList.ItemToFreeze = ctlInheritedList.Items.Item(lintItemPos)

                                                With ctlInheritedList

                                                    .stopFlicker = True


                                                    ' Field (0,3) of the header gives the column count,
                                                    ' so a count of 20 covers columns 0 to 19. The
                                                    ' brought-forward, CMP, MTM and MTM P&L cells keep
                                                    ' their current values. CMP, MTM and MTM P&L are
                                                    ' refreshed by FetchLTPandCalculateMTMPL just after
                                                    ' this loop.
                                                    For lintColNum = 0 To CType(lobjBroadRefRecordHelper.getField(0, 3) - 1, Short)

                                                        '' array colindex starts from zero index as per the counter
                                                        ''skip updating bf prices 

                                                        If lintColNum <> lintBFQtyColIndx AndAlso _
                                                        lintColNum <> lintBFValColIndx AndAlso _
                                                        lintColNum <> lintBFAPRColIndx AndAlso _
                                                        lintCMPColIndx <> lintColNum AndAlso _
                                                        lintMTMIndex <> lintColNum AndAlso _
                                                        lintMTMPLIndex <> lintColNum Then
                                                            ' A record field index equals the list sub-item
                                                            ' index, so the record and the grid must share the
                                                            ' same column order.
                                                            .Items.Item(lintItemPos).SubItems(lintColNum).Text = lobjBroadRefRecordHelper.getField(lintCntr, lintColNum)
                                                        End If

                                                    Next

                                                End With

                                                ''check if ACE field is update then update that field ie LTP and calculate MTM

                                                FetchLTPandCalculateMTMPL(pstrToken, pstrExch, lintItemPos, lobjBroadRefRecordHelper, lintCntr)


                                                ' The result becomes True as soon as one existing
                                                ' row has been updated.
                                                addUpdEntry = True

                                                ' This second CalculateTotals call, with False,
                                                ' follows the changes made to the row.
                                                CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)

                                                With ctlInheritedList

                                                    .ApplyColorToListView(lintItemPos)
                                                    .ItemToFreeze = Nothing
                                                    .stopFlicker = False
                                                End With

                                            Else
                                                ' A new row takes field 0 as its item text, and the
                                                ' remaining fields are appended as sub-items in
                                                ' column order.
                                                Me.lvitem = ctlInheritedList.Items.Insert(lintItemPos, Me.lobjBroadRefRecordHelper.getField(lintCntr, 0))

                                                With ctlInheritedList
                                                    .stopFlicker = True
                                                    .ItemToFreeze = Me.lvitem


                                                    ''Has to initialize second array index of broad rer record helper for insert and update, it's always zero

                                                    For lintColNum = 1 To CType(CInt(Me.lobjBroadRefRecordHelper.getField(0, 3)) - 1, Short)
                                                        ' Sub-items are added starting from column 1 because
                                                        ' column 0 is the item text itself.
                                                        .Items.Item(lintItemPos).SubItems.Add(Me.lobjBroadRefRecordHelper.getField(lintCntr, lintColNum))
                                                    Next
                                                End With

                                                ' Unlike an update, a new row gets only one
                                                ' CalculateTotals call, with False as the second
                                                ' argument and True as the last.
                                                ClearALLTotalVariables()

                                                ''called first time for getting last totals
                                                CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, True)


                                                With ctlInheritedList
                                                    .ApplyColorToListView(lintItemPos)
                                                    .ItemToFreeze = Nothing
                                                    .stopFlicker = False
                                                End With

                                                ' The indices are copied first because clearing
                                                ' Selected alters SelectedItems while it is being
                                                ' walked. After that, only the inserted row is
                                                ' focused and selected.
                                                If ctlInheritedList.Items.Count > 0 Then
                                                    Dim lobjSelectedItemIndices As New ArrayList
                                                    Dim lintIndx As Integer

                                                    For lintIndx = 0 To ctlInheritedList.SelectedItems.Count - 1
                                                        lobjSelectedItemIndices.Add(ctlInheritedList.SelectedItems.Item(lintIndx).Index)
                                                    Next

                                                    Dim lintCounter As Integer

                                                    For lintCounter = 0 To lobjSelectedItemIndices.Count - 1
                                                        ctlInheritedList.Items.Item(lobjSelectedItemIndices.Item(lintCounter)).Selected = False
                                                        ctlInheritedList.Items.Item(lobjSelectedItemIndices.Item(lintCounter)).Focused = False
                                                    Next

                                                    ctlInheritedList.Items.Item(lintItemPos).Focused = True
                                                    ctlInheritedList.Items.Item(lintItemPos).Selected = True

                                                End If

                                            End If


                                        Next


                                    Catch exp As Exception
                                        ' Records applied before the failing one stay in the grid,
                                        ' but the result is reported as False.
                                        Trace.WriteLine("Error in addupdentry " & exp.Message.ToString())
                                        addUpdEntry = False
                                    Finally

                                        With ctlInheritedList
                                            ' This block runs on every path through the loop, so
                                            ' flicker suppression is switched off even after an
                                            ' exception.
                                            .stopFlicker = False

                                        End With

                                        ' This closes the BeginUpdate and SuspendLayout calls made
                                        ' before the loop.
                                        ctlInheritedList.EndUpdate()
                                        ctlInheritedList.ResumeLayout()
                                    End Try

                                End If

                            Catch exp As Exception
                                Trace.WriteLine("Error in addupdentry " & exp.Message.ToString())
                                addUpdEntry = False
                            End Try
                        End If
                    End If
                End If
            Catch exp As Exception
                ' Errors raised while parsing the message or during the full load land here and
                ' return False.
                Trace.WriteLine("Error in addupdentry " & exp.Message.ToString())
                addUpdEntry = False
            End Try
        End SyncLock

    End Function

End Class
