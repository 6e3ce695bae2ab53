' Declares a user settings window built on the GUI library's cmpForm. Its controls are spread over
' tab pages for order settings, general options, arbitrage, message colors, connection settings
' and MW colors. Construction runs the designer's InitializeComponent and then
' InitializeComponent_Custom, in that order. Field initializers read the logged-in user id from
' modMDI while the form is being built. Disposal releases the designer's component container and
' then hands off to the base form. Besides its controls, the class holds a default color
' configuration string, a color info collection, a record helper and two name/value strings as
' per-instance state.
Imports GUI

Partial Public Class frmUserSettings

    Inherits GUI.cmpForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must come first so the designer-created controls exist before
    ''' InitializeComponent_Custom runs against them. Swapping the two calls would leave the custom
    ''' step working on controls that are still Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Code specific to Trade+
        InitializeComponent_Custom()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing True). On
        ' the finalizer path they may already be collected, so they are left alone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths, so its own handles are released whether or not
        ' the component container existed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so that handler methods can attach to it with Handles
    ''' clauses. Renaming or removing a field here breaks any handler bound to it.
    ''' </summary>
    Friend WithEvents btnSave As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents lblSETInteractiveFont As System.Windows.Forms.Label
    Friend WithEvents lblInteractiveFont As GUI.cmpLabel
    Friend WithEvents lblArbitrageOrderFixedOrder As System.Windows.Forms.Label
    Friend WithEvents cboArbitrageOrderPrice As GUI.cmpCombobox
    Friend WithEvents cboArbitrageOrderVolume As GUI.cmpCombobox
    Friend WithEvents lblArbitrageOrderPrice As GUI.cmpLabel
    Friend WithEvents lblArbitrageOrderValue As System.Windows.Forms.Label
    Friend WithEvents txtArbitrageOrderFixedVolumeValue As GUI.cmpTextbox
    Friend WithEvents cboDefaultExchnage As GUI.cmpCombobox
    Friend WithEvents chkShowAdminPopUp As GUI.cmpCheckbox
    Friend WithEvents txtMaxOrderValue As GUI.cmpTextbox
    Friend WithEvents lblDefaultExchange As System.Windows.Forms.Label
    Friend WithEvents lblMaxOrderQty As GUI.cmpLabel
    Friend WithEvents lblMaxOrderValue As GUI.cmpLabel
    Friend WithEvents chkDoNotCloseMWonLock As GUI.cmpCheckbox
    Friend WithEvents chkSaveWindowsLocationAndState As GUI.cmpCheckbox
    Friend WithEvents txtMaxOrderQuantity As GUI.cmpTextbox
    Friend WithEvents chkShowDownloadScriptsWarningOnLogin As GUI.cmpCheckbox
    Friend WithEvents tabUserSettings As GUI.cmpTabControl
    Friend WithEvents tapOrderSettings As GUI.cmpTabPage
    Friend WithEvents tapGeneral As GUI.cmpTabPage
    Friend WithEvents tapArbitrage As GUI.cmpTabPage
    Friend WithEvents tapMessageColor As GUI.cmpTabPage
    Friend WithEvents chkControlOnOrderEntry As GUI.cmpCheckbox
    Friend WithEvents lblOrdRetentionStatus As GUI.cmpLabel
    Friend WithEvents cboOrdRetentionStatus As GUI.cmpCombobox
    Friend WithEvents chkDisplaySelectedContractInAdd As GUI.cmpCheckbox
    Friend WithEvents lblSellForeColor As GUI.cmpLabel
    Friend WithEvents lblBuyForeColor As GUI.cmpLabel
    Friend WithEvents lblBuyBackColor As GUI.cmpLabel
    Friend WithEvents lblSellColor As GUI.cmpLabel
    Friend WithEvents lblMBPBuy As System.Windows.Forms.Label
    Friend WithEvents lblMBPSellBack As System.Windows.Forms.Label
    Friend WithEvents lblMBPBuyBack As System.Windows.Forms.Label
    Friend WithEvents lblTimeForeColorLabel As GUI.cmpLabel
    Friend WithEvents lblTimeForeColor As System.Windows.Forms.Label
    Friend WithEvents lblTimeBackColor As System.Windows.Forms.Label
    Friend WithEvents lblTimeBackColorLabel As GUI.cmpLabel
    Friend WithEvents chkDefaultColorForTime As GUI.cmpCheckbox
    Friend WithEvents lblMBPSell As System.Windows.Forms.Label
    ''' <summary>
    ''' A single shared color picker instance serves all the color labels on the message and MW
    ''' color tabs, rather than one dialog per label.
    ''' </summary>
    Friend WithEvents cdlgColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents chkDownloadClientMaster As GUI.cmpCheckbox
    Friend WithEvents chkRetainClient As GUI.cmpCheckbox
    Friend WithEvents chkBlankBackOfficeId As GUI.cmpCheckbox
    Friend WithEvents chkRefreshBooksOnBroadcast As GUI.cmpCheckbox
    Friend WithEvents lblSellConfirmMsgColor As System.Windows.Forms.Label
    Friend WithEvents lblBuyConfirmMsgColor As System.Windows.Forms.Label
    Friend WithEvents lblBuyTradeMsgColor As System.Windows.Forms.Label
    Friend WithEvents lblSELLTradeMsgColorLabel As GUI.cmpLabel
    Friend WithEvents lblSellConfirmMsgColorLabel As GUI.cmpLabel
    Friend WithEvents lblBuyConfirmMsgColorLabel As GUI.cmpLabel
    Friend WithEvents lblBUYTradeMsgColorLabel As GUI.cmpLabel
    Friend WithEvents lblSellTradeMsgColor As System.Windows.Forms.Label
    Friend WithEvents chkAlwaysUseDefaultEx As GUI.cmpCheckbox
    Friend WithEvents chkAccountPrefix As GUI.cmpCheckbox
    Friend WithEvents txtAccountPrefix As GUI.cmpTextbox
    Friend WithEvents trkScripSearchSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents lblSlow As GUI.cmpLabel
    Friend WithEvents lblFast As GUI.cmpLabel
    Friend WithEvents chkMBPConsise As GUI.cmpCheckbox
    Friend WithEvents chkShowMWHeader As GUI.cmpCheckbox
    Friend WithEvents chkShowMWTitleBar As GUI.cmpCheckbox
    Friend WithEvents lblTickerSellColor As System.Windows.Forms.Label
    Friend WithEvents lblTickerBuyColorLab As GUI.cmpLabel
    Friend WithEvents lblTickerBuyColor As System.Windows.Forms.Label
    Friend WithEvents lblTickerSellColorLab As GUI.cmpLabel
    Friend WithEvents chkBeepOnTrade As GUI.cmpCheckbox
    Friend WithEvents txtTickerNoOfPanels As GUI.cmpTextbox
    Friend WithEvents lblTickerNoofPanelsLab As GUI.cmpLabel
    Friend WithEvents chkShowTradeTicker As GUI.cmpCheckbox
    Friend WithEvents chkShowSymbolColor As GUI.cmpCheckbox
    Friend WithEvents chkShowButtonBackColor As GUI.cmpCheckbox
    Friend WithEvents chkShowTabBackColor As GUI.cmpCheckbox
    Friend WithEvents chkShowFormBackColor As GUI.cmpCheckbox
    Friend WithEvents tapConnectionSettings As GUI.cmpTabPage
    Friend WithEvents tapMWColorSettings As GUI.cmpTabPage
    ''' <summary>
    ''' Connection settings are hosted as an embedded ConnectionSettings control on their own tab,
    ''' not as individual fields of this form.
    ''' </summary>
    Friend WithEvents ctlConnectionSettings As ConnectionSettings
    Friend WithEvents grpGridBackground As GUI.cmpGroupBox
    Friend WithEvents lblCellSelect As System.Windows.Forms.Label
    Friend WithEvents lblRowSelect As System.Windows.Forms.Label
    Friend WithEvents lblGridLines As System.Windows.Forms.Label
    Friend WithEvents Label11 As GUI.cmpLabel
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents Label10 As GUI.cmpLabel
    Friend WithEvents Label9 As GUI.cmpLabel
    Friend WithEvents Label2 As GUI.cmpLabel
    Friend WithEvents Label1 As GUI.cmpLabel

