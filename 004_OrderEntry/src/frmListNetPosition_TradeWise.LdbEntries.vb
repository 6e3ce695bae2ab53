' Keeps the trade-wise net position list in step with position broadcast messages. Each message is
' split into records with RecordHelper, and each data record is matched against the existing rows
' by a composite key. A matched row is patched in place; an unmatched one is written to the local
' tables, read back and inserted as a new row. For patched rows, the carry-forward quantity comes
' from the record, and when an LTP is returned the market price, MTM and MTM-plus-P/L columns are
' recomputed. The form's column index fields, total accumulators and item position fields carry
' state from one step to the next.
Imports System.Text
Imports LocalDb
Imports LDB
Imports RecordSplitter
Imports ODLEvent
Imports ODLInterface
Imports RecordSplitter.RecordHelper
Imports ContractSelector
Imports Utilities
Partial Public Class frmListNetPosition_TradeWise
    Inherits GUI.cmpForm

#Region " Enumerations "


#End Region

#Region "Variables"

#End Region

#Region " addUpdEntryForLDB - add row in netposition if needed from broadcast "

    ''**************************************************************
    '''' FUNCTION NAME            : addUpdEntryForLDB
    '''' INPUT FROM PARAMETERS    : pstrMessage(Broadcast Data
    ''''                            pstrusId,
    ''''                            pstrExch,
    ''''                            pstrToken
    ''''                            pstrActualDataForSave
    ''''                            pstrWhereClause,
    ''''                            pintMinusRecCntBy
    '''' OUTPUT TO PARAMETERS     :
    '''' NATURE OF ROUTINE        :
    '''' DESCRIPTION   : checks whether record exists or not in netposition
    ''''                 which fetched through socket
    ''''                  if record exist then update the existing row
    ''''                  else insert new row in netposition
    ''**************************************************************/
    Private Function addUpdEntryForLDB(ByVal pstrMessage As String, _
                                       ByVal pstrusId As String, _
                                       ByVal pstrExch As String, _
                                       ByVal pstrToken As String, _
                                       ByVal pstrActualDataForSave As String, _
                                       ByVal pstrWhereClause As String, _
                                        Optional ByVal pintMinusRecCntBy As Short = 2) As Boolean

        ' Returns True when the first full load is applied or when at least one broadcast record
        ' patches an existing row. Inserting a new row does not set True, and any exception caught
        ' outside the per-record handlers sets False.
        Dim llngCntr As Short
        Dim lobjItem As System.Windows.Forms.ListViewItem
        Dim lintColCnt As Short
        Dim llstVWSortList As System.Collections.ArrayList
        Dim llngSortCounter, llngSelectCounter As Integer

        addUpdEntryForLDB = False
        ' The whole update runs under a lock on the list control, so two broadcasts cannot
        ' interleave their row lookups, inserts and total calculations on the same list.
        SyncLock ctlInheritedList
            Try
                lobjBroadRefRecordHelper = New RecordHelper(pstrMessage)
                'Changes  - No exception case for 828 comes and add it on netposition
                If (lobjBroadRefRecordHelper.getField(0, 0)) <> 1 Then
                    ' Records before index 5 are header records, so a message with fewer than five
                    ' records carries no rows and is ignored.
                    If lobjBroadRefRecordHelper.numberOfRecords() >= 5 Then
                        ' A list with at most one item has no data rows to match against, so the
                        ' whole message replaces the list contents instead of being merged row by
                        ' row.
                        If ctlInheritedList.Items.Count() <= 1 Then
                            ctlInheritedList.SetMessage(lobjBroadRefRecordHelper)
                            FetchStatusData()

                            ' Column headers are cached only on the first load and reused on later
                            ' calls.
                            If mobjNetPosColHeaders Is Nothing Then
                                mobjNetPosColHeaders = ctlInheritedList.GetColumnHeaders()
                            End If
                            ctlInheritedList.ApplyColorToListView(0)
                            addUpdEntryForLDB = True
                        Else
                            Try
                                ' The first field of the first data record must be non-empty;
                                ' otherwise the message is skipped without touching the list.
                                lstrFirstItem = lobjBroadRefRecordHelper.getField(5, 0)

                                If lstrFirstItem.Length > 0 Then
                                    lblnFound = False

                                    Try
                                        ' SuspendLayout and BeginUpdate are paired with EndUpdate
                                        ' and ResumeLayout in the Finally block, so the list is
                                        ' redrawn once after all records are merged, even when an
                                        ' exception occurs.
                                        ctlInheritedList.SuspendLayout()

                                        ctlInheritedList.BeginUpdate()

                                        ' Column positions such as token, exchange, market and the
                                        ' CF quantity are looked up again before each merge, and
                                        ' every getField call below depends on them.
                                        InitializeColumnIndexes()
                                        lintItemPos = 0

                                        ' The last pintMinusRecCntBy records are left out of the
                                        ' loop. For example, with 8 records and the default of 2,
                                        ' the last index is 6, so records 5 and 6 are merged.
                                        lintActualRecCnt = lobjBroadRefRecordHelper.numberOfRecords() - pintMinusRecCntBy

                                        For llngCntr = 5 To lintActualRecCnt

                                            lstrSearchKey = New StringBuilder
                                            lstrToken = New StringBuilder
                                            lblnFound = False
                                            lstrDelIntra = lobjBroadRefRecordHelper.getField(llngCntr, lintDelIntrColIndx)
                                            lstrExch = lobjBroadRefRecordHelper.getField(llngCntr, lintExchColIndx)
                                            lstrMarket = lobjBroadRefRecordHelper.getField(llngCntr, lintMktColIndx)
                                            lstrUsId = lobjBroadRefRecordHelper.getField(llngCntr, lintUsIdColIndx)

                                            ' A dealer index of 0 or less means there is no dealer
                                            ' column, so the dealer part of the key is left empty;
                                            ' a literal NULL from the broadcast is treated the
                                            ' same way.
                                            If lintDealerIndex > 0 Then
                                                lstrDealer = lobjBroadRefRecordHelper.getField(llngCntr, lintDealerIndex)
                                                If lstrDealer.Trim.ToUpper = "NULL" Then
                                                    lstrDealer = ""
                                                End If
                                            Else
                                                lstrDealer = ""
                                            End If
                                            ' The key has the form
                                            ' token^exchange^market^user^delivery-intraday^dealer,
                                            ' for example 123^1^2^U1^D^ with an empty dealer. A
                                            ' row matches only if one of its cells holds exactly
                                            ' this text.
                                            lstrSearchKey.Append(lobjBroadRefRecordHelper.getField(llngCntr, lintTokenColIndx).Trim).Append("^").Append(Trim(lstrExch)).Append("^").Append(Trim(lstrMarket)).Append("^").Append(Trim(lstrUsId)).Append("^").Append(Trim(lstrDelIntra)).Append("^").Append(Trim(lstrDealer))

                                            ' FindItemWithText searches subitems from row 0 and
                                            ' needs an exact match rather than a prefix match, so
                                            ' only the row holding the full key is found.
                                            lobjItem = ctlInheritedList.FindItemWithText(lstrSearchKey.ToString, True, 0, False)
                                            If Not lobjItem Is Nothing Then
                                                lintItemPos = lobjItem.Index
                                                lblnFound = True
                                            End If

                                            If lblnFound Then
                                                'Record found
                                                Try

                                                    ClearALLTotalVariables()
                                                    ' Totals are recalculated twice around the
                                                    ' overwrite: first with the second argument True
                                                    ' against the row's old values, then again with
                                                    ' False after the new values are written.
                                                    CalculateTotals(lintItemPos, True, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, _
                                                                        ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)
                                                    ' ItemToFreeze and stopFlicker are set while the row
                                                    ' is rewritten and are cleared after colouring. The
                                                    ' outer Finally block also resets stopFlicker if an
                                                    ' exception occurs.
                                                    ctlInheritedList.ItemToFreeze = ctlInheritedList.Items(lintItemPos)
                                                    With ctlInheritedList
                                                        .stopFlicker = True
                                                        ' The column count comes from the fourth field of
                                                        ' the first header record. The brought-forward
                                                        ' quantity, value and average price columns keep
                                                        ' their current values. CMP, MTM and MTM-plus-P/L
                                                        ' are skipped because FetchLTPandCalculateMTMPL
                                                        ' recomputes them.
                                                        For lintColCnt = 0 To CInt(lobjBroadRefRecordHelper.getField(0, 3)) - 1
                                                            If lintColCnt <> lintBFQtyColIndx AndAlso lintColCnt <> lintBFValColIndx AndAlso lintColCnt <> lintBFAPRColIndx AndAlso lintCMPColIndx <> lintColCnt AndAlso lintMTMIndex <> lintColCnt AndAlso lintMTMPLIndex <> lintColCnt Then
                                                                .Items(lintItemPos).SubItems(lintColCnt).Text = lobjBroadRefRecordHelper.getField(llngCntr, lintColCnt)
                                                            End If
                                                        Next
                                                    End With
                                                    ' The price lookup uses the token and exchange
                                                    ' passed to this method, not the values read from
                                                    ' the current record.
                                                    FetchLTPandCalculateMTMPL(pstrToken, pstrExch, lintItemPos, lobjBroadRefRecordHelper, llngCntr)


                                                    addUpdEntryForLDB = True


                                                    CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, _
                                                        lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)

                                                    With ctlInheritedList
                                                        .ApplyColorToListView(lintItemPos)
                                                        .ItemToFreeze = Nothing
                                                        .stopFlicker = False
                                                    End With
                                                Catch objExp As Exception
                                                    Trace.WriteLine("Error in addupdentryForLDB for:-" + lstrSearchKey.ToString() + objExp.Message.ToString())
                                                Finally
                                                    ' The Finally block queues the raw data to the net
                                                    ' position insert queue whenever a match is found,
                                                    ' even if updating the row failed.
                                                    Trace.WriteLine("Rec found and send for insert-" & pstrActualDataForSave)
                                                    gfrmMDIMain.addDataIntoNetPosInsertQue(pstrActualDataForSave)
                                                End Try
                                            Else  'Record not found insert new rec
                                                Try
                                                    Trace.WriteLine("Not Found in NetPos-" + lstrSearchKey.ToString())
                                                    Trace.WriteLine("Rec Not found in netpos" & pstrActualDataForSave)

                                                    ' An unmatched record is first stored in the local
                                                    ' tables. The header data for pstrWhereClause is
                                                    ' then processed again, and its record 5 becomes the
                                                    ' new row.
                                                    gfrmMDIMain.insertDataIntoTables(pstrActualDataForSave, "82")
                                                    mobjNetPositionScreen.ProcessHeaderData(pstrWhereClause, Nothing)
                                                    Dim lobjFullDataRcdHlpr As New RecordSplitter.RecordHelper(mobjNetPositionScreen.FullData)
                                                    ' The row is inserted at lintItemPos. This is 0 if
                                                    ' no earlier record in this message matched, or else
                                                    ' the index of the last matched row.
                                                    lvitem = ctlInheritedList.Items.Insert(lintItemPos, lobjFullDataRcdHlpr.getField(5, 0))

                                                    With ctlInheritedList
                                                        .stopFlicker = True
                                                        .ItemToFreeze = lvitem
                                                        ' Column 0 supplies the item text, so only columns 1
                                                        ' onward are added as subitems from the same record.
                                                        For lintColCnt = 1 To lobjFullDataRcdHlpr.getRecord(5).Length() - 1
                                                            .Items(lintItemPos).SubItems.Add(lobjFullDataRcdHlpr.getField(5, lintColCnt))
                                                        Next
                                                    End With

                                                    ClearALLTotalVariables()
                                                    ' The last argument is True here, unlike the update
                                                    ' path, so the total calculation can tell that a new
                                                    ' row was added.
                                                    CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, _
                                                    lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, True)

                                                    With ctlInheritedList
                                                        .ApplyColorToListView(lintItemPos)
                                                        .ItemToFreeze = Nothing
                                                        .stopFlicker = False
                                                    End With

                                                    If ctlInheritedList.Items.Count > 0 Then

                                                        ' Selected indexes are copied to a separate list
                                                        ' before any are cleared, so clearing Selected does
                                                        ' not change the collection while it is being read.
                                                        llstVWSortList = New ArrayList()
                                                        For llngSelectCounter = 0 To ctlInheritedList.SelectedItems.Count - 1
                                                            llstVWSortList.Add(ctlInheritedList.SelectedItems(llngSelectCounter).Index)
                                                        Next

                                                        For llngSortCounter = 0 To llstVWSortList.Count - 1
                                                            ctlInheritedList.Items.Item(llstVWSortList(llngSortCounter)).Selected = False
                                                            ctlInheritedList.Items.Item(llstVWSortList(llngSortCounter)).Focused = False
                                                        Next llngSortCounter

                                                        ' Only the new row stays focused and selected after
                                                        ' an insert.
                                                        ctlInheritedList.Items(lintItemPos).Focused = True
                                                        ctlInheritedList.Items(lintItemPos).Selected = True

                                                        ' The totals row index is set to the last item,
                                                        ' because the insert shifts rows down by one.
                                                        ctlInheritedList.RowIndexOfTotals = ctlInheritedList.Items.Count - 1

                                                    End If
                                                    ' The open message for the new row uses the token
                                                    ' and exchange parameters together with the market
                                                    ' from the current record.
                                                    SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & lstrMarket)

                                                Catch objExp As Exception
                                                    Trace.WriteLine("Error in addupdentryForLDB for:-" + lstrSearchKey.ToString() + objExp.Message.ToString())
                                                End Try
                                            End If
                                        Next

                                    Catch objExp As Exception
                                        Trace.WriteLine("Error in addupdentryForLDB :-" + objExp.Message.ToString())
                                        addUpdEntryForLDB = False
                                    Finally
                                        ctlInheritedList.stopFlicker = False
                                        ctlInheritedList.EndUpdate()
                                        ctlInheritedList.ResumeLayout()
                                        ' The string builders are released after the loop; a new
                                        ' pair is created for each record.
                                        lstrSearchKey = Nothing
                                        lstrToken = Nothing
                                    End Try
                                End If
                            Catch objExp As Exception
                                Trace.WriteLine("Error in addupdentryForLDB :-" + objExp.Message.ToString())
                                addUpdEntryForLDB = False
                            End Try
                        End If
                    End If
                End If
            Catch objExp As Exception
                Trace.WriteLine("Error in addupdentryForLDB :-" + objExp.Message.ToString())
                addUpdEntryForLDB = False

            End Try
        End SyncLock
    End Function

