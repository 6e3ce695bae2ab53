' Validates and submits one derivatives, currency or commodities order, using the order fields
' inherited from DerivativesOrderInfo. BusinessLogic must be assigned before the methods here are
' used. SetScriptInfoDetails resolves the contract into ContractInfo, which the socket path of
' SaveOrder reads. SaveOrder uses the instance's ORDER_ENTRY_STATE to decide whether to run
' ValidateOrder, stop after validation, or send. Orders go either as one pipe-and-ampersand text
' message over the shared interactive socket, built by SetValuesForOrderDtls, or over HTTP as the
' parallel name and value arrays from GetNames and GetValues, with the HTTP reply handled by
' OrderResponseArrived. Outcomes reach the caller through return values, ByRef error text and the
' OrderSent event, and many branches depend on shared globals such as the LDB flags, order limits
' and the socket connection.
Imports System.Text
Imports OrderEntry.DerivativesOrderInfo
Imports Utilities.UtilitiesHelper
Imports System.Reflection
Namespace OrderEntry
''' <summary>
''' Holds one order from entry to submission. Its state field turns SaveOrder into a two-call
''' sequence for most callers: the first call validates and the second sends.
''' </summary>
Public Class DerivativesOrderEntry
    Inherits OrderEntry.DerivativesOrderInfo

    ''' <summary>
    ''' Steps SaveOrder moves through. ValidationRequired makes it run ValidateOrder,
    ''' SendForConfirmation makes it go straight to sending, and OrderEntered means the order has
    ''' been sent; in that state later calls neither validate nor send.
    ''' </summary>
    Public Enum ORDER_ENTRY_STATE
        ValidationRequired = 1
        SendForConfirmation = 2
        OrderEntered = 3
    End Enum
#Region "Declarations"
    ''' <summary>
    ''' Equals the number of members in FNOBuySellParameters, 0 through 32, which index the name and
    ''' value arrays.
    ''' </summary>
    Public Const NO_OF_PARAMETERS As Integer = 33
    Private mobjBusinessLogic As Utilities.BusinessLogic
    ''' <summary>
    ''' Each instance starts here, so the first SaveOrder call validates. The value is kept per
    ''' instance, so a reused instance carries on from whatever step it last reached.
    ''' </summary>
    Private mintOrderEntryState As Integer = OrderEntry.DerivativesOrderEntry.ORDER_ENTRY_STATE.ValidationRequired
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Slot indexes shared by GetNames and GetValues. The two arrays are passed together to the
    ''' server call in SaveOrder, so a field added here must be filled at the same index in both
    ''' methods.
    ''' </summary>
    Public Enum FNOBuySellParameters
        Token = 0
        NseToken = 1
        Destination = 2
        Market = 3
        InstrumentType = 4
        Symbol = 5
        ExpiryDate = 6
        StrikePrice = 7
        OptionType = 8
        Volume = 9
        Price = 10
        TriggerPrice = 11
        GoodTillDate = 12
        VolumeRemaining = 13
        BuySellIndicator = 14
        UserId = 15
        LoginId = 16
        BackOfficeId = 17
        GoodTillCancel = 18
        IOC = 19
        ProClientIndicator = 20
        ParticipantCode = 21
        TransactionCode = 22
        OrderId = 23
        OrderNumber = 24
        Source = 25
        RowState = 26
        OrderType = 27
        ClientType = 28
        Settlor = 29
        DisclosedVolume = 30
        UserRemarks = 31
        Name = 32
    End Enum

    ''' <summary>
    ''' Add and Arbitrage are sent as new orders and Edit as an amendment that carries the order's
    ''' identifying fields. With None, SaveOrder can validate but sends nothing.
    ''' </summary>
    Public Enum MODES
        None = 0
        Add = 1
        Edit = 2
        Arbitrage = 3
    End Enum


#End Region
#Region "Global Variables"
    ''' <summary>
    ''' Shared by every instance. When True, SaveOrder returns right after a successful validation
    ''' without sending, so the caller must call it again to send.
    ''' </summary>
    Public Shared CONTROL_ON_ORDER_ENTRY As Boolean
    ''' <summary>
    ''' Passed to the HTTP send calls in SaveOrder so that the server reply reaches
    ''' OrderResponseArrived on this instance.
    ''' </summary>
    Dim mobjMessageArrivedDelegate As HTTPRequestHelper.HTTPHelper.ResponseReturned
    Dim mstrMsgCode As String = "          " ' Size = 10
    Dim mstrTblName As String = "Orders                        " ' Size = 30
    Dim mstrAddOrdercd As String = "2000      " ' Size = 10
    Dim mstrEditOrdercd As String = "2040      " ' Size = 10
    Dim mstrDirection As String = "1"  ' Size = 1
    Dim mstrIntToken As String = "0         " ' Size = 10
    Dim mstrISINNo As String = "                              " ' Size = 30
    Dim mstrSeries As String = "  "  ' Size = 2
    Dim mstrMsgType As String = " "  ' Size = 1
    Dim mstrToken2 As String = "0         " ' Size = 10
    Dim mstrMsgOrgTime As String = "0         " ' Size = 10
    Dim mstrPurpose As String = "P"  ' Size = 1
    Dim mstrFiller As String = "  "  ' Size = 2

