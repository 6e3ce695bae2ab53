#Region "Imports"

Imports System.ComponentModel
Imports Constants.General

#End Region

Partial Public Class frmMultiLegMW
    Inherits GUI.cmpForm
    Implements IBaseForm

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ContextMenuStrip1 As New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer()
        Dim ColorTable1 As New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Me.mnuRightClick = New Vs2010Renderers.Controls.Vs2010ContextMenu()
        Me.mntRect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntToolStripMenuItemSeperator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mntEditColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntSaveScreenSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntSaveSymbolSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntToolStripMenuItemSeperator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mntAddBlankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntBuy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntSell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntToolStripMenuItemSeperator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mntRefreshColorSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntToolStripMenuItemSeperator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mntGetContractList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntAddReutersFeed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntAddScripsFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntToolStripMenuItemSeperator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mntViewOrderDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntViewTradeDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntViewNetPosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntOpenMarketWatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntCorprateInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntAnnouncements = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntBoardMeetings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntShareholdingpattern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntFinancialResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntCompanyAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntTechnicalReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntChartForBSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntExportAsCSVViewOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntExportAsCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntOpenAutoOrderExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntHeaderDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntToolStripMenuItemSeperator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctlMarketWatchControl = New MultiLegMW.MultiLegMW()
        Me.opfOpenScripFile = New System.Windows.Forms.OpenFileDialog()
        Me.mnuRightClick.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuRightClick
        '
        Me.mnuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntRect, Me.mntToolStripMenuItemSeperator1, Me.mntEditColumns, Me.mntSaveScreenSettings, Me.mntSaveSymbolSettings, Me.mntToolStripMenuItemSeperator2, Me.mntAddBlankRow, Me.mntBuy, Me.mntSell, Me.mntToolStripMenuItemSeperator3, Me.mntRefreshColorSettings, Me.mntToolStripMenuItemSeperator4, Me.mntGetContractList, Me.mntAddReutersFeed, Me.mntAddScripsFromFile, Me.mntToolStripMenuItemSeperator5, Me.mntViewOrderDetails, Me.mntViewTradeDetails, Me.mntViewNetPosition, Me.mntOpenMarketWatch, Me.mntCorprateInfo, Me.mntChart, Me.mntChartForBSE, Me.mntExportAsCSVViewOnly, Me.mntExportAsCSV, Me.mntOpenAutoOrderExcel, Me.mntHeaderDisplay, Me.mntClose})
        Me.mnuRightClick.Name = "mnuRightClick"
        ContextMenuStrip1.ColorTable = ColorTable1
        ContextMenuStrip1.RoundedEdges = True
        Me.mnuRightClick.Renderer = ContextMenuStrip1
        Me.mnuRightClick.Size = New System.Drawing.Size(247, 562)
        '
        'mntRect
        '
        Me.mntRect.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntRect.Name = "mntRect"
        Me.mntRect.Size = New System.Drawing.Size(246, 22)
        Me.mntRect.Text = "Fill Rectang&le"
        '
        'mntToolStripMenuItemSeperator1
        '
        Me.mntToolStripMenuItemSeperator1.Name = "mntToolStripMenuItemSeperator1"
        Me.mntToolStripMenuItemSeperator1.Size = New System.Drawing.Size(243, 6)
        '
        'mntEditColumns
        '
        Me.mntEditColumns.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntEditColumns.Name = "mntEditColumns"
        Me.mntEditColumns.Size = New System.Drawing.Size(246, 22)
        Me.mntEditColumns.Text = "&Edit Columns"
        '
        'mntSaveScreenSettings
        '
        Me.mntSaveScreenSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntSaveScreenSettings.Name = "mntSaveScreenSettings"
        Me.mntSaveScreenSettings.Size = New System.Drawing.Size(246, 22)
        Me.mntSaveScreenSettings.Text = "&Save Screen Settings"
        '
        'mntSaveSymbolSettings
        '
        Me.mntSaveSymbolSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntSaveSymbolSettings.Name = "mntSaveSymbolSettings"
        Me.mntSaveSymbolSettings.Size = New System.Drawing.Size(246, 22)
        Me.mntSaveSymbolSettings.Text = "Save Symbol Setting"
        '
        'mntToolStripMenuItemSeperator2
        '
        Me.mntToolStripMenuItemSeperator2.Name = "mntToolStripMenuItemSeperator2"
        Me.mntToolStripMenuItemSeperator2.Size = New System.Drawing.Size(243, 6)
        '
        'mntAddBlankRow
        '
        Me.mntAddBlankRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntAddBlankRow.Name = "mntAddBlankRow"
        Me.mntAddBlankRow.Size = New System.Drawing.Size(246, 22)
        Me.mntAddBlankRow.Text = "Add Blank Row"
        '
        'mntBuy
        '
        Me.mntBuy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntBuy.Name = "mntBuy"
        Me.mntBuy.Size = New System.Drawing.Size(246, 22)
        Me.mntBuy.Text = "&Buy"
        '
        'mntSell
        '
        Me.mntSell.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntSell.Name = "mntSell"
        Me.mntSell.Size = New System.Drawing.Size(246, 22)
        Me.mntSell.Text = "&Sell"
        '
        'mntToolStripMenuItemSeperator3
        '
        Me.mntToolStripMenuItemSeperator3.Name = "mntToolStripMenuItemSeperator3"
        Me.mntToolStripMenuItemSeperator3.Size = New System.Drawing.Size(243, 6)
        '
        'mntRefreshColorSettings
        '
        Me.mntRefreshColorSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntRefreshColorSettings.Name = "mntRefreshColorSettings"
        Me.mntRefreshColorSettings.Size = New System.Drawing.Size(246, 22)
        Me.mntRefreshColorSettings.Text = "&Refresh"
        '
        'mntToolStripMenuItemSeperator4
        '
        Me.mntToolStripMenuItemSeperator4.Name = "mntToolStripMenuItemSeperator4"
        Me.mntToolStripMenuItemSeperator4.Size = New System.Drawing.Size(243, 6)
        '
        'mntGetContractList
        '
        Me.mntGetContractList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntGetContractList.Name = "mntGetContractList"
        Me.mntGetContractList.Size = New System.Drawing.Size(246, 22)
        Me.mntGetContractList.Text = "Get Contract List"
        '
        'mntAddReutersFeed
        '
        Me.mntAddReutersFeed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntAddReutersFeed.Name = "mntAddReutersFeed"
        Me.mntAddReutersFeed.Size = New System.Drawing.Size(246, 22)
        Me.mntAddReutersFeed.Text = "Add Reuters/News Wire Feeds"
        '
        'mntAddScripsFromFile
        '
        Me.mntAddScripsFromFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntAddScripsFromFile.Name = "mntAddScripsFromFile"
        Me.mntAddScripsFromFile.Size = New System.Drawing.Size(246, 22)
        Me.mntAddScripsFromFile.Text = "Add Scrips From File"
        '
        'mntToolStripMenuItemSeperator5
        '
        Me.mntToolStripMenuItemSeperator5.Name = "mntToolStripMenuItemSeperator5"
        Me.mntToolStripMenuItemSeperator5.Size = New System.Drawing.Size(243, 6)
        '
        'mntViewOrderDetails
        '
        Me.mntViewOrderDetails.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntViewOrderDetails.Name = "mntViewOrderDetails"
        Me.mntViewOrderDetails.Size = New System.Drawing.Size(246, 22)
        '
        'mntViewTradeDetails
        '
        Me.mntViewTradeDetails.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntViewTradeDetails.Name = "mntViewTradeDetails"
        Me.mntViewTradeDetails.Size = New System.Drawing.Size(246, 22)
        '
        'mntViewNetPosition
        '
        Me.mntViewNetPosition.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntViewNetPosition.Name = "mntViewNetPosition"
        Me.mntViewNetPosition.Size = New System.Drawing.Size(246, 22)
        '
        'mntOpenMarketWatch
        '
        Me.mntOpenMarketWatch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntOpenMarketWatch.Name = "mntOpenMarketWatch"
        Me.mntOpenMarketWatch.Size = New System.Drawing.Size(246, 22)
        Me.mntOpenMarketWatch.Text = "Open Market Watch for the Scrip "
        '
        'mntCorprateInfo
        '
        Me.mntCorprateInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntAnnouncements, Me.mntBoardMeetings, Me.mntShareholdingpattern, Me.mntFinancialResults, Me.mntCompanyAddress, Me.mntTechnicalReports})
        Me.mntCorprateInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntCorprateInfo.Name = "mntCorprateInfo"
        Me.mntCorprateInfo.Size = New System.Drawing.Size(246, 22)
        Me.mntCorprateInfo.Text = "Corporate Info"
        '
        'mntAnnouncements
        '
        Me.mntAnnouncements.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntAnnouncements.Name = "mntAnnouncements"
        Me.mntAnnouncements.Size = New System.Drawing.Size(186, 22)
        Me.mntAnnouncements.Text = "Announcements"
        '
        'mntBoardMeetings
        '
        Me.mntBoardMeetings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntBoardMeetings.Name = "mntBoardMeetings"
        Me.mntBoardMeetings.Size = New System.Drawing.Size(186, 22)
        Me.mntBoardMeetings.Text = "Board Meeting"
        '
        'mntShareholdingpattern
        '
        Me.mntShareholdingpattern.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntShareholdingpattern.Name = "mntShareholdingpattern"
        Me.mntShareholdingpattern.Size = New System.Drawing.Size(186, 22)
        Me.mntShareholdingpattern.Text = "Shareholding Pattern"
        '
        'mntFinancialResults
        '
        Me.mntFinancialResults.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntFinancialResults.Name = "mntFinancialResults"
        Me.mntFinancialResults.Size = New System.Drawing.Size(186, 22)
        Me.mntFinancialResults.Text = "Financial Results"
        '
        'mntCompanyAddress
        '
        Me.mntCompanyAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntCompanyAddress.Name = "mntCompanyAddress"
        Me.mntCompanyAddress.Size = New System.Drawing.Size(186, 22)
        Me.mntCompanyAddress.Text = "Compny Address"
        '
        'mntTechnicalReports
        '
        Me.mntTechnicalReports.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntTechnicalReports.Name = "mntTechnicalReports"
        Me.mntTechnicalReports.Size = New System.Drawing.Size(186, 22)
        Me.mntTechnicalReports.Text = "Technical Report"
        '
        'mntChart
        '
        Me.mntChart.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntChart.Name = "mntChart"
        Me.mntChart.Size = New System.Drawing.Size(246, 22)
        Me.mntChart.Text = "Chart"
        '
        'mntChartForBSE
        '
        Me.mntChartForBSE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntChartForBSE.Name = "mntChartForBSE"
        Me.mntChartForBSE.Size = New System.Drawing.Size(246, 22)
        Me.mntChartForBSE.Text = "Chart"
        Me.mntChartForBSE.Visible = False
        '
        'mntExportAsCSVViewOnly
        '
        Me.mntExportAsCSVViewOnly.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntExportAsCSVViewOnly.Name = "mntExportAsCSVViewOnly"
        Me.mntExportAsCSVViewOnly.Size = New System.Drawing.Size(246, 22)
        Me.mntExportAsCSVViewOnly.Text = "Export To Excel(View Only)"
        '
        'mntExportAsCSV
        '
        Me.mntExportAsCSV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntExportAsCSV.Name = "mntExportAsCSV"
        Me.mntExportAsCSV.Size = New System.Drawing.Size(246, 22)
        Me.mntExportAsCSV.Text = "Export To Excel (API MW)"
        '
        'mntOpenAutoOrderExcel
        '
        Me.mntOpenAutoOrderExcel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntOpenAutoOrderExcel.Name = "mntOpenAutoOrderExcel"
        Me.mntOpenAutoOrderExcel.Size = New System.Drawing.Size(246, 22)
        Me.mntOpenAutoOrderExcel.Text = "Open Existing MW (API)"
        '
        'mntHeaderDisplay
        '
        Me.mntHeaderDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntHeaderDisplay.Name = "mntHeaderDisplay"
        Me.mntHeaderDisplay.Size = New System.Drawing.Size(246, 22)
        Me.mntHeaderDisplay.Text = "Hide Header"
        '
        'mntClose
        '
        Me.mntClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.mntClose.Name = "mntClose"
        Me.mntClose.Size = New System.Drawing.Size(246, 22)
        Me.mntClose.Text = "Close"
        '
        'mntFont
        '
        Me.mntFont.Name = "mntFont"
        Me.mntFont.Size = New System.Drawing.Size(32, 19)
        Me.mntFont.Text = "&Font Only"
        '
        'mntToolStripMenuItemSeperator6
        '
        Me.mntToolStripMenuItemSeperator6.Name = "mntToolStripMenuItemSeperator6"
        Me.mntToolStripMenuItemSeperator6.Size = New System.Drawing.Size(6, 6)
        '
        'ctlMarketWatchControl
        '
        Me.ctlMarketWatchControl.AllowDrop = True
        Me.ctlMarketWatchControl.BackColor = System.Drawing.Color.Black
        Me.ctlMarketWatchControl.ColumnHeaderBGColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ctlMarketWatchControl.ColumnHeaderFGColor = System.Drawing.Color.White
        Me.ctlMarketWatchControl.ColumnHeaderImage = True
        Me.ctlMarketWatchControl.ColumnHeaderSpacing = 20
        Me.ctlMarketWatchControl.ContextMenuStrip = Me.mnuRightClick
        Me.ctlMarketWatchControl.DisallowEventsOnControl = False
        Me.ctlMarketWatchControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlMarketWatchControl.FillStyle = Constant.GridConstants.FillStyleBorder.stgFillRow
        Me.ctlMarketWatchControl.ForceScrollBarCheck = True
        Me.ctlMarketWatchControl.GridFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ctlMarketWatchControl.Location = New System.Drawing.Point(0, 0)
        Me.ctlMarketWatchControl.MW_Columns_Array = Nothing
        Me.ctlMarketWatchControl.MW_Rows_Array = Nothing
        Me.ctlMarketWatchControl.MWData_2D_Array = Nothing
        Me.ctlMarketWatchControl.Name = "ctlMarketWatchControl"
        Me.ctlMarketWatchControl.ReqCommaInMWValues = False
        Me.ctlMarketWatchControl.SearchColumn = Nothing
        Me.ctlMarketWatchControl.Size = New System.Drawing.Size(1016, 712)
        Me.ctlMarketWatchControl.StopAllChangeEffect = False
        Me.ctlMarketWatchControl.StopBackGroundBorderFill = False
        Me.ctlMarketWatchControl.StopBackGroundFill = False
        Me.ctlMarketWatchControl.StopForeGroundBorederFill = False
        Me.ctlMarketWatchControl.StopForeGroundFill = False
        Me.ctlMarketWatchControl.StopForeGroundFontFill = False
        Me.ctlMarketWatchControl.TabIndex = 8
        '
        'frmMultiLegMW
        '
        Me.AllowWinStateSave = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.ctlMarketWatchControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MyText = "Market Watch"
        Me.Name = "frmMultiLegMW"
        Me.ShowInTaskbar = False
        Me.Text = "Market Watch"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.ctlMarketWatchControl, 0)
        Me.mnuRightClick.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Exposes the grid through IBaseForm as a plain Control, so callers must cast it back to
    ''' MultiLegMW to reach grid members such as CurRow or MW_Rows_Array.
    ''' </summary>
    Public Property MarketWatchControl() As System.Windows.Forms.Control Implements IBaseForm.Control
        Get
            Return Me.ctlMarketWatchControl
        End Get
        Set(ByVal value As System.Windows.Forms.Control)
            ' Any control that is not a MultiLegMW makes this cast throw. Nothing is stored as is.
            Me.ctlMarketWatchControl = CType(value, MultiLegMW.MultiLegMW)
        End Set
    End Property

    ''' <summary>
    ''' GridColumnClicked reads LegNames(0) from this same helper to decide whether any legs are
    ''' defined.
    ''' </summary>
    Public ReadOnly Property MarketWatchHelper() As MultiLegMW.MarketWatchHelper Implements IBaseForm.MarketWatchHelper
        Get
            Return mobjMarketWatchHelper
        End Get
    End Property

    ''' <summary>
    ''' Read-only here. The flag is only reported through this property and can only change inside
    ''' the form.
    ''' </summary>
    Public ReadOnly Property Loaded() As Boolean Implements IBaseForm.Loaded
        Get
            Return mblnLoaded
        End Get
    End Property

    ''' <summary>
    ''' Plain stored flags and numbers with no validation, so any value the caller passes is kept as
    ''' is.
    ''' </summary>
    Public Property ISFixedMW() As Boolean Implements IBaseForm.ISFixedMW
        Get
            Return mblnISFixedMW
        End Get
        Set(ByVal Value As Boolean)
            mblnISFixedMW = Value
        End Set
    End Property

    Public Property MarketWatchId() As Long Implements IBaseForm.MarketWatchId
        Get
            Return mlngMarketWatchId
        End Get
        Set(ByVal Value As Long)
            mlngMarketWatchId = Value
        End Set
    End Property

    Public Property MarketWatchType() As Long Implements IBaseForm.MarketWatchType
        Get
            Return mlngMarketWatchType
        End Get
        Set(ByVal Value As Long)
            mlngMarketWatchType = Value
        End Set
    End Property

    Public Property IsTemporaryMarketWatch() As Boolean Implements IBaseForm.IsTemporaryMarketWatch
        Get
            Return mblnIsTemporaryMarketWatch
        End Get
        Set(ByVal Value As Boolean)
            mblnIsTemporaryMarketWatch = Value
        End Set
    End Property

