''' <summary>
''' One row of a contract master (derivatives, currency or commodities of one exchange), read through
''' the column names of MyContractFieldName. The strike is in rupees (-0.01 for futures, whose
''' master strike is -1 paise), tick size in paise, the expiry is the exchange's long number and
''' DisplayExpiryDate its text.
''' </summary>
<Serializable()> _
Public Class Contract
    Implements IScript

    ''' <summary>
    ''' Every field is a plain backing store with no checks or conversion. The string fields start
    ''' as "", so an unset text property reads as empty rather than Nothing.
    ''' </summary>
    Private mlngId As Long
    Private mlngToken As Long
    Private mintExchangeId As Integer
    Private mintMarketId As Integer
    Private mstrSymbol As String = ""
    Private mstrName As String = ""
    Private mstrInstrumentName As String = ""
    Private mstrOptionType As String = ""
    ''' <summary>
    ''' The long expiry number and its display text are separate fields. Setting ExpiryDate does not
    ''' change DisplayExpiryDate, so whoever fills a Contract must set both to keep them in step.
    ''' </summary>
    Private mlngExpiryDate As Long
    Private mstrDisplayExpiryDate As String = ""
    ''' <summary>
    ''' A new Contract starts with the futures strike of -0.01, so an option row whose strike is
    ''' never set reads as a future and shows "-0.01".
    ''' </summary>
    Private mdblStrikePrice As Double = -0.01
    Private mlngTickSize As Long
    Private mlngBoardLotQuantity As Long
    Private mlngPQFactor As Long
    Private mlngTradingUnit As Long
    Private mblnIsDefaultOrdSettings As Boolean
    Private mstrDefaultQTY As String = ""
    Private mstrDefaultPrice As String = ""
    Private mstrDefaultDQ As String = ""
    Private mstrDefaultProtPer As String = ""

    ''' <summary>
    ''' Id, Token, ExchangeId, MarketId and Symbol are the five members mapped onto IScript, so code
    ''' holding a contract as IScript reaches them. Name, expiry, strike and the rest are reached
    ''' only through Contract.
    ''' </summary>
    Public Property Id() As Long Implements IScript.Id
        Get
            Return mlngId
        End Get
        Set(ByVal value As Long)
            mlngId = value
        End Set
    End Property

    Public Property Token() As Long Implements IScript.Token
        Get
            Return mlngToken
        End Get
        Set(ByVal value As Long)
            mlngToken = value
        End Set
    End Property

    Public Property ExchangeId() As Integer Implements IScript.ExchangeId
        Get
            Return mintExchangeId
        End Get
        Set(ByVal value As Integer)
            mintExchangeId = value
        End Set
    End Property

    Public Property MarketId() As Integer Implements IScript.MarketId
        Get
            Return mintMarketId
        End Get
        Set(ByVal value As Integer)
            mintMarketId = value
        End Set
    End Property

    Public Property Symbol() As String Implements IScript.Symbol
        Get
            Return mstrSymbol
        End Get
        Set(ByVal value As String)
            mstrSymbol = value
        End Set
    End Property

    ''' <summary>
    ''' Name is separate from Symbol and is not part of IScript, so code that only sees IScript
    ''' never reads it.
    ''' </summary>
    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property InstrumentName() As String
        Get
            Return mstrInstrumentName
        End Get
        Set(ByVal value As String)
            mstrInstrumentName = value
        End Set
    End Property

    Public Property OptionType() As String
        Get
            Return mstrOptionType
        End Get
        Set(ByVal value As String)
            mstrOptionType = value
        End Set
    End Property

    Public Property ExpiryDate() As Long
        Get
            Return mlngExpiryDate
        End Get
        Set(ByVal value As Long)
            mlngExpiryDate = value
        End Set
    End Property

    Public Property DisplayExpiryDate() As String
        Get
            Return mstrDisplayExpiryDate
        End Get
        Set(ByVal value As String)
            mstrDisplayExpiryDate = value
        End Set
    End Property

    ''' <summary>Strike in rupees; -0.01 for futures.</summary>
    Public Property StrikePrice() As Double
        Get
            Return mdblStrikePrice
        End Get
        Set(ByVal value As Double)
            mdblStrikePrice = value
        End Set
    End Property

    ''' <summary>The strike as the screens show it, two decimals ("-0.01" for futures).</summary>
    Public ReadOnly Property DisplayStrikePrice() As String
        Get
            ' The format is fixed to two decimals with the invariant culture, so the decimal mark
            ' is always "." whatever the machine's regional settings. For example, 1250.5 gives
            ' "1250.50" and the futures value -0.01 gives "-0.01".
            Return mdblStrikePrice.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        End Get
    End Property

    ''' <summary>
    ''' Tick size is in paise while the strike is in rupees. A tick of 5 is therefore 0.05 rupees,
    ''' and comparing it with a price needs a division by 100.
    ''' </summary>
    Public Property TickSize() As Long
        Get
            Return mlngTickSize
        End Get
        Set(ByVal value As Long)
            mlngTickSize = value
        End Set
    End Property

    ''' <summary>
    ''' Lot size is stored as given and is 0 when the row supplies none. Nothing here stops a zero
    ''' or negative value from reaching order entry.
    ''' </summary>
    Public Property BoardLotQuantity() As Long
        Get
            Return mlngBoardLotQuantity
        End Get
        Set(ByVal value As Long)
            mlngBoardLotQuantity = value
        End Set
    End Property

    Public Property PQFactor() As Long
        Get
            Return mlngPQFactor
        End Get
        Set(ByVal value As Long)
            mlngPQFactor = value
        End Set
    End Property

    Public Property TradingUnit() As Long
        Get
            Return mlngTradingUnit
        End Get
        Set(ByVal value As Long)
            mlngTradingUnit = value
        End Set
    End Property

    ''' <summary>
    ''' True when order entry should fill the default quantity, price, disclosed quantity and
    ''' protection percentage below.
    ''' </summary>
    Public Property IsDefaultOrdSettings() As Boolean
        Get
            Return mblnIsDefaultOrdSettings
        End Get
        Set(ByVal value As Boolean)
            mblnIsDefaultOrdSettings = value
        End Set
    End Property

    ''' <summary>
    ''' The default order values are kept as text exactly as loaded and are "" when unset. Setting
    ''' IsDefaultOrdSettings neither fills nor checks them, so the reader must parse and validate
    ''' them.
    ''' </summary>
    Public Property defaultQTY() As String
        Get
            Return mstrDefaultQTY
        End Get
        Set(ByVal value As String)
            mstrDefaultQTY = value
        End Set
    End Property

    Public Property defaultPrice() As String
        Get
            Return mstrDefaultPrice
        End Get
        Set(ByVal value As String)
            mstrDefaultPrice = value
        End Set
    End Property

    Public Property defaultDQ() As String
        Get
            Return mstrDefaultDQ
        End Get
        Set(ByVal value As String)
            mstrDefaultDQ = value
        End Set
    End Property

    Public Property defaultProtPer() As String
        Get
            Return mstrDefaultProtPer
        End Get
        Set(ByVal value As String)
            mstrDefaultProtPer = value
        End Set
    End Property

End Class
