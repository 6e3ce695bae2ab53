''' <summary>
''' One row of the Securities master: an equity scrip with its NSE and BSE details.
''' </summary>
<Serializable()> _
Public Class Security
    Implements IScript

    ''' <summary>
    ''' The backing fields hold raw values, and the setters do no checking. MakeSecurity may later
    ''' overwrite Id with the exchange token so that callers can key scripts by Id.
    ''' </summary>
    Private mlngId As Long
    ''' <summary>
    ''' The token for the exchange in ExchangeId. It is set alongside NSEToken and BSEToken, not
    ''' derived from them here.
    ''' </summary>
    Private mlngToken As Long
    Private mintExchangeId As Integer
    Private mintMarketId As Integer
    ''' <summary>
    ''' String fields start as "", so the getters return Nothing only if a caller assigns Nothing.
    ''' </summary>
    Private mstrSymbol As String = ""
    Private mstrSeries As String = ""
    ''' <summary>
    ''' Both exchange tokens stay -1 until set. The Securities queries treat a -1 token column as
    ''' not listed on that exchange.
    ''' </summary>
    Private mlngNSEToken As Long = -1
    Private mlngBSEToken As Long = -1
    Private mlngNSETickSize As Long
    Private mlngBSETickSize As Long
    Private mlngNSEBoardLotQuantity As Long
    Private mlngBSEBoardLotQuantity As Long
    ''' <summary>
    ''' GetScript's series filter also matches against this group name in the Securities table.
    ''' </summary>
    Private mstrBSEGroupName As String = ""
    Private mstrBSEScriptName As String = ""

    ''' <summary>
    ''' Implements IScript.Id, so code holding the object as IScript, such as ScriptCollection
    ''' users, reads the same value.
    ''' </summary>
    Public Property Id() As Long Implements IScript.Id
        Get
            Return mlngId
        End Get
        Set(ByVal value As Long)
            mlngId = value
        End Set
    End Property

    ''' <summary>
    ''' The token on the exchange the security was looked up for (NSE token or BSE scrip code).
    ''' </summary>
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
    ''' Series and the NSE/BSE members below are not part of IScript. Callers holding an IScript
    ''' must cast to Security to read them.
    ''' </summary>
    Public Property Series() As String
        Get
            Return mstrSeries
        End Get
        Set(ByVal value As String)
            mstrSeries = value
        End Set
    End Property

    ''' <summary>
    ''' MakeSecurity fills this from NSCToken through ToLong, so a missing or unparsable value
    ''' arrives as 0, not -1.
    ''' </summary>
    Public Property NSEToken() As Long
        Get
            Return mlngNSEToken
        End Get
        Set(ByVal value As Long)
            mlngNSEToken = value
        End Set
    End Property

    Public Property BSEToken() As Long
        Get
            Return mlngBSEToken
        End Get
        Set(ByVal value As Long)
            mlngBSEToken = value
        End Set
    End Property

    ''' <summary>Tick size in paise.</summary>
    Public Property NSETickSize() As Long
        Get
            Return mlngNSETickSize
        End Get
        Set(ByVal value As Long)
            mlngNSETickSize = value
        End Set
    End Property

    ''' <summary>Tick size in paise.</summary>
    Public Property BSETickSize() As Long
        Get
            Return mlngBSETickSize
        End Get
        Set(ByVal value As Long)
            mlngBSETickSize = value
        End Set
    End Property

    Public Property NSEBoardLotQuantity() As Long
        Get
            Return mlngNSEBoardLotQuantity
        End Get
        Set(ByVal value As Long)
            mlngNSEBoardLotQuantity = value
        End Set
    End Property

    Public Property BSEBoardLotQuantity() As Long
        Get
            Return mlngBSEBoardLotQuantity
        End Get
        Set(ByVal value As Long)
            mlngBSEBoardLotQuantity = value
        End Set
    End Property

    Public Property BSEGroupName() As String
        Get
            Return mstrBSEGroupName
        End Get
        Set(ByVal value As String)
            mstrBSEGroupName = value
        End Set
    End Property

    Public Property BSEScriptName() As String
        Get
            Return mstrBSEScriptName
        End Get
        Set(ByVal value As String)
            mstrBSEScriptName = value
        End Set
    End Property

End Class
