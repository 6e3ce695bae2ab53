' Declares the state and designer-built controls of a user control derived from
' GUI.cmpUserControl. The controls are a login box with a find button, exchange and segment combo
' boxes, instrument detail text boxes, and ten permission check boxes: five named ForOtherAllowed
' and five named Allowed. The constructor builds the controls through InitializeComponent, so
' every WithEvents field stays Nothing until that call has run. Dispose releases the component
' container and then passes control to the base class. A fixed table of Y/N patterns and several
' Boolean mode flags are kept as private fields.
Imports System.Windows.Forms
Imports Constants.FunctionGroupCode
Imports System.Xml.Schema
Imports System.Data.SQLite
Imports Search
Imports System.Collections.Generic
Imports Utilities.frmBase
Imports Utilities.UtilitiesHelper


Partial Public Class TradingRights
    Inherits GUI.cmpUserControl

#Region " Class Level Declarations "

    Private mobjRecordHelper As RecordSplitter.RecordHelper
    Private mlngId As Long
    Private mobjFrmUserSearch As Search.frmUserSearch
    Private mlngTRGType As Long
    Private mlngTRGBrokerId As Long
    Private mlngUserLevel As Long
    Private mlngSecurityGroup As Long
    Private mobjFrmProfileSearch As Search.frmProfileSearch
    ''' <summary>
    ''' Holds 26 patterns of twelve Y or N characters each. Entries 14 to 25 repeat entries 1 to 12
    ''' with the first character switched from Y to N. Entry 13 is a Y followed by eleven N, and the
    ''' last entry is all N.
    ''' </summary>
    Private arrValidCombination() As String = {"YYYYYNYYNYYY", "YYYYNNNYYNNN", "YYNYYNNYNNNN", "YYNYYNYYNYYY", "YYNYNNNYYNNN", "YYNNNYNNNNNN", "YYYYYNNNNNNN", "YYNYYNNNNNNN", "YYYYNNNNNNNN", "YYNYNNNNNNNN", "YYYNNNNNNNNN", "YYNNNNNNNNNN", "YNNNNNNNNNNN", "NYYYYNYYNYYY", "NYYYNNNYYNNN", "NYNYYNNYNNNN", "NYNYYNYYNYYY", "NYNYNNNYYNNN", "NYNNNYNNNNNN", "NYYYYNNNNNNN", "NYNYYNNNNNNN", "NYYYNNNNNNNN", "NYNYNNNNNNNN", "NYYNNNNNNNNN", "NYNNNNNNNNNN", "NNNNNNNNNNNN"}
    Private mblnLoading As Boolean
    Private mblnFillingFromSearch As Boolean
    Private mblnFillingOnEdit As Boolean
    Private mblnMDIChild As Boolean
    Private mobjCallingForm As System.Windows.Forms.Form
    Private mobjGetDataFromServer As DataForStocks.GetDataForStocks
    Private mobjGetControlParent As System.Windows.Forms.Form
    Private mobjUtilityConnParameters As Utilities.UtilitiesHelper.UtilityConnParameters
    ''' <summary>
    ''' Shared, so one reference serves every instance of this control, and assigning it through any
    ''' instance replaces it for all of them.
    ''' </summary>
    Public Shared mobjUtilityScript As Utilities.UtilitiesHelper.UtilityScript
    Private mobjUtilityEMS As Utilities.UtilitiesHelper.UtilityEMS
    Private mobjListTradingRights As ListTradingRights
    Private mstrProfileId As String
    Private mstrProfileName As String
    Private mblnProfileVisible As Boolean
    ''' <summary>
    ''' Starts at -1, a value that no zero-based list index can equal.
    ''' </summary>
    Private mintPreviousIndex As Integer = -1
    ''' <summary>
    ''' Both button flags default to True for a newly constructed control.
    ''' </summary>
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True
    Private mobjSearchedScriptSearchForm As Search.frmSearchContracts

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The controls are created inside InitializeComponent, so any code that touches the WithEvents
    ''' fields must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not on the finalizer path.
        ' The null check covers a container that was never created.
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        ' Base cleanup runs after the container is released, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses, and assigning a new control to one
    ''' of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents txtTRGUSID As GUI.cmpTextbox
    Friend WithEvents cboTRGExchange As GUI.cmpCombobox
    Friend WithEvents cboTRGSegment As GUI.cmpCombobox
    Friend WithEvents grpTRGPermissions As GUI.cmpGroupBox
    ''' <summary>
    ''' These are five ForOtherAllowed check boxes followed by five Allowed ones, covering the same
    ''' actions: buy, sell, modification, square-off and cancellation.
    ''' </summary>
    Friend WithEvents chkCancelForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkModificationForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSellForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkBuyForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSquareOffForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkModificationAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSquareOffAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSellAllowed As GUI.cmpCheckbox
    Friend WithEvents chkBuyAllowed As GUI.cmpCheckbox
    Friend WithEvents chkCancellationAllowed As GUI.cmpCheckbox
    Friend WithEvents lblExchange As GUI.cmpLabel
    Friend WithEvents lblSegment As GUI.cmpLabel
    Friend WithEvents txtTRGFIELD4 As GUI.cmpTextbox
    Friend WithEvents txtTRGFIELD1 As GUI.cmpTextbox
    Friend WithEvents txtTRGFIELD3 As GUI.cmpTextbox
    Friend WithEvents txtTRGFIELD2 As GUI.cmpTextbox
    Friend WithEvents txtTRGOptionType As GUI.cmpTextbox
    Friend WithEvents txtTRGStrikePrice As GUI.cmpTextbox
    Friend WithEvents txtTRGInstrumentName As GUI.cmpTextbox
    Friend WithEvents txtTRGType As GUI.cmpTextbox
    Friend WithEvents txtTRGBRID As GUI.cmpTextbox
    Friend WithEvents txtTRGUserLevel As GUI.cmpTextbox
    Friend WithEvents txtTRGSecurityGroup As GUI.cmpTextbox
    Friend WithEvents lblTRGFIELD2 As GUI.cmpLabel
    Friend WithEvents lblTRGFIELD1 As GUI.cmpLabel
    Friend WithEvents lblTRGFIELD3 As GUI.cmpLabel
    Friend WithEvents lblTRGFIELD4 As GUI.cmpLabel
    Friend WithEvents lblOptionType As GUI.cmpLabel
    Friend WithEvents lblInstName As GUI.cmpLabel
    Friend WithEvents lblExpiryDate As GUI.cmpLabel
    Friend WithEvents lblStrikePrice As GUI.cmpLabel
    Friend WithEvents lblTRGType As GUI.cmpLabel
    Friend WithEvents lblTRGBRID As GUI.cmpLabel
    Friend WithEvents lblUSERLEVEL As GUI.cmpLabel
    Friend WithEvents lblSecurityGroup As GUI.cmpLabel
    Friend WithEvents btnFindUser As GUI.cmpButton
    Friend WithEvents lblLoginId As GUI.cmpLabel
    Friend WithEvents btnSave As GUI.cmpButton
    Friend WithEvents txtTRGExpiryDate As GUI.cmpTextbox
    Friend WithEvents lblOtherUsers As GUI.cmpLabel
    Friend WithEvents lblSelf As GUI.cmpLabel
    Friend WithEvents txtUSLOGINID As GUI.cmpTextbox
    Friend WithEvents pnlSymbolSeries As GUI.cmpPanel
    Friend WithEvents txtTRGSymbol As GUI.cmpTextbox
    Friend WithEvents lblSymbol As GUI.cmpLabel
    Friend WithEvents lblSeries As GUI.cmpLabel
#End Region

End Class
