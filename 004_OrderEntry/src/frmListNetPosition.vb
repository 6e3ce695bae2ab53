' Holds the state of a form that lists net positions: query parameter arrays, column indexes,
' per-row and total quantity and value accumulators, quote queues and hashtables, a worker thread
' and its stop flag, and the designer controls. The constructor builds the designer controls first
' and then runs the custom setup. Dispose releases the component container before handing off to
' the base form. A Win32 SendMessage import, with list-view column message constants, lets column
' attributes such as display order be read and written directly.
Imports ModUIAPI = GUI.modUIAPI
Imports System.Text

Imports ModConstants = Constants.modConstants
Imports Constants.Order_State_ID


Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm


    ''' <summary>
    ''' VB array bounds are inclusive, so this array and the next each have 20 slots, indexes 0 to
    ''' 19.
    ''' </summary>
    Private mstrNameParameters(19) As String
    Private mstrValueParameters(19) As String
    ''' <summary>
    ''' Declared as a mutable instance field rather than a Const, so it starts at 25 but can be
    ''' reassigned per form.
    ''' </summary>
    Private NUMBER_OF_COLUMNS As Integer = 25
    Private mblnAggregateData As Boolean
    Private mobjNetPositionScreen As LocalDb.ScreenSQL
    Private mblnRefreshNetPosOnCheckBoxClick As Boolean
    Private mblnLoadCompleted As Boolean

    ''' <summary>
    ''' Shared, so every open instance of this form reads and writes the same hashtable.
    ''' </summary>
    Private Shared mobjNetPosLocationMap As System.Collections.Hashtable
    Private mobjNetPosColHeaders() As String
    Private mblnIsColResized As Boolean = True
    ''' <summary>
    ''' Upper bound 6 gives seven filter slots.
    ''' </summary>
    Private mstrFilterParam(6) As String
    Private mblnDockpnlstate As Boolean

    Private mblnIsServletRefresh As Boolean = False
    Private mintPartialSquareOffQty As Integer

#Region " Code snippet for Modifying Set of Columns which can be Hidden "

    Private mintOriginalColumnWidths() As Integer
    Private mintColumnWidthsToSet() As Integer

    Private mobjHideColList As ArrayList = New ArrayList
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
    ''' <summary>
    ''' Under implicit conversion the integer 0 becomes the string "0", so this field starts as "0",
    ''' not as an empty string.
    ''' </summary>
    Private mstrAdminUSID As String = 0
    Private mMPCnid As Int16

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
    ''' LVM_GETCOLUMN is LVM_FIRST + 95 = &amp;H105F and LVM_SETCOLUMN is LVM_FIRST + 96 =
    ''' &amp;H1060, the list-view column messages. LVCF_ORDER marks the column order field of
    ''' LV_COLUMN as the one to read or write.
    ''' </summary>
    Private Const LVM_FIRST As Int32 = &H1000
    Private Const LVCF_ORDER As Int32 = &H20
    Private Const LVM_GETCOLUMN As Int32 = (LVM_FIRST + 95)
    Private Const LVM_SETCOLUMN As Int32 = (LVM_FIRST + 96)

    Private mobjTempMW As MultiLegMW.TemporaryMW
    Private mobjSearchEventArg As Search.SearchEventArgs


    Private mobjScripColl As Utilities.ScriptCollection
    Private mobjTokenColl As ArrayList

    Private mobjRefreshTokenColl As ArrayList = New ArrayList
    Private mobjAutoQuoteTokenColl As ArrayList = New ArrayList

    ''' <summary>
    ''' These non-generic queues hold items of any type, so readers must cast what they dequeue.
    ''' </summary>
    Private mobjMBPQueue As New Queue
    Private mobjWrapperMBPData As New Queue

    'Declaration of Thread
    Private mobjCMPThread As Threading.Thread
    Private mblnStopThread As Boolean

    ''' <summary>
    ''' Each hashtable here is paired with a second, wrapper table of the same shape.
    ''' </summary>
    Private mobjUniqueCMP_MTM As Hashtable = New Hashtable
    Private mobjWrapperUniqueCMP_MTM As Hashtable = New Hashtable

    Private mobjUniqueLTP_PerScrip As Hashtable = New Hashtable
    Private mobjWrapperUniqueLTP_PerScrip As Hashtable = New Hashtable

    ''' <summary>
    ''' All column indexes start at 0, so until they are assigned, every one of them refers to the
    ''' first column.
    ''' </summary>
    Private lintTokenColIndx As Int16 = 0
    Private lintExchColIndx As Int16 = 0
    Private lintMktColIndx As Int16 = 0
    Private lintUsIdColIndx As Int16 = 0
    Private lintDelIntrColIndx As Int16 = 0
    Private lintBQTYColIndx As Int16 = 0
    Private lintBVALColIndx As Int16 = 0
    Private lintSQTYColIndx As Int16 = 0
    Private lintSVALColIndx As Int16 = 0
    Private lintCFQTYColIndx As Int16 = 0
    Private lintCFVALColIndx As Int16 = 0
    Private lintCFAPRColIndx As Int16 = 0
    Private lintPLIndex As Int16 = 0
    Private lintMTMPLIndex As Int16 = 0
    Private lintMTMIndex As Int16 = 0
    Private lintBFQtyColIndx As Int16 = 0
    Private lintBFValColIndx As Int16 = 0
    Private lintBFAPRColIndx As Int16 = 0
    Private lintCMPColIndx As Int16 = 0
    Private lintDealerIndex As Int16 = 0
    Private lintuniqueIndex As Int16 = 0
    Private lintCMPIdentifierIndex As Int16 = 0

    Private lstrExch As String = ""
    Private lstrMarket As String = ""
    Private lstrToken As StringBuilder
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

    ''' <summary>
    ''' Running totals start at zero and accumulate across rows, so they must be cleared before a
    ''' fresh pass or the values double.
    ''' </summary>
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
    Private lvitem As ListViewItem
    Private lstrMPIdinList As String = ""
    Private lblnFound As Boolean = False
    Private lintItemPos As Int16
    Private lintMPIDColIndx As Int16
    Private lintActualRecCnt As Int16
    Private lintColumnCounts As Int16

    Private lstrSearchKey As StringBuilder
    Private lobjBroadRefRecordHelper As RecordSplitter.RecordHelper
    ''' <summary>
    ''' -1 lies outside every valid list index, so it marks that no row is currently being updated.
    ''' </summary>
    Private mintUpdateItemIndex As Int16 = -1
    ''' <summary>
    ''' The carried quantity of the last row recalculated.
    ''' </summary>
    Private mintCFQTY As Long = 0
