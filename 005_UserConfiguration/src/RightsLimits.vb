' Declares a user control, derived from cmpUserControl, with labels, text boxes, check boxes and
' two combo boxes for rights and limits values, plus private state such as an id, search forms and
' loading flags. The constructor builds the designer layout and then runs a custom initialisation
' step. Disposal releases the component container before the base class cleans up.
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports GUI
Imports Constants

Partial Public Class RightsLimits
    Inherits cmpUserControl

#Region "Private Members"

    Private mobjRecordHelper As RecordSplitter.RecordHelper

    ''' <summary>
    ''' Starts at -1 rather than the Long default of 0.
    ''' </summary>
    Private mlngId As Long = -1
    Private mstrCallerName As String
    Private mintLevel As Integer
    ''' <summary>
    ''' A jagged array: each element is its own String array, so rows may differ in length, and the
    ''' whole field is Nothing until assigned.
    ''' </summary>
    Private marrValidCombination()() As String
    Private mobjFrmUserSearch As Search.frmUserSearch
    Private mobjFrmProfileSearch As Search.frmProfileSearch

    Private mblnLoaded As Boolean
    Private mblnFillingFromSearch As Boolean
    Private mblnMDIChild As Boolean

    Private mobjGetDataFromServer As DataForStocks.GetDataForStocks
    Private mobjGetControlParent As System.Windows.Forms.Form

    Private mobjListRightLimits As ListRightLimits

    Private mstrProfileId As String
    Private mstrProfileName As String
    Private mobjCallingForm As Form
    Private mobjUtilityEMS As Utilities.UtilitiesHelper.UtilityEMS
    ''' <summary>
    ''' Shared and Public, so one value is seen by every RightsLimits instance and can be replaced
    ''' from outside the class.
    ''' </summary>
    Public Shared mobjUtilityScript As Utilities.UtilitiesHelper.UtilityScript
    Private mblnProfileVisible As Boolean
    ''' <summary>
    ''' Starts at -1, below any valid zero-based index.
    ''' </summary>
    Private mintPreviousIndex As Integer = -1
    ''' <summary>
    ''' Both button flags default to True.
    ''' </summary>
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True
    Private mobjSearchedScriptSearchForm As Search.frmSearchContracts
    Private mblnFillingOnEdit As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' InitializeComponent runs first so the designer-created controls exist before
    ''' InitializeComponent_Custom touches them.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        InitializeComponent_Custom()

    End Sub

#End Region

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not during finalisation, and
        ' components is Nothing when the designer added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs last whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents lblUSID As GUI.cmpLabel
    Friend WithEvents lblRLType As GUI.cmpLabel
    Friend WithEvents lblRLBRID As GUI.cmpLabel
    Friend WithEvents lblSegment As GUI.cmpLabel
    Friend WithEvents lblUSERLEVEL As GUI.cmpLabel
    Friend WithEvents lblExchange As GUI.cmpLabel
    Friend WithEvents lblStrikePrice As GUI.cmpLabel
    Friend WithEvents lblExpiryDate As GUI.cmpLabel
    Friend WithEvents lblInstName As GUI.cmpLabel
    Friend WithEvents txtRLType As GUI.cmpTextbox
    Friend WithEvents lblOptionType As GUI.cmpLabel
    Friend WithEvents txtRLUserLevel As GUI.cmpTextbox
    Friend WithEvents txtRLBRID As GUI.cmpTextbox
    Friend WithEvents txtRLInstrumentName As GUI.cmpTextbox
    Friend WithEvents txtRLStrikePrice As GUI.cmpTextbox
    Friend WithEvents txtRLOptionType As GUI.cmpTextbox
    Friend WithEvents txtRLFIELD4 As GUI.cmpTextbox
    Friend WithEvents txtRLFIELD1 As GUI.cmpTextbox
    Friend WithEvents txtRLFIELD3 As GUI.cmpTextbox
    Friend WithEvents txtRLFIELD2 As GUI.cmpTextbox
    Friend WithEvents lblRLFIELD2 As GUI.cmpLabel
    Friend WithEvents lblRLFIELD1 As GUI.cmpLabel
    Friend WithEvents lblRLFIELD3 As GUI.cmpLabel
    Friend WithEvents lblRLFIELD4 As GUI.cmpLabel
    Friend WithEvents chkModificationAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSquareOffAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSellAllowed As GUI.cmpCheckbox
    Friend WithEvents chkBuyAllowed As GUI.cmpCheckbox
    Friend WithEvents chkCancellationAllowed As GUI.cmpCheckbox
    Friend WithEvents chkBuyForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSellForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSquareOffForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkModificationForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents chkCancelForOtherAllowed As GUI.cmpCheckbox
    Friend WithEvents cboRLSegment As GUI.cmpCombobox
    Friend WithEvents cboRLExchange As GUI.cmpCombobox

End Class
