' Turns pipe-delimited order commands from a spreadsheet into add, modify or cancel requests on
' the order-entry stack. The constructor splits the message and dispatches on its first field. Add
' and edit fill the instance fields, from the message or from the stored pre-edit order image;
' ValidateValues checks them, SendOrders resolves the security through GetCurrentlySelectedScript
' and wraps it in a cash or derivatives entry object, and SaveOrder submits those objects. Cancel
' builds its own parameter list and posts it straight to the server. Errors and results reach the
' caller only through the ForceFullOrderSent event, via OrderSentToServer.
Imports CommonDialog

Namespace OrderEntry
Public Class ExcelOrderEntry
    ''' <summary>
    ''' Side of the order. GetCurrentlySelectedScript treats only a value equal to
    ''' Constants.General.BUY as a buy; any other text, including the "Sell" set during edits,
    ''' becomes a sell.
    ''' </summary>
    Private mstrBuyOrSell As String
    Private mstrExchange As String
    Private mstrMarket As String
    Private mstrSymbol As String
    Private mstrSeries As String
    Private mstrInstrumentName As String
    ''' <summary>
    ''' Expiry as text from the spreadsheet or converted back from the order image; ValidateValues
    ''' checks it and the derivatives entry displays it.
    ''' </summary>
    Private mstrExpiryDate As String
    ''' <summary>
    ''' Expiry in the script utilities' long form. It is the value passed to GetScript for the
    ''' lookup, so both add and edit must fill it for non-equity markets.
    ''' </summary>
    Private mstrExpiryDateLong As String
    Private mstrOptionType As String
    Private mstrStrikePrice As String
    Private mstrQty As String
    Private mstrPrice As String
    Private mstrClient As String
    Private mstrIsIOC As String
    Private mstrOrderNumber As String
    Private mstrRowState As String
    Private mstrMinimumVolume As String
    Private mstrGoodTillDate As String
    Private mstrInstitutionClient As String
    Private mstrOrderId As String

    Private mintExchangeId As Integer
    Private mintMarketId As Integer
    Private mlngToken As Long
    ''' <summary>
    ''' Flow selector read by SendOrders: 1 is set by AddOrder and 2 by EditOrder. Values 1 and 3
    ''' map to add mode, and 2 maps to query/modify mode on the entry objects.
    ''' </summary>
    Private mintMode As Integer

    ''' <summary>
    ''' Entry objects built by SendOrders and consumed by SaveOrder in the same call chain; it is
    ''' replaced on every SendOrders run.
    ''' </summary>
    Private mobjOrderEntry As ArrayList
    ''' <summary>
    ''' Overwritten in SaveOrder from each entry's OrderEntryState, so after a save it holds the
    ''' state of the last entry processed.
    ''' </summary>
    Private mintOrderEntryState As Integer = 1

    ''' <summary>
    ''' Set by AddOrder from the pro-orders switch and the client text, or by EditOrder from the
    ''' stored indicator, and copied onto whichever entry object is built.
    ''' </summary>
    Private mblnIsProClient As Boolean
    ''' <summary>
    ''' Boolean form of the IOC flag, applied to the entry objects. GetCurrentlySelectedScript
    ''' instead reads the raw text field mstrIsIOC.
    ''' </summary>
    Private mlbnIsIOC As Boolean
    Public Event ForceFullOrderSent(ByVal pstrMessage As String)

    ''' <summary>
    ''' Field indexes of an ADDORDER message, with 0 being the verb. Instrument is pinned to 5, the
    ''' same as Series, so both read field 5. Later members count on from there: Expiry 6,
    ''' OptionType 7, StrikePrice 8, Qty 9, Price 10, Client 11, IsIOC 12.
    ''' </summary>
    Private Enum ADDOrder_Positions
        IDENTIFIER
        BuyOrSell
        Exchange
        Market
        Symbol
        Series
        Instrument = 5
        Expiry
        OptionType
        StrikePrice
        Qty
        Price
        Client
        IsIOC
    End Enum

    ''' <summary>
    ''' Field indexes of EDITORDER and CANCELORDER messages, e.g. "EDITORDER|id|qty|price". Cancel
    ''' uses only OrderID at index 1.
    ''' </summary>
    Private Enum EDITOrder_Position
        IDENTIFIER
        OrderID
        Quanity
        Price
    End Enum

    ''' <summary>
    ''' All work happens here, so one instance handles one spreadsheet message; its results go to
    ''' pobjOrderSent, joined before the work. Verbs are matched after trimming and uppercasing, and
    ''' an unknown verb does nothing.
    ''' </summary>
    Sub New(ByVal pstrMessage As String, ByVal pobjOrderSent As ForceFullOrderSentEventHandler)
        AddHandler ForceFullOrderSent, pobjOrderSent
        Dim arrStringSplit() As String = Nothing
        ' Fields are neither trimmed nor unquoted here. Each consumer trims only where it needs
        ' to, so stray spaces survive in Qty, Price and Client until later.
        arrStringSplit = pstrMessage.Split("|"c)
        If (arrStringSplit(0).Trim.ToUpper = "ADDORDER") Then
            AddOrder(arrStringSplit)
        ElseIf (arrStringSplit(0).Trim.ToUpper = "EDITORDER") Then
            EditOrder(arrStringSplit)
        ElseIf (arrStringSplit(0).Trim.ToUpper = "CANCELORDER") Then
            CancelOrder(arrStringSplit)
        End If
    End Sub

    Private Sub AddOrder(ByVal pstrParameters() As String)
        Dim mstrMessage As String = ""
        Try
            mintMode = 1
            ' Reads index 1, which EDITOrder_Position.OrderID and ADDOrder_Positions.BuyOrSell
            ' share, and uppercases it so "buy" compares equal to "BUY".
            mstrBuyOrSell = pstrParameters(EDITOrder_Position.OrderID).ToUpper()
            mstrExchange = pstrParameters(ADDOrder_Positions.Exchange)
            ' Exchange and market names are mapped to numeric ids immediately. An unknown name
            ' produces whatever id the utility returns, and ValidateValues then rejects any id of
            ' zero or below.
            mintExchangeId = gobjUtilityEMS.GetExchangeId(mstrExchange)
            mstrMarket = pstrParameters(ADDOrder_Positions.Market)
            mintMarketId = gobjUtilityEMS.GetMarketId(mstrMarket)
            mstrSymbol = pstrParameters(ADDOrder_Positions.Symbol).Trim.ToUpper()
            mstrClient = pstrParameters(ADDOrder_Positions.Client)
            mstrQty = pstrParameters(ADDOrder_Positions.Qty)
            mstrPrice = pstrParameters(ADDOrder_Positions.Price)
            mstrIsIOC = pstrParameters(ADDOrder_Positions.IsIOC)
            ' Only a trimmed, case-insensitive "TRUE" sets IOC. Any other text, blank included,
            ' means a normal order.
            If mstrIsIOC.Trim.ToUpper = "TRUE" Then
                mlbnIsIOC = True
            Else
                mlbnIsIOC = False
            End If

            ' A pro (own-account) order needs both the global pro-orders switch and the client
            ' field reading "BROKER" in any case. Either one alone leaves it a client order.
            If (gblnProOrders = True) AndAlso mstrClient.Trim.ToUpper = "BROKER" Then
                mblnIsProClient = True
            Else
                mblnIsProClient = False
            End If

            ' Equity orders need only the series. For every other market the contract is
            ' identified by instrument, expiry, option type and strike, so only those fields are
            ' read in that branch.
            If (mintMarketId = Constants.General.MKT_EQUITY_VALUE) Then
                mstrSeries = pstrParameters(ADDOrder_Positions.Series).Trim.ToUpper
            Else
                mstrInstrumentName = pstrParameters(ADDOrder_Positions.Instrument).Trim.ToUpper
                ' Expiry conversion goes through the SQL-backed script utility when either
                ' local-database flag is on, and through the in-memory one otherwise.
                ' GetCurrentlySelectedScript makes the same choice, so both sides use the same
                ' source.
                If gblnLDBSelf = True Or gblnLDBAll = True Then
                    mstrExpiryDateLong = gobjUtilitySQLScript.GetLongExpiryDateForScript(mintExchangeId, pstrParameters(ADDOrder_Positions.Expiry), mintMarketId.ToString)
                Else
                    mstrExpiryDateLong = gobjUtilityScript.GetLongExpiryDateForScript(mintExchangeId, pstrParameters(ADDOrder_Positions.Expiry), mintMarketId.ToString)
                End If
                ' The raw expiry text is kept as well as the converted value, because
                ' ValidateValues checks the text form.
                mstrExpiryDate = (pstrParameters(ADDOrder_Positions.Expiry))
                mstrOptionType = pstrParameters(ADDOrder_Positions.OptionType).Trim.ToUpper
                mstrStrikePrice = pstrParameters(ADDOrder_Positions.StrikePrice)
            End If

            ' A validation failure is reported through the event with the reason text, so the
            ' spreadsheet sees a message instead of a silent drop.
            If ValidateValues(mstrMessage) = True Then
                Call SendOrders()
            Else
                Call OrderSentToServer(mstrMessage, 0)
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in AddOrder While placing Order from Excel. " & ex.Message)
            Trace.WriteLine("Error in AddOrder While placing Order from Excel. " & ex.StackTrace)
            ' Parsing errors, such as a message too short for an index, are traced and also passed
            ' back through the event. EditOrder and CancelOrder only trace their errors.
            Call OrderSentToServer(ex.Message, 0)
        End Try

    End Sub

    Private Sub EditOrder(ByVal pstrParameters() As String)
        Dim mstrMessage As String = ""
        Try
            ' gobjExcelOrderColl maps the spreadsheet's order id to the id the order-entry system
            ' knows. Unknown ids are only traced.
            If (gobjExcelOrderColl.ContainsKey(pstrParameters(EDITOrder_Position.OrderID))) Then
                mstrOrderId = gobjExcelOrderColl(pstrParameters(EDITOrder_Position.OrderID))
                ' Loads the stored image of the existing order so that every field except quantity
                ' and price can be copied from it unchanged.
                Dim lstrPreEditOrder As String = GetOrderImage(mstrOrderId)
                Dim mobjPreEditOrder As New RecordSplitter.RecordHelper(lstrPreEditOrder)

                ' Field (0,0) of the image is the status flag. Anything but the success flag is
                ' treated as the order image not being found.
                If mobjPreEditOrder.getField(0, 0) = Constants.General.SUCCESS_FLAG Then
                    mintMode = 2
                    'Get everything from pre-edit order save for qty and price
                    mlbnIsIOC = False

                    ' The stored indicator is numeric: "1" becomes "BUY" and "2" becomes "Sell".
                    ' Any other value is left as is and would be treated as a sell later.
                    mstrBuyOrSell = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_BuySellIndicator)
                    If (mstrBuyOrSell = "1") Then
                        mstrBuyOrSell = "BUY"
                    ElseIf (mstrBuyOrSell = "2") Then
                        mstrBuyOrSell = "Sell"
                    End If
                    ' The ids come straight from the image and are turned back into names, because
                    ' the entry objects take exchange and market as text.
                    mintExchangeId = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_Source)
                    mstrExchange = gobjUtilityEMS.GetExchangeString(mintExchangeId)
                    mintMarketId = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_Market)
                    mstrMarket = gobjUtilityEMS.GetMarketString(mintMarketId)
                    mstrSymbol = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_Symbol)
                    ' Only quantity and price come from the edit message, so an edit can change
                    ' nothing else about the order.
                    mstrQty = pstrParameters(EDITOrder_Position.Quanity)
                    mstrPrice = pstrParameters(EDITOrder_Position.Price)
                    mstrClient = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_USBackOfficeId)
                    mstrOrderNumber = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_OrderNumber)
                    mstrRowState = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_RowState)
                    ' Retention (good-till) is converted to its text form through CashOrderEntry's
                    ' helper and is applied only to cash entries in modify mode.
                    mstrGoodTillDate = CashOrderEntry.GetRetentionTypeString(mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_GoodTillDate))
                    mstrInstitutionClient = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_IntuitionalClient)
                    ' "2" marks a pro order and "1" a client order. Other values leave the field
                    ' at its default of False, since each message gets a fresh instance.
                    If (mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_ProClientIndicator).Trim = "2") Then
                        mblnIsProClient = True
                    ElseIf (mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_ProClientIndicator).Trim = "1") Then
                        mblnIsProClient = False
                    End If
                    If (mintMarketId = Constants.General.MKT_EQUITY_VALUE) Then
                        mstrSeries = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_Series)
                    Else
                        mstrInstrumentName = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_InstrumentType)
                        ' The image stores the long form, so for the edit flow the text form is
                        ' derived from it, the reverse of the add flow.
                        mstrExpiryDateLong = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_ExpiryDate)
                        If gblnLDBAll OrElse gblnLDBSelf Then
                            mstrExpiryDate = gobjUtilitySQLScript.GetStringExpiryDate(mintExchangeId, mstrExpiryDateLong, mintMarketId)
                        Else
                            mstrExpiryDate = gobjUtilityScript.GetStringExpiryDate(mintExchangeId, mstrExpiryDateLong, mintMarketId)
                        End If

                        mstrOptionType = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_OptionType)
                        mstrStrikePrice = mobjPreEditOrder.getFieldByName(Constants.General.ROW_DATA_START, Constants.OrderBean.f_StrikePrice)
                    End If
                    If ValidateValues(mstrMessage) = True Then
                        Call SendOrders()
                    Else
                        Call OrderSentToServer(mstrMessage, 0)
                    End If
                Else
                    ' A failed image lookup produces only a trace and no event, so the caller
                    ' receives no message for this case.
                    Trace.WriteLine("Excel Order Entry. OrderImageNotFound while editing order for OEID" & pstrParameters(EDITOrder_Position.OrderID))
                End If
            Else
                Trace.WriteLine("OrderID not Found in ExcelOrderCollection.")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in EditOrder While placing Order from Excel. " & ex.Message)
            Trace.WriteLine("Error in EditOrder While placing Order from Excel. " & ex.StackTrace)
        End Try
    End Sub

    Private Sub CancelOrder(ByVal pstrParameters() As String)
        Dim lstrOrderID As String
        Try
            Dim mastrParameterNames(5) As String
            Dim mastrParameterValues(5) As String
            ' As with edit, the spreadsheet id must be in the collection. Otherwise the cancel is
            ' traced and abandoned before anything is sent.
            If (gobjExcelOrderColl.ContainsKey(pstrParameters(EDITOrder_Position.OrderID))) Then
                lstrOrderID = gobjExcelOrderColl(pstrParameters(EDITOrder_Position.OrderID))
            Else
                Trace.WriteLine("OrderID not Found in ExcelOrderCollection.")
                Exit Sub
            End If
            ' The request carries the order-entry id, the cancellation transaction code and a
            ' fixed destination value. The remaining array slots stay unset.
            mastrParameterNames(0) = Constants.Orders.OE_ID
            mastrParameterValues(0) = lstrOrderID
            mastrParameterNames(1) = Constants.Orders.OE_TRANSCODE
            mastrParameterValues(1) = Constants.Orders.ORDER_CANCELLATION_TRANSCODE
            mastrParameterNames(2) = "OEDestination"
            mastrParameterValues(2) = "1"

            ' Requests go to the interactive server when that global switch is on, and to the
            ' regular server otherwise. The reply is not read, so a rejected cancel does not reach
            ' the spreadsheet.
            If gblnSendOrderOverInteractiveIP = True Then
                GetDataFromInteractiveServer(Constants.Orders.SERVLET_NAME_DELETE_ORDER, mastrParameterNames, mastrParameterValues, False, Nothing, False, "")
            Else
                GetDataFromServer(Constants.Orders.SERVLET_NAME_DELETE_ORDER, mastrParameterNames, mastrParameterValues, False, Nothing, False, "")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in CancelOrder While placing Order from Excel. " & ex.Message)
            Trace.WriteLine("Error in CancelOrder While placing Order from Excel. " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the raw pre-edit record for an order, or an empty string if loading throws.
    ''' EditOrder parses it with RecordHelper and checks its status flag.
    ''' </summary>
    Friend Shared Function GetOrderImage(ByVal plngOrderId As Long) As String

        Dim mstrPreEditOrderDetails As String = ""
        Dim mstrParameterNames(3) As String
        Dim mstrParameterValues(3) As String

        mstrParameterNames(0) = Constants.Orders.OE_ID
        mstrParameterValues(0) = plngOrderId

        Try
            Dim lobjLDBOrder As LDB.Order
            ' Chooses the local database or the pre-edit servlet based on the logged-in user's
            ' ids. Both paths return the same record format for the caller to split.
            If FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, gobjUtilityLoginDetails.UserBackOfficeId) Then
                lobjLDBOrder = New LDB.Order()
                ' The transaction connection is shared globally, so opening the table and reading
                ' the order happen under one lock and no other thread can use the connection in
                ' between.
                SyncLock gobjTransactionConn
                    LDB.Order.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, False)
                    mstrPreEditOrderDetails = lobjLDBOrder.GetPreEditOrderUsingOrderId(gobjTransactionConn, plngOrderId)
                End SyncLock
            Else
                mstrPreEditOrderDetails = GetDataFromServer(Constants.Orders.SERVLET_NAME_PRE_EDIT_ORDER, mstrParameterNames, mstrParameterValues, False, Nothing, False, "")
            End If

        Catch ex As Exception
            ' Errors are shown to the user in a dialog instead of being rethrown, and the function
            ' then returns whatever the detail string held before the failure.
            MyMessage.Show(ex.Message, gstrMyTitle, "ExcelOrderEntry", CustomDialogIcons.Information)
        End Try
        Return mstrPreEditOrderDetails
    End Function
    ''' <summary>
    ''' Checks the mandatory fields in a fixed order and stops at the first failure, putting its
    ''' reason in mstrMessage. For example, an equity order with a valid exchange and market but a
    ''' blank symbol fails with "Symbol cant be blank." before the client or series is checked.
    ''' </summary>
    Private Function ValidateValues(ByRef mstrMessage As String) As Boolean
        'This is mandatory
        If mintExchangeId <= 0 Then
            mstrMessage = "Invalid Exchange"
            Return False
        End If
        If mintMarketId <= 0 Then
            mstrMessage = "Invalid Market"
            Return False
        End If
        If mstrSymbol Is Nothing OrElse mstrSymbol.Trim.Length = 0 Then
            mstrMessage = "Symbol cant be blank."
            Return False
        End If
        If (mstrClient Is Nothing OrElse mstrClient.Trim.Length = 0) Then
            mstrMessage = "ClientId cant be blank"
            Return False
        End If
        ' The market decides which contract fields are required: series for equity, or instrument,
        ' expiry and strike for the rest. Option type is not checked.
        If (mintMarketId = Constants.General.MKT_EQUITY_VALUE) Then
            If (mstrSeries Is Nothing OrElse mstrSeries.Trim.Length = 0) Then
                mstrMessage = "Series cant be blank."
                Return False
            End If

        Else
            If (mstrInstrumentName Is Nothing OrElse mstrInstrumentName.Trim.Length = 0) Then
                mstrMessage = "Instrument Name cant be blank."
                Return False
            End If

            If (mstrExpiryDate Is Nothing OrElse mstrExpiryDate.Trim.Length = 0) Then
                mstrMessage = "ExpiryDate  cant be blank."
                Return False
            End If

            If (mstrStrikePrice Is Nothing OrElse mstrStrikePrice.Trim.Length = 0) Then
                mstrMessage = "StrikePrice cant be blank."
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Resolves the contract, builds one entry object per resolved order info with the mode,
    ''' handlers and field values, then hands the list to SaveOrder.
    ''' </summary>
    Private Sub SendOrders()
        Dim mobjCashOrderEntry As CashOrderEntry
        Dim mobjDerivtivesOrderEntry As DerivativesOrderEntry

        Dim lobjOrderInfo As OrderInfo

        ' The lookup also fixes side, IOC and ids on each order info, reading mstrBuyOrSell and
        ' mstrIsIOC from this instance as well as the arguments passed in.
        Dim mobjArray As ArrayList = GetCurrentlySelectedScript(mstrClient, _
                                                          mintExchangeId, _
                                                          mintMarketId, _
                                                          mstrInstrumentName, _
                                                          mstrExpiryDateLong, _
                                                          mstrStrikePrice, _
                                                          mstrOptionType, _
                                                          mstrSymbol, _
                                                          mstrSeries)
        If mobjArray Is Nothing Then
            Trace.WriteLine("ExcelOrderEntry.Error in SendOrders.")
            Exit Sub

        End If

        ' GetCurrentlySelectedScript adds at most one order info, so this list holds zero or one
        ' entry. An unknown scrip gives an empty list and nothing is saved.
        mobjOrderEntry = New ArrayList

        ' The market id set earlier decides the cast. Equity infos are CashOrderInfo and all
        ' others are DerivativesOrderInfo, matching how GetCurrentlySelectedScript created them.
        For Each lobjOrderInfo In mobjArray
            If mintMarketId = Constants.General.MKT_EQUITY_VALUE Then
                CType(lobjOrderInfo, CashOrderInfo).Volume = mstrQty
                CType(lobjOrderInfo, CashOrderInfo).Price = mstrPrice

                mobjCashOrderEntry = New CashOrderEntry(CType(lobjOrderInfo, CashOrderInfo))


                'Useful only for Cash.
                If mintMode = 1 OrElse mintMode = 3 Then mobjCashOrderEntry.Mode = CashOrderInfo.Modes.AddMode
                If mintMode = 2 Then mobjCashOrderEntry.Mode = CashOrderInfo.Modes.QueryMode


                'Assign data


                mobjCashOrderEntry.BusinessLogic = gobjBusinessLogic
                mobjCashOrderEntry.BuySellIndicator = lobjOrderInfo.BuySellIndicator

                ' Removing before adding guarantees exactly one subscription, so a save result
                ' raised through OrderSent reaches OrderSentToServer once.
                RemoveHandler mobjCashOrderEntry.OrderSent, AddressOf OrderSentToServer
                AddHandler mobjCashOrderEntry.OrderSent, AddressOf OrderSentToServer


                ' The price passed is the one just copied onto the order info, so the entry and
                ' the info carry the same value.
                SetCashValuesFromControl(mobjCashOrderEntry, (CType(lobjOrderInfo, CashOrderInfo)).Price)


                mobjOrderEntry.Add(mobjCashOrderEntry)

            Else
                ' Commodity and currency quantities are sent as entered. Other derivatives
                ' quantities are in lots and are multiplied by the board lot, e.g. 2 lots with a
                ' board lot of 50 becomes 100.
                If mintMarketId = Constants.General.MKT_COMMODITIES_VALUE OrElse mintMarketId = Constants.General.MKT_CURRENCY_VALUE Then
                    mstrQty = mstrQty
                Else
                    ' The multiplied value replaces mstrQty itself. SetDerivativeValuesFromControl
                    ' later reads this field, so the entry receives the converted quantity.
                    mstrQty = mstrQty * CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.BoardLotQuantity
                End If
                CType(lobjOrderInfo, DerivativesOrderInfo).Volume = mstrQty
                CType(lobjOrderInfo, DerivativesOrderInfo).Price = mstrPrice


                mobjDerivtivesOrderEntry = New DerivativesOrderEntry(CType(lobjOrderInfo, DerivativesOrderInfo))


                'Useful only for F&O.
                If mintMode = 1 OrElse mintMode = 3 Then mobjDerivtivesOrderEntry.Mode = enumOrderMode.AddOrder
                If mintMode = 2 Then mobjDerivtivesOrderEntry.Mode = enumOrderMode.ModifyOrder

                mobjDerivtivesOrderEntry.BusinessLogic = gobjBusinessLogic
                mobjDerivtivesOrderEntry.BuySellIndicator = lobjOrderInfo.BuySellIndicator
                'Check fields that are common
                RemoveHandler mobjDerivtivesOrderEntry.OrderSent, AddressOf OrderSentToServer
                AddHandler mobjDerivtivesOrderEntry.OrderSent, AddressOf OrderSentToServer

                'end Check fields that are common

                SetDerivativeValuesFromControl(mobjDerivtivesOrderEntry, (CType(lobjOrderInfo, DerivativesOrderInfo)).Price)
                mobjOrderEntry.Add(mobjDerivtivesOrderEntry)

            End If
        Next
        ' Submission happens only after every entry is built, so a setup error in the loop
        ' prevents any order from being saved.
        SaveOrder()
    End Sub
    ''' <summary>
    ''' Saves entries in list order and stops at the first failed save, reporting that save's
    ''' message. Successful saves report only through each entry's own OrderSent event.
    ''' </summary>
    Private Sub SaveOrder()
        Dim mblnResult As Boolean
        Dim mintOrderEntryId As Integer
        Dim mstrMessage As String = String.Empty
        Dim mstrBuySellIndicator As String

        For i As Integer = 0 To mobjOrderEntry.Count - 1

            ' The exact runtime type picks the cast and the SaveOrder overload. The two entry
            ' classes take different argument lists.
            If (mobjOrderEntry(i).GetType Is GetType(CashOrderEntry)) Then
                mblnResult = (DirectCast(mobjOrderEntry(i), CashOrderEntry).SaveOrder(mstrMessage, mintOrderEntryId, False, False, False))
                mintOrderEntryState = (DirectCast(mobjOrderEntry(i), CashOrderEntry).OrderEntryState)
                mstrBuySellIndicator = (DirectCast(mobjOrderEntry(i), CashOrderEntry).BuySellIndicator)
            Else
                mblnResult = (DirectCast(mobjOrderEntry(i), DerivativesOrderEntry).SaveOrder(mstrMessage, mintOrderEntryId, False, False, True, False))
                mintOrderEntryState = (DirectCast(mobjOrderEntry(i), DerivativesOrderEntry).OrderEntryState)
                mstrBuySellIndicator = (DirectCast(mobjOrderEntry(i), DerivativesOrderEntry).BuySellIndicator)
            End If

            ' A failed save reports its message through the event and skips the remaining entries.
            If mblnResult = False Then
                OrderSentToServer(mstrMessage, mstrBuySellIndicator)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks up the security for the given contract fields and wraps it in a cash or derivatives
    ''' order info with side, ids and token filled in. The result is an empty list when the security
    ''' is not found.
    ''' </summary>
    Public Function GetCurrentlySelectedScript(ByVal pstrBackOfficeId As String, _
                                               ByVal pintExchangeId As Integer, _
                                               ByVal pintMarketId As Integer, _
                                               ByVal pstrInstrumentName As String, _
                                               ByVal pstrExpiryDate As String, _
                                               ByVal pstrStrikePrice As String, _
                                               ByVal pstrOptionType As String, _
                                               ByVal pstrSymbol As String, _
                                               ByVal pstrSeries As String) As ArrayList
        Dim lobjOrderInfo As OrderInfo
        Dim mobjArray As New ArrayList
        Dim lobjSecurity As Utilities.IScript

        ' Uses the same local-database test as the expiry conversion, so the lookup and the long
        ' expiry value come from the same source.
        If gblnLDBSelf = True OrElse gblnLDBAll = True Then
            lobjSecurity = gobjUtilitySQLScript.GetScript(pintExchangeId, _
                                                                pintMarketId, _
                                                                pstrSymbol, _
                                                                pstrInstrumentName, _
                                                                pstrExpiryDate, _
                                                                pstrStrikePrice, _
                                                                pstrOptionType, _
                                                                pstrSeries)
        Else
            lobjSecurity = gobjUtilityScript.GetScript(pintExchangeId, _
                                                                pintMarketId, _
                                                                pstrSymbol, _
                                                                pstrInstrumentName, _
                                                                pstrExpiryDate, _
                                                                pstrStrikePrice, _
                                                                pstrOptionType, _
                                                                pstrSeries)
        End If
        ' The script object is what makes an order possible. Without it no order info is built and
        ' the user sees a dialog instead of an event.
        If lobjSecurity IsNot Nothing Then
            If pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
                lobjOrderInfo = New CashOrderInfo
                CType(lobjOrderInfo, CashOrderInfo).Delivery = False
                CType(lobjOrderInfo, CashOrderInfo).SecurityInfo = lobjSecurity

                'Account
                If mstrBuyOrSell = Constants.General.BUY Then
                    ' Side is stored as the numeric constant the entry objects expect, not as the
                    ' text from the spreadsheet.
                    CType(lobjOrderInfo, CashOrderInfo).BuySellIndicator = Constants.General.BUY_VALUE
                Else
                    CType(lobjOrderInfo, CashOrderInfo).BuySellIndicator = Constants.General.SELL_VALUE
                End If

                ' Symbol, series and token are taken from the resolved security instead of the
                ' request text, so the stored security's own values are used.
                CType(lobjOrderInfo, CashOrderInfo).Symbol = CType(lobjOrderInfo, CashOrderInfo).SecurityInfo.Symbol
                CType(lobjOrderInfo, CashOrderInfo).Series = CType(lobjOrderInfo, CashOrderInfo).SecurityInfo.Series
                CType(lobjOrderInfo, CashOrderInfo).Token = CType(lobjOrderInfo, CashOrderInfo).SecurityInfo.Id
                If mstrIsIOC = "True" Then
                    CType(lobjOrderInfo, CashOrderInfo).Token = CInt(CType(lobjOrderInfo, CashOrderInfo).ImmediateOrCancel)
                Else
                    CType(lobjOrderInfo, CashOrderInfo).Token = CInt(Not CType(lobjOrderInfo, CashOrderInfo).ImmediateOrCancel)
                End If

            Else

                lobjOrderInfo = New DerivativesOrderInfo
                CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo = lobjSecurity

                If mstrBuyOrSell = Constants.General.BUY.ToString() Then
                    CType(lobjOrderInfo, DerivativesOrderInfo).BuySellIndicator = Constants.General.BUY_VALUE
                Else
                    CType(lobjOrderInfo, DerivativesOrderInfo).BuySellIndicator = Constants.General.SELL_VALUE
                End If

                ' fill the order info object with current session values
                CType(lobjOrderInfo, DerivativesOrderInfo).Symbol = CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.Symbol
                CType(lobjOrderInfo, DerivativesOrderInfo).InstrumentName = CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.InstrumentName
                CType(lobjOrderInfo, DerivativesOrderInfo).ExpiryDate = CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.ExpiryDate
                CType(lobjOrderInfo, DerivativesOrderInfo).StrikePrice = CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.StrikePrice
                CType(lobjOrderInfo, DerivativesOrderInfo).OptionType = CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.OptionType
                CType(lobjOrderInfo, DerivativesOrderInfo).Token = CType(lobjOrderInfo, DerivativesOrderInfo).ContractInfo.Id
                If mstrIsIOC = "True" Then
                    CType(lobjOrderInfo, DerivativesOrderInfo).Token = CInt(CType(lobjOrderInfo, DerivativesOrderInfo).ImmediateOrCancel)
                Else
                    CType(lobjOrderInfo, DerivativesOrderInfo).Token = CInt(Not CType(lobjOrderInfo, DerivativesOrderInfo).ImmediateOrCancel)
                End If

            End If

            ' Common fields are set after the market branch. The client id is used as both login
            ' and back-office id, and the token is finally set from the security id.
            lobjOrderInfo.LoginId = pstrBackOfficeId
            lobjOrderInfo.BackOfficeId = pstrBackOfficeId
            lobjOrderInfo.Exchange = pintExchangeId
            lobjOrderInfo.Market = pintMarketId
            lobjOrderInfo.Token = lobjSecurity.Id
            mobjArray.Add(lobjOrderInfo)
        Else
            ' The user sees this dialog, but the caller receives no event. SendOrders just gets an
            ' empty list.
            MyMessage.Show("Scrip Not found.", gstrMyTitle, "ExcelOrderEntry", CustomDialogIcons.Information)
        End If

        Return mobjArray
    End Function
    ''' <summary>
    ''' Copies the instance fields onto a cash entry. In query mode it also adds the identifiers of
    ''' the existing order so the save modifies that order instead of creating a new one.
    ''' </summary>
    Private Sub SetCashValuesFromControl(ByRef pobjCashOrderEntry As CashOrderEntry, ByVal pstrPrice As String)
        pobjCashOrderEntry.Exchange = mstrExchange
        pobjCashOrderEntry.Market = mstrMarket
        pobjCashOrderEntry.Symbol = mstrSymbol

        pobjCashOrderEntry.Series = mstrSeries

        pobjCashOrderEntry.Price = pstrPrice
        pobjCashOrderEntry.Volume = mstrQty
        ' Disclosed and remaining-disclosed volume equal the full quantity, so the whole order is
        ' disclosed.
        pobjCashOrderEntry.DisclosedVolume = mstrQty
        pobjCashOrderEntry.DisclosedVolumeRemaining = mstrQty
        pobjCashOrderEntry.OrderRetentionStatus = Constants.General.EOSESS
        pobjCashOrderEntry.InstitutionalClient = mstrInstitutionClient
        pobjCashOrderEntry.ParticipantCode = ""
        pobjCashOrderEntry.Delivery = False
        pobjCashOrderEntry.BackOfficeId = mstrClient
        pobjCashOrderEntry.ActualApproverId = gobjUtilityLoginDetails.UserId
        pobjCashOrderEntry.AdminUsId = ""
        pobjCashOrderEntry.BatchOrder = False
        pobjCashOrderEntry.ImmediateOrCancel = mlbnIsIOC
        pobjCashOrderEntry.OrderType = Constants.General.ORDER_TYPE_RL
        pobjCashOrderEntry.BookType = Constants.General.ORDER_TYPE_RL
        ' New cash orders keep end-of-session retention. Modifications take the retention read
        ' from the pre-edit image instead.
        If pobjCashOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then pobjCashOrderEntry.OrderRetentionStatus = mstrGoodTillDate
        pobjCashOrderEntry.ProClientIndicator = mblnIsProClient
        'If IsModify or function field changed mode will be 2
        If pobjCashOrderEntry.Mode = CashOrderInfo.Modes.QueryMode Then
            ' These values are set only in modify mode. Row state, order id and order number come
            ' from the pre-edit image and mark which existing order is being changed.
            pobjCashOrderEntry.TransactionCode = "2040"

            pobjCashOrderEntry.RowState = mstrRowState
            pobjCashOrderEntry.OrderId = mstrOrderId
            pobjCashOrderEntry.OrderNumber = mstrOrderNumber
        End If
    End Sub

    ''' <summary>
    ''' Copies the instance fields onto a derivatives entry as a limit order, with retention blanked
    ''' per market, and adds the existing order's identifiers in modify mode.
    ''' </summary>
    Private Sub SetDerivativeValuesFromControl(ByRef pobjDerivativeOrderEntry As DerivativesOrderEntry, ByVal pstrPrice As String)
        pobjDerivativeOrderEntry.Exchange = mstrExchange
        pobjDerivativeOrderEntry.Market = mstrMarket
        pobjDerivativeOrderEntry.InstrumentName = mstrInstrumentName
        pobjDerivativeOrderEntry.Symbol = mstrSymbol
        pobjDerivativeOrderEntry.ExpiryDate = mstrExpiryDate
        pobjDerivativeOrderEntry.StrikePrice = mstrStrikePrice
        pobjDerivativeOrderEntry.OptionType = mstrOptionType
        pobjDerivativeOrderEntry.Volume = mstrQty.Trim()
        pobjDerivativeOrderEntry.DisclosedVolume = mstrQty.Trim()

        pobjDerivativeOrderEntry.Price = pstrPrice
        pobjDerivativeOrderEntry.TriggerPrice = ""
        pobjDerivativeOrderEntry.BackOfficeId = mstrClient

        pobjDerivativeOrderEntry.ImmediateOrCancel = mlbnIsIOC

        ' Market names are compared after trimming and uppercasing. Derivative and currency
        ' markets clear retention status too, while commodities keep theirs and clear only the
        ' good-till fields.
        If (pobjDerivativeOrderEntry.Market.Trim.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper) _
        OrElse (pobjDerivativeOrderEntry.Market.Trim.ToUpper = Constants.General.MKT_CURRENCY.ToUpper) Then
            pobjDerivativeOrderEntry.GoodTillCancel = ""
            pobjDerivativeOrderEntry.OrderRetentionStatus = ""
            pobjDerivativeOrderEntry.GoodTillDate = ""
        ElseIf (pobjDerivativeOrderEntry.Market.Trim.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper) Then
            pobjDerivativeOrderEntry.GoodTillCancel = ""
            pobjDerivativeOrderEntry.GoodTillDate = ""
        End If

        pobjDerivativeOrderEntry.ProClientIndicator = mblnIsProClient


        pobjDerivativeOrderEntry.ClientType = ""

        pobjDerivativeOrderEntry.GoodTillCancel = ""
        pobjDerivativeOrderEntry.OrderType = Constants.General.ORDER_TYPE_LIMIT_VALUE
        pobjDerivativeOrderEntry.UserRemarks = ""
        pobjDerivativeOrderEntry.ParticipantCode = ""

        'If IsModify or function field changed mode will be 2
        If pobjDerivativeOrderEntry.Mode = enumOrderMode.ModifyOrder Then
            ' In modify mode the entry also receives the exchange id as Source, beside the row
            ' state, order id and number from the pre-edit image.
            pobjDerivativeOrderEntry.TransactionCode = "2040"
            pobjDerivativeOrderEntry.RowState = mstrRowState
            pobjDerivativeOrderEntry.OrderId = mstrOrderId
            pobjDerivativeOrderEntry.OrderNumber = mstrOrderNumber
            pobjDerivativeOrderEntry.Source = mintExchangeId
        End If
    End Sub
    ''' <summary>
    ''' Target of validation failures, caught errors and every entry's OrderSent event. Only the
    ''' message is forwarded; the buy/sell argument is not passed on.
    ''' </summary>
    Private Sub OrderSentToServer(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
        RaiseEvent ForceFullOrderSent(pstrMessage)
    End Sub
End Class
End Namespace