#End Region

#Region "FetchLTPandCalculateMTMPL - Fetch LTP from socket response"
    ''**************************************************************
    '''' FUNCTION NAME            : FetchLTPandCalculateMTMPL
    '''' INPUT FROM PARAMETERS    : pstrToken - token
    ''''                            pstrExchId - exchange id
    ''''                            pintItemIndx - item position in netposition
    ''''                            pobjRecordHelper - record helper object
    ''''                            pintRecIndx - record position in recordhelper object
    '''' OUTPUT TO PARAMETERS     :
    '''' NATURE OF ROUTINE        :
    '''' DESCRIPTION   : This function fetch data from socket and
    ''''                 send for mtm pl calculations.
    ''**************************************************************/
    Private Sub FetchLTPandCalculateMTMPL(ByVal pstrToken As String, _
                                           ByVal pstrExchId As String, _
                                           ByVal pintItemIndx As Short, _
                                           ByVal pobjRecordHelper As RecordHelper, _
                                           ByVal pintRecIndx As Short)

        ' Reads the carry-forward quantity from the broadcast record into the row. When an LTP can
        ' be fetched, it passes that quantity to CalculateMTMPL and saves the row index and
        ' quantity in mintUpdateItemIndex and mintCFQTY. Any exception is swallowed, and the
        ' caller gets no signal.
        Dim ldblLTP As Double
        Dim llngCFQty As Long
        Dim lstrMarket As String
        Dim llngMarketId As Double
        Dim lobjLTPStruct As CurrentMarketByPrice.structLTPValues
        Dim ldblCmp As Double
        Try
            ' The market is read from the row already in the list, not from the broadcast record.
            lstrMarket = ctlInheritedList.Items(pintItemIndx).SubItems(lintMktColIndx).Text
            llngMarketId = 0
            ldblLTP = 0
            ldblCmp = 0
            llngCFQty = 0
            ' CLng raises an error on a non-numeric CF quantity, and the Catch below then ends the
            ' method before the row is changed.
            llngCFQty = CLng(pobjRecordHelper.getField(pintRecIndx, lintCFQTYColIndx))

            ' An LTP is fetched only when gblnLDBSelf or gblnLDBAll is set. Otherwise ldblLTP
            ' stays 0 and the price columns are left as they are.
            If gblnLDBSelf OrElse gblnLDBAll Then
                lobjLTPStruct = CurrentMarketByPrice.GetLTP(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, _
                                            pstrExchId, lstrMarket, pstrToken, gblnLDBSelf)
                ldblLTP = lobjLTPStruct.LTP


            End If
            ' The CF quantity column is written before the price check, so it is updated even when
            ' no LTP is available.
            ctlInheritedList.Items(pintItemIndx).SubItems(lintCFQTYColIndx).Text = llngCFQty
            ldblCmp = ctlInheritedList.Items(pintItemIndx).SubItems(lintCMPColIndx).Text
            ' An LTP of 0 means there is no live price, so MTM and the saved row state are left
            ' unchanged.
            If ldblLTP = 0 Then 'No live price available
            Else
                If lstrMarket = Constants.General.MKT_CURRENCY_VALUE Then
                    ldblCmp *= 1000000
                Else
                    ldblCmp *= 10000
                End If
                ' mintUpdateItemIndex and mintCFQTY are saved only after a recalculation, so they
                ' always refer to the last row whose MTM was computed.
                CalculateMTMPL(pstrExchId, lstrMarket, ldblLTP, pintItemIndx, llngCFQty)
                mintUpdateItemIndex = pintItemIndx
                mintCFQTY = llngCFQty
            End If

        Catch objEx As Exception

        End Try

    End Sub

