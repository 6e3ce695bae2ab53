Partial Public Class frmUserSettings
    Inherits GUI.cmpForm

#Region "Variable Declarations"

    ''' <summary>
    ''' The list screens whose rows take the user's colour rules (by form name), listed in lstFormName.
    ''' </summary>
    Private Shared ReadOnly LIST_FORMS() As String = {"frmListOrders", "frmListNetPosition", "frmListNetPosition_TradeWise", _
        "frmListOrderTradeMessages", "frmAdminMarginSummary", "frmListTopGainers", "frmListTopLosers", "frmListMostActiveByValue", _
        "frmListMostActiveByVolume", "frmListMarketByMovement", "frmListLoginInfo", "frmListUserAlerts", "frmBhavCopy"}
    ''' <summary>
    ''' The market watch colours as clsReadColors names them in the colour file, in the order of
    ''' MWColorSwatches; MW_DEFAULT_NAMES gives the same colours by their names in DEFAULT_COLORS.
    ''' </summary>
    Private Shared ReadOnly MW_COLOR_NAMES() As String = {"CellUpFontColor", "CellUpFillFGColor", "CellUpFillBGColor", _
        "CellNoChangeFontColor", "CellNochangeFillFGColor", "CellNochangeFillBGColor", "CellDownFontColor", "CellDownFillFGColor", _
        "CellDownFillBGColor", "ScripAlertBGColor", "CellSelectColor", "RowSelectBGColor", "GridLinesColor", "GridFGColor", "GridBGColor"}
    Private Shared ReadOnly MW_DEFAULT_NAMES() As String = {"CellUpFontColor", "CellUpFillFGColor", "CellUpFillBGColor", _
        "CellNoChangeFontColor", "CellNochangeFillFGColor", "CellNochangeFillBGColor", "CellDownFontColor", "CellDownFillFGColor", _
        "CellDownFillBGColor", "ScripAlertBGColor", "CellSelectBGColor", "RowSelectBGColor", "GridLines", "GridFGColor", "GridBGColor"}
    ''' <summary>The tick style is kept on the colour file's second line, which the market watch does not read.</summary>
    Private Const MW_TICK_STYLE As String = "MWTickStyle"
    Private mobjColorController As MyColorConfiguration.ColorController

#End Region

End Class
