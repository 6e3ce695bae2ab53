' Carries the cash-segment fields of an order on top of the shared OrderInfo entry: symbol,
' series, disclosed volume remaining, delivery and batch flags, approver, client classification
' and segment. Every string setter except SegmentValue maps Nothing to an empty string and trims
' the value, so the getters never return Nothing. SegmentValue defaults to "1". GetFakeMessage
' reads the inherited Mode to build the text shown after an order is sent.
Option Strict On
Imports Utilities
Namespace OrderEntry
Public Class CashOrderInfo
    Inherits OrderInfo
    ''' <summary>What the cash leg is doing with the entry (OrderInfo.Mode): a new order, a change of an order, an arbitrage leg.</summary>
    Public Enum Modes
        ''' <summary>
        ''' Values start at 1, so a Mode left at zero matches none of these members.
        ''' </summary>
        AddMode = 1
        QueryMode = 2
        ArbitrageMode = 3
    End Enum
    ''' <summary>
    ''' Field ids that CashOrderEntry.ValidateOrder returns for the field in error (3 exchange,
    ''' 5 symbol, 7 volume, 8 price, 9 trigger, 10 disclosed volume, 11 back-office id); the leg
    ''' keeps its controls at these indexes to focus the one in error.
    ''' </summary>
    Public Enum LastFieldBeforeValidate
        ExchangeLastBeforeValidate = 3
        SymbolLastBeforeValidate = 5
        VolumeLastBeforeValidate = 7
        PriceLastBeforeValidate = 8
        TriggerPriceLastBeforeValidate = 9
        DisclosedVolumeLastBeforeValidate = 10
        BackOfficeIDLastBeforeValidate = 11
        ''' <summary>
        ''' Ids 12 to 15 continue the same numbering after the back-office id.
        ''' </summary>
        ProClientLastBeforeValidate = 12
        ParticipantCodeLastBeforeValidate = 13
        InstitutionalClientLastBeforeValidate = 14
        Booktype = 15
    End Enum
    ''' <summary>
    ''' Stored exactly as given, with no null check, so SecurityInfo stays Nothing until a caller
    ''' assigns it.
    ''' </summary>
    Private mobjSecurities As Security
    ''' <summary>
    ''' String fields start as "" so a getter returns an empty string, not Nothing, even before its
    ''' setter is called.
    ''' </summary>
    Private mstrSymbol As String = ""
    Private mstrSeries As String = ""
    Private mstrDisclosedVolumeRemaining As String = ""
    Private mblnDelivery As Boolean
    Private mstrAlphaChar As String = ""
    Private mstrActualApproverId As String = ""
    Private mblnBatchOrder As Boolean
    Private mblnProClientIndicator As Boolean
    Private mstrInstitutionalClient As String = ""
    Private mstrParticipantCode As String = ""
    Private mstrSegmentValue As String = "1"
    Private mstrAdminUsId As String = ""
    Public Property SecurityInfo() As Security
        Get
            Return mobjSecurities
        End Get
        Set(ByVal Value As Security)
            mobjSecurities = Value
        End Set
    End Property
    Public Property Symbol() As String
        Get
            Return mstrSymbol
        End Get
        Set(ByVal Value As String)
            ' Nothing is replaced before Trim because calling Trim on Nothing would throw a
            ' NullReferenceException. For example, " ABC " is stored as "ABC".
            If Value Is Nothing Then Value = ""
            mstrSymbol = Value.Trim()
        End Set
    End Property
    Public Property Series() As String
        Get
            Return mstrSeries
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mstrSeries = Value.Trim()
        End Set
    End Property
    Public Property DisclosedVolumeRemaining() As String
        Get
            Return mstrDisclosedVolumeRemaining
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            ' Kept as text and only trimmed, never parsed, so " 100 " becomes "100" and
            ' non-numeric text is accepted unchanged.
            mstrDisclosedVolumeRemaining = Value.Trim()
        End Set
    End Property
    Public Property Delivery() As Boolean
        Get
            Return mblnDelivery
        End Get
        Set(ByVal Value As Boolean)
            mblnDelivery = Value
        End Set
    End Property

    Public Property AlphaChar() As String
        Get
            Return mstrAlphaChar
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mstrAlphaChar = Value.Trim()
        End Set
    End Property

    Public Property ActualApproverId() As String
        Get
            Return mstrActualApproverId
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mstrActualApproverId = Value.Trim()
        End Set
    End Property

    Public Property BatchOrder() As Boolean
        Get
            Return mblnBatchOrder
        End Get
        Set(ByVal Value As Boolean)
            mblnBatchOrder = Value
        End Set
    End Property
    Public Property ProClientIndicator() As Boolean
        Get
            Return mblnProClientIndicator
        End Get
        Set(ByVal Value As Boolean)
            mblnProClientIndicator = Value
        End Set
    End Property
    Public Property InstitutionalClient() As String
        Get
            Return mstrInstitutionalClient
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mstrInstitutionalClient = Value.Trim()
        End Set
    End Property
    Public Property ParticipantCode() As String
        Get
            Return mstrParticipantCode
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mstrParticipantCode = Value.Trim()
        End Set
    End Property
    Public Property AdminUsId() As String
        Get
            Return mstrAdminUsId
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mstrAdminUsId = Value.Trim()
        End Set
    End Property

    Public Property SegmentValue() As String
        Get
            Return mstrSegmentValue
        End Get
        Set(ByVal Value As String)
            ' Unlike the other string setters, Nothing restores the default "1" rather than "".
            ' The value is also not trimmed, so " 2 " keeps its spaces.
            If Value Is Nothing Then Value = "1"
            mstrSegmentValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Both texts begin with a space. Any Mode other than the three checked below returns an empty
    ''' string.
    ''' </summary>
    Public Function GetFakeMessage() As String
        Dim lstrMsg As New System.Text.StringBuilder
        ' EDIT_RECORD_WILLSEARCH gets the same wording as a new order. Only EDIT_RECORD produces
        ' the modification text.
        If Mode = enumFormMode.ADD_RECORD OrElse Mode = enumFormMode.EDIT_RECORD_WILLSEARCH Then
            lstrMsg.Append(" Order Submitted")
        ElseIf Mode = enumFormMode.EDIT_RECORD Then
            lstrMsg.Append(" Order Submitted For Modification ")
        End If
        Return lstrMsg.ToString
    End Function

End Class
End Namespace