#End Region
#Region "Custom Events"
    ''' <summary>
    ''' Raised with a message and "1" for buy or "2" for sell, either from SaveOrder after an HTTP
    ''' send or from OrderResponseArrived when the reply is not a success.
    ''' </summary>
    Public Event OrderSent(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Builds only the reply delegate. The order fields and BusinessLogic are left for the caller
    ''' to set.
    ''' </summary>
    Sub New()
        mobjMessageArrivedDelegate = New HTTPRequestHelper.HTTPHelper.ResponseReturned(AddressOf OrderResponseArrived)
    End Sub
    ''' <summary>
    ''' Builds an order from an existing DerivativesOrderInfo by copying its public properties by
    ''' name through reflection. Passing Nothing skips the copy and leaves every field at its
    ''' default.
    ''' </summary>
    Public Sub New(ByVal pobjDerivativesOrderInfo As OrderEntry.DerivativesOrderInfo)
        Try
            Dim objPropertyInfo As PropertyInfo
            Dim arrPropertyInfo As PropertyInfo()
            If pobjDerivativesOrderInfo IsNot Nothing Then

                arrPropertyInfo = (pobjDerivativesOrderInfo.GetType).GetProperties

                Dim objPropItem As PropertyInfo
                ' The Try wraps the whole loop, so the first property whose copy throws ends the
                ' copy, and the properties after it keep their defaults; the exception itself is
                ' dropped.
                For Each objPropItem In arrPropertyInfo
                    objPropertyInfo = Me.GetType().GetProperty(objPropItem.Name)
                    If objPropertyInfo.MemberType = MemberTypes.Field Or objPropertyInfo.MemberType = MemberTypes.Property Then
                        If Not objPropertyInfo Is Nothing Then
                            objPropertyInfo.SetValue(Me, objPropItem.GetValue(pobjDerivativesOrderInfo, Nothing), Nothing)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
        ' The response delegate is created after the copy loop, also when copying throws, so HTTP
        ' replies for this instance are still delivered.
        mobjMessageArrivedDelegate = Nothing
        mobjMessageArrivedDelegate = New HTTPRequestHelper.HTTPHelper.ResponseReturned(AddressOf OrderResponseArrived)
    End Sub

#End Region
#Region "Properties"
    ''' <summary>
    ''' Business logic object that supplies the exchange and market id lookups (EMS) and script
    ''' details. Most methods dereference it without a check.
    ''' </summary>
    Public Property BusinessLogic() As Utilities.BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal Value As Utilities.BusinessLogic)
            ' Assigning Nothing falls back to the application-wide instance on modMDI, so after
            ' any assignment the field refers to an object whenever that global is set.
            If Value Is Nothing Then
                mobjBusinessLogic = modMDI.gobjBusinessLogic
            Else
                mobjBusinessLogic = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' State as a plain integer holding an ORDER_ENTRY_STATE value, so callers can tell whether the
    ''' next SaveOrder call will validate or send.
    ''' </summary>
    Public ReadOnly Property OrderEntryState() As Integer
        Get
            Return mintOrderEntryState
        End Get
    End Property
#End Region
#Region "Methods"
#Region "Public Methods"
    ''' <summary>
    ''' Resolves the order's contract into ContractInfo and then overwrites the order's descriptive
    ''' fields from it. It looks up by token when the description is incomplete, otherwise by the
    ''' full description.
    ''' </summary>
    Public Sub SetScriptInfoDetails()
        Dim blnSetScriptBySearchControlParameters As Boolean = False
        ' If any of instrument, symbol or expiry is blank, the description cannot identify a
        ' contract, so the token is used instead.
        If (Me.InstrumentName.Trim.Length = 0 OrElse Me.Symbol.Trim.Length = 0 OrElse Me.ExpiryDate.Trim.Length = 0) Then
            blnSetScriptBySearchControlParameters = True
        End If
        ' A lookup needs either the business logic's script details or the SQL script store; with
        ' neither, ContractInfo is not touched at all.
        If (Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.ScriptDetails Is Nothing) OrElse Not gobjUtilitySQLScript Is Nothing Then
            If Me.Market.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper _
            OrElse Me.Market.ToUpper = Constants.General.MKT_CURRENCY.ToUpper _
            OrElse Me.Market.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper Then
                ' Cleared before the lookup so that a failed or skipped lookup leaves Nothing
                ' behind instead of the previous contract. Markets other than derivative, currency
                ' and commodities skip this, so any earlier ContractInfo is kept and copied back
                ' below.
                Me.ContractInfo = Nothing

                If Me.Market.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper _
                OrElse Me.Market.ToUpper = Constants.General.MKT_CURRENCY.ToUpper _
                OrElse Me.Market.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper Then
                    If blnSetScriptBySearchControlParameters = True Then
                        ' In token mode a token of zero or less performs no lookup, and
                        ' ContractInfo stays Nothing.
                        If Me.Token > 0 Then
                            ' The LDB flags pick the SQL-backed script store; otherwise the
                            ' business logic's in-memory script details are used. The same choice
                            ' is made in ValidateOrder, SetValuesForOrderDtls and GetValues.
                            If gblnLDBSelf OrElse gblnLDBAll Then
                                ContractInfo = gobjUtilitySQLScript.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), CLng(Me.Token), Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Me.Market.Trim)))
                            Else
                                ContractInfo = mobjBusinessLogic.ScriptDetails.GetScript(Integer.Parse(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), CLng(Me.Token), Integer.Parse(mobjBusinessLogic.EMS.GetMarketId(Me.Market.Trim)))
                            End If
                        End If
                    Else
                        ' The description lookup needs the expiry turned into its long form for
                        ' the exchange and market, and the strike price turned into its actual
                        ' value through GetActualStrikePrice.
                        If gblnLDBSelf OrElse gblnLDBAll Then
                            Me.ContractInfo = gobjUtilitySQLScript.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), CInt(mobjBusinessLogic.EMS.GetMarketId(Me.Market.Trim)), Me.Symbol, Me.InstrumentName, gobjUtilitySQLScript.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market)), UtilityScript.GetActualStrikePrice(Me.StrikePrice), Me.OptionType)
                        Else
                            Me.ContractInfo = mobjBusinessLogic.ScriptDetails.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), CInt(mobjBusinessLogic.EMS.GetMarketId(Me.Market.Trim)), Me.Symbol, Me.InstrumentName, mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market)), UtilityScript.GetActualStrikePrice(Me.StrikePrice), Me.OptionType)
                        End If
                    End If
                End If
            End If
        End If
        ' A found contract replaces what the user typed. Expiry and strike take the display forms,
        ' and Token takes the contract's Id, so later calls send the resolved values.
        If Not Me.ContractInfo Is Nothing Then
            Me.InstrumentName = Me.ContractInfo.InstrumentName
            Me.Symbol = Me.ContractInfo.Symbol
            Me.Name = Me.ContractInfo.Name
            Me.ExpiryDate = Me.ContractInfo.DisplayExpiryDate
            Me.StrikePrice = Me.ContractInfo.DisplayStrikePrice
            Me.OptionType = Me.ContractInfo.OptionType
            Me.Token = Me.ContractInfo.Id
        End If
    End Sub

    ''' <summary>
    ''' Runs the order checks in a fixed order. The first failure writes a message to pstrError and
    ''' the offending field's AddDerivativesOrderPropertyId to pintPropertyId, then returns False.
    ''' True is returned only after every check passes. As a side effect, a blank DisclosedVolume
    ''' may be set to "0".
    ''' </summary>
    Public Function ValidateOrder(ByRef pstrError As String, Optional ByRef pintPropertyId As Integer = 0, Optional ByVal pblnAllowQtyAboveMaxQty As Boolean = False, Optional ByVal pblnAllowValueAboveMaxValue As Boolean = False, Optional ByVal pblncheckProtPercn As Boolean = True) As Boolean
        Dim objContract As Utilities.Contract = Nothing
        Dim decTickSizeLotSize As Decimal
        Dim decBoardlot As Decimal

        '' 1. Here out of lot for scrips which can trade in single lot only 
        Dim lngGBOT_CDS_SINGLE_LOT_TOKENS_FROM_INCLUSIVE As Long = 10000000
        Dim strError As String = ""
        ' Starting value only. The percentage used in the disclosed quantity check is chosen again
        ' by exchange and market further down.
        Dim dblProtectionPercentage As Double = 10
        Dim lngValue As Long
        Dim lngGoodTillDays As Long
        Dim lngPresentDate As Long
        Dim lngExpiryDate As Long
        Dim lngTriggerPrice As Long
        Dim lngPrice As Long

        ' Checked first because every later step maps Exchange to an id through EMS.
        If Exchange = "" Then
            strError = "Please select a valid Exchange"
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Exchange)
            Return False
        End If

        ' The contract is looked up again from the current fields instead of using ContractInfo,
        ' so the checks below see what the fields describe now. Outside the three markets,
        ' objContract stays Nothing and the contract-based checks are skipped.
        If Me.Market.Trim.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper _
        OrElse Me.Market.Trim.ToUpper = Constants.General.MKT_CURRENCY.ToUpper _
        OrElse Me.Market.Trim.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper Then
            If (gblnLDBSelf OrElse gblnLDBAll) Then
                objContract = CType(gobjUtilitySQLScript.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), CInt(mobjBusinessLogic.EMS.GetMarketId(Me.Market.Trim)), Me.Symbol, Me.InstrumentName, gobjUtilitySQLScript.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market)), UtilityScript.GetActualStrikePrice(Me.StrikePrice), Me.OptionType), Utilities.Contract)
            Else
                objContract = CType(gobjUtilityScript.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), CInt(mobjBusinessLogic.EMS.GetMarketId(Me.Market.Trim)), Me.Symbol, Me.InstrumentName, mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market)), UtilityScript.GetActualStrikePrice(Me.StrikePrice), Me.OptionType), Utilities.Contract)
            End If

            ' A description that matches no contract is reported against TokenNo, the field the
            ' user would correct.
            If objContract Is Nothing Then
                strError = "Contract not found"
                pstrError = strError
                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TokenNo)
                Return False
            End If
            ' The single-lot token check applies only to the currency market and only on the two
            ' exchanges tested below.
            If mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                '' Order for All Scrips in Currency segment of BSE and NSE except single BL Scrips(3X) bse(5X) goes below 3 
                If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_USE_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE Then
                    If objContract.Token >= lngGBOT_CDS_SINGLE_LOT_TOKENS_FROM_INCLUSIVE Then
                        strError = "Order Entry Not Allowed For The Scrip"
                        pstrError = strError
                        pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TokenNo)
                        Return False
                    End If
                End If
            End If
        End If

        '' Validate Order for GTC in BSE / NSE CM & CD
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_NSE_VALUE _
           AndAlso Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DAYS.ToUpper Then
            ' For exchanges other than NSE with a days-based validity, the day count goes through
            ' ValidateVolume with 100 and -1 as the limits passed. Any result other than
            ' "Success", compared case-insensitively after trimming, is returned as the error
            ' text.
            strError = Utilities.UtilityValidateChar.ValidateVolume(Me.GoodTillDate, 100, -1, 0, True)
            If strError.Trim.ToUpper <> "Success".ToUpper Then
                pstrError = strError
                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.GoodTillDate)
                Return False
            End If
        End If
        ' These four exchanges accept extended validity types. On BSE and USE a days value also
        ' passed the check above, so it must satisfy both; for example, "8" is then refused by
        ' ValidateGTD with its 7-day message.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NCDEX_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then

            ' A blank validity needs no check here, and Good Till Cancel needs none either.
            If Me.GoodTillCancel.Trim.ToUpper = "" Then
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_CANCEL.ToUpper Then
                '' do nothing here ..GTC, No validation has to be done .. GBOT_BSE_GBOT
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DAYS.ToUpper Then
                strError = ValidateGTD(Me.GoodTillDate)
                If strError.Trim <> "" Then
                    pstrError = strError
                    pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.GoodTillDate)
                    Return False
                End If
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DATE.ToUpper Then
                ' A Good Till Date must be numeric and above zero; for example, "0" or "abc" gives
                ' the " Validate Good Till Date" message.
                If Not IsNumeric(Me.GoodTillDate) OrElse Not CDbl(Me.GoodTillDate) > 0 Then
                    strError = " Validate Good Till Date"
                    pstrError = strError
                    pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.GoodTillDate)
                    Return False
                End If
            End If
        End If
        If Not objContract Is Nothing Then
            Dim strBaseDate As String
            Dim lngExpiryDifInSeconds As Long

            ' Contract expiry is counted in seconds from 1980-01-01 here, or from 1970-01-01 for
            ' MCX and GBOT, so today's date must be measured from the same base.
            strBaseDate = "1980-01-01"
            If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE Then
                strBaseDate = "1970-01-01"
            End If

            ' Seconds from the base date to today's midnight, because Today carries no time of
            ' day.
            lngPresentDate = DateDiff(DateInterval.Second, CDate(strBaseDate), Today)
            ' Rounds the expiry to a whole day. When CLng rounds up, the next step takes one day
            ' off, which floors the expiry to its day start. For example, 309200 seconds gives
            ' 3.58 days, CLng makes 4, and 345600 exceeds 309200, so 259200 is used.
            lngExpiryDate = CLng(objContract.ExpiryDate / 86400)
            lngExpiryDate = lngExpiryDate * 86400

            If lngExpiryDate > objContract.ExpiryDate Then
                lngExpiryDate -= 86400
            End If

            lngExpiryDifInSeconds = lngExpiryDate - lngPresentDate
            If lngExpiryDifInSeconds >= 0 Then

                If mobjBusinessLogic.EMS.GetExchangeId(Exchange) <> Constants.General.EX_NSE_VALUE AndAlso Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DAYS.ToUpper AndAlso Me.GoodTillDate.Trim.Length > 0 Then
                    lngExpiryDate = lngExpiryDate + 86400
                    If CLng(Me.GoodTillDate.Trim()) > 0 Then
                        If CLng(Me.GoodTillDate.Trim()) * 86400 + lngPresentDate > lngExpiryDate Then
                        End If
                        lngGoodTillDays = CLng((lngExpiryDate - lngPresentDate) / 86400)
                        If lngGoodTillDays <= 7 Then
                        End If
                    End If
                End If
            End If
        End If

        ' Volume is required and must be a whole number within the limits passed. The message is
        ' prefixed so the user sees which quantity failed.
        strError = Utilities.UtilityValidateChar.ValidateVolume(Me.Volume, 9999999999, 1, 0, False)
        If strError.Trim.ToUpper <> "Success".ToUpper Then
            pstrError = "Volume : " & strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Volume)
            Return False
        End If
        ' The disclosed quantity too, so that non-numeric text gives a message here instead of
        ' throwing in the Long.Parse calls below. Blank passes; any whole number passes as before.
        strError = Utilities.UtilityValidateChar.ValidateVolume(Me.DisclosedVolume, 9999999999, -9999999999, 0, True)
        If strError.Trim.ToUpper <> "Success".ToUpper Then
            pstrError = "Disclosed Volume : " & strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.DisclosedVolume)
            Return False
        End If

        ' A numeric global maximum caps the quantity. The same pblnAllowQtyAboveMaxQty flag also
        ' switches off the minimum check that follows.
        If (IsNumeric(gstrMaxOrderQuantity) AndAlso pblnAllowQtyAboveMaxQty = False AndAlso CLng(gstrMaxOrderQuantity) < Long.Parse(Me.Volume)) Then
            strError = "The quantity entered is more than the Maximum Quantity " & gstrMaxOrderQuantity & " set."
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Volume)
            Return False
        End If
        ' For example, a minimum of 10 refuses a volume of 5. A non-numeric global minimum turns
        ' the check off.
        If (IsNumeric(gstrMinOrderQuantity) AndAlso pblnAllowQtyAboveMaxQty = False AndAlso CLng(gstrMinOrderQuantity) > Long.Parse(Me.Volume)) Then
            strError = "The quantity entered is less than the Minimum Quantity " & gstrMinOrderQuantity & " set."
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Volume)
            Return False
        End If
        If (IsNumeric(gstrMaxOrderQuantity) AndAlso pblnAllowQtyAboveMaxQty = False) Then
            If Me.DisclosedVolume.Trim.Length = 0 Then
                ' A blank disclosed quantity is stored as "0" so it can be parsed below, and that
                ' "0" is what later gets sent.
                Me.DisclosedVolume = CStr(0)
            End If
            If CLng(gstrMaxOrderQuantity) < Long.Parse(Me.DisclosedVolume) Then
                strError = "The Disclosed quantity entered is more than the Maximum Quantity " & gstrMaxOrderQuantity & " set."
                pstrError = strError
                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.DisclosedVolume)
                Return False
            End If
        End If

        ' For example, volume 100 with disclosed 150 is refused; equal values pass.
        If (Me.DisclosedVolume.Trim.Length > 0 AndAlso Me.Volume.Trim.Length > 0 AndAlso Long.Parse(Me.DisclosedVolume) > Long.Parse(Me.Volume)) Then
            pstrError = "The Disclosed quantity cannot be greater than the actual quantity."
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.DisclosedVolume)
            Return False
        End If

        ' The disclosed quantity must be a whole number of board lots, except on MCX, GBOT and USE
        ' and in the currency market. For example, with a lot of 50, a disclosed 75 leaves 25 and
        ' is refused; zero skips the check.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_MCX_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_GBOT_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) _
            AndAlso mobjBusinessLogic.EMS.GetMarketId(Me.Market) <> Constants.General.MKT_CURRENCY_VALUE Then
            '' lot size for GBOT Currency ON / US Currency is always 100 and qty for buy sell is entered in 100 units
            '' so it is not a multiple of 1000. GBOT_GBOT V.Imp
            If Me.DisclosedVolume.Trim.Length > 0 AndAlso Long.Parse(Me.DisclosedVolume) > 0 AndAlso Not objContract Is Nothing AndAlso Long.Parse(Me.DisclosedVolume) Mod Long.Parse(CStr(objContract.BoardLotQuantity)) <> 0 Then
                strError = "Please enter a valid Disclosed Qty which is multiple of " & objContract.BoardLotQuantity
                pstrError = strError
                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.DisclosedVolume)
                Return False
            End If
        End If
        ''***************************************************************************
        ''Changes for protection percentage validations and max order value check //


        'Protection Percentage validations
        If mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_COMMODITIES_VALUE _
            AndAlso (mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE) Then
            ' The share of the volume that a nonzero disclosed quantity must reach: 25 for
            ' commodities on MCX or GBOT.
            dblProtectionPercentage = 25
        ElseIf mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE Then
            ' 20 for currency on MCX, and 10 in every other case.
            dblProtectionPercentage = 20
        Else
            dblProtectionPercentage = 10
        End If
        ' For example, volume 1000 at 10 percent needs a disclosed quantity of at least 100, so 50
        ' is refused. The comparison is strictly less than, so exactly 100 passes.
        If Me.DisclosedVolume.Trim.Length > 0 AndAlso Long.Parse(Me.DisclosedVolume) > 0 AndAlso Double.Parse(Me.DisclosedVolume) < Double.Parse(Me.Volume) * (dblProtectionPercentage / 100) Then
            strError = "Please enter a valid Disclosed Qty which more than " & dblProtectionPercentage & "% of Qty " & Me.Volume & ". "
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.DisclosedVolume)
            Return False
        End If


        ' Currency prices are validated with 4 passed as the decimal count and other markets with
        ' 2, the same places used later when the decimal point is shifted for value and tick
        ' checks.
        If mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE Then
            strError = Utilities.UtilityValidateChar.ValidatePrice(Me.Price, 9999999999.0, -9999999999.0, 4, True)
        Else
            strError = Utilities.UtilityValidateChar.ValidatePrice(Me.Price, 9999999999.0, -9999999999.0, 2, True)
        End If
        If strError.Trim.ToUpper <> "Success".ToUpper Then
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price)
            Return False
        End If
        ' The band check against the market price runs only when enabled and the price is above
        ' zero, so a zero price skips it. A contract with its own default settings uses its own
        ' percentage; otherwise the global default applies when that is switched on.
        If pblncheckProtPercn AndAlso IsNumeric(Me.Price) AndAlso CDbl(Me.Price) > 0 Then
            If objContract.IsDefaultOrdSettings Then
                If IsNumeric(objContract.defaultProtPer) Then
                    If Not validateForProtPercentage(CDbl(objContract.defaultProtPer), pstrError) Then
                        pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price)
                        Return False
                    End If
                End If
            Else
                If gblnUseDefaultProtectionPercentage AndAlso Not validateForProtPercentage(glngDefaultProtectionPercentage, pstrError) Then
                    pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price)
                    Return False
                End If
            End If
        End If


        ' Order value is compared with a numeric global limit. The price text becomes a whole
        ' number with the decimal point moved 2 places, or 4 in currency, and is then multiplied
        ' by the volume. For example, 12.50 × 100 gives 1250 × 100 = 125000, and a limit of
        ' 100000, shown as 1000.00, refuses it.
        If IsNumeric(gstrMaxOrderValue) Then
            If mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_USE_VALUE Then
                    ' Currency on EX_USE also multiplies by the board lot and divides by 100.
                    lngValue = CLng(Long.Parse(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.Price, 4)) * Long.Parse(Me.Volume) * objContract.BoardLotQuantity / 100)
                Else
                    lngValue = Long.Parse(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.Price, 4)) * Long.Parse(Me.Volume)
                End If
            Else
                lngValue = Long.Parse(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.Price, 2)) * Long.Parse(Me.Volume)
            End If

            ' The message divides the stored limit by 100, because the limit is held in the same
            ' hundredths as the computed value.
            If CLng(gstrMaxOrderValue) < lngValue AndAlso Not pblnAllowValueAboveMaxValue Then
                strError = "The value entered is more than the Maximum Value " & Format(CLng(gstrMaxOrderValue) / 100, "###0.00") & " set."
                pstrError = strError
                pintPropertyId = CInt(OrderEntry.OrderInfo.AddOrderPropertyId.Price)
                Return False
            End If
        End If

        If Not objContract Is Nothing Then
            If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NSE_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NCDEX_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
                ' Prices must be whole multiples of the tick size on these five exchanges; a blank
                ' or zero price skips the check.
                If Me.Price.Length > 0 AndAlso CDbl(Me.Price.Trim) > 0 Then
                    If mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                        ' Currency ticks are held with 7 decimal places, so the price is shifted 7
                        ' places. For example, a tick of 25000 is 0.0025 rupees: 74.1250 gives
                        ' 741250000 and passes, while 74.1260 leaves 10000 and is refused.
                        If CLng(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.Price, 7)) Mod objContract.TickSize <> 0 Then
                            strError = "Please enter a valid Price which is a multiple of " & objContract.TickSize / 10000000 & " Rupees "
                            pstrError = strError
                            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price)
                            Return False
                        End If
                    Else
                        ' Other ticks are in paise, so the price is shifted 2 places. For example,
                        ' with a tick of 5, 100.03 becomes 10003, leaves 3, and is refused.
                        If CLng(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.Price, 2)) Mod objContract.TickSize <> 0 Then
                            strError = "Please enter a valid Price which is a multiple of " & objContract.TickSize & " paise"
                            pstrError = strError
                            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price)
                            Return False
                        End If
                    End If
                End If
            End If
        End If

        ' The trigger price is format-checked like the price, except that on NMCE it is held to a
        ' limit of 99.9 with 0 as the other bound passed.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE Then
            strError = Utilities.UtilityValidateChar.ValidatePrice(Me.TriggerPrice, 99.9, 0, 4, True)
        ElseIf mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE Then
            strError = Utilities.UtilityValidateChar.ValidatePrice(Me.TriggerPrice, 9999999999.0, -9999999999.0, 4, True)
        Else
            strError = Utilities.UtilityValidateChar.ValidatePrice(Me.TriggerPrice, 9999999999.0, -9999999999.0, 2, True)
        End If
        If strError.Trim.ToUpper <> "Success".ToUpper Then
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TriggerPrice)
            Return False
        End If
        ' Outside NMCE, BSE and USE, a positive trigger price must sit on the correct side of the
        ' limit price. Both are compared in hundredths, so decimal noise cannot change the result.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_NMCE_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_BSE_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) _
            AndAlso Me.TriggerPrice.Length > 0 Then
            lngTriggerPrice = CLng(CDbl(Me.TriggerPrice) * 100)
            If lngTriggerPrice > 0 Then
                If Me.Price.Length > 0 Then
                    lngPrice = CLng(CDbl(Me.Price) * 100)
                    If lngPrice <> 0 Then
                        ' A buy needs trigger ≤ price and a sell needs trigger ≥ price. For
                        ' example, a buy at 100.00 with trigger 101.00 is refused. A zero price
                        ' skips the comparison.
                        If Me.BuySellIndicator.ToUpper = Constants.General.BUY.ToUpper Then
                            If lngTriggerPrice > lngPrice Then
                                strError = "The Trigger Price should be less than the Price."
                                pstrError = strError
                                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TriggerPrice)
                                Return False
                            End If
                        Else
                            If lngTriggerPrice < lngPrice Then
                                strError = "The Trigger Price should be greater than the Price."
                                pstrError = strError
                                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TriggerPrice)
                                Return False
                            End If
                        End If
                    End If
                Else
                    ' A positive trigger with a blank price cannot be compared, so the price field
                    ' is flagged.
                    strError = "Please enter a valid Price and Trigger Price"
                    pstrError = strError
                    pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Price)
                    Return False
                End If
            End If
        End If

        ''ReCheck trigger price for proper value.
        If Not objContract Is Nothing Then
            ' The trigger price gets the same tick-size check as the price, with the same 7-place
            ' currency scaling, on the same five exchanges.
            If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NSE_VALUE _
                OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NCDEX_VALUE _
                OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
                OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
                OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
                If Me.TriggerPrice.Length > 0 Then
                    ''TickSize for ContractInfo of Currency coventing from rupess to paise
                    If mobjBusinessLogic.EMS.GetMarketId(Me.Market) = Constants.General.MKT_CURRENCY_VALUE Then
                        If CLng(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.TriggerPrice, 7)) Mod objContract.TickSize <> 0 Then
                            strError = "Please enter a valid Trigger Price which is a multiple of " & objContract.TickSize / 10000000 & " Rupees "
                            pstrError = strError
                            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TriggerPrice)
                            Return False
                        End If
                    Else
                        If CLng(Utilities.UtilityValidateChar.ShiftDecimalInText(Me.TriggerPrice, 2)) Mod objContract.TickSize <> 0 Then
                            strError = "Please enter a valid Trigger Price which is a multiple of " & objContract.TickSize & " paise"
                            pstrError = strError
                            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.TriggerPrice)
                            Return False
                        End If
                    End If
                End If
            End If
        End If

        '13. Checks for IF Modified Market Lot
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_MCX_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_GBOT_VALUE _
            AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) _
            AndAlso mobjBusinessLogic.EMS.GetMarketId(Me.Market) <> Constants.General.MKT_CURRENCY_VALUE Then
            ' The volume must be a whole number of board lots under the same exclusions as the
            ' disclosed quantity. For example, with a lot of 75, 150 passes and 100 leaves 25 and
            ' is refused.
            If Not objContract Is Nothing Then
                decTickSizeLotSize = CDec(Me.Volume)
                decBoardlot = CDec(objContract.BoardLotQuantity)
                If Decimal.Remainder(decTickSizeLotSize, decBoardlot) <> 0 Then
                    strError = "Please enter a valid Qty which is multiple of " & decBoardlot
                    pstrError = strError
                    pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.Volume)
                    Return False
                End If
            End If
        End If

        ' The back-office id is checked last and is required even for pro orders, although those
        ' send "BROKER" in its place.
        If Me.BackOfficeId.Trim.Length = 0 Then
            strError = "Please enter a BackOfficeId"
            pstrError = strError
            pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.BackOfficeId)
            Return False
        End If

        If Not gblnDisallowOrderEntryForSelfFOR_C_OR_T Then
            'do nothing
        Else
            ' When self-trading is barred, a non-pro order whose back-office id equals the
            ' logged-in user's id, ignoring case, is refused.
            If gobjUtilityLoginDetails.UserLoginId.Trim.ToUpper = Me.BackOfficeId.Trim.ToUpper AndAlso Me.ProClientIndicator = False Then
                strError = "Order entry for self not allowed."
                pstrError = strError
                pintPropertyId = CInt(OrderEntry.DerivativesOrderInfo.AddDerivativesOrderPropertyId.BackOfficeId)
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Checks the price against a band around the last traded price from the main form. It returns
    ''' False with a message when the price falls outside the band. When no market price is
    ''' available (zero or less), the order passes.
    ''' </summary>
    Public Function validateForProtPercentage(ByVal plngProtper As Double, ByRef pstrError As String) As Boolean
        validateForProtPercentage = True
        Dim dblMarketPrice As Double = CDbl(gfrmMDIMain.getLTPForProtectionPercn(CStr(Me.Token), Me.Exchange, Me.Market, Me.MWLegID))
        Dim dblProtPercentVal As Double = 0
        If dblMarketPrice > 0 Then
            ' Band width is the given percentage of the market price. For example, at 200 and 10
            ' percent the band is 20.
            dblProtPercentVal = (dblMarketPrice / 100) * plngProtper
        Else
            Return True
        End If
        ' Only an exact match with the BUY constant is treated as a buy. For example, with LTP 200
        ' and a 20 band, a buy at 220 or above is refused and a sell at 180 or below is refused,
        ' because the limits are inclusive.
        If Me.BuySellIndicator = Constants.General.BUY Then
            If CDbl(Me.Price) >= (dblMarketPrice + dblProtPercentVal) Then
                pstrError = "Buy Price is greater than set limit of prot %"
                Return False
            End If
        Else
            If (CDbl(Me.Price) <= dblMarketPrice - dblProtPercentVal) Then
                pstrError = "Sell Price is less than set limit of prot %"
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Drives the order through its states. A first call validates and, when the caller has to
    ''' confirm, stops with True; a later call checks the transaction password and sends. It returns
    ''' True when validation passed or the order went out, and False otherwise.
    ''' </summary>
    Public Function SaveOrder(Optional ByRef pstrReturnMessage As String = "", _
                            Optional ByRef pintPropertyId As Integer = 0, _
                              Optional ByVal pblnAllowQtyAboveMaxQty As Boolean = False, Optional ByVal pblnAllowValueAboveMaxValue As Boolean = False, _
                              Optional ByVal pblnCheckProtPer As Boolean = True, _
                              Optional ByVal pblnAutoQuoteOrder As Boolean = False) As Boolean
        Dim strError As String = Nothing
        Dim blnValidateOrder As Boolean
        Dim blnOrderSent As Boolean = False
        ' Auto-quote orders skip validation entirely. They also never advance to OrderEntered
        ' except on the socket path for edits, so the same instance can resend them.
        If pblnAutoQuoteOrder Then mintOrderEntryState = ORDER_ENTRY_STATE.SendForConfirmation

        If mintOrderEntryState = ORDER_ENTRY_STATE.ValidationRequired Then

            blnValidateOrder = ValidateOrder(strError, pintPropertyId, pblnAllowQtyAboveMaxQty, pblnAllowValueAboveMaxValue, pblnCheckProtPer)
            If Not blnValidateOrder Then
                pstrReturnMessage = strError
                Return False
            Else
                If Not pblnAutoQuoteOrder Then
                    ' Validation passed. With a second order key, the shared control flag or bulk
                    ' use, the call stops here so the caller can confirm and call again. Otherwise
                    ' it falls through and sends in the same call.
                    mintOrderEntryState = ORDER_ENTRY_STATE.SendForConfirmation
                    If gstrOrderKey2 <> "" OrElse CONTROL_ON_ORDER_ENTRY = True OrElse Me.UsedForBulkOrders Then
                        Return True
                    End If
                End If
            End If
        End If

        ' A failed password check returns False without a message and leaves the state unchanged,
        ' so a retry goes straight to sending.
        If Not ValidateTransactionPwd() Then
            Return False
        End If

        If mintOrderEntryState = ORDER_ENTRY_STATE.SendForConfirmation Then

            ' Arbitrage takes the Add branch, so it is sent as a new order.
            If Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Add OrElse Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Edit OrElse Mode = OrderEntry.DerivativesOrderEntry.MODES.Arbitrage Then

                If Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Add OrElse Mode = OrderEntry.DerivativesOrderEntry.MODES.Arbitrage Then

                    ' The socket path is tried first, but only when TCP order sending is enabled
                    ' and connected. Its result decides whether HTTP is used as a fallback.
                    If Not gobjInteractiveSocket Is Nothing AndAlso gblnOrdOverTCP = True AndAlso gobjInteractiveSocket.ConnectedToServer = True Then
                        blnOrderSent = SetValuesForOrderDtls()
                        If Not pblnAutoQuoteOrder Then
                            mintOrderEntryState = ORDER_ENTRY_STATE.OrderEntered
                        End If
                    End If
                    ' Also reached when SetValuesForOrderDtls returns False, for example when
                    ' ContractInfo is Nothing, so the order still goes out over HTTP.
                    If blnOrderSent = False Then
                        If gblnSendOrderOverInteractiveIP Then
                            GetDataFromInteractiveServer(Constants.OrderConstants.URL_ADD_ORDER, Me.GetNames, Me.GetValues, False, Me.mobjMessageArrivedDelegate, False, "")
                        Else
                            GetDataFromServer(Constants.OrderConstants.URL_ADD_ORDER, Me.GetNames, Me.GetValues, False, Me.mobjMessageArrivedDelegate, False, "")
                        End If

                    End If

                ElseIf Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Edit Then

                    If Not gobjInteractiveSocket Is Nothing AndAlso gblnOrdOverTCP = True AndAlso gobjInteractiveSocket.ConnectedToServer = True Then
                        blnOrderSent = SetValuesForOrderDtls()
                        mintOrderEntryState = ORDER_ENTRY_STATE.OrderEntered
                    End If
                    If blnOrderSent = False Then
                        If gblnSendOrderOverInteractiveIP Then
                            GetDataFromInteractiveServer(Constants.OrderConstants.URL_EDIT_ORDER, Me.GetNames, Me.GetValues, False, Me.mobjMessageArrivedDelegate, False, "")
                        Else
                            GetDataFromServer(Constants.OrderConstants.URL_EDIT_ORDER, Me.GetNames, Me.GetValues, False, Me.mobjMessageArrivedDelegate, False, "")
                        End If

                    End If
                ElseIf Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Arbitrage Then
                    Return True
                End If
                ' After an HTTP send no reply has arrived yet. When enabled, OrderSent is raised
                ' with a locally built message, using "1" for buy and "2" for anything else.
                If blnOrderSent = False Then
                    If Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Add OrElse Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Arbitrage OrElse Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Edit Then
                        If gblnShowOrderSent Then
                            If Me.BuySellIndicator.Trim.ToUpper = "BUY" Then
                                RaiseEvent OrderSent(GetFakeMessage(), CStr(1))
                            Else
                                RaiseEvent OrderSent(GetFakeMessage(), CStr(2))
                            End If
                        End If
                        ' The order counts as entered once the HTTP request is issued, so a
                        ' repeated call will not send it again.
                        If Not pblnAutoQuoteOrder Then
                            mintOrderEntryState = ORDER_ENTRY_STATE.OrderEntered
                        End If
                        Return True
                    End If
                End If

            End If
        End If

        ' Reached after a socket send (True), after a run that validated but sent nothing, for
        ' example with mode None (True), or in OrderEntered state with no validation this call
        ' (False).
        Return blnValidateOrder OrElse blnOrderSent
    End Function

    ''' <summary>
    ''' Handles the HTTP reply. Success replies raise nothing; any other reply raises OrderSent with
    ''' the reply's message field.
    ''' </summary>
    Private Sub OrderResponseArrived(ByVal pstrResponse As String)
        Dim objRecordHelper As RecordSplitter.RecordHelper = New RecordSplitter.RecordHelper(pstrResponse)
        If (objRecordHelper.getField(0, 0) <> Constants.General.SUCCESS_FLAG) Then
            ' The side is taken from the message text, not from the order: text containing BUY
            ' gives "1" and anything else gives "2".
            If objRecordHelper.getField(0, 1).Trim.ToUpper.IndexOf("BUY") >= 0 Then
                RaiseEvent OrderSent(objRecordHelper.getField(0, 1), CStr(1))
            Else
                RaiseEvent OrderSent(objRecordHelper.getField(0, 1), CStr(2))
            End If
        End If
    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Builds the socket message as the command, the login key and then name = value pairs joined
    ''' by "&amp;", and sends it when the socket is connected. It returns True only after sending,
    ''' and any exception makes it return False.
    ''' </summary>
    Private Function SetValuesForOrderDtls() As Boolean

        Try
            Dim strString As New StringBuilder()
            ' Arbitrage is sent with the AddOrder command, like Add.
            If Me.Mode = MODES.Add OrElse Me.Mode = MODES.Arbitrage Then
                strString.Append("AddOrder")
            Else
                strString.Append("EditOrder")
            End If
            strString.Append("|")
            strString.Append(gobjUtilityLoginDetails.LoginKeyValue)
            strString.Append("|")
            ' ContractInfo is read without a check, so SetScriptInfoDetails must have resolved a
            ' contract; otherwise the catch returns False.
            strString.Append(Constants.OrderBean.f_Token & " = " & ContractInfo.Id)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_NseToken & " = " & ContractInfo.Token)
            ' Destination and market are sent only when the EMS lookup is available. Later steps
            ' use EMS without that check.
            If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing Then
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Destination & " = " & mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange))
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Market & " = " & mobjBusinessLogic.EMS.GetMarketId(Me.Market))
            End If
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_Symbol & " = " & Me.Symbol)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_Name & " = " & Me.Name)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_InstrumentType & " = " & Me.InstrumentName)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_DisclosedVolume & " = " & Me.DisclosedVolume)
            strString.Append("&")

            ' Bulk orders already carry the expiry in send form, so only single orders convert it
            ' to the long form.
            If gblnLDBAll OrElse gblnLDBSelf Then
                If Me.UsedForBulkOrders = False Then
                    strString.Append(Constants.OrderBean.f_ExpiryDate & " = " & gobjUtilitySQLScript.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market)))
                Else
                    strString.Append(Constants.OrderBean.f_ExpiryDate & " = " & Me.ExpiryDate)
                End If
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_StrikePrice & " = " & UtilityScritSql.GetActualStrikePrice(Me.StrikePrice))
            ElseIf Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.ScriptDetails Is Nothing Then
                If Me.UsedForBulkOrders = False Then
                    strString.Append(Constants.OrderBean.f_ExpiryDate & " = " & mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market)))
                Else
                    strString.Append(Constants.OrderBean.f_ExpiryDate & " = " & Me.ExpiryDate)
                End If
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_StrikePrice & " = " & UtilityScript.GetActualStrikePrice(Me.StrikePrice))
            End If
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_OptionType & " = " & Me.OptionType)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_Volume & " = " & Me.Volume)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_VolumeRemaining & " = " & Me.VolumeRemaining)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_Price & " = " & Me.Price)
            strString.Append("&")
            strString.Append(Constants.OrderBean.f_TriggerPrice & " = " & Me.TriggerPrice)
            ' BUY is matched ignoring case; anything else is sent as the sell value.
            If Me.BuySellIndicator.ToUpper = Constants.General.BUY.ToUpper Then
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_BuySellIndicator & " = " & Constants.General.BUY_VALUE)
            Else
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_BuySellIndicator & " = " & Constants.General.SELL_VALUE)
            End If
            ''************************************

            If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NCDEX_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
               OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
                ' On these six exchanges the validity becomes a GoodTillDate plus a GTC flag. A
                ' blank validity sends 0 and 0, and a days or date validity sends the entered
                ' value with flag 0.
                If Me.GoodTillCancel.Trim = "" Then
                    strString.Append("&")
                    strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & "0")
                    strString.Append("&")
                    strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "0")
                ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DAYS.ToUpper Then
                    strString.Append("&")
                    strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & Me.GoodTillDate)
                    strString.Append("&")
                    strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "0")
                ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DATE.ToUpper Then
                    strString.Append("&")
                    strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & Me.GoodTillDate)
                    strString.Append("&")
                    strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "0")
                ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_CANCEL.ToUpper Then
                    ' Good Till Cancel sends -1 with flag 1 on these five exchanges, and 0 with
                    ' flag 1 on NCDEX, the only one of the six not listed here.
                    If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
                        OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE _
                        OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE _
                        OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
                        OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
                        strString.Append("&")
                        strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & "-1")
                        strString.Append("&")
                        strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "1")
                    Else
                        strString.Append("&")
                        strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & "0")
                        strString.Append("&")
                        strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "1")
                    End If
                End If
            Else
                ' Other exchanges encode only good-for-a-day (the entered value) and
                ' end-of-session (1). Any other validity adds neither field.
                If Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_FOR_A_DAY.ToUpper Then
                    strString.Append("&")
                    strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & Me.GoodTillDate)
                    strString.Append("&")
                    strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "0")
                ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.EOSESS.ToUpper Then
                    strString.Append("&")
                    strString.Append(Constants.OrderBean.f_GoodTillDate & " = " & "1")
                    strString.Append("&")
                    strString.Append(Constants.OrderConstants.PARAMORDERGTC & " = " & "0")
                End If
            End If
            strString.Append("&")
            ' The IOC flag is set when the upper-cased validity text equals the IOC constant, and
            ' is sent as 0 otherwise.
            If Me.GoodTillCancel.Trim.ToUpper = Constants.OrderConstants.PARAMORDERIOC Then
                strString.Append(Constants.OrderConstants.PARAMORDERIOC & " = " & "1")
            Else
                strString.Append(Constants.OrderConstants.PARAMORDERIOC & " = " & "0")
            End If
            ''***********************************************************************************************
            ''Client type changes
            If Me.ProClientIndicator = True Then
                ' Pro orders replace the back-office id with BROKER, send indicator 2 and client
                ' type PRO. Client orders send indicator 1 with their own id and client type.
                strString.Append("&")
                strString.Append(Constants.UserBean.f_BackOfficeId & " = BROKER")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_ProClientIndicator & " = " & "2")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_IntuitionalClient & " = PRO")
            Else
                strString.Append("&")
                strString.Append(Constants.UserBean.f_BackOfficeId & " = " & Me.BackOfficeId)
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_ProClientIndicator & " = " & "1")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_IntuitionalClient & " = " & Me.ClientType)
            End If

            ''***********************************************************************************************
            If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
                OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
                OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then

                ' The option type is appended again for these exchanges, as a second pair with the
                ' same name.
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_OptionType & " = " & Me.OptionType)
            ElseIf mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE Then
                ' MCX and GBOT also carry remarks, plus the participant code under the settlor
                ' name.
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_OptionType & " = " & Me.OptionType)
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Remarks & " = " & Me.UserRemarks)
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Settlor & " = " & Me.ParticipantCode)
            End If
            ''***********************************************************************************************
            If Me.Mode = OrderEntry.DerivativesOrderEntry.MODES.Edit Then
                ' An edit identifies the existing order by transaction code, order id, order
                ' number, source, row state, settlor and the user's id and login.
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_TransactionCode & " = " & Me.TransactionCode)

                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Id & " = " & Me.OrderId)
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_OrderNumber & " = " & Me.OrderNumber)

                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Source & " = " & Me.Source)
                strString.Append("&")

                strString.Append(Constants.OrderBean.f_RowState & " = " & Me.RowState)
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Settlor & " = " & Me.Settlor)

                strString.Append("&")
                strString.Append(Constants.UserBean.f_Id & " = " & Me.UserId)
                strString.Append("&")
                strString.Append(Constants.UserBean.f_LoginId & " = " & Me.LoginId)

            Else
                ' New orders send the same names with empty values, so the server receives a fixed
                ' set of fields.
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_TransactionCode & " = ")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Id & " = ")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_OrderNumber & " = ")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Source & " = ")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_RowState & " = ")
                strString.Append("&")
                strString.Append(Constants.OrderBean.f_Settlor & " = ")
                strString.Append("&")
                strString.Append(Constants.UserBean.f_Id & " = ")
                strString.Append("&")
                strString.Append(Constants.UserBean.f_LoginId & " = ")
            End If

            ' The connection is tested again just before sending, because it can drop after
            ' SaveOrder's check.
            If Not gobjInteractiveSocket Is Nothing AndAlso gblnOrdOverTCP = True AndAlso gobjInteractiveSocket.ConnectedToServer = True Then
                gobjInteractiveSocket.send(strString.ToString)
                ' Empties the builder after sending.
                strString.Length = 0
                Return True
            Else
                Return False
            End If

        Catch objException As Exception
            ' Any failure while building or sending reports as not sent, which lets SaveOrder fall
            ' back to HTTP.
            Return False
        End Try

    End Function

    Private Function getGTD() As String
        Dim strOrderTimeLimit As String
        Dim strOrderValidity As String
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_NSE_VALUE Then
            strOrderTimeLimit = Me.OrderRetentionStatus
            strOrderValidity = Me.GoodTillCancel
        End If

        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NCDEX_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
           OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
            strOrderTimeLimit = CStr(0)
            strOrderValidity = CStr(0)
            If Me.GoodTillCancel.Trim = "" Then

            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DAYS.ToUpper Then
                strOrderTimeLimit = Me.GoodTillDate.Trim()
                strOrderValidity = CStr(0)
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DATE.ToUpper Then    'Good Till Date - Return Actual Date in Days
                strOrderTimeLimit = Me.GoodTillDate.Trim()      'Will contain Actual Date without Formatting
                strOrderValidity = CStr(0)
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_CANCEL.ToUpper Then
                If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
                    strOrderTimeLimit = CStr(-1)
                    strOrderValidity = "1"
                Else
                    strOrderValidity = CStr(0)
                    strOrderValidity = "1"
                End If
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_FOR_A_DAY.ToUpper Then
                strOrderTimeLimit = Me.GoodTillDate.Trim
                strOrderValidity = "0"
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.EOSESS.ToUpper Then
                strOrderTimeLimit = "1"
                strOrderValidity = "0"
            End If
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Returns the field names for the HTTP send at the FNOBuySellParameters indexes. Slots an
    ''' exchange does not use stay Nothing, matching GetValues.
    ''' </summary>
    Public Function GetNames() As String()
        ' 36 slots are more than the 33 indexes, so the top slots stay empty.
        Dim arrObject(35) As String
        arrObject(FNOBuySellParameters.Token) = Constants.OrderBean.f_Token
        arrObject(FNOBuySellParameters.NseToken) = Constants.OrderBean.f_NseToken
        arrObject(FNOBuySellParameters.Destination) = Constants.OrderBean.f_Destination
        arrObject(FNOBuySellParameters.Market) = Constants.OrderBean.f_Market
        arrObject(FNOBuySellParameters.Symbol) = Constants.OrderBean.f_Symbol
        arrObject(FNOBuySellParameters.Name) = Constants.OrderBean.f_Name
        arrObject(FNOBuySellParameters.InstrumentType) = Constants.OrderBean.f_InstrumentType
        arrObject(FNOBuySellParameters.ExpiryDate) = Constants.OrderBean.f_ExpiryDate
        arrObject(FNOBuySellParameters.StrikePrice) = Constants.OrderBean.f_StrikePrice
        arrObject(FNOBuySellParameters.OptionType) = Constants.OrderBean.f_OptionType
        arrObject(FNOBuySellParameters.Volume) = Constants.OrderBean.f_Volume
        arrObject(FNOBuySellParameters.Price) = Constants.OrderBean.f_Price
        arrObject(FNOBuySellParameters.TriggerPrice) = Constants.OrderBean.f_TriggerPrice
        arrObject(FNOBuySellParameters.VolumeRemaining) = Constants.OrderBean.f_VolumeRemaining
        arrObject(FNOBuySellParameters.BuySellIndicator) = Constants.OrderBean.f_BuySellIndicator

        arrObject(FNOBuySellParameters.BackOfficeId) = Constants.UserBean.f_BackOfficeId
        arrObject(FNOBuySellParameters.DisclosedVolume) = Constants.OrderBean.f_DisclosedVolume
        ' NSE sends only GoodTillDate and IOC names for validity, without the GTC flag name.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NSE_VALUE Then
            arrObject(FNOBuySellParameters.GoodTillDate) = Constants.OrderBean.f_GoodTillDate
            arrObject(FNOBuySellParameters.IOC) = Constants.OrderConstants.PARAMORDERIOC
        Else
            ' Only the six exchanges listed get the GoodTillDate, GTC and IOC names; an exchange
            ' outside them and NSE gets none.
            If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_NCDEX_VALUE _
                    AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_NMCE_VALUE _
                    AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_GBOT_VALUE _
                    AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_MCX_VALUE _
                    AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_BSE_VALUE _
                    AndAlso mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
            Else
                arrObject(FNOBuySellParameters.GoodTillDate) = Constants.OrderBean.f_GoodTillDate
                arrObject(FNOBuySellParameters.GoodTillCancel) = Constants.OrderConstants.PARAMORDERGTC
                arrObject(FNOBuySellParameters.IOC) = Constants.OrderConstants.PARAMORDERIOC
            End If
        End If
        arrObject(FNOBuySellParameters.ProClientIndicator) = Constants.OrderBean.f_ProClientIndicator
        arrObject(FNOBuySellParameters.ParticipantCode) = Constants.OrderBean.f_Settlor

        ' Client type and the order type field (under f_Field1) are named only for NMCE, BSE, USE,
        ' MCX and GBOT, and remarks only for MCX and GBOT.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
            arrObject(FNOBuySellParameters.ClientType) = Constants.OrderBean.f_IntuitionalClient
            arrObject(FNOBuySellParameters.OrderType) = Constants.OrderBean.f_Field1
        ElseIf mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE Then
            arrObject(FNOBuySellParameters.ClientType) = Constants.OrderBean.f_IntuitionalClient
            arrObject(FNOBuySellParameters.OrderType) = Constants.OrderBean.f_Field1
            arrObject(FNOBuySellParameters.UserRemarks) = Constants.OrderBean.f_Remarks
        End If

        ' Edit names carry the order's identifying fields. For other modes those slots hold empty
        ' strings, not Nothing.
        If Me.Mode = MODES.Edit Then

            arrObject(FNOBuySellParameters.TransactionCode) = Constants.OrderBean.f_TransactionCode
            arrObject(FNOBuySellParameters.OrderId) = Constants.OrderBean.f_Id
            arrObject(FNOBuySellParameters.OrderNumber) = Constants.OrderBean.f_OrderNumber
            arrObject(FNOBuySellParameters.RowState) = Constants.OrderBean.f_RowState
            arrObject(FNOBuySellParameters.Source) = Constants.OrderBean.f_Source

            arrObject(FNOBuySellParameters.Settlor) = Constants.OrderBean.f_Settlor

            arrObject(FNOBuySellParameters.UserId) = Constants.UserBean.f_Id
            arrObject(FNOBuySellParameters.LoginId) = Constants.UserBean.f_LoginId
        Else

            arrObject(FNOBuySellParameters.TransactionCode) = ""
            arrObject(FNOBuySellParameters.OrderId) = ""
            arrObject(FNOBuySellParameters.OrderNumber) = ""
            arrObject(FNOBuySellParameters.RowState) = ""
            arrObject(FNOBuySellParameters.Source) = ""
            arrObject(FNOBuySellParameters.Settlor) = ""

            arrObject(FNOBuySellParameters.UserId) = ""
            arrObject(FNOBuySellParameters.LoginId) = ""

        End If

        Return arrObject
    End Function

    ''' <summary>
    ''' Returns the values matching GetNames index for index, converting validity, side, IOC and pro
    ''' or client settings into the codes the server takes.
    ''' </summary>
    Public Function GetValues() As String()
        Dim arrObject(35) As String
        ' The token slots stay Nothing unless a contract has been resolved.
        If Not Me.ContractInfo Is Nothing Then
            arrObject(FNOBuySellParameters.Token) = CStr(Me.ContractInfo.Id)
            arrObject(FNOBuySellParameters.NseToken) = CStr(Me.ContractInfo.Token)
        End If


        If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing Then
            arrObject(FNOBuySellParameters.Destination) = mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)
            arrObject(FNOBuySellParameters.Market) = mobjBusinessLogic.EMS.GetMarketId(Me.Market)
        End If

        arrObject(FNOBuySellParameters.Symbol) = Me.Symbol
        arrObject(FNOBuySellParameters.Name) = Me.Name
        arrObject(FNOBuySellParameters.InstrumentType) = Me.InstrumentName
        arrObject(FNOBuySellParameters.DisclosedVolume) = Me.DisclosedVolume
        ' Expiry and strike follow the same source and bulk rules as the socket message.
        If gblnLDBAll OrElse gblnLDBSelf Then
            If Me.UsedForBulkOrders = False Then
                arrObject(FNOBuySellParameters.ExpiryDate) = gobjUtilitySQLScript.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market))
            Else
                arrObject(FNOBuySellParameters.ExpiryDate) = Me.ExpiryDate
            End If
            arrObject(FNOBuySellParameters.StrikePrice) = UtilityScritSql.GetActualStrikePrice(Me.StrikePrice)
        Else
            If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.ScriptDetails Is Nothing Then
                If Me.UsedForBulkOrders = False Then
                    arrObject(FNOBuySellParameters.ExpiryDate) = mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange)), Me.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(Me.Market))
                Else
                    arrObject(FNOBuySellParameters.ExpiryDate) = Me.ExpiryDate
                End If
                arrObject(FNOBuySellParameters.StrikePrice) = UtilityScript.GetActualStrikePrice(Me.StrikePrice)
            End If
        End If
        arrObject(FNOBuySellParameters.OptionType) = Me.OptionType
        arrObject(FNOBuySellParameters.Volume) = Me.Volume
        arrObject(FNOBuySellParameters.VolumeRemaining) = Me.VolumeRemaining
        arrObject(FNOBuySellParameters.Price) = Me.Price
        arrObject(FNOBuySellParameters.TriggerPrice) = Me.TriggerPrice

        ' Non-NSE exchanges start with the raw retention status and validity text; the six
        ' exchanges below then overwrite both with encoded values.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) <> Constants.General.EX_NSE_VALUE Then
            arrObject(FNOBuySellParameters.GoodTillDate) = Me.OrderRetentionStatus
            arrObject(FNOBuySellParameters.GoodTillCancel) = Me.GoodTillCancel
        End If
        ' BUY is matched ignoring case, but SELL only exactly. Any other text leaves the side slot
        ' as Nothing.
        If Me.BuySellIndicator.ToUpper = Constants.General.BUY.ToUpper Then
            arrObject(FNOBuySellParameters.BuySellIndicator) = Constants.General.BUY_VALUE
        ElseIf Me.BuySellIndicator = Constants.General.SELL Then
            arrObject(FNOBuySellParameters.BuySellIndicator) = Constants.General.SELL_VALUE
        End If

        arrObject(FNOBuySellParameters.BackOfficeId) = Me.BackOfficeId
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NCDEX_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
            ' The same encoding as the socket message. For example, Good Till Cancel gives -1 and
            ' "1" on NMCE, MCX, GBOT, BSE and USE, and 0 and "1" on NCDEX.
            arrObject(FNOBuySellParameters.GoodTillDate) = CStr(0)
            arrObject(FNOBuySellParameters.GoodTillCancel) = CStr(0)
            If Me.GoodTillCancel.Trim = "" Then
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DAYS.ToUpper Then
                arrObject(FNOBuySellParameters.GoodTillDate) = Me.GoodTillDate.Trim()
                arrObject(FNOBuySellParameters.GoodTillCancel) = CStr(0)
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_DATE.ToUpper Then    'Good Till Date - Return Actual Date in Days
                arrObject(FNOBuySellParameters.GoodTillDate) = Me.GoodTillDate.Trim()      'Will contain Actual Date without Formatting
                arrObject(FNOBuySellParameters.GoodTillCancel) = CStr(0)
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_TILL_CANCEL.ToUpper Then
                If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
                    OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
                    arrObject(FNOBuySellParameters.GoodTillDate) = CStr(-1)
                    arrObject(FNOBuySellParameters.GoodTillCancel) = "1"
                Else
                    arrObject(FNOBuySellParameters.GoodTillDate) = CStr(0)
                    arrObject(FNOBuySellParameters.GoodTillCancel) = "1"
                End If
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.GOOD_FOR_A_DAY.ToUpper Then
                arrObject(FNOBuySellParameters.GoodTillDate) = Me.GoodTillDate.Trim
                arrObject(FNOBuySellParameters.GoodTillCancel) = "0"
            ElseIf Me.GoodTillCancel.Trim.ToUpper = Constants.General.EOSESS.ToUpper Then
                arrObject(FNOBuySellParameters.GoodTillDate) = "1"
                arrObject(FNOBuySellParameters.GoodTillCancel) = "0"
            End If
        End If

        ' IOC defaults to 0 and becomes 1 for an IOC validity. On BSE, matched by exchange name,
        ' the ImmediateOrCancel flag then decides the value.
        arrObject(FNOBuySellParameters.IOC) = CStr(0)
        If Me.GoodTillCancel.Trim.ToUpper = Constants.OrderConstants.PARAMORDERIOC Then    'Immediate Or Cancel
            arrObject(FNOBuySellParameters.IOC) = CStr(1)
        End If
        If Me.Exchange = Constants.General.EX_BSE Then
            If Me.ImmediateOrCancel Then
                arrObject(FNOBuySellParameters.IOC) = CStr(1)
            Else
                arrObject(FNOBuySellParameters.IOC) = CStr(0)
            End If
        End If
        ' Pro orders send indicator 2, BROKER as the back-office id and PRO as the client type,
        ' overwriting the back-office value set above.
        If Me.ProClientIndicator = True Then
            arrObject(FNOBuySellParameters.ProClientIndicator) = "2"
            arrObject(FNOBuySellParameters.BackOfficeId) = "BROKER"
            arrObject(FNOBuySellParameters.ClientType) = "PRO"
        Else
            arrObject(FNOBuySellParameters.ProClientIndicator) = "1"
            arrObject(FNOBuySellParameters.ClientType) = Me.ClientType
        End If

        ' The order type is sent on NMCE, BSE and USE. MCX and GBOT add remarks and participant
        ' code, matching the names given in GetNames.
        If mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_NMCE_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_BSE_VALUE _
            OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = mobjBusinessLogic.EMS.GetExchangeId(Constants.General.EX_USE) Then
            arrObject(FNOBuySellParameters.OrderType) = Me.OrderType
        ElseIf mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_MCX_VALUE OrElse mobjBusinessLogic.EMS.GetExchangeId(Me.Exchange) = Constants.General.EX_GBOT_VALUE Then
            arrObject(FNOBuySellParameters.OrderType) = Me.OrderType
            arrObject(FNOBuySellParameters.UserRemarks) = Me.UserRemarks
            arrObject(FNOBuySellParameters.ParticipantCode) = Me.ParticipantCode
        End If

        ' Edit values fill the identifying slots named in GetNames. Other modes send empty
        ' strings.
        If Me.Mode = MODES.Edit Then
            arrObject(FNOBuySellParameters.TransactionCode) = Me.TransactionCode
            arrObject(FNOBuySellParameters.OrderId) = Me.OrderId
            arrObject(FNOBuySellParameters.OrderNumber) = Me.OrderNumber
            arrObject(FNOBuySellParameters.Source) = Me.Source
            arrObject(FNOBuySellParameters.RowState) = Me.RowState
            arrObject(FNOBuySellParameters.Settlor) = Me.Settlor
            arrObject(FNOBuySellParameters.UserId) = Me.UserId
            arrObject(FNOBuySellParameters.LoginId) = Me.LoginId
        Else
            arrObject(FNOBuySellParameters.TransactionCode) = ""
            arrObject(FNOBuySellParameters.OrderId) = ""
            arrObject(FNOBuySellParameters.OrderNumber) = ""
            arrObject(FNOBuySellParameters.Source) = ""
            arrObject(FNOBuySellParameters.RowState) = ""
            arrObject(FNOBuySellParameters.Settlor) = ""
            arrObject(FNOBuySellParameters.UserId) = ""
            arrObject(FNOBuySellParameters.LoginId) = ""
        End If
        Return arrObject
    End Function

    ''' <summary>
    ''' Shared check for a days-based validity. It returns an empty string when valid and the error
    ''' text otherwise, so callers test for non-blank. Blank input passes; for example, "7" passes
    ''' and "8" fails. Non-numeric text makes CLng throw.
    ''' </summary>
    Public Shared Function ValidateGTD(ByVal pstrGTDValue As String) As String
        If pstrGTDValue.Trim <> "" Then
            If CLng(pstrGTDValue) > 7 Then  'Master Constants
                Return "GTD should not be greater than 7 Days"
            End If
        End If
        Return ""
    End Function

#End Region
#End Region

End Class 'DerivativesOrderEntry
End Namespace