#End Region
    Private mblnLoadComplete As Boolean
    Private mobjRecordHelper As RecordSplitter.RecordHelper
    Private mstrNames As String
    Private mstrValues As String

    'to be raised when setting chagne is made then call function to raise color change event
    Public Event ColorSettingChanged As ColorSettingChangedEventHandler
    Private Const BACK_GROUND_COLOR As String = "BACKGROUND"
    Private Const FORE_GROUND_COLOR As String = "FOREGROUND"
    ''' <summary>
    ''' Splits on "~" into four sections. The third and fourth sections are pipe lists of twenty
    ''' entries each, so names and values line up by position. For example, the third name,
    ''' CellDownFontColor, sits opposite -32704. GridFont sits opposite "Verdana,12,0,0". The first
    ''' two slots have empty names and hold True and False. Editing one list without the other
    ''' shifts every later pairing.
    ''' </summary>
    Private Const DEFAULT_COLORS As String = "0||~0|~||CellDownFontColor|CellDownFillFGColor|CellDownFillBGColor|CellNoChangeFontColor|CellNochangeFillFGColor|CellNochangeFillBGColor|CellUpFontColor|CellUpFillFGColor|CellUpFillBGColor|ScripAlertBGColor|CellSelectBGColor|RowSelectBGColor|GridLines|GridFGColor|GridBGColor||GridFont|MWTickStyle~True|False|-32704|-1|-32704|-1|-1|-16777216|-5723905|-1|-8355585|-16735232|-256|-65536|-16777216|-1|-16777216||Verdana,12,0,0|0"
    Private mobjColorInfoCollection As MyColorConfiguration.ColorInfoCollection
    ''' <summary>
    ''' This initializer runs during construction, right after MyBase.New.
    ''' modMDI.gobjUtilityLoginDetails must therefore already be set before the form is created, or
    ''' construction fails with a null reference.
    ''' </summary>
    Private mlngUserId As Long = modMDI.gobjUtilityLoginDetails.UserId
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it work before any
    ''' value is assigned.
    ''' </summary>
    Private mstrKeydata As String = ""
End Class
