' Partial class of a futures buy/sell order entry user control that derives from
' BuySellControlBase and implements IBuySellControl. It declares the child controls for exchange,
' contract, price, quantity, trigger price, retention, participant code, book type, client type,
' remarks and disclosed volume, along with the order entry and confirmation buttons. Shared fields
' carry settings and previous-order values across every instance of the control. Instance fields
' hold the current order objects and entry state. The constructor builds the child controls
' through InitializeComponent, and Dispose releases them before the base class cleans up.
Imports OrderEntry.Global_Functions
Imports System.Data.OleDb
Imports GUIEnums = OrderEntry.OrderEntryEnums.GUIEnums
Imports OrderEntry.OrderEntryEnums
Imports LoginBackOfficeIdControl

Namespace OrderEntry
Partial Public Class BuySellFuturesControl
    Inherits BuySellControlBase
    Implements IBuySellControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Any exception from disposing the components is caught and dropped, so the Finally block
        ' still reaches the base Dispose.
        Try
            ' The components are disposed only on an explicit Dispose call, when disposing is
            ' True, and only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Catch ex As Exception
            'No Code
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses, and Friend
    ''' scope keeps them reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlExchange As GUI.cmpPanel
    Friend WithEvents lblExchange As GUI.cmpLabel
    Friend WithEvents cboExchange As GUI.cmpCombobox
    Friend WithEvents ctlContractSelector As ContractSelector.ContractSelector
    Friend WithEvents pnlPrice As GUI.cmpPanel
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblPrice As GUI.cmpLabel
    Friend WithEvents pnlQuantity As GUI.cmpPanel
    Friend WithEvents txtVolume As System.Windows.Forms.TextBox
    Friend WithEvents lblQuantity As GUI.cmpLabel
    Friend WithEvents pnlTriggerPrice As GUI.cmpPanel
    Friend WithEvents txtTriggerPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblTriggerPrice As GUI.cmpLabel
    Friend WithEvents cboGoodTillCancel As GUI.cmpCombobox
    Friend WithEvents btnSaveModifiedOrder As System.Windows.Forms.Button
    Friend WithEvents btnSaveOrder As System.Windows.Forms.Button
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents pnlProClient As GUI.cmpPanel
    Friend WithEvents chkProClient As GUI.cmpCheckbox
    Friend WithEvents pnlParticipantCode As GUI.cmpPanel
    Friend WithEvents txtParticipantCode As GUI.cmpTextbox
    Friend WithEvents lblParticipantCode As GUI.cmpLabel
    Friend WithEvents pnlBookType As GUI.cmpPanel
    Friend WithEvents lblBookType As GUI.cmpLabel
    Friend WithEvents cboBookType As GUI.cmpCombobox
    Friend WithEvents lblClientType As GUI.cmpLabel
    Friend WithEvents pnlClientType As GUI.cmpPanel
    Friend WithEvents cboClientType As GUI.cmpCombobox
    Friend WithEvents lblOrderRetention As GUI.cmpLabel
    Friend WithEvents pnlOrderRetention As GUI.cmpPanel
    Friend WithEvents pnlGoogTill As GUI.cmpPanel
    Friend WithEvents dtpGoodTillDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtGTD As System.Windows.Forms.TextBox
    Friend WithEvents pnlContractSelector As GUI.cmpPanel
    Friend WithEvents pnlUserRemarks As GUI.cmpPanel
    Friend WithEvents lblUserRemarks As GUI.cmpLabel
    Friend WithEvents txtUserRemarks As GUI.cmpTextbox
    Friend WithEvents txtDisclosedVolume As System.Windows.Forms.TextBox
    Friend WithEvents pnlDisclosedVolume As GUI.cmpPanel
    Friend WithEvents lblDisclosedVolume As GUI.cmpLabel
    Friend WithEvents pnlControlToConfirm As GUI.cmpPanel
    Friend WithEvents pnlButtons As GUI.cmpPanel
    Friend WithEvents pnlBackOfficeId As GUI.cmpPanel

#Region "Variables/Properties"

    ''' <summary>
    ''' The user32 SetFocus function is imported under the name Putfocus; it takes a window handle
    ''' and returns the handle of the window that had focus before.
    ''' </summary>
    Private Declare Function Putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As IntPtr) As IntPtr

    Public Event SaveArbitrageOrder As SaveArbitrageOrderEventHandler

    ''' <summary>
    ''' Shared fields exist once per process rather than once per control, so a value written while
    ''' entering one order is still there for the next order in any instance.
    ''' </summary>
    Public Shared BACKOFFICE_ID_OF_PREVIOUS_ORDER As String = ""
    Public Shared CLIENT_TYPE_OF_PREVIOUS_ORDER As String = ""
    Public Shared RETAIN_CLIENT As Boolean
    Public Shared CONTROL_ON_ORDER_ENTRY As Boolean
    Public Shared ALWAYS_USE_DEFAULT_EXCHANGE As Boolean
    Public Shared DEFAULT_EXCHANGE As String
    ''' <summary>
    ''' Shadows hides any base-class member with this name, and the value is read from
    ''' modMDI.gstrMyTitle when each instance is created.
    ''' </summary>
    Private Shadows mstrTitle As String = modMDI.gstrMyTitle
    Public Shared IVRS_UserLoginId As String = ""

    ''Shared Variable to store Backoffice Id of the order returned 
    Public Shared mstrTempBackOfficeId As String = ""

#Region "Control Declarations"
    Private mobjBusinessLogic As Utilities.BusinessLogic
    ''' <summary>
    ''' A fresh DerivativesOrderEntry object is created with each control instance rather than being
    ''' shared.
    ''' </summary>
    Private mobjOrderEntry As New DerivativesOrderEntry
    Private mobjOldOrderEntry As ChangedOrderDetails
    ''' <summary>
    ''' Visual Basic array bounds give the upper index, so this array has 34 slots, indexed 0 to 33.
    ''' </summary>
    Private mobjControls(33) As Object
    Private mblnInstitutionalClient As Boolean

#End Region

#Region "Events"

#Region "Form Related"

#End Region

#End Region

#End Region


#Region "Event"

    Public Event ReturnOrderValues As ReturnOrderValuesEventHandler

    Public Shared PRO_CLIENT_INDICATOR As Boolean

    ''' <summary>
    ''' Both parameter arrays are declared with the same bound, giving 15 slots each, indexed 0 to
    ''' 14.
    ''' </summary>
    Private mobjParameterNames(14) As String
    Private mobjParameterValues(14) As String
    Private mobjOrderDetails As frmOrderDetails

    ''' <summary>
    ''' A new Stopwatch starts out stopped, so it measures nothing until Start is called on it.
    ''' </summary>
    Dim mobjLastOrderTimeStamp As New Stopwatch
    Public Event ForceFullOrderSent As ForceFullOrderSentEventHandler
    Public Event SetFocusToOrderBook As SetFocusToOrderBookEventHandler

    Private mstrCurrentKey As String
    Private mblnLoadedFirst As Boolean = True
    Private mlbnOrderEntered As Boolean
    Private mblnClearingControls As Boolean

    ''' <summary>
    ''' These events implement the IBuySellControl interface events, so code that holds the control
    ''' only through the interface can still subscribe to them.
    ''' </summary>
    Public Event BackOfficeIdChanged As IBuySellControl.BackOfficeIdChangedEventHandler Implements IBuySellControl.BackOfficeIdChanged
    Public Event QuantityChanged As IBuySellControl.QuantityChangedEventHandler Implements IBuySellControl.QuantityChanged

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
