' Holds the controls, lookup tables and running state of a Windows Forms list screen built on
' GUI.cmpForm, including per-row buy, sell, carry-forward and profit fields, their running totals,
' and the list column index for each value. The constructor builds the designer controls first and
' then the custom ones. Dispose releases the designer component container before handing off to
' the base form. A native SendMessage import is declared to read or write list-view column data
' through an LV_COLUMN structure.
Imports System.Threading
Imports System.Text
Imports GUI.Menu
Imports System.Runtime.InteropServices.Marshal
Imports Utilities.Disposer
Imports Utilities.Numeric
Imports Utilities.Dates
Imports Utilities.Strings
Imports Connection.com
Imports Velvivio.com
Imports BackOffice_blSession.blSession
Imports BlServer_Library.DataServer
Imports BlServer_Library.MiscData
Imports BlServer_Library.Utilility
Imports DataServer.BackOfficeMessages
Imports DataServer.BackOfficeSysMessages
Imports DataServer.DataServer
Imports System.Web
Imports System.Net.Sockets
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class frmListNetPosition_TradeWise
    Inherits GUI.cmpForm

    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlSearchResult As GUI.cmpPanel
    Friend WithEvents pnlButtons As GUI.cmpPanel
    Friend WithEvents pnlSearch As GUI.cmpPanel
    Friend WithEvents btnFind As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents pnlHeader As GUI.cmpPanel
    Friend WithEvents cboReportType As GUI.cmpCombobox
    Friend WithEvents lblReportType As GUI.cmpLabel
    Friend WithEvents lblfrmname As System.Windows.Forms.Label
    Private WithEvents sbpNetMTM As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents sbpNetProfit As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents scNetPosition As SearchControl.SearchControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ctlInheritedList As InheritedList.InheritedList
    Friend WithEvents lblNote As System.Windows.Forms.Label
    ''' <summary>
    ''' In VB the bound 19 gives 20 elements, indexed 0 to 19; the value array beside it has the
    ''' same size, so the two can be paired by index.
    ''' </summary>
    Private mstrNameParameters(19) As String
    Private mstrValueParameters(19) As String
    Private lstrSearchKey As StringBuilder
    ''' <summary>
    ''' A plain instance field rather than a constant, so it can be changed at run time.
    ''' </summary>
    Private NUMBER_OF_COLUMNS As Integer = 25
    Private mblnAggregateData As Boolean
    Private mobjNetPositionScreen As LocalDb.ScreenSQL
    Private mblnRefreshNetPosOnCheckBoxClick As Boolean
    Private mblnLoadCompleted As Boolean
    ''' <summary>
    ''' Shared, so one table serves every open instance of this form, not one table per window.
    ''' </summary>
    Private Shared mobjNetPosLocationMap As Hashtable
    Private mobjNetPosColHeaders() As String
    Private mblnIsColResized As Boolean = True
    ''' <summary>
    ''' Bound 5 gives six elements, indexed 0 to 5.
    ''' </summary>
    Private mstrFilterParam(5) As String
    Private mblnDockpnlstate As Boolean
    Private mblnIsServletRefresh As Boolean = False
    Private mintPartialSquareOffQty As Integer
    Private mintOriginalColumnWidths() As Integer
    Private mintColumnWidthsToSet() As Integer
    Private mobjHideColList As New ArrayList
    Private mintExchId As String = ""
    Private mintMktId As String = ""
    Private mstrSegName As String = ""
    Private mstrTokenVal As String = ""
    Private mstrDelIntra As String = ""
    Private mstrDelIntraDescp As String = ""
    Private mlngBuyQty As Long = 0
    Private mlngSellQty As Long = 0
    Private mdblBuyVal As Double = 0
    Private mdblSellVal As Double = 0
    Private mdblAvgBprice As Double = 0
    Private mdblAvgSPrice As Double = 0
    Private mlngBroadLot As Long = 0
    Private mstruserID As String
    Private mstrAdminUSID As String = 0
    Private mMPCnid As Short
    Private mSDvalue As LDB.StartOfDayPositions.SDvalues
    Private mlngBuytrdlmtQty As Long
    Private mlngSelltrdlmtQty As Long
    Private mdblPL As Double = 0
    Private mSdNetAmnt As Long = 0
    Private mSdNetQty As Long = 0
    Private mdblCFVal As Double = 0
    Private mdblCfApr As Double = 0
    Private mlngCfQty As Long = 0

    ''' <summary>
    ''' Base of the Windows list-view message range; the two messages below are offsets from it.
    ''' </summary>
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' Column mask flag that marks the iOrder member of LV_COLUMN as the field to read or write,
    ''' which is the column's display position.
    ''' </summary>
    Private Const LVCF_ORDER As Integer = &H20
    ''' <summary>
    ''' &amp;H1000 + 95 = &amp;H105F, the Unicode form of the list-view get-column message, which
    ''' matches the CharSet.Auto import on Unicode Windows.
    ''' </summary>
    Private Const LVM_GETCOLUMN As Integer = LVM_FIRST + 95
    ''' <summary>
    ''' &amp;H1000 + 96 = &amp;H1060, the Unicode form of the list-view set-column message.
    ''' </summary>
    Private Const LVM_SETCOLUMN As Integer = LVM_FIRST + 96

    Private mobjTempMW As TemporaryMW
    Private mobjSearchEventArg As Search.SearchEventArgs
    Private mobjScripColl As Utilities.ScriptCollection
    Private mobjTokenColl As ArrayList
    Private mobjRefreshTokenColl As New ArrayList
    Private mobjAutoQuoteTokenColl As New ArrayList
    ''' <summary>
    ''' The non-generic Queue is not synchronized by itself, so any use from both mobjCMPThread and
    ''' the UI thread needs a lock or a Queue.Synchronized wrapper.
    ''' </summary>
    Private mobjMBPQueue As New Queue
    Private mobjWrapperMBPData As Queue = New Queue
    Private mobjCMPThread As Thread
    ''' <summary>
    ''' A plain Boolean flag for stopping the worker thread; it is not declared volatile, so readers
    ''' rely on ordinary memory visibility.
    ''' </summary>
    Private mblnStopThread As Boolean
    Private mobjUniqueCMP_MTM As New Hashtable
    Private mobjWrapperUniqueCMP_MTM As New Hashtable
    Private mobjUniqueLTP_PerScrip As New Hashtable
    Private mobjWrapperUniqueLTP_PerScrip As New Hashtable

    ''' <summary>
    ''' Each of these column indexes starts at 0, which is also a valid column position, so a zero
    ''' here does not mean the column was not found.
    ''' </summary>
    Private lintTokenColIndx As Short = 0
    Private lintExchColIndx As Short = 0
    Private lintMktColIndx As Short = 0
    Private lintUsIdColIndx As Short = 0
    Private lintDelIntrColIndx As Short = 0
    Private lintBQTYColIndx As Short = 0
    Private lintBVALColIndx As Short = 0
    Private lintSQTYColIndx As Short = 0
    Private lintSVALColIndx As Short = 0
    Private lintCFQTYColIndx As Short = 0
    Private lintCFVALColIndx As Short = 0
    Private lintCFAPRColIndx As Short = 0
    Private lintPLIndex As Short = 0
    Private lintMTMPLIndex As Short = 0
    Private lintMTMIndex As Short = 0
    Private lintBFQtyColIndx As Short = 0
    Private lintBFValColIndx As Short = 0
    Private lintBFAPRColIndx As Short = 0
    Private lintCMPColIndx As Short = 0
    Private lintDealerIndex As Short = 0
    Private lintuniqueIndex As Short = 0
    Private lstrExch As String = ""
    Private lstrMarket As String = ""
    Private lstrToken As System.Text.StringBuilder
    Private lstrUsId As String = ""
    Private lstrDelIntra As String = ""
    Private lstrDealer As String = ""
    Private lintBQTY As Integer = 0
    Private ldblBVAL As Double = 0
    Private lintSQTY As Integer = 0
    Private ldblSVAL As Double = 0
    Private lintCFQTY As Integer
    Private ldblCFVAL As Double
    Private lDblPL As Double = 0
    Private ldblMTM As Double = 0
    Private ldblMTMPL As Double = 0
    Private lintTotalBQTY As Integer = 0
    Private ldblTotalBVAL As Double = 0
    Private lintTotalSQTY As Integer = 0
    Private ldblTotalSVAL As Double = 0
    Private ldblTotalPL As Double = 0
    Private ldblTotalMTM As Double = 0
    Private ldblTotalMTMPL As Double = 0
    Private lintTotalCFQTY As Integer = 0
    Private ldblTotalCFVAL As Double = 0
    Private lintCnt As Integer = 0
    Private lvitem As System.Windows.Forms.ListViewItem
    Private lstrFirstItem As String
    Private lstrMPIdinList As String = ""
    Private lblnFound As Boolean = False
    Private lintItemPos As Short
    Private lintMPIDColIndx As Short
    Private lintActualRecCnt As Short
    Private lintColumnCounts As Short
    Private lobjBroadRefRecordHelper As RecordSplitter.RecordHelper
    ''' <summary>
    ''' Starts at -1, a position no list item can have, so no row counts as selected for update
    ''' until a real index is stored.
    ''' </summary>
    Private mintUpdateItemIndex As Short = -1
    Private mintCFQTY As Long = 0

    'Hide Column
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Message As Integer, ByVal wParam As Integer, ByRef objLVCOLUMN As LV_COLUMN) As Integer
    End Function

    ''' <summary>
    ''' InitializeComponent must run first so that the controls exist before
    ''' Initialize_customComponent works on them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Initialize_customComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when the call comes from an explicit Dispose, not from the
        ' finalizer, so managed objects are released only on that path.
        If disposing Then
            ' components can be Nothing when the designer added no container-owned components, so
            ' it is checked before Dispose is called.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called on both paths, so the base form always releases its own resources, including the
        ' window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