#End Region

#Region " Public Shared Properties "

    ''' <summary>
    ''' mntHeaderDisplay_Click flips this value and then saves it, so the change notification comes
    ''' before the setting is stored.
    ''' </summary>
    Public Shared Property SHOW_HEADER() As Boolean
        Get
            Return mblnShowHeader
        End Get
        Set(ByVal Value As Boolean)
            ' This is shared by every window, and the event fires only on a real change, so
            ' setting the same value again raises nothing.
            If mblnShowHeader = Value Then Exit Property
            mblnShowHeader = Value
            ' The field is updated before the event is raised, so handlers that read SHOW_HEADER
            ' already see the new value.
            RaiseEvent HeaderDisplay(mblnShowHeader)
        End Set
    End Property

    Public Shared Property SHOW_TITLE_BAR() As Boolean
        Get
            Return mblnShowTitleBar
        End Get
        Set(ByVal Value As Boolean)
            ' Same rule as SHOW_HEADER: TitleBarDisplay is raised only when the value actually
            ' changes.
            If mblnShowTitleBar = Value Then Exit Property
            mblnShowTitleBar = Value
            RaiseEvent TitleBarDisplay(mblnShowTitleBar)
        End Set
    End Property
#End Region

#Region "  Properties "
    ''' <summary>
    ''' Only MaxRow is checked, so blank rows added through SetData count as rows as long as the
    ''' grid reports them.
    ''' </summary>
    <Description("Returns boolean telling if the marketwatch has rows or not.")> _
    Public ReadOnly Property HasScripts() As Boolean
        Get
            ' An empty grid reports a MaxRow of zero or less.
            If ctlMarketWatchControl.MaxRow <= 0 Then Return False

            Return True

        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the current row's code for the chosen segment. It returns 0 when there is no
    ''' control, no rows, or no key for that market.
    ''' </summary>
    Public Function getToken(ByVal isCM As Boolean) As Integer
        Dim intCurrentRow As Integer
        Dim mrw As MultiLegMW.MWRow

        If ctlMarketWatchControl IsNot Nothing Then
            intCurrentRow = ctlMarketWatchControl.CurRow
            ' A rows array that is Nothing or empty returns 0 before CurRow is used as an index.
            If Me.ctlMarketWatchControl.MW_Rows_Array IsNot Nothing AndAlso ctlMarketWatchControl.MW_Rows_Array.Length > 0 Then
                mrw = ctlMarketWatchControl.MW_Rows_Array(intCurrentRow)
            Else
                Return 0
            End If
        Else
            Return 0
        End If

        Dim keys As String()

        keys = mrw.KeysTEM
        ' This is compared with the string field str(2) under late binding, so the comparison is
        ' numeric. "02" matches 2, and a non-numeric field throws.
        Dim intMarketNo As Short = 0
        ' This also changes the global current segment, so the call has an effect beyond its
        ' return value.
        If isCM Then
            intMarketNo = MKT_EQUITY_VALUE
            gintCurrentSegment = SGT_EQUITY_VALUE

        Else
            intMarketNo = MKT_DERIVATIVE_VALUE
            gintCurrentSegment = SGT_FUTURES_VALUE

        End If

        Dim str As String()
        ' An empty key array gives an upper bound of -1, so the loop is skipped and 0 is returned.
        For i As Short = 0 To CShort(keys.Length - 1)
            ' Each key is split on '^', with the market number in field 2 and the code in field 0.
            ' A key with fewer than three fields throws here. For "1234^X^n", where n equals
            ' intMarketNo, 1234 is returned. The first matching key wins.
            str = keys(i).Split("^"c)
            If str(2) = intMarketNo Then
                Return CInt(str(0))
            End If
        Next
        ' Reached when no key carries the chosen market number. The global segment has still been
        ' changed by then.
        Return 0
    End Function


End Class
