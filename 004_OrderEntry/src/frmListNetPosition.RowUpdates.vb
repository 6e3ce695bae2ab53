' Updates the net position list as broadcast price ticks and position messages arrive. RefreshMTM
' turns a tick into a user^exchange^market key, finds the rows with that key, recomputes each
' qualifying row's MTM and MTM+PL through UpdateColumnValuesForMBPData, and shifts the totals row
' (the last row) by each row's change. addUpdEntry merges a multi-record message into the list,
' either loading it whole into a near-empty list or updating rows matched by unique identifier and
' inserting the rest, with CalculateTotals called around each change. Both rely on column indexes
' cached by InitializeColumnIndexes, which re-reads them only after mblnIsColResized is set, as
' onColoPositonsChanged does.
Option Strict Off
Option Explicit On

Imports SQLite.NET
Imports Constants.General
Imports Constants.OrderEntryConstants
Imports Constants.FormNames
Imports RecordSplitter

Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm
#Region "Defination Of Local Variables"


#End Region

    ''' <summary>
    ''' Applies one price tick to every matching row and keeps the totals row in step; a tick for a
    ''' key not in mobjRefreshTokenColl changes nothing.
    ''' </summary>
    Private Sub RefreshMTM(ByVal pstrBroadCastMsg As String)
        Dim lblnUpdate As Boolean

        ' Blank or whitespace-only messages are ignored without taking the lock.
        If Not String.IsNullOrWhiteSpace(pstrBroadCastMsg) Then
            ' Serializes concurrent RefreshMTM calls so two ticks cannot interleave their
            ' read-modify-write of the totals row.
            SyncLock Me
                Try


                    ' The prefix adds two leading records, so the tick body becomes record index
                    ' 2, which every getField call below reads.
                    pstrBroadCastMsg = "0|~0|1|54~" + pstrBroadCastMsg

                    Dim lobjTempRecordHelper As RecordHelper

                    lobjTempRecordHelper = New RecordHelper(pstrBroadCastMsg)
                    ' Stays 1 unless the record has exactly 67 fields; it is passed on as the
                    ' multiplier in the MTM formula.
                    Dim lintLotSizeCheck As Double = 1
                    ' Despite its name this holds the dealer multiplier read from field 66, not a
                    ' user id.
                    Dim lstrUsId As Double = 1
                    Dim lsbUsIdExchMkt As New System.Text.StringBuilder
                    lsbUsIdExchMkt.Append(lobjTempRecordHelper.getField(2, 4))  '' UserID
                    lsbUsIdExchMkt.Append("^")
                    lsbUsIdExchMkt.Append(lobjTempRecordHelper.getField(2, 2))  '' Exchange
                    lsbUsIdExchMkt.Append("^")
                    lsbUsIdExchMkt.Append(lobjTempRecordHelper.getField(2, 3))  '' Market
                    Dim lstrKey As String = lsbUsIdExchMkt.ToString()

                    Dim lintMarketId As Integer = lobjTempRecordHelper.getField(2, 3)

                    Dim lstrCMP As String = lobjTempRecordHelper.getField(2, 8)
                    Dim lstrMktLot As String
                    ' With 67 fields the lot size is divided by the dealer multiplier, e.g. lot
                    ' size 50 and multiplier 2 give 25.
                    If lobjTempRecordHelper.numberOfFields(2) = 67 Then
                        lintLotSizeCheck = CDbl(lobjTempRecordHelper.getField(2, 65)) 'LotSize
                        lstrUsId = CDbl(lobjTempRecordHelper.getField(2, 66)) ' Dealer Multiplier
                        lintLotSizeCheck /= lstrUsId
                    End If

                    ' Market lot comes from field 70, falling back to field 64 when field 70 is
                    ' missing or non-numeric; a blank result becomes "1".
                    lstrMktLot = lobjTempRecordHelper.getField(2, 70)
                    If lstrMktLot Is Nothing OrElse Not IsNumeric(lstrMktLot) Then
                        lstrMktLot = lobjTempRecordHelper.getField(2, 64)
                    End If
                    If lstrMktLot.Trim.Length = 0 Then
                        lstrMktLot = "1"
                    End If
                    ' Only keys registered in mobjRefreshTokenColl are processed.
                    If mobjRefreshTokenColl IsNot Nothing AndAlso mobjRefreshTokenColl.Contains(lstrKey) Then
                        Dim ldblOldMTM As Double
                        Dim ldblOldMTMPL As Double
                        Dim dblTotalCumMTM As Double = 0
                        Dim dblTotalCumMTMPL As Double = 0

                        ' Refreshes cached column indexes before they are used for searching and
                        ' reading cells.
                        InitializeColumnIndexes()
                        ' Returns every row, searched from row 0, whose CMP identifier column
                        ' equals the key.
                        Dim lArrRowIndex() As Integer = ctlInheritedList.FindTextMatchsInRange(lstrKey, 0, lintCMPIdentifierIndex)
                        If lArrRowIndex IsNot Nothing AndAlso lArrRowIndex.Length > 0 Then
                            ' Running totals start from the totals row's current values so only
                            ' the changed rows need adjusting.
                            dblTotalCumMTM = CDbl(ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount() - 1, lintMTMIndex))
                            dblTotalCumMTMPL = CDbl(ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount() - 1, lintMTMPLIndex))

                            For i As Integer = 0 To lArrRowIndex.Length - 1
                                Dim lintIndex As Integer = lArrRowIndex(i)
                                ' Rows with no open quantity and zero MTM are skipped, so a tick
                                ' does not touch them.
                                If (CheckLTPUpdateCondition(lintIndex, lstrCMP)) Then
                                    lblnUpdate = True

                                    ldblOldMTM = CDbl(ctlInheritedList.GetItemAt(lintIndex, lintMTMIndex))
                                    ldblOldMTMPL = CDbl(ctlInheritedList.GetItemAt(lintIndex, lintMTMPLIndex))
                                    ' Removes the row's old value before the update and adds the
                                    ' new one after, e.g. total 1000, old 200, new 250 gives 1050.
                                    dblTotalCumMTM = dblTotalCumMTM - ldblOldMTM
                                    dblTotalCumMTMPL = dblTotalCumMTMPL - ldblOldMTMPL

                                    UpdateColumnValuesForMBPData(lstrCMP, lintIndex, lstrMktLot, lintMarketId, lstrKey.ToString(), lintLotSizeCheck)

                                    ldblOldMTM = CDbl(ctlInheritedList.GetItemAt(lintIndex, lintMTMIndex))
                                    ldblOldMTMPL = CDbl(ctlInheritedList.GetItemAt(lintIndex, lintMTMPLIndex))

                                    dblTotalCumMTM = dblTotalCumMTM + ldblOldMTM
                                    dblTotalCumMTMPL = dblTotalCumMTMPL + ldblOldMTMPL
                                End If
                            Next
                        End If

                        ' The totals row is rewritten only when at least one row changed; currency
                        ' markets use 4 decimals, all others 2.
                        If lblnUpdate = True Then
                            If lintMarketId = MKT_CURRENCY_VALUE Then
                                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(dblTotalCumMTM, 4, TriState.True, TriState.UseDefault, TriState.UseDefault), ctlInheritedList.GetItemCount() - 1, lintMTMIndex, True)
                                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(dblTotalCumMTMPL, 4, TriState.True, TriState.UseDefault, TriState.UseDefault), ctlInheritedList.GetItemCount() - 1, lintMTMPLIndex, True)
                            Else
                                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(dblTotalCumMTM, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), ctlInheritedList.GetItemCount() - 1, lintMTMIndex, True)
                                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(dblTotalCumMTMPL, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), ctlInheritedList.GetItemCount() - 1, lintMTMPLIndex, True)
                            End If
                            ' Redraws only the totals row after both of its cells have been set.
                            ctlInheritedList.RefreshRow(ctlInheritedList.GetItemCount() - 1) ''This refresh will automatically fetch the formatting and other specific TFE things
                            ' The status bar shows the raw double, not the formatted value written
                            ' to the grid.
                            sbpNetMTM.Text = "Net MTM+PL = " + CStr(dblTotalCumMTMPL)
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure is logged and the tick is dropped; rows already updated in this
                    ' call keep their new values.
                    Trace.WriteLine("Error While refreshing MTM in netposition " & ex.Message.ToString())
                End Try

            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' True when the carry-forward quantity is numeric and non-zero, or is zero while the stored
    ''' MTM is numeric and non-zero, so a closed position still gets one update that resets its MTM
    ''' to 0; an empty quantity returns False.
    ''' </summary>
    Private Function CheckLTPUpdateCondition(ByVal pintSearchedIndex As Integer, ByVal pstrLTP As String) As Boolean

        Dim lstrCurrentQTY As String = ctlInheritedList.GetItemAt(pintSearchedIndex, lintCFQTYColIndx)
        Dim lstrOldMTM As String = ctlInheritedList.GetItemAt(pintSearchedIndex, lintMTMIndex)
        If (lstrCurrentQTY.Length > 0) AndAlso IsNumeric(lstrCurrentQTY.Trim) AndAlso CDbl(lstrCurrentQTY.Trim) <> 0 Then
            Return True
        ElseIf (lstrCurrentQTY.Length > 0) AndAlso IsNumeric(lstrCurrentQTY.Trim) AndAlso CDbl(lstrCurrentQTY.Trim) = 0 AndAlso IsNumeric(lstrOldMTM.Trim) AndAlso CDbl(lstrOldMTM.Trim) <> 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Recomputes one row's MTM and MTM+PL from the last traded price, its carry-forward average
    ''' price and quantity, and the PL column. Long positions use (LTP - CFAPR) and short ones
    ''' (CFAPR - LTP), times the absolute quantity and pdblMultiplier, and times the market lot
    ''' except for derivative and commodity markets. Example: long 10 at 100, LTP 105, lot 1,
    ''' multiplier 1 gives 50; with PL 20 the MTM column shows 30 and MTM+PL shows 50.
    ''' </summary>
    Private Sub UpdateColumnValuesForMBPData(ByVal pstrLTP As String, ByVal pintSearchedIndex As Integer, ByVal pstrMarketLot As String, ByVal pstrMarketID As String, ByVal pstrKey As String, ByVal pdblMultiplier As Double)
        Dim lstrCFAPR As String = ""
        Dim lstrCFQty As String = ""
        Dim ldblCFAPR, ldblCFQty, ldblMTM, ldblPL, ldblNetPL As Double
        Dim lobjListItem As Object
        ' Errors are swallowed silently, so a failure partway through can leave a row with some
        ' cells updated and others not.
        Try
            ldblMTM = 0

            With ctlInheritedList

                ' A missing row object leaves the row untouched.
                lobjListItem = .GetModelObject(pintSearchedIndex)

                If Not lobjListItem Is Nothing Then
                    lstrCFAPR = .GetValueOfObjectAt(lobjListItem, lintCFAPRColIndx)
                    lstrCFQty = .GetValueOfObjectAt(lobjListItem, lintCFQTYColIndx)
                    ldblCFAPR = CDbl(lstrCFAPR.Trim)
                    ldblCFQty = CDbl(lstrCFQty.Trim)

                    If .GetValueOfObjectAt(lobjListItem, lintMktColIndx) <> MKT_DERIVATIVE_VALUE AndAlso .GetValueOfObjectAt(lobjListItem, lintMktColIndx) <> MKT_COMMODITIES_VALUE Then
                        If ldblCFQty > 0 Then
                            ldblMTM = (CDbl(pstrLTP) - ldblCFAPR) * Math.Abs(ldblCFQty) * CDbl(pstrMarketLot) * pdblMultiplier
                        ElseIf ldblCFQty < 0 Then
                            ldblMTM = (ldblCFAPR - CDbl(pstrLTP)) * Math.Abs(ldblCFQty) * CDbl(pstrMarketLot) * pdblMultiplier
                        End If
                    Else
                        If ldblCFQty > 0 Then
                            ldblMTM = (CDbl(pstrLTP) - ldblCFAPR) * Math.Abs(ldblCFQty) * pdblMultiplier
                        ElseIf ldblCFQty < 0 Then
                            ldblMTM = (ldblCFAPR - CDbl(pstrLTP)) * Math.Abs(ldblCFQty) * pdblMultiplier
                        End If
                    End If

                    ' A blank PL cell counts as 0.
                    ldblPL = IIf(.GetValueOfObjectAt(lobjListItem, lintPLIndex).Length > 0, .GetValueOfObjectAt(lobjListItem, lintPLIndex).Trim, 0)
                    ' MTM excludes booked PL here; it is added back below, so MTM+PL equals the
                    ' gross mark-to-market.
                    ldblMTM = ldblMTM - ldblPL

                    ' A flat position forces both MTM and MTM+PL to 0, whatever the price or PL.
                    If ldblCFQty = 0 Then
                        ldblMTM = 0
                        ldblPL = 0
                    End If
                    ' Writes the tick price into the CMP column without refreshing yet; RefreshRow
                    ' below redraws the row once.
                    ctlInheritedList.SetModifiedValueToRecord(pstrLTP, pintSearchedIndex, lintCMPColIndx, False)
                    ' Remembers the latest price per key, overwriting any earlier one.
                    If mobjUniqueLTP_PerScrip.Contains(pstrKey) Then
                        mobjUniqueLTP_PerScrip(pstrKey) = pstrLTP
                    Else
                        mobjUniqueLTP_PerScrip.Add(pstrKey, pstrLTP)
                    End If
                    ldblNetPL = ldblMTM + ldblPL
                    ' The market id arrives as a string and is compared with MKT_CURRENCY_VALUE;
                    ' currency gets 4 decimals, other markets 2.
                    If pstrMarketID = MKT_CURRENCY_VALUE Then
                        ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblMTM, 4, TriState.True, TriState.UseDefault, TriState.UseDefault), pintSearchedIndex, lintMTMIndex, False)
                        ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblNetPL, 4, TriState.True, TriState.UseDefault, TriState.UseDefault), pintSearchedIndex, lintMTMPLIndex, False)
                    Else
                        ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblMTM, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), pintSearchedIndex, lintMTMIndex, False)
                        ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblNetPL, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), pintSearchedIndex, lintMTMPLIndex, False)
                    End If
                    ctlInheritedList.RefreshRow(pintSearchedIndex)
                End If

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marks cached column indexes as stale and, when either gblnLDBSelf or gblnLDBAll is set,
    ''' relists all positions.
    ''' </summary>
    Private Sub onColoPositonsChanged()
        mblnIsColResized = True

        If gblnLDBSelf OrElse gblnLDBAll Then
            ListNetPositions(False, True, "", "", "", Nothing, "")
        End If
    End Sub


    ''' <summary>
    ''' Resolves each logical column to its current grid index, mostly through the form's key map to
    ''' get the actual column name. DealerID, MTMPL, UniqueIdentifier and CMPIndentifier are looked
    ''' up by constant directly, and CMP also accepts the name "LTP". Does nothing unless
    ''' mblnIsColResized is set.
    ''' </summary>
    Private Sub InitializeColumnIndexes()
        If mblnIsColResized Then
            With Me.ctlInheritedList
                lintTokenColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.TOKEN, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintExchColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.EXCHANGE, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintMktColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.MARKET, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintUsIdColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.USERID, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintDealerIndex = .GetColumnIndex(KeyMaps.KeyMapConstants.DealerID)
                lintDelIntrColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.DELINTRA, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintBFQtyColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.BFQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintBFValColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.BFVAL, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintBFAPRColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.BFAVPR, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintCFAPRColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.CFAVPR, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintCFQTYColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.CFQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintCFVALColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.CFVAL, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintCMPColIndx = .GetColumnIndexForMultinames(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.CMP, ""), KeyMaps.FormColumnMap).ActualColumnName, "LTP")
                lintBQTYColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.BQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintBVALColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.BVAL, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintSQTYColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.SQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintSVALColIndx = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.SVAL, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintPLIndex = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.PROFITLOSS, ""), KeyMaps.FormColumnMap).ActualColumnName)

                lintMTMIndex = .GetColumnIndex(CType(MyBase.GetValue(KeyMaps.KeyMapConstants.M2M, ""), KeyMaps.FormColumnMap).ActualColumnName)
                lintMTMPLIndex = .GetColumnIndex(KeyMaps.KeyMapConstants.MTMPL)

                lintuniqueIndex = .GetColumnIndex(KeyMaps.KeyMapConstants.UniqueIdentifier)
                lintCMPIdentifierIndex = .GetColumnIndex(KeyMaps.KeyMapConstants.CMPIndentifier)
            End With
            ' Clearing the flag makes later calls cheap until the columns change again.
            mblnIsColResized = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the message was loaded whole or at least one existing row was
    ''' updated; inserts alone leave it False.
    ''' </summary>
    Private Function addUpdEntry(ByVal pstrMessage As String, ByVal pstrusId As String, ByVal pstrExch As String, ByVal pstrToken As String, Optional ByVal pblnIsNewRecord As Boolean = False, Optional ByVal pintMinusRecCntBy As Short = 2) As Boolean
        Dim i As Short, iCounter As Short

        addUpdEntry = False
        ' Locks the grid itself so batch updates do not overlap.
        SyncLock Me.ctlInheritedList
            Try
                lobjBroadRefRecordHelper = New RecordHelper(pstrMessage)
                ' A message whose header field (record 0, field 0) equals 1 is ignored and the
                ' result stays False.
                If CDbl(lobjBroadRefRecordHelper.getField(0, 0)) <> 1 Then
                    ' Messages with fewer than 5 records are ignored; data records start at index
                    ' 5.
                    If lobjBroadRefRecordHelper.numberOfRecords >= 5 Then
                        With ctlInheritedList
                            ' With at most one row present the whole message replaces the list
                            ' content, status data is fetched, and column headers are captured the
                            ' first time only.
                            If Me.ctlInheritedList.GetItemCount() <= 1 Then
                                .SetMessage(lobjBroadRefRecordHelper)
                                Me.FetchStatusData()
                                If mobjNetPosColHeaders Is Nothing Then
                                    mobjNetPosColHeaders = .GetColumnHeaders
                                End If
                                addUpdEntry = True
                            Else
                                Try
                                    Dim lintRowIndex As Integer = 0
                                    ' Layout and painting are suspended for the batch and always
                                    ' restored in Finally.
                                    .SuspendLayout()
                                    .BeginUpdate()

                                    InitializeColumnIndexes()

                                    lintRowIndex = Me.ctlInheritedList.GetItemCount() - 1
                                    lintItemPos = 0

                                    ' Last data record processed is the record count minus
                                    ' pintMinusRecCntBy; with 10 records and the default 2,
                                    ' records 5 through 8 are processed.
                                    lintActualRecCnt = lobjBroadRefRecordHelper.numberOfRecords - pintMinusRecCntBy

                                    For i = 5 To lintActualRecCnt
                                        lblnFound = False

                                        ' The same index is used as the field position in the
                                        ' record and as the grid column, so record fields must
                                        ' follow grid column order.
                                        lintItemPos = ctlInheritedList.FindTextMatchInRange(lobjBroadRefRecordHelper.getField(i, lintuniqueIndex), 0, lintuniqueIndex)
                                        If (lintItemPos > -1) Then
                                            lblnFound = True
                                        End If

                                        If lblnFound Then

                                            'Calculating total before replacing changed values with new corresponding values
                                            ClearALLTotalVariables()
                                            ' Totals are computed with the second argument True
                                            ' before the row is overwritten and False after it,
                                            ' bracketing the change.
                                            CalculateTotals(lintItemPos, True, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)

                                            With ctlInheritedList
                                                ' Field 3 of record 0 gives how many columns to
                                                ' copy.
                                                For iCounter = 0 To CDbl(lobjBroadRefRecordHelper.getField(0, 3)) - 1
                                                    ' Brought-forward columns, the live price and both
                                                    ' computed MTM columns are not overwritten by the
                                                    ' broadcast; MTM and MTM+PL are recomputed on the
                                                    ' next line.
                                                    If iCounter = lintBFQtyColIndx OrElse iCounter = lintBFValColIndx OrElse iCounter = lintBFAPRColIndx OrElse lintCMPColIndx = iCounter OrElse lintMTMIndex = iCounter OrElse lintMTMPLIndex = iCounter Then
                                                        Continue For
                                                    End If
                                                    .SetModifiedValueToRecord(lobjBroadRefRecordHelper.getField(i, iCounter), lintItemPos, iCounter, False)
                                                Next
                                            End With

                                            FetchLTPandCalculateMTMPL(pstrToken, pstrExch, lintItemPos, lobjBroadRefRecordHelper, i)

                                            addUpdEntry = True

                                            'Calculating total for new changed values.
                                            CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)

                                            .RefreshRow(lintItemPos)
                                        Else
                                            ' Records not found in the grid are inserted; totals
                                            ' are recomputed from scratch, and row 0 is refreshed
                                            ' with its focus and selection updated.
                                            ctlInheritedList.insertItem(lobjBroadRefRecordHelper, i, Nothing)
                                            ClearALLTotalVariables()
                                            CalculateTotals(0, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, True)
                                            ctlInheritedList.RefreshRow(0)
                                            If Me.ctlInheritedList.GetItemCount() > 0 Then
                                                ctlInheritedList.CheckSetNRemoveFocusNSelection(0, ctlInheritedList.SelectedIndices)
                                            End If
                                        End If

                                    Next

                                Catch ex As Exception
                                    Trace.WriteLine("Error in addupdentry " & ex.Message.ToString)
                                    ' Returns False on error, although rows processed before the
                                    ' failure keep their changes.
                                    addUpdEntry = False
                                Finally
                                    ' Runs even after an error so the grid never stays frozen.
                                    .stopFlicker = False
                                    .EndUpdate()
                                    .ResumeLayout()
                                End Try
                            End If
                        End With
                    End If

                End If

            Catch ex As Exception
                ' Errors raised before the batch starts are logged and also return False.
                Trace.WriteLine("Error in addupdentry " & ex.Message.ToString)
                addUpdEntry = False

            End Try
        End SyncLock
    End Function

End Class