#End Region

#Region "CalculateMTMPL - Calculate MTM and PL"
    ''**************************************************************
    '''' FUNCTION NAME            : CalculateMTMPL
    '''' INPUT FROM PARAMETERS    : pstrExchId - exchange id
    ''''                            pstrMktid - market id
    ''''   pdblLTP - ltp from socket
    ''''   pintItemIndx - item position
    ''''   pintCFQTY - CFQTY
    '''' OUTPUT TO PARAMETERS     :
    '''' NATURE OF ROUTINE        :
    '''' DESCRIPTION   : Calculates mtm and pls
    ''**************************************************************/
    Private Sub CalculateMTMPL(ByVal pstrExchId As String, _
                               ByVal pstrMktid As String, _
                               ByVal pdblLTP As Double, _
                               ByVal pintItemIndx As Short, _
                                ByVal pintCFQTY As Long)

        ' Converts the raw LTP into a display price. It computes MTM as the price gain on the
        ' carry-forward quantity minus the row's P/L, then writes CMP, MTM and MTM plus P/L back
        ' to the row. Any exception leaves the columns written so far in place.
        Dim ldblCFMkTMNTM As Double
        Try


            ldblCFMkTMNTM = 0
            ' The P/L text is used in arithmetic as it stands, so VB converts it to Double
            ' implicitly; a non-numeric value raises an error, which is caught below.
            Dim lstrPL As String = ctlInheritedList.Items(pintItemIndx).SubItems(lintPLIndex).Text
            If pstrMktid = Constants.General.MKT_CURRENCY_VALUE Then
                ' For currency, the raw LTP is multiplied by 0.001 and divided by the broadcast
                ' lot. For example, 75000 with a lot of 1 becomes 75.
                pdblLTP = (pdblLTP * 0.001) / mlngBroadLot
                If pintCFQTY <> 0 Then
                    ' The sign of the quantity selects the direction of the price difference. A
                    ' short position with qty -10 gives (apr - ltp) * 10, which equals (ltp - apr)
                    ' * -10, so both branches match the signed formula used for other markets.
                    If pintCFQTY > 0 Then
                        ' Worked example: with ltp 75, apr 74, qty 10, lot 1 and P/L 3, the result
                        ' is (1 * 10 * 1) - 3 = 7.
                        ldblCFMkTMNTM = (((pdblLTP - mdblCfApr) * Math.Abs(pintCFQTY)) * (mlngBroadLot)) - lstrPL
                    Else
                        ldblCFMkTMNTM = (((mdblCfApr - pdblLTP) * Math.Abs(pintCFQTY)) * (mlngBroadLot)) - lstrPL
                    End If
                Else
                    ldblCFMkTMNTM = 0
                End If
                ' Currency prices and amounts are shown with four decimals and a leading zero, for
                ' example 0.5000.
                ctlInheritedList.Items(pintItemIndx).SubItems(lintCMPColIndx).Text = FormatNumber(pdblLTP, 4, TriState.True)
                ctlInheritedList.Items(pintItemIndx).SubItems(lintMTMIndex).Text = FormatNumber(ldblCFMkTMNTM, 4, TriState.True)
                ' MTM plus P/L adds the P/L back, so it equals the pure price gain; in the example
                ' above, 7 + 3 = 10.
                ldblMTMPL = ldblCFMkTMNTM + lstrPL
                ctlInheritedList.Items(pintItemIndx).SubItems(lintMTMPLIndex).Text = FormatNumber(ldblMTMPL, 4, TriState.True)
            Else
                ' Other markets scale by 0.0001 before dividing by the lot. For example, 1234500
                ' with a lot of 1 gives 123.45.
                pdblLTP = (pdblLTP * 0.0001) / mlngBroadLot
                If pintCFQTY <> 0 Then
                    ' Every combination except NSE derivatives multiplies by the broadcast lot as
                    ' well as the signed quantity.
                    If pstrExchId <> Constants.General.EX_NSE_VALUE OrElse pstrMktid <> Constants.General.MKT_DERIVATIVE_VALUE Then


                        ldblCFMkTMNTM = (((pdblLTP - mdblCfApr) * pintCFQTY * mlngBroadLot) - CDbl(lstrPL))
                    Else
                        ' For NSE derivatives, the lot is left out. For example, ltp 123.45, apr
                        ' 120, qty -50 and P/L 0 give 3.45 * -50 = -172.5.
                        ldblCFMkTMNTM = (((pdblLTP - mdblCfApr) * pintCFQTY) - CDbl(lstrPL))
                    End If


                Else
                    ldblCFMkTMNTM = 0
                End If

                ' Non-currency values are shown with two decimals.
                ctlInheritedList.Items(pintItemIndx).SubItems(lintCMPColIndx).Text = FormatNumber(pdblLTP, 2, TriState.True)
                ctlInheritedList.Items(pintItemIndx).SubItems(lintMTMIndex).Text = FormatNumber(ldblCFMkTMNTM, 2, TriState.True)
                ldblMTMPL = ldblCFMkTMNTM + lstrPL
                ctlInheritedList.Items(pintItemIndx).SubItems(lintMTMPLIndex).Text = FormatNumber(ldblMTMPL, 2, TriState.True)
            End If
        Catch objEx As Exception

        End Try

    End Sub

#End Region

End Class
