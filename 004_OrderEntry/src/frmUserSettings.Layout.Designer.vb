<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserSettings
    Inherits GUI.cmpForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabUserSettings = New GUI.cmpTabControl(Me.components)
        Me.btnSave = New GUI.cmpButton(Me.components)
        Me.btnCancel = New GUI.cmpButton(Me.components)
        Me.tapOrderSettings = New GUI.cmpTabPage(Me.components)
        Me.tapGeneral = New GUI.cmpTabPage(Me.components)
        Me.tapArbitrage = New GUI.cmpTabPage(Me.components)
        Me.tapMessageColor = New GUI.cmpTabPage(Me.components)
        Me.tapMBPColor = New GUI.cmpTabPage(Me.components)
        Me.tapMWColorSettings = New GUI.cmpTabPage(Me.components)
        Me.tapListColourSettings = New GUI.cmpTabPage(Me.components)
        Me.tapConnectionSettings = New GUI.cmpTabPage(Me.components)
        Me.grpDefaultValues = New GUI.cmpGroupBox(Me.components)
        Me.chkUseOrderDefaultQuantity = New GUI.cmpCheckbox(Me.components)
        Me.txtDefaultQty = New GUI.cmpTextbox(Me.components)
        Me.chkUseOrderDefaultPrice = New GUI.cmpCheckbox(Me.components)
        Me.txtDefaultPrice = New GUI.cmpTextbox(Me.components)
        Me.chkUseOrderDefaultDQ = New GUI.cmpCheckbox(Me.components)
        Me.txtDefaultDQ = New GUI.cmpTextbox(Me.components)
        Me.chkDQInpercentage = New GUI.cmpCheckbox(Me.components)
        Me.txtDQPercentage = New GUI.cmpTextbox(Me.components)
        Me.chkUserDefaultProtectionPercentage = New GUI.cmpCheckbox(Me.components)
        Me.txtDefaultProtectionPrice = New GUI.cmpTextbox(Me.components)
        Me.btnScripWise = New GUI.cmpButton(Me.components)
        Me.grpOrderBounds = New GUI.cmpGroupBox(Me.components)
        Me.lblMaxOrderQty = New GUI.cmpLabel(Me.components)
        Me.txtMaxOrderQuantity = New GUI.cmpTextbox(Me.components)
        Me.lblMinOrderQuantity = New GUI.cmpLabel(Me.components)
        Me.txtMinOrderQuantity = New GUI.cmpTextbox(Me.components)
        Me.lblMaxOrderValue = New GUI.cmpLabel(Me.components)
        Me.txtMaxOrderValue = New GUI.cmpTextbox(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkCustomOrdKeys = New GUI.cmpCheckbox(Me.components)
        Me.lblOrdKey1 = New GUI.cmpLabel(Me.components)
        Me.txtOrdKey1 = New GUI.cmpTextbox(Me.components)
        Me.lblOrdKey2 = New GUI.cmpLabel(Me.components)
        Me.txtOrdKey2 = New GUI.cmpTextbox(Me.components)
        Me.grpOrderConfirmation = New GUI.cmpGroupBox(Me.components)
        Me.lblDefaultExchange = New System.Windows.Forms.Label
        Me.cboDefaultExchnage = New GUI.cmpCombobox(Me.components)
        Me.lblOrdRetentionStatus = New GUI.cmpLabel(Me.components)
        Me.cboOrdRetentionStatus = New GUI.cmpCombobox(Me.components)
        Me.lblFocusSetOnControl = New GUI.cmpLabel(Me.components)
        Me.cboOrderEntryControls = New GUI.cmpCombobox(Me.components)
        Me.chkAlwaysUseDefaultEx = New GUI.cmpCheckbox(Me.components)
        Me.chkConfirmationPopups = New GUI.cmpCheckbox(Me.components)
        Me.chkDefaultSelectProClient = New GUI.cmpCheckbox(Me.components)
        Me.chkRetainClient = New GUI.cmpCheckbox(Me.components)
        Me.chkBlankBackOfficeId = New GUI.cmpCheckbox(Me.components)
        Me.chkControlOnOrderEntry = New GUI.cmpCheckbox(Me.components)
        Me.chkShowOrderDetails = New GUI.cmpCheckbox(Me.components)
        Me.chkPromptUserForTGroup = New GUI.cmpCheckbox(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkAccountPrefix = New GUI.cmpCheckbox(Me.components)
        Me.txtAccountPrefix = New GUI.cmpTextbox(Me.components)
        Me.chkOrdAccPrefix = New GUI.cmpCheckbox(Me.components)
        Me.txtOrdAccPrefix = New GUI.cmpTextbox(Me.components)
        Me.chkShowAdminPopUp = New GUI.cmpCheckbox(Me.components)
        Me.chkDoNotCloseMWonLock = New GUI.cmpCheckbox(Me.components)
        Me.chkSaveWindowsLocationAndState = New GUI.cmpCheckbox(Me.components)
        Me.chkShowDownloadScriptsWarningOnLogin = New GUI.cmpCheckbox(Me.components)
        Me.chkDownloadClientMaster = New GUI.cmpCheckbox(Me.components)
        Me.chkRefreshBooksOnBroadcast = New GUI.cmpCheckbox(Me.components)
        Me.chkRefreshMTM = New GUI.cmpCheckbox(Me.components)
        Me.chkOnlineMTM = New GUI.cmpCheckbox(Me.components)
        Me.chkFloatingIndices = New GUI.cmpCheckbox(Me.components)
        Me.chkSinglelinebroadcast = New GUI.cmpCheckbox(Me.components)
        Me.chkBeepOnTrade = New GUI.cmpCheckbox(Me.components)
        Me.chkExchangeTime = New GUI.cmpCheckbox(Me.components)
        Me.chkDisplaySelectedContractInAdd = New GUI.cmpCheckbox(Me.components)
        Me.chkMBPConsise = New GUI.cmpCheckbox(Me.components)
        Me.chkHideGridLines = New GUI.cmpCheckbox(Me.components)
        Me.chkShowMWHeader = New GUI.cmpCheckbox(Me.components)
        Me.chkShowMWTitleBar = New GUI.cmpCheckbox(Me.components)
        Me.chkShowSymbolColor = New GUI.cmpCheckbox(Me.components)
        Me.chkShowButtonBackColor = New GUI.cmpCheckbox(Me.components)
        Me.chkShowTabBackColor = New GUI.cmpCheckbox(Me.components)
        Me.chkShowFormBackColor = New GUI.cmpCheckbox(Me.components)
        Me.chkImprovePerformace = New GUI.cmpCheckbox(Me.components)
        Me.chkLockBooks = New GUI.cmpCheckbox(Me.components)
        Me.chkShowSquareOffButtons = New GUI.cmpCheckbox(Me.components)
        Me.chkShowCancelAllBottonInOrderBook = New GUI.cmpCheckbox(Me.components)
        Me.chkResizeMainwindow = New GUI.cmpCheckbox(Me.components)
        Me.lblCurrDecimal = New GUI.cmpLabel(Me.components)
        Me.txtHighlightedDecimal = New GUI.cmpTextbox(Me.components)
        Me.lblFast = New GUI.cmpLabel(Me.components)
        Me.trkScripSearchSpeed = New System.Windows.Forms.TrackBar
        Me.lblSlow = New GUI.cmpLabel(Me.components)
        Me.lblInteractiveFont = New GUI.cmpLabel(Me.components)
        Me.lblSETInteractiveFont = New System.Windows.Forms.Label
        Me.lblIndicesFont = New GUI.cmpLabel(Me.components)
        Me.lblIndicesFontSelector = New System.Windows.Forms.Label
        Me.grpUserSearchSpeed = New System.Windows.Forms.GroupBox
        Me.lblFastUser = New GUI.cmpLabel(Me.components)
        Me.tbUserSearchSpeed = New System.Windows.Forms.TrackBar
        Me.lblSlowUser = New GUI.cmpLabel(Me.components)
        Me.lblArbitrageOrderPrice = New GUI.cmpLabel(Me.components)
        Me.cboArbitrageOrderPrice = New GUI.cmpCombobox(Me.components)
        Me.lblArbitrageOrderValue = New System.Windows.Forms.Label
        Me.cboArbitrageOrderVolume = New GUI.cmpCombobox(Me.components)
        Me.lblArbitrageOrderFixedOrder = New System.Windows.Forms.Label
        Me.txtArbitrageOrderFixedVolumeValue = New GUI.cmpTextbox(Me.components)
        Me.grpConfirmationMessage = New GUI.cmpGroupBox(Me.components)
        Me.lblBuyConfirmMsgColorLabel = New GUI.cmpLabel(Me.components)
        Me.lblBuyConfirmMsgColor = New System.Windows.Forms.Label
        Me.lblSellConfirmMsgColorLabel = New GUI.cmpLabel(Me.components)
        Me.lblSellConfirmMsgColor = New System.Windows.Forms.Label
        Me.grpTradeMessage = New GUI.cmpGroupBox(Me.components)
        Me.lblBUYTradeMsgColorLabel = New GUI.cmpLabel(Me.components)
        Me.lblBuyTradeMsgColor = New System.Windows.Forms.Label
        Me.lblSELLTradeMsgColorLabel = New GUI.cmpLabel(Me.components)
        Me.lblSellTradeMsgColor = New System.Windows.Forms.Label
        Me.grpTradeTicker = New GUI.cmpGroupBox(Me.components)
        Me.chkShowTradeTicker = New GUI.cmpCheckbox(Me.components)
        Me.lblTickerNoofPanelsLab = New GUI.cmpLabel(Me.components)
        Me.txtTickerNoOfPanels = New GUI.cmpTextbox(Me.components)
        Me.lblTickerBuyColorLab = New GUI.cmpLabel(Me.components)
        Me.lblTickerBuyColor = New System.Windows.Forms.Label
        Me.lblTickerSellColorLab = New GUI.cmpLabel(Me.components)
        Me.lblTickerSellColor = New System.Windows.Forms.Label
        Me.chkDefaultColorForTime = New GUI.cmpCheckbox(Me.components)
        Me.lblTimeForeColorLabel = New GUI.cmpLabel(Me.components)
        Me.lblTimeForeColor = New System.Windows.Forms.Label
        Me.lblTimeBackColorLabel = New GUI.cmpLabel(Me.components)
        Me.lblTimeBackColor = New System.Windows.Forms.Label
        Me.grpMBPForeColor = New GUI.cmpGroupBox(Me.components)
        Me.lblBuyForeColor = New GUI.cmpLabel(Me.components)
        Me.lblMBPBuy = New System.Windows.Forms.Label
        Me.lblSellForeColor = New GUI.cmpLabel(Me.components)
        Me.lblMBPSell = New System.Windows.Forms.Label
        Me.grpMBPBakColor = New GUI.cmpGroupBox(Me.components)
        Me.lblBuyBackColor = New GUI.cmpLabel(Me.components)
        Me.lblMBPBuyBack = New System.Windows.Forms.Label
        Me.lblSellColor = New GUI.cmpLabel(Me.components)
        Me.lblMBPSellBack = New System.Windows.Forms.Label
        Me.grpUpColors = New GUI.cmpGroupBox(Me.components)
        Me.lblTitleUpOnlyFont = New GUI.cmpLabel(Me.components)
        Me.lblUp_Font_FontColor = New System.Windows.Forms.Label
        Me.lblUpOnlyFont = New System.Windows.Forms.Label
        Me.lblTitleUpFill = New GUI.cmpLabel(Me.components)
        Me.Label3 = New GUI.cmpLabel(Me.components)
        Me.lblUp_Fill_ForeColor = New System.Windows.Forms.Label
        Me.Label4 = New GUI.cmpLabel(Me.components)
        Me.lblUp_Fill_BackColor = New System.Windows.Forms.Label
        Me.lblUpFill = New System.Windows.Forms.Label
        Me.grpNoChange = New GUI.cmpGroupBox(Me.components)
        Me.lblTitleNoChangeOnlyFont = New GUI.cmpLabel(Me.components)
        Me.lblNoChange_Font_FontColor = New System.Windows.Forms.Label
        Me.lblNoChangeOnlyFont = New System.Windows.Forms.Label
        Me.lblTitleNoChangeFill = New GUI.cmpLabel(Me.components)
        Me.Label7 = New GUI.cmpLabel(Me.components)
        Me.lblNoChange_Fill_ForeColor = New System.Windows.Forms.Label
        Me.Label8 = New GUI.cmpLabel(Me.components)
        Me.lblNoChange_Fill_BackColor = New System.Windows.Forms.Label
        Me.lblNoChangeFill = New System.Windows.Forms.Label
        Me.grpDownColor = New GUI.cmpGroupBox(Me.components)
        Me.lblTitleDownOnlyFont = New GUI.cmpLabel(Me.components)
        Me.lblDown_Font_FontColor = New System.Windows.Forms.Label
        Me.lblDownOnlyFont = New System.Windows.Forms.Label
        Me.lblTitleDownFill = New GUI.cmpLabel(Me.components)
        Me.Label5 = New GUI.cmpLabel(Me.components)
        Me.lblDown_Fill_ForeColor = New System.Windows.Forms.Label
        Me.Label6 = New GUI.cmpLabel(Me.components)
        Me.lblDown_Fill_BackColor = New System.Windows.Forms.Label
        Me.lblDownFill = New System.Windows.Forms.Label
        Me.grpGridBackground = New GUI.cmpGroupBox(Me.components)
        Me.Label1 = New GUI.cmpLabel(Me.components)
        Me.lblCellSelect = New System.Windows.Forms.Label
        Me.Label2 = New GUI.cmpLabel(Me.components)
        Me.lblRowSelect = New System.Windows.Forms.Label
        Me.Label9 = New GUI.cmpLabel(Me.components)
        Me.lblGridLines = New System.Windows.Forms.Label
        Me.lblAlert = New GUI.cmpLabel(Me.components)
        Me.lblAlertColor = New System.Windows.Forms.Label
        Me.CmpLabel1 = New GUI.cmpLabel(Me.components)
        Me.lblGridBG_Fill_ForeColor = New System.Windows.Forms.Label
        Me.Label11 = New GUI.cmpLabel(Me.components)
        Me.lblGridBG_Fill_BackColor = New System.Windows.Forms.Label
        Me.Label10 = New GUI.cmpLabel(Me.components)
        Me.lblFont = New System.Windows.Forms.Label
        Me.lblGridFill = New System.Windows.Forms.Label
        Me.grpMarketWatchTicks = New GUI.cmpGroupBox(Me.components)
        Me.radMWFontColorOnly = New GUI.cmpRadioButton(Me.components)
        Me.radMWBackGroundColor = New GUI.cmpRadioButton(Me.components)
        Me.btnApplyDefaults = New GUI.cmpButton(Me.components)
        Me.tabColorCustomization = New GUI.cmpTabControl(Me.components)
        Me.ctlSplitter = New System.Windows.Forms.Splitter
        Me.lstFormName = New System.Windows.Forms.ListBox
        Me.ctlConnectionSettings = New ConnectionSettings
        Me.cdlgColorDialog = New System.Windows.Forms.ColorDialog
        Me.fdlgFontDialog = New System.Windows.Forms.FontDialog
        Me.tabUserSettings.SuspendLayout()
        Me.tapOrderSettings.SuspendLayout()
        Me.tapGeneral.SuspendLayout()
        Me.tapArbitrage.SuspendLayout()
        Me.tapMessageColor.SuspendLayout()
        Me.tapMBPColor.SuspendLayout()
        Me.tapMWColorSettings.SuspendLayout()
        Me.tapListColourSettings.SuspendLayout()
        Me.tapConnectionSettings.SuspendLayout()
        Me.grpDefaultValues.SuspendLayout()
        Me.grpOrderBounds.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpOrderConfirmation.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpUserSearchSpeed.SuspendLayout()
        Me.grpConfirmationMessage.SuspendLayout()
        Me.grpTradeMessage.SuspendLayout()
        Me.grpTradeTicker.SuspendLayout()
        Me.grpMBPForeColor.SuspendLayout()
        Me.grpMBPBakColor.SuspendLayout()
        Me.grpUpColors.SuspendLayout()
        Me.grpNoChange.SuspendLayout()
        Me.grpDownColor.SuspendLayout()
        Me.grpGridBackground.SuspendLayout()
        Me.grpMarketWatchTicks.SuspendLayout()
        CType(Me.trkScripSearchSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbUserSearchSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabUserSettings
        '
        Me.tabUserSettings.Controls.Add(Me.tapOrderSettings)
        Me.tabUserSettings.Controls.Add(Me.tapGeneral)
        Me.tabUserSettings.Controls.Add(Me.tapArbitrage)
        Me.tabUserSettings.Controls.Add(Me.tapMessageColor)
        Me.tabUserSettings.Controls.Add(Me.tapMBPColor)
        Me.tabUserSettings.Controls.Add(Me.tapMWColorSettings)
        Me.tabUserSettings.Controls.Add(Me.tapListColourSettings)
        Me.tabUserSettings.Controls.Add(Me.tapConnectionSettings)
        Me.tabUserSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabUserSettings.Location = New System.Drawing.Point(0, 0)
        Me.tabUserSettings.Name = "tabUserSettings"
        Me.tabUserSettings.Size = New System.Drawing.Size(700, 445)
        Me.tabUserSettings.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(520, 457)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 25)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "&Save"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(610, 457)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'tapOrderSettings
        '
        Me.tapOrderSettings.Controls.Add(Me.grpDefaultValues)
        Me.tapOrderSettings.Controls.Add(Me.grpOrderBounds)
        Me.tapOrderSettings.Controls.Add(Me.GroupBox1)
        Me.tapOrderSettings.Controls.Add(Me.grpOrderConfirmation)
        Me.tapOrderSettings.Controls.Add(Me.GroupBox2)
        Me.tapOrderSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tapOrderSettings.Location = New System.Drawing.Point(4, 22)
        Me.tapOrderSettings.Name = "tapOrderSettings"
        Me.tapOrderSettings.Size = New System.Drawing.Size(692, 419)
        Me.tapOrderSettings.TabIndex = 3
        Me.tapOrderSettings.Text = "Order Settings"
        '
        'tapGeneral
        '
        Me.tapGeneral.Controls.Add(Me.chkShowAdminPopUp)
        Me.tapGeneral.Controls.Add(Me.chkDoNotCloseMWonLock)
        Me.tapGeneral.Controls.Add(Me.chkSaveWindowsLocationAndState)
        Me.tapGeneral.Controls.Add(Me.chkShowDownloadScriptsWarningOnLogin)
        Me.tapGeneral.Controls.Add(Me.chkDownloadClientMaster)
        Me.tapGeneral.Controls.Add(Me.chkRefreshBooksOnBroadcast)
        Me.tapGeneral.Controls.Add(Me.chkRefreshMTM)
        Me.tapGeneral.Controls.Add(Me.chkOnlineMTM)
        Me.tapGeneral.Controls.Add(Me.chkFloatingIndices)
        Me.tapGeneral.Controls.Add(Me.chkSinglelinebroadcast)
        Me.tapGeneral.Controls.Add(Me.chkBeepOnTrade)
        Me.tapGeneral.Controls.Add(Me.chkExchangeTime)
        Me.tapGeneral.Controls.Add(Me.chkDisplaySelectedContractInAdd)
        Me.tapGeneral.Controls.Add(Me.chkMBPConsise)
        Me.tapGeneral.Controls.Add(Me.chkHideGridLines)
        Me.tapGeneral.Controls.Add(Me.chkShowMWHeader)
        Me.tapGeneral.Controls.Add(Me.chkShowMWTitleBar)
        Me.tapGeneral.Controls.Add(Me.chkShowSymbolColor)
        Me.tapGeneral.Controls.Add(Me.chkShowButtonBackColor)
        Me.tapGeneral.Controls.Add(Me.chkShowTabBackColor)
        Me.tapGeneral.Controls.Add(Me.chkShowFormBackColor)
        Me.tapGeneral.Controls.Add(Me.chkImprovePerformace)
        Me.tapGeneral.Controls.Add(Me.chkLockBooks)
        Me.tapGeneral.Controls.Add(Me.chkShowSquareOffButtons)
        Me.tapGeneral.Controls.Add(Me.chkShowCancelAllBottonInOrderBook)
        Me.tapGeneral.Controls.Add(Me.chkResizeMainwindow)
        Me.tapGeneral.Controls.Add(Me.lblCurrDecimal)
        Me.tapGeneral.Controls.Add(Me.txtHighlightedDecimal)
        Me.tapGeneral.Controls.Add(Me.lblFast)
        Me.tapGeneral.Controls.Add(Me.trkScripSearchSpeed)
        Me.tapGeneral.Controls.Add(Me.lblSlow)
        Me.tapGeneral.Controls.Add(Me.lblInteractiveFont)
        Me.tapGeneral.Controls.Add(Me.lblSETInteractiveFont)
        Me.tapGeneral.Controls.Add(Me.lblIndicesFont)
        Me.tapGeneral.Controls.Add(Me.lblIndicesFontSelector)
        Me.tapGeneral.Controls.Add(Me.grpUserSearchSpeed)
        Me.tapGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tapGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tapGeneral.Name = "tapGeneral"
        Me.tapGeneral.Size = New System.Drawing.Size(692, 419)
        Me.tapGeneral.TabIndex = 4
        Me.tapGeneral.Text = "General"
        '
        'tapArbitrage
        '
        Me.tapArbitrage.Controls.Add(Me.lblArbitrageOrderPrice)
        Me.tapArbitrage.Controls.Add(Me.cboArbitrageOrderPrice)
        Me.tapArbitrage.Controls.Add(Me.lblArbitrageOrderValue)
        Me.tapArbitrage.Controls.Add(Me.cboArbitrageOrderVolume)
        Me.tapArbitrage.Controls.Add(Me.lblArbitrageOrderFixedOrder)
        Me.tapArbitrage.Controls.Add(Me.txtArbitrageOrderFixedVolumeValue)
        Me.tapArbitrage.Padding = New System.Windows.Forms.Padding(3)
        Me.tapArbitrage.Location = New System.Drawing.Point(4, 22)
        Me.tapArbitrage.Name = "tapArbitrage"
        Me.tapArbitrage.Size = New System.Drawing.Size(692, 419)
        Me.tapArbitrage.TabIndex = 5
        Me.tapArbitrage.Text = "Arbitrage"
        '
        'tapMessageColor
        '
        Me.tapMessageColor.Controls.Add(Me.grpConfirmationMessage)
        Me.tapMessageColor.Controls.Add(Me.grpTradeMessage)
        Me.tapMessageColor.Controls.Add(Me.grpTradeTicker)
        Me.tapMessageColor.Controls.Add(Me.chkDefaultColorForTime)
        Me.tapMessageColor.Controls.Add(Me.lblTimeForeColorLabel)
        Me.tapMessageColor.Controls.Add(Me.lblTimeForeColor)
        Me.tapMessageColor.Controls.Add(Me.lblTimeBackColorLabel)
        Me.tapMessageColor.Controls.Add(Me.lblTimeBackColor)
        Me.tapMessageColor.Padding = New System.Windows.Forms.Padding(3)
        Me.tapMessageColor.Location = New System.Drawing.Point(4, 22)
        Me.tapMessageColor.Name = "tapMessageColor"
        Me.tapMessageColor.Size = New System.Drawing.Size(692, 419)
        Me.tapMessageColor.TabIndex = 6
        Me.tapMessageColor.Text = "Message Colours"
        '
        'tapMBPColor
        '
        Me.tapMBPColor.Controls.Add(Me.grpMBPForeColor)
        Me.tapMBPColor.Controls.Add(Me.grpMBPBakColor)
        Me.tapMBPColor.Padding = New System.Windows.Forms.Padding(3)
        Me.tapMBPColor.Location = New System.Drawing.Point(4, 22)
        Me.tapMBPColor.Name = "tapMBPColor"
        Me.tapMBPColor.Size = New System.Drawing.Size(692, 419)
        Me.tapMBPColor.TabIndex = 7
        Me.tapMBPColor.Text = "MBP Colours"
        '
        'tapMWColorSettings
        '
        Me.tapMWColorSettings.Controls.Add(Me.grpUpColors)
        Me.tapMWColorSettings.Controls.Add(Me.grpNoChange)
        Me.tapMWColorSettings.Controls.Add(Me.grpDownColor)
        Me.tapMWColorSettings.Controls.Add(Me.grpGridBackground)
        Me.tapMWColorSettings.Controls.Add(Me.grpMarketWatchTicks)
        Me.tapMWColorSettings.Controls.Add(Me.btnApplyDefaults)
        Me.tapMWColorSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tapMWColorSettings.Location = New System.Drawing.Point(4, 22)
        Me.tapMWColorSettings.Name = "tapMWColorSettings"
        Me.tapMWColorSettings.Size = New System.Drawing.Size(692, 419)
        Me.tapMWColorSettings.TabIndex = 8
        Me.tapMWColorSettings.Text = "Market Watch Colours"
        '
        'tapListColourSettings
        '
        Me.tapListColourSettings.Controls.Add(Me.tabColorCustomization)
        Me.tapListColourSettings.Controls.Add(Me.ctlSplitter)
        Me.tapListColourSettings.Controls.Add(Me.lstFormName)
        Me.tapListColourSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tapListColourSettings.Location = New System.Drawing.Point(4, 22)
        Me.tapListColourSettings.Name = "tapListColourSettings"
        Me.tapListColourSettings.Size = New System.Drawing.Size(692, 419)
        Me.tapListColourSettings.TabIndex = 9
        Me.tapListColourSettings.Text = "List Colours"
        '
        'tapConnectionSettings
        '
        Me.tapConnectionSettings.Controls.Add(Me.ctlConnectionSettings)
        Me.tapConnectionSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tapConnectionSettings.Location = New System.Drawing.Point(4, 22)
        Me.tapConnectionSettings.Name = "tapConnectionSettings"
        Me.tapConnectionSettings.Size = New System.Drawing.Size(692, 419)
        Me.tapConnectionSettings.TabIndex = 10
        Me.tapConnectionSettings.Text = "Connection"
        '
        'grpDefaultValues
        '
        Me.grpDefaultValues.Controls.Add(Me.chkUseOrderDefaultQuantity)
        Me.grpDefaultValues.Controls.Add(Me.txtDefaultQty)
        Me.grpDefaultValues.Controls.Add(Me.chkUseOrderDefaultPrice)
        Me.grpDefaultValues.Controls.Add(Me.txtDefaultPrice)
        Me.grpDefaultValues.Controls.Add(Me.chkUseOrderDefaultDQ)
        Me.grpDefaultValues.Controls.Add(Me.txtDefaultDQ)
        Me.grpDefaultValues.Controls.Add(Me.chkDQInpercentage)
        Me.grpDefaultValues.Controls.Add(Me.txtDQPercentage)
        Me.grpDefaultValues.Controls.Add(Me.chkUserDefaultProtectionPercentage)
        Me.grpDefaultValues.Controls.Add(Me.txtDefaultProtectionPrice)
        Me.grpDefaultValues.Controls.Add(Me.btnScripWise)
        Me.grpDefaultValues.Location = New System.Drawing.Point(6, 6)
        Me.grpDefaultValues.Name = "grpDefaultValues"
        Me.grpDefaultValues.Size = New System.Drawing.Size(330, 190)
        Me.grpDefaultValues.TabIndex = 11
        Me.grpDefaultValues.Text = "Order Default Values"
        '
        'chkUseOrderDefaultQuantity
        '
        Me.chkUseOrderDefaultQuantity.Location = New System.Drawing.Point(10, 20)
        Me.chkUseOrderDefaultQuantity.Name = "chkUseOrderDefaultQuantity"
        Me.chkUseOrderDefaultQuantity.Size = New System.Drawing.Size(185, 22)
        Me.chkUseOrderDefaultQuantity.TabIndex = 12
        Me.chkUseOrderDefaultQuantity.Text = "Default Quantity"
        '
        'txtDefaultQty
        '
        Me.txtDefaultQty.Enabled = False
        Me.txtDefaultQty.Location = New System.Drawing.Point(200, 21)
        Me.txtDefaultQty.Name = "txtDefaultQty"
        Me.txtDefaultQty.Size = New System.Drawing.Size(110, 20)
        Me.txtDefaultQty.TabIndex = 13
        '
        'chkUseOrderDefaultPrice
        '
        Me.chkUseOrderDefaultPrice.Location = New System.Drawing.Point(10, 48)
        Me.chkUseOrderDefaultPrice.Name = "chkUseOrderDefaultPrice"
        Me.chkUseOrderDefaultPrice.Size = New System.Drawing.Size(185, 22)
        Me.chkUseOrderDefaultPrice.TabIndex = 14
        Me.chkUseOrderDefaultPrice.Text = "Default Price"
        '
        'txtDefaultPrice
        '
        Me.txtDefaultPrice.Enabled = False
        Me.txtDefaultPrice.Location = New System.Drawing.Point(200, 49)
        Me.txtDefaultPrice.Name = "txtDefaultPrice"
        Me.txtDefaultPrice.Size = New System.Drawing.Size(110, 20)
        Me.txtDefaultPrice.TabIndex = 15
        '
        'chkUseOrderDefaultDQ
        '
        Me.chkUseOrderDefaultDQ.Location = New System.Drawing.Point(10, 76)
        Me.chkUseOrderDefaultDQ.Name = "chkUseOrderDefaultDQ"
        Me.chkUseOrderDefaultDQ.Size = New System.Drawing.Size(185, 22)
        Me.chkUseOrderDefaultDQ.TabIndex = 16
        Me.chkUseOrderDefaultDQ.Text = "Default Disclosed Quantity"
        '
        'txtDefaultDQ
        '
        Me.txtDefaultDQ.Enabled = False
        Me.txtDefaultDQ.Location = New System.Drawing.Point(200, 77)
        Me.txtDefaultDQ.Name = "txtDefaultDQ"
        Me.txtDefaultDQ.Size = New System.Drawing.Size(110, 20)
        Me.txtDefaultDQ.TabIndex = 17
        '
        'chkDQInpercentage
        '
        Me.chkDQInpercentage.Location = New System.Drawing.Point(10, 104)
        Me.chkDQInpercentage.Name = "chkDQInpercentage"
        Me.chkDQInpercentage.Size = New System.Drawing.Size(185, 22)
        Me.chkDQInpercentage.TabIndex = 18
        Me.chkDQInpercentage.Text = "Disclosed Quantity in %"
        '
        'txtDQPercentage
        '
        Me.txtDQPercentage.Enabled = False
        Me.txtDQPercentage.Location = New System.Drawing.Point(200, 105)
        Me.txtDQPercentage.Name = "txtDQPercentage"
        Me.txtDQPercentage.Size = New System.Drawing.Size(110, 20)
        Me.txtDQPercentage.TabIndex = 19
        '
        'chkUserDefaultProtectionPercentage
        '
        Me.chkUserDefaultProtectionPercentage.Location = New System.Drawing.Point(10, 132)
        Me.chkUserDefaultProtectionPercentage.Name = "chkUserDefaultProtectionPercentage"
        Me.chkUserDefaultProtectionPercentage.Size = New System.Drawing.Size(185, 22)
        Me.chkUserDefaultProtectionPercentage.TabIndex = 20
        Me.chkUserDefaultProtectionPercentage.Text = "Default Protection %"
        '
        'txtDefaultProtectionPrice
        '
        Me.txtDefaultProtectionPrice.Enabled = False
        Me.txtDefaultProtectionPrice.Location = New System.Drawing.Point(200, 133)
        Me.txtDefaultProtectionPrice.Name = "txtDefaultProtectionPrice"
        Me.txtDefaultProtectionPrice.Size = New System.Drawing.Size(110, 20)
        Me.txtDefaultProtectionPrice.TabIndex = 21
        '
        'btnScripWise
        '
        Me.btnScripWise.Location = New System.Drawing.Point(200, 158)
        Me.btnScripWise.Name = "btnScripWise"
        Me.btnScripWise.Size = New System.Drawing.Size(110, 24)
        Me.btnScripWise.TabIndex = 22
        Me.btnScripWise.Text = "Scrip Wise"
        '
        'grpOrderBounds
        '
        Me.grpOrderBounds.Controls.Add(Me.lblMaxOrderQty)
        Me.grpOrderBounds.Controls.Add(Me.txtMaxOrderQuantity)
        Me.grpOrderBounds.Controls.Add(Me.lblMinOrderQuantity)
        Me.grpOrderBounds.Controls.Add(Me.txtMinOrderQuantity)
        Me.grpOrderBounds.Controls.Add(Me.lblMaxOrderValue)
        Me.grpOrderBounds.Controls.Add(Me.txtMaxOrderValue)
        Me.grpOrderBounds.Location = New System.Drawing.Point(6, 202)
        Me.grpOrderBounds.Name = "grpOrderBounds"
        Me.grpOrderBounds.Size = New System.Drawing.Size(330, 105)
        Me.grpOrderBounds.TabIndex = 23
        Me.grpOrderBounds.Text = "Order Limits"
        '
        'lblMaxOrderQty
        '
        Me.lblMaxOrderQty.Location = New System.Drawing.Point(10, 22)
        Me.lblMaxOrderQty.Name = "lblMaxOrderQty"
        Me.lblMaxOrderQty.Size = New System.Drawing.Size(180, 18)
        Me.lblMaxOrderQty.TabIndex = 24
        Me.lblMaxOrderQty.Text = "Max Order Quantity"
        '
        'txtMaxOrderQuantity
        '
        Me.txtMaxOrderQuantity.Location = New System.Drawing.Point(200, 20)
        Me.txtMaxOrderQuantity.Name = "txtMaxOrderQuantity"
        Me.txtMaxOrderQuantity.Size = New System.Drawing.Size(110, 20)
        Me.txtMaxOrderQuantity.TabIndex = 25
        '
        'lblMinOrderQuantity
        '
        Me.lblMinOrderQuantity.Location = New System.Drawing.Point(10, 50)
        Me.lblMinOrderQuantity.Name = "lblMinOrderQuantity"
        Me.lblMinOrderQuantity.Size = New System.Drawing.Size(180, 18)
        Me.lblMinOrderQuantity.TabIndex = 26
        Me.lblMinOrderQuantity.Text = "Min Order Quantity"
        '
        'txtMinOrderQuantity
        '
        Me.txtMinOrderQuantity.Location = New System.Drawing.Point(200, 48)
        Me.txtMinOrderQuantity.Name = "txtMinOrderQuantity"
        Me.txtMinOrderQuantity.Size = New System.Drawing.Size(110, 20)
        Me.txtMinOrderQuantity.TabIndex = 27
        '
        'lblMaxOrderValue
        '
        Me.lblMaxOrderValue.Location = New System.Drawing.Point(10, 78)
        Me.lblMaxOrderValue.Name = "lblMaxOrderValue"
        Me.lblMaxOrderValue.Size = New System.Drawing.Size(180, 18)
        Me.lblMaxOrderValue.TabIndex = 28
        Me.lblMaxOrderValue.Text = "Max Order Value"
        '
        'txtMaxOrderValue
        '
        Me.txtMaxOrderValue.Location = New System.Drawing.Point(200, 76)
        Me.txtMaxOrderValue.Name = "txtMaxOrderValue"
        Me.txtMaxOrderValue.Size = New System.Drawing.Size(110, 20)
        Me.txtMaxOrderValue.TabIndex = 29
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkCustomOrdKeys)
        Me.GroupBox1.Controls.Add(Me.lblOrdKey1)
        Me.GroupBox1.Controls.Add(Me.txtOrdKey1)
        Me.GroupBox1.Controls.Add(Me.lblOrdKey2)
        Me.GroupBox1.Controls.Add(Me.txtOrdKey2)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 313)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 90)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.Text = "Order Entry Keys"
        '
        'chkCustomOrdKeys
        '
        Me.chkCustomOrdKeys.Location = New System.Drawing.Point(10, 20)
        Me.chkCustomOrdKeys.Name = "chkCustomOrdKeys"
        Me.chkCustomOrdKeys.Size = New System.Drawing.Size(250, 22)
        Me.chkCustomOrdKeys.TabIndex = 31
        Me.chkCustomOrdKeys.Text = "Custom Order Entry Keys"
        '
        'lblOrdKey1
        '
        Me.lblOrdKey1.Enabled = False
        Me.lblOrdKey1.Location = New System.Drawing.Point(10, 56)
        Me.lblOrdKey1.Name = "lblOrdKey1"
        Me.lblOrdKey1.Size = New System.Drawing.Size(50, 18)
        Me.lblOrdKey1.TabIndex = 32
        Me.lblOrdKey1.Text = "Key 1"
        '
        'txtOrdKey1
        '
        Me.txtOrdKey1.Enabled = False
        Me.txtOrdKey1.Location = New System.Drawing.Point(60, 54)
        Me.txtOrdKey1.Name = "txtOrdKey1"
        Me.txtOrdKey1.Size = New System.Drawing.Size(90, 20)
        Me.txtOrdKey1.TabIndex = 33
        '
        'lblOrdKey2
        '
        Me.lblOrdKey2.Enabled = False
        Me.lblOrdKey2.Location = New System.Drawing.Point(170, 56)
        Me.lblOrdKey2.Name = "lblOrdKey2"
        Me.lblOrdKey2.Size = New System.Drawing.Size(50, 18)
        Me.lblOrdKey2.TabIndex = 34
        Me.lblOrdKey2.Text = "Key 2"
        '
        'txtOrdKey2
        '
        Me.txtOrdKey2.Enabled = False
        Me.txtOrdKey2.Location = New System.Drawing.Point(220, 54)
        Me.txtOrdKey2.Name = "txtOrdKey2"
        Me.txtOrdKey2.Size = New System.Drawing.Size(90, 20)
        Me.txtOrdKey2.TabIndex = 35
        '
        'grpOrderConfirmation
        '
        Me.grpOrderConfirmation.Controls.Add(Me.lblDefaultExchange)
        Me.grpOrderConfirmation.Controls.Add(Me.cboDefaultExchnage)
        Me.grpOrderConfirmation.Controls.Add(Me.lblOrdRetentionStatus)
        Me.grpOrderConfirmation.Controls.Add(Me.cboOrdRetentionStatus)
        Me.grpOrderConfirmation.Controls.Add(Me.lblFocusSetOnControl)
        Me.grpOrderConfirmation.Controls.Add(Me.cboOrderEntryControls)
        Me.grpOrderConfirmation.Controls.Add(Me.chkAlwaysUseDefaultEx)
        Me.grpOrderConfirmation.Controls.Add(Me.chkConfirmationPopups)
        Me.grpOrderConfirmation.Controls.Add(Me.chkDefaultSelectProClient)
        Me.grpOrderConfirmation.Controls.Add(Me.chkRetainClient)
        Me.grpOrderConfirmation.Controls.Add(Me.chkBlankBackOfficeId)
        Me.grpOrderConfirmation.Controls.Add(Me.chkControlOnOrderEntry)
        Me.grpOrderConfirmation.Controls.Add(Me.chkShowOrderDetails)
        Me.grpOrderConfirmation.Controls.Add(Me.chkPromptUserForTGroup)
        Me.grpOrderConfirmation.Location = New System.Drawing.Point(345, 6)
        Me.grpOrderConfirmation.Name = "grpOrderConfirmation"
        Me.grpOrderConfirmation.Size = New System.Drawing.Size(340, 285)
        Me.grpOrderConfirmation.TabIndex = 36
        Me.grpOrderConfirmation.Text = "Order Entry"
        '
        'lblDefaultExchange
        '
        Me.lblDefaultExchange.Location = New System.Drawing.Point(10, 22)
        Me.lblDefaultExchange.Name = "lblDefaultExchange"
        Me.lblDefaultExchange.Size = New System.Drawing.Size(130, 18)
        Me.lblDefaultExchange.TabIndex = 37
        Me.lblDefaultExchange.Text = "Default Exchange"
        '
        'cboDefaultExchnage
        '
        Me.cboDefaultExchnage.Location = New System.Drawing.Point(150, 20)
        Me.cboDefaultExchnage.Name = "cboDefaultExchnage"
        Me.cboDefaultExchnage.Size = New System.Drawing.Size(170, 21)
        Me.cboDefaultExchnage.TabIndex = 38
        '
        'lblOrdRetentionStatus
        '
        Me.lblOrdRetentionStatus.Location = New System.Drawing.Point(10, 48)
        Me.lblOrdRetentionStatus.Name = "lblOrdRetentionStatus"
        Me.lblOrdRetentionStatus.Size = New System.Drawing.Size(130, 18)
        Me.lblOrdRetentionStatus.TabIndex = 39
        Me.lblOrdRetentionStatus.Text = "Order Retention"
        '
        'cboOrdRetentionStatus
        '
        Me.cboOrdRetentionStatus.Location = New System.Drawing.Point(150, 46)
        Me.cboOrdRetentionStatus.Name = "cboOrdRetentionStatus"
        Me.cboOrdRetentionStatus.Size = New System.Drawing.Size(170, 21)
        Me.cboOrdRetentionStatus.TabIndex = 40
        '
        'lblFocusSetOnControl
        '
        Me.lblFocusSetOnControl.Location = New System.Drawing.Point(10, 74)
        Me.lblFocusSetOnControl.Name = "lblFocusSetOnControl"
        Me.lblFocusSetOnControl.Size = New System.Drawing.Size(130, 18)
        Me.lblFocusSetOnControl.TabIndex = 41
        Me.lblFocusSetOnControl.Text = "Focus On"
        '
        'cboOrderEntryControls
        '
        Me.cboOrderEntryControls.Location = New System.Drawing.Point(150, 72)
        Me.cboOrderEntryControls.Name = "cboOrderEntryControls"
        Me.cboOrderEntryControls.Size = New System.Drawing.Size(170, 21)
        Me.cboOrderEntryControls.TabIndex = 42
        '
        'chkAlwaysUseDefaultEx
        '
        Me.chkAlwaysUseDefaultEx.Location = New System.Drawing.Point(10, 100)
        Me.chkAlwaysUseDefaultEx.Name = "chkAlwaysUseDefaultEx"
        Me.chkAlwaysUseDefaultEx.Size = New System.Drawing.Size(320, 22)
        Me.chkAlwaysUseDefaultEx.TabIndex = 43
        Me.chkAlwaysUseDefaultEx.Text = "Always Use Default Exchange"
        '
        'chkConfirmationPopups
        '
        Me.chkConfirmationPopups.Location = New System.Drawing.Point(10, 122)
        Me.chkConfirmationPopups.Name = "chkConfirmationPopups"
        Me.chkConfirmationPopups.Size = New System.Drawing.Size(320, 22)
        Me.chkConfirmationPopups.TabIndex = 44
        Me.chkConfirmationPopups.Text = "Disable Confirmation Pop Ups"
        '
        'chkDefaultSelectProClient
        '
        Me.chkDefaultSelectProClient.Location = New System.Drawing.Point(10, 144)
        Me.chkDefaultSelectProClient.Name = "chkDefaultSelectProClient"
        Me.chkDefaultSelectProClient.Size = New System.Drawing.Size(320, 22)
        Me.chkDefaultSelectProClient.TabIndex = 45
        Me.chkDefaultSelectProClient.Text = "Select Pro/Client By Default"
        '
        'chkRetainClient
        '
        Me.chkRetainClient.Location = New System.Drawing.Point(10, 166)
        Me.chkRetainClient.Name = "chkRetainClient"
        Me.chkRetainClient.Size = New System.Drawing.Size(320, 22)
        Me.chkRetainClient.TabIndex = 46
        Me.chkRetainClient.Text = "Retain Client"
        '
        'chkBlankBackOfficeId
        '
        Me.chkBlankBackOfficeId.Location = New System.Drawing.Point(10, 188)
        Me.chkBlankBackOfficeId.Name = "chkBlankBackOfficeId"
        Me.chkBlankBackOfficeId.Size = New System.Drawing.Size(320, 22)
        Me.chkBlankBackOfficeId.TabIndex = 47
        Me.chkBlankBackOfficeId.Text = "Blank Back Office Id"
        '
        'chkControlOnOrderEntry
        '
        Me.chkControlOnOrderEntry.Location = New System.Drawing.Point(10, 210)
        Me.chkControlOnOrderEntry.Name = "chkControlOnOrderEntry"
        Me.chkControlOnOrderEntry.Size = New System.Drawing.Size(320, 22)
        Me.chkControlOnOrderEntry.TabIndex = 48
        Me.chkControlOnOrderEntry.Text = "Control On Order Entry"
        '
        'chkShowOrderDetails
        '
        Me.chkShowOrderDetails.Location = New System.Drawing.Point(10, 232)
        Me.chkShowOrderDetails.Name = "chkShowOrderDetails"
        Me.chkShowOrderDetails.Size = New System.Drawing.Size(320, 22)
        Me.chkShowOrderDetails.TabIndex = 49
        Me.chkShowOrderDetails.Text = "Show Order Details"
        '
        'chkPromptUserForTGroup
        '
        Me.chkPromptUserForTGroup.Location = New System.Drawing.Point(10, 254)
        Me.chkPromptUserForTGroup.Name = "chkPromptUserForTGroup"
        Me.chkPromptUserForTGroup.Size = New System.Drawing.Size(320, 22)
        Me.chkPromptUserForTGroup.TabIndex = 50
        Me.chkPromptUserForTGroup.Text = "Prompt For T Group Scrips"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAccountPrefix)
        Me.GroupBox2.Controls.Add(Me.txtAccountPrefix)
        Me.GroupBox2.Controls.Add(Me.chkOrdAccPrefix)
        Me.GroupBox2.Controls.Add(Me.txtOrdAccPrefix)
        Me.GroupBox2.Location = New System.Drawing.Point(345, 297)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(340, 80)
        Me.GroupBox2.TabIndex = 51
        Me.GroupBox2.Text = "Account Prefix"
        '
        'chkAccountPrefix
        '
        Me.chkAccountPrefix.Location = New System.Drawing.Point(10, 20)
        Me.chkAccountPrefix.Name = "chkAccountPrefix"
        Me.chkAccountPrefix.Size = New System.Drawing.Size(170, 22)
        Me.chkAccountPrefix.TabIndex = 52
        Me.chkAccountPrefix.Text = "Report Account Prefix"
        '
        'txtAccountPrefix
        '
        Me.txtAccountPrefix.Enabled = False
        Me.txtAccountPrefix.Location = New System.Drawing.Point(190, 21)
        Me.txtAccountPrefix.Name = "txtAccountPrefix"
        Me.txtAccountPrefix.Size = New System.Drawing.Size(130, 20)
        Me.txtAccountPrefix.TabIndex = 53
        '
        'chkOrdAccPrefix
        '
        Me.chkOrdAccPrefix.Location = New System.Drawing.Point(10, 48)
        Me.chkOrdAccPrefix.Name = "chkOrdAccPrefix"
        Me.chkOrdAccPrefix.Size = New System.Drawing.Size(170, 22)
        Me.chkOrdAccPrefix.TabIndex = 54
        Me.chkOrdAccPrefix.Text = "Order Account Prefix"
        '
        'txtOrdAccPrefix
        '
        Me.txtOrdAccPrefix.Enabled = False
        Me.txtOrdAccPrefix.Location = New System.Drawing.Point(190, 49)
        Me.txtOrdAccPrefix.Name = "txtOrdAccPrefix"
        Me.txtOrdAccPrefix.Size = New System.Drawing.Size(130, 20)
        Me.txtOrdAccPrefix.TabIndex = 55
        '
        'chkShowAdminPopUp
        '
        Me.chkShowAdminPopUp.Location = New System.Drawing.Point(10, 6)
        Me.chkShowAdminPopUp.Name = "chkShowAdminPopUp"
        Me.chkShowAdminPopUp.Size = New System.Drawing.Size(320, 22)
        Me.chkShowAdminPopUp.TabIndex = 56
        Me.chkShowAdminPopUp.Text = "Show Admin Pop Up"
        '
        'chkDoNotCloseMWonLock
        '
        Me.chkDoNotCloseMWonLock.Location = New System.Drawing.Point(10, 28)
        Me.chkDoNotCloseMWonLock.Name = "chkDoNotCloseMWonLock"
        Me.chkDoNotCloseMWonLock.Size = New System.Drawing.Size(320, 22)
        Me.chkDoNotCloseMWonLock.TabIndex = 57
        Me.chkDoNotCloseMWonLock.Text = "Do Not Close Market Watch On Lock"
        '
        'chkSaveWindowsLocationAndState
        '
        Me.chkSaveWindowsLocationAndState.Location = New System.Drawing.Point(10, 50)
        Me.chkSaveWindowsLocationAndState.Name = "chkSaveWindowsLocationAndState"
        Me.chkSaveWindowsLocationAndState.Size = New System.Drawing.Size(320, 22)
        Me.chkSaveWindowsLocationAndState.TabIndex = 58
        Me.chkSaveWindowsLocationAndState.Text = "Save Window Location And State"
        '
        'chkShowDownloadScriptsWarningOnLogin
        '
        Me.chkShowDownloadScriptsWarningOnLogin.Location = New System.Drawing.Point(10, 72)
        Me.chkShowDownloadScriptsWarningOnLogin.Name = "chkShowDownloadScriptsWarningOnLogin"
        Me.chkShowDownloadScriptsWarningOnLogin.Size = New System.Drawing.Size(320, 22)
        Me.chkShowDownloadScriptsWarningOnLogin.TabIndex = 59
        Me.chkShowDownloadScriptsWarningOnLogin.Text = "Show Download Scrips Warning On Login"
        '
        'chkDownloadClientMaster
        '
        Me.chkDownloadClientMaster.Location = New System.Drawing.Point(10, 94)
        Me.chkDownloadClientMaster.Name = "chkDownloadClientMaster"
        Me.chkDownloadClientMaster.Size = New System.Drawing.Size(320, 22)
        Me.chkDownloadClientMaster.TabIndex = 60
        Me.chkDownloadClientMaster.Text = "Download Client Master On Login"
        '
        'chkRefreshBooksOnBroadcast
        '
        Me.chkRefreshBooksOnBroadcast.Location = New System.Drawing.Point(10, 116)
        Me.chkRefreshBooksOnBroadcast.Name = "chkRefreshBooksOnBroadcast"
        Me.chkRefreshBooksOnBroadcast.Size = New System.Drawing.Size(320, 22)
        Me.chkRefreshBooksOnBroadcast.TabIndex = 61
        Me.chkRefreshBooksOnBroadcast.Text = "Refresh Books On Broadcast"
        '
        'chkRefreshMTM
        '
        Me.chkRefreshMTM.Location = New System.Drawing.Point(10, 138)
        Me.chkRefreshMTM.Name = "chkRefreshMTM"
        Me.chkRefreshMTM.Size = New System.Drawing.Size(320, 22)
        Me.chkRefreshMTM.TabIndex = 62
        Me.chkRefreshMTM.Text = "Refresh MTM In Net Position"
        '
        'chkOnlineMTM
        '
        Me.chkOnlineMTM.Location = New System.Drawing.Point(10, 160)
        Me.chkOnlineMTM.Name = "chkOnlineMTM"
        Me.chkOnlineMTM.Size = New System.Drawing.Size(320, 22)
        Me.chkOnlineMTM.TabIndex = 63
        Me.chkOnlineMTM.Text = "Online MTM P/L"
        '
        'chkFloatingIndices
        '
        Me.chkFloatingIndices.Location = New System.Drawing.Point(10, 182)
        Me.chkFloatingIndices.Name = "chkFloatingIndices"
        Me.chkFloatingIndices.Size = New System.Drawing.Size(320, 22)
        Me.chkFloatingIndices.TabIndex = 64
        Me.chkFloatingIndices.Text = "Floating Indices"
        '
        'chkSinglelinebroadcast
        '
        Me.chkSinglelinebroadcast.Location = New System.Drawing.Point(10, 204)
        Me.chkSinglelinebroadcast.Name = "chkSinglelinebroadcast"
        Me.chkSinglelinebroadcast.Size = New System.Drawing.Size(320, 22)
        Me.chkSinglelinebroadcast.TabIndex = 65
        Me.chkSinglelinebroadcast.Text = "Single Line Broadcast"
        '
        'chkBeepOnTrade
        '
        Me.chkBeepOnTrade.Location = New System.Drawing.Point(10, 226)
        Me.chkBeepOnTrade.Name = "chkBeepOnTrade"
        Me.chkBeepOnTrade.Size = New System.Drawing.Size(320, 22)
        Me.chkBeepOnTrade.TabIndex = 66
        Me.chkBeepOnTrade.Text = "Beep On Trade"
        '
        'chkExchangeTime
        '
        Me.chkExchangeTime.Location = New System.Drawing.Point(10, 248)
        Me.chkExchangeTime.Name = "chkExchangeTime"
        Me.chkExchangeTime.Size = New System.Drawing.Size(320, 22)
        Me.chkExchangeTime.TabIndex = 67
        Me.chkExchangeTime.Text = "Show Exchange Time"
        '
        'chkDisplaySelectedContractInAdd
        '
        Me.chkDisplaySelectedContractInAdd.Location = New System.Drawing.Point(10, 270)
        Me.chkDisplaySelectedContractInAdd.Name = "chkDisplaySelectedContractInAdd"
        Me.chkDisplaySelectedContractInAdd.Size = New System.Drawing.Size(320, 22)
        Me.chkDisplaySelectedContractInAdd.TabIndex = 68
        Me.chkDisplaySelectedContractInAdd.Text = "Display Selected Contract In Add"
        '
        'chkMBPConsise
        '
        Me.chkMBPConsise.Location = New System.Drawing.Point(350, 6)
        Me.chkMBPConsise.Name = "chkMBPConsise"
        Me.chkMBPConsise.Size = New System.Drawing.Size(320, 22)
        Me.chkMBPConsise.TabIndex = 69
        Me.chkMBPConsise.Text = "Concise Market By Price"
        '
        'chkHideGridLines
        '
        Me.chkHideGridLines.Location = New System.Drawing.Point(350, 28)
        Me.chkHideGridLines.Name = "chkHideGridLines"
        Me.chkHideGridLines.Size = New System.Drawing.Size(320, 22)
        Me.chkHideGridLines.TabIndex = 70
        Me.chkHideGridLines.Text = "Hide Grid Lines In Market By Price"
        '
        'chkShowMWHeader
        '
        Me.chkShowMWHeader.Location = New System.Drawing.Point(350, 50)
        Me.chkShowMWHeader.Name = "chkShowMWHeader"
        Me.chkShowMWHeader.Size = New System.Drawing.Size(320, 22)
        Me.chkShowMWHeader.TabIndex = 71
        Me.chkShowMWHeader.Text = "Show Market Watch Header"
        '
        'chkShowMWTitleBar
        '
        Me.chkShowMWTitleBar.Location = New System.Drawing.Point(350, 72)
        Me.chkShowMWTitleBar.Name = "chkShowMWTitleBar"
        Me.chkShowMWTitleBar.Size = New System.Drawing.Size(320, 22)
        Me.chkShowMWTitleBar.TabIndex = 72
        Me.chkShowMWTitleBar.Text = "Show Market Watch Title Bar"
        '
        'chkShowSymbolColor
        '
        Me.chkShowSymbolColor.Location = New System.Drawing.Point(350, 94)
        Me.chkShowSymbolColor.Name = "chkShowSymbolColor"
        Me.chkShowSymbolColor.Size = New System.Drawing.Size(320, 22)
        Me.chkShowSymbolColor.TabIndex = 73
        Me.chkShowSymbolColor.Text = "Show Symbol Colour"
        '
        'chkShowButtonBackColor
        '
        Me.chkShowButtonBackColor.Location = New System.Drawing.Point(350, 116)
        Me.chkShowButtonBackColor.Name = "chkShowButtonBackColor"
        Me.chkShowButtonBackColor.Size = New System.Drawing.Size(320, 22)
        Me.chkShowButtonBackColor.TabIndex = 74
        Me.chkShowButtonBackColor.Text = "Show Button Back Colour"
        '
        'chkShowTabBackColor
        '
        Me.chkShowTabBackColor.Location = New System.Drawing.Point(350, 138)
        Me.chkShowTabBackColor.Name = "chkShowTabBackColor"
        Me.chkShowTabBackColor.Size = New System.Drawing.Size(320, 22)
        Me.chkShowTabBackColor.TabIndex = 75
        Me.chkShowTabBackColor.Text = "Show Tab Back Colour"
        '
        'chkShowFormBackColor
        '
        Me.chkShowFormBackColor.Location = New System.Drawing.Point(350, 160)
        Me.chkShowFormBackColor.Name = "chkShowFormBackColor"
        Me.chkShowFormBackColor.Size = New System.Drawing.Size(320, 22)
        Me.chkShowFormBackColor.TabIndex = 76
        Me.chkShowFormBackColor.Text = "Show Form Back Colour"
        '
        'chkImprovePerformace
        '
        Me.chkImprovePerformace.Location = New System.Drawing.Point(350, 182)
        Me.chkImprovePerformace.Name = "chkImprovePerformace"
        Me.chkImprovePerformace.Size = New System.Drawing.Size(320, 22)
        Me.chkImprovePerformace.TabIndex = 77
        Me.chkImprovePerformace.Text = "Coloured Reports"
        '
        'chkLockBooks
        '
        Me.chkLockBooks.Location = New System.Drawing.Point(350, 204)
        Me.chkLockBooks.Name = "chkLockBooks"
        Me.chkLockBooks.Size = New System.Drawing.Size(320, 22)
        Me.chkLockBooks.TabIndex = 78
        Me.chkLockBooks.Text = "Freeze Key Books"
        '
        'chkShowSquareOffButtons
        '
        Me.chkShowSquareOffButtons.Location = New System.Drawing.Point(350, 226)
        Me.chkShowSquareOffButtons.Name = "chkShowSquareOffButtons"
        Me.chkShowSquareOffButtons.Size = New System.Drawing.Size(320, 22)
        Me.chkShowSquareOffButtons.TabIndex = 79
        Me.chkShowSquareOffButtons.Text = "Show Square Off In Net Position"
        '
        'chkShowCancelAllBottonInOrderBook
        '
        Me.chkShowCancelAllBottonInOrderBook.Location = New System.Drawing.Point(350, 248)
        Me.chkShowCancelAllBottonInOrderBook.Name = "chkShowCancelAllBottonInOrderBook"
        Me.chkShowCancelAllBottonInOrderBook.Size = New System.Drawing.Size(320, 22)
        Me.chkShowCancelAllBottonInOrderBook.TabIndex = 80
        Me.chkShowCancelAllBottonInOrderBook.Text = "Show Cancel All In Order Book"
        '
        'chkResizeMainwindow
        '
        Me.chkResizeMainwindow.Location = New System.Drawing.Point(350, 270)
        Me.chkResizeMainwindow.Name = "chkResizeMainwindow"
        Me.chkResizeMainwindow.Size = New System.Drawing.Size(320, 22)
        Me.chkResizeMainwindow.TabIndex = 81
        Me.chkResizeMainwindow.Text = "Resize Main Window"
        '
        'lblCurrDecimal
        '
        Me.lblCurrDecimal.Location = New System.Drawing.Point(10, 302)
        Me.lblCurrDecimal.Name = "lblCurrDecimal"
        Me.lblCurrDecimal.Size = New System.Drawing.Size(150, 18)
        Me.lblCurrDecimal.TabIndex = 82
        Me.lblCurrDecimal.Text = "Highlighted Decimals"
        '
        'txtHighlightedDecimal
        '
        Me.txtHighlightedDecimal.Location = New System.Drawing.Point(160, 300)
        Me.txtHighlightedDecimal.Name = "txtHighlightedDecimal"
        Me.txtHighlightedDecimal.Size = New System.Drawing.Size(40, 20)
        Me.txtHighlightedDecimal.TabIndex = 83
        '
        'lblFast
        '
        Me.lblFast.Location = New System.Drawing.Point(10, 347)
        Me.lblFast.Name = "lblFast"
        Me.lblFast.Size = New System.Drawing.Size(110, 18)
        Me.lblFast.TabIndex = 84
        Me.lblFast.Text = "Scrip Search  Fast"
        '
        'trkScripSearchSpeed
        '
        Me.trkScripSearchSpeed.Location = New System.Drawing.Point(120, 335)
        Me.trkScripSearchSpeed.Name = "trkScripSearchSpeed"
        Me.trkScripSearchSpeed.Size = New System.Drawing.Size(170, 45)
        Me.trkScripSearchSpeed.TabIndex = 85
        '
        'lblSlow
        '
        Me.lblSlow.Location = New System.Drawing.Point(295, 347)
        Me.lblSlow.Name = "lblSlow"
        Me.lblSlow.Size = New System.Drawing.Size(40, 18)
        Me.lblSlow.TabIndex = 86
        Me.lblSlow.Text = "Slow"
        '
        'lblInteractiveFont
        '
        Me.lblInteractiveFont.Location = New System.Drawing.Point(350, 302)
        Me.lblInteractiveFont.Name = "lblInteractiveFont"
        Me.lblInteractiveFont.Size = New System.Drawing.Size(150, 18)
        Me.lblInteractiveFont.TabIndex = 87
        Me.lblInteractiveFont.Text = "Interactive Message Font"
        '
        'lblSETInteractiveFont
        '
        Me.lblSETInteractiveFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSETInteractiveFont.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSETInteractiveFont.Location = New System.Drawing.Point(500, 300)
        Me.lblSETInteractiveFont.Name = "lblSETInteractiveFont"
        Me.lblSETInteractiveFont.Size = New System.Drawing.Size(180, 24)
        Me.lblSETInteractiveFont.TabIndex = 88
        Me.lblSETInteractiveFont.Text = "AaBbYyZz 123"
        '
        'lblIndicesFont
        '
        Me.lblIndicesFont.Location = New System.Drawing.Point(350, 330)
        Me.lblIndicesFont.Name = "lblIndicesFont"
        Me.lblIndicesFont.Size = New System.Drawing.Size(150, 18)
        Me.lblIndicesFont.TabIndex = 89
        Me.lblIndicesFont.Text = "Indices Font"
        '
        'lblIndicesFontSelector
        '
        Me.lblIndicesFontSelector.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIndicesFontSelector.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblIndicesFontSelector.Location = New System.Drawing.Point(500, 328)
        Me.lblIndicesFontSelector.Name = "lblIndicesFontSelector"
        Me.lblIndicesFontSelector.Size = New System.Drawing.Size(180, 24)
        Me.lblIndicesFontSelector.TabIndex = 90
        Me.lblIndicesFontSelector.Text = "AaBbYyZz 123"
        '
        'grpUserSearchSpeed
        '
        Me.grpUserSearchSpeed.Controls.Add(Me.lblFastUser)
        Me.grpUserSearchSpeed.Controls.Add(Me.tbUserSearchSpeed)
        Me.grpUserSearchSpeed.Controls.Add(Me.lblSlowUser)
        Me.grpUserSearchSpeed.Location = New System.Drawing.Point(350, 356)
        Me.grpUserSearchSpeed.Name = "grpUserSearchSpeed"
        Me.grpUserSearchSpeed.Size = New System.Drawing.Size(330, 60)
        Me.grpUserSearchSpeed.TabIndex = 91
        Me.grpUserSearchSpeed.Text = "User Search Speed"
        '
        'lblFastUser
        '
        Me.lblFastUser.Location = New System.Drawing.Point(10, 26)
        Me.lblFastUser.Name = "lblFastUser"
        Me.lblFastUser.Size = New System.Drawing.Size(40, 18)
        Me.lblFastUser.TabIndex = 92
        Me.lblFastUser.Text = "Fast"
        '
        'tbUserSearchSpeed
        '
        Me.tbUserSearchSpeed.Location = New System.Drawing.Point(50, 14)
        Me.tbUserSearchSpeed.Name = "tbUserSearchSpeed"
        Me.tbUserSearchSpeed.Size = New System.Drawing.Size(220, 45)
        Me.tbUserSearchSpeed.TabIndex = 93
        '
        'lblSlowUser
        '
        Me.lblSlowUser.Location = New System.Drawing.Point(275, 26)
        Me.lblSlowUser.Name = "lblSlowUser"
        Me.lblSlowUser.Size = New System.Drawing.Size(40, 18)
        Me.lblSlowUser.TabIndex = 94
        Me.lblSlowUser.Text = "Slow"
        '
        'lblArbitrageOrderPrice
        '
        Me.lblArbitrageOrderPrice.Location = New System.Drawing.Point(10, 22)
        Me.lblArbitrageOrderPrice.Name = "lblArbitrageOrderPrice"
        Me.lblArbitrageOrderPrice.Size = New System.Drawing.Size(140, 18)
        Me.lblArbitrageOrderPrice.TabIndex = 95
        Me.lblArbitrageOrderPrice.Text = "Order Price"
        '
        'cboArbitrageOrderPrice
        '
        Me.cboArbitrageOrderPrice.Location = New System.Drawing.Point(160, 20)
        Me.cboArbitrageOrderPrice.Name = "cboArbitrageOrderPrice"
        Me.cboArbitrageOrderPrice.Size = New System.Drawing.Size(180, 21)
        Me.cboArbitrageOrderPrice.TabIndex = 96
        '
        'lblArbitrageOrderValue
        '
        Me.lblArbitrageOrderValue.Location = New System.Drawing.Point(10, 50)
        Me.lblArbitrageOrderValue.Name = "lblArbitrageOrderValue"
        Me.lblArbitrageOrderValue.Size = New System.Drawing.Size(140, 18)
        Me.lblArbitrageOrderValue.TabIndex = 97
        Me.lblArbitrageOrderValue.Text = "Order Volume"
        '
        'cboArbitrageOrderVolume
        '
        Me.cboArbitrageOrderVolume.Location = New System.Drawing.Point(160, 48)
        Me.cboArbitrageOrderVolume.Name = "cboArbitrageOrderVolume"
        Me.cboArbitrageOrderVolume.Size = New System.Drawing.Size(180, 21)
        Me.cboArbitrageOrderVolume.TabIndex = 98
        '
        'lblArbitrageOrderFixedOrder
        '
        Me.lblArbitrageOrderFixedOrder.Location = New System.Drawing.Point(10, 78)
        Me.lblArbitrageOrderFixedOrder.Name = "lblArbitrageOrderFixedOrder"
        Me.lblArbitrageOrderFixedOrder.Size = New System.Drawing.Size(140, 18)
        Me.lblArbitrageOrderFixedOrder.TabIndex = 99
        Me.lblArbitrageOrderFixedOrder.Text = "Fixed Volume"
        '
        'txtArbitrageOrderFixedVolumeValue
        '
        Me.txtArbitrageOrderFixedVolumeValue.Location = New System.Drawing.Point(160, 76)
        Me.txtArbitrageOrderFixedVolumeValue.Name = "txtArbitrageOrderFixedVolumeValue"
        Me.txtArbitrageOrderFixedVolumeValue.Size = New System.Drawing.Size(100, 20)
        Me.txtArbitrageOrderFixedVolumeValue.TabIndex = 100
        '
        'grpConfirmationMessage
        '
        Me.grpConfirmationMessage.Controls.Add(Me.lblBuyConfirmMsgColorLabel)
        Me.grpConfirmationMessage.Controls.Add(Me.lblBuyConfirmMsgColor)
        Me.grpConfirmationMessage.Controls.Add(Me.lblSellConfirmMsgColorLabel)
        Me.grpConfirmationMessage.Controls.Add(Me.lblSellConfirmMsgColor)
        Me.grpConfirmationMessage.Location = New System.Drawing.Point(6, 6)
        Me.grpConfirmationMessage.Name = "grpConfirmationMessage"
        Me.grpConfirmationMessage.Size = New System.Drawing.Size(330, 80)
        Me.grpConfirmationMessage.TabIndex = 101
        Me.grpConfirmationMessage.Text = "Order Confirmation Message"
        '
        'lblBuyConfirmMsgColorLabel
        '
        Me.lblBuyConfirmMsgColorLabel.Location = New System.Drawing.Point(10, 24)
        Me.lblBuyConfirmMsgColorLabel.Name = "lblBuyConfirmMsgColorLabel"
        Me.lblBuyConfirmMsgColorLabel.Size = New System.Drawing.Size(120, 18)
        Me.lblBuyConfirmMsgColorLabel.TabIndex = 102
        Me.lblBuyConfirmMsgColorLabel.Text = "Buy"
        '
        'lblBuyConfirmMsgColor
        '
        Me.lblBuyConfirmMsgColor.BackColor = System.Drawing.Color.Blue
        Me.lblBuyConfirmMsgColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBuyConfirmMsgColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBuyConfirmMsgColor.Location = New System.Drawing.Point(140, 22)
        Me.lblBuyConfirmMsgColor.Name = "lblBuyConfirmMsgColor"
        Me.lblBuyConfirmMsgColor.Size = New System.Drawing.Size(40, 20)
        Me.lblBuyConfirmMsgColor.TabIndex = 103
        '
        'lblSellConfirmMsgColorLabel
        '
        Me.lblSellConfirmMsgColorLabel.Location = New System.Drawing.Point(10, 52)
        Me.lblSellConfirmMsgColorLabel.Name = "lblSellConfirmMsgColorLabel"
        Me.lblSellConfirmMsgColorLabel.Size = New System.Drawing.Size(120, 18)
        Me.lblSellConfirmMsgColorLabel.TabIndex = 104
        Me.lblSellConfirmMsgColorLabel.Text = "Sell"
        '
        'lblSellConfirmMsgColor
        '
        Me.lblSellConfirmMsgColor.BackColor = System.Drawing.Color.Red
        Me.lblSellConfirmMsgColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSellConfirmMsgColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSellConfirmMsgColor.Location = New System.Drawing.Point(140, 50)
        Me.lblSellConfirmMsgColor.Name = "lblSellConfirmMsgColor"
        Me.lblSellConfirmMsgColor.Size = New System.Drawing.Size(40, 20)
        Me.lblSellConfirmMsgColor.TabIndex = 105
        '
        'grpTradeMessage
        '
        Me.grpTradeMessage.Controls.Add(Me.lblBUYTradeMsgColorLabel)
        Me.grpTradeMessage.Controls.Add(Me.lblBuyTradeMsgColor)
        Me.grpTradeMessage.Controls.Add(Me.lblSELLTradeMsgColorLabel)
        Me.grpTradeMessage.Controls.Add(Me.lblSellTradeMsgColor)
        Me.grpTradeMessage.Location = New System.Drawing.Point(6, 95)
        Me.grpTradeMessage.Name = "grpTradeMessage"
        Me.grpTradeMessage.Size = New System.Drawing.Size(330, 80)
        Me.grpTradeMessage.TabIndex = 106
        Me.grpTradeMessage.Text = "Trade Message"
        '
        'lblBUYTradeMsgColorLabel
        '
        Me.lblBUYTradeMsgColorLabel.Location = New System.Drawing.Point(10, 24)
        Me.lblBUYTradeMsgColorLabel.Name = "lblBUYTradeMsgColorLabel"
        Me.lblBUYTradeMsgColorLabel.Size = New System.Drawing.Size(120, 18)
        Me.lblBUYTradeMsgColorLabel.TabIndex = 107
        Me.lblBUYTradeMsgColorLabel.Text = "Buy"
        '
        'lblBuyTradeMsgColor
        '
        Me.lblBuyTradeMsgColor.BackColor = System.Drawing.Color.Blue
        Me.lblBuyTradeMsgColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBuyTradeMsgColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBuyTradeMsgColor.Location = New System.Drawing.Point(140, 22)
        Me.lblBuyTradeMsgColor.Name = "lblBuyTradeMsgColor"
        Me.lblBuyTradeMsgColor.Size = New System.Drawing.Size(40, 20)
        Me.lblBuyTradeMsgColor.TabIndex = 108
        '
        'lblSELLTradeMsgColorLabel
        '
        Me.lblSELLTradeMsgColorLabel.Location = New System.Drawing.Point(10, 52)
        Me.lblSELLTradeMsgColorLabel.Name = "lblSELLTradeMsgColorLabel"
        Me.lblSELLTradeMsgColorLabel.Size = New System.Drawing.Size(120, 18)
        Me.lblSELLTradeMsgColorLabel.TabIndex = 109
        Me.lblSELLTradeMsgColorLabel.Text = "Sell"
        '
        'lblSellTradeMsgColor
        '
        Me.lblSellTradeMsgColor.BackColor = System.Drawing.Color.Red
        Me.lblSellTradeMsgColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSellTradeMsgColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSellTradeMsgColor.Location = New System.Drawing.Point(140, 50)
        Me.lblSellTradeMsgColor.Name = "lblSellTradeMsgColor"
        Me.lblSellTradeMsgColor.Size = New System.Drawing.Size(40, 20)
        Me.lblSellTradeMsgColor.TabIndex = 110
        '
        'grpTradeTicker
        '
        Me.grpTradeTicker.Controls.Add(Me.chkShowTradeTicker)
        Me.grpTradeTicker.Controls.Add(Me.lblTickerNoofPanelsLab)
        Me.grpTradeTicker.Controls.Add(Me.txtTickerNoOfPanels)
        Me.grpTradeTicker.Controls.Add(Me.lblTickerBuyColorLab)
        Me.grpTradeTicker.Controls.Add(Me.lblTickerBuyColor)
        Me.grpTradeTicker.Controls.Add(Me.lblTickerSellColorLab)
        Me.grpTradeTicker.Controls.Add(Me.lblTickerSellColor)
        Me.grpTradeTicker.Location = New System.Drawing.Point(345, 6)
        Me.grpTradeTicker.Name = "grpTradeTicker"
        Me.grpTradeTicker.Size = New System.Drawing.Size(340, 130)
        Me.grpTradeTicker.TabIndex = 111
        Me.grpTradeTicker.Text = "Trade Ticker"
        '
        'chkShowTradeTicker
        '
        Me.chkShowTradeTicker.Location = New System.Drawing.Point(10, 20)
        Me.chkShowTradeTicker.Name = "chkShowTradeTicker"
        Me.chkShowTradeTicker.Size = New System.Drawing.Size(200, 22)
        Me.chkShowTradeTicker.TabIndex = 112
        Me.chkShowTradeTicker.Text = "Show Trade Ticker"
        '
        'lblTickerNoofPanelsLab
        '
        Me.lblTickerNoofPanelsLab.Location = New System.Drawing.Point(10, 50)
        Me.lblTickerNoofPanelsLab.Name = "lblTickerNoofPanelsLab"
        Me.lblTickerNoofPanelsLab.Size = New System.Drawing.Size(120, 18)
        Me.lblTickerNoofPanelsLab.TabIndex = 113
        Me.lblTickerNoofPanelsLab.Text = "No. Of Panels"
        '
        'txtTickerNoOfPanels
        '
        Me.txtTickerNoOfPanels.Location = New System.Drawing.Point(140, 48)
        Me.txtTickerNoOfPanels.Name = "txtTickerNoOfPanels"
        Me.txtTickerNoOfPanels.Size = New System.Drawing.Size(60, 20)
        Me.txtTickerNoOfPanels.TabIndex = 114
        '
        'lblTickerBuyColorLab
        '
        Me.lblTickerBuyColorLab.Location = New System.Drawing.Point(10, 76)
        Me.lblTickerBuyColorLab.Name = "lblTickerBuyColorLab"
        Me.lblTickerBuyColorLab.Size = New System.Drawing.Size(120, 18)
        Me.lblTickerBuyColorLab.TabIndex = 115
        Me.lblTickerBuyColorLab.Text = "Buy Colour"
        '
        'lblTickerBuyColor
        '
        Me.lblTickerBuyColor.BackColor = System.Drawing.Color.Blue
        Me.lblTickerBuyColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTickerBuyColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTickerBuyColor.Location = New System.Drawing.Point(140, 74)
        Me.lblTickerBuyColor.Name = "lblTickerBuyColor"
        Me.lblTickerBuyColor.Size = New System.Drawing.Size(40, 20)
        Me.lblTickerBuyColor.TabIndex = 116
        '
        'lblTickerSellColorLab
        '
        Me.lblTickerSellColorLab.Location = New System.Drawing.Point(10, 102)
        Me.lblTickerSellColorLab.Name = "lblTickerSellColorLab"
        Me.lblTickerSellColorLab.Size = New System.Drawing.Size(120, 18)
        Me.lblTickerSellColorLab.TabIndex = 117
        Me.lblTickerSellColorLab.Text = "Sell Colour"
        '
        'lblTickerSellColor
        '
        Me.lblTickerSellColor.BackColor = System.Drawing.Color.Red
        Me.lblTickerSellColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTickerSellColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTickerSellColor.Location = New System.Drawing.Point(140, 100)
        Me.lblTickerSellColor.Name = "lblTickerSellColor"
        Me.lblTickerSellColor.Size = New System.Drawing.Size(40, 20)
        Me.lblTickerSellColor.TabIndex = 118
        '
        'chkDefaultColorForTime
        '
        Me.chkDefaultColorForTime.Location = New System.Drawing.Point(10, 190)
        Me.chkDefaultColorForTime.Name = "chkDefaultColorForTime"
        Me.chkDefaultColorForTime.Size = New System.Drawing.Size(250, 22)
        Me.chkDefaultColorForTime.TabIndex = 119
        Me.chkDefaultColorForTime.Text = "Default Colours For Time"
        '
        'lblTimeForeColorLabel
        '
        Me.lblTimeForeColorLabel.Location = New System.Drawing.Point(10, 220)
        Me.lblTimeForeColorLabel.Name = "lblTimeForeColorLabel"
        Me.lblTimeForeColorLabel.Size = New System.Drawing.Size(120, 18)
        Me.lblTimeForeColorLabel.TabIndex = 120
        Me.lblTimeForeColorLabel.Text = "Time Fore Colour"
        '
        'lblTimeForeColor
        '
        Me.lblTimeForeColor.BackColor = System.Drawing.Color.Black
        Me.lblTimeForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTimeForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTimeForeColor.Location = New System.Drawing.Point(140, 218)
        Me.lblTimeForeColor.Name = "lblTimeForeColor"
        Me.lblTimeForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblTimeForeColor.TabIndex = 121
        '
        'lblTimeBackColorLabel
        '
        Me.lblTimeBackColorLabel.Location = New System.Drawing.Point(10, 246)
        Me.lblTimeBackColorLabel.Name = "lblTimeBackColorLabel"
        Me.lblTimeBackColorLabel.Size = New System.Drawing.Size(120, 18)
        Me.lblTimeBackColorLabel.TabIndex = 122
        Me.lblTimeBackColorLabel.Text = "Time Back Colour"
        '
        'lblTimeBackColor
        '
        Me.lblTimeBackColor.BackColor = System.Drawing.Color.White
        Me.lblTimeBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTimeBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTimeBackColor.Location = New System.Drawing.Point(140, 244)
        Me.lblTimeBackColor.Name = "lblTimeBackColor"
        Me.lblTimeBackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblTimeBackColor.TabIndex = 123
        '
        'grpMBPForeColor
        '
        Me.grpMBPForeColor.Controls.Add(Me.lblBuyForeColor)
        Me.grpMBPForeColor.Controls.Add(Me.lblMBPBuy)
        Me.grpMBPForeColor.Controls.Add(Me.lblSellForeColor)
        Me.grpMBPForeColor.Controls.Add(Me.lblMBPSell)
        Me.grpMBPForeColor.Location = New System.Drawing.Point(6, 6)
        Me.grpMBPForeColor.Name = "grpMBPForeColor"
        Me.grpMBPForeColor.Size = New System.Drawing.Size(330, 80)
        Me.grpMBPForeColor.TabIndex = 124
        Me.grpMBPForeColor.Text = "Market By Price Fore Colour"
        '
        'lblBuyForeColor
        '
        Me.lblBuyForeColor.Location = New System.Drawing.Point(10, 24)
        Me.lblBuyForeColor.Name = "lblBuyForeColor"
        Me.lblBuyForeColor.Size = New System.Drawing.Size(120, 18)
        Me.lblBuyForeColor.TabIndex = 125
        Me.lblBuyForeColor.Text = "Buy"
        '
        'lblMBPBuy
        '
        Me.lblMBPBuy.BackColor = System.Drawing.Color.Blue
        Me.lblMBPBuy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBPBuy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMBPBuy.Location = New System.Drawing.Point(140, 22)
        Me.lblMBPBuy.Name = "lblMBPBuy"
        Me.lblMBPBuy.Size = New System.Drawing.Size(40, 20)
        Me.lblMBPBuy.TabIndex = 126
        '
        'lblSellForeColor
        '
        Me.lblSellForeColor.Location = New System.Drawing.Point(10, 52)
        Me.lblSellForeColor.Name = "lblSellForeColor"
        Me.lblSellForeColor.Size = New System.Drawing.Size(120, 18)
        Me.lblSellForeColor.TabIndex = 127
        Me.lblSellForeColor.Text = "Sell"
        '
        'lblMBPSell
        '
        Me.lblMBPSell.BackColor = System.Drawing.Color.Red
        Me.lblMBPSell.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBPSell.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMBPSell.Location = New System.Drawing.Point(140, 50)
        Me.lblMBPSell.Name = "lblMBPSell"
        Me.lblMBPSell.Size = New System.Drawing.Size(40, 20)
        Me.lblMBPSell.TabIndex = 128
        '
        'grpMBPBakColor
        '
        Me.grpMBPBakColor.Controls.Add(Me.lblBuyBackColor)
        Me.grpMBPBakColor.Controls.Add(Me.lblMBPBuyBack)
        Me.grpMBPBakColor.Controls.Add(Me.lblSellColor)
        Me.grpMBPBakColor.Controls.Add(Me.lblMBPSellBack)
        Me.grpMBPBakColor.Location = New System.Drawing.Point(6, 95)
        Me.grpMBPBakColor.Name = "grpMBPBakColor"
        Me.grpMBPBakColor.Size = New System.Drawing.Size(330, 80)
        Me.grpMBPBakColor.TabIndex = 129
        Me.grpMBPBakColor.Text = "Market By Price Back Colour"
        '
        'lblBuyBackColor
        '
        Me.lblBuyBackColor.Location = New System.Drawing.Point(10, 24)
        Me.lblBuyBackColor.Name = "lblBuyBackColor"
        Me.lblBuyBackColor.Size = New System.Drawing.Size(120, 18)
        Me.lblBuyBackColor.TabIndex = 130
        Me.lblBuyBackColor.Text = "Buy"
        '
        'lblMBPBuyBack
        '
        Me.lblMBPBuyBack.BackColor = System.Drawing.Color.White
        Me.lblMBPBuyBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBPBuyBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMBPBuyBack.Location = New System.Drawing.Point(140, 22)
        Me.lblMBPBuyBack.Name = "lblMBPBuyBack"
        Me.lblMBPBuyBack.Size = New System.Drawing.Size(40, 20)
        Me.lblMBPBuyBack.TabIndex = 131
        '
        'lblSellColor
        '
        Me.lblSellColor.Location = New System.Drawing.Point(10, 52)
        Me.lblSellColor.Name = "lblSellColor"
        Me.lblSellColor.Size = New System.Drawing.Size(120, 18)
        Me.lblSellColor.TabIndex = 132
        Me.lblSellColor.Text = "Sell"
        '
        'lblMBPSellBack
        '
        Me.lblMBPSellBack.BackColor = System.Drawing.Color.White
        Me.lblMBPSellBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBPSellBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMBPSellBack.Location = New System.Drawing.Point(140, 50)
        Me.lblMBPSellBack.Name = "lblMBPSellBack"
        Me.lblMBPSellBack.Size = New System.Drawing.Size(40, 20)
        Me.lblMBPSellBack.TabIndex = 133
        '
        'grpUpColors
        '
        Me.grpUpColors.Controls.Add(Me.lblTitleUpOnlyFont)
        Me.grpUpColors.Controls.Add(Me.lblUp_Font_FontColor)
        Me.grpUpColors.Controls.Add(Me.lblUpOnlyFont)
        Me.grpUpColors.Controls.Add(Me.lblTitleUpFill)
        Me.grpUpColors.Controls.Add(Me.Label3)
        Me.grpUpColors.Controls.Add(Me.lblUp_Fill_ForeColor)
        Me.grpUpColors.Controls.Add(Me.Label4)
        Me.grpUpColors.Controls.Add(Me.lblUp_Fill_BackColor)
        Me.grpUpColors.Controls.Add(Me.lblUpFill)
        Me.grpUpColors.Location = New System.Drawing.Point(6, 6)
        Me.grpUpColors.Name = "grpUpColors"
        Me.grpUpColors.Size = New System.Drawing.Size(222, 150)
        Me.grpUpColors.TabIndex = 134
        Me.grpUpColors.Text = "Up Tick"
        '
        'lblTitleUpOnlyFont
        '
        Me.lblTitleUpOnlyFont.Location = New System.Drawing.Point(10, 20)
        Me.lblTitleUpOnlyFont.Name = "lblTitleUpOnlyFont"
        Me.lblTitleUpOnlyFont.Size = New System.Drawing.Size(120, 18)
        Me.lblTitleUpOnlyFont.TabIndex = 135
        Me.lblTitleUpOnlyFont.Text = "Font Colour Only"
        '
        'lblUp_Font_FontColor
        '
        Me.lblUp_Font_FontColor.BackColor = System.Drawing.Color.White
        Me.lblUp_Font_FontColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUp_Font_FontColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblUp_Font_FontColor.Location = New System.Drawing.Point(165, 18)
        Me.lblUp_Font_FontColor.Name = "lblUp_Font_FontColor"
        Me.lblUp_Font_FontColor.Size = New System.Drawing.Size(40, 20)
        Me.lblUp_Font_FontColor.TabIndex = 136
        '
        'lblUpOnlyFont
        '
        Me.lblUpOnlyFont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUpOnlyFont.Location = New System.Drawing.Point(10, 42)
        Me.lblUpOnlyFont.Name = "lblUpOnlyFont"
        Me.lblUpOnlyFont.Size = New System.Drawing.Size(195, 26)
        Me.lblUpOnlyFont.TabIndex = 137
        Me.lblUpOnlyFont.Text = "123.45"
        '
        'lblTitleUpFill
        '
        Me.lblTitleUpFill.Location = New System.Drawing.Point(10, 74)
        Me.lblTitleUpFill.Name = "lblTitleUpFill"
        Me.lblTitleUpFill.Size = New System.Drawing.Size(120, 18)
        Me.lblTitleUpFill.TabIndex = 138
        Me.lblTitleUpFill.Text = "Background Fill"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 18)
        Me.Label3.TabIndex = 139
        Me.Label3.Text = "Fore"
        '
        'lblUp_Fill_ForeColor
        '
        Me.lblUp_Fill_ForeColor.BackColor = System.Drawing.Color.White
        Me.lblUp_Fill_ForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUp_Fill_ForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblUp_Fill_ForeColor.Location = New System.Drawing.Point(50, 94)
        Me.lblUp_Fill_ForeColor.Name = "lblUp_Fill_ForeColor"
        Me.lblUp_Fill_ForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblUp_Fill_ForeColor.TabIndex = 140
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(110, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 18)
        Me.Label4.TabIndex = 141
        Me.Label4.Text = "Back"
        '
        'lblUp_Fill_BackColor
        '
        Me.lblUp_Fill_BackColor.BackColor = System.Drawing.Color.Black
        Me.lblUp_Fill_BackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUp_Fill_BackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblUp_Fill_BackColor.Location = New System.Drawing.Point(165, 94)
        Me.lblUp_Fill_BackColor.Name = "lblUp_Fill_BackColor"
        Me.lblUp_Fill_BackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblUp_Fill_BackColor.TabIndex = 142
        '
        'lblUpFill
        '
        Me.lblUpFill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUpFill.Location = New System.Drawing.Point(10, 118)
        Me.lblUpFill.Name = "lblUpFill"
        Me.lblUpFill.Size = New System.Drawing.Size(195, 26)
        Me.lblUpFill.TabIndex = 143
        Me.lblUpFill.Text = "123.45"
        '
        'grpNoChange
        '
        Me.grpNoChange.Controls.Add(Me.lblTitleNoChangeOnlyFont)
        Me.grpNoChange.Controls.Add(Me.lblNoChange_Font_FontColor)
        Me.grpNoChange.Controls.Add(Me.lblNoChangeOnlyFont)
        Me.grpNoChange.Controls.Add(Me.lblTitleNoChangeFill)
        Me.grpNoChange.Controls.Add(Me.Label7)
        Me.grpNoChange.Controls.Add(Me.lblNoChange_Fill_ForeColor)
        Me.grpNoChange.Controls.Add(Me.Label8)
        Me.grpNoChange.Controls.Add(Me.lblNoChange_Fill_BackColor)
        Me.grpNoChange.Controls.Add(Me.lblNoChangeFill)
        Me.grpNoChange.Location = New System.Drawing.Point(234, 6)
        Me.grpNoChange.Name = "grpNoChange"
        Me.grpNoChange.Size = New System.Drawing.Size(222, 150)
        Me.grpNoChange.TabIndex = 144
        Me.grpNoChange.Text = "No Change"
        '
        'lblTitleNoChangeOnlyFont
        '
        Me.lblTitleNoChangeOnlyFont.Location = New System.Drawing.Point(10, 20)
        Me.lblTitleNoChangeOnlyFont.Name = "lblTitleNoChangeOnlyFont"
        Me.lblTitleNoChangeOnlyFont.Size = New System.Drawing.Size(120, 18)
        Me.lblTitleNoChangeOnlyFont.TabIndex = 145
        Me.lblTitleNoChangeOnlyFont.Text = "Font Colour Only"
        '
        'lblNoChange_Font_FontColor
        '
        Me.lblNoChange_Font_FontColor.BackColor = System.Drawing.Color.White
        Me.lblNoChange_Font_FontColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNoChange_Font_FontColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblNoChange_Font_FontColor.Location = New System.Drawing.Point(165, 18)
        Me.lblNoChange_Font_FontColor.Name = "lblNoChange_Font_FontColor"
        Me.lblNoChange_Font_FontColor.Size = New System.Drawing.Size(40, 20)
        Me.lblNoChange_Font_FontColor.TabIndex = 146
        '
        'lblNoChangeOnlyFont
        '
        Me.lblNoChangeOnlyFont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNoChangeOnlyFont.Location = New System.Drawing.Point(10, 42)
        Me.lblNoChangeOnlyFont.Name = "lblNoChangeOnlyFont"
        Me.lblNoChangeOnlyFont.Size = New System.Drawing.Size(195, 26)
        Me.lblNoChangeOnlyFont.TabIndex = 147
        Me.lblNoChangeOnlyFont.Text = "123.45"
        '
        'lblTitleNoChangeFill
        '
        Me.lblTitleNoChangeFill.Location = New System.Drawing.Point(10, 74)
        Me.lblTitleNoChangeFill.Name = "lblTitleNoChangeFill"
        Me.lblTitleNoChangeFill.Size = New System.Drawing.Size(120, 18)
        Me.lblTitleNoChangeFill.TabIndex = 148
        Me.lblTitleNoChangeFill.Text = "Background Fill"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 18)
        Me.Label7.TabIndex = 149
        Me.Label7.Text = "Fore"
        '
        'lblNoChange_Fill_ForeColor
        '
        Me.lblNoChange_Fill_ForeColor.BackColor = System.Drawing.Color.White
        Me.lblNoChange_Fill_ForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNoChange_Fill_ForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblNoChange_Fill_ForeColor.Location = New System.Drawing.Point(50, 94)
        Me.lblNoChange_Fill_ForeColor.Name = "lblNoChange_Fill_ForeColor"
        Me.lblNoChange_Fill_ForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblNoChange_Fill_ForeColor.TabIndex = 150
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(110, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 18)
        Me.Label8.TabIndex = 151
        Me.Label8.Text = "Back"
        '
        'lblNoChange_Fill_BackColor
        '
        Me.lblNoChange_Fill_BackColor.BackColor = System.Drawing.Color.Black
        Me.lblNoChange_Fill_BackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNoChange_Fill_BackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblNoChange_Fill_BackColor.Location = New System.Drawing.Point(165, 94)
        Me.lblNoChange_Fill_BackColor.Name = "lblNoChange_Fill_BackColor"
        Me.lblNoChange_Fill_BackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblNoChange_Fill_BackColor.TabIndex = 152
        '
        'lblNoChangeFill
        '
        Me.lblNoChangeFill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNoChangeFill.Location = New System.Drawing.Point(10, 118)
        Me.lblNoChangeFill.Name = "lblNoChangeFill"
        Me.lblNoChangeFill.Size = New System.Drawing.Size(195, 26)
        Me.lblNoChangeFill.TabIndex = 153
        Me.lblNoChangeFill.Text = "123.45"
        '
        'grpDownColor
        '
        Me.grpDownColor.Controls.Add(Me.lblTitleDownOnlyFont)
        Me.grpDownColor.Controls.Add(Me.lblDown_Font_FontColor)
        Me.grpDownColor.Controls.Add(Me.lblDownOnlyFont)
        Me.grpDownColor.Controls.Add(Me.lblTitleDownFill)
        Me.grpDownColor.Controls.Add(Me.Label5)
        Me.grpDownColor.Controls.Add(Me.lblDown_Fill_ForeColor)
        Me.grpDownColor.Controls.Add(Me.Label6)
        Me.grpDownColor.Controls.Add(Me.lblDown_Fill_BackColor)
        Me.grpDownColor.Controls.Add(Me.lblDownFill)
        Me.grpDownColor.Location = New System.Drawing.Point(462, 6)
        Me.grpDownColor.Name = "grpDownColor"
        Me.grpDownColor.Size = New System.Drawing.Size(222, 150)
        Me.grpDownColor.TabIndex = 154
        Me.grpDownColor.Text = "Down Tick"
        '
        'lblTitleDownOnlyFont
        '
        Me.lblTitleDownOnlyFont.Location = New System.Drawing.Point(10, 20)
        Me.lblTitleDownOnlyFont.Name = "lblTitleDownOnlyFont"
        Me.lblTitleDownOnlyFont.Size = New System.Drawing.Size(120, 18)
        Me.lblTitleDownOnlyFont.TabIndex = 155
        Me.lblTitleDownOnlyFont.Text = "Font Colour Only"
        '
        'lblDown_Font_FontColor
        '
        Me.lblDown_Font_FontColor.BackColor = System.Drawing.Color.White
        Me.lblDown_Font_FontColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDown_Font_FontColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDown_Font_FontColor.Location = New System.Drawing.Point(165, 18)
        Me.lblDown_Font_FontColor.Name = "lblDown_Font_FontColor"
        Me.lblDown_Font_FontColor.Size = New System.Drawing.Size(40, 20)
        Me.lblDown_Font_FontColor.TabIndex = 156
        '
        'lblDownOnlyFont
        '
        Me.lblDownOnlyFont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDownOnlyFont.Location = New System.Drawing.Point(10, 42)
        Me.lblDownOnlyFont.Name = "lblDownOnlyFont"
        Me.lblDownOnlyFont.Size = New System.Drawing.Size(195, 26)
        Me.lblDownOnlyFont.TabIndex = 157
        Me.lblDownOnlyFont.Text = "123.45"
        '
        'lblTitleDownFill
        '
        Me.lblTitleDownFill.Location = New System.Drawing.Point(10, 74)
        Me.lblTitleDownFill.Name = "lblTitleDownFill"
        Me.lblTitleDownFill.Size = New System.Drawing.Size(120, 18)
        Me.lblTitleDownFill.TabIndex = 158
        Me.lblTitleDownFill.Text = "Background Fill"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 18)
        Me.Label5.TabIndex = 159
        Me.Label5.Text = "Fore"
        '
        'lblDown_Fill_ForeColor
        '
        Me.lblDown_Fill_ForeColor.BackColor = System.Drawing.Color.White
        Me.lblDown_Fill_ForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDown_Fill_ForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDown_Fill_ForeColor.Location = New System.Drawing.Point(50, 94)
        Me.lblDown_Fill_ForeColor.Name = "lblDown_Fill_ForeColor"
        Me.lblDown_Fill_ForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblDown_Fill_ForeColor.TabIndex = 160
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(110, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 18)
        Me.Label6.TabIndex = 161
        Me.Label6.Text = "Back"
        '
        'lblDown_Fill_BackColor
        '
        Me.lblDown_Fill_BackColor.BackColor = System.Drawing.Color.Black
        Me.lblDown_Fill_BackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDown_Fill_BackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDown_Fill_BackColor.Location = New System.Drawing.Point(165, 94)
        Me.lblDown_Fill_BackColor.Name = "lblDown_Fill_BackColor"
        Me.lblDown_Fill_BackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblDown_Fill_BackColor.TabIndex = 162
        '
        'lblDownFill
        '
        Me.lblDownFill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDownFill.Location = New System.Drawing.Point(10, 118)
        Me.lblDownFill.Name = "lblDownFill"
        Me.lblDownFill.Size = New System.Drawing.Size(195, 26)
        Me.lblDownFill.TabIndex = 163
        Me.lblDownFill.Text = "123.45"
        '
        'grpGridBackground
        '
        Me.grpGridBackground.Controls.Add(Me.Label1)
        Me.grpGridBackground.Controls.Add(Me.lblCellSelect)
        Me.grpGridBackground.Controls.Add(Me.Label2)
        Me.grpGridBackground.Controls.Add(Me.lblRowSelect)
        Me.grpGridBackground.Controls.Add(Me.Label9)
        Me.grpGridBackground.Controls.Add(Me.lblGridLines)
        Me.grpGridBackground.Controls.Add(Me.lblAlert)
        Me.grpGridBackground.Controls.Add(Me.lblAlertColor)
        Me.grpGridBackground.Controls.Add(Me.CmpLabel1)
        Me.grpGridBackground.Controls.Add(Me.lblGridBG_Fill_ForeColor)
        Me.grpGridBackground.Controls.Add(Me.Label11)
        Me.grpGridBackground.Controls.Add(Me.lblGridBG_Fill_BackColor)
        Me.grpGridBackground.Controls.Add(Me.Label10)
        Me.grpGridBackground.Controls.Add(Me.lblFont)
        Me.grpGridBackground.Controls.Add(Me.lblGridFill)
        Me.grpGridBackground.Location = New System.Drawing.Point(6, 162)
        Me.grpGridBackground.Name = "grpGridBackground"
        Me.grpGridBackground.Size = New System.Drawing.Size(450, 170)
        Me.grpGridBackground.TabIndex = 164
        Me.grpGridBackground.Text = "Grid"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 18)
        Me.Label1.TabIndex = 165
        Me.Label1.Text = "Cell Select"
        '
        'lblCellSelect
        '
        Me.lblCellSelect.BackColor = System.Drawing.Color.Yellow
        Me.lblCellSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCellSelect.Location = New System.Drawing.Point(100, 22)
        Me.lblCellSelect.Name = "lblCellSelect"
        Me.lblCellSelect.Size = New System.Drawing.Size(40, 20)
        Me.lblCellSelect.TabIndex = 166
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 18)
        Me.Label2.TabIndex = 167
        Me.Label2.Text = "Row Select"
        '
        'lblRowSelect
        '
        Me.lblRowSelect.BackColor = System.Drawing.Color.Red
        Me.lblRowSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRowSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRowSelect.Location = New System.Drawing.Point(100, 48)
        Me.lblRowSelect.Name = "lblRowSelect"
        Me.lblRowSelect.Size = New System.Drawing.Size(40, 20)
        Me.lblRowSelect.TabIndex = 168
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 18)
        Me.Label9.TabIndex = 169
        Me.Label9.Text = "Grid Lines"
        '
        'lblGridLines
        '
        Me.lblGridLines.BackColor = System.Drawing.Color.Black
        Me.lblGridLines.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGridLines.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGridLines.Location = New System.Drawing.Point(100, 74)
        Me.lblGridLines.Name = "lblGridLines"
        Me.lblGridLines.Size = New System.Drawing.Size(40, 20)
        Me.lblGridLines.TabIndex = 170
        '
        'lblAlert
        '
        Me.lblAlert.Location = New System.Drawing.Point(10, 102)
        Me.lblAlert.Name = "lblAlert"
        Me.lblAlert.Size = New System.Drawing.Size(90, 18)
        Me.lblAlert.TabIndex = 171
        Me.lblAlert.Text = "Scrip Alert"
        '
        'lblAlertColor
        '
        Me.lblAlertColor.BackColor = System.Drawing.Color.Green
        Me.lblAlertColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlertColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAlertColor.Location = New System.Drawing.Point(100, 100)
        Me.lblAlertColor.Name = "lblAlertColor"
        Me.lblAlertColor.Size = New System.Drawing.Size(40, 20)
        Me.lblAlertColor.TabIndex = 172
        '
        'CmpLabel1
        '
        Me.CmpLabel1.Location = New System.Drawing.Point(160, 24)
        Me.CmpLabel1.Name = "CmpLabel1"
        Me.CmpLabel1.Size = New System.Drawing.Size(80, 18)
        Me.CmpLabel1.TabIndex = 173
        Me.CmpLabel1.Text = "Grid Fore"
        '
        'lblGridBG_Fill_ForeColor
        '
        Me.lblGridBG_Fill_ForeColor.BackColor = System.Drawing.Color.White
        Me.lblGridBG_Fill_ForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGridBG_Fill_ForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGridBG_Fill_ForeColor.Location = New System.Drawing.Point(240, 22)
        Me.lblGridBG_Fill_ForeColor.Name = "lblGridBG_Fill_ForeColor"
        Me.lblGridBG_Fill_ForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblGridBG_Fill_ForeColor.TabIndex = 174
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(160, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 18)
        Me.Label11.TabIndex = 175
        Me.Label11.Text = "Grid Back"
        '
        'lblGridBG_Fill_BackColor
        '
        Me.lblGridBG_Fill_BackColor.BackColor = System.Drawing.Color.Black
        Me.lblGridBG_Fill_BackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGridBG_Fill_BackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGridBG_Fill_BackColor.Location = New System.Drawing.Point(240, 48)
        Me.lblGridBG_Fill_BackColor.Name = "lblGridBG_Fill_BackColor"
        Me.lblGridBG_Fill_BackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblGridBG_Fill_BackColor.TabIndex = 176
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(160, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 18)
        Me.Label10.TabIndex = 177
        Me.Label10.Text = "Grid Font"
        '
        'lblFont
        '
        Me.lblFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFont.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFont.Location = New System.Drawing.Point(240, 74)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(200, 24)
        Me.lblFont.TabIndex = 178
        Me.lblFont.Text = "Verdana, 12"
        '
        'lblGridFill
        '
        Me.lblGridFill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblGridFill.Location = New System.Drawing.Point(160, 110)
        Me.lblGridFill.Name = "lblGridFill"
        Me.lblGridFill.Size = New System.Drawing.Size(280, 50)
        Me.lblGridFill.TabIndex = 179
        Me.lblGridFill.Text = "RELIANCE  123.45"
        '
        'grpMarketWatchTicks
        '
        Me.grpMarketWatchTicks.Controls.Add(Me.radMWFontColorOnly)
        Me.grpMarketWatchTicks.Controls.Add(Me.radMWBackGroundColor)
        Me.grpMarketWatchTicks.Location = New System.Drawing.Point(462, 162)
        Me.grpMarketWatchTicks.Name = "grpMarketWatchTicks"
        Me.grpMarketWatchTicks.Size = New System.Drawing.Size(222, 80)
        Me.grpMarketWatchTicks.TabIndex = 180
        Me.grpMarketWatchTicks.Text = "Tick Style"
        '
        'radMWFontColorOnly
        '
        Me.radMWFontColorOnly.Checked = True
        Me.radMWFontColorOnly.Location = New System.Drawing.Point(10, 20)
        Me.radMWFontColorOnly.Name = "radMWFontColorOnly"
        Me.radMWFontColorOnly.Size = New System.Drawing.Size(200, 22)
        Me.radMWFontColorOnly.TabIndex = 181
        Me.radMWFontColorOnly.Text = "Font Colour Only"
        '
        'radMWBackGroundColor
        '
        Me.radMWBackGroundColor.Location = New System.Drawing.Point(10, 46)
        Me.radMWBackGroundColor.Name = "radMWBackGroundColor"
        Me.radMWBackGroundColor.Size = New System.Drawing.Size(200, 22)
        Me.radMWBackGroundColor.TabIndex = 182
        Me.radMWBackGroundColor.Text = "Background Colour"
        '
        'btnApplyDefaults
        '
        Me.btnApplyDefaults.Location = New System.Drawing.Point(462, 250)
        Me.btnApplyDefaults.Name = "btnApplyDefaults"
        Me.btnApplyDefaults.Size = New System.Drawing.Size(120, 25)
        Me.btnApplyDefaults.TabIndex = 183
        Me.btnApplyDefaults.Text = "Apply Defaults"
        '
        'tabColorCustomization
        '
        Me.tabColorCustomization.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabColorCustomization.Name = "tabColorCustomization"
        Me.tabColorCustomization.TabIndex = 184
        '
        'ctlSplitter
        '
        Me.ctlSplitter.Dock = System.Windows.Forms.DockStyle.Left
        Me.ctlSplitter.Name = "ctlSplitter"
        Me.ctlSplitter.TabIndex = 185
        '
        'lstFormName
        '
        Me.lstFormName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstFormName.IntegralHeight = False
        Me.lstFormName.Name = "lstFormName"
        Me.lstFormName.Size = New System.Drawing.Size(200, 413)
        Me.lstFormName.TabIndex = 186
        '
        'ctlConnectionSettings
        '
        Me.ctlConnectionSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlConnectionSettings.Name = "ctlConnectionSettings"
        Me.ctlConnectionSettings.TabIndex = 187
        '
        'frmUserSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 490)
        Me.Controls.Add(Me.tabUserSettings)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Settings"
        CType(Me.trkScripSearchSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbUserSearchSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMarketWatchTicks.ResumeLayout(False)
        Me.grpMarketWatchTicks.PerformLayout()
        Me.grpGridBackground.ResumeLayout(False)
        Me.grpGridBackground.PerformLayout()
        Me.grpDownColor.ResumeLayout(False)
        Me.grpDownColor.PerformLayout()
        Me.grpNoChange.ResumeLayout(False)
        Me.grpNoChange.PerformLayout()
        Me.grpUpColors.ResumeLayout(False)
        Me.grpUpColors.PerformLayout()
        Me.grpMBPBakColor.ResumeLayout(False)
        Me.grpMBPBakColor.PerformLayout()
        Me.grpMBPForeColor.ResumeLayout(False)
        Me.grpMBPForeColor.PerformLayout()
        Me.grpTradeTicker.ResumeLayout(False)
        Me.grpTradeTicker.PerformLayout()
        Me.grpTradeMessage.ResumeLayout(False)
        Me.grpTradeMessage.PerformLayout()
        Me.grpConfirmationMessage.ResumeLayout(False)
        Me.grpConfirmationMessage.PerformLayout()
        Me.grpUserSearchSpeed.ResumeLayout(False)
        Me.grpUserSearchSpeed.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpOrderConfirmation.ResumeLayout(False)
        Me.grpOrderConfirmation.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpOrderBounds.ResumeLayout(False)
        Me.grpOrderBounds.PerformLayout()
        Me.grpDefaultValues.ResumeLayout(False)
        Me.grpDefaultValues.PerformLayout()
        Me.tapConnectionSettings.ResumeLayout(False)
        Me.tapConnectionSettings.PerformLayout()
        Me.tapListColourSettings.ResumeLayout(False)
        Me.tapListColourSettings.PerformLayout()
        Me.tapMWColorSettings.ResumeLayout(False)
        Me.tapMWColorSettings.PerformLayout()
        Me.tapMBPColor.ResumeLayout(False)
        Me.tapMBPColor.PerformLayout()
        Me.tapMessageColor.ResumeLayout(False)
        Me.tapMessageColor.PerformLayout()
        Me.tapArbitrage.ResumeLayout(False)
        Me.tapArbitrage.PerformLayout()
        Me.tapGeneral.ResumeLayout(False)
        Me.tapGeneral.PerformLayout()
        Me.tapOrderSettings.ResumeLayout(False)
        Me.tapOrderSettings.PerformLayout()
        Me.tabUserSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
