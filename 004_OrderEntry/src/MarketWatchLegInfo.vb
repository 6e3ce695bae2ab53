''' <summary>
''' One leg of a market watch in the market watch editor (frmMaintainArbritrageMarketWatch): its
''' name, exchange and market, and the fields (columns) it shows, checked in lvwFields.
''' </summary>
Public Class MarketWatchLegInfo
    Inherits UserControl

    Friend txtName As New GUI.cmpTextbox
    Friend cboExchange As New GUI.cmpCombobox
    Friend cboMarket As New GUI.cmpCombobox
    Friend lvwFields As New ListView

    Public Sub New()
        MyBase.New()
        Me.Width = 180
        Dim lblName As New Label
        lblName.Text = "Leg Name"
        lblName.SetBounds(2, 4, 70, 18)
        txtName.SetBounds(74, 2, 100, 20)
        Dim lblExchange As New Label
        lblExchange.Text = "Exchange"
        lblExchange.SetBounds(2, 28, 70, 18)
        cboExchange.SetBounds(74, 26, 100, 21)
        cboExchange.DropDownStyle = ComboBoxStyle.DropDownList
        Dim lblMarket As New Label
        lblMarket.Text = "Market"
        lblMarket.SetBounds(2, 52, 70, 18)
        cboMarket.SetBounds(74, 50, 100, 21)
        cboMarket.DropDownStyle = ComboBoxStyle.DropDownList
        lvwFields.View = View.Details
        lvwFields.CheckBoxes = True
        lvwFields.FullRowSelect = True
        lvwFields.SetBounds(2, 76, 172, 200)
        lvwFields.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {lblName, txtName, lblExchange, cboExchange, lblMarket, cboMarket, lvwFields})
    End Sub
End Class
