' Keeps the net-position list's price-feed subscriptions in step with its rows, and turns incoming
' broadcast records into live MTM figures. SendOpenMessage and SendOpenMsgForNewRecord send
' OPENMBP requests for row keys of the form token^exchange^market. They skip keys already served
' by the visible market-by-price window, the online MTM form or the auto-quote form, and record
' the keys in mobjTokenColl and mobjRefreshTokenColl. SendCloseMessage releases the same set with
' CLOSEMBP and drops both lists. Incoming records pass through UpdateMTM into a synchronized
' hashtable that keeps only the newest record per key, and a worker thread started by
' InitializeCMP_AsynchOperation, which must run before UpdateMTM, hands each one to RefreshMTM on
' the UI thread.
Imports GUI
Imports KeyMaps
Imports UtilityConnectionParameters
Imports UtilityLoginDetails


Partial Public Class frmListNetPosition_TradeWise
    Inherits cmpForm

#Region "Private Methods"


    ''' <summary>
    ''' Builds one OPENMBP request for every selected row whose scrip is not yet subscribed. It also
    ''' rebuilds mobjRefreshTokenColl, so RefreshMTM accepts data for exactly the selected rows'
    ''' keys. Any exception is traced, and the partly updated collections are kept.
    ''' </summary>
    Private Sub SendOpenMessage()

        Try
            Dim objBulder As Text.StringBuilder
            objBulder = New Text.StringBuilder()

            Dim lstrMKTMBPToken As String = ""
            Dim lstrMKTMBPBToken As String = ""

            Dim lstrArrMBPToken As String()
            Dim lstrArrTokenS() As String

            ' The market-by-price window's TokenString holds one or two "|"-separated entries
            ' joined by "~". Each entry is rebuilt as field 2 ^ exchange id of field 4 ^ field 0,
            ' the same shape as the keys built from the list rows, so a plain string compare
            ' leaves out the scrips that window already subscribes to. When the window is closed
            ' or hidden, both strings stay empty and exclude nothing.
            If gfrmMarketByPrice IsNot Nothing Then
                If gfrmMarketByPrice.Visible = True Then
                    lstrArrMBPToken = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                    lstrArrTokenS = lstrArrMBPToken(0).Split(CChar("|"))

                    lstrMKTMBPToken = lstrArrTokenS(2) & "^" & gobjUtilityEMS.GetExchangeId(lstrArrTokenS(4)) & "^" & lstrArrTokenS(0)

                    ' A second entry is read only when the split gives exactly two parts;
                    ' otherwise lstrMKTMBPBToken stays empty.
                    If lstrArrMBPToken.Length = 2 Then
                        lstrArrTokenS = lstrArrMBPToken(1).Split(CChar("|"))
                        lstrMKTMBPBToken = lstrArrTokenS(2) & "^" & gobjUtilityEMS.GetExchangeId(lstrArrTokenS(4)) & "^" & lstrArrTokenS(0)
                    End If

                    lstrArrTokenS = Nothing
                    lstrArrMBPToken = Nothing
                End If
            End If

            ' Tokens held by the online MTM form are left out of the new subscriptions; Nothing
            ' here means no exclusion.
            Dim lobjOnlineTokens As ArrayList
            lobjOnlineTokens = Nothing
            If gblnOnlineMTMPL Then
                If gfrmOnlineMTMPL IsNot Nothing Then
                    If gfrmOnlineMTMPL.TokenColl IsNot Nothing Then
                        lobjOnlineTokens = gfrmOnlineMTMPL.TokenColl
                    End If
                End If
            End If
            ' This method stores the auto-quote list in the field mobjAutoQuoteTokenColl. Keys in
            ' it are still recorded in mobjTokenColl but are left out of the message. An exception
            ' while reading the list is ignored, and the field keeps its previous value.
            If gblnAutoQuoteEntry Then
                Try
                    If gobjfrmQuoteStrategies IsNot Nothing AndAlso frmQuoteStrategies.TokenColl IsNot Nothing Then
                        mobjAutoQuoteTokenColl = frmQuoteStrategies.TokenColl
                    End If
                Catch ex As Exception

                End Try
            End If

            ' The loop below indexes these arrays in parallel and treats the entries at the same
            ' position as one row.
            Dim larrExchangeCol As String()
            larrExchangeCol = ctlInheritedList.GetAllTheSelectedValues(CType(GetValue(KeyMapConstants.EXCHANGE, ""), FormColumnMap).ActualColumnName)

            Dim larrMarketCol As String()
            larrMarketCol = ctlInheritedList.GetAllTheSelectedValues(CType(GetValue(KeyMapConstants.MARKET, ""), FormColumnMap).ActualColumnName)

            Dim larrTokenCol As String()
            larrTokenCol = ctlInheritedList.GetAllTheSelectedValues(CType(GetValue(KeyMapConstants.TOKEN, ""), FormColumnMap).ActualColumnName)

            Dim larrCFQTYCol As String()
            larrCFQTYCol = ctlInheritedList.GetAllTheSelectedValues(CType(GetValue(KeyMapConstants.CFQTY, ""), FormColumnMap).ActualColumnName)

            ' The segment column is looked up by a literal name rather than a key map. A row with
            ' a blank segment is skipped below, even though the segment is not part of the key.
            Dim larrSegment As String()
            larrSegment = ctlInheritedList.GetAllTheSelectedValues("segment")

            Dim larrBFQTYCol As String()
            larrBFQTYCol = ctlInheritedList.GetAllTheSelectedValues(CType(GetValue(KeyMapConstants.BFQTY, ""), FormColumnMap).ActualColumnName)

            ' If the first exchange, market or token entry is Nothing, the method ends before any
            ' collection is touched, so mobjRefreshTokenColl keeps its previous contents and
            ' nothing is sent.
            If larrExchangeCol(0) IsNot Nothing Then
                If larrMarketCol(0) Is Nothing Then
                    Exit Sub
                End If
                If larrTokenCol(0) Is Nothing Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If


            ' The collections are created on first use and again after SendCloseMessage sets them
            ' to Nothing. mobjTokenColl keeps growing across calls, while mobjRefreshTokenColl is
            ' cleared so it mirrors only the current selection.
            If mobjTokenColl Is Nothing Then
                mobjTokenColl = New ArrayList
            End If

            If mobjAutoQuoteTokenColl Is Nothing Then
                mobjAutoQuoteTokenColl = New ArrayList
            End If

            If mobjRefreshTokenColl Is Nothing Then
                mobjRefreshTokenColl = New ArrayList
            Else
                mobjRefreshTokenColl.Clear()
            End If

            Dim lstrTokensToSend As String
            Dim lintCount As Integer
            For lintCount = 0 To larrExchangeCol.Length - 1

                ' All four values must be non-blank; for example, token "22", exchange "X" and
                ' market "1" give the key "22^X^1".
                If larrExchangeCol(lintCount).Trim.Length > 0 AndAlso larrMarketCol(lintCount).Trim.Length > 0 AndAlso larrSegment(lintCount).Trim.Length > 0 AndAlso larrTokenCol(lintCount).Trim.Length > 0 Then
                    lstrTokensToSend = larrTokenCol(lintCount) & "^" & larrExchangeCol(lintCount) & "^" & larrMarketCol(lintCount)
                    ' The refresh list takes every valid row key, including keys left out of the
                    ' message, so RefreshMTM still applies data that arrives through another
                    ' window's subscription.
                    If Not mobjRefreshTokenColl.Contains(lstrTokensToSend.Trim) Then
                        mobjRefreshTokenColl.Add(lstrTokensToSend.Trim)
                    End If
                    ' A key enters mobjTokenColl once, and only when it is not a market-by-price
                    ' key and is not held by the online MTM form. Several rows with the same scrip
                    ' therefore add the key once, and keys recorded by earlier calls are not
                    ' requested again.
                    If lstrTokensToSend <> lstrMKTMBPToken AndAlso lstrTokensToSend <> lstrMKTMBPBToken AndAlso Not mobjTokenColl.Contains(lstrTokensToSend) Then
                        If lobjOnlineTokens Is Nothing OrElse Not lobjOnlineTokens.Contains(lstrTokensToSend) Then
                            mobjTokenColl.Add(lstrTokensToSend)
                            ' Each key is appended with a trailing "~"; two new keys give
                            ' "22^X^1~35^X^1~".
                            If Not mobjAutoQuoteTokenColl.Contains(lstrTokensToSend) Then
                                objBulder.Append(lstrTokensToSend + "~")
                            End If
                        End If
                    End If
                End If

                ' Called once per row, including rows that were skipped.
                ForceDoEvent()
            Next
            larrExchangeCol = Nothing
            larrMarketCol = Nothing
            larrTokenCol = Nothing
            larrCFQTYCol = Nothing
            larrSegment = Nothing
            larrBFQTYCol = Nothing

            ' Nothing is sent when no new key was found. An empty builder alongside a non-empty
            ' mobjTokenColl means every key was already recorded or is held by the auto-quote
            ' list.
            If mobjTokenColl.Count > 0 AndAlso objBulder.Length > 0 Then
                sendMsgForBroadCast(objBulder.ToString)
                objBulder.Length = 0
                objBulder = Nothing
            End If
        Catch ex As Exception
            ' Errors are only traced, and the caller gets no signal.
            Trace.WriteLine("Error while sending OpenMBP message from netposition " & ex.Message.ToString)
            Trace.WriteLine("Error while sending OpenMBP message from netposition " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Subscribes the single key pstrKey, which must already be in token^exchange^market form to
    ''' match the list and exclusion keys. It adds to mobjRefreshTokenColl without clearing it, so
    ''' earlier keys stay refreshable.
    ''' </summary>
    Private Sub SendOpenMsgForNewRecord(ByVal pstrKey As String)
        Try

            Dim lstrMKTMBPToken As String = ""
            Dim lstrMKTMBPBToken As String = ""

            Dim lstrArrMBPToken As String()
            Dim lstrArrTokenS() As String

            If gfrmMarketByPrice IsNot Nothing Then
                If gfrmMarketByPrice.Visible = True Then
                    lstrArrMBPToken = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                    lstrArrTokenS = lstrArrMBPToken(0).Split(CChar("|"))

                    lstrMKTMBPToken = lstrArrTokenS(2) & "^" & gobjUtilityEMS.GetExchangeId(lstrArrTokenS(4)) & "^" & lstrArrTokenS(0)

                    If lstrArrMBPToken.Length = 2 Then
                        lstrArrTokenS = lstrArrMBPToken(1).Split(CChar("|"))
                        lstrMKTMBPBToken = lstrArrTokenS(2) & "^" & gobjUtilityEMS.GetExchangeId(lstrArrTokenS(4)) & "^" & lstrArrTokenS(0)
                    End If

                    lstrArrTokenS = Nothing
                    lstrArrMBPToken = Nothing
                End If
            End If

            ' Stays Nothing when online MTM is off, and the tests below treat Nothing as no
            ' exclusion.
            Dim lobjOnlineTokens As ArrayList
            If gblnOnlineMTMPL Then
                If gfrmOnlineMTMPL IsNot Nothing Then
                    If gfrmOnlineMTMPL.TokenColl IsNot Nothing Then
                        lobjOnlineTokens = gfrmOnlineMTMPL.TokenColl
                    End If
                End If
            End If

            ' The auto-quote list is read into a local here, so this method leaves
            ' mobjAutoQuoteTokenColl unchanged.
            Dim lobjTokensSentFromAuto As ArrayList
            If gblnAutoQuoteEntry Then
                Try
                    If gobjfrmQuoteStrategies IsNot Nothing AndAlso frmQuoteStrategies.TokenColl IsNot Nothing Then
                        lobjTokensSentFromAuto = frmQuoteStrategies.TokenColl
                    End If
                Catch ex As Exception

                End Try
            End If

            If mobjTokenColl Is Nothing Then
                mobjTokenColl = New ArrayList
            End If

            If mobjRefreshTokenColl Is Nothing Then
                mobjRefreshTokenColl = New ArrayList
            End If

            If lobjTokensSentFromAuto Is Nothing Then
                lobjTokensSentFromAuto = New ArrayList
            End If

            ' A market-by-price key is not recorded, refreshed or sent.
            If pstrKey <> lstrMKTMBPToken AndAlso pstrKey <> lstrMKTMBPBToken Then
                ' A key held by the online MTM form stays out of mobjTokenColl but is still added
                ' to the refresh list below, so its rows keep updating.
                If Not mobjTokenColl.Contains(pstrKey) AndAlso (lobjOnlineTokens Is Nothing OrElse Not lobjOnlineTokens.Contains(pstrKey)) Then
                    mobjTokenColl.Add(pstrKey)
                End If
                If Not mobjRefreshTokenColl.Contains(pstrKey.Trim) Then
                    mobjRefreshTokenColl.Add(pstrKey.Trim)
                End If
                ' The request is sent on every call whose key is not held by auto-quote or online
                ' MTM, even when the key is already in mobjTokenColl, so a repeated key produces a
                ' repeated OPENMBP.
                If Not lobjTokensSentFromAuto.Contains(pstrKey) AndAlso (lobjOnlineTokens Is Nothing OrElse Not lobjOnlineTokens.Contains(pstrKey)) Then
                    sendMsgForBroadCast(pstrKey)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine(" Error in SendOpenMsgForNewRecord. Key --> " & pstrKey)
            Trace.WriteLine(" Error in SendOpenMsgForNewRecord " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a "~"-joined key list as OPENMBP|user id|login key|keys and sends it over one
    ''' transport. HTTP is used when gblnConnectOnHTTP is set; otherwise UDP or MULTICAST mode uses
    ''' the heartbeat socket and any other mode uses the receive socket. If the socket is missing or
    ''' any exception occurs, the message is silently dropped.
    ''' </summary>
    Private Sub sendMsgForBroadCast(ByVal pstrTokenlist As String)
        Try
            Dim lstrOpenMsg As String
            lstrOpenMsg = "OPENMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & pstrTokenlist

            If Not gblnConnectOnHTTP Then
                If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                    If gobjHBSocket IsNot Nothing Then
                        gobjHBSocket.send(lstrOpenMsg)
                    End If
                Else
                    If gobjReceiveSocket IsNot Nothing Then
                        gobjReceiveSocket.send(lstrOpenMsg)
                    End If
                End If
            Else
                SendMSGOverHTTP(lstrOpenMsg)
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the OPENMBP message for every key in mobjTokenColl, without the exclusions applied
    ''' when sending. Returns "" when the list is missing or empty, or when an error occurs.
    ''' </summary>
    Public Function GetMessageString() As String
        Try
            If mobjTokenColl IsNot Nothing AndAlso mobjTokenColl.Count > 0 Then
                Dim lobjBulder As New Text.StringBuilder()
                Dim lintCount As Integer
                For lintCount = 0 To mobjTokenColl.Count - 1
                    lobjBulder.Append(mobjTokenColl.Item(lintCount) & "~")
                Next

                Return "OPENMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & lobjBulder.ToString
            End If
            Return ""
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Releases the keys this form subscribed, leaving out the same market-by-price, online MTM and
    ''' auto-quote keys, then discards mobjTokenColl and mobjRefreshTokenColl. Nothing happens when
    ''' mobjTokenColl is missing or empty.
    ''' </summary>
    Public Sub SendCloseMessage()
        Try
            If mobjTokenColl IsNot Nothing AndAlso mobjTokenColl.Count > 0 Then

                Dim lstrMKTMBPToken As String = ""
                Dim lstrMKTMBPBToken As String = ""

                Dim lstrArrMBPToken As String()
                Dim lstrArrTokenS() As String

                ' The exclusions are recomputed from the other windows' current state, not from
                ' their state when the keys were opened.
                If gfrmMarketByPrice IsNot Nothing Then
                    If gfrmMarketByPrice.Visible = True Then
                        lstrArrMBPToken = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                        lstrArrTokenS = lstrArrMBPToken(0).Split(CChar("|"))

                        lstrMKTMBPToken = lstrArrTokenS(2) & "^" & gobjUtilityEMS.GetExchangeId(lstrArrTokenS(4)) & "^" & lstrArrTokenS(0)

                        If lstrArrMBPToken.Length = 2 Then
                            lstrArrTokenS = lstrArrMBPToken(1).Split(CChar("|"))
                            lstrMKTMBPBToken = lstrArrTokenS(2) & "^" & gobjUtilityEMS.GetExchangeId(lstrArrTokenS(4)) & "^" & lstrArrTokenS(0)
                        End If

                        lstrArrTokenS = Nothing
                        lstrArrMBPToken = Nothing
                    End If
                End If

                Dim lobjOnlineTokens As ArrayList
                lobjOnlineTokens = Nothing
                If gblnOnlineMTMPL Then
                    If gfrmOnlineMTMPL IsNot Nothing Then
                        If gfrmOnlineMTMPL.TokenColl IsNot Nothing Then
                            lobjOnlineTokens = gfrmOnlineMTMPL.TokenColl
                        End If
                    End If
                End If

                Dim lobjTokensSentFromAuto As ArrayList
                If gblnAutoQuoteEntry Then
                    Try
                        If gobjfrmQuoteStrategies IsNot Nothing AndAlso frmQuoteStrategies.TokenColl IsNot Nothing Then
                            lobjTokensSentFromAuto = frmQuoteStrategies.TokenColl
                        End If
                    Catch ex As Exception

                    End Try
                End If

                If lobjTokensSentFromAuto Is Nothing Then
                    lobjTokensSentFromAuto = New ArrayList
                End If

                ' Each remaining key is appended as "key~". If every key is filtered out, the
                ' CLOSEMBP message is still sent with an empty key list.
                Dim objBulder As New Text.StringBuilder()
                Dim lintCount As Integer
                For lintCount = 0 To mobjTokenColl.Count - 1
                    If CStr(mobjTokenColl.Item(lintCount)) <> lstrMKTMBPToken AndAlso CStr(mobjTokenColl.Item(lintCount)) <> lstrMKTMBPBToken Then
                        If lobjOnlineTokens IsNot Nothing Then
                            If lobjOnlineTokens.Contains(mobjTokenColl.Item(lintCount)) Then
                                Continue For
                            End If
                        End If
                        If lobjTokensSentFromAuto.Contains(mobjTokenColl.Item(lintCount)) Then
                            Continue For
                        End If

                        objBulder.Append(mobjTokenColl.Item(lintCount) & "~")
                    End If
                Next

                Dim lstrCloseMsg As String
                lstrCloseMsg = "CLOSEMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & objBulder.ToString
                ' Uses the same transport choice as sendMsgForBroadCast, written out again here,
                ' so a routing change must be made in both places.
                If Not gblnConnectOnHTTP Then
                    If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                        If gobjHBSocket IsNot Nothing Then
                            gobjHBSocket.send(lstrCloseMsg)
                        End If
                    Else
                        If gobjReceiveSocket IsNot Nothing Then
                            gobjReceiveSocket.send(lstrCloseMsg)
                        End If
                    End If
                Else
                    SendMSGOverHTTP(lstrCloseMsg)
                End If
                objBulder.Length = 0
                objBulder = Nothing

                ' Both lists are cleared and set to Nothing, so RefreshMTM stops applying data and
                ' the next open call starts from new lists.
                mobjTokenColl.Clear()
                mobjRefreshTokenColl.Clear()

                mobjRefreshTokenColl = Nothing
                mobjTokenColl = Nothing
            End If
        Catch ex As Exception
            Trace.WriteLine("Error while sending CloseMBP message from netposition " & ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before UpdateMTM, because it creates the synchronized tables that UpdateUnique_MTM
    ''' and AddDataToHashTable use and starts the worker thread that drains them. Each call starts
    ''' another thread.
    ''' </summary>
    Private Sub InitializeCMP_AsynchOperation()

        ' Cleared so the worker loop keeps running; setting mblnStopThread to True later makes the
        ' worker empty the tables and end.
        mblnStopThread = False

        ' The synchronized wrappers make single calls thread-safe, but compound steps still take
        ' SyncLock on mobjUniqueCMP_MTM.
        mobjMBPQueue = Queue.Synchronized(mobjWrapperMBPData)
        mobjMBPQueue.Clear()

        mobjUniqueCMP_MTM = Hashtable.Synchronized(mobjWrapperUniqueCMP_MTM)
        mobjUniqueLTP_PerScrip = Hashtable.Synchronized(mobjWrapperUniqueLTP_PerScrip)

        mobjCMPThread = New Threading.Thread(AddressOf UpdateUniqueCMP_MTM)
        mobjCMPThread.Name = "MTM_CMP_Thread"
        mobjCMPThread.Start()
    End Sub

    ''' <summary>
    ''' Parses one raw broadcast message and passes it on. Any parsing or storage error is
    ''' swallowed, including the error from a call made before InitializeCMP_AsynchOperation.
    ''' </summary>
    Public Sub UpdateMTM(ByVal pstrBroadCastMsg As String)
        Try
            Dim objNewRecordHelper As New RecordSplitter.RecordHelper(pstrBroadCastMsg)
            UpdateUnique_MTM(objNewRecordHelper)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the key from field 4 ^ field 2 ^ field 3 of the first record, the same order
    ''' RefreshMTM uses. It stores the raw data unless the last traded price in field 14 equals the
    ''' value mobjUniqueLTP_PerScrip already holds for that key.
    ''' </summary>
    Public Sub UpdateUnique_MTM(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
        Dim objStrBuilder As New Text.StringBuilder()
        objStrBuilder.Append(pobjRecordHelper.getField(0, 4))
        objStrBuilder.Append("^")
        objStrBuilder.Append(pobjRecordHelper.getField(0, 2))
        objStrBuilder.Append("^")
        objStrBuilder.Append(pobjRecordHelper.getField(0, 3))

        Dim lstrLTP As String = pobjRecordHelper.getField(0, 14)

        If mobjUniqueLTP_PerScrip.Contains(objStrBuilder.ToString) Then
            If mobjUniqueLTP_PerScrip.Item(objStrBuilder.ToString) <> lstrLTP.Trim Then
                ' Storing overwrites any record for the same key that the worker has not shown
                ' yet. For example, three ticks for "22^X^1" arriving within one worker pass leave
                ' only the third to be displayed.
                AddDataToHashTable(objStrBuilder.ToString, pobjRecordHelper.GetActualData)
            End If
        Else
            AddDataToHashTable(objStrBuilder.ToString, pobjRecordHelper.GetActualData)
        End If
    End Sub

    ''' <summary>
    ''' Inserts or replaces the pending record for pstrKey. The Contains and Add pair runs under the
    ''' lock, so two threads cannot both find the key missing and have the second Add fail with a
    ''' duplicate-key error.
    ''' </summary>
    Private Sub AddDataToHashTable(ByVal pstrKey As String, ByVal pstrActualData As String)
        SyncLock mobjUniqueCMP_MTM
            If Not mobjUniqueCMP_MTM.Contains(pstrKey) Then
                mobjUniqueCMP_MTM.Add(pstrKey, pstrActualData)
            Else
                mobjUniqueCMP_MTM.Item(pstrKey) = pstrActualData
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Drains mobjMBPQueue and passes each queued message to RefreshMTM on the UI thread, waiting
    ''' for each call to finish before the next. It polls every 5 ms and stops when mblnStopThread
    ''' is set.
    ''' </summary>
    Private Sub UpdateCMP_MTM()
        Try
            CheckForIllegalCrossThreadCalls = False
            While True
                ' On stop, the queue is cleared and the thread object is aborted and released
                ' before the loop ends.
                If mblnStopThread Then
                    mobjMBPQueue.Clear()
                    Try
                        mobjCMPThread.Abort()
                    Catch ex As Exception

                    Finally
                        mobjCMPThread = Nothing
                    End Try
                    Exit Sub
                End If

                If mobjMBPQueue IsNot Nothing Then
                    While (mobjMBPQueue.Count > 0)
                        ' BeginInvoke runs RefreshMTM on the UI thread; under Mono, Invoke would run it
                        ' here while the window loads.
                        Me.EndInvoke(Me.BeginInvoke(New Action(Of String)(AddressOf RefreshMTM), CType(mobjMBPQueue.Dequeue(), String)))
                    End While
                End If

                Threading.Thread.Sleep(5)
            End While
        Catch ex As Exception
            Trace.WriteLine("Error in UpdateCMP_MTM" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Worker loop started by InitializeCMP_AsynchOperation. Every 5 ms it takes a snapshot of the
    ''' pending keys and has RefreshMTM apply each pending record on the UI thread.
    ''' </summary>
    Private Sub UpdateUniqueCMP_MTM()
        Try
            ' RefreshMTM is run on the UI thread through Invoke. This switches off the
            ' cross-thread check; the setting is shared, so it applies to every control in
            ' the process.
            CheckForIllegalCrossThreadCalls = False
            While True
                ' Pending and last-price entries are discarded on stop, so records not yet shown
                ' are lost.
                If mblnStopThread Then
                    mobjUniqueCMP_MTM.Clear()
                    mobjUniqueLTP_PerScrip.Clear()
                    Exit Sub
                End If

                Try
                    If Not mobjUniqueCMP_MTM Is Nothing Then
                        If mobjUniqueCMP_MTM.Count > 0 Then
                            Dim larrKeys() As String
                            SyncLock mobjUniqueCMP_MTM
                                ' ReDim with the count gives one extra slot: with 3 keys the array
                                ' has 4 entries, and the last one stays Nothing, which the
                                ' IsNullOrEmpty check skips.
                                ReDim larrKeys(mobjUniqueCMP_MTM.Keys.Count)
                                mobjUniqueCMP_MTM.Keys.CopyTo(larrKeys, 0)
                            End SyncLock
                            Dim lintCount As Integer
                            For lintCount = 0 To larrKeys.Length - 1
                                If Not String.IsNullOrEmpty(larrKeys(lintCount)) Then
                                    ' Read outside the lock; the synchronized wrapper makes this
                                    ' single read thread-safe.
                                    Dim lstrData As String = CStr(mobjUniqueCMP_MTM.Item(larrKeys(lintCount)))
                                    ' Invoke blocks this thread until the UI thread has finished
                                    ' RefreshMTM for this record.
                                    Me.Invoke(New Action(Of String)(AddressOf RefreshMTM), lstrData)
                                    SyncLock mobjUniqueCMP_MTM
                                        ' The entry is removed only if it still holds the record
                                        ' just shown. If UpdateMTM stored a newer record during
                                        ' the Invoke, that record stays for the next pass.
                                        If Object.Equals(mobjUniqueCMP_MTM.Item(larrKeys(lintCount)), lstrData) Then
                                            mobjUniqueCMP_MTM.Remove(larrKeys(lintCount))
                                        End If
                                    End SyncLock
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception

                End Try

                ' Any error in a pass is ignored, and the loop tries again after this pause.
                Threading.Thread.Sleep(5)
            End While
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread with one raw record. It finds every list row that matches the record's
    ''' key, recomputes those rows, and adjusts the footer row's MTM and MTM+PL totals by the
    ''' change. Data for keys not in mobjRefreshTokenColl is ignored.
    ''' </summary>
    Private Sub RefreshMTM(ByVal pstrBroadCastMsg As String)

        If Not String.IsNullOrWhiteSpace(pstrBroadCastMsg) Then
            ' SyncLock Me keeps two refreshes from interleaving their read-modify-write of the
            ' footer totals.
            SyncLock Me
                Try
                    ' The fixed prefix adds two records in front of the data, so RecordHelper sees
                    ' the raw record as record index 2.
                    pstrBroadCastMsg = "0|~0|1|54~" + pstrBroadCastMsg
                    Dim lobjRecordHelper As New RecordSplitter.RecordHelper(pstrBroadCastMsg)


                    Dim lintIndex As Int32
                    Dim pobjListViewItem As ListViewItem

                    Dim lstrKey As String
                    Dim lintMarketPriceFactor As Double = 1
                    Dim lstrMktCurrency As Double = 1
                    Dim lstrkeyBuidler = New Text.StringBuilder()

                    lstrkeyBuidler.Append(lobjRecordHelper.getField(2, 4))
                    lstrkeyBuidler.Append("^")
                    lstrkeyBuidler.Append(lobjRecordHelper.getField(2, 2))
                    lstrkeyBuidler.Append("^")
                    lstrkeyBuidler.Append(lobjRecordHelper.getField(2, 3))
                    lstrKey = lstrkeyBuidler.ToString()

                    ' The market comes from field 3 and must be an integer; a non-numeric value
                    ' throws, and the record is dropped with a trace.
                    Dim lintMkt As Integer = CInt(lobjRecordHelper.getField(2, 3))
                    Dim lstrLTP As String = lobjRecordHelper.getField(2, 8)
                    ' The price factor applies only when the record has exactly 67 fields. It is
                    ' field 65 divided by field 66, so 100 and 4 give 25; otherwise it stays 1.
                    If lobjRecordHelper.numberOfFields(2) = 67 Then
                        lintMarketPriceFactor = CDbl(lobjRecordHelper.getField(2, 65))
                        lstrMktCurrency = CDbl(lobjRecordHelper.getField(2, 66))
                        lintMarketPriceFactor = lintMarketPriceFactor / lstrMktCurrency
                    End If
                    ' Field 70 is preferred; when it is Nothing or not numeric, field 64 is used
                    ' instead.
                    Dim lstrCAP_Type As String = lobjRecordHelper.getField(2, 70)
                    If lstrCAP_Type Is Nothing OrElse Not IsNumeric(lstrCAP_Type) Then
                        lstrCAP_Type = lobjRecordHelper.getField(2, 64)
                    End If

                    ' Only keys placed in the refresh list by this form's open methods are
                    ' refreshed.
                    If mobjRefreshTokenColl IsNot Nothing AndAlso mobjRefreshTokenColl.Contains(lstrKey) Then
                        Dim llngMTM As Double = 0
                        Dim llngMTMPL As Double = 0
                        Dim llngFooterTotalMTM As Double = 0
                        Dim llngFooterTotalMTMPL As Double = 0
                        Dim blnUpdate As Boolean

                        InitializeColumnIndexes()


                        ' Searches items and subitems for the key, starting at row 0. The loop
                        ' below continues the search after each match, because several rows can
                        ' share one scrip key.
                        pobjListViewItem = ctlInheritedList.FindItemWithText(lstrKey, True, 0, False)


                        ' When no row matches, nothing changes, including the footer.
                        If pobjListViewItem Is Nothing Then
                            Exit Sub
                        End If


                        ' The last item is the footer row. Its totals are read before any row
                        ' changes, so each row's old value can be swapped for its new one.
                        llngFooterTotalMTM = CDbl((ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintMTMIndex).Text))
                        llngFooterTotalMTMPL = CDbl((ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintMTMPLIndex).Text))

                        lintIndex = pobjListViewItem.Index

                        If CheckLTPUpdateCondition(pobjListViewItem, lstrLTP) Then
                            blnUpdate = True
                            llngMTM = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMIndex).Text))
                            llngMTMPL = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMPLIndex).Text))

                            ' The footer moves by the difference; for example, footer 500 with a
                            ' row going from 120 to 150 gives 500 - 120 + 150 = 530.
                            llngFooterTotalMTM = llngFooterTotalMTM - llngMTM
                            llngFooterTotalMTMPL = llngFooterTotalMTMPL - llngMTMPL

                            ' UpdateColumnValuesForMBPData rewrites the row's cells from the
                            ' price, and the row's new MTM and MTM+PL are then read back from
                            ' those cells.
                            UpdateColumnValuesForMBPData(lstrLTP, lintIndex, lstrCAP_Type, lintMkt, lstrKey.ToString, lintMarketPriceFactor)

                            llngMTM = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMIndex).Text))
                            llngMTMPL = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMPLIndex).Text))
                            llngFooterTotalMTM = llngFooterTotalMTM + llngMTM
                            llngFooterTotalMTMPL = llngFooterTotalMTMPL + llngMTMPL
                        End If
                        ' Each search starts one past the last match, so no row is visited twice,
                        ' and the loop ends when no further row matches.
                        Do While (pobjListViewItem IsNot Nothing)
                            lintIndex = lintIndex + 1

                            pobjListViewItem = ctlInheritedList.FindItemWithText(lstrKey, True, lintIndex, False)

                            If Not pobjListViewItem Is Nothing Then
                                lintIndex = pobjListViewItem.Index

                                If CheckLTPUpdateCondition(pobjListViewItem, lstrLTP) Then
                                    blnUpdate = True
                                    llngMTM = 0
                                    llngMTMPL = 0
                                    llngMTM = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMIndex).Text))
                                    llngMTMPL = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMPLIndex).Text))

                                    llngFooterTotalMTM = llngFooterTotalMTM - llngMTM
                                    llngFooterTotalMTMPL = llngFooterTotalMTMPL - llngMTMPL

                                    UpdateColumnValuesForMBPData(lstrLTP, lintIndex, lstrCAP_Type, lintMkt, lstrKey.ToString, lintMarketPriceFactor)

                                    llngMTM = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMIndex).Text))
                                    llngMTMPL = CDbl((ctlInheritedList.Items(lintIndex).SubItems(lintMTMPLIndex).Text))
                                    llngFooterTotalMTM = llngFooterTotalMTM + llngMTM
                                    llngFooterTotalMTMPL = llngFooterTotalMTMPL + llngMTMPL
                                End If
                            End If
                        Loop

                        ' The footer and status text change only when at least one row passed
                        ' CheckLTPUpdateCondition.
                        If blnUpdate Then
                            ' Currency market totals show four decimals in both columns; other
                            ' markets show two.
                            If lintMkt = Constants.General.MKT_CURRENCY_VALUE Then
                                ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintMTMIndex).Text = FormatNumber(llngFooterTotalMTM, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                                ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintMTMPLIndex).Text = FormatNumber(llngFooterTotalMTMPL, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                            Else
                                ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintMTMIndex).Text = FormatNumber(llngFooterTotalMTM, 2, TriState.True, TriState.UseDefault, TriState.UseDefault)
                                ctlInheritedList.Items(ctlInheritedList.Items.Count - 1).SubItems(lintMTMPLIndex).Text = FormatNumber(llngFooterTotalMTMPL, 2, TriState.True, TriState.UseDefault, TriState.UseDefault)
                            End If

                            ' The status text uses the unformatted total, not the rounded footer
                            ' figure.
                            sbpNetMTM.Text = "Net MTM+PL = " & CStr(llngFooterTotalMTMPL)
                        End If
                    End If
                Catch ex As Exception
                    Trace.WriteLine("Error While refreshing MTM in netposition " & ex.Message.ToString)
                End Try
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' Decides whether a row takes price updates. It returns True when the CFQTY cell is numeric
    ''' and non-zero, or is numeric zero while the MTM cell is numeric and non-zero. A blank or
    ''' non-numeric CFQTY, or CFQTY 0 with MTM 0.00, gives False.
    ''' </summary>
    Private Function CheckLTPUpdateCondition(ByRef pobjListViewItem As ListViewItem, ByVal pstrLTP As String) As Boolean
        Dim lstrCFQTY As String = pobjListViewItem.SubItems(lintCFQTYColIndx).Text
        Dim lstrMTM As String = pobjListViewItem.SubItems(lintMTMIndex).Text

        If lstrCFQTY.Length > 0 AndAlso IsNumeric(lstrCFQTY.Trim) AndAlso CDbl(lstrCFQTY.Trim) <> 0 Then
            Return True
        ElseIf lstrCFQTY.Length > 0 AndAlso IsNumeric(lstrCFQTY.Trim) AndAlso CDbl(lstrCFQTY.Trim) = 0 AndAlso IsNumeric(lstrMTM.Trim) AndAlso CDbl(lstrMTM.Trim) <> 0 Then
            Return True
        End If
        Return False
    End Function


#End Region

End Class
