' Partial declaration of a Windows Forms user control for entering buy or sell orders, derived
' from BuySellControlBase and exposed through IBuySellControl. It holds per-instance order state,
' a large set of Shared settings seen by every instance, and the designer-created panels, labels,
' text boxes, combo boxes and check boxes. The constructor builds those child controls through
' InitializeComponent, and Dispose releases the designer component container before handing off to
' the base class.
Option Explicit On

Imports Utilities
Imports GUI
Namespace OrderEntry
Partial Public Class BuySellCashControl
    Inherits BuySellControlBase
    Implements IBuySellControl


#Region "Constants"

    ''' <summary>
    ''' Field initializers run on each construction, so this captures modMDI.gstrMyTitle as it
    ''' stands then; later changes to that global do not reach an existing control.
    ''' </summary>
    Private mstrTitle As String = modMDI.gstrMyTitle

#End Region

#Region "Variables"

    Private mlngUserId As Long
    Private mobjBusinessLogic As BusinessLogic
    ''' <summary>
    ''' Each control instance gets its own CashOrderEntry, created before the constructor body runs.
    ''' </summary>
    Private mobjOrderEntry As New CashOrderEntry
    Private mobjOldOrderEntry As ChangedOrderDetails
    ''' <summary>
    ''' VB array bounds are inclusive upper bounds, so (35) gives 36 slots, indexed 0 to 35.
    ''' </summary>
    Private mobjControls(35) As Object
    ''' <summary>
    ''' Shared fields from here on belong to the class, not the instance, so a value set through one
    ''' control is seen by every BuySellCashControl in the process.
    ''' </summary>
    Public Shared DefaultProClient As Boolean
    Public Shared SpeculativeUser As Boolean
    Public Shared DefaultInstitutionalOrders As Boolean
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string comparisons on it do not need a
    ''' null check.
    ''' </summary>
    Public Shared BACKOFFICE_ID_OF_PREVIOUS_ORDER As String = ""
    Public Shared CLIENT_TYPE_OF_PREVIOUS_ORDER As String = ""
    Public Shared CONTROL_ON_ORDER_ENTRY As Boolean = True
    Public Shared IVRS_UserLoginId As String = ""
    Public Shared RETAIN_CLIENT As Boolean
    Public Shared ALWAYS_USE_DEFAULT_EXCHANGE As Boolean
    Public Shared DEFAULT_EXCHANGE As String
    Public Shared SEGMENT_VALUES As String

    Public Event SaveArbitrageOrder As SaveArbitrageOrderEventHandler
    Public Event ReturnOrderValues As ReturnOrderValuesEventHandler
    Public Shared SymbolEquityNse As String()
    Public Shared SymbolEquityBse As String()
    ''' <summary>
    ''' Both parameter arrays are declared with bound 13, giving 14 slots each, indices 0 to 13.
    ''' </summary>
    Private mobjParameterNames(13) As String
    Private mobjParameterValues(13) As String
    Private mobjOrderDetails As frmOrderDetails
    Public Shared mstrTempBackOfficeId As String = ""

#End Region

#Region "Eventhandlers"

    Public Event ForceFullOrderSent As ForceFullOrderSentEventHandler
    Public Event SetFocusToOrderBook As SetFocusToOrderBookEventHandler

#End Region

#Region "Methods"

    ''' <summary>
    ''' Binds to the Win32 SetFocus function in user32 under the local name Putfocus; it takes a
    ''' window handle and returns the handle that held focus before, or zero on failure.
    ''' </summary>
    Private Declare Function Putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As IntPtr) As IntPtr
    ''' <summary>
    ''' InitializeComponent must run first, because the WithEvents control fields below stay Nothing
    ''' until it creates them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private mstrCurrentKey As String
    Private mintToken As Integer
    Private mblnLoadingComplete As Boolean
    Private mlbnOrderEntered As Boolean
    Public gblnIsSOROrder As Boolean
    ''' <summary>
    ''' New Stopwatch is created stopped with zero elapsed time, so it measures nothing until Start
    ''' or Restart is called.
    ''' </summary>
    Private mobjLastOrderTimeStamp As New Stopwatch
