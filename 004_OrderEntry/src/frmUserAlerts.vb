' Declares the fields, child controls and AlertSaved event of a form derived from GUI.cmpForm,
' along with how it is constructed and disposed. The constructor builds the designer controls
' first and then calls InitializeComponentCustom, so that second step can rely on those controls
' already existing.
Partial Public Class frmUserAlerts
    Inherits GUI.cmpForm

    Private mobjRecordHelper As RecordSplitter.RecordHelper
    ''' <summary>
    ''' Created by the field initialiser, which runs before the constructor body, so this search
    ''' form exists before InitializeComponent is called.
    ''' </summary>
    Private mobjFrmUserSearch As New Search.frmUserSearch
    Private mobjControlNames As Hashtable
    Private mobjSelectedPriceTypes As Hashtable
    Private mobjAssignedPriceTypes As Hashtable
    Private mobjFrmListUserAlerts As frmListUserAlerts


    Private mlngId As Long

    ''' <summary>
    ''' At class level Dim is private, like the fields above. This field is separate from
    ''' mobjRecordHelper, so assigning one leaves the other unchanged.
    ''' </summary>
    Dim mobjRH As RecordSplitter.RecordHelper
    Dim mstrIndexName As String

    Private Const UADCOUNT As Integer = 0

    Private mstrUserId As String
    Private mstrUSLoginId As String

    Public Event AlertSaved As AlertSavedEventHandler

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblUAExchange As GUI.cmpLabel
    Friend WithEvents lblUAMarket As GUI.cmpLabel
    Friend WithEvents btnClearContract As GUI.cmpButton
    Friend WithEvents pnlSymbolSeries As GUI.cmpPanel
    Friend WithEvents btnSelectSecurity As GUI.cmpButton
    Friend WithEvents btnSelectContract As GUI.cmpButton
    Friend WithEvents cboLTP As GUI.cmpCombobox
    Friend WithEvents cboMBPBuy As GUI.cmpCombobox
    Friend WithEvents cboMBPSell As GUI.cmpCombobox
    Friend WithEvents cboTradeVolume As GUI.cmpCombobox
    Friend WithEvents txtMBPBuy As GUI.cmpTextbox
    Friend WithEvents txtMBPSell As GUI.cmpTextbox
    Friend WithEvents txtLTP As GUI.cmpTextbox
    Friend WithEvents txtTradeVolume As GUI.cmpTextbox
    Friend WithEvents txtLowerCircuit As GUI.cmpTextbox
    Friend WithEvents txtUpperCircuit As GUI.cmpTextbox
    Friend WithEvents pnlSecurityAlert As GUI.cmpPanel
    Friend WithEvents lblValue As GUI.cmpLabel
    Friend WithEvents lblCount As GUI.cmpLabel
    Friend WithEvents lblInterval As GUI.cmpLabel
    Friend WithEvents btnSave As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents lblValidUpTo As GUI.cmpLabel
    Friend WithEvents cboUAEXID As GUI.cmpCombobox
    Friend WithEvents cboUASegmentId As GUI.cmpCombobox
    Friend WithEvents txtUAValue As GUI.cmpTextbox
    Friend WithEvents dtpUAValidUpto As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtUAInterval As GUI.cmpTextbox
    Friend WithEvents txtUACount As GUI.cmpTextbox
    Friend WithEvents lblIndices As GUI.cmpLabel
    Friend WithEvents rbnUASecurity As GUI.cmpRadioButton
    Friend WithEvents rbnUAIndex As GUI.cmpRadioButton
    Friend WithEvents pnlIndexAlert As GUI.cmpPanel
    Friend WithEvents chkLTP As GUI.cmpCheckbox

    Public Sub New()
        InitializeComponent()
        InitializeComponentCustom()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False on the finaliser path, where other managed objects must not be
        ' touched. components is Nothing if no designer component was ever added to it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form can release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
