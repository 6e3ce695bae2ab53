Partial Public Class frmChart
    Inherits GUI.cmpForm

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChart))
        Dim Vs2010DefaultMenuStripColorTable1 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable2 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable3 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable4 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable5 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable6 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable7 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable8 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010DefaultMenuStripColorTable9 As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer2 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable1 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer1 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable2 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer3 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable3 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer4 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable4 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer5 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable5 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer6 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable6 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer7 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable7 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer9 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable8 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim Vs2010MenuStripRenderer8 As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        Vs2010DefaultMenuStripColorTable9 = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Me.tbMain = New System.Windows.Forms.ToolStrip
        Me.ImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBarButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton8 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton9 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton10 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton11 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton12 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton13 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton14 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton16 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton17 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton18 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton19 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton20 = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton21 = New System.Windows.Forms.ToolStripButton
        Me.tbView = New System.Windows.Forms.ToolStripDropDownButton
        Me.Mnu2dBar = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu3dBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuSpacer1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu2dLine = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu3dLine = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuSpacer2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu2dArea = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu3dArea = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuSpacer3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu2dStep = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu3dStep = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuSpacer4 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu2dCombo = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu3dCombo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChartTypeCombine = New System.Windows.Forms.ToolStripMenuItem
        Me.tbColor = New System.Windows.Forms.ToolStripDropDownButton
        Me.MnuBackDropcolor = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuWallColor = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuGridColor = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuLegendColor = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuFootnoteColor = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuAxisColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntChartTypeColorSep = New System.Windows.Forms.ToolStripMenuItem
        Me.mntForeColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntBackColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntGridColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntChartColorSep1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntUpTickColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDownTickColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSeriesColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSingleBarColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntChartColorSep2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntGradientTopColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntGradientBottomColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntGradientValueView = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuSaveColors = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuDefaultColors = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlot = New System.Windows.Forms.ToolStripDropDownButton
        Me.MnuChartDataValues = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartLegends = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartLegendMarkers = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuStatLine = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuMean = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuRegression = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnudeviation = New System.Windows.Forms.ToolStripMenuItem
        Me.tbDrawing = New System.Windows.Forms.ToolStripDropDownButton
        Me.MnuBgChartGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuBgChartBorders = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuBgChartShadow = New System.Windows.Forms.ToolStripMenuItem
        Me.mntStylesCandlWidth = New System.Windows.Forms.ToolStripMenuItem
        Me.mntStyles3D = New System.Windows.Forms.ToolStripMenuItem
        Me.mntStylesBar = New System.Windows.Forms.ToolStripMenuItem
        Me.mntBarStnd = New System.Windows.Forms.ToolStripMenuItem
        Me.mntBarCndlStick = New System.Windows.Forms.ToolStripMenuItem
        Me.mntStylesWdCnadles = New System.Windows.Forms.ToolStripMenuItem
        Me.mntStylesDarvasBoxes = New System.Windows.Forms.ToolStripMenuItem
        Me.tbData = New System.Windows.Forms.ToolStripDropDownButton
        Me.mntDataMax = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDataMin = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDataSeriesVal = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDataSetseriesVal = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem18 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntIndVal = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDataSeriesNm = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuDataCustInd = New System.Windows.Forms.ToolStripMenuItem
        Me.tbZoomIn = New System.Windows.Forms.ToolStripButton
        Me.tbZoomOut = New System.Windows.Forms.ToolStripButton
        Me.tbLeftMove = New System.Windows.Forms.ToolStripButton
        Me.tbRightMove = New System.Windows.Forms.ToolStripButton
        Me.MnuChartype = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.MnuChartcolor = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.MnuChartplotoptions = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.MnuChartEffects = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.MnuTechChrtsData = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.cboPriceStyles = New GUI.cmpCombobox(Me.components)
        Me.lblPriceStyle = New System.Windows.Forms.Label
        Me.pnlChart = New GUI.cmpPanel(Me.components)
        Me.lblDataValues = New System.Windows.Forms.Label
        Me.HScroll1 = New System.Windows.Forms.HScrollBar
        Me.StockChartX1 = New AxSTOCKCHARTXLib.AxStockChartX
        Me.pnlChartOptions = New GUI.cmpPanel(Me.components)
        Me.pnlBasicChartOptions = New GUI.cmpPanel(Me.components)
        Me.cboVolChartType = New GUI.cmpCombobox(Me.components)
        Me.cboPriceChartType = New GUI.cmpCombobox(Me.components)
        Me.chkPrice = New System.Windows.Forms.CheckBox
        Me.ChkVolume = New System.Windows.Forms.CheckBox
        Me.btnIndHelp = New System.Windows.Forms.Button
        Me.lblIndicators = New System.Windows.Forms.Label
        Me.cboIndicators = New GUI.cmpCombobox(Me.components)
        Me.MnuTechChartCntxt = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.mntTechCntxtVw = New System.Windows.Forms.ToolStripMenuItem
        Me.mntV1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSemiLog = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtLinera = New System.Windows.Forms.ToolStripMenuItem
        Me.mntView2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtAR = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtAL = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem20 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntVw3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtXG = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtYG = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem21 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSD = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtRDS = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtRM = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtXlbls = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtPnlSep = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtPnlBorders = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtDispTiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtLBox = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtYScale = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtResetYs = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem22 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtCrossHrs = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtDrawing = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtLnDrw = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtTrndLn = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtElipse = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtRect = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSpLns = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtGF = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtFibArcs = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtFibFan = New System.Windows.Forms.ToolStripMenuItem
        Me.mntFibRetrc = New System.Windows.Forms.ToolStripMenuItem
        Me.mntFibTZ = New System.Windows.Forms.ToolStripMenuItem
        Me.mntTrionelvls = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtQuadLns = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtRFReg = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtErrChnls = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem23 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSloidRect = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtHzLn = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSymObj = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtBmpSym = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtTxtObj = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtColor = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtForeclr = New System.Windows.Forms.ToolStripMenuItem
        Me.mntBackClr = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem24 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtGrodClr = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem25 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntUptckColr = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtDwnTckClr = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem26 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSeriesclr = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSnglBarClr = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem27 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtGradientTop = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtGradientBtm = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtGradientValVw = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem28 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSeriesUDClrs = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtStyles = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtCndlWkWdth = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxt3D = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtBar = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtStndBar = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtCndlstick = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtWideCndles = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtDarvasBox = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtData = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtMax = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtMin = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem29 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSeriesVal = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSetseriesVal = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem30 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtIndVal = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtAllSeriesNm = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem31 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtCustInd = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem32 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtZoomin = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem33 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtPrnt = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCntxtSv = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuBasicChartCntxt = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.MnuChartNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartZoomin = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartData = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartShowLegends = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartMarkers = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartGrids = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartBorders = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartShadow = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartMaxDiv = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartRotate = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartStopRotation = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartBgDrop = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartWallColor = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChartSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.MntChartType = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart2DBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart3DBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart2DLine = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart3DLine = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart2DArea = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart3DArea = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart2DStep = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart3DStep = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart2DCombo = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuChart3DCombo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChartCombine = New System.Windows.Forms.ToolStripMenuItem
        Me.dlgchart = New System.Windows.Forms.ColorDialog
        Me.MnuTechChartDrawing = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.mntDrawLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mntTrendLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mntElipse = New System.Windows.Forms.ToolStripMenuItem
        Me.mntRectangle = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSpeedLines = New System.Windows.Forms.ToolStripMenuItem
        Me.mntGannFan = New System.Windows.Forms.ToolStripMenuItem
        Me.mntFibonaccuArcs = New System.Windows.Forms.ToolStripMenuItem
        Me.mntFibonacciFan = New System.Windows.Forms.ToolStripMenuItem
        Me.mntFiboRetracements = New System.Windows.Forms.ToolStripMenuItem
        Me.mntFiboTmZones = New System.Windows.Forms.ToolStripMenuItem
        Me.mnttrioneLevels = New System.Windows.Forms.ToolStripMenuItem
        Me.mntQuadrantLines = New System.Windows.Forms.ToolStripMenuItem
        Me.mntRaffRegression = New System.Windows.Forms.ToolStripMenuItem
        Me.mntErrChannels = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSolidRect = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDrawHorzLines = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDrawSymbolObj = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDrawBMPSymbols = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDrawTxtObj = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuTechChartView = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.mntViewScaleType = New System.Windows.Forms.ToolStripMenuItem
        Me.mntViewSemiLog = New System.Windows.Forms.ToolStripMenuItem
        Me.mntViewLinear = New System.Windows.Forms.ToolStripMenuItem
        Me.mntViewScaleAlignment = New System.Windows.Forms.ToolStripMenuItem
        Me.mntAlignRight = New System.Windows.Forms.ToolStripMenuItem
        Me.mntAlignLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.mntViewGrids = New System.Windows.Forms.ToolStripMenuItem
        Me.mntXGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mntYGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mntScaleDecimal = New System.Windows.Forms.ToolStripMenuItem
        Me.mntRightDrwSpace = New System.Windows.Forms.ToolStripMenuItem
        Me.mntRealtimeMOde = New System.Windows.Forms.ToolStripMenuItem
        Me.mntRecXLables = New System.Windows.Forms.ToolStripMenuItem
        Me.mntPnlSep = New System.Windows.Forms.ToolStripMenuItem
        Me.mntPnlBorders = New System.Windows.Forms.ToolStripMenuItem
        Me.mntDispTitles = New System.Windows.Forms.ToolStripMenuItem
        Me.mntEnblLeftClick = New System.Windows.Forms.ToolStripMenuItem
        Me.mntSetYScale = New System.Windows.Forms.ToolStripMenuItem
        Me.mntResetYScale = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.mntCrossHairs = New System.Windows.Forms.ToolStripMenuItem
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbMain.SuspendLayout()
        Me.pnlChart.SuspendLayout()
        CType(Me.StockChartX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlChartOptions.SuspendLayout()
        Me.pnlBasicChartOptions.SuspendLayout()
        Me.MnuTechChartCntxt.SuspendLayout()
        Me.MnuBasicChartCntxt.SuspendLayout()
        Me.MnuTechChartDrawing.SuspendLayout()
        Me.MnuTechChartView.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbMain
        '
        Me.tbMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.tbMain.ImageList = Me.ImgList
        Me.tbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarButton1, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton2, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton7, Me.ToolBarButton8, Me.ToolBarButton9, Me.ToolBarButton10, Me.ToolBarButton11, Me.ToolBarButton12, Me.ToolBarButton13, Me.ToolBarButton14, Me.ToolBarButton16, Me.ToolBarButton17, Me.ToolBarButton18, Me.ToolBarButton19, Me.ToolBarButton20, Me.ToolBarButton21, Me.tbView, Me.tbColor, Me.tbPlot, Me.tbDrawing, Me.tbData, Me.tbZoomIn, Me.tbZoomOut, Me.tbLeftMove, Me.tbRightMove})
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.Size = New System.Drawing.Size(684, 25)
        Me.tbMain.TabIndex = 0
        '
        'ImgList
        '
        Me.ImgList.ImageStream = CType(resources.GetObject("ImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList.Images.SetKeyName(0, "")
        Me.ImgList.Images.SetKeyName(1, "")
        Me.ImgList.Images.SetKeyName(2, "")
        Me.ImgList.Images.SetKeyName(3, "")
        Me.ImgList.Images.SetKeyName(4, "")
        Me.ImgList.Images.SetKeyName(5, "")
        Me.ImgList.Images.SetKeyName(6, "")
        Me.ImgList.Images.SetKeyName(7, "")
        Me.ImgList.Images.SetKeyName(8, "")
        Me.ImgList.Images.SetKeyName(9, "")
        Me.ImgList.Images.SetKeyName(10, "")
        Me.ImgList.Images.SetKeyName(11, "")
        Me.ImgList.Images.SetKeyName(12, "")
        Me.ImgList.Images.SetKeyName(13, "")
        Me.ImgList.Images.SetKeyName(14, "")
        Me.ImgList.Images.SetKeyName(15, "")
        Me.ImgList.Images.SetKeyName(16, "")
        Me.ImgList.Images.SetKeyName(17, "")
        Me.ImgList.Images.SetKeyName(18, "")
        Me.ImgList.Images.SetKeyName(19, "")
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Name = "ToolBarButton3"
        Me.ToolBarButton3.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Name = "ToolBarButton4"
        Me.ToolBarButton4.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Name = "ToolBarButton2"
        Me.ToolBarButton2.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Name = "ToolBarButton5"
        Me.ToolBarButton5.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Name = "ToolBarButton6"
        Me.ToolBarButton6.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.Name = "ToolBarButton7"
        Me.ToolBarButton7.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton8
        '
        Me.ToolBarButton8.Name = "ToolBarButton8"
        Me.ToolBarButton8.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton9
        '
        Me.ToolBarButton9.Name = "ToolBarButton9"
        Me.ToolBarButton9.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton10
        '
        Me.ToolBarButton10.Name = "ToolBarButton10"
        Me.ToolBarButton10.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton11
        '
        Me.ToolBarButton11.Name = "ToolBarButton11"
        Me.ToolBarButton11.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton12
        '
        Me.ToolBarButton12.Name = "ToolBarButton12"
        Me.ToolBarButton12.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton13
        '
        Me.ToolBarButton13.Name = "ToolBarButton13"
        Me.ToolBarButton13.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton14
        '
        Me.ToolBarButton14.Name = "ToolBarButton14"
        Me.ToolBarButton14.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton16
        '
        Me.ToolBarButton16.Name = "ToolBarButton16"
        Me.ToolBarButton16.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton17
        '
        Me.ToolBarButton17.Name = "ToolBarButton17"
        Me.ToolBarButton17.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton18
        '
        Me.ToolBarButton18.Name = "ToolBarButton18"
        Me.ToolBarButton18.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton19
        '
        Me.ToolBarButton19.Name = "ToolBarButton19"
        Me.ToolBarButton19.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarButton20
        '
        Me.ToolBarButton20.Name = "ToolBarButton20"
        Me.ToolBarButton20.Size = New System.Drawing.Size(23, 22)
        '
        'tbView
        '
        Me.tbView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu2dBar, Me.Mnu3dBar, Me.Mnu2dLine, Me.Mnu3dLine, Me.Mnu2dArea, Me.Mnu3dArea, Me.Mnu2dStep, Me.Mnu3dStep, Me.Mnu2dCombo, Me.Mnu3dCombo, Me.MenuItem10, Me.mnuChartTypeCombine})
        Me.tbView.ImageIndex = 2
        Me.tbView.Name = "tbView"
        Me.tbView.Size = New System.Drawing.Size(29, 22)
        '
        'Mnu2dBar
        '
        Me.Mnu2dBar.Name = "Mnu2dBar"
        Me.Mnu2dBar.Size = New System.Drawing.Size(152, 22)
        Me.Mnu2dBar.Text = "2D BAR"
        '
        'Mnu3dBar
        '
        Me.Mnu3dBar.Name = "Mnu3dBar"
        Me.Mnu3dBar.Size = New System.Drawing.Size(152, 22)
        Me.Mnu3dBar.Text = "3D BAR"
        '
        'MnuSpacer1
        '
        Me.MnuSpacer1.Name = "MnuSpacer1"
        Me.MnuSpacer1.Size = New System.Drawing.Size(152, 22)
        Me.MnuSpacer1.Text = "-"
        '
        'Mnu2dLine
        '
        Me.Mnu2dLine.Name = "Mnu2dLine"
        Me.Mnu2dLine.Size = New System.Drawing.Size(152, 22)
        Me.Mnu2dLine.Text = "2D LINE"
        '
        'Mnu3dLine
        '
        Me.Mnu3dLine.Name = "Mnu3dLine"
        Me.Mnu3dLine.Size = New System.Drawing.Size(152, 22)
        Me.Mnu3dLine.Text = "3D LINE"
        '
        'MnuSpacer2
        '
        Me.MnuSpacer2.Name = "MnuSpacer2"
        Me.MnuSpacer2.Size = New System.Drawing.Size(152, 22)
        Me.MnuSpacer2.Text = "-"
        '
        'Mnu2dArea
        '
        Me.Mnu2dArea.Name = "Mnu2dArea"
        Me.Mnu2dArea.Size = New System.Drawing.Size(152, 22)
        Me.Mnu2dArea.Text = "2D AREA"
        '
        'Mnu3dArea
        '
        Me.Mnu3dArea.Name = "Mnu3dArea"
        Me.Mnu3dArea.Size = New System.Drawing.Size(152, 22)
        Me.Mnu3dArea.Text = "3D AREA"
        '
        'MnuSpacer3
        '
        Me.MnuSpacer3.Name = "MnuSpacer3"
        Me.MnuSpacer3.Size = New System.Drawing.Size(152, 22)
        Me.MnuSpacer3.Text = "-"
        '
        'Mnu2dStep
        '
        Me.Mnu2dStep.Name = "Mnu2dStep"
        Me.Mnu2dStep.Size = New System.Drawing.Size(152, 22)
        Me.Mnu2dStep.Text = "2D STEP"
        '
        'Mnu3dStep
        '
        Me.Mnu3dStep.Name = "Mnu3dStep"
        Me.Mnu3dStep.Size = New System.Drawing.Size(152, 22)
        Me.Mnu3dStep.Text = "3D STEP"
        '
        'MnuSpacer4
        '
        Me.MnuSpacer4.Name = "MnuSpacer4"
        Me.MnuSpacer4.Size = New System.Drawing.Size(152, 22)
        Me.MnuSpacer4.Text = "-"
        '
        'Mnu2dCombo
        '
        Me.Mnu2dCombo.Name = "Mnu2dCombo"
        Me.Mnu2dCombo.Size = New System.Drawing.Size(152, 22)
        Me.Mnu2dCombo.Text = "2D COMBO"
        '
        'Mnu3dCombo
        '
        Me.Mnu3dCombo.Name = "Mnu3dCombo"
        Me.Mnu3dCombo.Size = New System.Drawing.Size(152, 22)
        Me.Mnu3dCombo.Text = "3D COMBO"
        '
        'MenuItem10
        '
        Me.MenuItem10.Name = "MenuItem10"
        Me.MenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem10.Text = "-"
        '
        'mnuChartTypeCombine
        '
        Me.mnuChartTypeCombine.Enabled = False
        Me.mnuChartTypeCombine.Name = "mnuChartTypeCombine"
        Me.mnuChartTypeCombine.Size = New System.Drawing.Size(152, 22)
        Me.mnuChartTypeCombine.Text = "Combinational"
        '
        'tbColor
        '
        Me.tbColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuBackDropcolor, Me.MnuWallColor, Me.MnuGridColor, Me.MenuItem12, Me.MnuLegendColor, Me.MnuFootnoteColor, Me.MnuAxisColor, Me.mntForeColor, Me.mntBackColor, Me.mntGridColor, Me.mntUpTickColor, Me.mntDownTickColor, Me.mntSeriesColor, Me.mntSingleBarColor, Me.mntGradientTopColor, Me.mntGradientBottomColor, Me.mntGradientValueView, Me.MnuSaveColors, Me.MnuDefaultColors})
        Me.tbColor.ImageIndex = 12
        Me.tbColor.Name = "tbColor"
        Me.tbColor.Size = New System.Drawing.Size(29, 22)
        '
        'MnuBackDropcolor
        '
        Me.MnuBackDropcolor.Name = "MnuBackDropcolor"
        Me.MnuBackDropcolor.Size = New System.Drawing.Size(197, 22)
        Me.MnuBackDropcolor.Text = "Change Backdrop Color"
        '
        'MnuWallColor
        '
        Me.MnuWallColor.Name = "MnuWallColor"
        Me.MnuWallColor.Size = New System.Drawing.Size(197, 22)
        Me.MnuWallColor.Text = "Change Wall Color"
        '
        'MnuGridColor
        '
        Me.MnuGridColor.Name = "MnuGridColor"
        Me.MnuGridColor.Size = New System.Drawing.Size(197, 22)
        Me.MnuGridColor.Text = "Change Grids Color"
        '
        'MenuItem12
        '
        Me.MenuItem12.Name = "MenuItem12"
        Me.MenuItem12.Size = New System.Drawing.Size(197, 22)
        Me.MenuItem12.Text = "-"
        '
        'MnuLegendColor
        '
        Me.MnuLegendColor.Name = "MnuLegendColor"
        Me.MnuLegendColor.Size = New System.Drawing.Size(197, 22)
        Me.MnuLegendColor.Text = "Change Legend Color"
        '
        'MnuFootnoteColor
        '
        Me.MnuFootnoteColor.Name = "MnuFootnoteColor"
        Me.MnuFootnoteColor.Size = New System.Drawing.Size(197, 22)
        Me.MnuFootnoteColor.Text = "Change Footnote Color"
        '
        'MnuAxisColor
        '
        Me.MnuAxisColor.Name = "MnuAxisColor"
        Me.MnuAxisColor.Size = New System.Drawing.Size(197, 22)
        Me.MnuAxisColor.Text = "Change Axis Color"
        '
        'mntChartTypeColorSep
        '
        Me.mntChartTypeColorSep.Name = "mntChartTypeColorSep"
        Me.mntChartTypeColorSep.Size = New System.Drawing.Size(197, 22)
        Me.mntChartTypeColorSep.Text = "-"
        Me.mntChartTypeColorSep.Visible = False
        '
        'mntForeColor
        '
        Me.mntForeColor.Name = "mntForeColor"
        Me.mntForeColor.Size = New System.Drawing.Size(197, 22)
        Me.mntForeColor.Text = "Fore Color"
        Me.mntForeColor.Visible = False
        '
        'mntBackColor
        '
        Me.mntBackColor.Name = "mntBackColor"
        Me.mntBackColor.Size = New System.Drawing.Size(197, 22)
        Me.mntBackColor.Text = "Back Color"
        Me.mntBackColor.Visible = False
        '
        'mntGridColor
        '
        Me.mntGridColor.Name = "mntGridColor"
        Me.mntGridColor.Size = New System.Drawing.Size(197, 22)
        Me.mntGridColor.Text = "Grid Color"
        Me.mntGridColor.Visible = False
        '
        'mntChartColorSep1
        '
        Me.mntChartColorSep1.Name = "mntChartColorSep1"
        Me.mntChartColorSep1.Size = New System.Drawing.Size(197, 22)
        Me.mntChartColorSep1.Text = "-"
        Me.mntChartColorSep1.Visible = False
        '
        'mntUpTickColor
        '
        Me.mntUpTickColor.Name = "mntUpTickColor"
        Me.mntUpTickColor.Size = New System.Drawing.Size(197, 22)
        Me.mntUpTickColor.Text = "Up Tick Color"
        Me.mntUpTickColor.Visible = False
        '
        'mntDownTickColor
        '
        Me.mntDownTickColor.Name = "mntDownTickColor"
        Me.mntDownTickColor.Size = New System.Drawing.Size(197, 22)
        Me.mntDownTickColor.Text = "Down Tick Color"
        Me.mntDownTickColor.Visible = False
        '
        'mntSeriesColor
        '
        Me.mntSeriesColor.Name = "mntSeriesColor"
        Me.mntSeriesColor.Size = New System.Drawing.Size(197, 22)
        Me.mntSeriesColor.Text = "Series Color"
        Me.mntSeriesColor.Visible = False
        '
        'mntSingleBarColor
        '
        Me.mntSingleBarColor.Name = "mntSingleBarColor"
        Me.mntSingleBarColor.Size = New System.Drawing.Size(197, 22)
        Me.mntSingleBarColor.Text = "Single Bar Color"
        Me.mntSingleBarColor.Visible = False
        '
        'mntChartColorSep2
        '
        Me.mntChartColorSep2.Name = "mntChartColorSep2"
        Me.mntChartColorSep2.Size = New System.Drawing.Size(197, 22)
        Me.mntChartColorSep2.Text = "-"
        Me.mntChartColorSep2.Visible = False
        '
        'mntGradientTopColor
        '
        Me.mntGradientTopColor.Name = "mntGradientTopColor"
        Me.mntGradientTopColor.Size = New System.Drawing.Size(197, 22)
        Me.mntGradientTopColor.Text = "Gradient Top "
        Me.mntGradientTopColor.Visible = False
        '
        'mntGradientBottomColor
        '
        Me.mntGradientBottomColor.Name = "mntGradientBottomColor"
        Me.mntGradientBottomColor.Size = New System.Drawing.Size(197, 22)
        Me.mntGradientBottomColor.Text = "Gradient Bottom"
        Me.mntGradientBottomColor.Visible = False
        '
        'mntGradientValueView
        '
        Me.mntGradientValueView.Name = "mntGradientValueView"
        Me.mntGradientValueView.Size = New System.Drawing.Size(197, 22)
        Me.mntGradientValueView.Text = "Gradiient Value View"
        Me.mntGradientValueView.Visible = False
        '
        'MenuItem13
        '
        Me.MenuItem13.Name = "MenuItem13"
        Me.MenuItem13.Size = New System.Drawing.Size(197, 22)
        Me.MenuItem13.Text = "-"
        '
        'MnuSaveColors
        '
        Me.MnuSaveColors.Name = "MnuSaveColors"
        Me.MnuSaveColors.Size = New System.Drawing.Size(197, 22)
        Me.MnuSaveColors.Text = "Save Color Settings"
        '
        'MnuDefaultColors
        '
        Me.MnuDefaultColors.Name = "MnuDefaultColors"
        Me.MnuDefaultColors.Size = New System.Drawing.Size(197, 22)
        Me.MnuDefaultColors.Text = "Default Color Settings"
        '
        'tbPlot
        '
        Me.tbPlot.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuChartDataValues, Me.MnuChartLegends, Me.MnuChartLegendMarkers, Me.MenuItem14, Me.MnuStatLine})
        Me.tbPlot.ImageIndex = 8
        Me.tbPlot.Name = "tbPlot"
        Me.tbPlot.Size = New System.Drawing.Size(29, 22)
        Me.tbPlot.ToolTipText = "Chart Plot Options"
        '
        'MnuChartDataValues
        '
        Me.MnuChartDataValues.Name = "MnuChartDataValues"
        Me.MnuChartDataValues.Size = New System.Drawing.Size(226, 22)
        Me.MnuChartDataValues.Text = "Show/Hide Chart Data values"
        '
        'MnuChartLegends
        '
        Me.MnuChartLegends.Name = "MnuChartLegends"
        Me.MnuChartLegends.Size = New System.Drawing.Size(226, 22)
        Me.MnuChartLegends.Text = "Show/Hide Chart Legends"
        '
        'MnuChartLegendMarkers
        '
        Me.MnuChartLegendMarkers.Name = "MnuChartLegendMarkers"
        Me.MnuChartLegendMarkers.Size = New System.Drawing.Size(226, 22)
        Me.MnuChartLegendMarkers.Text = "Show/Hide Legend Markers"
        '
        'MenuItem14
        '
        Me.MenuItem14.Name = "MenuItem14"
        Me.MenuItem14.Size = New System.Drawing.Size(226, 22)
        Me.MenuItem14.Text = "-"
        '
        'MnuStatLine
        '
        Me.MnuStatLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMean, Me.MnuRegression, Me.Mnudeviation})
        Me.MnuStatLine.Name = "MnuStatLine"
        Me.MnuStatLine.Size = New System.Drawing.Size(226, 22)
        Me.MnuStatLine.Text = "StatLine"
        '
        'MnuMean
        '
        Me.MnuMean.Name = "MnuMean"
        Me.MnuMean.Size = New System.Drawing.Size(192, 22)
        Me.MnuMean.Text = "Show/Hide Mean"
        '
        'MnuRegression
        '
        Me.MnuRegression.Name = "MnuRegression"
        Me.MnuRegression.Size = New System.Drawing.Size(192, 22)
        Me.MnuRegression.Text = "Show/Hide Regression"
        '
        'Mnudeviation
        '
        Me.Mnudeviation.Name = "Mnudeviation"
        Me.Mnudeviation.Size = New System.Drawing.Size(192, 22)
        Me.Mnudeviation.Text = "Show/Hide Deviation"
        '
        'tbDrawing
        '
        Me.tbDrawing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuBgChartGrid, Me.MnuBgChartBorders, Me.MnuBgChartShadow, Me.mntStylesCandlWidth, Me.mntStyles3D, Me.mntStylesBar, Me.mntStylesWdCnadles, Me.mntStylesDarvasBoxes})
        Me.tbDrawing.ImageIndex = 10
        Me.tbDrawing.Name = "tbDrawing"
        Me.tbDrawing.Size = New System.Drawing.Size(29, 22)
        '
        'MnuBgChartGrid
        '
        Me.MnuBgChartGrid.Name = "MnuBgChartGrid"
        Me.MnuBgChartGrid.Size = New System.Drawing.Size(266, 22)
        Me.MnuBgChartGrid.Text = "Show/Hide Background Chart Grid"
        '
        'MnuBgChartBorders
        '
        Me.MnuBgChartBorders.Name = "MnuBgChartBorders"
        Me.MnuBgChartBorders.Size = New System.Drawing.Size(266, 22)
        Me.MnuBgChartBorders.Text = "Show/Hide Background Chart Borders"
        '
        'MnuBgChartShadow
        '
        Me.MnuBgChartShadow.Name = "MnuBgChartShadow"
        Me.MnuBgChartShadow.Size = New System.Drawing.Size(266, 22)
        Me.MnuBgChartShadow.Text = "Show/Hide Background Chart Shadow"
        '
        'mntStylesCandlWidth
        '
        Me.mntStylesCandlWidth.Name = "mntStylesCandlWidth"
        Me.mntStylesCandlWidth.Size = New System.Drawing.Size(266, 22)
        Me.mntStylesCandlWidth.Text = "Candle wick width"
        '
        'mntStyles3D
        '
        Me.mntStyles3D.Checked = True
        Me.mntStyles3D.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntStyles3D.Name = "mntStyles3D"
        Me.mntStyles3D.Size = New System.Drawing.Size(266, 22)
        Me.mntStyles3D.Text = "Three D Style"
        '
        'mntStylesBar
        '
        Me.mntStylesBar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntBarStnd, Me.mntBarCndlStick})
        Me.mntStylesBar.Name = "mntStylesBar"
        Me.mntStylesBar.Size = New System.Drawing.Size(266, 22)
        Me.mntStylesBar.Text = "Bar Style"
        '
        'mntBarStnd
        '
        Me.mntBarStnd.Name = "mntBarStnd"
        Me.mntBarStnd.Size = New System.Drawing.Size(139, 22)
        Me.mntBarStnd.Text = "Standard"
        '
        'mntBarCndlStick
        '
        Me.mntBarCndlStick.Checked = True
        Me.mntBarCndlStick.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntBarCndlStick.Name = "mntBarCndlStick"
        Me.mntBarCndlStick.Size = New System.Drawing.Size(139, 22)
        Me.mntBarCndlStick.Text = "Candlestick"
        '
        'mntStylesWdCnadles
        '
        Me.mntStylesWdCnadles.Name = "mntStylesWdCnadles"
        Me.mntStylesWdCnadles.Size = New System.Drawing.Size(266, 22)
        Me.mntStylesWdCnadles.Text = "Show Wide Candles"
        '
        'mntStylesDarvasBoxes
        '
        Me.mntStylesDarvasBoxes.Name = "mntStylesDarvasBoxes"
        Me.mntStylesDarvasBoxes.Size = New System.Drawing.Size(266, 22)
        Me.mntStylesDarvasBoxes.Text = "Display Darvas Boxes"
        '
        'tbData
        '
        Me.tbData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntDataMax, Me.mntDataMin, Me.MenuItem17, Me.mntDataSeriesVal, Me.mntDataSetseriesVal, Me.MenuItem18, Me.mntIndVal, Me.mntDataSeriesNm, Me.MenuItem19, Me.MnuDataCustInd})
        Me.tbData.ImageIndex = 19
        Me.tbData.Name = "tbData"
        Me.tbData.Size = New System.Drawing.Size(29, 22)
        '
        'mntDataMax
        '
        Me.mntDataMax.Name = "mntDataMax"
        Me.mntDataMax.Size = New System.Drawing.Size(189, 22)
        Me.mntDataMax.Text = "Get Max Value"
        '
        'mntDataMin
        '
        Me.mntDataMin.Name = "mntDataMin"
        Me.mntDataMin.Size = New System.Drawing.Size(189, 22)
        Me.mntDataMin.Text = "Get Min Value"
        '
        'MenuItem17
        '
        Me.MenuItem17.Name = "MenuItem17"
        Me.MenuItem17.Size = New System.Drawing.Size(189, 22)
        Me.MenuItem17.Text = "-"
        '
        'mntDataSeriesVal
        '
        Me.mntDataSeriesVal.Name = "mntDataSeriesVal"
        Me.mntDataSeriesVal.Size = New System.Drawing.Size(189, 22)
        Me.mntDataSeriesVal.Text = "Get Series Value"
        '
        'mntDataSetseriesVal
        '
        Me.mntDataSetseriesVal.Name = "mntDataSetseriesVal"
        Me.mntDataSetseriesVal.Size = New System.Drawing.Size(189, 22)
        Me.mntDataSetseriesVal.Text = "Set Series Value"
        '
        'MenuItem18
        '
        Me.MenuItem18.Name = "MenuItem18"
        Me.MenuItem18.Size = New System.Drawing.Size(189, 22)
        Me.MenuItem18.Text = "-"
        '
        'mntIndVal
        '
        Me.mntIndVal.Name = "mntIndVal"
        Me.mntIndVal.Size = New System.Drawing.Size(189, 22)
        Me.mntIndVal.Text = "Get Indicator Value"
        '
        'mntDataSeriesNm
        '
        Me.mntDataSeriesNm.Name = "mntDataSeriesNm"
        Me.mntDataSeriesNm.Size = New System.Drawing.Size(189, 22)
        Me.mntDataSeriesNm.Text = "Get All Series names"
        '
        'MenuItem19
        '
        Me.MenuItem19.Name = "MenuItem19"
        Me.MenuItem19.Size = New System.Drawing.Size(189, 22)
        Me.MenuItem19.Text = "-"
        '
        'MnuDataCustInd
        '
        Me.MnuDataCustInd.Name = "MnuDataCustInd"
        Me.MnuDataCustInd.Size = New System.Drawing.Size(189, 22)
        Me.MnuDataCustInd.Text = "Add Custom Indicator"
        '
        'tbZoomIn
        '
        Me.tbZoomIn.ImageIndex = 16
        Me.tbZoomIn.Name = "tbZoomIn"
        Me.tbZoomIn.Size = New System.Drawing.Size(23, 22)
        Me.tbZoomIn.Tag = "2"
        '
        'tbZoomOut
        '
        Me.tbZoomOut.ImageIndex = 17
        Me.tbZoomOut.Name = "tbZoomOut"
        Me.tbZoomOut.Size = New System.Drawing.Size(23, 22)
        Me.tbZoomOut.Tag = "3"
        '
        'tbLeftMove
        '
        Me.tbLeftMove.ImageIndex = 18
        Me.tbLeftMove.Name = "tbLeftMove"
        Me.tbLeftMove.Size = New System.Drawing.Size(23, 22)
        Me.tbLeftMove.Tag = "4"
        '
        'tbRightMove
        '
        Me.tbRightMove.ImageIndex = 14
        Me.tbRightMove.Name = "tbRightMove"
        Me.tbRightMove.Size = New System.Drawing.Size(23, 22)
        Me.tbRightMove.Tag = "5"
        '
        'MnuChartype
        '
        Me.MnuChartype.Name = "MnuChartype"
        Vs2010DefaultMenuStripColorTable1.Name = ""
        Vs2010MenuStripRenderer2.ColorTable = Vs2010DefaultMenuStripColorTable1
        Vs2010MenuStripRenderer2.RoundedEdges = True
        Me.MnuChartype.Renderer = Vs2010MenuStripRenderer2
        Me.MnuChartype.Size = New System.Drawing.Size(61, 4)
        '
        'MnuChartcolor
        '
        Me.MnuChartcolor.Name = "MnuChartcolor"
        Vs2010DefaultMenuStripColorTable2.Name = ""
        Vs2010MenuStripRenderer1.ColorTable = Vs2010DefaultMenuStripColorTable2
        Vs2010MenuStripRenderer1.RoundedEdges = True
        Me.MnuChartcolor.Renderer = Vs2010MenuStripRenderer1
        Me.MnuChartcolor.Size = New System.Drawing.Size(61, 4)
        '
        'MnuChartplotoptions
        '
        Me.MnuChartplotoptions.Name = "MnuChartplotoptions"
        Vs2010DefaultMenuStripColorTable3.Name = ""
        Vs2010MenuStripRenderer3.ColorTable = Vs2010DefaultMenuStripColorTable3
        Vs2010MenuStripRenderer3.RoundedEdges = True
        Me.MnuChartplotoptions.Renderer = Vs2010MenuStripRenderer3
        Me.MnuChartplotoptions.Size = New System.Drawing.Size(61, 4)
        '
        'MnuChartEffects
        '
        Me.MnuChartEffects.Name = "MnuChartEffects"
        Vs2010DefaultMenuStripColorTable4.Name = ""
        Vs2010MenuStripRenderer4.ColorTable = Vs2010DefaultMenuStripColorTable4
        Vs2010MenuStripRenderer4.RoundedEdges = True
        Me.MnuChartEffects.Renderer = Vs2010MenuStripRenderer4
        Me.MnuChartEffects.Size = New System.Drawing.Size(61, 4)
        '
        'MnuTechChrtsData
        '
        Me.MnuTechChrtsData.Name = "MnuTechChrtsData"
        Vs2010DefaultMenuStripColorTable5.Name = ""
        Vs2010MenuStripRenderer5.ColorTable = Vs2010DefaultMenuStripColorTable5
        Vs2010MenuStripRenderer5.RoundedEdges = True
        Me.MnuTechChrtsData.Renderer = Vs2010MenuStripRenderer5
        Me.MnuTechChrtsData.Size = New System.Drawing.Size(61, 4)
        '
        'cboPriceStyles
        '
        Me.cboPriceStyles.BackColor = System.Drawing.Color.White
        Me.cboPriceStyles.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPriceStyles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceStyles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboPriceStyles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboPriceStyles.ItemHeight = 13
        Me.cboPriceStyles.Location = New System.Drawing.Point(74, 1)
        Me.cboPriceStyles.Name = "cboPriceStyles"
        Me.cboPriceStyles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPriceStyles.Size = New System.Drawing.Size(120, 21)
        Me.cboPriceStyles.TabIndex = 0
        '
        'lblPriceStyle
        '
        Me.lblPriceStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lblPriceStyle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblPriceStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceStyle.Location = New System.Drawing.Point(2, 3)
        Me.lblPriceStyle.Name = "lblPriceStyle"
        Me.lblPriceStyle.Size = New System.Drawing.Size(74, 17)
        Me.lblPriceStyle.TabIndex = 1000
        Me.lblPriceStyle.Text = " Price Styles- "
        '
        'pnlChart
        '
        Me.pnlChart.BackColor = System.Drawing.SystemColors.Control
        Me.pnlChart.Controls.Add(Me.lblDataValues)
        Me.pnlChart.Controls.Add(Me.HScroll1)
        Me.pnlChart.Controls.Add(Me.StockChartX1)
        Me.pnlChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlChart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlChart.Location = New System.Drawing.Point(0, 25)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(684, 269)
        Me.pnlChart.SkipBackColorOverride = False
        Me.pnlChart.TabIndex = 7
        '
        'lblDataValues
        '
        Me.lblDataValues.AutoSize = True
        Me.lblDataValues.BackColor = System.Drawing.Color.White
        Me.lblDataValues.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataValues.ForeColor = System.Drawing.Color.Red
        Me.lblDataValues.Location = New System.Drawing.Point(11, 8)
        Me.lblDataValues.Name = "lblDataValues"
        Me.lblDataValues.Size = New System.Drawing.Size(0, 13)
        Me.lblDataValues.TabIndex = 21
        Me.lblDataValues.Visible = False
        '
        'HScroll1
        '
        Me.HScroll1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScroll1.Location = New System.Drawing.Point(0, 252)
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(684, 17)
        Me.HScroll1.TabIndex = 0
        Me.HScroll1.Visible = False
        '
        'StockChartX1
        '
        Me.StockChartX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StockChartX1.Enabled = True
        Me.StockChartX1.Location = New System.Drawing.Point(0, 0)
        Me.StockChartX1.Margin = New System.Windows.Forms.Padding(2)
        Me.StockChartX1.Name = "StockChartX1"
        Me.StockChartX1.OcxState = CType(resources.GetObject("StockChartX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StockChartX1.Size = New System.Drawing.Size(684, 269)
        Me.StockChartX1.TabIndex = 22
        '
        'pnlChartOptions
        '
        Me.pnlChartOptions.BackColor = System.Drawing.SystemColors.Control
        Me.pnlChartOptions.Controls.Add(Me.btnIndHelp)
        Me.pnlChartOptions.Controls.Add(Me.lblIndicators)
        Me.pnlChartOptions.Controls.Add(Me.cboIndicators)
        Me.pnlChartOptions.Controls.Add(Me.cboPriceStyles)
        Me.pnlChartOptions.Controls.Add(Me.lblPriceStyle)
        Me.pnlChartOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlChartOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlChartOptions.Location = New System.Drawing.Point(4, 0)
        Me.pnlChartOptions.Name = "pnlChartOptions"
        Me.pnlChartOptions.Size = New System.Drawing.Size(455, 23)
        Me.pnlChartOptions.SkipBackColorOverride = False
        Me.pnlChartOptions.TabIndex = 0
        '
        'pnlBasicChartOptions
        '
        Me.pnlBasicChartOptions.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBasicChartOptions.Controls.Add(Me.cboVolChartType)
        Me.pnlBasicChartOptions.Controls.Add(Me.cboPriceChartType)
        Me.pnlBasicChartOptions.Controls.Add(Me.chkPrice)
        Me.pnlBasicChartOptions.Controls.Add(Me.ChkVolume)
        Me.pnlBasicChartOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlBasicChartOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlBasicChartOptions.Location = New System.Drawing.Point(200, 1)
        Me.pnlBasicChartOptions.Name = "pnlBasicChartOptions"
        Me.pnlBasicChartOptions.Size = New System.Drawing.Size(251, 22)
        Me.pnlBasicChartOptions.SkipBackColorOverride = False
        Me.pnlBasicChartOptions.TabIndex = 1
        '
        'cboVolChartType
        '
        Me.cboVolChartType.BackColor = System.Drawing.Color.White
        Me.cboVolChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVolChartType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboVolChartType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboVolChartType.Items.AddRange(New Object() {"3D Bar", "2D Bar", "3DHorizontalBar", "2DHorizontalBar", "3DClusterBar", "3D Line", "2D Line", "3D Area", "2D Area", "3D Step", "2D Step"})
        Me.cboVolChartType.Location = New System.Drawing.Point(172, 1)
        Me.cboVolChartType.Name = "cboVolChartType"
        Me.cboVolChartType.Size = New System.Drawing.Size(69, 21)
        Me.cboVolChartType.TabIndex = 6
        '
        'cboPriceChartType
        '
        Me.cboPriceChartType.BackColor = System.Drawing.Color.White
        Me.cboPriceChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceChartType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboPriceChartType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboPriceChartType.Items.AddRange(New Object() {"3D Bar", "2D Bar", "3DHorizontalBar", "2DHorizontalBar", "3DClusterBar", "3D Line", "2D Line", "3D Area", "2D Area", "3D Step", "2D Step"})
        Me.cboPriceChartType.Location = New System.Drawing.Point(46, 1)
        Me.cboPriceChartType.Name = "cboPriceChartType"
        Me.cboPriceChartType.Size = New System.Drawing.Size(66, 21)
        Me.cboPriceChartType.TabIndex = 4
        '
        'chkPrice
        '
        Me.chkPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.chkPrice.Checked = True
        Me.chkPrice.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrice.Location = New System.Drawing.Point(-1, 3)
        Me.chkPrice.Name = "chkPrice"
        Me.chkPrice.Size = New System.Drawing.Size(50, 17)
        Me.chkPrice.TabIndex = 3
        Me.chkPrice.Text = "Price"
        Me.chkPrice.Visible = False
        Me.chkPrice.UseVisualStyleBackColor = False
        '
        'ChkVolume
        '
        Me.ChkVolume.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ChkVolume.Checked = True
        Me.ChkVolume.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkVolume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkVolume.Location = New System.Drawing.Point(113, 3)
        Me.ChkVolume.Name = "ChkVolume"
        Me.ChkVolume.Size = New System.Drawing.Size(63, 16)
        Me.ChkVolume.TabIndex = 5
        Me.ChkVolume.Text = "Volume"
        Me.ChkVolume.Visible = False
        Me.ChkVolume.UseVisualStyleBackColor = False
        '
        'btnIndHelp
        '
        Me.btnIndHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIndHelp.ImageIndex = 15
        Me.btnIndHelp.ImageList = Me.ImgList
        Me.btnIndHelp.Location = New System.Drawing.Point(424, 3)
        Me.btnIndHelp.Name = "btnIndHelp"
        Me.btnIndHelp.Size = New System.Drawing.Size(25, 19)
        Me.btnIndHelp.TabIndex = 2
        '
        'lblIndicators
        '
        Me.lblIndicators.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lblIndicators.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblIndicators.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndicators.Location = New System.Drawing.Point(200, 3)
        Me.lblIndicators.Name = "lblIndicators"
        Me.lblIndicators.Size = New System.Drawing.Size(70, 17)
        Me.lblIndicators.TabIndex = 1000
        Me.lblIndicators.Text = " Indicators - "
        '
        'cboIndicators
        '
        Me.cboIndicators.BackColor = System.Drawing.Color.White
        Me.cboIndicators.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboIndicators.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndicators.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboIndicators.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboIndicators.ItemHeight = 13
        Me.cboIndicators.Location = New System.Drawing.Point(270, 2)
        Me.cboIndicators.Name = "cboIndicators"
        Me.cboIndicators.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboIndicators.Size = New System.Drawing.Size(155, 21)
        Me.cboIndicators.TabIndex = 1
        '
        'MnuTechChartCntxt
        '
        Me.MnuTechChartCntxt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntTechCntxtVw, Me.mntCntxtDrawing, Me.mntCntxtColor, Me.mntCntxtStyles, Me.mntCntxtData, Me.mntCntxtZoom, Me.mntCntxtPrnt, Me.mntCntxtSv})
        Me.MnuTechChartCntxt.Name = "MnuTechChartCntxt"
        Vs2010DefaultMenuStripColorTable6.Name = ""
        Vs2010MenuStripRenderer6.ColorTable = Vs2010DefaultMenuStripColorTable6
        Vs2010MenuStripRenderer6.RoundedEdges = True
        Me.MnuTechChartCntxt.Renderer = Vs2010MenuStripRenderer6
        Me.MnuTechChartCntxt.Size = New System.Drawing.Size(155, 224)
        '
        'mntTechCntxtVw
        '
        Me.mntTechCntxtVw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntV1, Me.mntView2, Me.mntVw3, Me.mntCntxtSD, Me.mntCntxtRDS, Me.mntCntxtRM, Me.mntCntxtXlbls, Me.mntCntxtPnlSep, Me.mntCntxtPnlBorders, Me.mntCntxtDispTiles, Me.mntCntxtLBox, Me.mntCntxtYScale, Me.mntCntxtResetYs, Me.mntCntxtCrossHrs})
        Me.mntTechCntxtVw.Name = "mntTechCntxtVw"
        Me.mntTechCntxtVw.Size = New System.Drawing.Size(154, 22)
        Me.mntTechCntxtVw.Text = "&View"
        '
        'mntV1
        '
        Me.mntV1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtSemiLog, Me.mntCntxtLinera})
        Me.mntV1.Name = "mntV1"
        Me.mntV1.Size = New System.Drawing.Size(209, 22)
        Me.mntV1.Text = "&Scale Type"
        '
        'mntCntxtSemiLog
        '
        Me.mntCntxtSemiLog.Name = "mntCntxtSemiLog"
        Me.mntCntxtSemiLog.Size = New System.Drawing.Size(128, 22)
        Me.mntCntxtSemiLog.Text = "&Semi-Log"
        '
        'mntCntxtLinera
        '
        Me.mntCntxtLinera.Checked = True
        Me.mntCntxtLinera.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntCntxtLinera.Name = "mntCntxtLinera"
        Me.mntCntxtLinera.Size = New System.Drawing.Size(128, 22)
        Me.mntCntxtLinera.Text = "&Linear"
        '
        'mntView2
        '
        Me.mntView2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtAR, Me.mntCntxtAL})
        Me.mntView2.Name = "mntView2"
        Me.mntView2.Size = New System.Drawing.Size(209, 22)
        Me.mntView2.Text = "Scale &Alignment"
        '
        'mntCntxtAR
        '
        Me.mntCntxtAR.Checked = True
        Me.mntCntxtAR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntCntxtAR.Name = "mntCntxtAR"
        Me.mntCntxtAR.Size = New System.Drawing.Size(136, 22)
        Me.mntCntxtAR.Text = "Align &Right"
        '
        'mntCntxtAL
        '
        Me.mntCntxtAL.Name = "mntCntxtAL"
        Me.mntCntxtAL.Size = New System.Drawing.Size(136, 22)
        Me.mntCntxtAL.Text = "Align &Left"
        '
        'MenuItem20
        '
        Me.MenuItem20.Name = "MenuItem20"
        Me.MenuItem20.Size = New System.Drawing.Size(209, 22)
        Me.MenuItem20.Text = "-"
        '
        'mntVw3
        '
        Me.mntVw3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtXG, Me.mntCntxtYG})
        Me.mntVw3.Name = "mntVw3"
        Me.mntVw3.Size = New System.Drawing.Size(209, 22)
        Me.mntVw3.Text = "&Grids"
        '
        'mntCntxtXG
        '
        Me.mntCntxtXG.Name = "mntCntxtXG"
        Me.mntCntxtXG.Size = New System.Drawing.Size(142, 22)
        Me.mntCntxtXG.Text = "Show &X Grid"
        '
        'mntCntxtYG
        '
        Me.mntCntxtYG.Checked = True
        Me.mntCntxtYG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntCntxtYG.Name = "mntCntxtYG"
        Me.mntCntxtYG.Size = New System.Drawing.Size(142, 22)
        Me.mntCntxtYG.Text = "Show &Y Grid"
        '
        'MenuItem21
        '
        Me.MenuItem21.Name = "MenuItem21"
        Me.MenuItem21.Size = New System.Drawing.Size(209, 22)
        Me.MenuItem21.Text = "-"
        '
        'mntCntxtSD
        '
        Me.mntCntxtSD.Name = "mntCntxtSD"
        Me.mntCntxtSD.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtSD.Text = "Scale &Decimals"
        '
        'mntCntxtRDS
        '
        Me.mntCntxtRDS.Name = "mntCntxtRDS"
        Me.mntCntxtRDS.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtRDS.Text = "&Right Drawing Space"
        '
        'mntCntxtRM
        '
        Me.mntCntxtRM.Name = "mntCntxtRM"
        Me.mntCntxtRM.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtRM.Text = "Real&time Mode"
        '
        'mntCntxtXlbls
        '
        Me.mntCntxtXlbls.Name = "mntCntxtXlbls"
        Me.mntCntxtXlbls.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtXlbls.Text = "Show Records for X labels"
        '
        'mntCntxtPnlSep
        '
        Me.mntCntxtPnlSep.Name = "mntCntxtPnlSep"
        Me.mntCntxtPnlSep.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtPnlSep.Text = "&Panel Seperators"
        '
        'mntCntxtPnlBorders
        '
        Me.mntCntxtPnlBorders.Name = "mntCntxtPnlBorders"
        Me.mntCntxtPnlBorders.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtPnlBorders.Text = "Panel &Borders"
        '
        'mntCntxtDispTiles
        '
        Me.mntCntxtDispTiles.Checked = True
        Me.mntCntxtDispTiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntCntxtDispTiles.Name = "mntCntxtDispTiles"
        Me.mntCntxtDispTiles.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtDispTiles.Text = "Display Titles"
        '
        'mntCntxtLBox
        '
        Me.mntCntxtLBox.Checked = True
        Me.mntCntxtLBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntCntxtLBox.Name = "mntCntxtLBox"
        Me.mntCntxtLBox.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtLBox.Text = "&Enable Left Click Box"
        '
        'mntCntxtYScale
        '
        Me.mntCntxtYScale.Name = "mntCntxtYScale"
        Me.mntCntxtYScale.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtYScale.Text = "Set &Y Scale"
        '
        'mntCntxtResetYs
        '
        Me.mntCntxtResetYs.Name = "mntCntxtResetYs"
        Me.mntCntxtResetYs.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtResetYs.Text = "Reset Y Scale"
        '
        'MenuItem22
        '
        Me.MenuItem22.Name = "MenuItem22"
        Me.MenuItem22.Size = New System.Drawing.Size(209, 22)
        Me.MenuItem22.Text = "-"
        '
        'mntCntxtCrossHrs
        '
        Me.mntCntxtCrossHrs.Name = "mntCntxtCrossHrs"
        Me.mntCntxtCrossHrs.Size = New System.Drawing.Size(209, 22)
        Me.mntCntxtCrossHrs.Text = "Show Crosshairs"
        '
        'mntCntxtDrawing
        '
        Me.mntCntxtDrawing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtLnDrw, Me.mntCntxtHzLn, Me.mntCntxtSymObj, Me.mntCntxtBmpSym, Me.mntCntxtTxtObj})
        Me.mntCntxtDrawing.Name = "mntCntxtDrawing"
        Me.mntCntxtDrawing.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtDrawing.Text = "&Drawing"
        '
        'mntCntxtLnDrw
        '
        Me.mntCntxtLnDrw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtTrndLn, Me.mntCntxtElipse, Me.mntCntxtRect, Me.mntCntxtSpLns, Me.mntCntxtGF, Me.mntCntxtFibArcs, Me.mntCntxtFibFan, Me.mntFibRetrc, Me.mntFibTZ, Me.mntTrionelvls, Me.mntCntxtQuadLns, Me.mntCntxtRFReg, Me.mntCntxtErrChnls, Me.MenuItem23, Me.mntSloidRect})
        Me.mntCntxtLnDrw.Name = "mntCntxtLnDrw"
        Me.mntCntxtLnDrw.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtLnDrw.Text = "Add &Line Study"
        '
        'mntCntxtTrndLn
        '
        Me.mntCntxtTrndLn.Name = "mntCntxtTrndLn"
        Me.mntCntxtTrndLn.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtTrndLn.Text = "Trend Line"
        '
        'mntCntxtElipse
        '
        Me.mntCntxtElipse.Name = "mntCntxtElipse"
        Me.mntCntxtElipse.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtElipse.Text = "Ellipse"
        '
        'mntCntxtRect
        '
        Me.mntCntxtRect.Name = "mntCntxtRect"
        Me.mntCntxtRect.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtRect.Text = "Rectangle"
        '
        'mntCntxtSpLns
        '
        Me.mntCntxtSpLns.Name = "mntCntxtSpLns"
        Me.mntCntxtSpLns.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtSpLns.Text = "Speed Lines"
        '
        'mntCntxtGF
        '
        Me.mntCntxtGF.Name = "mntCntxtGF"
        Me.mntCntxtGF.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtGF.Text = "Gann Fan "
        '
        'mntCntxtFibArcs
        '
        Me.mntCntxtFibArcs.Name = "mntCntxtFibArcs"
        Me.mntCntxtFibArcs.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtFibArcs.Text = "Fibonacci Arcs"
        '
        'mntCntxtFibFan
        '
        Me.mntCntxtFibFan.Name = "mntCntxtFibFan"
        Me.mntCntxtFibFan.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtFibFan.Text = "Fibonacci Fan"
        '
        'mntFibRetrc
        '
        Me.mntFibRetrc.Name = "mntFibRetrc"
        Me.mntFibRetrc.Size = New System.Drawing.Size(199, 22)
        Me.mntFibRetrc.Text = "Fibonacci Retracements"
        '
        'mntFibTZ
        '
        Me.mntFibTZ.Name = "mntFibTZ"
        Me.mntFibTZ.Size = New System.Drawing.Size(199, 22)
        Me.mntFibTZ.Text = "Fibonacci Time Zones"
        '
        'mntTrionelvls
        '
        Me.mntTrionelvls.Name = "mntTrionelvls"
        Me.mntTrionelvls.Size = New System.Drawing.Size(199, 22)
        Me.mntTrionelvls.Text = "Tirone Levels"
        '
        'mntCntxtQuadLns
        '
        Me.mntCntxtQuadLns.Name = "mntCntxtQuadLns"
        Me.mntCntxtQuadLns.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtQuadLns.Text = "Quadrant Lines"
        '
        'mntCntxtRFReg
        '
        Me.mntCntxtRFReg.Name = "mntCntxtRFReg"
        Me.mntCntxtRFReg.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtRFReg.Text = "Raff Regression"
        '
        'mntCntxtErrChnls
        '
        Me.mntCntxtErrChnls.Name = "mntCntxtErrChnls"
        Me.mntCntxtErrChnls.Size = New System.Drawing.Size(199, 22)
        Me.mntCntxtErrChnls.Text = "Error Channels"
        '
        'MenuItem23
        '
        Me.MenuItem23.Name = "MenuItem23"
        Me.MenuItem23.Size = New System.Drawing.Size(199, 22)
        Me.MenuItem23.Text = "-"
        '
        'mntSloidRect
        '
        Me.mntSloidRect.Name = "mntSloidRect"
        Me.mntSloidRect.Size = New System.Drawing.Size(199, 22)
        Me.mntSloidRect.Text = "Draw Solid Rectangle"
        '
        'mntCntxtHzLn
        '
        Me.mntCntxtHzLn.Name = "mntCntxtHzLn"
        Me.mntCntxtHzLn.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtHzLn.Text = "Add Hori&zontal Line"
        '
        'mntCntxtSymObj
        '
        Me.mntCntxtSymObj.Name = "mntCntxtSymObj"
        Me.mntCntxtSymObj.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtSymObj.Text = "Add &Symbol Objects"
        '
        'mntCntxtBmpSym
        '
        Me.mntCntxtBmpSym.Name = "mntCntxtBmpSym"
        Me.mntCntxtBmpSym.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtBmpSym.Text = "Add File BMP Symbols"
        '
        'mntCntxtTxtObj
        '
        Me.mntCntxtTxtObj.Name = "mntCntxtTxtObj"
        Me.mntCntxtTxtObj.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtTxtObj.Text = "Add Text Object"
        '
        'mntCntxtColor
        '
        Me.mntCntxtColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtForeclr, Me.mntBackClr, Me.mntCntxtGrodClr, Me.mntUptckColr, Me.mntCntxtDwnTckClr, Me.mntCntxtSeriesclr, Me.mntCntxtSnglBarClr, Me.mntCntxtGradientTop, Me.mntCntxtGradientBtm, Me.mntCntxtGradientValVw, Me.mntCntxtSeriesUDClrs})
        Me.mntCntxtColor.Name = "mntCntxtColor"
        Me.mntCntxtColor.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtColor.Text = "&Colors"
        '
        'mntCntxtForeclr
        '
        Me.mntCntxtForeclr.Name = "mntCntxtForeclr"
        Me.mntCntxtForeclr.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtForeclr.Text = "Fore Color"
        '
        'mntBackClr
        '
        Me.mntBackClr.Name = "mntBackClr"
        Me.mntBackClr.Size = New System.Drawing.Size(194, 22)
        Me.mntBackClr.Text = "Back Color"
        '
        'MenuItem24
        '
        Me.MenuItem24.Name = "MenuItem24"
        Me.MenuItem24.Size = New System.Drawing.Size(194, 22)
        Me.MenuItem24.Text = "-"
        '
        'mntCntxtGrodClr
        '
        Me.mntCntxtGrodClr.Name = "mntCntxtGrodClr"
        Me.mntCntxtGrodClr.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtGrodClr.Text = "Grid Color"
        '
        'MenuItem25
        '
        Me.MenuItem25.Name = "MenuItem25"
        Me.MenuItem25.Size = New System.Drawing.Size(194, 22)
        Me.MenuItem25.Text = "-"
        '
        'mntUptckColr
        '
        Me.mntUptckColr.Name = "mntUptckColr"
        Me.mntUptckColr.Size = New System.Drawing.Size(194, 22)
        Me.mntUptckColr.Text = "Up Tick Color"
        '
        'mntCntxtDwnTckClr
        '
        Me.mntCntxtDwnTckClr.Name = "mntCntxtDwnTckClr"
        Me.mntCntxtDwnTckClr.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtDwnTckClr.Text = "Down Tick Color"
        '
        'MenuItem26
        '
        Me.MenuItem26.Name = "MenuItem26"
        Me.MenuItem26.Size = New System.Drawing.Size(194, 22)
        Me.MenuItem26.Text = "-"
        '
        'mntCntxtSeriesclr
        '
        Me.mntCntxtSeriesclr.Name = "mntCntxtSeriesclr"
        Me.mntCntxtSeriesclr.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtSeriesclr.Text = "Series Color"
        '
        'mntCntxtSnglBarClr
        '
        Me.mntCntxtSnglBarClr.Name = "mntCntxtSnglBarClr"
        Me.mntCntxtSnglBarClr.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtSnglBarClr.Text = "Single Bar Color"
        '
        'MenuItem27
        '
        Me.MenuItem27.Name = "MenuItem27"
        Me.MenuItem27.Size = New System.Drawing.Size(194, 22)
        Me.MenuItem27.Text = "-"
        '
        'mntCntxtGradientTop
        '
        Me.mntCntxtGradientTop.Name = "mntCntxtGradientTop"
        Me.mntCntxtGradientTop.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtGradientTop.Text = "Gradient Top"
        '
        'mntCntxtGradientBtm
        '
        Me.mntCntxtGradientBtm.Name = "mntCntxtGradientBtm"
        Me.mntCntxtGradientBtm.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtGradientBtm.Text = "Gradient Bottom"
        '
        'mntCntxtGradientValVw
        '
        Me.mntCntxtGradientValVw.Name = "mntCntxtGradientValVw"
        Me.mntCntxtGradientValVw.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtGradientValVw.Text = "Gradient Value View"
        '
        'MenuItem28
        '
        Me.MenuItem28.Name = "MenuItem28"
        Me.MenuItem28.Size = New System.Drawing.Size(194, 22)
        Me.MenuItem28.Text = "-"
        '
        'mntCntxtSeriesUDClrs
        '
        Me.mntCntxtSeriesUDClrs.Name = "mntCntxtSeriesUDClrs"
        Me.mntCntxtSeriesUDClrs.Size = New System.Drawing.Size(194, 22)
        Me.mntCntxtSeriesUDClrs.Text = "Series Up/Down Colors"
        '
        'mntCntxtStyles
        '
        Me.mntCntxtStyles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtCndlWkWdth, Me.mntCntxt3D, Me.mntCntxtBar, Me.mntCntxtWideCndles, Me.mntCntxtDarvasBox})
        Me.mntCntxtStyles.Name = "mntCntxtStyles"
        Me.mntCntxtStyles.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtStyles.Text = "&Styles"
        '
        'mntCntxtCndlWkWdth
        '
        Me.mntCntxtCndlWkWdth.Name = "mntCntxtCndlWkWdth"
        Me.mntCntxtCndlWkWdth.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtCndlWkWdth.Text = "Candle wick width"
        '
        'mntCntxt3D
        '
        Me.mntCntxt3D.Checked = True
        Me.mntCntxt3D.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntCntxt3D.Name = "mntCntxt3D"
        Me.mntCntxt3D.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxt3D.Text = "Three D Style"
        '
        'mntCntxtBar
        '
        Me.mntCntxtBar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtStndBar, Me.mntCntxtCndlstick})
        Me.mntCntxtBar.Name = "mntCntxtBar"
        Me.mntCntxtBar.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtBar.Text = "Bar Style"
        '
        'mntCntxtStndBar
        '
        Me.mntCntxtStndBar.Name = "mntCntxtStndBar"
        Me.mntCntxtStndBar.Size = New System.Drawing.Size(139, 22)
        Me.mntCntxtStndBar.Text = "Standard"
        '
        'mntCntxtCndlstick
        '
        Me.mntCntxtCndlstick.Name = "mntCntxtCndlstick"
        Me.mntCntxtCndlstick.Size = New System.Drawing.Size(139, 22)
        Me.mntCntxtCndlstick.Text = "Candlestick"
        '
        'mntCntxtWideCndles
        '
        Me.mntCntxtWideCndles.Name = "mntCntxtWideCndles"
        Me.mntCntxtWideCndles.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtWideCndles.Text = "Show Wide Candles"
        '
        'mntCntxtDarvasBox
        '
        Me.mntCntxtDarvasBox.Name = "mntCntxtDarvasBox"
        Me.mntCntxtDarvasBox.Size = New System.Drawing.Size(188, 22)
        Me.mntCntxtDarvasBox.Text = "Display Darvas Boxes"
        '
        'mntCntxtData
        '
        Me.mntCntxtData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtMax, Me.mntCntxtMin, Me.mntSeriesVal, Me.mntCntxtSetseriesVal, Me.mntCntxtIndVal, Me.mntCntxtAllSeriesNm, Me.mntCntxtCustInd})
        Me.mntCntxtData.Name = "mntCntxtData"
        Me.mntCntxtData.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtData.Text = "&Data"
        '
        'mntCntxtMax
        '
        Me.mntCntxtMax.Name = "mntCntxtMax"
        Me.mntCntxtMax.Size = New System.Drawing.Size(189, 22)
        Me.mntCntxtMax.Text = "Get Max Value"
        '
        'mntCntxtMin
        '
        Me.mntCntxtMin.Name = "mntCntxtMin"
        Me.mntCntxtMin.Size = New System.Drawing.Size(189, 22)
        Me.mntCntxtMin.Text = "Get Min Value"
        '
        'MenuItem29
        '
        Me.MenuItem29.Name = "MenuItem29"
        Me.MenuItem29.Size = New System.Drawing.Size(189, 22)
        Me.MenuItem29.Text = "-"
        '
        'mntSeriesVal
        '
        Me.mntSeriesVal.Name = "mntSeriesVal"
        Me.mntSeriesVal.Size = New System.Drawing.Size(189, 22)
        Me.mntSeriesVal.Text = "Get Series Value"
        '
        'mntCntxtSetseriesVal
        '
        Me.mntCntxtSetseriesVal.Name = "mntCntxtSetseriesVal"
        Me.mntCntxtSetseriesVal.Size = New System.Drawing.Size(189, 22)
        Me.mntCntxtSetseriesVal.Text = "Set Series Value"
        '
        'MenuItem30
        '
        Me.MenuItem30.Name = "MenuItem30"
        Me.MenuItem30.Size = New System.Drawing.Size(189, 22)
        Me.MenuItem30.Text = "-"
        '
        'mntCntxtIndVal
        '
        Me.mntCntxtIndVal.Name = "mntCntxtIndVal"
        Me.mntCntxtIndVal.Size = New System.Drawing.Size(189, 22)
        Me.mntCntxtIndVal.Text = "Get Indicator Value"
        '
        'mntCntxtAllSeriesNm
        '
        Me.mntCntxtAllSeriesNm.Name = "mntCntxtAllSeriesNm"
        Me.mntCntxtAllSeriesNm.Size = New System.Drawing.Size(189, 22)
        Me.mntCntxtAllSeriesNm.Text = "Get All Series names"
        '
        'MenuItem31
        '
        Me.MenuItem31.Name = "MenuItem31"
        Me.MenuItem31.Size = New System.Drawing.Size(189, 22)
        Me.MenuItem31.Text = "-"
        '
        'mntCntxtCustInd
        '
        Me.mntCntxtCustInd.Name = "mntCntxtCustInd"
        Me.mntCntxtCustInd.Size = New System.Drawing.Size(189, 22)
        Me.mntCntxtCustInd.Text = "Add Custom Indicator"
        '
        'MenuItem32
        '
        Me.MenuItem32.Name = "MenuItem32"
        Me.MenuItem32.Size = New System.Drawing.Size(154, 22)
        Me.MenuItem32.Text = "-"
        '
        'mntCntxtZoom
        '
        Me.mntCntxtZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCntxtZoomin, Me.mntCntxtZoomOut})
        Me.mntCntxtZoom.Name = "mntCntxtZoom"
        Me.mntCntxtZoom.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtZoom.Text = "Zoom"
        '
        'mntCntxtZoomin
        '
        Me.mntCntxtZoomin.Name = "mntCntxtZoomin"
        Me.mntCntxtZoomin.Size = New System.Drawing.Size(132, 22)
        Me.mntCntxtZoomin.Text = "Zoom In"
        '
        'mntCntxtZoomOut
        '
        Me.mntCntxtZoomOut.Name = "mntCntxtZoomOut"
        Me.mntCntxtZoomOut.Size = New System.Drawing.Size(132, 22)
        Me.mntCntxtZoomOut.Text = "Zoom Out"
        '
        'MenuItem33
        '
        Me.MenuItem33.Name = "MenuItem33"
        Me.MenuItem33.Size = New System.Drawing.Size(154, 22)
        Me.MenuItem33.Text = "-"
        '
        'mntCntxtPrnt
        '
        Me.mntCntxtPrnt.Name = "mntCntxtPrnt"
        Me.mntCntxtPrnt.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtPrnt.Text = "Print Chart"
        '
        'mntCntxtSv
        '
        Me.mntCntxtSv.Name = "mntCntxtSv"
        Me.mntCntxtSv.Size = New System.Drawing.Size(154, 22)
        Me.mntCntxtSv.Text = "Save Chart As"
        '
        'MnuBasicChartCntxt
        '
        Me.MnuBasicChartCntxt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuChartNormal, Me.MnuChartZoom, Me.MnuChartPreview, Me.MnuChartPrint, Me.MnuChartData, Me.MnuChartShowLegends, Me.MnuChartMarkers, Me.MnuChartGrids, Me.MnuChartBorders, Me.MnuChartShadow, Me.MnuChartMaxDiv, Me.MnuChartRotate, Me.MnuChartStopRotation, Me.MnuChartBgDrop, Me.MnuChartWallColor, Me.MnuChartSave, Me.MntChartType})
        Me.MnuBasicChartCntxt.Name = "MnuBasicChartCntxt"
        Vs2010DefaultMenuStripColorTable7.Name = ""
        Vs2010MenuStripRenderer7.ColorTable = Vs2010DefaultMenuStripColorTable7
        Vs2010MenuStripRenderer7.RoundedEdges = True
        Me.MnuBasicChartCntxt.Renderer = Vs2010MenuStripRenderer7
        Me.MnuBasicChartCntxt.Size = New System.Drawing.Size(267, 488)
        '
        'MnuChartNormal
        '
        Me.MnuChartNormal.Name = "MnuChartNormal"
        Me.MnuChartNormal.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartNormal.Text = "Normal View"
        '
        'MnuChartZoom
        '
        Me.MnuChartZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuChartZoomin, Me.MnuZoomOut})
        Me.MnuChartZoom.Name = "MnuChartZoom"
        Me.MnuChartZoom.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartZoom.Text = "Zoom"
        '
        'MnuChartZoomin
        '
        Me.MnuChartZoomin.Name = "MnuChartZoomin"
        Me.MnuChartZoomin.Size = New System.Drawing.Size(132, 22)
        Me.MnuChartZoomin.Tag = "Zoom In"
        Me.MnuChartZoomin.Text = "Zoom In"
        '
        'MnuZoomOut
        '
        Me.MnuZoomOut.Name = "MnuZoomOut"
        Me.MnuZoomOut.Size = New System.Drawing.Size(132, 22)
        Me.MnuZoomOut.Text = "Zoom Out"
        '
        'MnuChartPreview
        '
        Me.MnuChartPreview.Name = "MnuChartPreview"
        Me.MnuChartPreview.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartPreview.Text = "Preview"
        '
        'MnuChartPrint
        '
        Me.MnuChartPrint.Name = "MnuChartPrint"
        Me.MnuChartPrint.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartPrint.Text = "Print Chart"
        '
        'MenuItem3
        '
        Me.MenuItem3.Name = "MenuItem3"
        Me.MenuItem3.Size = New System.Drawing.Size(266, 22)
        Me.MenuItem3.Text = "-"
        '
        'MnuChartData
        '
        Me.MnuChartData.Name = "MnuChartData"
        Me.MnuChartData.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartData.Text = "Show/Hide Chart Data Values"
        '
        'MnuChartShowLegends
        '
        Me.MnuChartShowLegends.Name = "MnuChartShowLegends"
        Me.MnuChartShowLegends.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartShowLegends.Text = "Show/Hide Chart Legends"
        '
        'MnuChartMarkers
        '
        Me.MnuChartMarkers.Name = "MnuChartMarkers"
        Me.MnuChartMarkers.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartMarkers.Text = "Show/Hide Legend Markers"
        '
        'MnuChartGrids
        '
        Me.MnuChartGrids.Name = "MnuChartGrids"
        Me.MnuChartGrids.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartGrids.Text = "Show/Hide Background Chart Grid"
        '
        'MnuChartBorders
        '
        Me.MnuChartBorders.Name = "MnuChartBorders"
        Me.MnuChartBorders.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartBorders.Text = "Show/Hide Background Chart Borders"
        '
        'MnuChartShadow
        '
        Me.MnuChartShadow.Name = "MnuChartShadow"
        Me.MnuChartShadow.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartShadow.Text = "Show/Hide Background Chart Shadow"
        '
        'MnuChartMaxDiv
        '
        Me.MnuChartMaxDiv.Name = "MnuChartMaxDiv"
        Me.MnuChartMaxDiv.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartMaxDiv.Text = "Change Max.Divisions"
        '
        'MenuItem1
        '
        Me.MenuItem1.Name = "MenuItem1"
        Me.MenuItem1.Size = New System.Drawing.Size(266, 22)
        Me.MenuItem1.Text = "-"
        '
        'MnuChartRotate
        '
        Me.MnuChartRotate.Name = "MnuChartRotate"
        Me.MnuChartRotate.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartRotate.Text = "Rotate Chart"
        '
        'MnuChartStopRotation
        '
        Me.MnuChartStopRotation.Name = "MnuChartStopRotation"
        Me.MnuChartStopRotation.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartStopRotation.Text = "Stop Rotation"
        '
        'MenuItem2
        '
        Me.MenuItem2.Name = "MenuItem2"
        Me.MenuItem2.Size = New System.Drawing.Size(266, 22)
        Me.MenuItem2.Text = "-"
        '
        'MnuChartBgDrop
        '
        Me.MnuChartBgDrop.Name = "MnuChartBgDrop"
        Me.MnuChartBgDrop.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartBgDrop.Text = "Change Backdrop Color"
        '
        'MnuChartWallColor
        '
        Me.MnuChartWallColor.Name = "MnuChartWallColor"
        Me.MnuChartWallColor.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartWallColor.Text = "Change Wall Color"
        '
        'MenuItem4
        '
        Me.MenuItem4.Name = "MenuItem4"
        Me.MenuItem4.Size = New System.Drawing.Size(266, 22)
        Me.MenuItem4.Text = "-"
        '
        'MnuChartSave
        '
        Me.MnuChartSave.Name = "MnuChartSave"
        Me.MnuChartSave.Size = New System.Drawing.Size(266, 22)
        Me.MnuChartSave.Text = "Save Chart As"
        '
        'MenuItem6
        '
        Me.MenuItem6.Name = "MenuItem6"
        Me.MenuItem6.Size = New System.Drawing.Size(266, 22)
        Me.MenuItem6.Text = "-"
        '
        'MntChartType
        '
        Me.MntChartType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuChart2DBar, Me.MnuChart3DBar, Me.MenuItem5, Me.MnuChart2DLine, Me.MnuChart3DLine, Me.MenuItem7, Me.MnuChart2DArea, Me.MnuChart3DArea, Me.MenuItem8, Me.MnuChart2DStep, Me.MnuChart3DStep, Me.MenuItem9, Me.MnuChart2DCombo, Me.MnuChart3DCombo, Me.MenuItem11, Me.mnuChartCombine})
        Me.MntChartType.Name = "MntChartType"
        Me.MntChartType.Size = New System.Drawing.Size(266, 22)
        Me.MntChartType.Text = "Chart Type"
        '
        'MnuChart2DBar
        '
        Me.MnuChart2DBar.Name = "MnuChart2DBar"
        Me.MnuChart2DBar.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart2DBar.Text = "2D Bar"
        '
        'MnuChart3DBar
        '
        Me.MnuChart3DBar.Name = "MnuChart3DBar"
        Me.MnuChart3DBar.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart3DBar.Text = "3D Bar"
        '
        'MenuItem5
        '
        Me.MenuItem5.Name = "MenuItem5"
        Me.MenuItem5.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem5.Text = "-"
        '
        'MnuChart2DLine
        '
        Me.MnuChart2DLine.Name = "MnuChart2DLine"
        Me.MnuChart2DLine.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart2DLine.Text = "2D Line"
        '
        'MnuChart3DLine
        '
        Me.MnuChart3DLine.Name = "MnuChart3DLine"
        Me.MnuChart3DLine.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart3DLine.Text = "3D Line"
        '
        'MenuItem7
        '
        Me.MenuItem7.Name = "MenuItem7"
        Me.MenuItem7.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem7.Text = "-"
        '
        'MnuChart2DArea
        '
        Me.MnuChart2DArea.Name = "MnuChart2DArea"
        Me.MnuChart2DArea.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart2DArea.Text = "2D Area"
        '
        'MnuChart3DArea
        '
        Me.MnuChart3DArea.Name = "MnuChart3DArea"
        Me.MnuChart3DArea.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart3DArea.Text = "3D Area"
        '
        'MenuItem8
        '
        Me.MenuItem8.Name = "MenuItem8"
        Me.MenuItem8.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem8.Text = "-"
        '
        'MnuChart2DStep
        '
        Me.MnuChart2DStep.Name = "MnuChart2DStep"
        Me.MnuChart2DStep.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart2DStep.Text = "2D Step"
        '
        'MnuChart3DStep
        '
        Me.MnuChart3DStep.Name = "MnuChart3DStep"
        Me.MnuChart3DStep.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart3DStep.Text = "3D Step"
        '
        'MenuItem9
        '
        Me.MenuItem9.Name = "MenuItem9"
        Me.MenuItem9.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem9.Text = "-"
        '
        'MnuChart2DCombo
        '
        Me.MnuChart2DCombo.Name = "MnuChart2DCombo"
        Me.MnuChart2DCombo.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart2DCombo.Text = "2D Combo"
        '
        'MnuChart3DCombo
        '
        Me.MnuChart3DCombo.Name = "MnuChart3DCombo"
        Me.MnuChart3DCombo.Size = New System.Drawing.Size(152, 22)
        Me.MnuChart3DCombo.Text = "3D Combo"
        '
        'MenuItem11
        '
        Me.MenuItem11.Name = "MenuItem11"
        Me.MenuItem11.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem11.Text = "-"
        '
        'mnuChartCombine
        '
        Me.mnuChartCombine.Enabled = False
        Me.mnuChartCombine.Name = "mnuChartCombine"
        Me.mnuChartCombine.Size = New System.Drawing.Size(152, 22)
        Me.mnuChartCombine.Text = "Combinational"
        '
        'MnuTechChartDrawing
        '
        Me.MnuTechChartDrawing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntDrawLine, Me.mntDrawHorzLines, Me.mntDrawSymbolObj, Me.mntDrawBMPSymbols, Me.mntDrawTxtObj})
        Me.MnuTechChartDrawing.Name = "MnuTechChartDrawing"
        Vs2010DefaultMenuStripColorTable8.Name = ""
        Vs2010MenuStripRenderer9.ColorTable = Vs2010DefaultMenuStripColorTable8
        Vs2010MenuStripRenderer9.RoundedEdges = True
        Me.MnuTechChartDrawing.Renderer = Vs2010MenuStripRenderer9
        Me.MnuTechChartDrawing.Size = New System.Drawing.Size(189, 114)
        '
        'mntDrawLine
        '
        Me.mntDrawLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntTrendLine, Me.mntElipse, Me.mntRectangle, Me.mntSpeedLines, Me.mntGannFan, Me.mntFibonaccuArcs, Me.mntFibonacciFan, Me.mntFiboRetracements, Me.mntFiboTmZones, Me.mnttrioneLevels, Me.mntQuadrantLines, Me.mntRaffRegression, Me.mntErrChannels, Me.mntSolidRect})
        Me.mntDrawLine.Name = "mntDrawLine"
        Me.mntDrawLine.Size = New System.Drawing.Size(188, 22)
        Me.mntDrawLine.Text = "Add &Line Study"
        '
        'mntTrendLine
        '
        Me.mntTrendLine.Name = "mntTrendLine"
        Me.mntTrendLine.Size = New System.Drawing.Size(199, 22)
        Me.mntTrendLine.Text = "Trend Line"
        '
        'mntElipse
        '
        Me.mntElipse.Name = "mntElipse"
        Me.mntElipse.Size = New System.Drawing.Size(199, 22)
        Me.mntElipse.Text = "Ellipse"
        '
        'mntRectangle
        '
        Me.mntRectangle.Name = "mntRectangle"
        Me.mntRectangle.Size = New System.Drawing.Size(199, 22)
        Me.mntRectangle.Text = "Rectangle"
        '
        'mntSpeedLines
        '
        Me.mntSpeedLines.Name = "mntSpeedLines"
        Me.mntSpeedLines.Size = New System.Drawing.Size(199, 22)
        Me.mntSpeedLines.Text = "Speed Lines"
        '
        'mntGannFan
        '
        Me.mntGannFan.Name = "mntGannFan"
        Me.mntGannFan.Size = New System.Drawing.Size(199, 22)
        Me.mntGannFan.Text = "Gann Fan "
        '
        'mntFibonaccuArcs
        '
        Me.mntFibonaccuArcs.Name = "mntFibonaccuArcs"
        Me.mntFibonaccuArcs.Size = New System.Drawing.Size(199, 22)
        Me.mntFibonaccuArcs.Text = "Fibonacci Arcs"
        '
        'mntFibonacciFan
        '
        Me.mntFibonacciFan.Name = "mntFibonacciFan"
        Me.mntFibonacciFan.Size = New System.Drawing.Size(199, 22)
        Me.mntFibonacciFan.Text = "Fibonacci Fan"
        '
        'mntFiboRetracements
        '
        Me.mntFiboRetracements.Name = "mntFiboRetracements"
        Me.mntFiboRetracements.Size = New System.Drawing.Size(199, 22)
        Me.mntFiboRetracements.Text = "Fibonacci Retracements"
        '
        'mntFiboTmZones
        '
        Me.mntFiboTmZones.Name = "mntFiboTmZones"
        Me.mntFiboTmZones.Size = New System.Drawing.Size(199, 22)
        Me.mntFiboTmZones.Text = "Fibonacci Time Zones"
        '
        'mnttrioneLevels
        '
        Me.mnttrioneLevels.Name = "mnttrioneLevels"
        Me.mnttrioneLevels.Size = New System.Drawing.Size(199, 22)
        Me.mnttrioneLevels.Text = "Tirone Levels"
        '
        'mntQuadrantLines
        '
        Me.mntQuadrantLines.Name = "mntQuadrantLines"
        Me.mntQuadrantLines.Size = New System.Drawing.Size(199, 22)
        Me.mntQuadrantLines.Text = "Quadrant Lines"
        '
        'mntRaffRegression
        '
        Me.mntRaffRegression.Name = "mntRaffRegression"
        Me.mntRaffRegression.Size = New System.Drawing.Size(199, 22)
        Me.mntRaffRegression.Text = "Raff Regression"
        '
        'mntErrChannels
        '
        Me.mntErrChannels.Name = "mntErrChannels"
        Me.mntErrChannels.Size = New System.Drawing.Size(199, 22)
        Me.mntErrChannels.Text = "Error Channels"
        '
        'MenuItem16
        '
        Me.MenuItem16.Name = "MenuItem16"
        Me.MenuItem16.Size = New System.Drawing.Size(199, 22)
        Me.MenuItem16.Text = "-"
        '
        'mntSolidRect
        '
        Me.mntSolidRect.Name = "mntSolidRect"
        Me.mntSolidRect.Size = New System.Drawing.Size(199, 22)
        Me.mntSolidRect.Text = "Draw Solid Rectangle"
        '
        'mntDrawHorzLines
        '
        Me.mntDrawHorzLines.Name = "mntDrawHorzLines"
        Me.mntDrawHorzLines.Size = New System.Drawing.Size(188, 22)
        Me.mntDrawHorzLines.Text = "Add Hori&zontal Line"
        '
        'mntDrawSymbolObj
        '
        Me.mntDrawSymbolObj.Name = "mntDrawSymbolObj"
        Me.mntDrawSymbolObj.Size = New System.Drawing.Size(188, 22)
        Me.mntDrawSymbolObj.Text = "Add &Symbol Objects"
        '
        'mntDrawBMPSymbols
        '
        Me.mntDrawBMPSymbols.Name = "mntDrawBMPSymbols"
        Me.mntDrawBMPSymbols.Size = New System.Drawing.Size(188, 22)
        Me.mntDrawBMPSymbols.Text = "Add File BMP Symbols"
        '
        'mntDrawTxtObj
        '
        Me.mntDrawTxtObj.Name = "mntDrawTxtObj"
        Me.mntDrawTxtObj.Size = New System.Drawing.Size(188, 22)
        Me.mntDrawTxtObj.Text = "Add Text Object"
        '
        'MnuTechChartView
        '
        Me.MnuTechChartView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntViewScaleType, Me.mntViewScaleAlignment, Me.mntViewGrids, Me.mntScaleDecimal, Me.mntRightDrwSpace, Me.mntRealtimeMOde, Me.mntRecXLables, Me.mntPnlSep, Me.mntPnlBorders, Me.mntDispTitles, Me.mntEnblLeftClick, Me.mntSetYScale, Me.mntResetYScale, Me.mntCrossHairs})
        Me.MnuTechChartView.Name = "MnuTechChartView"
        Vs2010DefaultMenuStripColorTable9.Name = ""
        Vs2010MenuStripRenderer8.ColorTable = Vs2010DefaultMenuStripColorTable9
        Vs2010MenuStripRenderer8.RoundedEdges = True
        Me.MnuTechChartView.Renderer = Vs2010MenuStripRenderer8
        Me.MnuTechChartView.Size = New System.Drawing.Size(210, 334)
        '
        'mntViewScaleType
        '
        Me.mntViewScaleType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntViewSemiLog, Me.mntViewLinear})
        Me.mntViewScaleType.Name = "mntViewScaleType"
        Me.mntViewScaleType.Size = New System.Drawing.Size(209, 22)
        Me.mntViewScaleType.Text = "&Scale Type"
        '
        'mntViewSemiLog
        '
        Me.mntViewSemiLog.Name = "mntViewSemiLog"
        Me.mntViewSemiLog.Size = New System.Drawing.Size(128, 22)
        Me.mntViewSemiLog.Text = "&Semi-Log"
        '
        'mntViewLinear
        '
        Me.mntViewLinear.Checked = True
        Me.mntViewLinear.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntViewLinear.Name = "mntViewLinear"
        Me.mntViewLinear.Size = New System.Drawing.Size(128, 22)
        Me.mntViewLinear.Text = "&Linear"
        '
        'mntViewScaleAlignment
        '
        Me.mntViewScaleAlignment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntAlignRight, Me.mntAlignLeft})
        Me.mntViewScaleAlignment.Name = "mntViewScaleAlignment"
        Me.mntViewScaleAlignment.Size = New System.Drawing.Size(209, 22)
        Me.mntViewScaleAlignment.Text = "Scale &Alignment"
        '
        'mntAlignRight
        '
        Me.mntAlignRight.Checked = True
        Me.mntAlignRight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntAlignRight.Name = "mntAlignRight"
        Me.mntAlignRight.Size = New System.Drawing.Size(136, 22)
        Me.mntAlignRight.Text = "Align &Right"
        '
        'mntAlignLeft
        '
        Me.mntAlignLeft.Name = "mntAlignLeft"
        Me.mntAlignLeft.Size = New System.Drawing.Size(136, 22)
        Me.mntAlignLeft.Text = "Align &Left"
        '
        'mntViewGrids
        '
        Me.mntViewGrids.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntXGrid, Me.mntYGrid})
        Me.mntViewGrids.Name = "mntViewGrids"
        Me.mntViewGrids.Size = New System.Drawing.Size(209, 22)
        Me.mntViewGrids.Text = "&Grids"
        '
        'mntXGrid
        '
        Me.mntXGrid.Name = "mntXGrid"
        Me.mntXGrid.Size = New System.Drawing.Size(142, 22)
        Me.mntXGrid.Text = "Show &X Grid"
        '
        'mntYGrid
        '
        Me.mntYGrid.Checked = True
        Me.mntYGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntYGrid.Name = "mntYGrid"
        Me.mntYGrid.Size = New System.Drawing.Size(142, 22)
        Me.mntYGrid.Text = "Show &Y Grid"
        '
        'mntScaleDecimal
        '
        Me.mntScaleDecimal.Name = "mntScaleDecimal"
        Me.mntScaleDecimal.Size = New System.Drawing.Size(209, 22)
        Me.mntScaleDecimal.Text = "Scale &Decimals"
        '
        'mntRightDrwSpace
        '
        Me.mntRightDrwSpace.Name = "mntRightDrwSpace"
        Me.mntRightDrwSpace.Size = New System.Drawing.Size(209, 22)
        Me.mntRightDrwSpace.Text = "&Right Drawing Space"
        '
        'mntRealtimeMOde
        '
        Me.mntRealtimeMOde.Name = "mntRealtimeMOde"
        Me.mntRealtimeMOde.Size = New System.Drawing.Size(209, 22)
        Me.mntRealtimeMOde.Text = "Real&time Mode"
        '
        'mntRecXLables
        '
        Me.mntRecXLables.Name = "mntRecXLables"
        Me.mntRecXLables.Size = New System.Drawing.Size(209, 22)
        Me.mntRecXLables.Text = "Show Records for X labels"
        '
        'mntPnlSep
        '
        Me.mntPnlSep.Name = "mntPnlSep"
        Me.mntPnlSep.Size = New System.Drawing.Size(209, 22)
        Me.mntPnlSep.Text = "&Panel Seperators"
        '
        'mntPnlBorders
        '
        Me.mntPnlBorders.Name = "mntPnlBorders"
        Me.mntPnlBorders.Size = New System.Drawing.Size(209, 22)
        Me.mntPnlBorders.Text = "Panel &Borders"
        '
        'mntDispTitles
        '
        Me.mntDispTitles.Checked = True
        Me.mntDispTitles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntDispTitles.Name = "mntDispTitles"
        Me.mntDispTitles.Size = New System.Drawing.Size(209, 22)
        Me.mntDispTitles.Text = "Display Titles"
        '
        'mntEnblLeftClick
        '
        Me.mntEnblLeftClick.Checked = True
        Me.mntEnblLeftClick.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mntEnblLeftClick.Name = "mntEnblLeftClick"
        Me.mntEnblLeftClick.Size = New System.Drawing.Size(209, 22)
        Me.mntEnblLeftClick.Text = "&Enable Left Click Box"
        '
        'mntSetYScale
        '
        Me.mntSetYScale.Name = "mntSetYScale"
        Me.mntSetYScale.Size = New System.Drawing.Size(209, 22)
        Me.mntSetYScale.Text = "Set &Y Scale"
        '
        'mntResetYScale
        '
        Me.mntResetYScale.Name = "mntResetYScale"
        Me.mntResetYScale.Size = New System.Drawing.Size(209, 22)
        Me.mntResetYScale.Text = "Reset Y Scale"
        '
        'MenuItem15
        '
        Me.MenuItem15.Name = "MenuItem15"
        Me.MenuItem15.Size = New System.Drawing.Size(209, 22)
        Me.MenuItem15.Text = "-"
        '
        'mntCrossHairs
        '
        Me.mntCrossHairs.Name = "mntCrossHairs"
        Me.mntCrossHairs.Size = New System.Drawing.Size(209, 22)
        Me.mntCrossHairs.Text = "Show Crosshairs"
        '
        'frmChart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(684, 294)
        Me.Controls.Add(Me.pnlChartOptions)
        Me.Controls.Add(Me.pnlChart)
        Me.Controls.Add(Me.tbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MyText = "Chart"
        Me.Name = "frmChart"
        Me.Text = "Chart"
        Me.Controls.SetChildIndex(Me.tbMain, 0)
        Me.Controls.SetChildIndex(Me.pnlChart, 0)
        Me.Controls.SetChildIndex(Me.pnlChartOptions, 0)
        ConvertDashItems(Me.tbMain.Items)
        ConvertDashItems(Me.MnuBasicChartCntxt.Items)
        ConvertDashItems(Me.MnuTechChartCntxt.Items)
        ConvertDashItems(Me.MnuTechChartDrawing.Items)
        ConvertDashItems(Me.MnuTechChartView.Items)
        Me.tbMain.ResumeLayout(False)
        Me.tbMain.PerformLayout()
        Me.pnlChart.ResumeLayout(False)
        Me.pnlChart.PerformLayout()
        CType(Me.StockChartX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlChartOptions.ResumeLayout(False)
        Me.pnlChartOptions.PerformLayout()
        Me.pnlBasicChartOptions.ResumeLayout(False)
        Me.MnuTechChartCntxt.ResumeLayout(False)
        Me.MnuBasicChartCntxt.ResumeLayout(False)
        Me.MnuTechChartDrawing.ResumeLayout(False)
        Me.MnuTechChartView.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Sub ConvertDashItems(ByVal items As System.Windows.Forms.ToolStripItemCollection)
        For i As Integer = items.Count - 1 To 0 Step -1
            Dim item As System.Windows.Forms.ToolStripDropDownItem = TryCast(items(i), System.Windows.Forms.ToolStripDropDownItem)
            If item Is Nothing Then Continue For
            If item.Text = "-" Then
                items.RemoveAt(i)
                items.Insert(i, New System.Windows.Forms.ToolStripSeparator)
            Else
                ConvertDashItems(item.DropDownItems)
            End If
        Next
    End Sub

End Class
