' Holds the construction, disposal and window state of a form that hosts a MultiLegMW grid
' control, its right-click menu items and a file dialog. The fields keep the grid's cell, column
' and row arrays, record counts, the selected cell, market watch identity, and flags for pending
' row, column and sort changes. The header and title bar visibility flags and their events are
' Shared, so every instance of this form shares them.
Imports Utilities
Imports LDB.LocalMarketWatch
Imports Search
#Region "Imports for excel"

Imports ApplicationException = System.ApplicationException

#End Region


Partial Public Class frmMultiLegMW
#Region "Constructor"
    Inherits GUI.cmpForm
    Implements IBaseForm

    ''' <summary>
    ''' Construction runs only InitializeComponent, so any further setup has to be placed after that
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose (disposing True), not
        ' on the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is always called, even when components is Nothing, so it can release its
        ' own resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region


#Region "Private Variables"
    ''' <summary>
    ''' Together with mintSelectedRow, this keeps the position of the currently selected cell.
    ''' </summary>
    Private mintSelectedCol As Integer
    Private mintSelectedRow As Integer
    ''' <summary>
    ''' Jagged array: each outer element is a separate MWData array, so inner arrays can differ in
    ''' length and each must be allocated on its own before use.
    ''' </summary>
    Private mobjCelldata()() As MultiLegMW.MWData
    Private mobjMWColumns() As MultiLegMW.MWColumn
    Private mobjMWRows() As MultiLegMW.MWRow
    Private mintNumberOfColumns As Integer  'Keeps the total number of columns
    Private mintNumberOfRecords As Integer 'Number of Records
    Private mobjRecordHelper As RecordSplitter.RecordHelper
    Private mobjRecordHelperExcelMKT As RecordSplitter.RecordHelper
    Private mlngMarketWatchId As Long
    Private mlngMarketWatchType As Long

    'Security Symbol for Searched Record.
    Public mobjSearchedScript As Utilities.IScript
    Private mstrSecurities As String
    Private mblnLoaded As Boolean
    Private mstrMarketWatchName As String
    Private mblnHasRowsAddedMoved As Boolean
    Private mblnHasColumnReOrdered As Boolean
    Private mblnHasColumSorted As Boolean
    Private mobjMarketWatchHelper As MultiLegMW.MarketWatchHelper
    Private mblnItemClicked As Boolean
    Private mblnDefaultItemClicked As Boolean
    ''' <summary>
    ''' Holds a reference to another instance of this same form; mblnIsCopy below is a flag kept
    ''' alongside it.
    ''' </summary>
    Private mobjSenderMW As frmMultiLegMW
    Private mblnIsCopy As Boolean
    Private mintOldRow As Integer
    Private mstrRowKey As String
    Private mobjSearchedScriptSearchForm As Search.frmSearchContracts

    'MarketWatch Security Count
    Private Const MaxMarketWatch_Script As Integer = 5

    'Setting these two variables for sharing application setting(status showed in option,Toolbar,Statusbar)
    Private Shared mblnShowHeader As Boolean = True
    ''' <summary>
    ''' Because this is Shared, changing it from one window changes it for every open instance of
    ''' this form.
    ''' </summary>
    Private Shared mblnShowTitleBar As Boolean = True


    Private mblnAllowBlankRow As Boolean
    Private mblnIsTemporaryMarketWatch As Boolean
    ''' <summary>
    ''' The default of 0 applies until another blank row image index is assigned.
    ''' </summary>
    Private mlngBlankRowImageIndex As Long = 0

    'Variable for keeping Max row used ever so that new added scrips appear in next blank row. 
    '(Otherwise, when delete in between row is done, we get blank row)
    Private mintMaxRowEver As Integer

    Private mobjMarketWatchController As LDB.LocalMarketWatch.MarketWatchController
    Private mobjMWTokenCollection As LDB.LocalMarketWatch.MarketWatchTokensCollection
    Private mobjTempMW As TemporaryMW
    Private mobjSearchEventArg As Search.SearchEventArgs
    Private mobjScripColl As Utilities.ScriptCollection
    ''' <summary>
    ''' VB array bounds are inclusive, so (24) gives 25 slots, indexes 0 to 24, in both this array
    ''' and the next one.
    ''' </summary>
    Private mstrOrderNameParameters(24) As String
    Private mstrOrderValuesParameters(24) As String
    ''' <summary>
    ''' (18) gives 19 slots, indexes 0 to 18, and the value array below has the same size, so a name
    ''' and a value can share an index.
    ''' </summary>
    Private mstrNameParameters(18) As String
    Private mstrValueParameters(18) As String
#End Region

#Region "Header Display Changed Handling"

    ''' <summary>
    ''' Shared events are raised on the class, not on an instance, so a subscriber hears them from
    ''' every window, and the event keeps each handler's target referenced until it is removed with
    ''' RemoveHandler.
    ''' </summary>
    Public Shared Event HeaderDisplay As HeaderDisplayEventHandler
    Public Shared Event TitleBarDisplay As TitleBarDisplayEventHandler

#End Region


#Region "Corporate Info menu"
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these items, and assigning a new object to the field
    ''' moves those handlers onto the new item.
    ''' </summary>
    Friend WithEvents mntCorprateInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntAnnouncements As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntBoardMeetings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntShareholdingpattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFinancialResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCompanyAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntTechnicalReports As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "Private Variables"
    Private mblnISFixedMW As Boolean

    ''' <summary>
    ''' This is the container that Dispose releases when disposing is True.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents mntRect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntSaveScreenSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntRefreshColorSettings As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The grid control this form hosts; its WithEvents declaration lets the form handle the grid's
    ''' events.
    ''' </summary>
    Friend WithEvents ctlMarketWatchControl As MultiLegMW.MultiLegMW
    Friend WithEvents mntToolStripMenuItemSeperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mntEditColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightClick As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents mntSaveSymbolSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntAddBlankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntSell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntToolStripMenuItemSeperator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mntToolStripMenuItemSeperator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mntGetContractList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntAddReutersFeed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntToolStripMenuItemSeperator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mntToolStripMenuItemSeperator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mntToolStripMenuItemSeperator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mntViewNetPosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntViewTradeDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntViewOrderDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntExportAsCSVViewOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntExportAsCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntOpenAutoOrderExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntChartForBSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntOpenMarketWatch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntHeaderDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntAddScripsFromFile As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The file dialog is a field, so the same dialog object is reused each time it is shown.
    ''' </summary>
    Friend WithEvents opfOpenScripFile As System.Windows.Forms.OpenFileDialog
#End Region


End Class
