' Manages market-by-price feed subscriptions for the net position list and refreshes
' mark-to-market values off the UI thread. SendOpenMessage and SendOpenMsgForNewRecord build
' token^exchange^market keys, record them in mobjTokenColl and mobjRefreshTokenColl, and send
' OPENMBP messages; they leave out keys already served by the market-by-price window, the online
' MTM/PL window or auto-quote. SendCloseMessage sends CLOSEMBP for the tracked keys and then
' discards both lists. InitializeCMP_AsynchOperation must run before UpdateMTM or
' UpdateUnique_MTM, because it creates the synchronized tables they write. Incoming records are
' coalesced per key in mobjUniqueCMP_MTM, and a worker thread drains that table every 5 ms,
' running RefreshMTM on the UI thread.
#Region " Imports using "

Imports System
Imports System.Windows.Forms
Imports GUI.iFormWidget
Imports Constants.KeyConstants
Imports Constants.FeedConstants
Imports Constants.FormDetails
Imports Constants.MessageConstants
Imports KeyMaps.KeyMapConstants
Imports Constants.CustomActions
Imports System.Threading
Imports RecordSplitter
Imports KeyMaps

#End Region

Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm

#Region " Variables Declaration "

#End Region

#Region " IBaseForm Implementation "

    ''' <summary>
    ''' Returns True unless a filter that is set rejects the record. Each check runs only when its
    ''' filter text is non-blank, and any failing check clears the result, so the record must pass
    ''' every active filter. The exchange, instrument and market filters also switch off for the
    ''' value ALL. If anything throws, the result as it stood at that moment is returned, so a
    ''' record can pass on the checks made before the error.
    ''' </summary>
    Private Function checkForFilter(ByRef pobjRecordHelper As RecordSplitter.RecordHelper) As Boolean
        Dim blnReturnValue As Boolean = True
        ' Field 3 holds the exchange code. It is turned into display text with GetExchangeString
        ' before being compared case-insensitively with the filter.
        Dim strExch As String = pobjRecordHelper.getField(0, 3)
        Try
            If Not mstrFilterParam(Filters.EXCH) Is Nothing AndAlso _
                mstrFilterParam(Filters.EXCH).Trim.Length > 0 AndAlso _
                UCase(mstrFilterParam(Filters.EXCH)) <> "ALL" AndAlso _
            gobjUtilityEMS.GetExchangeString(strExch).Trim().ToUpper() <> mstrFilterParam(Filters.EXCH).Trim.ToUpper() Then blnReturnValue = False
            ' User id is compared with field 5 as an exact match after trimming and upper-casing.
            If Not mstrFilterParam(Filters.USERID) Is Nothing AndAlso _
                                            mstrFilterParam(Filters.USERID).Trim.Length > 0 AndAlso _
                                            pobjRecordHelper.getField(0, 5).Trim.ToUpper <> _
                                            mstrFilterParam(Filters.USERID).Trim.ToUpper Then blnReturnValue = False
            ' Symbol is a substring match, not equality. A filter of NIF keeps a record whose
            ' field 49 is NIFTY, while a filter of XYZ drops it because IndexOf returns -1.
            If Not mstrFilterParam(Filters.SYMBOL) Is Nothing AndAlso _
                                            mstrFilterParam(Filters.SYMBOL).Trim.Length > 0 AndAlso _
                                            pobjRecordHelper.getField(0, 49).Trim().ToUpper.IndexOf(mstrFilterParam(Filters.SYMBOL).Trim().ToUpper) = -1 Then blnReturnValue = False
            ' Expiry is an exact text match on field 51, so the filter must use the same date text
            ' as the record to match.
            If Not mstrFilterParam(Filters.EXPIRY_DT) Is Nothing AndAlso _
                                            mstrFilterParam(Filters.EXPIRY_DT).Trim.Length > 0 AndAlso _
                                            pobjRecordHelper.getField(0, 51).Trim.ToUpper <> _
                                            mstrFilterParam(Filters.EXPIRY_DT).Trim.ToUpper Then blnReturnValue = False
            ' Strike price is tested only when the record's field 52 is numeric and above zero, so
            ' a record with strike 0 or blank passes whatever the filter. The comparison is on
            ' trimmed text, not numbers: a filter of 100 drops a record holding 100.00.
            If Not mstrFilterParam(Filters.STRIKE_PRICE) Is Nothing AndAlso _
                                            mstrFilterParam(Filters.STRIKE_PRICE).Trim.Length > 0 AndAlso _
                                            pobjRecordHelper.getField(0, 52).Trim.Length > 0 AndAlso _
                                                 (IsNumeric(pobjRecordHelper.getField(0, 52))) AndAlso _
                                                 (CDbl(pobjRecordHelper.getField(0, 52)) > 0) AndAlso _
                                            pobjRecordHelper.getField(0, 52).Trim.ToUpper <> _
                                            mstrFilterParam(Filters.STRIKE_PRICE).Trim.ToUpper Then blnReturnValue = False
            ' Field 4 is compared directly with the instrument filter, without the lookup used for
            ' exchange and market.
            If Not mstrFilterParam(Filters.INSTRUMENT) Is Nothing AndAlso _
                                            mstrFilterParam(Filters.INSTRUMENT).Trim.Length > 0 AndAlso _
                                            UCase(mstrFilterParam(Filters.INSTRUMENT)) <> "ALL" AndAlso _
                                            pobjRecordHelper.getField(0, 4).Trim.ToUpper <> _
                                            mstrFilterParam(Filters.INSTRUMENT).Trim.ToUpper Then blnReturnValue = False
            ' Field 6 is mapped through GetMarketString, so the filter is matched against market
            ' display text rather than the raw code.
            If Not mstrFilterParam(Filters.MARKET) Is Nothing AndAlso _
                                            mstrFilterParam(Filters.MARKET).Trim.Length > 0 AndAlso _
                                            UCase(mstrFilterParam(Filters.MARKET)) <> "ALL" AndAlso gobjUtilityEMS.GetMarketString(pobjRecordHelper.getField(0, 6).Trim()).Trim.ToUpper() <> _
                                            mstrFilterParam(Filters.MARKET).Trim.ToUpper Then blnReturnValue = False
            checkForFilter = blnReturnValue
        Catch OExp As Exception
            Return blnReturnValue
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the shared caption-to-field-position map from scratch on every call, so any earlier
    ''' map object is replaced rather than added to. Hashtable.Add throws on a repeated key and the
    ''' empty Catch swallows it, which would leave only the entries added before that point. Keys
    ''' are case-sensitive, so DELV/INTRA DAY and DEL/INTRA DAY are separate entries.
    ''' </summary>
    Public Shared Sub PopulateNetPosColMap()
        Try

            mobjNetPosLocationMap = New Hashtable
            mobjNetPosLocationMap.Add("CLIENT", 5)
            mobjNetPosLocationMap.Add("EXCHANGE", 9)
            mobjNetPosLocationMap.Add("SEGMENT", 47)
            mobjNetPosLocationMap.Add("INST NAME", 48)
            mobjNetPosLocationMap.Add("SYMBOL", 49)
            mobjNetPosLocationMap.Add("SER", 50)
            mobjNetPosLocationMap.Add("EXPIRY DATE", 51)
            mobjNetPosLocationMap.Add("STRIKE PRICE", 52)
            mobjNetPosLocationMap.Add("OPT.TYPE", 53)
            mobjNetPosLocationMap.Add("B. QTY", 21)
            mobjNetPosLocationMap.Add("BUY VALUE", 42)
            mobjNetPosLocationMap.Add("S. QTY.", 23)
            mobjNetPosLocationMap.Add("S. VAL", 24)
            mobjNetPosLocationMap.Add("AV B. PR", 10)
            mobjNetPosLocationMap.Add("AV S. PR", 11)
            mobjNetPosLocationMap.Add("SELECT", 7)
            mobjNetPosLocationMap.Add("EXCH", 3)
            mobjNetPosLocationMap.Add("USERID", 4)
            mobjNetPosLocationMap.Add("SEG", 8)
            ''_____Extra Fields_____
            mobjNetPosLocationMap.Add("B/F VAL", -1)
            mobjNetPosLocationMap.Add("DELV/INTRA DAY", 25)
            mobjNetPosLocationMap.Add("C/F QTY", 29)
            mobjNetPosLocationMap.Add("C/F AV PR", 30)
            mobjNetPosLocationMap.Add("C/F VAL", 31)
            mobjNetPosLocationMap.Add("CMP", -1)
            mobjNetPosLocationMap.Add("M2M", -1)
            mobjNetPosLocationMap.Add("M2M+PL", -1)
            mobjNetPosLocationMap.Add("B. VAL", 22)
            mobjNetPosLocationMap.Add("SELL VALUE", 43)
            mobjNetPosLocationMap.Add("B/F QTY", -1)
            mobjNetPosLocationMap.Add("B/F AV PR", -1)
            mobjNetPosLocationMap.Add("P/L", 33)
            mobjNetPosLocationMap.Add("DEL/INTRA DAY", 20)
            mobjNetPosLocationMap.Add("MKT", 6)
            ' These two positions come from MarginPositionMessage constants instead of literals,
            ' so they follow whatever values that type defines.
            mobjNetPosLocationMap.Add("CONTRACT NAME", LDB.MarginPosition.MarginPositionMessage.SCRIP_NAME)
            mobjNetPosLocationMap.Add("CLIENT OWNER", LDB.MarginPosition.MarginPositionMessage.CLIENT_OWNER)
            mobjNetPosLocationMap.Add("DEALER", 59)
            mobjNetPosLocationMap.Add("DEALER ID", -99)
            mobjNetPosLocationMap.Add("CMP IDENTIFIER", -99)
            mobjNetPosLocationMap.Add("UNIQUE IDENTIFIER", -99)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the live tracked-key list itself. It is Nothing until SendOpenMessage or
    ''' SendOpenMsgForNewRecord creates it, and again after SendCloseMessage.
    ''' </summary>
    Public ReadOnly Property TokenColl() As ArrayList
        Get
            Return mobjTokenColl
        End Get
    End Property

    ''' <summary>
    ''' Subscribes to market-by-price data for every selected row. Keys take the form
    ''' token^exchange^market, so token 123 on exchange 1, market 2 becomes 123^1^2. The batch sent
    ''' is the keys each followed by ~, for example 123^1^2~456^1^2~.
    ''' </summary>
    Private Sub SendOpenMessage()
        Try

            Dim strExchCol As String()
            Dim strMktCol As String()
            Dim strTokenCol As String()
            Dim strReferTokenArr() As String
            Dim strKey As String
            Dim objOpenMBPMsgBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()
            Dim strHeaderKey As String = ""
            Dim strFooterKey As String = ""
            ' When the market-by-price window is visible, its token string holds one or two
            ' ~-separated entries. Each is split on | and reassembled as part 2, the exchange id
            ' for part 4, and part 0, giving keys in the same format as those built below so they
            ' can be compared directly.
            If Not gfrmMarketByPrice Is Nothing AndAlso gfrmMarketByPrice.Visible = True Then
                strReferTokenArr = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                Dim strHeaderToken() As String = strReferTokenArr(0).Split(CChar("|"))
                strHeaderKey = strHeaderToken(2) & "^" & gobjUtilityEMS.GetExchangeId(strHeaderToken(4)) & "^" & strHeaderToken(0)
                If strReferTokenArr.Length = 2 Then
                    Dim strFooterToken() As String = strReferTokenArr(1).Split(CChar("|"))
                    strFooterKey = strFooterToken(2) & "^" & gobjUtilityEMS.GetExchangeId(strFooterToken(4)) & "^" & strFooterToken(0)
                End If
                strHeaderToken = Nothing
                strReferTokenArr = Nothing
            End If

            Dim objCollection As ArrayList = Nothing
            ' Keys the online MTM/PL window already tracks are later neither tracked here nor
            ' sent.
            If gblnOnlineMTMPL AndAlso Not gfrmOnlineMTMPL Is Nothing AndAlso Not gfrmOnlineMTMPL.TokenColl Is Nothing Then
                objCollection = gfrmOnlineMTMPL.TokenColl
            End If
            If gblnAutoQuoteEntry Then
                Try
                    ' Auto-quote keys are still tracked in mobjTokenColl but are left out of the
                    ' OPENMBP batch.
                    If Not gobjfrmQuoteStrategies Is Nothing AndAlso Not frmQuoteStrategies.TokenColl Is Nothing Then
                        mobjAutoQuoteTokenColl = frmQuoteStrategies.TokenColl
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Each call returns one value per selected row, so the loop below reads these arrays
            ' as parallel columns by the same index.
            strExchCol = ctlInheritedList.GetAllTheSelectedValues(CType(Me.GetValue(KeyMaps.KeyMapConstants.EXCHANGE, ""), KeyMaps.FormColumnMap).ActualColumnName)
            strMktCol = ctlInheritedList.GetAllTheSelectedValues(CType(Me.GetValue(KeyMaps.KeyMapConstants.MARKET, ""), KeyMaps.FormColumnMap).ActualColumnName)
            strTokenCol = ctlInheritedList.GetAllTheSelectedValues(CType(Me.GetValue(KeyMaps.KeyMapConstants.TOKEN, ""), KeyMaps.FormColumnMap).ActualColumnName)
            Dim strQtyCol As String() = ctlInheritedList.GetAllTheSelectedValues(CType(Me.GetValue(KeyMaps.KeyMapConstants.CFQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)
            Dim strSegment As String() = ctlInheritedList.GetAllTheSelectedValues("segment")
            Dim strBFQtyCol As String() = ctlInheritedList.GetAllTheSelectedValues(CType(Me.GetValue(KeyMaps.KeyMapConstants.BFQTY, ""), KeyMaps.FormColumnMap).ActualColumnName)

            ' Nothing is sent and the lists are left untouched when exchange, market or token
            ' values are missing or no row is selected.
            If Not strExchCol Is Nothing Then
                If strExchCol.Length = 0 Then Exit Sub 'if Nothing is selected 
            Else
                Exit Sub
            End If
            If Not strMktCol Is Nothing Then
                If strMktCol.Length = 0 Then Exit Sub 'if Nothing is selected 
            Else
                Exit Sub
            End If
            If Not strTokenCol Is Nothing Then
                If strTokenCol.Length = 0 Then Exit Sub 'if Nothing is selected 
            Else
                Exit Sub
            End If

            If mobjTokenColl Is Nothing Then
                mobjTokenColl = New ArrayList()
            End If
            If mobjAutoQuoteTokenColl Is Nothing Then
                mobjAutoQuoteTokenColl = New ArrayList()
            End If
            ' The refresh list is emptied on every call and refilled with all currently selected
            ' keys, whereas mobjTokenColl keeps growing across calls.
            If mobjRefreshTokenColl Is Nothing Then
                mobjRefreshTokenColl = New ArrayList
            Else
                mobjRefreshTokenColl.Clear()
            End If

            Dim intCount As Integer
            For intCount = 0 To strExchCol.Length - 1
                If strExchCol(intCount).Trim().Length > 0 AndAlso _
                   strMktCol(intCount).Trim().Length > 0 AndAlso _
                   strSegment(intCount).Trim.Length > 0 AndAlso _
                   strTokenCol(intCount).Trim().Length > 0 Then

                    strKey = strTokenCol(intCount) & "^" & strExchCol(intCount) & "^" & strMktCol(intCount)
                    ' Every selected key goes into the refresh list, trimmed and without
                    ' duplicates, including keys skipped for subscription below.
                    If Not mobjRefreshTokenColl.Contains(strKey.Trim()) Then
                        mobjRefreshTokenColl.Add(strKey.Trim())
                    End If
                    ' A key is added to mobjTokenColl only once, and only when it is not a
                    ' market-by-price window key and is not held by the online MTM/PL window.
                    ' Duplicates among the selected rows therefore appear once in the batch.
                    If strKey <> strHeaderKey AndAlso _
                       strKey <> strFooterKey Then
                        If Not mobjTokenColl.Contains(strKey) Then
                            If objCollection Is Nothing OrElse Not objCollection.Contains(strKey) Then
                                mobjTokenColl.Add(strKey)
                                If Not mobjAutoQuoteTokenColl.Contains(strKey) Then
                                    objOpenMBPMsgBuilder.Append(strKey & "~")
                                End If
                            End If
                        End If
                    End If
                End If
                Call ForceDoEvent()
            Next intCount
            strExchCol = Nothing
            strMktCol = Nothing
            strTokenCol = Nothing
            strQtyCol = Nothing
            strSegment = Nothing
            strBFQtyCol = Nothing

            ' No message goes out when every selected key was already tracked or excluded, since
            ' the builder is then empty.
            If mobjTokenColl.Count > 0 AndAlso objOpenMBPMsgBuilder.Length > 0 Then
                sendMsgForBroadCast(objOpenMBPMsgBuilder.ToString)
                objOpenMBPMsgBuilder.Length = 0
                objOpenMBPMsgBuilder = Nothing
            End If
        Catch OExp As Exception
            Trace.WriteLine("Error while sending OpenMBP message from netposition " & OExp.Message.ToString)
            Trace.WriteLine("Error while sending OpenMBP message from netposition " & OExp.StackTrace)

        End Try
    End Sub

    ''' <summary>
    ''' Single-key form of SendOpenMessage, for a record that appears after the initial
    ''' subscription. Unlike SendOpenMessage, it never clears the refresh list and only appends to
    ''' it.
    ''' </summary>
    Private Sub SendOpenMsgForNewRecord(ByVal pstrKey As String)

        Dim strReferTokenArr() As String
        Dim strHeaderKey As String = ""
        Dim strFooterKey As String = ""
        Try

            If Not gfrmMarketByPrice Is Nothing AndAlso gfrmMarketByPrice.Visible = True Then
                strReferTokenArr = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                Dim strHeaderToken() As String = strReferTokenArr(0).Split(CChar("|"))
                strHeaderKey = strHeaderToken(2) & "^" & gobjUtilityEMS.GetExchangeId(strHeaderToken(4)) & "^" & strHeaderToken(0)
                If strReferTokenArr.Length = 2 Then
                    Dim strFooterToken() As String = strReferTokenArr(1).Split(CChar("|"))
                    strFooterKey = strFooterToken(2) & "^" & gobjUtilityEMS.GetExchangeId(strFooterToken(4)) & "^" & strFooterToken(0)
                End If
                strHeaderToken = Nothing
                strReferTokenArr = Nothing
            End If

            Dim objCollection As ArrayList = Nothing
            If gblnOnlineMTMPL AndAlso Not gfrmOnlineMTMPL Is Nothing AndAlso Not gfrmOnlineMTMPL.TokenColl Is Nothing Then
                objCollection = gfrmOnlineMTMPL.TokenColl
            End If
            Dim objQuoteCollection As ArrayList = Nothing
            If gblnAutoQuoteEntry Then
                Try
                    If Not gobjfrmQuoteStrategies Is Nothing AndAlso Not frmQuoteStrategies.TokenColl Is Nothing Then
                        objQuoteCollection = frmQuoteStrategies.TokenColl
                    End If
                Catch ex As Exception

                End Try
            End If

            If mobjTokenColl Is Nothing Then
                mobjTokenColl = New ArrayList()
            End If
            If mobjRefreshTokenColl Is Nothing Then
                mobjRefreshTokenColl = New ArrayList
            End If
            If objQuoteCollection Is Nothing Then
                objQuoteCollection = New ArrayList
            End If

            ' When the key matches a visible market-by-price window entry, nothing is tracked,
            ' refreshed or sent.
            If pstrKey <> strHeaderKey AndAlso _
            pstrKey <> strFooterKey Then

                ' mobjTokenColl gets the key only when the online MTM/PL window does not already
                ' hold it, the same rule as the batch form.
                If Not mobjTokenColl.Contains(pstrKey) AndAlso (objCollection Is Nothing OrElse Not objCollection.Contains(pstrKey)) Then
                    mobjTokenColl.Add(pstrKey)
                End If
                If Not mobjRefreshTokenColl.Contains(pstrKey.Trim()) Then
                    Call mobjRefreshTokenColl.Add(pstrKey.Trim())
                End If
                If Not objQuoteCollection.Contains(pstrKey) AndAlso (objCollection Is Nothing OrElse Not objCollection.Contains(pstrKey)) Then
                    ' The single key goes out as passed, without the trailing "~" the batch form
                    ' adds. As in SendOpenMessage, a key the online MTM/PL window holds is
                    ' neither tracked nor sent.
                    Call sendMsgForBroadCast(pstrKey)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine(" Error in SendOpenMsgForNewRecord. Key --> " & pstrKey)
            Trace.WriteLine(" Error in SendOpenMsgForNewRecord " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Prefixes the token list with OPENMBP, the user id and the login key, separated by |, so a
    ''' single key k is sent as OPENMBP|user|loginkey|k. HTTP is used when gblnConnectOnHTTP is set;
    ''' otherwise the heartbeat socket is used in UDP or MULTICAST mode, and the receive socket in
    ''' any other mode. A missing socket skips the send, and any error is swallowed, so callers get
    ''' no sign of failure.
    ''' </summary>
    Private Sub sendMsgForBroadCast(ByVal pstrTokenlist As String)
        Try
            Dim strMsgToSend As String = "OPENMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & pstrTokenlist
            If gblnConnectOnHTTP = False Then
                If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                    If Not gobjHBSocket Is Nothing Then
                        gobjHBSocket.send(strMsgToSend)
                    End If
                Else
                    If Not gobjReceiveSocket Is Nothing Then
                        gobjReceiveSocket.send(strMsgToSend)
                    End If
                End If
            Else
                Call SendMSGOverHTTP(strMsgToSend)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds, without sending, an OPENMBP message for every key currently tracked, each followed
    ''' by ~, in the same layout as sendMsgForBroadCast. Returns an empty string when nothing is
    ''' tracked or building fails.
    ''' </summary>
    Public Function GetMessageString() As String
        Try
            If Not mobjTokenColl Is Nothing AndAlso mobjTokenColl.Count > 0 Then
                Dim objOpenMBPMsgBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()
                Dim intCount As Integer
                For intCount = 0 To mobjTokenColl.Count - 1
                    objOpenMBPMsgBuilder.Append(mobjTokenColl(intCount) & "~")
                Next
                Return "OPENMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & objOpenMBPMsgBuilder.ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Unsubscribes the tracked keys, then clears and discards both key lists, so the next
    ''' SendOpenMessage starts from new lists.
    ''' </summary>
    Public Sub SendCloseMessage()
        Try
            If Not mobjTokenColl Is Nothing AndAlso mobjTokenColl.Count > 0 Then
                Dim strHeaderKey As String = ""
                Dim strFooterKey As String = ""
                If Not gfrmMarketByPrice Is Nothing AndAlso gfrmMarketByPrice.Visible = True Then
                    Dim strReferTokenArr() As String
                    strReferTokenArr = gfrmMarketByPrice.TokenString.Split(CChar("~"))
                    Dim strHeaderToken() As String = strReferTokenArr(0).Split(CChar("|"))
                    strHeaderKey = strHeaderToken(2) & "^" & gobjUtilityEMS.GetExchangeId(strHeaderToken(4)) & "^" & strHeaderToken(0)
                    If strReferTokenArr.Length = 2 Then
                        Dim strFooterToken() As String = strReferTokenArr(1).Split(CChar("|"))
                        strFooterKey = strFooterToken(2) & "^" & gobjUtilityEMS.GetExchangeId(strFooterToken(4)) & "^" & strFooterToken(0)
                    End If
                    strHeaderToken = Nothing
                    strReferTokenArr = Nothing
                End If

                ' Keys held by the online MTM/PL window or by auto-quote are left out of CLOSEMBP,
                ' as are the market-by-price window keys.
                Dim objTMP As ArrayList = Nothing
                If gblnOnlineMTMPL AndAlso Not gfrmOnlineMTMPL Is Nothing AndAlso Not gfrmOnlineMTMPL.TokenColl Is Nothing Then
                    objTMP = gfrmOnlineMTMPL.TokenColl
                End If
                Dim objAutoQuote As ArrayList = Nothing
                If gblnAutoQuoteEntry Then
                    Try
                        If Not gobjfrmQuoteStrategies Is Nothing AndAlso Not frmQuoteStrategies.TokenColl Is Nothing Then
                            objAutoQuote = frmQuoteStrategies.TokenColl
                        End If
                    Catch ex As Exception

                    End Try
                End If
                If objAutoQuote Is Nothing Then
                    objAutoQuote = New ArrayList
                End If
                Dim intCount As Integer
                Dim objCloseMBP As System.Text.StringBuilder = New System.Text.StringBuilder()
                For intCount = 0 To mobjTokenColl.Count - 1
                    If CStr(mobjTokenColl(intCount)) <> strHeaderKey AndAlso _
                                                  CStr(mobjTokenColl(intCount)) <> strFooterKey Then
                        If Not objTMP Is Nothing Then
                            If Not objTMP.Contains(mobjTokenColl(intCount)) Then
                                If Not objAutoQuote.Contains(mobjTokenColl(intCount)) Then
                                    objCloseMBP.Append(mobjTokenColl(intCount) & "~")
                                End If
                            End If
                        Else
                            If Not objAutoQuote.Contains(mobjTokenColl(intCount)) Then
                                objCloseMBP.Append(mobjTokenColl(intCount) & "~")
                            End If
                        End If
                    End If
                Next
                ' The message is sent even if every key was excluded, in which case it ends with
                ' the | after the login key.
                Dim strMsgToSend = "CLOSEMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & objCloseMBP.ToString()
                ' Transport choice follows the same rules as sendMsgForBroadCast.
                If gblnConnectOnHTTP = False Then
                    If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                        If Not gobjHBSocket Is Nothing Then
                            gobjHBSocket.send(strMsgToSend)
                        End If
                    Else
                        If Not gobjReceiveSocket Is Nothing Then
                            gobjReceiveSocket.send(strMsgToSend)
                        End If
                    End If
                Else
                    Call SendMSGOverHTTP(strMsgToSend)
                End If

                objCloseMBP.Length = 0
                objCloseMBP = Nothing


                ' Both lists are cleared and set to Nothing only after the send, so an error
                ' before this point leaves them tracked.
                mobjTokenColl.Clear()
                mobjRefreshTokenColl.Clear()
                mobjRefreshTokenColl = Nothing
                mobjTokenColl = Nothing
            End If
        Catch OExp As Exception
            Trace.WriteLine("Error while sending CloseMBP message from netposition " & OExp.Message.ToString)
        End Try
    End Sub
#End Region

#Region " CMP calculations "

    ''' <summary>
    ''' Prepares the CMP/MTM worker. It resets the stop flag, wraps the queue and both tables in
    ''' synchronized wrappers, and starts a thread running UpdateUniqueCMP_MTM. Setting
    ''' mblnStopThread to True later ends the worker's loop.
    ''' </summary>
    Private Sub InitializeCMP_AsynchOperation()

        mblnStopThread = False
        mobjMBPQueue = Queue.Synchronized(mobjWrapperMBPData)
        ' Clearing through the wrapper empties the underlying queue, dropping anything left from
        ' an earlier run.
        mobjMBPQueue.Clear()

        mobjUniqueCMP_MTM = Hashtable.Synchronized(mobjWrapperUniqueCMP_MTM)
        mobjUniqueLTP_PerScrip = Hashtable.Synchronized(mobjWrapperUniqueLTP_PerScrip)

        mobjCMPThread = New Thread(AddressOf UpdateUniqueCMP_MTM)
        mobjCMPThread.Name = "MTM_CMP_Thread"
        mobjCMPThread.Start()

    End Sub

    ''' <summary>
    ''' Parses a raw broadcast message into a RecordHelper and passes it on. A message that fails to
    ''' parse or store is dropped silently.
    ''' </summary>
    Public Sub UpdateMTM(ByVal pstrBroadCastMsg As String)
        Try
            Dim objRecordHelper As New RecordSplitter.RecordHelper(pstrBroadCastMsg)
            UpdateUnique_MTM(objRecordHelper)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the key from fields 4, 2 and 3 joined by ^ and reads the CMP from field 14. The
    ''' record is stored when the key is absent from mobjUniqueLTP_PerScrip, or when the value held
    ''' there differs from the trimmed CMP; a matching value skips it.
    ''' </summary>
    Public Sub UpdateUnique_MTM(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
        Dim strBuilder As New System.Text.StringBuilder
        strBuilder.Append(pobjRecordHelper.getField(0, 4))
        strBuilder.Append("^")
        strBuilder.Append(pobjRecordHelper.getField(0, 2))
        strBuilder.Append("^")
        strBuilder.Append(pobjRecordHelper.getField(0, 3))
        Dim strCMP As String = pobjRecordHelper.getField(0, 14)
        If mobjUniqueLTP_PerScrip.Contains(strBuilder.ToString()) Then
            If mobjUniqueLTP_PerScrip.Item(strBuilder.ToString()) <> strCMP.Trim Then
                AddDataToHashTable(strBuilder.ToString(), pobjRecordHelper.GetActualData)
            End If
        Else
            AddDataToHashTable(strBuilder.ToString(), pobjRecordHelper.GetActualData)
        End If
    End Sub

    ''' <summary>
    ''' Keeps only the newest record per key. If three updates for key 123^1^2 arrive before the
    ''' worker's next pass, one entry remains, the last, so RefreshMTM runs once for it. The
    ''' SyncLock uses the same object the worker locks, keeping this write apart from its
    ''' read-and-remove.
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
    ''' Polling loop for the MBP queue. Every 5 ms it drains all queued strings, handing each to
    ''' RefreshMTM on the UI thread and waiting for it to finish before taking the next.
    ''' </summary>
    Private Sub UpdateCMP_MTM()
        Try
            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
            Dim strWorkingString As String
            While True
                ' On stop, it empties the queue, calls Abort on the stored thread and sets that
                ' field to Nothing before leaving the loop.
                If mblnStopThread Then
                    mobjMBPQueue.Clear()
                    Try
                        mobjCMPThread.Abort()
                    Catch ex As Exception

                    Finally
                        mobjCMPThread = Nothing
                    End Try
                    Exit While
                End If
                If Not mobjMBPQueue Is Nothing AndAlso Not mobjMBPQueue.Count = 0 Then
                    While mobjMBPQueue.Count > 0
                        strWorkingString = CStr(mobjMBPQueue.Dequeue())
                        ' BeginInvoke runs RefreshMTM on the UI thread; under Mono, Invoke would run it
                        ' here while the window loads.
                        Me.EndInvoke(Me.BeginInvoke(New Action(Of String)(AddressOf RefreshMTM), strWorkingString))
                    End While
                End If
                Threading.Thread.Sleep(5)
            End While
        Catch ex As Exception
            Trace.WriteLine("Error in UpdateCMP_MTM" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Worker loop started by InitializeCMP_AsynchOperation. Each pass snapshots the current keys,
    ''' then takes and refreshes each record one by one, sleeping 5 ms between passes.
    ''' </summary>
    Private Sub UpdateUniqueCMP_MTM()
        Try
            ' RefreshMTM is run on the UI thread through Invoke. CheckForIllegalCrossThreadCalls
            ' is a shared switch, so setting it here turns off the cross-thread check for every
            ' control in the process, not only this form.
            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
            Dim strRecordArray() As String
            While True
                ' Stopping empties both tables, so records stored but not yet refreshed are
                ' discarded.
                If mblnStopThread Then
                    mobjUniqueCMP_MTM.Clear()
                    mobjUniqueLTP_PerScrip.Clear()
                    Exit While
                End If
                ' Any error during a pass is swallowed so the loop keeps running. Records taken
                ' before the error have already been removed and are not retried.
                Try
                    If Not mobjUniqueCMP_MTM Is Nothing Then
                        If mobjUniqueCMP_MTM.Count > 0 Then
                            SyncLock mobjUniqueCMP_MTM
                                ' The array gets one slot more than the key count, because the
                                ' bound given is the upper index. With 3 keys it has 4 slots, and
                                ' the last stays Nothing, which the IsNullOrEmpty check below
                                ' skips.
                                strRecordArray = New String(mobjUniqueCMP_MTM.Keys.Count) {}
                                mobjUniqueCMP_MTM.Keys.CopyTo(strRecordArray, 0)
                            End SyncLock

                            Dim intCount As Integer
                            For intCount = 0 To strRecordArray.Length - 1
                                If Not String.IsNullOrEmpty(strRecordArray(intCount)) Then
                                    Dim strRecordData As String
                                    SyncLock mobjUniqueCMP_MTM
                                        strRecordData = CType(mobjUniqueCMP_MTM(strRecordArray(intCount)), String)
                                        mobjUniqueCMP_MTM.Remove(strRecordArray(intCount))
                                    End SyncLock
                                    ' The key is read and removed together before its refresh, so
                                    ' each stored record is processed once. A key added again later
                                    ' is picked up on a later pass.
                                    Me.Invoke(New Action(Of String)(AddressOf RefreshMTM), strRecordData)
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' The short sleep keeps the loop from spinning when the table is empty.
                Threading.Thread.Sleep(5)

            End While
        Catch

        End Try
    End Sub

#End Region

End Class
