Imports GUI

Partial Class frmUserSettings
	Inherits cmpForm

    Friend WithEvents txtHighlightedDecimal As cmpTextbox
	Friend WithEvents lblCurrDecimal As cmpLabel
	Friend WithEvents chkImprovePerformace As cmpCheckbox
	Friend WithEvents chkLockBooks As cmpCheckbox
	Friend WithEvents btnScripWise As cmpButton
	Friend WithEvents chkDQInpercentage As cmpCheckbox
	Friend WithEvents txtDQPercentage As cmpTextbox
	Friend WithEvents chkShowSquareOffButtons As cmpCheckbox
    Friend WithEvents chkResizeMainwindow As cmpCheckbox
    Friend WithEvents chkShowCancelAllBottonInOrderBook As cmpCheckbox
	Friend WithEvents grpUserSearchSpeed As System.Windows.Forms.GroupBox
	Friend WithEvents lblSlowUser As cmpLabel
	Friend WithEvents lblFastUser As cmpLabel
    Friend WithEvents lblAlertColor As System.Windows.Forms.Label
	Friend WithEvents lblAlert As cmpLabel
	Friend WithEvents chkExchangeTime As cmpCheckbox
    Friend WithEvents chkPromptUserForTGroup As cmpCheckbox
	Friend WithEvents fdlgFontDialog As FontDialog
	Friend WithEvents lblIndicesFont As cmpLabel
	Friend WithEvents lblIndicesFontSelector As Label
    Friend WithEvents tbUserSearchSpeed As System.Windows.Forms.TrackBar
End Class
