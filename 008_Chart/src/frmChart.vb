' Declares the state of a stock chart form built on GUI.cmpForm: a bitmap and an untyped list for
' chart data, per-element colour arrays, a group of form-level scratch variables, helper objects,
' and Win32 declarations for locking window redraw and copying screen pixels. Most of the
' remaining fields are designer controls: a toolbar, several context menus for view, drawing,
' chart type, colour and plot options, two combo boxes, a colour dialog and a horizontal scroll
' bar. Every control is declared WithEvents, so any method in this partial class can bind to its
' events with a Handles clause. Because the class is Partial, every part of frmChart shares these
' fields.
Imports STOCKCHARTXLib 'Virtual layer reside API dll. Provide graphing facilities, custom drawing tools
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports GUI
Imports RecordSplitter
Imports System.Threading
Imports Constants
Partial Public Class frmChart
    Inherits GUI.cmpForm

#Region "Chart Code"

#Region " Declarations "

    ''' <summary>
    ''' As a System.Drawing.Bitmap it wraps an unmanaged GDI+ resource, so code that replaces it
    ''' should dispose the previous instance first.
    ''' </summary>
    Private mPrintBitMap As Bitmap
    ''' <summary>
    ''' An ArrayList stores its elements as Object. Reads need a cast, and a wrong element type only
    ''' fails at run time.
    ''' </summary>
    Private mTechChartData As ArrayList

    ''' <summary>
    ''' A Date field starts at Date.MinValue until it is assigned, so comparisons against it before
    ''' the first assignment see that minimum.
    ''' </summary>
    Private dOldDate As Date
    ''' <summary>
    ''' Each colour array here is declared without bounds and stays Nothing until assigned. Indexing
    ''' one before it is allocated throws a NullReferenceException.
    ''' </summary>
    Private CurrentWallColor() As Integer
    Private CurrentBackDropColor() As Integer
    Private CurrentPriceColor() As Integer
    Private CurrentVolumeColor() As Integer
    Private CurrentGridsColor() As Integer
    Private CurrentLegendsColor() As Integer
    Private CurrentFootNoteColor() As Integer
    Private currentAxisColor() As Integer

    ''' <summary>
    ''' A class-level Dim is Private and shared by every method of the form. A method that uses it
    ''' as a loop counter can have it changed by any other method that runs inside that loop, such
    ''' as an event handler.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' In VB.NET, a single As clause applies to every name in the list, so e_val, r and ii are all
    ''' Double.
    ''' </summary>
    Dim e_val, r, ii As Double
    Dim iii As Integer
    ''' <summary>
    ''' These String fields start as Nothing until a method assigns them.
    ''' </summary>
    Dim mstrTitle As String
    Dim mstrToken As String
    Dim mstrSymbol As String
    ''' <summary>
    ''' The form holds one RecordHelper instance. It is Nothing until created, so callers must not
    ''' use it before then.
    ''' </summary>
    Private mobjRecordHelper As RecordHelper

    Private MyCustomToolTip As Chart.CustomToolTip.BalloonToolTip
    ''' <summary>
    ''' Closing a form shown without ShowDialog disposes it. Check IsDisposed on this reference
    ''' before reusing it, or create a new instance.
    ''' </summary>
    Private mobjEmail As frmEmail
    ''' <summary>
    ''' This timer is declared without WithEvents, so no Handles clause can bind to it and its Tick
    ''' handler must be attached with AddHandler. A Windows Forms Timer raises Tick on the UI
    ''' thread, so the handler can touch controls directly. It keeps firing until stopped.
    ''' </summary>
    Private mobjScrollTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' This is the raster operation code passed as dwRop to BitBlt below. It copies the source
    ''' rectangle to the destination unchanged.
    ''' </summary>
    Public Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' Passing a window handle suspends drawing in that window, and passing zero resumes it. Win32
    ''' allows only one locked window at a time, so every lock must be paired with an unlock, even
    ''' on an error path.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "User32" (ByVal hWnd As Long) As Long
    ''' <summary>
    ''' The result is nonzero when mouse or keyboard messages are waiting in the thread's queue.
    ''' That lets a long loop check for pending user input without removing any messages.
    ''' </summary>
    Private Declare Function GetInputState Lib "user32" () As Integer
    ''' <summary>
    ''' This copies a nWidth by nHeight block of pixels from (xSrc, ySrc) in the source device
    ''' context to (x, y) in the destination, combined according to dwRop.
    ''' </summary>
    Public Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    ''' <summary>
    ''' The device context returned covers the whole window, including its title bar and borders.
    ''' Each one obtained must be handed back through ReleaseDC with the same window handle.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' This returns a device context obtained from GetWindowDC. A nonzero result means it was
    ''' released.
    ''' </summary>
    Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
#End Region

#Region " Designer Declarations "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This is the form's main toolbar. The zoom buttons and the numbered ToolBarButton fields are
    ''' ToolStripButton items of this kind.
    ''' </summary>
    Friend WithEvents tbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblPriceStyle As System.Windows.Forms.Label
    Friend WithEvents tbZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlChart As GUI.cmpPanel
    ''' <summary>
    ''' This is the view context menu. Its items cover scale type, axis alignment, grids, legend,
    ''' Y-scale reset, crosshairs, drawing tools and colours.
    ''' </summary>
    Friend WithEvents MnuTechChartCntxt As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents mntTechCntxtVw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntV1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtSemiLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtLinera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntView2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtAR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtAL As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Fields named MenuItemN and MnuSpacerN are declared as ToolStripMenuItem, not
    ''' ToolStripSeparator. They therefore act as ordinary items that can be clicked and raise
    ''' Click.
    ''' </summary>
    Friend WithEvents MenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntVw3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtXG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtYG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtSD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtRDS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtRM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtXlbls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtPnlSep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtPnlBorders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtDispTiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtLBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtYScale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtResetYs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtCrossHrs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtDrawing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtLnDrw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtTrndLn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtElipse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtRect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtSpLns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtGF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtFibArcs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtFibFan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFibRetrc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFibTZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntTrionelvls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtQuadLns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtRFReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtErrChnls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntSloidRect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtHzLn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtSymObj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtBmpSym As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtTxtObj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntCntxtForeclr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntBackClr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This chart-type submenu has a 2D and a 3D item for each of bar, line, area, step and combo,
    ''' followed by a combine item.
    ''' </summary>
    Friend WithEvents MntChartType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart2DBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart3DBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart2DLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart3DLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart2DArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart3DArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart2DStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart3DStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart2DCombo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChart3DCombo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChartCombine As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A user can drag or page this scroll bar only up to Maximum - LargeChange + 1. For example,
    ''' with Minimum 0, Maximum 100 and LargeChange 10, the highest Value reachable by the mouse is
    ''' 91, although code may set Value up to 100.
    ''' </summary>
    Friend WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    ''' <summary>
    ''' This context menu repeats the chart-type choices in separate item objects. Checked or
    ''' Enabled state set on one set of items does not carry over to the other.
    ''' </summary>
    Friend WithEvents MnuChartype As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents Mnu2dBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu3dBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSpacer1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu2dLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu3dLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSpacer2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu2dArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu3dArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSpacer3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu2dStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu3dStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSpacer4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu2dCombo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu3dCombo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChartTypeCombine As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the colour context menu. It covers chart areas, legend, footnote and axis, up-tick
    ''' and down-tick colours, series and single-bar colours, gradient colours, and saving or
    ''' resetting colours.
    ''' </summary>
    Friend WithEvents MnuChartcolor As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents MnuBackDropcolor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuWallColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuGridColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuLegendColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFootnoteColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAxisColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntChartTypeColorSep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntForeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntBackColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntGridColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntChartColorSep1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntUpTickColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntDownTickColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntSeriesColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntSingleBarColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntChartColorSep2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntGradientTopColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntGradientBottomColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntGradientValueView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSaveColors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDefaultColors As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user accepts. The chosen value is then read
    ''' from its Color property, and on cancel Color keeps its previous value.
    ''' </summary>
    Friend WithEvents dlgchart As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' This context menu toggles data values, legends and legend markers. It also lists the mean,
    ''' regression and deviation statistics lines.
    ''' </summary>
    Friend WithEvents MnuChartplotoptions As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents MnuChartDataValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartLegends As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartLegendMarkers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuStatLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuMean As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRegression As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnudeviation As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This drawing context menu offers line, trend line, ellipse, rectangle, speed line, fan, arc,
    ''' retracement, time-zone and level tools. Their event handlers are separate from those of the
    ''' drawing items in the view menu.
    ''' </summary>
    Friend WithEvents MnuTechChartDrawing As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents mntDrawLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntTrendLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntElipse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntRectangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntSpeedLines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntGannFan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFibonaccuArcs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFibonacciFan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFiboRetracements As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntFiboTmZones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnttrioneLevels As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The volume and price chart-type selectors are both GUI.cmpCombobox. Setting SelectedIndex in
    ''' code raises the same change event as a user pick, so handlers run during initialisation too.
    ''' </summary>
    Friend WithEvents cboVolChartType As GUI.cmpCombobox
    Friend WithEvents cboPriceChartType As GUI.cmpCombobox
    ''' <summary>
    ''' The numbered button names say nothing about the action. Each button's role comes from the
    ''' handler bound to it and its image or ToolTipText, so check those before reordering or
    ''' reusing a button.
    ''' </summary>
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton21 As System.Windows.Forms.ToolStripButton
#End Region

#End Region

End Class
