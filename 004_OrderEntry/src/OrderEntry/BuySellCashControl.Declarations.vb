' Declares the nested types used by the partial BuySellCashControl class: a small item class that
' pairs a display text with a separate value, delegate signatures for the control's events, and
' enumerations for the entry state, the pane mode and an ordered list of order parameters. There
' are no members or logic of their own here; the other parts of the class use these types.
#Region "Namespaces"
Imports System.Net.Sockets
Imports System.Threading.Thread
Imports System.Windows.Forms
Imports System.Windows.Forms.MaskedTextBox
Imports CALNENEX.FTS.Net
Imports CALNENEX.FTS.Net.SocketConnection.SocketSendRequest
Imports CALNENEX.FTS.Net.SocketConnection.SocketSendRequest.RequestMessage
Imports CALNENEX.FTS.Net.SocketConnection.SocketSendRequest.RequestMessage.BuySellOrder
Imports CALNENEX.FTS.Net.SocketConnection.SocketSendRequest.RequestMessage.BuySellOrder.NestedOrderDetails.OrderModificationDetails
#End Region

Namespace OrderEntry

    Partial Public Class BuySellCashControl
        Inherits BuySellControlBase
        Implements IBuySellControl


#Region "Custom class to hold segment information"
        Public Class ClsSegment

            Private mstrValue As String = ""
            Public mstrDisplay As String = ""

            ''' <summary>
            ''' Returns mstrDisplay, so a list or combo box that shows items through ToString shows
            ''' this text, while ItemValue keeps a separate value.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return mstrDisplay
            End Function

            Public Property ItemValue() As String
                Get
                    Return mstrValue
                End Get
                Set(ByVal Value As String)
                    mstrValue = Value
                End Set
            End Property
        End Class
#End Region

#Region "Enumerations, Events and Controls"

        ' Define the delegates of the events that are raised
        Public Delegate Sub SaveArbitrageOrderEventHandler(ByVal KeyPressed As Keys)
        Public Delegate Sub ReturnOrderValuesEventHandler(ByVal pstrValues() As String)
        Public Delegate Sub ForceFullOrderSentEventHandler(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
        Public Delegate Sub SetFocusToOrderBookEventHandler()

        ' Declare the enumerations for input validation
        Enum ORDER_ENTRY_STATE
            ''' <summary>
            ''' Values start at 1, so an unassigned variable of this type holds 0, which matches no
            ''' member.
            ''' </summary>
            ValidationRequired = 1
            SendForConfirmation = 2
        End Enum
        Enum MODES
            ''' <summary>
            ''' As the zero member, None is the default value of any unassigned MODES variable.
            ''' </summary>
            None = 0    ' There is no change in the buy/sell cash pane
            Add = 1
            Edit = 2
            Arbitrage = 3
        End Enum


        ''' <summary>
        ''' No values are given, so members count up from 0: BuySellIndicator is 0 and Size is 14.
        ''' Inserting or reordering a member changes the values of all later members.
        ''' </summary>
        Private Enum Parameters As Integer
            BuySellIndicator
            Exchange
            Symbol
            Series
            Volume
            DisclosedVolume
            Price
            TriggerPrice
            BackOfficeId
            OrderRetentionStatus
            BookType
            InstitutionalClient
            Delivery
            ImmediateOrCancel
            Size
        End Enum

#End Region

#Region "Private Data Members"

#End Region

    End Class

End Namespace