#End Region

#Region "New Properties"
    ''' <summary>
    ''' Declared with Implements so code holding this control as IBuySellControl can subscribe to
    ''' the same event.
    ''' </summary>
    Public Event BackOfficeIdChanged As IBuySellControl.BackOfficeIdChangedEventHandler Implements IBuySellControl.BackOfficeIdChanged

    Private mintOrderPuncedCount As Integer
    Public Event QuantityChanged As IBuySellControl.QuantityChangedEventHandler Implements IBuySellControl.QuantityChanged
#End Region

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False on the finalizer path, where managed objects must not be touched, and
        ' components is Nothing when the designer added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both paths so the base control always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents pnlProClient As GUI.cmpPanel
    Friend WithEvents chkProClient As GUI.cmpCheckbox
    Friend WithEvents pnlOrderRetentionStatus As GUI.cmpPanel
    Friend WithEvents cboOrderRetentionStatus As GUI.cmpCombobox
    Friend WithEvents pnlInstitutionalClient As GUI.cmpPanel
    Friend WithEvents cboInstitutionalClient As GUI.cmpCombobox
    Friend WithEvents pnlDisclosedQty As GUI.cmpPanel
    Friend WithEvents lblDisclosedQty As GUI.cmpLabel
    Friend WithEvents pnlTriggerPrice As GUI.cmpPanel
    Friend WithEvents lblTriggerPrice As GUI.cmpLabel
    Friend WithEvents pnlBackOfficeId As GUI.cmpPanel
    Friend WithEvents lblBackOfficeId As GUI.cmpLabel
    Friend WithEvents chkRetainClient As GUI.cmpCheckbox
    Friend WithEvents pnlParticipantCode As GUI.cmpPanel
    Friend WithEvents lblParticipantCode As GUI.cmpLabel
    Friend WithEvents txtParticipantCode As GUI.cmpTextbox
    Friend WithEvents pnlDelivery As GUI.cmpPanel
    Friend WithEvents chkDelivery As GUI.cmpCheckbox
    Friend WithEvents lblPrice As GUI.cmpLabel
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents pnlPrice As GUI.cmpPanel
    Friend WithEvents lblQuantity As GUI.cmpLabel
    Friend WithEvents pnlQuantity As GUI.cmpPanel
    Friend WithEvents pnlExchange As GUI.cmpPanel
    Friend WithEvents lblExchange As GUI.cmpLabel
    Friend WithEvents pnlSymbolSeries As GUI.cmpPanel
    Friend WithEvents lblSymbol As GUI.cmpLabel
    Friend WithEvents txtSymbol As GUI.AutoCompleteTextBox
    Friend WithEvents txtSeries As GUI.cmpTextbox
    Friend WithEvents lblSeries As GUI.cmpLabel
    Friend WithEvents cboExchange As GUI.cmpCombobox
    Friend WithEvents ctlBackOfficeId As LoginBackOfficeIdControl.BackOffice
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As GUI.cmpPanel
    Friend WithEvents pnlTop As GUI.cmpPanel
    Friend WithEvents pnlImmediateOrCancel As GUI.cmpPanel
    Friend WithEvents chkImmediateOrCancel As GUI.cmpCheckbox
    Friend WithEvents pnlBookType As GUI.cmpPanel
    Friend WithEvents cboBookType As GUI.cmpCombobox
    Friend WithEvents pnlSegment As System.Windows.Forms.Panel
    Friend WithEvents CmbSegment As GUI.cmpCombobox
    Friend WithEvents lblSegment As GUI.cmpLabel
    Friend WithEvents txtDisclosedVolume As System.Windows.Forms.TextBox
    Friend WithEvents txtTriggerPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtVolume As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveModifiedOrder As System.Windows.Forms.Button
    Friend WithEvents pnlISSOR As GUI.cmpPanel
    Friend WithEvents chkIsSOR As GUI.cmpCheckbox

End Class
End Namespace
