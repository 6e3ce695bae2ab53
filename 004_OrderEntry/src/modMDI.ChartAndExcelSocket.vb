#If TRACE Then

Imports System.Collections
Imports SocketConnection
Imports MyColorConfiguration
Imports System.Threading
Imports System.Text

Partial Friend Module modMDI




    'Velocity

    Public Sub SendMBPMessages(ByVal pstrCloseMsg As String)
        ' The message goes out over only one socket. UDP or MULTICAST broadcast mode uses the
        ' heartbeat socket, and any other mode uses the receive socket. It is also sent over HTTP
        ' when that flag is set. A Nothing or whitespace-only message is dropped without sending
        ' anything.
        Try
            Dim larrTempScriptArray1 As New ArrayList
            Dim larrTempScriptArray2 As New ArrayList

            If (Not (pstrCloseMsg Is Nothing)) AndAlso (pstrCloseMsg.Trim.Length > 0) Then
                If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                    If Not gobjHBSocket Is Nothing Then
                        gobjHBSocket.send(pstrCloseMsg)
                    End If
                Else
                    If Not gobjReceiveSocket Is Nothing Then
                        gobjReceiveSocket.send(pstrCloseMsg)
                    End If
                End If
                If gblnConnectOnHTTP Then
                    Call SendMSGOverHTTP(pstrCloseMsg)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reorders a caret-separated key "a^b^c" into "c||a||&lt;exchange string for b&gt;||", with a
    ''' trailing separator. For example, "X^Y^Z" becomes "Z||X||" plus the exchange string for "Y"
    ''' and "||". The key must split into at least three parts, or indexing part 2 throws.
    ''' </summary>
    Public Function ConvertKey(ByVal pstrKey As String) As String
        Dim lsbConvertedKey As New Text.StringBuilder
        Dim larrKeyParts() As String
        larrKeyParts = pstrKey.Split("^"c)
        lsbConvertedKey.Append(larrKeyParts(2))
        lsbConvertedKey.Append("||")
        lsbConvertedKey.Append(larrKeyParts(0))
        lsbConvertedKey.Append("||")
        lsbConvertedKey.Append(gobjUtilityEMS.GetExchangeString(larrKeyParts(1)))
        lsbConvertedKey.Append("||")
        Return lsbConvertedKey.ToString
    End Function

    ''' <summary>
    ''' Subscription path for a chart's OPENMBP request. The key is reshaped by ConvertKey, turned
    ''' into an open-type MBP message (True) and sent upstream through SendMBPMessages.
    ''' </summary>
    Private Sub HandleChartsOPENMessage(ByVal pstrKey As String)
        pstrKey = ConvertKey(pstrKey)
        Dim lstrChartMBPMessage As String
        lstrChartMBPMessage = GetMBPMessageString(True, pstrKey)
        Call SendMBPMessages(lstrChartMBPMessage)

    End Sub

    ''' <summary>
    ''' Counterpart of HandleChartsOPENMessage that builds the close-type MBP message (False) for
    ''' the same reshaped key.
    ''' </summary>
    Private Sub HandleChartsCloseMessage(ByVal pstrKey As String)
        pstrKey = ConvertKey(pstrKey)
        Dim lstrChartMBPMessage As String
        lstrChartMBPMessage = GetMBPMessageString(False, pstrKey)
        Call SendMBPMessages(lstrChartMBPMessage)

    End Sub

    ''' <summary>
    ''' Sends the data unchanged, with no line end added, to every server-socket client tagged as a
    ''' chart. Unlike Is_ChartsOpen, the tag check here trims and ignores case.
    ''' </summary>
    Public Sub PumpDataToChart(ByVal pstrData As String)
        If Not String.IsNullOrEmpty(pstrData) Then
            If Not gobjServerSocket Is Nothing Then

                Dim larrClients As clsgList

                larrClients = gobjServerSocket.gobjList
                Dim i As Integer

                For i = 0 To larrClients.Count - 1
                    Dim lobjState As clsgState
                    lobjState = larrClients.Item(i)
                    ' The String.IsNullOrEmpty test comes first so that Trim is never called on a
                    ' Nothing tag.
                    If Not String.IsNullOrEmpty(lobjState.sTag) AndAlso lobjState.sTag.Trim.ToUpper = "CHART" Then
                        gobjServerSocket.Send(pstrData, lobjState.intIndex)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the local server socket that chart and Excel clients connect to, wires its four
    ''' events to the handlers in this module, and starts listening. It does this only while no
    ''' server socket exists, so a later call does nothing until ServerSocketDisconnect has cleared
    ''' the global.
    ''' </summary>
    Public Sub InitializeServerSocket()
        Try
            If gobjServerSocket Is Nothing Then
                gobjServerSocket = New ServerSocket(gstrServerSocketIP, gstrServerSocketPort)
                AddHandler gobjServerSocket.SocketListen, AddressOf ClientRequestReceive

                AddHandler gobjServerSocket.SocketMessageDataReceive, AddressOf ServerSocketMessageReceived

                AddHandler gobjServerSocket.SocketDisconnect, AddressOf ServerSocketDisconnect

                AddHandler gobjServerSocket.SocketError, AddressOf ServerSocketError

                gobjServerSocket.Listen(gstrServerSocketIP, gstrServerSocketPort)

                ' The shared message queue is created, wrapped for cross-thread use and the pump
                ' thread started only when that thread is not in SuspendRequested state. The
                ' producers below enqueue into gobjSync_ExcelAndChartMsgQueue and skip enqueuing
                ' while it is Nothing.
                If gobjExcelAndChartMsgMessagePumpThread.ThreadState <> ThreadState.SuspendRequested Then
                    mobjSocketExcelAndChartMsgQueue = New Queue
                    gobjSync_ExcelAndChartMsgQueue = Queue.Synchronized(mobjSocketExcelAndChartMsgQueue)
                    gobjExcelAndChartMsgMessagePumpThread.Start()
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("Error while creating the Socket for the Excel Market Watch" + ex.Message)
        End Try
    End Sub


    Private Sub ServerSocketError(ByVal [error] As String)
    End Sub

    ''' <summary>
    ''' Drops the disconnecting client by its index. When ConnectedIndex then reports no connections
    ''' (below zero), the whole server socket is shut and set to Nothing, so the next
    ''' InitializeServerSocket builds a fresh one.
    ''' </summary>
    Private Sub ServerSocketDisconnect(ByVal state As SocketConnection.clsgState)
        gobjServerSocket.DisconnectSocket(state.intIndex)
        If gobjServerSocket.ConnectedIndex < 0 Then
            gobjServerSocket.DisconnectSocket()
            gobjServerSocket = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Remembers the index of the most recently accepted client in a shared global.
    ''' </summary>
    Private Sub ClientRequestReceive(ByVal state As SocketConnection.clsgState)
        gintCurrentConnectionIndex = state.intIndex
    End Sub

    ''' <summary>
    ''' True as soon as any connected client carries the exact tag "CHART". The comparison is
    ''' case-sensitive and untrimmed, which matches how ServerSocketMessageReceived sets the tag.
    ''' </summary>
    Public Function Is_ChartsOpen() As Boolean
        If Not gobjServerSocket Is Nothing Then
            Dim i As Integer
            For i = 0 To gobjServerSocket.gobjList.Count - 1
                If ((Not gobjServerSocket.gobjList.Item(i) Is Nothing) AndAlso (Not gobjServerSocket.gobjList.Item(i).sTag Is Nothing)) AndAlso (gobjServerSocket.gobjList.Item(i).sTag = "CHART") Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same scan as Is_ChartsOpen, but for the exact tag "ExcelId", which is set by the "ExcelId"
    ''' and "EXCELTIME" messages in ServerSocketMessageReceived.
    ''' </summary>
    Public Function Is_ExcelOpen() As Boolean
        If Not gobjServerSocket Is Nothing Then
            Dim i As Integer
            For i = 0 To gobjServerSocket.gobjList.Count - 1
                If ((Not gobjServerSocket.gobjList.Item(i) Is Nothing) AndAlso (Not gobjServerSocket.gobjList.Item(i).sTag Is Nothing)) AndAlso (gobjServerSocket.gobjList.Item(i).sTag = "ExcelId") Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Callback handed to each ExcelOrderEntry in PumpExcelOrder; it re-raises the message as the
    ''' ForceFullExcelOrderSent event.
    ''' </summary>
    Private Sub ForceFullExcelOrderSentHandler(ByVal pstrMessage As String)
        RaiseEvent ForceFullExcelOrderSent(pstrMessage)
    End Sub

    Public Sub SendDataToChart(ByVal pstrData As String)
        SendAsynchDataToChart(pstrData)
    End Sub

    Private Sub SendAsynchDataToChart(ByVal pstrData As String)
        Try
            If Not gobjServerSocket Is Nothing Then
                Dim i As Integer
                For i = 0 To gobjServerSocket.gobjList.Count - 1
                    If ((Not gobjServerSocket.gobjList.Item(i) Is Nothing) AndAlso (Not gobjServerSocket.gobjList.Item(i).sTag Is Nothing)) AndAlso (gobjServerSocket.gobjList.Item(i).sTag = "CHART") Then
                        ' One record a line: the chart splits what it reads on line ends.
                        gobjServerSocket.Send(pstrData & vbCrLf, gobjServerSocket.gobjList.Item(i).intIndex)
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Message code "60" records are widened with instrument columns by AddScripDataToMBPMessage
    ''' before being sent. All other codes go to Excel with their message string unchanged.
    ''' </summary>
    Public Sub SendDataToExcel(ByVal pobjMessageString As SocketConnection.MessageArrivedEventArgs)
        If pobjMessageString.MessageCode = "60" Then
            Dim lobjRecordHelper As New RecordSplitter.RecordHelper(pobjMessageString.MessageString)
            SendAsynchDataToExcel(AddScripDataToMBPMessage(lobjRecordHelper))
        Else
            SendAsynchDataToExcel(pobjMessageString.MessageString)
        End If
    End Sub

    ''' <summary>
    ''' Copies every field of record 0 and inserts six instrument columns after field 6, each value
    ''' followed by "|". The loop runs to numberOfFields + 5, so with 10 source fields, i runs 0 to
    ''' 15. Fields 0-6 are copied directly, i 7-12 become the inserted columns, and i 13-15 copy
    ''' fields 7-9 (i - 6), giving 16 values in total.
    ''' </summary>
    Private Function AddScripDataToMBPMessage(ByVal pobjRecordHelper As RecordSplitter.RecordHelper) As String

        Dim lstrResult As New Text.StringBuilder
        Dim lobjScript As Utilities.IScript
        ' The instrument is looked up from fields 2, 4 and 3 of the record, in that argument
        ' order. The lookup sits outside the Try, so a field that fails CInt or CLng conversion
        ' throws to the caller instead of being logged.
        lobjScript = gobjUtilityScript.GetScript(CInt(pobjRecordHelper.getField(0, 2)), CLng(pobjRecordHelper.getField(0, 4)), CInt(pobjRecordHelper.getField(0, 3)))
        Try

            ' The upper bound is evaluated once at loop entry, so the record's field count fixes
            ' the output width.
            For i As Integer = 0 To pobjRecordHelper.numberOfFields(0) + 5

                If i < 7 Then
                    lstrResult.Append(pobjRecordHelper.getField(0, i))
                    lstrResult.Append("|")
                ElseIf i > 12 Then
                    lstrResult.Append(pobjRecordHelper.getField(0, i - 6))
                    lstrResult.Append("|")
                ElseIf i = 7 Then
                    ' Column 7 holds the contract instrument name, filled only when the market id
                    ' is above the equity value. An equity instrument or a failed lookup leaves an
                    ' empty column, which keeps the positions of later columns fixed.
                    If Not lobjScript Is Nothing AndAlso lobjScript.MarketId > Constants.General.MKT_EQUITY_VALUE Then
                        lstrResult.Append(CType(lobjScript, Utilities.Contract).InstrumentName)
                        lstrResult.Append("|")
                    Else
                        lstrResult.Append("")
                        lstrResult.Append("|")
                    End If
                ElseIf i = 8 Then
                    ' Column 8 holds the symbol, filled for any instrument that was found,
                    ' whatever its market.
                    If Not lobjScript Is Nothing Then
                        lstrResult.Append(lobjScript.Symbol)
                    End If
                    lstrResult.Append("|")


                ElseIf i = 9 Then
                    ' Column 9 holds the series, which exists only on equity securities, so it is
                    ' filled only when the market id equals the equity value.
                    If Not lobjScript Is Nothing AndAlso lobjScript.MarketId = Constants.General.MKT_EQUITY_VALUE Then
                        lstrResult.Append(CType(lobjScript, Utilities.Security).Series)
                        lstrResult.Append("|")
                    Else
                        lstrResult.Append("")
                        lstrResult.Append("|")
                    End If


                ElseIf i = 10 Then
                    If Not lobjScript Is Nothing AndAlso lobjScript.MarketId > Constants.General.MKT_EQUITY_VALUE Then
                        lstrResult.Append(CType(lobjScript, Utilities.Contract).ExpiryDate)
                        lstrResult.Append("|")
                    Else
                        lstrResult.Append("")
                        lstrResult.Append("|")
                    End If

                ElseIf i = 11 Then
                    If Not lobjScript Is Nothing AndAlso lobjScript.MarketId > Constants.General.MKT_EQUITY_VALUE Then
                        lstrResult.Append(CType(lobjScript, Utilities.Contract).StrikePrice)
                        lstrResult.Append("|")
                    Else
                        lstrResult.Append("")
                        lstrResult.Append("|")
                    End If
                ElseIf i = 12 Then
                    If Not lobjScript Is Nothing AndAlso lobjScript.MarketId > Constants.General.MKT_EQUITY_VALUE Then
                        lstrResult.Append(CType(lobjScript, Utilities.Contract).OptionType)
                        lstrResult.Append("|")
                    Else
                        lstrResult.Append("")
                        lstrResult.Append("|")
                    End If
                End If
            Next



        Catch ex As Exception
            ' Any failure after the lookup is logged, and the columns built so far are still
            ' returned by the line below.
            Trace.WriteLine("Error In Add scriptDataToMBPMessage : " + ex.Message)
        End Try
        Return lstrResult.ToString
    End Function

    ''' <summary>
    ''' Mirror of SendAsynchDataToChart for clients tagged "ExcelId". Each send adds CRLF, so every
    ''' payload arrives as one line.
    ''' </summary>
    Public Sub SendAsynchDataToExcel(ByVal pstrData As String)
        Try
            If Not gobjServerSocket Is Nothing Then
                Dim i As Integer
                For i = 0 To gobjServerSocket.gobjList.Count - 1
                    If ((Not gobjServerSocket.gobjList.Item(i) Is Nothing) AndAlso (Not gobjServerSocket.gobjList.Item(i).sTag Is Nothing)) AndAlso (gobjServerSocket.gobjList.Item(i).sTag = "ExcelId") Then
                        gobjServerSocket.Send(pstrData & vbCrLf, gobjServerSocket.gobjList.Item(i).intIndex)
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Converts a servlet order-book reply into one code-75 order confirmation message per order
    ''' row and queues each for the Excel and chart pump. Field 2 of record 0 is read as the row
    ''' count, and row data starts at record 5. With a count of 4, i runs 0 to 2 and reads records
    ''' 5, 6 and 7.
    ''' </summary>
    Public Sub ConvertServeletResponseToSocketResponse(ByVal pstrResult As String)
        Try
            Dim larrTemp() As String
            ' The 71 slots (0-70) are all pre-filled with empty strings, so columns the hash never
            ' maps still join as blanks and keep their positions.
            ReDim larrTemp(70)
            For i As Integer = 0 To 70
                larrTemp(i) = ""
            Next

            Dim lobjRecordHelper As New RecordSplitter.RecordHelper(pstrResult)

            If lobjRecordHelper.getField(0, 0) = Constants.General.SUCCESS_FLAG Then

                larrTemp(0) = CStr(75)
                larrTemp(1) = Constants.StockConstants.ORDER_ENTRY_CONFIRMATION

                For i As Integer = 0 To lobjRecordHelper.getField(0, 2) - 2
                    For Each keyString In frmListOrders.OrderLocationHash.Keys
                        ' Slots 0 and 1 hold the message code and confirmation type, so only hash
                        ' positions of 2 or more are written.
                        If frmListOrders.OrderLocationHash(keyString) >= 2 Then
                            If keyString = "EXCH" Then
                                larrTemp(frmListOrders.OrderLocationHash(keyString)) = gobjUtilityEMS.GetExchangeId(lobjRecordHelper.getFieldByName(i + 5, keyString, 1))
                            ElseIf keyString = "SEGMENT" Then
                                Dim t As String
                                t = gobjUtilityEMS.GetSegmentId(lobjRecordHelper.getFieldByName(i + 5, keyString, 1))
                                ' A futures segment is further split by instrument type: "FUTCUR"
                                ' rows are reported with the currency market value, and other
                                ' futures rows with the derivative market value.
                                If t = Constants.General.SGT_FUTURES_VALUE Then
                                    If lobjRecordHelper.getFieldByName(i + 5, "INST TYPE", 1).Trim.ToUpper = "FUTCUR" Then
                                        larrTemp(frmListOrders.OrderLocationHash(keyString)) = Constants.General.MKT_CURRENCY_VALUE
                                    Else
                                        larrTemp(frmListOrders.OrderLocationHash(keyString)) = Constants.General.MKT_DERIVATIVE_VALUE
                                    End If
                                Else
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = gobjUtilityEMS.GetSegmentId(lobjRecordHelper.getFieldByName(i + 5, keyString, 1))
                                End If
                            ElseIf keyString = "PRICE" Then
                                ' Prices are sent as scaled integers: multiplied by 10000 when the
                                ' exchange field is "USE" and by 100 otherwise. A price of 12.5
                                ' becomes 125000 and 1250 respectively. A non-numeric price fails
                                ' CDbl and ends the whole conversion in the Catch.
                                If lobjRecordHelper.getFieldByName(i + 5, "EXCH", 1) = "USE" Then
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = CStr(CDbl(lobjRecordHelper.getFieldByName(i + 5, keyString, 1)) * 10000)
                                Else
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = CStr(CDbl(lobjRecordHelper.getFieldByName(i + 5, keyString, 1)) * 100)
                                End If
                            ElseIf keyString.ToString.Contains("VOLUME") Then
                                ' In Visual Basic, comparing a string to Nothing with = is also
                                ' true for an empty string, so a blank volume or quantity is sent
                                ' as "0".
                                If lobjRecordHelper.getFieldByName(i + 5, keyString, 1) = Nothing Then
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = "0"
                                Else
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = lobjRecordHelper.getFieldByName(i + 5, keyString, 1)
                                End If
                            ElseIf keyString.ToString.Contains("QTY") Then
                                If lobjRecordHelper.getFieldByName(i + 5, keyString, 1) = Nothing Then
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = "0"
                                Else
                                    larrTemp(frmListOrders.OrderLocationHash(keyString)) = lobjRecordHelper.getFieldByName(i + 5, keyString, 1)
                                End If
                            Else
                                larrTemp(frmListOrders.OrderLocationHash(keyString)) = lobjRecordHelper.getFieldByName(i + 5, keyString, 1)
                            End If
                            ' Each row's exchange order number is mapped to its OEID in the Excel
                            ' order collection. A repeated order number overwrites the earlier
                            ' OEID instead of adding a duplicate key.
                            If keyString.ToString.Contains("EX. ORDER NO") And (gobjExcelOrderColl Is Nothing) = False Then

                                If gobjExcelOrderColl.ContainsKey(lobjRecordHelper.getFieldByName(i + 5, keyString, 1)) = False Then
                                    gobjExcelOrderColl.Add(lobjRecordHelper.getFieldByName(i + 5, keyString, 1), lobjRecordHelper.getFieldByName(i + 5, "OEID", 1))
                                Else
                                    gobjExcelOrderColl(lobjRecordHelper.getFieldByName(i + 5, keyString, 1)) = lobjRecordHelper.getFieldByName(i + 5, "OEID", 1)
                                End If

                            End If
                        End If
                    Next

                    ' The row becomes one pipe-joined message, with 71 fields and 70 separators,
                    ' wrapped as message event args for the pump thread.
                    Dim e As New SocketConnection.MessageArrivedEventArgs(String.Join("|", larrTemp))

                    If Not gobjSync_ExcelAndChartMsgQueue Is Nothing Then
                        gobjSync_ExcelAndChartMsgQueue.Enqueue(e)
                    End If
                    ' A 5 ms pause follows every queued row, so 200 rows take at least one second.
                    System.Threading.Thread.Sleep(5)
                Next

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as ConvertServeletResponseToSocketResponse, but for net positions: 61 slots,
    ''' code 82 in slot 0, and hash positions from 1 upward.
    ''' </summary>
    Public Sub ConvertNetPositionServeletResponseToSocketResponse(ByVal pstrResult As String)
        Try
            Dim larrTemp() As String
            ReDim larrTemp(60)
            For i As Integer = 0 To 60
                larrTemp(i) = ""
            Next

            Dim lobjRecordHelper As New RecordSplitter.RecordHelper(pstrResult)

            If lobjRecordHelper.getField(0, 0) = Constants.General.SUCCESS_FLAG Then

                larrTemp(0) = CStr(82)

                For i As Integer = 0 To lobjRecordHelper.getField(0, 2) - 2
                    For Each keyString In frmListNetPosition.NetPositionHash.Keys
                        If frmListNetPosition.NetPositionHash(keyString) >= 1 Then
                            ' The buy and sell value columns are read from reply fields named "B.
                            ' Val" and "S. Val" rather than from fields named after the hash key.
                            If keyString.ToString = "BUY VALUE" Then
                                larrTemp(frmListNetPosition.NetPositionHash(keyString)) = lobjRecordHelper.getFieldByName(i + 5, "B. Val", 1)
                            ElseIf keyString.ToString = "SELL VALUE" Then
                                larrTemp(frmListNetPosition.NetPositionHash(keyString)) = lobjRecordHelper.getFieldByName(i + 5, "S. Val", 1)
                            Else
                                larrTemp(frmListNetPosition.NetPositionHash(keyString)) = lobjRecordHelper.getFieldByName(i + 5, keyString, 1)
                            End If
                        End If
                    Next
                    Dim e As New SocketConnection.MessageArrivedEventArgs(String.Join("|", larrTemp))

                    If Not gobjSync_ExcelAndChartMsgQueue Is Nothing Then
                        gobjSync_ExcelAndChartMsgQueue.Enqueue(e)
                    End If
                    System.Threading.Thread.Sleep(5)

                Next

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Queues an order-status cell update for Excel as "810|name|row|col|value". For example,
    ''' ("MW1", 3, 5, 1) gives "810|MW1|3|5|1". Nothing is queued before InitializeServerSocket has
    ''' created the queue.
    ''' </summary>
    Public Sub SendOrderStatusToExcel(ByVal pstrMarketWatchName As String, ByVal pRow As Integer, ByVal pCol As Integer, ByVal pVal As Integer)
        Dim larrTemp As String
        larrTemp = "810|" + pstrMarketWatchName + "|" + CStr(pRow) + "|" + CStr(pCol) + "|" + CStr(pVal)
        If Not gobjSync_ExcelAndChartMsgQueue Is Nothing Then
            gobjSync_ExcelAndChartMsgQueue.Enqueue(New SocketConnection.MessageArrivedEventArgs(larrTemp))
        End If
    End Sub

    ''' <summary>
    ''' Dispatches messages from local clients by their prefix. "EXCEL~" requests start an order
    ''' thread, "CHART~" requests subscribe to or unsubscribe from depth, and "ExcelId" and
    ''' "EXCELTIME" tag the client as Excel, which decides what the senders above deliver to it.
    ''' </summary>
    Public Sub ServerSocketMessageReceived(ByVal pstrData As String, ByVal pobjStateObject As SocketConnection.clsgState)
        Try
            If Not pstrData Is Nothing AndAlso pstrData.Trim.Length > 0 Then
                If pstrData.StartsWith("EXCEL~") Then
                    Dim larrExcelData As String()
                    Dim larrSplitData As String()
                    ' An Excel message is "EXCEL~<comma fields>~<order message>". The third part
                    ' is handed to the order thread, and the second part is checked or written to
                    ' the market watch.
                    larrExcelData = pstrData.Split("~"c)
                    Dim lintMessageCode As Object
                    lintMessageCode = larrExcelData(2)
                    larrSplitData = larrExcelData(1).ToString.Split(","c)

                    If larrSplitData.Length = 4 Then


                        ' With four comma fields, the order runs only when field 2 is at least
                        ' field 3 and the row in field 0 is within MaxRow + 1. For example,
                        ' "5,2,3,3" passes when MaxRow is 4 or more. The cell value is then
                        ' written back to the active market watch.
                        If CInt(larrSplitData(2)) >= CInt(larrSplitData(3)) Then

                            If CDbl(larrSplitData(0)) <= gfrmActiveMarketWatch.ctlMarketWatchControl.MaxRow + 1 Then
                                ' Each order runs on its own new thread, so order entry does not
                                ' block the socket's receive callback.
                                Dim lobjPumpExcelOrderThread As New Thread(AddressOf PumpExcelOrder)
                                lobjPumpExcelOrderThread.Name = "Excel Order Pump"
                                lobjPumpExcelOrderThread.Start(lintMessageCode)
                                gfrmActiveMarketWatch.SetExcelValue(larrExcelData(1).ToString)
                            End If

                        End If
                    ElseIf larrSplitData.Length = 1 Then
                        Dim lobjPumpExcelOrderThread As New Thread(AddressOf PumpExcelOrder)
                        lobjPumpExcelOrderThread.Name = "Excel Order Pump"
                        lobjPumpExcelOrderThread.Start(lintMessageCode)
                    End If

                ElseIf pstrData.StartsWith("CHART~") Then
                    Dim larrCharts As String()
                    Dim larrSplitDataForCharts As String()
                    ' A chart message is "CHART~<pipe fields>". The first field is OPENMBP or
                    ' CLOSEMBP, and the fourth field is the caret key passed to ConvertKey.
                    larrCharts = pstrData.Split("~"c)
                    Dim lstrMessageCode As String
                    lstrMessageCode = larrCharts(1)
                    larrSplitDataForCharts = lstrMessageCode.Split("|"c)
                    If larrSplitDataForCharts(0).Trim.ToUpper = "OPENMBP" Then
                        Dim i As Integer
                        ' The tag is set on the matching list entry as well as on the passed state
                        ' object, so that the list-based senders and checks recognise this client
                        ' as a chart from now on.
                        For i = 0 To gobjServerSocket.gobjList.Count - 1
                            If gobjServerSocket.gobjList.Item(i).intIndex = pobjStateObject.intIndex Then
                                gobjServerSocket.gobjList.Item(i).sTag = "CHART"
                                Exit For
                            End If
                        Next
                        pobjStateObject.sTag = "CHART"
                        Call HandleChartsOPENMessage(larrSplitDataForCharts(3))
                    ElseIf larrSplitDataForCharts(0).Trim.ToUpper = "CLOSEMBP" Then
                        Call HandleChartsCloseMessage(larrSplitDataForCharts(3))
                    End If
                ElseIf pstrData.StartsWith("ExcelId") Then
                    ' Here the client index is used directly as a list position, unlike the search
                    ' by intIndex in the OPENMBP branch.
                    gobjServerSocket.gobjList.Item(pobjStateObject.intIndex).sTag = "ExcelId"

                ElseIf pstrData.StartsWith("EXCELTIME") Then

                    ' EXCELTIME tags an untagged client as Excel, but leaves an existing tag, such
                    ' as "CHART", in place.
                    If gobjServerSocket.gobjList.Item(pobjStateObject.intIndex).sTag Is Nothing Then
                        gobjServerSocket.gobjList.Item(pobjStateObject.intIndex).sTag = "ExcelId"
                    End If

                End If
            End If
        Catch ex As Exception
            ' The raw message is logged before the error text, so the failing input can be seen in
            ' the trace.
            Trace.WriteLine("Error while receiving data in ServerSideSocket. Message " + pstrData)
            Trace.WriteLine("Error while receiving data in ServerSideSocket" + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Constructing ExcelOrderEntry with the message and the callback is the whole action of this
    ''' thread entry point; the instance is not stored.
    ''' </summary>
    Private Sub PumpExcelOrder(ByVal pstrMessage As Object)
        Dim objExcelOrderEntry As OrderEntry.ExcelOrderEntry = New OrderEntry.ExcelOrderEntry(CStr(pstrMessage), AddressOf ForceFullExcelOrderSentHandler)
    End Sub



    ''' <summary>
    ''' Fills slots 0-19 of the order-name parameter array by position, so the array must have at
    ''' least 20 elements. The token parameter sits in slot 15, out of sequence, and start and end
    ''' time take the last two slots, 18 and 19.
    ''' </summary>
    Private Sub SetOrderNameParameters()

        mstrOrderNameParameters(0) = Constants.SearchConstants.PARAMEXCHANGE
        mstrOrderNameParameters(1) = Constants.SearchConstants.PARAMSEGMENT
        mstrOrderNameParameters(2) = Constants.SearchConstants.PARAMSYMBOL
        mstrOrderNameParameters(15) = Constants.SearchConstants.PARAMTOKEN
        mstrOrderNameParameters(3) = Constants.SearchConstants.PARAMMARKET
        mstrOrderNameParameters(4) = Constants.SearchConstants.PARAMSERIES
        mstrOrderNameParameters(5) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrOrderNameParameters(6) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrOrderNameParameters(7) = Constants.SearchConstants.PARAMUSER
        mstrOrderNameParameters(8) = Constants.SearchConstants.PARAMACCOUNT
        mstrOrderNameParameters(9) = Constants.SearchConstants.PARAMINTRADAY
        mstrOrderNameParameters(10) = Constants.SearchConstants.PARAMBUYSELLINDICATOR
        mstrOrderNameParameters(11) = Constants.SearchConstants.PARAMGROUP
        mstrOrderNameParameters(12) = Constants.OrderBean.f_BookType
        mstrOrderNameParameters(13) = Constants.SearchConstants.PARAMAGGREGATE
        mstrOrderNameParameters(14) = Constants.OrderBean.f_Status

        mstrOrderNameParameters(16) = Constants.SearchConstants.PARAMEXPIRYDATE
        mstrOrderNameParameters(17) = Constants.SearchConstants.PARAMORDERNUMBER
        mstrOrderNameParameters(18) = "StartTime"
        mstrOrderNameParameters(19) = "EndTime"
    End Sub

End Module


#End If
