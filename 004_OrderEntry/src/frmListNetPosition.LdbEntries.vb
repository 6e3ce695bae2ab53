' Merges live broadcast net-position messages into the grid ctlInheritedList and recomputes totals
' and mark-to-market figures for each row it touches. addUpdEntryForLDB parses the message. If the
' grid is nearly empty, it loads the whole message; otherwise it matches each data record to a
' grid row by a composite key. Matched rows are overwritten and passed to
' FetchLTPandCalculateMTMPL, which fetches the last traded price and hands it to CalculateMTMPL to
' fill the price, MTM and MTMPL columns. Unmatched records are stored, re-read through the screen
' object and inserted as new rows. All grid changes run under a lock on ctlInheritedList and use
' form-level fields such as column indexes, totals, lot size and average price.
#Region " Imports "

Imports Constants.ScreenUpdate
Imports Utilities
Imports System.Text

#End Region

Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm

#Region "Variable declarations"

#End Region

#Region "New UI Activity methods added"

    'Add record into Netpos
    Private Function addUpdEntryForLDB(ByVal pstrMessage As String, _
                                       ByVal pstrusId As String, _
                                       ByVal pstrExch As String, _
                                       ByVal pstrToken As String, _
                                       ByVal pstrActualDataForSave As String, _
                                       ByVal pstrWhereClause As String, _
                                       Optional ByVal pintMinusRecCntBy As Short = 2) As Boolean

        ' The result stays False unless the grid is loaded whole or at least one existing row is
        ' updated; the not-found insert path never sets it.
        addUpdEntryForLDB = False

        ' Locking the grid keeps row positions found below valid while rows are written by this
        ' method.
        SyncLock ctlInheritedList
            Try
                ' The parsed message is kept in the form field lobjBroadRefRecordHelper rather
                ' than a local.
                lobjBroadRefRecordHelper = New RecordSplitter.RecordHelper(pstrMessage)
                ' Messages whose first field is 1 are skipped and the function returns False;
                ' records 0 to 4 are header records, so at least five records are needed.
                If lobjBroadRefRecordHelper.getField(0, 0) <> 1 Then
                    If lobjBroadRefRecordHelper.numberOfRecords >= 5 Then
                        ' With at most one row in the grid, the message replaces the list contents
                        ' instead of being merged; column headers are captured only on the first
                        ' such load.
                        If ctlInheritedList.GetItemCount <= 1 Then
                            ctlInheritedList.SetMessage(lobjBroadRefRecordHelper)
                            FetchStatusData()
                            If mobjNetPosColHeaders Is Nothing Then
                                mobjNetPosColHeaders = ctlInheritedList.GetColumnHeaders
                            End If
                            ctlInheritedList.RefreshRow(0)
                            addUpdEntryForLDB = True
                            Exit Function
                        End If
                        Try
                            ' These are undone in the outer Finally, which always runs, so the
                            ' grid redraws even after an error.
                            ctlInheritedList.SuspendLayout()
                            ctlInheritedList.BeginUpdate()
                            InitializeColumnIndexes()

                            lintItemPos = 0
                            ' Data records run from index 5 to numberOfRecords minus
                            ' pintMinusRecCntBy; with 9 records and the default of 2 the loop
                            ' visits 5, 6 and 7.
                            lintActualRecCnt = lobjBroadRefRecordHelper.numberOfRecords - pintMinusRecCntBy
                            For mintItemIndex As Short = 5 To lintActualRecCnt
                                lstrSearchKey = New StringBuilder
                                lstrToken = New StringBuilder

                                lstrDelIntra = lobjBroadRefRecordHelper.getField(mintItemIndex, lintDelIntrColIndx)
                                lstrExch = lobjBroadRefRecordHelper.getField(mintItemIndex, lintExchColIndx)
                                lstrMarket = lobjBroadRefRecordHelper.getField(mintItemIndex, lintMktColIndx)
                                lstrUsId = lobjBroadRefRecordHelper.getField(mintItemIndex, lintUsIdColIndx)
                                'Dealer Fields for CrossCCY changes
                                If lintDealerIndex > 0 Then
                                    ' A dealer column is used only when its index is positive; a
                                    ' trimmed value of NULL in any case counts as no dealer, so
                                    ' such rows key like rows without a dealer.
                                    lstrDealer = lobjBroadRefRecordHelper.getField(mintItemIndex, lintDealerIndex)
                                    If lstrDealer.Trim().ToUpper = "NULL" Then
                                        lstrDealer = ""
                                    End If
                                Else
                                    lstrDealer = ""
                                End If

                                ' The key is token^exchange^market^user^delivery/intraday^dealer,
                                ' each part trimmed, e.g. 1234^1^2^U1^D^ with no dealer; it must
                                ' match the grid's unique column exactly.
                                lstrSearchKey.Append(lobjBroadRefRecordHelper.getField(mintItemIndex, lintTokenColIndx).Trim).Append("^")
                                lstrSearchKey.Append(Trim(lstrExch)).Append("^")
                                lstrSearchKey.Append(Trim(lstrMarket)).Append("^")
                                lstrSearchKey.Append(Trim(lstrUsId)).Append("^")
                                lstrSearchKey.Append(Trim(lstrDelIntra)).Append("^")
                                lstrSearchKey.Append(Trim(lstrDealer))

                                lblnFound = False
                                ' The scan starts at row 0 on column lintuniqueIndex and gives a
                                ' negative position when nothing matches.
                                lintItemPos = ctlInheritedList.FindTextMatchInRange(lstrSearchKey.ToString, 0, lintuniqueIndex)
                                If lintItemPos >= 0 Then
                                    lblnFound = True
                                End If
                                If lblnFound Then
                                    Try
                                        ' Totals are calculated with True on the old row and with
                                        ' False after the update, bracketing the change to this
                                        ' one row.
                                        ClearALLTotalVariables()
                                        CalculateTotals(lintItemPos, True, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)

                                        With ctlInheritedList
                                            .stopFlicker = True
                                            ' Field (0,3) gives the column count to copy; price,
                                            ' MTM and MTMPL are skipped because
                                            ' FetchLTPandCalculateMTMPL writes them from the
                                            ' traded price.
                                            For lintCnt As Short = 0 To (CInt(lobjBroadRefRecordHelper.getField(0, 3)) - 1)
                                                'with broadcast message we get all the data but we shuold set only those fields which are 
                                                'displayed,hence this comparision
                                                If lintCnt <> lintBFQtyColIndx AndAlso lintCnt <> lintBFValColIndx AndAlso lintCnt <> lintBFAPRColIndx AndAlso _
                                                 lintCMPColIndx <> lintCnt AndAlso lintMTMIndex <> lintCnt AndAlso lintMTMPLIndex <> lintCnt Then
                                                    .SetModifiedValueToRecord(lobjBroadRefRecordHelper.getField(mintItemIndex, lintCnt), lintItemPos, lintCnt, False)
                                                End If
                                            Next
                                        End With

                                        ' The price lookup uses the caller's token and exchange,
                                        ' while the quantity comes from record mintItemIndex.
                                        FetchLTPandCalculateMTMPL(pstrToken, pstrExch, lintItemPos, lobjBroadRefRecordHelper, mintItemIndex)
                                        addUpdEntryForLDB = True

                                        CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, False)
                                        ctlInheritedList.RefreshRow(lintItemPos)
                                    Catch ex As Exception
                                        Trace.WriteLine("Error in addupdentryForLDB for:-" & lstrSearchKey.ToString & ex.Message.ToString)
                                    Finally
                                        ' Being in Finally, the raw data is queued for saving
                                        ' whether or not the row update succeeded.
                                        Trace.WriteLine("Rec found and send for insert-" & pstrActualDataForSave)
                                        gfrmMDIMain.addDataIntoNetPosInsertQue(pstrActualDataForSave)
                                    End Try
                                Else
                                    Try
                                        Trace.WriteLine("Not Found in NetPos-" & lstrSearchKey.ToString)

                                        Trace.WriteLine("Rec Not found in netpos" & pstrActualDataForSave)
                                        'With this rec we wont get all the fields required  tobe dispalyed for each row 
                                        'So cal from Sp
                                        gfrmMDIMain.insertDataIntoTables(pstrActualDataForSave, "82")
                                        ' After storing the record with code "82", the screen
                                        ' object re-reads the rows selected by pstrWhereClause,
                                        ' giving the new row every displayed column.
                                        mobjNetPositionScreen.ProcessHeaderData(pstrWhereClause, Nothing)
                                        ' This local shadows the form field only inside this
                                        ' block, so the loop keeps reading the original broadcast.
                                        Dim lobjBroadRefRecordHelper As New RecordSplitter.RecordHelper(mobjNetPositionScreen.FullData)
                                        ' Insertion starts at record 5 of the re-read data, the
                                        ' same header offset as the broadcast.
                                        ctlInheritedList.insertItem(lobjBroadRefRecordHelper, 5, Nothing)
                                        ClearALLTotalVariables()
                                        ' lintItemPos still holds the negative not-found position
                                        ' here.
                                        CalculateTotals(lintItemPos, False, lintTotalBQTY, ldblTotalBVAL, lintTotalSQTY, ldblTotalSVAL, lintTotalCFQTY, ldblTotalCFVAL, ldblTotalPL, ldblTotalMTM, ldblTotalMTMPL, True)
                                        ctlInheritedList.RefreshRow(lintItemPos)
                                        If ctlInheritedList.GetItemCount > 0 Then
                                            ' Focus and selection are reset and the totals row
                                            ' index moves to the last row, since an insertion
                                            ' shifts it.
                                            ctlInheritedList.CheckSetNRemoveFocusNSelection(lintItemPos, ctlInheritedList.SelectedIndices())
                                            ctlInheritedList.RowIndexOfTotals = ctlInheritedList.GetItemCount - 1
                                        End If
                                        ' The open message joins the caller's token and exchange
                                        ' with this record's market using ^.
                                        SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & lstrMarket)
                                    Catch ex As Exception
                                        Trace.WriteLine("Error in addupdentryForLDB for:-" & lstrSearchKey.ToString & ex.Message.ToString)
                                    End Try
                                End If
                            Next
                        Catch ex As Exception
                            Trace.WriteLine("Error in addupdentryForLDB :-" & ex.Message.ToString)
                            ' An error outside the per-record handlers ends the loop and turns the
                            ' result False even if earlier rows were updated; errors inside a
                            ' record's own Try skip only that record.
                            addUpdEntryForLDB = False
                        Finally
                            ' stopFlicker is reset on every exit although only the found path sets
                            ' it.
                            ctlInheritedList.stopFlicker = False
                            ctlInheritedList.EndUpdate()
                            ctlInheritedList.ResumeLayout()
                            lstrSearchKey = Nothing
                            lstrToken = Nothing
                        End Try
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in addupdentryForLDB :-" & ex.Message.ToString)
                addUpdEntryForLDB = False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Brings one grid row's quantity and price-based columns up to date. The market comes from the
    ''' grid row and the carried-forward quantity from broadcast record pintRecIndx; the quantity is
    ''' written even when no price is fetched. A price is fetched only when gblnLDBSelf or
    ''' gblnLDBAll is set. Any exception, such as a failed CInt on non-numeric token, exchange or
    ''' market text, is swallowed and can leave the row partly updated.
    ''' </summary>
    Private Sub FetchLTPandCalculateMTMPL(ByVal pstrToken As String, _
                                          ByVal pstrExchId As String, _
                                          ByVal pintItemIndx As Short, _
                                          ByVal pobjRecordHelper As RecordSplitter.RecordHelper, _
                                          ByVal pintRecIndx As Short)

        Try
            Dim ldblLCP As Double
            Dim lstrMktId As String
            Dim ldblLtp As Double
            Dim ldblCMP As Double
            Dim ldblMTM As Double
            Dim ldblMTMPLValue As Double
            Dim lintCFQty As Long
            Dim lstructLTPValue As LDB.CurrentMarketByPrice.structLTPValues
            Dim lobjModelObject As Object = ctlInheritedList.GetModelObject(pintItemIndx)

            lstrMktId = ctlInheritedList.GetValueOfObjectAt(lobjModelObject, lintMktColIndx)
            ldblLCP = 0
            lintCFQty = 0
            ldblLtp = 0
            ldblCMP = 0
            ldblMTM = 0
            ldblMTMPLValue = 0


            'intcfqty should be taken from broadcast mesage only
            lintCFQty = pobjRecordHelper.getField(pintRecIndx, lintCFQTYColIndx)

            ' GetLTP takes exchange, market and token as integers; gblnLDBSelf is passed as the
            ' last argument.
            If gblnLDBSelf OrElse gblnLDBAll Then
                lstructLTPValue = LDB.CurrentMarketByPrice.GetLTP(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, CInt(pstrExchId), CInt(lstrMktId), CInt(pstrToken), gblnLDBSelf)
                ldblLtp = lstructLTPValue.LTP
            End If

            ctlInheritedList.SetModifiedValueToRecord(lintCFQty, pintItemIndx, lintCFQTYColIndx, False)

            'Calculate MTMPL on ClosingAvrage Price
            ldblCMP = ctlInheritedList.GetValueOfObjectAt(lobjModelObject, lintCMPColIndx)

            ' A zero price, whether unfetched or returned as zero, leaves the price, MTM and MTMPL
            ' columns with their old values.
            If ldblLtp <> 0 Then


                If lstrMktId = Constants.General.MKT_CURRENCY_VALUE Then
                    ldblCMP = ldblCMP * 1000000
                Else
                    ldblCMP = ldblCMP * 10000
                End If
                CalculateMTMPL(pstrExchId, lstrMktId, ldblLtp, pintItemIndx, lintCFQty)
                ' The updated row index and quantity are kept in form fields after this call.
                mintUpdateItemIndex = pintItemIndx
                mintCFQTY = lintCFQty
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Converts a raw traded price to display units and derives one row's MTM and MTMPL. The
    ''' average price mdblCfApr and lot size mlngBroadLot are form fields read as they stand. PL is
    ''' read from the row as text and converted implicitly in the arithmetic. MTMPL is the
    ''' position's gross gain at this price and MTM is that gain less PL; errors are swallowed.
    ''' </summary>
    Private Sub CalculateMTMPL(ByVal pstrExchId As String, ByVal pstrMktid As String, ByVal pdblLTP As Double, ByVal pintItemIndx As Short, ByVal pintCFQTY As Long)
        Try
            Dim ldblMTMPLTmp As Double 'Temp variable to hold back MTMPL value
            Dim lstrPL As String 'Copy of PL value as string using GetItemAt

            ldblMTMPLTmp = 0
            lstrPL = ctlInheritedList.GetItemAt(pintItemIndx, lintPLIndex)
            'Add condition CURRENCY
            If pstrMktid = Constants.General.MKT_CURRENCY_VALUE Then
                ' Currency prices are scaled by 0.001 and divided by the lot: raw 75000000 with
                ' lot 1000 gives 75.
                pdblLTP = pdblLTP * 0.001 / mlngBroadLot
                If pintCFQTY <> 0 Then
                    ' Both branches equal (price minus average) times signed quantity times lot:
                    ' price 75, average 74.5, quantity 2, lot 1000 gives 1000, and with PL 200 MTM
                    ' is 800.
                    If pintCFQTY > 0 Then 'cash tab order count >0 for long position
                        ldblMTMPLTmp = ((pdblLTP - mdblCfApr) * System.Math.Abs(pintCFQTY) * mlngBroadLot) - lstrPL
                    Else
                        ldblMTMPLTmp = ((mdblCfApr - pdblLTP) * System.Math.Abs(pintCFQTY) * mlngBroadLot) - lstrPL
                    End If
                Else
                    ldblMTMPLTmp = 0
                End If

                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(pdblLTP, 4, TriState.True), pintItemIndx, lintCMPColIndx, False)
                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblMTMPLTmp, 4, TriState.True), pintItemIndx, lintMTMIndex, False)

                ' Adding PL back gives the gross gain, 1000 in that example; currency values show
                ' 4 decimals.
                ldblMTMPL = ldblMTMPLTmp + lstrPL
                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblMTMPL, 4, TriState.True), pintItemIndx, lintMTMPLIndex, False)
            Else
                ' Other markets scale by 0.0001 and divide by the lot: raw 1234500 with lot 1
                ' gives 123.45.
                pdblLTP = pdblLTP * 0.0001 / mlngBroadLot
                'CF QTY> 0 for long stock 
                'Add Condition F&O and Cash, if CFQTY<>0
                If pstrExchId = Constants.General.EX_NSE_VALUE AndAlso pstrMktid = Constants.General.MKT_DERIVATIVE_VALUE Then
                    ' NSE derivatives skip the lot multiplier: price 123.45, average 120, quantity
                    ' -10 gives -34.5 before PL, the short quantity giving the sign.
                    If pintCFQTY <> 0 Then
                        ldblMTMPLTmp = ((pdblLTP - mdblCfApr) * pintCFQTY) - lstrPL
                    Else
                        ldblMTMPLTmp = 0
                    End If
                Else
                    If pintCFQTY <> 0 Then
                        ' All other non-currency markets multiply by the lot size as well.
                        ldblMTMPLTmp = ((pdblLTP - mdblCfApr) * pintCFQTY * mlngBroadLot) - lstrPL
                    Else
                        ldblMTMPLTmp = 0
                    End If
                End If

                ' Non-currency values show 2 decimals, with MTMPL again adding PL back to MTM.
                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(pdblLTP, 2, TriState.True), pintItemIndx, lintCMPColIndx, False)
                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblMTMPLTmp, 2, TriState.True), pintItemIndx, lintMTMIndex, False)

                ldblMTMPL = ldblMTMPLTmp + lstrPL
                ctlInheritedList.SetModifiedValueToRecord(FormatNumber(ldblMTMPL, 2, TriState.True), pintItemIndx, lintMTMPLIndex, False)
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
