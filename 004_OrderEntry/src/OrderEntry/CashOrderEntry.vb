' Holds one cash-market order in the inherited CashOrderInfo properties, checks it, and sends it
' to the server. Orders go either as a single delimited text line over the interactive socket or
' as matching name and value arrays through GetDataFromServer. SaveOrder drives a small state
' machine in mintOrderEntryState. Usually the first call resolves the security and validates, then
' stops at SendForConfirmation; a later call sends the order. GetNames and GetValues must stay
' aligned slot by slot through CMBuySellParameters. Server replies return through
' OrderResponseArrived via the delegate built in each constructor, and both paths report through
' the OrderSent event.
Imports Constants
Imports RecordSplitter
Imports System.Text
Imports HTTPRequestHelper

Namespace OrderEntry

''' <summary>
''' Every order field used here (Symbol, Volume, Price, Mode, SecurityInfo and the rest) comes from
''' the inherited CashOrderInfo; this class adds validation, lookup and sending on top of it.
''' </summary>
Public Class CashOrderEntry
    Inherits CashOrderInfo
    ''' <summary>
    ''' GetNames and GetValues both size their arrays as NO_OF_PARAMETERS + 2, which gives an upper
    ''' bound of 37 and 38 slots. CMBuySellParameters uses only indexes 0 (Token) through 34
    ''' (Group), so slots 35 to 37 always stay Nothing in both arrays.
    ''' </summary>
    Public Const NO_OF_PARAMETERS As Integer = 35
    ''' <summary>
    ''' Supplies the EMS exchange and market id lookups and ScriptDetails. ValidateOrder,
    ''' SendOrderOverTCP, GetNames and GetValues call into it without a null check, so it must be
    ''' set before any of them runs.
    ''' </summary>
    Private mobjBusinessLogic As Utilities.BusinessLogic
    ''' <summary>
    ''' Only SaveOrder changes this value. Nothing in this class moves it back to
    ''' ValidationRequired, so after a first successful pass, later SaveOrder calls on the same
    ''' instance skip validation.
    ''' </summary>
    Private mintOrderEntryState As Integer = ORDER_ENTRY_STATE.ValidationRequired
    ''' <summary>
    ''' Shared by all instances. When True, the first SaveOrder pass returns right after validation
    ''' and does not send, so the caller must call SaveOrder again to submit.
    ''' </summary>
    Public Shared CONTROL_ON_ORDER_ENTRY As Boolean

    ''' <summary>
    ''' The second argument is "1" for a buy and "2" for anything else, both when SaveOrder
    ''' announces a sent order and when OrderResponseArrived reports a reply that is not a success.
    ''' </summary>
    Public Event OrderSent(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
    ''' <summary>
    ''' Passed to every GetDataFromServer call so that HTTP replies reach OrderResponseArrived; both
    ''' constructors must assign it before SaveOrder runs.
    ''' </summary>
    Private mobjMessageArrivedDelegate As HTTPHelper.ResponseReturned

#Region "Declarations"
    Private mstrMsgCode As String = "          "
    Private mstrTblName As String = "Orders                        "
    Private mstrAddOrdercd As String = "2000      "
    Private mstrEditOrdercd As String = "2040      "
    Private mstrDirection As String = "1"
    Private mstrIntToken As String = "0         "
    Private mstrISINNo As String = "                              "
    Private mstrInstName As String = "          "
    Private mstrExpDate As String = "0000000000"
    Private mstrStkPrc As String = "00000000000000000000"
    Private mstrOptType As String = "0         "
    Private mstrMsgType As String = " "
    Private mstrFiller As String = "  "
    Private mstrToken2 As String = "0         "
    Private mstrMsgOrgTime As String = "0         "
    Private mstrPurpose As String = "P"
#End Region

    Public Sub New()
        ' Without this assignment, HTTP replies would not be routed back to OrderResponseArrived.
        mobjMessageArrivedDelegate = AddressOf OrderResponseArrived
    End Sub

    ''' <summary>
    ''' Copies every public property of the source onto this instance, matched by name through
    ''' reflection. Any exception ends the copy silently. The response delegate is assigned after
    ''' the copy, whether or not it failed.
    ''' </summary>
    Public Sub New(ByVal pobjCashOrderInfo As CashOrderInfo)
        Try
            If pobjCashOrderInfo IsNot Nothing Then
                Dim objPropertyInfoDes As System.Reflection.PropertyInfo
                Dim objPropertyInfos As System.Reflection.PropertyInfo()
                ' Properties are read from the runtime type of the source, so a source that is a
                ' subclass of CashOrderInfo also offers its extra properties for copying.
                objPropertyInfos = pobjCashOrderInfo.GetType().GetProperties()

                Dim objPropertyInfo As System.Reflection.PropertyInfo

                For Each objPropertyInfo In objPropertyInfos
                    ' The property is looked up by name only, on the runtime type of this
                    ' instance; its declared type is not compared before the value is set.
                    objPropertyInfoDes = Me.GetType().GetProperty(objPropertyInfo.Name)

                    If objPropertyInfoDes.MemberType = System.Reflection.MemberTypes.Field OrElse objPropertyInfoDes.MemberType = System.Reflection.MemberTypes.Property Then
                        If objPropertyInfoDes IsNot Nothing Then
                            ' Setting values one property at a time means that if a setter throws
                            ' halfway through, the properties already copied keep their new
                            ' values.
                            objPropertyInfoDes.SetValue(Me, objPropertyInfo.GetValue(pobjCashOrderInfo, Nothing), Nothing)
                        End If
                    End If
                Next
            End If
        Catch objException As Exception
        End Try
        mobjMessageArrivedDelegate = Nothing
        ' This runs after the Try block so the reply handler is wired up even when the copy
        ' stopped early.
        mobjMessageArrivedDelegate = AddressOf OrderResponseArrived
    End Sub

    ''' <summary>
    ''' Assigning Nothing falls back to the global gobjBusinessLogic, so the field stays Nothing
    ''' only when that global is also Nothing.
    ''' </summary>
    Public Property BusinessLogic() As Utilities.BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(value As Utilities.BusinessLogic)
            If value Is Nothing Then
                mobjBusinessLogic = gobjBusinessLogic
            Else
                mobjBusinessLogic = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lets callers tell whether the next SaveOrder call will validate (1), send (2), or has
    ''' already sent (3).
    ''' </summary>
    Public ReadOnly Property OrderEntryState() As Integer
        Get
            Return mintOrderEntryState
        End Get
    End Property

    ''' <summary>
    ''' Resolves SecurityInfo for equity orders only. When Symbol is not blank it tries Symbol plus
    ''' Series first and falls back to Token when Token &gt; 0; otherwise it tries Token first and
    ''' falls back to Symbol. The gblnLDBAll and gblnLDBSelf flags choose between
    ''' gobjUtilitySQLScript and ScriptDetails as the lookup source. For example, a blank Symbol
    ''' with Token 1234 looks up by token only. Any exception is swallowed, so a failed lookup
    ''' simply leaves SecurityInfo as Nothing.
    ''' </summary>
    Public Sub SetScriptInfoDetails()
        Try
            If mobjBusinessLogic IsNot Nothing AndAlso mobjBusinessLogic.ScriptDetails IsNot Nothing AndAlso Market.ToUpper = Constants.General.MKT_EQUITY.ToUpper() Then
                ' Cleared first so that a security from an earlier lookup cannot survive when
                ' every lookup below fails.
                SecurityInfo = Nothing
                If Symbol.Trim().Length > 0 Then
                    If gblnLDBAll OrElse gblnLDBSelf Then
                        SecurityInfo = DirectCast(gobjUtilitySQLScript.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Market)), Symbol, Series), Utilities.Security)
                    Else
                        SecurityInfo = DirectCast(mobjBusinessLogic.ScriptDetails.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Market)), Symbol, Series), Utilities.Security)
                    End If
                    ' The token fallback runs only for a positive Token, so an order with a symbol
                    ' that is not found and Token 0 ends with SecurityInfo Nothing.
                    If SecurityInfo Is Nothing AndAlso Token > 0 Then
                        If gblnLDBAll OrElse gblnLDBSelf Then
                            SecurityInfo = DirectCast(gobjUtilitySQLScript.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Token, Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Market))), Utilities.Security)
                        Else
                            SecurityInfo = DirectCast(mobjBusinessLogic.ScriptDetails.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Token, Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Market))), Utilities.Security)
                        End If
                    End If
                ElseIf Token > 0 Then
                    If gblnLDBAll OrElse gblnLDBSelf Then
                        SecurityInfo = DirectCast(gobjUtilitySQLScript.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Token, Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Market))), Utilities.Security)
                    Else
                        SecurityInfo = DirectCast(mobjBusinessLogic.ScriptDetails.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Token, Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Market))), Utilities.Security)
                    End If
                    If SecurityInfo Is Nothing AndAlso Symbol.Trim().Length > 0 Then
                        If gblnLDBAll OrElse gblnLDBSelf Then
                            SecurityInfo = DirectCast(gobjUtilitySQLScript.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), CType(mobjBusinessLogic.EMS.GetMarketId(Market), Integer), Symbol, Series), Utilities.Security)
                        Else
                            SecurityInfo = DirectCast(mobjBusinessLogic.ScriptDetails.GetScript(CType(mobjBusinessLogic.EMS.GetExchangeId(Exchange), Integer), CType(mobjBusinessLogic.EMS.GetMarketId(Market), Integer), Symbol, Series), Utilities.Security)
                        End If
                    End If
                End If
                ' On a match, the looked-up security replaces what the user entered: Symbol,
                ' Series and Token are all overwritten, so a token-only order gains its symbol and
                ' series here.
                If SecurityInfo IsNot Nothing Then
                    Symbol = SecurityInfo.Symbol
                    Series = SecurityInfo.Series
                    Token = SecurityInfo.Id
                    ' Substring(0, 2) throws when BSEToken has fewer than two characters. The
                    ' Catch then leaves Symbol, Series and Token already updated but AlphaChar
                    ' unchanged.
                    AlphaChar = SecurityInfo.BSEToken.ToString().Substring(0, 2)
                End If
            End If
        Catch objException As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure. The message goes to
    ''' pstrError, and pintPropertyId names the field at fault: 3 exchange, 5 symbol, 7 volume, 8
    ''' price, 9 trigger price, 10 disclosed volume, 11 back office id. Setting
    ''' pblnAllowQtyAboveMaxQty skips both the maximum and the minimum quantity limits.
    ''' </summary>
    Public Function ValidateOrder(ByRef pstrError As String, Optional ByRef pintPropertyId As Integer = 0, Optional ByVal pblnAllowQtyAboveMaxQty As Boolean = False) As Boolean

        If Exchange Is Nothing OrElse Exchange.Length = 0 Then
            Dim strError As String = "Please select a valid exchanage"
            pstrError = strError
            pintPropertyId = 3
            Return False
        End If

        Dim strSymbol As String = Symbol
        Dim strSeries As String = Series
        Dim objSecurity As Utilities.Security = Nothing
        Dim strError1 As String
        'If it is an order entry the symbol and series has to be present
        'If it is an edit order the token has to be present
        If Mode <> MODES.Edit Then
            ' The two local database flags choose gobjUtilitySQLScript over ScriptDetails, the
            ' same choice SetScriptInfoDetails makes.
            If gblnLDBSelf OrElse gblnLDBAll Then
                objSecurity = DirectCast(gobjUtilitySQLScript.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), CInt(mobjBusinessLogic.EMS.GetMarketId(Market)), strSymbol, strSeries), Utilities.Security)
            Else
                objSecurity = DirectCast(mobjBusinessLogic.ScriptDetails.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), CInt(mobjBusinessLogic.EMS.GetMarketId(Market)), strSymbol, strSeries), Utilities.Security)
            End If

            ' In any mode other than Edit, a security that is not found stops validation with
            ' property id 5.
            If objSecurity Is Nothing Then
                strError1 = "Symbol not found"
                pstrError = strError1
                pintPropertyId = 5
                Return False
            End If
        Else
            If gblnLDBSelf OrElse gblnLDBAll Then
                objSecurity = DirectCast(gobjUtilitySQLScript.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Token, CInt(mobjBusinessLogic.EMS.GetMarketId(Market))), Utilities.Security)
            Else
                objSecurity = DirectCast(mobjBusinessLogic.ScriptDetails.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Exchange)), Token, CInt(mobjBusinessLogic.EMS.GetMarketId(Market))), Utilities.Security)
            End If
            ' In Edit mode a security that is not found is not an error, but the lot-size and
            ' tick-size checks below are then skipped because objSecurity stays Nothing.
            If objSecurity IsNot Nothing Then
                strSymbol = objSecurity.Symbol
                strSeries = objSecurity.Series
                'Set symbol and Series
                Symbol = objSecurity.Symbol
                Series = objSecurity.Series
            End If
        End If
        ' ValidateVolume returns SUCCESS or an error text. The result is trimmed and compared
        ' without regard to case, and any other text is shown with a "Volume : " prefix.
        strError1 = Utilities.UtilityValidateChar.ValidateVolume(Volume, 9999999999L, 1, 0, False)
        If strError1.Trim.ToUpper() <> Constants.General.SUCCESS.ToUpper Then
            strError1 = "Volume : " & strError1
            pstrError = strError1
            pintPropertyId = 7
            Return False
        End If

        ' The limit applies only when the global holds a number. Long.Parse(Volume) depends on the
        ' volume check above having passed.
        If IsNumeric(gstrMaxOrderQuantity) = True AndAlso Not pblnAllowQtyAboveMaxQty AndAlso (CLng(gstrMaxOrderQuantity) < Long.Parse(Volume)) Then
            strError1 = "The quantity entered is more than the Maximum Quantity " + gstrMaxOrderQuantity + " set."
            pstrError = strError1
            pintPropertyId = 7
            Return False
        End If
        If IsNumeric(gstrMinOrderQuantity) = True AndAlso Not pblnAllowQtyAboveMaxQty AndAlso (CLng(gstrMinOrderQuantity) > Long.Parse(Volume)) Then
            strError1 = "The quantity entered is less than the Minimum Quantity " + gstrMinOrderQuantity + " set."
            pstrError = strError1
            pintPropertyId = 7
            Return False
        End If

        Dim lngMarketLot As Long
        Dim lngVol As Long
        If objSecurity IsNot Nothing Then
            ' The board lot comes from the BSE field when the exchange id is EX_BSE_VALUE and from
            ' the NSE field for every other exchange.
            If mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_BSE_VALUE Then
                lngMarketLot = objSecurity.BSEBoardLotQuantity
            Else
                lngMarketLot = objSecurity.NSEBoardLotQuantity
            End If
            If Volume IsNot Nothing AndAlso Volume.Trim.Length > 0 Then
                lngVol = CLng(Volume)
            End If
            ' A lot of 0 turns this check off. For example, with a lot of 50, a volume of 120
            ' fails (120 Mod 50 = 20) and a volume of 150 passes.
            If lngMarketLot <> 0 AndAlso lngVol Mod lngMarketLot <> 0 Then
                strError1 = "Please enter a valid Qty which is multiple of " & lngMarketLot
                pstrError = strError1
                pintPropertyId = 7
                Return False
            End If

            'Disclosed volume validation
            If DisclosedVolume.Length > 0 Then

                ' A disclosed volume that is not numeric, or equal to -1, leaves lngVol holding
                ' the order volume, so the lot check below repeats the check on volume that
                ' already passed.
                If IsNumeric(DisclosedVolume) AndAlso CLng(DisclosedVolume) <> -1 Then
                    lngVol = CLng(DisclosedVolume)
                End If

                If lngMarketLot <> 0 AndAlso lngVol Mod lngMarketLot <> 0 Then
                    strError1 = "Please enter a valid Qty which is multiple of " & lngMarketLot
                    pstrError = strError1
                    pintPropertyId = 10
                    Return False
                End If
            End If
        End If

        'DQ Validation for OE
        If Not DisclosedVolume.Trim() = "" AndAlso Not DisclosedVolume.Trim() = "0" AndAlso IsNumeric(DisclosedVolume) Then
            strError1 = ValiadateDQ(CLng(Volume), CLng(DisclosedVolume))
            If Not strError1 = "" Then
                pstrError = strError1
                pintPropertyId = 10
                Return False
            End If
        End If

        ' Bulk orders pass False as the last argument to ValidatePrice, while normal entry passes
        ' True, so the two paths can accept different price input.
        If UsedForBulkOrders Then
            strError1 = Utilities.UtilityValidateChar.ValidatePrice(Price, 9999999999.0R, 0R, 2, False)
        Else
            strError1 = Utilities.UtilityValidateChar.ValidatePrice(Price, 9999999999.0R, 0R, 2, True)
        End If


        If strError1.Trim.ToUpper() <> Constants.General.SUCCESS.ToUpper Then
            pstrError = strError1
            pintPropertyId = 8
            Return False
        End If
        '' Order Value Check
        If IsNumeric(gstrMaxOrderValue) = True AndAlso CLng(gstrMaxOrderValue) < Long.Parse(Utilities.UtilityValidateChar.ShiftDecimalInText(Price, 2)) * Long.Parse(Volume) Then
            strError1 = "The Order value entered is more than the Maximum Order Value " + Format((CDbl(gstrMaxOrderValue)) / 100, "###0.00") + " set."
            pstrError = strError1
            pintPropertyId = 8
            Return False
        End If
        strError1 = Utilities.UtilityValidateChar.ValidatePrice(TriggerPrice, 9999999999.0R, 0R, 2, True)
        If strError1.Trim.ToUpper() <> Constants.General.SUCCESS.ToUpper Then
            pstrError = strError1
            pintPropertyId = 9
            Return False
        End If
        'Currently FAStrade is not supporting decimal places for Disclosed Volume
        strError1 = Utilities.UtilityValidateChar.ValidateVolume(DisclosedVolume, 9999999999L, 0L, 0, True)
        If strError1.Trim.ToUpper() <> Constants.General.SUCCESS.ToUpper Then
            pstrError = "Disclosed Volume : " & strError1
            pintPropertyId = 10
            Return False
        End If
        ' For stop-loss orders the trigger price must be present and not zero; CType converts the
        ' trimmed text to Double, so a non-numeric trigger would throw here.
        If BookType = Constants.General.ORDER_TYPE_SL Then
            If TriggerPrice.Length = 0 OrElse CType(TriggerPrice.Trim, Double) = 0 Then
                strError1 = "Please enter TriggerPrice for StopLoss order."
                pstrError = strError1
                pintPropertyId = 9
                Return False
            End If
        End If


        ' This check uses the global gobjUtilityEMS rather than mobjBusinessLogic.EMS and applies
        ' to every exchange except BSE. Prices are compared in hundredths after implicit
        ' string-to-Double conversion. For example, a buy at 100.00 with a trigger of 101.00
        ' compares 10100 > 10000 and fails, while a sell fails when its trigger is below the
        ' price.
        If gobjUtilityEMS.GetExchangeId(Exchange) <> General.EX_BSE_VALUE Then

            If TriggerPrice.Length > 0 Then
                Dim lngTriggerPrice As Long = CType(TriggerPrice * 100, Long)
                If lngTriggerPrice > 0 Then
                    If Price.Length > 0 Then
                        Dim lngPrice As Long = CType(Price * 100, Long)
                        If lngPrice <> 0 Then
                            If BuySellIndicator.ToUpper = Constants.General.BUY.ToUpper() Then
                                If lngTriggerPrice > lngPrice Then
                                    strError1 = "The Trigger Price should be less than the Price."
                                    pstrError = strError1
                                    pintPropertyId = 9
                                    Return False
                                End If
                            ElseIf lngTriggerPrice < lngPrice Then
                                strError1 = "The Trigger Price should be greater than the Price."
                                pstrError = strError1
                                ' The sell-side failure and the missing-price failure below leave
                                ' pintPropertyId at whatever value the caller passed in.
                                Return False
                            End If
                        End If
                    Else
                        strError1 = "Please enter a valid Price and Trigger Price"
                        pstrError = strError1
                        Return False
                    End If
                End If

            End If
        End If

        If Not objSecurity Is Nothing AndAlso mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_NSE_VALUE Then

            ' Checked only for NSE with a resolved security. The price in hundredths must divide
            ' evenly by NSETickSize: with a tick of 5, 100.03 gives 10003 Mod 5 = 3 and fails,
            ' while 100.05 passes.
            If Price.Length > 0 AndAlso (CLng(Utilities.UtilityValidateChar.ShiftDecimalInText(Price, 2)) Mod objSecurity.NSETickSize) <> 0 Then
                strError1 = "Please enter Price in multiples of " & objSecurity.NSETickSize & " paise"
                pstrError = "Please enter Price in multiples of " & objSecurity.NSETickSize & " paise"
                pintPropertyId = 8
                Return False
            End If

            ' The trigger price is held to the same tick rule, and a failure reports property 9.
            If TriggerPrice.Length > 0 AndAlso (CLng(Utilities.UtilityValidateChar.ShiftDecimalInText(TriggerPrice, 2)) Mod objSecurity.NSETickSize) <> 0 Then
                strError1 = "Please enter Price in multiples of " & objSecurity.NSETickSize & " paise"
                pstrError = strError1
                pintPropertyId = 9
                Return False
            End If

        End If


        If BackOfficeId.Trim().Length = 0 Then
            strError1 = "Please enter a BackOfficeId"
            pstrError = strError1
            pintPropertyId = 11
            Return False
        End If

        ' When this global flag is on, an order whose back office id matches the logged-in user id
        ' (ignoring case and spaces) is refused unless ProClientIndicator is set.
        If gblnDisallowOrderEntryForSelfFOR_C_OR_T Then
            If gobjUtilityLoginDetails.UserLoginId.Trim().ToUpper() = BackOfficeId.Trim().ToUpper() AndAlso ProClientIndicator = False Then
                strError1 = "Order entry for self not allowed."
                pstrError = strError1
                pintPropertyId = 11
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True once an order has been queued by HTTP, sent over TCP, or has passed validation
    ''' and paused for confirmation. Returns False on a validation failure, a failed transaction
    ''' password check (Return Nothing becomes False), or a call made after the state has reached
    ''' OrderEntered. For example, calling again after a send skips validation, finds the state is
    ''' not SendForConfirmation, and returns False OrElse False.
    ''' </summary>
    Public Function SaveOrder(Optional ByRef pstrReturnMessage As String = "", Optional ByRef pintPropertyId As Integer = 0, Optional ByVal pblnAllowQtyAboveMaxQty As Boolean = False, Optional ByVal pblnAutoQuoteOrder As Boolean = False, Optional ByVal pblnIsSOROrder As Boolean = False) As Boolean

        Dim BlnValid As Boolean
        Dim statuBlnOrderoverTCP As Boolean
        Dim strError As String = String.Empty
        statuBlnOrderoverTCP = False

        ' Auto-quote orders jump straight to the send step, so SetScriptInfoDetails and
        ' ValidateOrder never run for them.
        If pblnAutoQuoteOrder Then
            mintOrderEntryState = ORDER_ENTRY_STATE.SendForConfirmation
        End If

        If mintOrderEntryState = ORDER_ENTRY_STATE.ValidationRequired Then
            If Mode = MODES.Add Then
                ' Only Add mode resolves the security from Symbol and Token before validating;
                ' Edit mode relies on ValidateOrder finding it by Token.
                SetScriptInfoDetails()
            End If
            BlnValid = ValidateOrder(strError, pintPropertyId, pblnAllowQtyAboveMaxQty)

            If BlnValid = False Then
                pstrReturnMessage = strError
                Return False
            End If
            ' After a pass, the state always becomes SendForConfirmation. The call returns without
            ' sending only when gstrOrderKey2 is set, CONTROL_ON_ORDER_ENTRY is on, or the order
            ' is a bulk order; otherwise the same call goes on to send.
            If Not pblnAutoQuoteOrder Then
                mintOrderEntryState = ORDER_ENTRY_STATE.SendForConfirmation
                If Not String.IsNullOrEmpty(gstrOrderKey2) OrElse CONTROL_ON_ORDER_ENTRY OrElse UsedForBulkOrders Then
                    Return True
                End If
            End If

        End If
        ' The transaction password check runs before every send, including auto-quote orders; a
        ' failure returns False without changing the state.
        If ValidateTransactionPwd() = True Then

            If mintOrderEntryState = ORDER_ENTRY_STATE.SendForConfirmation Then
                If Mode = MODES.Add OrElse Mode = MODES.Edit Then
                    '***Sending over TCP/IP
                    If Mode = MODES.Add Then
                        ' TCP is tried only when a socket exists, gblnOrdOverTCP is on and the
                        ' socket reports a connection. The state becomes OrderEntered even when
                        ' sendOrderOverTCP returns False, though in Add mode auto-quote orders
                        ' keep their state.
                        If gobjInteractiveSocket IsNot Nothing AndAlso gblnOrdOverTCP = True AndAlso gobjInteractiveSocket.ConnectedToServer = True Then
                            statuBlnOrderoverTCP = sendOrderOverTCP()
                            If Not pblnAutoQuoteOrder Then
                                mintOrderEntryState = ORDER_ENTRY_STATE.OrderEntered
                            End If
                        End If
                        ' When TCP is not used or its send fails, the order goes over HTTP, and
                        ' the reply arrives later through mobjMessageArrivedDelegate.
                        If Not statuBlnOrderoverTCP Then
                            ' SOR orders go to their own add URL, with the same names and values
                            ' as a normal add.
                            If pblnIsSOROrder Then
                                GetDataFromServer(OrderConstants.URL_ADD_SOR_ORDER, GetNames(), GetValues(), False, mobjMessageArrivedDelegate, False, "")
                            Else
                                GetDataFromServer(OrderConstants.URL_ADD_ORDER, GetNames(), GetValues(), False, mobjMessageArrivedDelegate, False, "")
                            End If

                        End If
                    ElseIf Mode = MODES.Edit Then

                        ' In Edit mode the state moves to OrderEntered after a TCP attempt with no
                        ' auto-quote exception, then HTTP is used if TCP did not send.
                        If gobjInteractiveSocket IsNot Nothing AndAlso gblnOrdOverTCP = True AndAlso gobjInteractiveSocket.ConnectedToServer = True Then
                            statuBlnOrderoverTCP = sendOrderOverTCP()
                            mintOrderEntryState = ORDER_ENTRY_STATE.OrderEntered
                        End If
                        If Not statuBlnOrderoverTCP Then
                            GetDataFromServer(OrderConstants.URL_EDIT_ORDER, GetNames(), GetValues(), False, mobjMessageArrivedDelegate, False, "")
                        End If

                    ElseIf Mode = MODES.Arbitrage Then
                        Return True
                    End If

                    ' On the HTTP path, True is returned as soon as the request is queued, before
                    ' any reply. When gblnShowOrderSent is on, OrderSent fires with "1" only if
                    ' the indicator reads "BUY" after trimming and ignoring case.
                    If statuBlnOrderoverTCP = False Then
                        If Mode = MODES.Add OrElse Mode = MODES.Edit Then
                            If gblnShowOrderSent = True Then
                                If BuySellIndicator.Trim().ToUpper() = "BUY" Then
                                    RaiseEvent OrderSent(GetFakeMessage(), "1")
                                Else
                                    RaiseEvent OrderSent(GetFakeMessage(), "2")
                                End If
                            End If
                            If Not pblnAutoQuoteOrder Then
                                mintOrderEntryState = ORDER_ENTRY_STATE.OrderEntered
                            End If
                            Return True
                        End If
                    End If
                End If
            End If

            ' Reached after a successful TCP send, or when the state was not SendForConfirmation.
            ' BlnValid is True only if ValidateOrder ran and passed during this same call.
            Return BlnValid OrElse statuBlnOrderoverTCP
        End If
        Return Nothing

    End Function

    Private Sub OrderResponseArrived(ByVal pstrResponse As String)
        ' RecordHelper splits the reply into records and fields; getField(0, 0) holds the status
        ' flag and getField(0, 1) the message text.
        Dim objRecordHelper As New RecordHelper(pstrResponse)

        ' A successful reply raises no event. Any other status raises OrderSent with the reply
        ' text, marked "1" when that text contains "BUY" in any case and "2" otherwise.
        If objRecordHelper.getField(0, 0) <> Constants.General.SUCCESS_FLAG Then

            If objRecordHelper.getField(0, 1).Trim.ToUpper.IndexOf("BUY") >= 0 Then
                RaiseEvent OrderSent(objRecordHelper.getField(0, 1), "1")
            Else
                RaiseEvent OrderSent(objRecordHelper.getField(0, 1), "2")
            End If

        End If
    End Sub
    ''' <summary>
    ''' Builds one line of the form "AddOrder|login key|OEToken =value&amp;OENSEToken
    ''' =value&amp;...", with a space before each '=' and '&amp;' between pairs. The fields and
    ''' branching follow GetValues. SecurityInfo is read without a check, so a Nothing security
    ''' raises an exception, the method returns False, and SaveOrder falls back to HTTP.
    ''' </summary>
    Private Function sendOrderOverTCP() As Boolean
        Try
            Dim strParameter As System.Text.StringBuilder = New System.Text.StringBuilder
            ' Arbitrage orders are labelled AddOrder, the same as Add; every other mode is sent as
            ' EditOrder.
            If Mode = MODES.Add OrElse Mode = MODES.Arbitrage Then
                strParameter.Append("AddOrder")
            Else
                strParameter.Append("EditOrder")
            End If
            strParameter.Append("|")
            strParameter.Append(gobjUtilityLoginDetails.LoginKeyValue)
            strParameter.Append("|")


            strParameter.Append("OEToken =" & CType(SecurityInfo.Id, String))
            strParameter.Append("&")
            strParameter.Append("OENSEToken =" & SecurityInfo.NSEToken)
            strParameter.Append("&")
            strParameter.Append("OEBSEToken =" & SecurityInfo.BSEToken)
            strParameter.Append("&")
            strParameter.Append("OEDestination =" & mobjBusinessLogic.EMS.GetExchangeId(Exchange))
            strParameter.Append("&")
            strParameter.Append("OEMarket =" & mobjBusinessLogic.EMS.GetMarketId(Market))
            strParameter.Append("&")
            strParameter.Append("OESymbol =" & Symbol)
            strParameter.Append("&")

            strParameter.Append("OESeries =" & Series)
            strParameter.Append("&")
            strParameter.Append("OEVolume =" & Volume)
            strParameter.Append("&")
            strParameter.Append("OEPrice =" & Price)
            strParameter.Append("&")
            strParameter.Append("OETriggerPrice =" & TriggerPrice)
            strParameter.Append("&")
            strParameter.Append("OEDisclosedVolume =" & DisclosedVolume)
            strParameter.Append("&")

            ' The same rule as in GetValues: a pro order, or a BSE order whose institutional
            ' client is OWN, is sent as BROKER with ORDER_CATEGORY.CLIENT; everything else keeps
            ' its back office id and is sent as ORDER_CATEGORY.PRO.
            If (mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_BSE_VALUE AndAlso InstitutionalClient.ToUpper() = Constants.General.OWN.ToUpper()) OrElse ProClientIndicator = True Then
                strParameter.Append("OEBackOfficeId =BROKER")
                strParameter.Append("&")
                strParameter.Append("OEProClientIndicator =" & ORDER_CATEGORY.CLIENT)
            Else
                strParameter.Append("OEBackOfficeId =" & BackOfficeId)
                strParameter.Append("&")

                strParameter.Append("OEProClientIndicator =" & ORDER_CATEGORY.PRO)


            End If
            strParameter.Append("&")
            If Delivery = True Then
                strParameter.Append("OEFiled3 = Y")
            Else
                strParameter.Append("OEFiled3 = N")
            End If
            strParameter.Append("&")
            If BuySellIndicator.ToUpper() = Constants.General.BUY.ToUpper() Then
                strParameter.Append("OEBuySellIndicator =" & Constants.General.BUY_VALUE)
            Else
                strParameter.Append("OEBuySellIndicator =" & Constants.General.SELL_VALUE)
            End If
            strParameter.Append("&")
            strParameter.Append("OEAlphaChar =" & AlphaChar)
            strParameter.Append("&")
            strParameter.Append("OEActualApproverId =" & ActualApproverId)
            strParameter.Append("&")
            strParameter.Append("OEVolumeRemaining =" & VolumeRemaining)
            strParameter.Append("&")
            strParameter.Append("OEDisclosedVolumeRemaining =" & DisclosedVolumeRemaining)
            strParameter.Append("&")
            strParameter.Append("OEAdminUSID =" & AdminUsId)
            strParameter.Append("&")
            If BatchOrder = True Then
                strParameter.Append("OEStatus =1")
            Else
                strParameter.Append("OEStatus =")
            End If
            strParameter.Append("&")
            strParameter.Append("OEParticipantType =" & ParticipantCode)
            strParameter.Append("&")
            strParameter.Append("OEIntuitionalClient =" & InstitutionalClient)
            strParameter.Append("&")
            ' NSE orders always send good-till-date 0; other exchanges send the id mapped from
            ' OrderRetentionStatus, which is blank for an unknown status.
            If mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_NSE_VALUE Then
                strParameter.Append("OEGoodTillDate =0")
            Else
                strParameter.Append("OEGoodTillDate =" & GetRetentionTypeId(OrderRetentionStatus.ToUpper()))
            End If
            strParameter.Append("&")
            ' New orders send the edit-only keys with empty values, so the key list is the same in
            ' both modes; edits fill them from the existing order, and send a blank IOC for
            ' exchanges other than NSE.
            If Mode = MODES.Add OrElse Mode = MODES.Arbitrage Then

                If ImmediateOrCancel = True Then
                    strParameter.Append("IOC =1")
                Else
                    strParameter.Append("IOC =0")
                End If
                strParameter.Append("&")
                strParameter.Append("OETransactionCode =")
                strParameter.Append("&")
                strParameter.Append("OEID =")
                strParameter.Append("&")
                strParameter.Append("OEOrderNumber =")
                strParameter.Append("&")
                strParameter.Append("OESource =")
                strParameter.Append("&")
                strParameter.Append("OERowState =")
                strParameter.Append("&")
                strParameter.Append("USID =")
                strParameter.Append("&")
                strParameter.Append("USLOGINID =")
            Else
                If mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_NSE_VALUE Then
                    If ImmediateOrCancel = True Then
                        strParameter.Append("IOC =1")
                    Else
                        strParameter.Append("IOC =0")
                    End If
                Else
                    strParameter.Append("IOC =")

                End If
                strParameter.Append("&")
                strParameter.Append("OETransactionCode =" & TransactionCode)
                strParameter.Append("&")
                strParameter.Append("OEID =" & OrderId)
                strParameter.Append("&")
                strParameter.Append("OEOrderNumber =" & OrderNumber)
                strParameter.Append("&")
                strParameter.Append("OESource =" & Source)
                strParameter.Append("&")
                strParameter.Append("OERowState =" & RowState)
                strParameter.Append("&")
                strParameter.Append("USID =" & UserId)
                strParameter.Append("&")
                strParameter.Append("USLOGINID =" & LoginId)

            End If
            strParameter.Append("&")
            strParameter.Append("OEBookType =" & GetBookTypeId(BookType))
            strParameter.Append("&")
            strParameter.Append("OESegment =" & SegmentValue)
            strParameter.Append("&")
            strParameter.Append("OEGroup =" & SecurityInfo.BSEGroupName)
            strParameter.Append("&")
            strParameter.Append("LoginKey =" & gobjUtilityLoginDetails.LoginKeyValue)
            strParameter.Append("&")
            strParameter.Append("Thick Client =Y")
            strParameter.Append("&")
            strParameter.Append("compressed =N")
            ' The connection is checked again just before sending, so a socket that dropped while
            ' the message was being built gives False and SaveOrder falls back to HTTP.
            If gobjInteractiveSocket IsNot Nothing AndAlso gblnOrdOverTCP = True AndAlso gobjInteractiveSocket.ConnectedToServer = True Then
                gobjInteractiveSocket.send(strParameter.ToString())
                strParameter.Length = 0
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Fills each slot at the index its CMBuySellParameters member gives, so that names[i] pairs
    ''' with GetValues()[i]. Edit-only fields get empty names outside Edit mode, and IOC gets an
    ''' empty name for non-NSE edits, matching the empty values GetValues puts there.
    ''' </summary>
    Public Function GetNames() As String()
        'Copy the names in the order given in enumeration
        Dim pstrNames(CashOrderEntry.NO_OF_PARAMETERS + 2) As String
        pstrNames(CMBuySellParameters.Token) = Constants.OrderBean.f_Token
        pstrNames(CMBuySellParameters.NseToken) = Constants.OrderBean.f_NseToken
        pstrNames(CMBuySellParameters.BseToken) = Constants.OrderBean.f_BseToken
        pstrNames(CMBuySellParameters.Destination) = Constants.OrderBean.f_Destination
        pstrNames(CMBuySellParameters.Market) = Constants.OrderBean.f_Market
        pstrNames(CMBuySellParameters.Symbol) = Constants.OrderBean.f_Symbol
        pstrNames(CMBuySellParameters.Series) = Constants.OrderBean.f_Series
        pstrNames(CMBuySellParameters.Volume) = Constants.OrderBean.f_Volume
        pstrNames(CMBuySellParameters.Price) = Constants.OrderBean.f_Price
        pstrNames(CMBuySellParameters.TriggerPrice) = Constants.OrderBean.f_TriggerPrice
        pstrNames(CMBuySellParameters.DisclosedVolume) = Constants.OrderBean.f_DisclosedVolume
        pstrNames(CMBuySellParameters.BackOfficeId) = Constants.UserBean.f_BackOfficeId
        pstrNames(CMBuySellParameters.Delivery) = Constants.OrderBean.f_Field3
        pstrNames(CMBuySellParameters.BuySellIndicator) = Constants.OrderBean.f_BuySellIndicator
        pstrNames(CMBuySellParameters.AlphaChar) = Constants.OrderBean.f_AlphaChar
        pstrNames(CMBuySellParameters.ActualApproverId) = Constants.OrderBean.f_ActualApproverId
        pstrNames(CMBuySellParameters.VolumeRemaining) = Constants.OrderBean.f_VolumeRemaining
        pstrNames(CMBuySellParameters.DisclosedVolumeRemaining) = Constants.OrderBean.f_DisclosedVolumeRemaining
        pstrNames(CMBuySellParameters.AdminUsId) = Constants.OrderBean.f_AdminUsId
        pstrNames(CMBuySellParameters.BatchOrder) = Constants.OrderBean.f_Status
        pstrNames(CMBuySellParameters.ProClientIndicator) = Constants.OrderBean.f_ProClientIndicator
        pstrNames(CMBuySellParameters.ParticipantCode) = Constants.OrderBean.f_ParticipantType
        pstrNames(CMBuySellParameters.IntuitionalClient) = Constants.OrderBean.f_IntuitionalClient
        pstrNames(CMBuySellParameters.GoodTillDate) = Constants.OrderBean.f_GoodTillDate
        pstrNames(CMBuySellParameters.BookType) = Constants.OrderBean.f_BookType

        ' The name chosen here for IOC must follow the same Edit and NSE test as GetValues, or a
        ' name would be paired with the wrong value.
        If Mode = MODES.Edit Then
            If mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_NSE_VALUE Then
                pstrNames(CMBuySellParameters.IOC) = Constants.OrderConstants.PARAMORDERIOC
            Else
                pstrNames(CMBuySellParameters.IOC) = ""
            End If
            pstrNames(CMBuySellParameters.TransactionCode) = Constants.OrderBean.f_TransactionCode
            pstrNames(CMBuySellParameters.OrderId) = Constants.OrderBean.f_Id
            pstrNames(CMBuySellParameters.OrderNumber) = Constants.OrderBean.f_OrderNumber
            pstrNames(CMBuySellParameters.RowState) = Constants.OrderBean.f_RowState
            pstrNames(CMBuySellParameters.Source) = Constants.OrderBean.f_Source
            pstrNames(CMBuySellParameters.UserId) = Constants.UserBean.f_Id
            pstrNames(CMBuySellParameters.LoginId) = Constants.UserBean.f_LoginId
        Else
            pstrNames(CMBuySellParameters.IOC) = Constants.OrderConstants.PARAMORDERIOC
            pstrNames(CMBuySellParameters.TransactionCode) = ""
            pstrNames(CMBuySellParameters.OrderId) = ""
            pstrNames(CMBuySellParameters.OrderNumber) = ""
            pstrNames(CMBuySellParameters.RowState) = ""
            pstrNames(CMBuySellParameters.Source) = ""
            pstrNames(CMBuySellParameters.UserId) = ""
            pstrNames(CMBuySellParameters.LoginId) = ""
        End If

        pstrNames(CMBuySellParameters.Segment) = Constants.OrderBean.f_Segment
        pstrNames(CMBuySellParameters.Group) = Constants.OrderBean.f_Group


        Return pstrNames
    End Function

    ''' <summary>
    ''' Values are placed by the same enum indexes as GetNames. When SecurityInfo is Nothing, the
    ''' token slots and Group stay Nothing. The BuySellIndicator slot also stays Nothing when the
    ''' indicator is neither BUY nor SELL, even though GetNames always names it.
    ''' </summary>
    Public Function GetValues() As String()
        Dim pstrValues(CashOrderEntry.NO_OF_PARAMETERS + 2) As String
        'Give the value corresponding to names array
        If SecurityInfo IsNot Nothing Then
            pstrValues(CMBuySellParameters.Token) = SecurityInfo.Id
            pstrValues(CMBuySellParameters.NseToken) = SecurityInfo.NSEToken
            pstrValues(CMBuySellParameters.BseToken) = SecurityInfo.BSEToken
        End If
        pstrValues(CMBuySellParameters.Destination) = mobjBusinessLogic.EMS.GetExchangeId(Exchange)
        pstrValues(CMBuySellParameters.Market) = mobjBusinessLogic.EMS.GetMarketId(Market)
        If BuySellIndicator.ToUpper() = Constants.General.BUY.ToUpper() Then
            pstrValues(CMBuySellParameters.BuySellIndicator) = Constants.General.BUY_VALUE
        ElseIf BuySellIndicator.ToUpper() = Constants.General.SELL.ToUpper() Then
            pstrValues(CMBuySellParameters.BuySellIndicator) = Constants.General.SELL_VALUE
        End If
        pstrValues(CMBuySellParameters.Symbol) = Symbol
        pstrValues(CMBuySellParameters.Series) = Series
        pstrValues(CMBuySellParameters.Volume) = Volume
        pstrValues(CMBuySellParameters.VolumeRemaining) = VolumeRemaining
        pstrValues(CMBuySellParameters.DisclosedVolume) = DisclosedVolume
        pstrValues(CMBuySellParameters.DisclosedVolumeRemaining) = DisclosedVolumeRemaining
        pstrValues(CMBuySellParameters.Price) = Price
        pstrValues(CMBuySellParameters.TriggerPrice) = TriggerPrice
        pstrValues(CMBuySellParameters.BackOfficeId) = BackOfficeId
        ' Pro orders, and BSE orders for an OWN institutional client, replace the back office id
        ' written just above with "BROKER".
        If ProClientIndicator = True OrElse (mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_BSE_VALUE AndAlso InstitutionalClient.ToUpper() = Constants.General.OWN.ToUpper()) Then
            pstrValues(CMBuySellParameters.BackOfficeId) = "BROKER"
            pstrValues(CMBuySellParameters.ProClientIndicator) = ORDER_CATEGORY.CLIENT
        Else
            pstrValues(CMBuySellParameters.ProClientIndicator) = ORDER_CATEGORY.PRO
        End If

        pstrValues(CMBuySellParameters.IntuitionalClient) = InstitutionalClient
        pstrValues(CMBuySellParameters.ParticipantCode) = ParticipantCode
        If Delivery = True Then
            pstrValues(CMBuySellParameters.Delivery) = Constants.General.YESNO_Y
        Else
            pstrValues(CMBuySellParameters.Delivery) = Constants.General.YESNO_N
        End If
        pstrValues(CMBuySellParameters.AlphaChar) = AlphaChar
        pstrValues(CMBuySellParameters.ActualApproverId) = ActualApproverId
        pstrValues(CMBuySellParameters.AdminUsId) = AdminUsId
        If BatchOrder = True Then
            pstrValues(CMBuySellParameters.BatchOrder) = "1"
        Else
            pstrValues(CMBuySellParameters.BatchOrder) = ""
        End If


        ' NSE always sends good-till-date "0"; other exchanges map the retention text to its id
        ' through GetRetentionTypeId.
        If mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_NSE_VALUE Then
            pstrValues(CMBuySellParameters.GoodTillDate) = "0"
        Else
            pstrValues(CMBuySellParameters.GoodTillDate) = GetRetentionTypeId(OrderRetentionStatus.ToUpper)
        End If


        ' Only edits copy the existing order's identifiers; new orders send them as empty strings,
        ' to match the empty names from GetNames.
        If Mode = MODES.Edit Then
            If mobjBusinessLogic.EMS.GetExchangeId(Exchange) = Constants.General.EX_NSE_VALUE Then
                If ImmediateOrCancel = True Then
                    pstrValues(CMBuySellParameters.IOC) = "1"
                Else
                    pstrValues(CMBuySellParameters.IOC) = "0"
                End If
            Else
                pstrValues(CMBuySellParameters.IOC) = ""
            End If

            pstrValues(CMBuySellParameters.TransactionCode) = TransactionCode
            pstrValues(CMBuySellParameters.OrderId) = OrderId
            pstrValues(CMBuySellParameters.OrderNumber) = OrderNumber
            pstrValues(CMBuySellParameters.Source) = Source
            pstrValues(CMBuySellParameters.RowState) = RowState
            pstrValues(CMBuySellParameters.UserId) = UserId
            pstrValues(CMBuySellParameters.LoginId) = LoginId

        Else
            If ImmediateOrCancel = True Then
                pstrValues(CMBuySellParameters.IOC) = "1"
            Else
                pstrValues(CMBuySellParameters.IOC) = "0"
            End If
            pstrValues(CMBuySellParameters.TransactionCode) = ""
            pstrValues(CMBuySellParameters.OrderId) = ""
            pstrValues(CMBuySellParameters.OrderNumber) = ""
            pstrValues(CMBuySellParameters.Source) = ""
            pstrValues(CMBuySellParameters.RowState) = ""
            pstrValues(CMBuySellParameters.UserId) = ""
            pstrValues(CMBuySellParameters.LoginId) = ""
        End If
        pstrValues(CMBuySellParameters.BookType) = GetBookTypeId(BookType)
        pstrValues(CMBuySellParameters.Segment) = SegmentValue
        If SecurityInfo IsNot Nothing Then
            pstrValues(CMBuySellParameters.Group) = SecurityInfo.BSEGroupName
        End If

        Return pstrValues
    End Function

    ''' <summary>
    ''' Matches the trimmed book type text without regard to case against the RL and SL constants;
    ''' any other text maps to "", which is then sent as a blank book type.
    ''' </summary>
    Public Shared Function GetBookTypeId(ByVal pstrBookType As String) As String
        Select Case pstrBookType.Trim.ToUpper()

            Case Constants.General.ORDER_TYPE_RL.ToUpper
                Return Constants.General.ORDER_TYPE_RL_VALUE
            Case Constants.General.ORDER_TYPE_SL.ToUpper
                Return Constants.General.ORDER_TYPE_SL_VALUE
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The reverse of GetBookTypeId. Blank or Nothing input returns "", and ids are matched exactly
    ''' after trimming.
    ''' </summary>
    Public Shared Function GetBookTypeString(ByVal pstrBookTypeId As String) As String
        If pstrBookTypeId Is Nothing OrElse pstrBookTypeId.Trim.Length = 0 Then
            Return ""
        End If

        Select Case pstrBookTypeId.Trim
            Case Constants.General.ORDER_TYPE_RL_VALUE
                Return Constants.General.ORDER_TYPE_RL
            Case Constants.General.ORDER_TYPE_SL_VALUE
                Return Constants.General.ORDER_TYPE_SL
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Turns a retention id back into its text by an exact match after trimming; an unknown id
    ''' gives "".
    ''' </summary>
    Public Shared Function GetRetentionTypeString(ByVal pstrRetentionTypeId As String) As String
        Select Case pstrRetentionTypeId.Trim
            Case Constants.General.EOSESS_VALUE
                Return Constants.General.EOSESS
            Case Constants.General.EOSTLM_VALUE
                Return Constants.General.EOSTLM
            Case Constants.General.EOTODY_VALUE
                Return Constants.General.EOTODY
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The reverse of GetRetentionTypeString, matched without regard to case; unknown text gives ""
    ''' and so a blank good-till-date on the order.
    ''' </summary>
    Public Shared Function GetRetentionTypeId(ByVal pstrRetentionTypeString As String) As String
        Select Case pstrRetentionTypeString.Trim().ToUpper()
            Case Constants.General.EOSESS.ToUpper
                Return Constants.General.EOSESS_VALUE
            Case Constants.General.EOSTLM.ToUpper
                Return Constants.General.EOSTLM_VALUE
            Case Constants.General.EOTODY.ToUpper
                Return Constants.General.EOTODY_VALUE
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Passes when the disclosed volume is between 10% of the quantity and the full quantity, ends
    ''' included. For quantity 1000 the floor is 100.0, so 100 and 1000 pass while 99 and 1001 fail.
    ''' For quantity 15 the floor is 1.5, so the smallest passing value is 2. An empty string means
    ''' valid.
    ''' </summary>
    Public Shared Function ValiadateDQ(ByVal plngQuantity As Long, ByVal plngDisclosedVolume As Long) As String
        Dim dblTotal As Double
        dblTotal = plngQuantity * 0.1
        If dblTotal <= plngDisclosedVolume AndAlso plngDisclosedVolume <= plngQuantity Then
            Return ""
        Else
            Return "DQ should be minimum 10%"
        End If
    End Function
#Region "Enumerations"
    ''' <summary>
    ''' Mode values are inherited through CashOrderInfo; None is 0, the default for an order whose
    ''' mode has not been set.
    ''' </summary>
    Public Enum MODES
        None
        Add
        Edit
        Arbitrage
    End Enum

    ''' <summary>
    ''' Each member is a slot index into the GetNames and GetValues arrays, so reordering or
    ''' inserting members changes how the two arrays line up. The closing NO_OF_PARAMETERS member
    ''' equals 35, the same as the class constant.
    ''' </summary>
    Public Enum CMBuySellParameters
        Token
        NseToken
        BseToken
        Destination
        Market
        Symbol
        Series
        Volume
        Price
        TriggerPrice
        DisclosedVolume
        BackOfficeId
        Delivery
        BuySellIndicator
        AlphaChar
        ActualApproverId
        VolumeRemaining
        DisclosedVolumeRemaining
        AdminUsId
        UserId
        LoginId
        BatchOrder
        ProClientIndicator
        ParticipantCode
        IntuitionalClient
        GoodTillDate
        IOC
        TransactionCode
        OrderId
        OrderNumber
        Source
        BookType
        RowState
        Segment
        Group
        NO_OF_PARAMETERS
    End Enum

    ''' <summary>
    ''' SaveOrder moves through these in order: 1 before validation, 2 after it passes or for
    ''' auto-quote orders, and 3 once the order has been sent.
    ''' </summary>
    Enum ORDER_ENTRY_STATE
        ValidationRequired = 1
        SendForConfirmation = 2
        OrderEntered = 3
    End Enum
#End Region


End Class
End Namespace