#End Region

    ''' <summary>
    ''' CharSet.Auto marshals the Unicode form on Windows NT, which matches the +95/+96 column
    ''' message numbers. SetLastError lets Marshal.GetLastWin32Error report a failed call. The
    ''' LV_COLUMN structure is passed ByRef, so a get message can fill it in place.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Message As Int32, ByVal wParam As Int32, ByRef objLVCOLUMN As LV_COLUMN) As Int32
    End Function

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer-created controls already exist when the
        ' custom setup runs.
        Initialize_customComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so a container that was never created is not dereferenced, and
        ' managed components are released only on an explicit dispose, not from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called in every case, so the base form releases its own resources even when the
        ' container is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents pnlSearchResult As GUI.cmpPanel
    Friend WithEvents pnlButtons As GUI.cmpPanel
    Friend WithEvents pnlSearch As GUI.cmpPanel
    Friend WithEvents btnFind As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents btnSquareoffAll As GUI.cmpButton
    Friend WithEvents btnSquareOff As GUI.cmpButton
    Friend WithEvents pnlHeader As GUI.cmpPanel
    Friend WithEvents chkBroughtForward As System.Windows.Forms.CheckBox
    Friend WithEvents chkDaysPosition As System.Windows.Forms.CheckBox
    Friend WithEvents chkCarryForward As System.Windows.Forms.CheckBox
    Friend WithEvents cboReportType As GUI.cmpCombobox
    Friend WithEvents lblReportType As GUI.cmpLabel
    Friend WithEvents lblfrmname As System.Windows.Forms.Label
    ''' <summary>
    ''' These two status labels are Private, unlike the Friend controls, so only this class can
    ''' reach them.
    ''' </summary>
    Private WithEvents sbpNetMTM As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents sbpNetProfit As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Two separate timers, one tied to the square-off-all button and one to the selected
    ''' square-off button.
    ''' </summary>
    Friend WithEvents SquareOffALLDisableTimer As System.Windows.Forms.Timer
    Friend WithEvents SquareOffSelectedDisableTimer As System.Windows.Forms.Timer
    Friend WithEvents btnPartialSquareOff As GUI.cmpButton
    Friend WithEvents scNetPosition As SearchControl.SearchControl
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ctlInheritedList As InheritedList.InheritedVirtualListfast
    Friend WithEvents lblNote As System.Windows.Forms.Label
End Class
