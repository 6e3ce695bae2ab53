#Region " Import "
Imports System
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls.Ribbon

#End Region

Partial Public Class UserControl1
    Inherits UserControl

    ''' <summary>
    ''' These fields are WithEvents, so Handles clauses in the partial class attach to whichever
    ''' instance is currently assigned. Assigning a new instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents MyRibbon As Ribbon
    ''' <summary>
    ''' InitializeComponent fills this toolbar before assigning it to MyRibbon.QuickAccessToolBar.
    ''' The item order is lblHeader at index 0, then btnloutQ at 1, btndisconnect at 2,
    ''' btnreconnectQ at 3 and btlockQ at 4. Inserting a new item shifts the indexes of every item
    ''' after it.
    ''' </summary>
    Friend WithEvents RQuickToolBar As RibbonQuickAccessToolBar
    ''' <summary>
    ''' The label is the first item in the quick access toolbar, ahead of the four buttons.
    ''' </summary>
    Friend WithEvents lblHeader As Label
    ''' <summary>
    ''' These quick access buttons are separate instances from the footer buttons declared further
    ''' down. A handler wired to one set does not fire for the other.
    ''' </summary>
    Friend WithEvents btnloutQ As RibbonButton
    ''' <summary>
    ''' This is the quick access toolbar's disconnect button at index 2. It is a separate instance
    ''' from rbtdisconnect in the footer pane.
    ''' </summary>
    Friend WithEvents btndisconnect As RibbonButton
    Friend WithEvents btnreconnectQ As RibbonButton
    ''' <summary>
    ''' The footer pane lists lock, reconnect, disconnect and logout, the reverse of their order in
    ''' this toolbar. Minimize and exit follow them there, and neither has a toolbar counterpart.
    ''' </summary>
    Friend WithEvents btlockQ As RibbonButton
    ''' <summary>
    ''' Must be assigned before the first AddSplitMenu call, because that helper adds to
    ''' rAppMenu.Items and would throw a NullReferenceException while the field is still Nothing.
    ''' </summary>
    Friend WithEvents rAppMenu As RibbonApplicationMenu

    ''' <summary>
    ''' Split menus appear in the application menu in the order AddSplitMenu is called, not in the
    ''' order they are declared here.
    ''' </summary>
    Friend WithEvents mntFile As RibbonApplicationSplitMenuItem
    ''' <summary>
    ''' This is the first of five entries under mntFile, at index 0 of mntFile.Items. Like every
    ''' entry outside mntHelp, its context menu holds two items.
    ''' </summary>
    Friend WithEvents mntFileMyHomepage As RibbonApplicationMenuItem
    Friend WithEvents mntFileMarketWatch As RibbonApplicationMenuItem
    Friend WithEvents mntFileMultipleMarketWatch As RibbonApplicationMenuItem
    Friend WithEvents mntFileMarketWatchFormula As RibbonApplicationMenuItem
    ''' <summary>
    ''' This is the last mntFile entry, at index 4. The parent is passed explicitly, so a new File
    ''' entry lands after whichever mntFile entries were added before it, wherever the call sits.
    ''' </summary>
    Friend WithEvents mntFileDownloadTouchLineScripts As RibbonApplicationMenuItem
    ''' <summary>
    ''' Although named under File, this is its own top-level split menu. AddSplitMenu always adds to
    ''' rAppMenu, so no split menu is nested inside another.
    ''' </summary>
    Friend WithEvents mntFileAddScripContract As RibbonApplicationSplitMenuItem
    ''' <summary>
    ''' mntFileScrip and mntFileContract are the only two entries of the second split menu,
    ''' mntFileAddScripContract.
    ''' </summary>
    Friend WithEvents mntFileScrip As RibbonApplicationMenuItem
    Friend WithEvents mntFileContract As RibbonApplicationMenuItem
    ''' <summary>
    ''' This is the third split menu. It holds the buy, sell, batch and exercise entries at indexes
    ''' 0 to 3.
    ''' </summary>
    Friend WithEvents mntFileOrder As RibbonApplicationSplitMenuItem
    Friend WithEvents mntFileBuy As RibbonApplicationMenuItem
    Friend WithEvents mntFileSell As RibbonApplicationMenuItem
    Friend WithEvents mntFileBatch As RibbonApplicationMenuItem
    ''' <summary>
    ''' mntFileExercise sits at index 3 of mntFileOrder. It is unrelated to mntViewListExercise,
    ''' which is added to mntViewTop20.
    ''' </summary>
    Friend WithEvents mntFileExercise As RibbonApplicationMenuItem

    ''' <summary>
    ''' mntView is the fourth split menu added. It holds only the eight entries from
    ''' mntViewOrderBook to mntViewActivityLog, and the other mntView-named entries go into other
    ''' split menus.
    ''' </summary>
    Friend WithEvents mntView As RibbonApplicationSplitMenuItem
    Friend WithEvents mntViewOrderBook As RibbonApplicationMenuItem
    Friend WithEvents mntViewOrderTradeSummary As RibbonApplicationMenuItem
    Friend WithEvents mntViewTradeBook As RibbonApplicationMenuItem
    Friend WithEvents mntViewInstitutionalTrades As RibbonApplicationMenuItem
    Friend WithEvents mntViewNetPosition As RibbonApplicationMenuItem
    Friend WithEvents mntViewTradeNetPosition As RibbonApplicationMenuItem
    Friend WithEvents mntViewMargins As RibbonApplicationMenuItem
    Friend WithEvents mntViewActivityLog As RibbonApplicationMenuItem
    ''' <summary>
    ''' This is another top-level split menu, not a child of mntView.
    ''' </summary>
    Friend WithEvents mntViewMessagelog As RibbonApplicationSplitMenuItem
    Friend WithEvents mntViewOrderTradeMessages As RibbonApplicationMenuItem
    Friend WithEvents mntViewBroadcastMessages As RibbonApplicationMenuItem
    Friend WithEvents mntViewAdminMessages As RibbonApplicationMenuItem
    ''' <summary>
    ''' mntViewUserStock is added to mntViewMessagelog as its fourth entry, after the three message
    ''' entries.
    ''' </summary>
    Friend WithEvents mntViewUserStock As RibbonApplicationMenuItem
    Friend WithEvents mntViewAuctionDetails As RibbonApplicationSplitMenuItem
    Friend WithEvents mntViewBSEAuction As RibbonApplicationMenuItem
    Friend WithEvents mntViewNSEAuction As RibbonApplicationMenuItem
    Friend WithEvents mntViewAuctionMbp As RibbonApplicationMenuItem
    ''' <summary>
    ''' mntViewMarketDepth is added to mntViewAuctionDetails at index 3.
    ''' </summary>
    Friend WithEvents mntViewMarketDepth As RibbonApplicationMenuItem
    ''' <summary>
    ''' This split menu receives sixteen entries, from mntViewMostActiveByVolume at index 0 to
    ''' mntViewSecurityContract at index 15. Only mntAdminSurveillance matches that size.
    ''' </summary>
    Friend WithEvents mntViewTop20 As RibbonApplicationSplitMenuItem
    Friend WithEvents mntViewMostActiveByVolume As RibbonApplicationMenuItem
    Friend WithEvents mntViewMostActiveByValue As RibbonApplicationMenuItem
    Friend WithEvents mntViewTopGainers As RibbonApplicationMenuItem
    Friend WithEvents mntViewTopLosers As RibbonApplicationMenuItem
    Friend WithEvents mntViewMarketMovement As RibbonApplicationMenuItem
    Friend WithEvents mntViewIndicesByQuarter As RibbonApplicationMenuItem
    Friend WithEvents mntViewOptionsCalculator As RibbonApplicationMenuItem
    Friend WithEvents mntViewListExercise As RibbonApplicationMenuItem
    Friend WithEvents mntViewBhavCopy As RibbonApplicationMenuItem
    Friend WithEvents mntViewClientReport As RibbonApplicationMenuItem
    Friend WithEvents mntViewSpanMargin As RibbonApplicationMenuItem
    Friend WithEvents mntViewSpotPrice As RibbonApplicationMenuItem
    Friend WithEvents mntViewCharts As RibbonApplicationMenuItem
    Friend WithEvents mntViewBSECharts As RibbonApplicationMenuItem
    Friend WithEvents mntViewIndicesBoard As RibbonApplicationMenuItem
    Friend WithEvents mntViewSecurityContract As RibbonApplicationMenuItem
    ''' <summary>
    ''' This split menu holds four entries: the two warehouse items, then mntViewExchangeTime and
    ''' mntViewSingleSignOn at indexes 2 and 3.
    ''' </summary>
    Friend WithEvents mntViewWareHouseDetails As RibbonApplicationSplitMenuItem
    Friend WithEvents mntViewNCDEXWarehouse As RibbonApplicationMenuItem
    Friend WithEvents mntViewNMCEWarehouse As RibbonApplicationMenuItem
    Friend WithEvents mntViewExchangeTime As RibbonApplicationMenuItem
    Friend WithEvents mntViewSingleSignOn As RibbonApplicationMenuItem

    ''' <summary>
    ''' mntATS is the ninth split menu. It has five entries, from mntATSManualQuoteEntry to
    ''' mntATSPortfolioMapping.
    ''' </summary>
    Friend WithEvents mntATS As RibbonApplicationSplitMenuItem
    Friend WithEvents mntATSManualQuoteEntry As RibbonApplicationMenuItem
    Friend WithEvents mntATSAutoQuoteentry As RibbonApplicationMenuItem
    Friend WithEvents mntATSArbitragePortfolio As RibbonApplicationMenuItem
    Friend WithEvents mntATSPortfolio As RibbonApplicationMenuItem
    Friend WithEvents mntATSPortfolioMapping As RibbonApplicationMenuItem

    Friend WithEvents mntEmployee As RibbonApplicationSplitMenuItem
    Friend WithEvents mntEmployeeMarginSummary As RibbonApplicationMenuItem
    Friend WithEvents mntEmployeeTurnOverSummary As RibbonApplicationMenuItem
    Friend WithEvents mntEmployeeLimitSummary As RibbonApplicationMenuItem
    Friend WithEvents mntEmployeeSendMessages As RibbonApplicationMenuItem
    Friend WithEvents mntEmployeeViewClientMaster As RibbonApplicationMenuItem

    Friend WithEvents mntAdmin As RibbonApplicationSplitMenuItem
    ''' <summary>
    ''' mntAdminUsers is the only entry of mntAdmin. Every following mntAdmin-named entry goes to
    ''' mntAdminSurveillance, mntAdminMessages or mntAdminDownloadReports.
    ''' </summary>
    Friend WithEvents mntAdminUsers As RibbonApplicationMenuItem
    ''' <summary>
    ''' This is a top-level split menu, a sibling of mntAdmin rather than part of it.
    ''' </summary>
    Friend WithEvents mntAdminSurveillance As RibbonApplicationSplitMenuItem
    Friend WithEvents mntAdminIPAddress As RibbonApplicationMenuItem
    Friend WithEvents mntAdminTradingRights As RibbonApplicationMenuItem
    Friend WithEvents mntAdminUserDeposit As RibbonApplicationMenuItem
    Friend WithEvents mntAdminUserMargins As RibbonApplicationMenuItem
    Friend WithEvents mntAdminUserLimits As RibbonApplicationMenuItem
    Friend WithEvents mntAdminNNFLocationID As RibbonApplicationMenuItem
    Friend WithEvents mntAdminMarkToMarket As RibbonApplicationMenuItem
    Friend WithEvents mntAdminUserAlertDetails As RibbonApplicationMenuItem
    Friend WithEvents mntAdminProfiles As RibbonApplicationMenuItem
    Friend WithEvents mntAdminUserConfigurations As RibbonApplicationMenuItem
    ''' <summary>
    ''' The three admin summary entries are distinct instances from the three mntEmployee summary
    ''' entries, so a handler on one set does not fire for the other.
    ''' </summary>
    Friend WithEvents mntAdminMarginSummary As RibbonApplicationMenuItem
    Friend WithEvents mntAdminTurnOverSummary As RibbonApplicationMenuItem
    Friend WithEvents mntAdminLimitsSummary As RibbonApplicationMenuItem
    Friend WithEvents mntAdminReport As RibbonApplicationMenuItem
    Friend WithEvents mntAdminListLoginInfo As RibbonApplicationMenuItem
    Friend WithEvents mntAdminMTMUser As RibbonApplicationMenuItem
    Friend WithEvents mntAdminMessages As RibbonApplicationSplitMenuItem
    ''' <summary>
    ''' mntAdminMessages holds five entries: mntAdminGroupUsers and mntAdminSendMessages, then the
    ''' employee entry and the two roles entries at indexes 2 to 4.
    ''' </summary>
    Friend WithEvents mntAdminGroupUsers As RibbonApplicationMenuItem
    Friend WithEvents mntAdminSendMessages As RibbonApplicationMenuItem
    Friend WithEvents mntAdminEmployeeUsers As RibbonApplicationMenuItem
    Friend WithEvents mntAdminRolesAndActions As RibbonApplicationMenuItem
    Friend WithEvents mntAdminRolesAndUsers As RibbonApplicationMenuItem
    ''' <summary>
    ''' This split menu receives fourteen entries, ending with mntAdminWelcomeLetter at index 13.
    ''' </summary>
    Friend WithEvents mntAdminDownloadReports As RibbonApplicationSplitMenuItem
    Friend WithEvents mntAdminBankTransactions As RibbonApplicationMenuItem
    Friend WithEvents mntAdminDepositTransactions As RibbonApplicationMenuItem
    Friend WithEvents mntAdminUserPayout As RibbonApplicationMenuItem
    Friend WithEvents mntAdminDPRelease As RibbonApplicationMenuItem
    Friend WithEvents mntAdminPaymentRelease As RibbonApplicationMenuItem
    ''' <summary>
    ''' This entry and the bank and DP account entries after it are all added to
    ''' mntAdminDownloadReports, starting at index 5.
    ''' </summary>
    Friend WithEvents mntAdminAddDMATAccountNumber As RibbonApplicationMenuItem
    Friend WithEvents mntAdminAddUserBankDetails As RibbonApplicationMenuItem
    Friend WithEvents mntAdminMaintainBankAccount As RibbonApplicationMenuItem
    Friend WithEvents mntAdminMaintainDPAccount As RibbonApplicationMenuItem
    Friend WithEvents mntAdminViewClientMasters As RibbonApplicationMenuItem
    Friend WithEvents mntAdminStatus As RibbonApplicationMenuItem
    Friend WithEvents mntAdminExchangeReports As RibbonApplicationMenuItem
    Friend WithEvents mntAdminExchangeLimit As RibbonApplicationMenuItem
    Friend WithEvents mntAdminWelcomeLetter As RibbonApplicationMenuItem

    ''' <summary>
    ''' mntTools has only three direct entries. Key mapping, passwords, download and version each
    ''' become their own top-level split menu right after it.
    ''' </summary>
    Friend WithEvents mntTools As RibbonApplicationSplitMenuItem
    Friend WithEvents mntToolsTransferFunds As RibbonApplicationMenuItem
    Friend WithEvents mntToolsDPTransfer As RibbonApplicationMenuItem
    Friend WithEvents mntToolsUserSettings As RibbonApplicationMenuItem
    Friend WithEvents mntToolsKeyMapping As RibbonApplicationSplitMenuItem
    Friend WithEvents mntToolsAddMapping As RibbonApplicationMenuItem
    Friend WithEvents mntToolsListMapping As RibbonApplicationMenuItem
    Friend WithEvents mntToolsChangePassword As RibbonApplicationSplitMenuItem
    Friend WithEvents mntToolsLoginPassword As RibbonApplicationMenuItem
    Friend WithEvents mntToolsChangeTransactionPassword As RibbonApplicationMenuItem
    Friend WithEvents mntToolsDownload As RibbonApplicationSplitMenuItem
    Friend WithEvents mntToolsDownloadOrders As RibbonApplicationMenuItem
    Friend WithEvents mntToolsDownloadTrades As RibbonApplicationMenuItem
    Friend WithEvents mntToolsDownloadMasters As RibbonApplicationMenuItem
    Friend WithEvents mntToolsDownloadClientMaster As RibbonApplicationMenuItem
    Friend WithEvents mntToolsLDBSummary As RibbonApplicationMenuItem
    ''' <summary>
    ''' mntToolsVersion holds five entries: the two version entries, then mntToolsExport,
    ''' mntToolsPNBFunds and mntToolsPNBStocks at indexes 2 to 4.
    ''' </summary>
    Friend WithEvents mntToolsVersion As RibbonApplicationSplitMenuItem
    Friend WithEvents mntToolsDownloadUpdates As RibbonApplicationMenuItem
    Friend WithEvents mntToolsRollBackVersion As RibbonApplicationMenuItem
    Friend WithEvents mntToolsExport As RibbonApplicationMenuItem
    Friend WithEvents mntToolsPNBFunds As RibbonApplicationMenuItem
    Friend WithEvents mntToolsPNBStocks As RibbonApplicationMenuItem

    ''' <summary>
    ''' mntUsefullLinks and mntWindow get three entries each and are the twentieth and twenty-first
    ''' split menus. mntHelp is the twenty-second and last.
    ''' </summary>
    Friend WithEvents mntUsefullLinks As RibbonApplicationSplitMenuItem
    Friend WithEvents mntUsefullLinksCorporateInformation As RibbonApplicationMenuItem
    Friend WithEvents mntUsefullLinksAddNewLink As RibbonApplicationMenuItem
    Friend WithEvents mntUsefullLinksRemoveSelectedLink As RibbonApplicationMenuItem

    Friend WithEvents mntWindow As RibbonApplicationSplitMenuItem
    Friend WithEvents mntWindowTileHorizontal As RibbonApplicationMenuItem
    Friend WithEvents mntWindowTileVertical As RibbonApplicationMenuItem
    Friend WithEvents mntWindowCascade As RibbonApplicationMenuItem

    ''' <summary>
    ''' Help entries are the only ones created with toMenuToolBar False, so their right-click menu
    ''' offers quick access only.
    ''' </summary>
    Friend WithEvents mntHelp As RibbonApplicationSplitMenuItem
    ''' <summary>
    ''' This entry sits at index 0 of mntHelp. Its context menu holds only the quick access item, so
    ''' index 1 does not exist for it.
    ''' </summary>
    Friend WithEvents mntHelpAbout As RibbonApplicationMenuItem
    Friend WithEvents mntHelpFeedback As RibbonApplicationMenuItem
    Friend WithEvents mntHelpContactUs As RibbonApplicationMenuItem
    Friend WithEvents mntHelpHelpManual As RibbonApplicationMenuItem

    Public Sub InitializeComponent()
        Dim executedHandlers As ExecutedRoutedEventHandler() = New ExecutedRoutedEventHandler() {
            AddressOf CommandBinding_Executed, AddressOf CommandBinding_Executed_1, AddressOf CommandBinding_Executed_2, AddressOf CommandBinding_Executed_3,
            AddressOf CommandBinding_Executed_4, AddressOf CommandBinding_Executed_5, AddressOf CommandBinding_Executed_6, AddressOf CommandBinding_Executed_7,
            AddressOf CommandBinding_Executed_8, AddressOf CommandBinding_Executed_9, AddressOf CommandBinding_Executed_10, AddressOf CommandBinding_Executed_11,
            AddressOf CommandBinding_Executed_12, AddressOf CommandBinding_Executed_13, AddressOf CommandBinding_Executed_14, AddressOf CommandBinding_Executed_15,
            AddressOf CommandBinding_Executed_16, AddressOf CommandBinding_Executed_17, AddressOf CommandBinding_Executed_18, AddressOf CommandBinding_Executed_19,
            AddressOf CommandBinding_Executed_20, AddressOf CommandBinding_Executed_21, AddressOf CommandBinding_Executed_22, AddressOf CommandBinding_Executed_23,
            AddressOf CommandBinding_Executed_24, AddressOf CommandBinding_Executed_25, AddressOf CommandBinding_Executed_26, AddressOf CommandBinding_Executed_27,
            AddressOf CommandBinding_Executed_28, AddressOf CommandBinding_Executed_29, AddressOf CommandBinding_Executed_30, AddressOf CommandBinding_Executed_31,
            AddressOf CommandBinding_Executed_32, AddressOf CommandBinding_Executed_33, AddressOf CommandBinding_Executed_34, AddressOf CommandBinding_Executed_35,
            AddressOf CommandBinding_Executed_36, AddressOf CommandBinding_Executed_37, AddressOf CommandBinding_Executed_38, AddressOf CommandBinding_Executed_39,
            AddressOf CommandBinding_Executed_40, AddressOf CommandBinding_Executed_41, AddressOf CommandBinding_Executed_42, AddressOf CommandBinding_Executed_43,
            AddressOf CommandBinding_Executed_44, AddressOf CommandBinding_Executed_45, AddressOf CommandBinding_Executed_46, AddressOf CommandBinding_Executed_47,
            AddressOf CommandBinding_Executed_48, AddressOf CommandBinding_Executed_49, AddressOf CommandBinding_Executed_50, AddressOf CommandBinding_Executed_51,
            AddressOf CommandBinding_Executed_52, AddressOf CommandBinding_Executed_53, AddressOf CommandBinding_Executed_54, AddressOf CommandBinding_Executed_55,
            AddressOf CommandBinding_Executed_56, AddressOf CommandBinding_Executed_57, AddressOf CommandBinding_Executed_58, AddressOf CommandBinding_Executed_59,
            AddressOf CommandBinding_Executed_60, AddressOf CommandBinding_Executed_61, AddressOf CommandBinding_Executed_62, AddressOf CommandBinding_Executed_63,
            AddressOf CommandBinding_Executed_64, AddressOf CommandBinding_Executed_65, AddressOf CommandBinding_Executed_66, AddressOf CommandBinding_Executed_67,
            AddressOf CommandBinding_Executed_68, AddressOf CommandBinding_Executed_69, AddressOf CommandBinding_Executed_70, AddressOf CommandBinding_Executed_71,
            AddressOf CommandBinding_Executed_72, AddressOf CommandBinding_Executed_73, AddressOf CommandBinding_Executed_74, AddressOf CommandBinding_Executed_75,
            AddressOf CommandBinding_Executed_76, AddressOf CommandBinding_Executed_77, AddressOf CommandBinding_Executed_78, AddressOf CommandBinding_Executed_79,
            AddressOf CommandBinding_Executed_80, AddressOf CommandBinding_Executed_81, AddressOf CommandBinding_Executed_82, AddressOf CommandBinding_Executed_83,
            AddressOf CommandBinding_Executed_84, AddressOf CommandBinding_Executed_85, AddressOf CommandBinding_Executed_86, AddressOf CommandBinding_Executed_87,
            AddressOf CommandBinding_Executed_88, AddressOf CommandBinding_Executed_89, AddressOf CommandBinding_Executed_90, AddressOf CommandBinding_Executed_91,
            AddressOf CommandBinding_Executed_92, AddressOf CommandBinding_Executed_93, AddressOf CommandBinding_Executed_94, AddressOf CommandBinding_Executed_95,
            AddressOf CommandBinding_Executed_96, AddressOf CommandBinding_Executed_97, AddressOf CommandBinding_Executed_98, AddressOf CommandBinding_Executed_99,
            AddressOf CommandBinding_Executed_100, AddressOf CommandBinding_Executed_101, AddressOf CommandBinding_Executed_102, AddressOf CommandBinding_Executed_103,
            AddressOf CommandBinding_Executed_104, AddressOf CommandBinding_Executed_105, AddressOf CommandBinding_Executed_106, AddressOf CommandBinding_Executed_107,
            AddressOf CommandBinding_Executed_108, AddressOf CommandBinding_Executed_109, AddressOf CommandBinding_Executed_110, AddressOf CommandBinding_Executed_111,
            AddressOf CommandBinding_Executed_112, AddressOf CommandBinding_Executed_113, AddressOf CommandBinding_Executed_114, AddressOf CommandBinding_Executed_115,
            AddressOf CommandBinding_Executed_116, AddressOf CommandBinding_Executed_117, AddressOf CommandBinding_Executed_118, AddressOf CommandBinding_Executed_119,
            AddressOf CommandBinding_Executed_120, AddressOf CommandBinding_Executed_121, AddressOf CommandBinding_Executed_122, AddressOf CommandBinding_Executed_123,
            AddressOf CommandBinding_Executed_124, AddressOf CommandBinding_Executed_125, AddressOf CommandBinding_Executed_126, AddressOf CommandBinding_Executed_127,
            AddressOf CommandBinding_Executed_128, AddressOf CommandBinding_Executed_129, AddressOf CommandBinding_Executed_130, AddressOf CommandBinding_Executed_131,
            AddressOf CommandBinding_Executed_132, AddressOf CommandBinding_Executed_133, AddressOf CommandBinding_Executed_134, AddressOf CommandBinding_Executed_135,
            AddressOf CommandBinding_Executed_136, AddressOf CommandBinding_Executed_137, AddressOf CommandBinding_Executed_138, AddressOf CommandBinding_Executed_139,
            AddressOf CommandBinding_Executed_140, AddressOf CommandBinding_Executed_141, AddressOf CommandBinding_Executed_142, AddressOf CommandBinding_Executed_143,
            AddressOf CommandBinding_Executed_144, AddressOf CommandBinding_Executed_145, AddressOf CommandBinding_Executed_146, AddressOf CommandBinding_Executed_147,
            AddressOf CommandBinding_Executed_148, AddressOf CommandBinding_Executed_149, AddressOf CommandBinding_Executed_150, AddressOf CommandBinding_Executed_151,
            AddressOf CommandBinding_Executed_152, AddressOf CommandBinding_Executed_153, AddressOf CommandBinding_Executed_154, AddressOf CommandBinding_Executed_155,
            AddressOf CommandBinding_Executed_156, AddressOf CommandBinding_Executed_157, AddressOf CommandBinding_Executed_158, AddressOf CommandBinding_Executed_159,
            AddressOf CommandBinding_Executed_160, AddressOf CommandBinding_Executed_161, AddressOf CommandBinding_Executed_162, AddressOf CommandBinding_Executed_163,
            AddressOf CommandBinding_Executed_164, AddressOf CommandBinding_Executed_165, AddressOf CommandBinding_Executed_166, AddressOf CommandBinding_Executed_167,
            AddressOf CommandBinding_Executed_168, AddressOf CommandBinding_Executed_169, AddressOf CommandBinding_Executed_170, AddressOf CommandBinding_Executed_171,
            AddressOf CommandBinding_Executed_172, AddressOf CommandBinding_Executed_173, AddressOf CommandBinding_Executed_174, AddressOf CommandBinding_Executed_175,
            AddressOf CommandBinding_Executed_176, AddressOf CommandBinding_Executed_177, AddressOf CommandBinding_Executed_178, AddressOf CommandBinding_Executed_179,
            AddressOf CommandBinding_Executed_180, AddressOf CommandBinding_Executed_181, AddressOf CommandBinding_Executed_182, AddressOf CommandBinding_Executed_183,
            AddressOf CommandBinding_Executed_184, AddressOf CommandBinding_Executed_185, AddressOf CommandBinding_Executed_186, AddressOf CommandBinding_Executed_187,
            AddressOf CommandBinding_Executed_188, AddressOf CommandBinding_Executed_189, AddressOf CommandBinding_Executed_190, AddressOf CommandBinding_Executed_191,
            AddressOf CommandBinding_Executed_192, AddressOf CommandBinding_Executed_193, AddressOf CommandBinding_Executed_194, AddressOf CommandBinding_Executed_195,
            AddressOf CommandBinding_Executed_196, AddressOf CommandBinding_Executed_197, AddressOf CommandBinding_Executed_198, AddressOf CommandBinding_Executed_199,
            AddressOf CommandBinding_Executed_200}

        For Each executedHandler As ExecutedRoutedEventHandler In executedHandlers
            Dim commandBindingItem As New CommandBinding(New RoutedCommand())
            AddHandler commandBindingItem.Executed, executedHandler
            Me.CommandBindings.Add(commandBindingItem)
        Next

        MyRibbon = New Ribbon()

        RQuickToolBar = New RibbonQuickAccessToolBar()
        lblHeader = New Label()
        RQuickToolBar.Items.Add(lblHeader)
        btnloutQ = New RibbonButton()
        RQuickToolBar.Items.Add(btnloutQ)
        btndisconnect = New RibbonButton()
        RQuickToolBar.Items.Add(btndisconnect)
        btnreconnectQ = New RibbonButton()
        RQuickToolBar.Items.Add(btnreconnectQ)
        btlockQ = New RibbonButton()
        RQuickToolBar.Items.Add(btlockQ)
        MyRibbon.QuickAccessToolBar = RQuickToolBar

        rAppMenu = New RibbonApplicationMenu()

        mntFile = AddSplitMenu()
        mntFileMyHomepage = AddMenuEntry(mntFile, True)
        mntFileMarketWatch = AddMenuEntry(mntFile, True)
        mntFileMultipleMarketWatch = AddMenuEntry(mntFile, True)
        mntFileMarketWatchFormula = AddMenuEntry(mntFile, True)
        mntFileDownloadTouchLineScripts = AddMenuEntry(mntFile, True)

        mntFileAddScripContract = AddSplitMenu()
        mntFileScrip = AddMenuEntry(mntFileAddScripContract, True)
        mntFileContract = AddMenuEntry(mntFileAddScripContract, True)

        mntFileOrder = AddSplitMenu()
        mntFileBuy = AddMenuEntry(mntFileOrder, True)
        mntFileSell = AddMenuEntry(mntFileOrder, True)
        mntFileBatch = AddMenuEntry(mntFileOrder, True)
        mntFileExercise = AddMenuEntry(mntFileOrder, True)

        mntView = AddSplitMenu()
        mntViewOrderBook = AddMenuEntry(mntView, True)
        mntViewOrderTradeSummary = AddMenuEntry(mntView, True)
        mntViewTradeBook = AddMenuEntry(mntView, True)
        mntViewInstitutionalTrades = AddMenuEntry(mntView, True)
        mntViewNetPosition = AddMenuEntry(mntView, True)
        mntViewTradeNetPosition = AddMenuEntry(mntView, True)
        mntViewMargins = AddMenuEntry(mntView, True)
        mntViewActivityLog = AddMenuEntry(mntView, True)

        mntViewMessagelog = AddSplitMenu()
        mntViewOrderTradeMessages = AddMenuEntry(mntViewMessagelog, True)
        mntViewBroadcastMessages = AddMenuEntry(mntViewMessagelog, True)
        mntViewAdminMessages = AddMenuEntry(mntViewMessagelog, True)
        mntViewUserStock = AddMenuEntry(mntViewMessagelog, True)

        mntViewAuctionDetails = AddSplitMenu()
        mntViewBSEAuction = AddMenuEntry(mntViewAuctionDetails, True)
        mntViewNSEAuction = AddMenuEntry(mntViewAuctionDetails, True)
        mntViewAuctionMbp = AddMenuEntry(mntViewAuctionDetails, True)
        mntViewMarketDepth = AddMenuEntry(mntViewAuctionDetails, True)

        mntViewTop20 = AddSplitMenu()
        mntViewMostActiveByVolume = AddMenuEntry(mntViewTop20, True)
        mntViewMostActiveByValue = AddMenuEntry(mntViewTop20, True)
        mntViewTopGainers = AddMenuEntry(mntViewTop20, True)
        mntViewTopLosers = AddMenuEntry(mntViewTop20, True)
        mntViewMarketMovement = AddMenuEntry(mntViewTop20, True)
        mntViewIndicesByQuarter = AddMenuEntry(mntViewTop20, True)
        mntViewOptionsCalculator = AddMenuEntry(mntViewTop20, True)
        mntViewListExercise = AddMenuEntry(mntViewTop20, True)
        mntViewBhavCopy = AddMenuEntry(mntViewTop20, True)
        mntViewClientReport = AddMenuEntry(mntViewTop20, True)
        mntViewSpanMargin = AddMenuEntry(mntViewTop20, True)
        mntViewSpotPrice = AddMenuEntry(mntViewTop20, True)
        mntViewCharts = AddMenuEntry(mntViewTop20, True)
        mntViewBSECharts = AddMenuEntry(mntViewTop20, True)
        mntViewIndicesBoard = AddMenuEntry(mntViewTop20, True)
        mntViewSecurityContract = AddMenuEntry(mntViewTop20, True)

        mntViewWareHouseDetails = AddSplitMenu()
        mntViewNCDEXWarehouse = AddMenuEntry(mntViewWareHouseDetails, True)
        mntViewNMCEWarehouse = AddMenuEntry(mntViewWareHouseDetails, True)
        mntViewExchangeTime = AddMenuEntry(mntViewWareHouseDetails, True)
        mntViewSingleSignOn = AddMenuEntry(mntViewWareHouseDetails, True)

        mntATS = AddSplitMenu()
        mntATSManualQuoteEntry = AddMenuEntry(mntATS, True)
        mntATSAutoQuoteentry = AddMenuEntry(mntATS, True)
        mntATSArbitragePortfolio = AddMenuEntry(mntATS, True)
        mntATSPortfolio = AddMenuEntry(mntATS, True)
        mntATSPortfolioMapping = AddMenuEntry(mntATS, True)

        mntEmployee = AddSplitMenu()
        mntEmployeeMarginSummary = AddMenuEntry(mntEmployee, True)
        mntEmployeeTurnOverSummary = AddMenuEntry(mntEmployee, True)
        mntEmployeeLimitSummary = AddMenuEntry(mntEmployee, True)
        mntEmployeeSendMessages = AddMenuEntry(mntEmployee, True)
        mntEmployeeViewClientMaster = AddMenuEntry(mntEmployee, True)

        mntAdmin = AddSplitMenu()
        mntAdminUsers = AddMenuEntry(mntAdmin, True)

        mntAdminSurveillance = AddSplitMenu()
        mntAdminIPAddress = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminTradingRights = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminUserDeposit = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminUserMargins = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminUserLimits = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminNNFLocationID = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminMarkToMarket = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminUserAlertDetails = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminProfiles = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminUserConfigurations = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminMarginSummary = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminTurnOverSummary = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminLimitsSummary = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminReport = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminListLoginInfo = AddMenuEntry(mntAdminSurveillance, True)
        mntAdminMTMUser = AddMenuEntry(mntAdminSurveillance, True)

        mntAdminMessages = AddSplitMenu()
        mntAdminGroupUsers = AddMenuEntry(mntAdminMessages, True)
        mntAdminSendMessages = AddMenuEntry(mntAdminMessages, True)
        mntAdminEmployeeUsers = AddMenuEntry(mntAdminMessages, True)
        mntAdminRolesAndActions = AddMenuEntry(mntAdminMessages, True)
        mntAdminRolesAndUsers = AddMenuEntry(mntAdminMessages, True)

        mntAdminDownloadReports = AddSplitMenu()
        mntAdminBankTransactions = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminDepositTransactions = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminUserPayout = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminDPRelease = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminPaymentRelease = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminAddDMATAccountNumber = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminAddUserBankDetails = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminMaintainBankAccount = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminMaintainDPAccount = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminViewClientMasters = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminStatus = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminExchangeReports = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminExchangeLimit = AddMenuEntry(mntAdminDownloadReports, True)
        mntAdminWelcomeLetter = AddMenuEntry(mntAdminDownloadReports, True)

        mntTools = AddSplitMenu()
        mntToolsTransferFunds = AddMenuEntry(mntTools, True)
        mntToolsDPTransfer = AddMenuEntry(mntTools, True)
        mntToolsUserSettings = AddMenuEntry(mntTools, True)

        mntToolsKeyMapping = AddSplitMenu()
        mntToolsAddMapping = AddMenuEntry(mntToolsKeyMapping, True)
        mntToolsListMapping = AddMenuEntry(mntToolsKeyMapping, True)

        mntToolsChangePassword = AddSplitMenu()
        mntToolsLoginPassword = AddMenuEntry(mntToolsChangePassword, True)
        mntToolsChangeTransactionPassword = AddMenuEntry(mntToolsChangePassword, True)

        mntToolsDownload = AddSplitMenu()
        mntToolsDownloadOrders = AddMenuEntry(mntToolsDownload, True)
        mntToolsDownloadTrades = AddMenuEntry(mntToolsDownload, True)
        mntToolsDownloadMasters = AddMenuEntry(mntToolsDownload, True)
        mntToolsDownloadClientMaster = AddMenuEntry(mntToolsDownload, True)
        mntToolsLDBSummary = AddMenuEntry(mntToolsDownload, True)

        mntToolsVersion = AddSplitMenu()
        mntToolsDownloadUpdates = AddMenuEntry(mntToolsVersion, True)
        mntToolsRollBackVersion = AddMenuEntry(mntToolsVersion, True)
        mntToolsExport = AddMenuEntry(mntToolsVersion, True)
        mntToolsPNBFunds = AddMenuEntry(mntToolsVersion, True)
        mntToolsPNBStocks = AddMenuEntry(mntToolsVersion, True)

        mntUsefullLinks = AddSplitMenu()
        mntUsefullLinksCorporateInformation = AddMenuEntry(mntUsefullLinks, True)
        mntUsefullLinksAddNewLink = AddMenuEntry(mntUsefullLinks, True)
        mntUsefullLinksRemoveSelectedLink = AddMenuEntry(mntUsefullLinks, True)

        mntWindow = AddSplitMenu()
        mntWindowTileHorizontal = AddMenuEntry(mntWindow, True)
        mntWindowTileVertical = AddMenuEntry(mntWindow, True)
        mntWindowCascade = AddMenuEntry(mntWindow, True)

        mntHelp = AddSplitMenu()
        mntHelpAbout = AddMenuEntry(mntHelp, False)
        mntHelpFeedback = AddMenuEntry(mntHelp, False)
        mntHelpContactUs = AddMenuEntry(mntHelp, False)
        mntHelpHelpManual = AddMenuEntry(mntHelp, False)
        mntHelpSpredHelp = AddMenuEntry(mntHelp, False)

        Dim footerPanel As New StackPanel()
        footerPanel.Orientation = Orientation.Horizontal
        rbtnlock = New RibbonButton()
        footerPanel.Children.Add(rbtnlock)
        rbtnreconnect = New RibbonButton()
        footerPanel.Children.Add(rbtnreconnect)
        rbtdisconnect = New RibbonButton()
        footerPanel.Children.Add(rbtdisconnect)
        rbtnLogOut = New RibbonButton()
        footerPanel.Children.Add(rbtnLogOut)
        rbtnminimize = New RibbonButton()
        footerPanel.Children.Add(rbtnminimize)
        rbtnExit = New RibbonButton()
        footerPanel.Children.Add(rbtnExit)
        rAppMenu.FooterPaneContent = footerPanel

        MyRibbon.ApplicationMenu = rAppMenu

        tabQuickAccess = New RibbonTab()
        rgQuickAccess = New RibbonGroup()
        tabQuickAccess.Items.Add(rgQuickAccess)
        MyRibbon.Items.Add(tabQuickAccess)

        tabFile = New RibbonTab()
        rgFile = New RibbonGroup()
        tabFile.Items.Add(rgFile)
        MyRibbon.Items.Add(tabFile)

        tabView = New RibbonTab()
        rgView = New RibbonGroup()
        tabView.Items.Add(rgView)
        MyRibbon.Items.Add(tabView)

        tabAts = New RibbonTab()
        rgAts = New RibbonGroup()
        tabAts.Items.Add(rgAts)
        MyRibbon.Items.Add(tabAts)

        tabAdmin = New RibbonTab()
        rgAdmin = New RibbonGroup()
        tabAdmin.Items.Add(rgAdmin)
        MyRibbon.Items.Add(tabAdmin)

        tabEmployee = New RibbonTab()
        rgEmployee = New RibbonGroup()
        tabEmployee.Items.Add(rgEmployee)
        MyRibbon.Items.Add(tabEmployee)

        tabTools = New RibbonTab()
        rgTools = New RibbonGroup()
        tabTools.Items.Add(rgTools)
        MyRibbon.Items.Add(tabTools)

        Me.Content = MyRibbon
        AssignMenuCommands()
    End Sub

    ''' <summary>
    ''' The item goes straight into the application menu, so call order sets menu order. Entries
    ''' must be added afterwards through AddMenuEntry.
    ''' </summary>
    Private Function AddSplitMenu() As RibbonApplicationSplitMenuItem
        ' Nothing here sets a header or command. Its entries arrive only through later
        ' AddMenuEntry calls that pass this item as parent.
        Dim splitItem As New RibbonApplicationSplitMenuItem()
        ' Items.Add appends, so the twenty-two calls in InitializeComponent give rAppMenu
        ' twenty-two top-level items in call order, with File first and Help last.
        rAppMenu.Items.Add(splitItem)
        ' The returned object is the one now in rAppMenu.Items. Assigning it to a WithEvents field
        ' therefore attaches that field's Handles clauses to the displayed item.
        Return splitItem
    End Function

    ''' <summary>
    ''' This builds one menu entry with its own right-click menu. The quick access item is always at
    ''' index 0 of that menu. The toolbar item exists at index 1 only when toMenuToolBar is True, so
    ''' code that walks the context menu must not assume two items.
    ''' </summary>
    Private Function AddMenuEntry(ByVal parent As RibbonApplicationSplitMenuItem, ByVal toMenuToolBar As Boolean) As RibbonApplicationMenuItem
        ' No header is set here. The entry is told apart from its siblings only by the field it is
        ' stored in and by its position in parent.Items.
        Dim entry As New RibbonApplicationMenuItem()
        ' Every entry in every split menu shares this one right-click handler.
        AddHandler entry.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp

        ' Each entry gets a new ContextMenu. Nothing is shared between entries, so changing one
        ' entry's menu leaves the others alone.
        Dim entryMenu As New ContextMenu()
        ' The quick access item is added first, so it is Items(0) of entryMenu whatever
        ' toMenuToolBar is.
        Dim quickAccessItem As New RibbonMenuItem()
        ' Every quick access item shares AddToQuickAccess_Click. The handler receives the specific
        ' RibbonMenuItem as sender, and each entry has its own.
        AddHandler quickAccessItem.Click, AddressOf AddToQuickAccess_Click
        entryMenu.Items.Add(quickAccessItem)
        ' Passing False leaves out the toolbar pin item completely rather than disabling it.
        If toMenuToolBar Then
            ' This item is created only when toMenuToolBar is True, so it lands at Items(1). In
            ' InitializeComponent, 116 entries take this path and the five mntHelp entries skip
            ' it.
            Dim menuToolBarItem As New RibbonMenuItem()
            AddHandler menuToolBarItem.Click, AddressOf AddToMenuToolBar_Click
            entryMenu.Items.Add(menuToolBarItem)
        End If
        ' The context menu is attached before the entry joins its parent, so it is already in
        ' place when the entry first appears.
        entry.ContextMenu = entryMenu

        ' The parent must not be Nothing. Entries appear in the order of the calls for that
        ' parent.
        parent.Items.Add(entry)
        ' InitializeComponent's 121 calls yield 121 entries and 121 context menus. Those menus
        ' hold 237 RibbonMenuItems in all: 116 times two plus 5 times one.
        Return entry
    End Function

End Class
