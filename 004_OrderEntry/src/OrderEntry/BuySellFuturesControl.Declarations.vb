' Declares shared types for a futures buy/sell order entry control: callback delegate signatures,
' enums for field positions, edit modes and entry states, and a read-only snapshot of an order's
' editable values. The snapshot copies seven values from a DerivativesOrderEntry once, at
' construction, and exposes them only through read-only properties, so later changes to the source
' object do not alter it. Option Strict On turns implicit narrowing conversions and late binding
' into compile errors.
Option Strict On


Imports Trading
Imports Utilities
Imports CommonFrontEnd
Imports InitialMargin
Imports Contract

Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits BuySellControlBase
    Implements IBuySellControl
#Region " Declarations "


    ''' <summary>
    ''' Delegate to reset the values of the order entry control
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub ReturnOrderValuesEventHandler(ByVal pstrValues As String())
    ''' <summary>
    ''' A handler receives the Keys value that triggered the save, so it can react differently to
    ''' each key.
    ''' </summary>
    Public Delegate Sub SaveArbitrageOrderEventHandler(ByVal KeyPressed As Keys)
    Public Delegate Sub SetFocusToOrderBookEventHandler()

    ''' <summary>
    ''' Delegate to force full order entry message on return from validation, if full order entry is on
    ''' </summary>
    ''' <param name="pstrMessage"></param>
    ''' <param name="pstrBuySellIndicator"></param>
    ''' <remarks></remarks>
    Public Delegate Sub ForceFullOrderSentEventHandler(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)

    ''' <summary>
    ''' Values run from 0 to 15 with no gaps, so each member can index a sixteen-element array.
    ''' Renumbering a member changes which slot that field maps to.
    ''' </summary>
    Private Enum Parameters As Integer
        BuySellIndicator = 0
        Exchange = 1
        Symbol = 2
        InstrumentType = 3
        ExpiryDate = 4
        StrikePrice = 5
        OptionType = 6
        Volume = 7
        GoodTillDate = 8
        DisclosedVolume = 9
        Price = 10
        TriggerPrice = 11
        BackOfficeId = 12
        OrderType = 13
        InstitutionalClient = 14
        Size = 15
    End Enum

    ''' <summary>
    ''' Members take implicit values from None = 0 to Arbitrage = 3, so an unassigned MODES variable
    ''' defaults to None.
    ''' </summary>
    Public Enum MODES
        None
        Add
        Edit
        Arbitrage
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so an uninitialized variable of this type holds 0, which matches
    ''' neither member.
    ''' </summary>
    Public Enum ORDER_ENTRY_STATE
        ValidationRequired = 1
        SendForConfirmation = 2
    End Enum


#End Region

#Region " Changed Order Details Structure "

    Partial Public Structure ChangedOrderDetails

        ''' <summary>
        ''' When the source is Nothing, nothing is copied and every property returns Nothing,
        ''' because the String fields keep their default.
        ''' </summary>
        Public Sub New(ByVal pobjOrderEntry As DerivativesOrderEntry)

            If pobjOrderEntry IsNot Nothing Then
                lstrVolume = pobjOrderEntry.Volume
                lstrPrice = pobjOrderEntry.Price
                lstrBookType = pobjOrderEntry.BookType
                lstrDisclosedVolume = pobjOrderEntry.DisclosedVolume
                lstrTriggerPrice = pobjOrderEntry.TriggerPrice
                lstrGoodTillDate = pobjOrderEntry.GoodTillDate
                lstrGoodTillCancel = pobjOrderEntry.GoodTillCancel
            End If

        End Sub

        Public ReadOnly Property Volume() As String
            Get
                Return lstrVolume
            End Get
        End Property
        Public ReadOnly Property Price() As String
            Get
                Return lstrPrice
            End Get
        End Property
        ''' <summary>
        ''' OrderType returns the value copied from the source's BookType; no separate order type is
        ''' stored.
        ''' </summary>
        Public ReadOnly Property OrderType() As String
            Get
                Return lstrBookType
            End Get
        End Property
        Public ReadOnly Property DisclosedVolume() As String
            Get
                Return lstrDisclosedVolume
            End Get
        End Property

        Public ReadOnly Property TriggerPrice() As String
            Get
                Return lstrTriggerPrice
            End Get
        End Property

        Public ReadOnly Property GoodTillDate() As String
            Get
                Return lstrGoodTillDate
            End Get
        End Property

        Public ReadOnly Property GoodTillCancel() As String
            Get
                Return lstrGoodTillCancel
            End Get
        End Property

    End Structure

#End Region

#Region " NFO Order Fields "

    ''' <summary>
    ''' Implicit numbering gives Token = 0 through UserRemarks = 31, in declaration order. Inserting
    ''' or moving a member shifts every later value; for example, DisclosedVolume is 30 only while
    ''' it stays thirty-first.
    ''' </summary>
    Public Enum FNOBuySellParameters As Integer
        Token
        NseToken
        Destination
        Market
        InstrumentType
        Symbol
        ExpiryDate
        StrikePrice
        OptionType
        Volume
        Price
        TriggerPrice
        GoodTillDate
        VolumeRemaining
        BuySellIndicator
        UserId
        LoginId
        BackOfficeId
        GoodTillCancel
        IOC
        ProClientIndicator
        ParticipantCode
        TransactionCode
        OrderId
        OrderNumber
        Source
        RowState
        OrderType
        ClientType
        Settlor
        DisclosedVolume
        UserRemarks
    End Enum

#End Region
End Class
End Namespace
