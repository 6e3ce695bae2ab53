Imports Utilities
Namespace OrderEntry
''' <summary>
''' Derivatives (futures and options, currency and commodity) order details layered on OrderInfo:
''' the contract and its fields, good-till settings, client type and remarks, plus the confirmation
''' text for new or modified orders.
''' </summary>
Public Class DerivativesOrderInfo
    Inherits OrderInfo

    ''' <summary>
    ''' Ids of the fields a message about a derivatives order points at. Volume is 9 and Price 10,
    ''' as the order leg's prompts (BuySellFuturesControl.SaveAndCombos.vb) expect.
    ''' </summary>
    Public Enum AddDerivativesOrderPropertyId
        Exchange = 1
        TokenNo = 2
        GoodTillDate = 3
        Volume = 9
        Price = 10
        TriggerPrice = 11
        DisclosedVolume = 12
        BackOfficeId = 13
    End Enum

    Private mobjContractInfo As Contract
    Private mstrInstrumentName As String = ""
    Private mstrSymbol As String = ""
    Private mstrName As String = ""
    Private mstrExpiryDate As String = ""
    Private mstrStrikePrice As String = ""
    Private mstrOptionType As String = ""
    Private mstrGoodTillDate As String = ""
    Private mstrGoodTillCancel As String = ""
    Private mstrClientType As String = ""
    Private mstrSettlor As String = ""
    Private mstrParticipantCode As String = ""
    Private mstrUserRemarks As String = ""
    Private mblnProClientIndicator As Boolean

    Public Property ContractInfo() As Contract
        Get
            Return mobjContractInfo
        End Get
        Set(ByVal Value As Contract)
            mobjContractInfo = Value
        End Set
    End Property

    Public Property InstrumentName() As String
        Get
            Return mstrInstrumentName
        End Get
        Set(ByVal Value As String)
            mstrInstrumentName = Clean(Value)
        End Set
    End Property

    Public Property Symbol() As String
        Get
            Return mstrSymbol
        End Get
        Set(ByVal Value As String)
            mstrSymbol = Clean(Value)
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Clean(Value)
        End Set
    End Property

    ''' <summary>the expiry as displayed (e.g. 26JUN2025)</summary>
    Public Property ExpiryDate() As String
        Get
            Return mstrExpiryDate
        End Get
        Set(ByVal Value As String)
            mstrExpiryDate = Clean(Value)
        End Set
    End Property

    ''' <summary>the strike as displayed; "" for futures</summary>
    Public Property StrikePrice() As String
        Get
            Return mstrStrikePrice
        End Get
        Set(ByVal Value As String)
            mstrStrikePrice = Clean(Value)
        End Set
    End Property

    Public Property OptionType() As String
        Get
            Return mstrOptionType
        End Get
        Set(ByVal Value As String)
            mstrOptionType = Clean(Value)
        End Set
    End Property

    ''' <summary>days (good till days) or seconds since the exchange's base date (good till date)</summary>
    Public Property GoodTillDate() As String
        Get
            Return mstrGoodTillDate
        End Get
        Set(ByVal Value As String)
            mstrGoodTillDate = Clean(Value)
        End Set
    End Property

    ''' <summary>the retention chosen: General.GOOD_TILL_CANCEL, GOOD_TILL_DAYS, GOOD_TILL_DATE or ""</summary>
    Public Property GoodTillCancel() As String
        Get
            Return mstrGoodTillCancel
        End Get
        Set(ByVal Value As String)
            mstrGoodTillCancel = Clean(Value)
        End Set
    End Property

    Public Property ClientType() As String
        Get
            Return mstrClientType
        End Get
        Set(ByVal Value As String)
            mstrClientType = Clean(Value)
        End Set
    End Property

    Public Property Settlor() As String
        Get
            Return mstrSettlor
        End Get
        Set(ByVal Value As String)
            mstrSettlor = Clean(Value)
        End Set
    End Property

    Public Property ParticipantCode() As String
        Get
            Return mstrParticipantCode
        End Get
        Set(ByVal Value As String)
            mstrParticipantCode = Clean(Value)
        End Set
    End Property

    Public Property UserRemarks() As String
        Get
            Return mstrUserRemarks
        End Get
        Set(ByVal Value As String)
            mstrUserRemarks = Clean(Value)
        End Set
    End Property

    ''' <summary>True for a pro (own account) order, False for a client order</summary>
    Public Property ProClientIndicator() As Boolean
        Get
            Return mblnProClientIndicator
        End Get
        Set(ByVal Value As Boolean)
            mblnProClientIndicator = Value
        End Set
    End Property

    ''' <summary>the text shown at once when an order goes over HTTP, as CashOrderInfo has it</summary>
    Public Function GetFakeMessage() As String
        Dim lstrMsg As New System.Text.StringBuilder
        If Mode = enumFormMode.ADD_RECORD OrElse Mode = enumFormMode.EDIT_RECORD_WILLSEARCH Then
            lstrMsg.Append(" Order Submitted")
        ElseIf Mode = enumFormMode.EDIT_RECORD Then
            lstrMsg.Append(" Order Submitted For Modification ")
        End If
        Return lstrMsg.ToString
    End Function

    Private Shared Function Clean(ByVal pstrValue As String) As String
        If pstrValue Is Nothing Then Return ""
        Return pstrValue.Trim()
    End Function

End Class
End Namespace
