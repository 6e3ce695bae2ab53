Partial Class frmExchangeSpanMargin
    Inherits GUI.cmpForm


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlSearch As GUI.cmpPanel
    Friend WithEvents btnRefresh As GUI.cmpButton
    Friend WithEvents cmbMarket As GUI.cmpCombobox
    Friend WithEvents lblReport As GUI.cmpLabel
    Friend WithEvents ctlInheritedList As InheritedList.InheritedList
    Friend WithEvents lblExhanage As GUI.cmpLabel
    Friend WithEvents txtSymbol As GUI.AutoCompleteTextBox
    Friend WithEvents lblSymbol As GUI.cmpLabel
    Friend WithEvents txtCompany As GUI.AutoCompleteTextBox
    Friend WithEvents lblCompany As GUI.cmpLabel
    Friend WithEvents cboInstType As GUI.cmpCombobox
    Friend WithEvents lblInstType As GUI.cmpLabel
    Friend WithEvents cboSeries As GUI.cmpCombobox
    Friend WithEvents lblSeries As GUI.cmpLabel
    Friend WithEvents ctlExpiryDate As ExpiryDateControl.ExpiryDateControl
    Friend WithEvents cmbExpiryDate As GUI.cmpCombobox
    Friend WithEvents cboOptionType As GUI.cmpCombobox
    Friend WithEvents lblOptionType As GUI.cmpLabel
    Friend WithEvents lblExpiryDate As GUI.cmpLabel
    Friend WithEvents cboExchange As GUI.cmpCombobox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlSearch = New GUI.cmpPanel(Me.components)
        Me.cboSeries = New GUI.cmpCombobox(Me.components)
        Me.lblSeries = New GUI.cmpLabel(Me.components)
        Me.ctlExpiryDate = New ExpiryDateControl.ExpiryDateControl
        Me.cmbExpiryDate = New GUI.cmpCombobox(Me.components)
        Me.cboOptionType = New GUI.cmpCombobox(Me.components)
        Me.lblOptionType = New GUI.cmpLabel(Me.components)
        Me.lblExpiryDate = New GUI.cmpLabel(Me.components)
        Me.btnRefresh = New GUI.cmpButton(Me.components)
        Me.txtSymbol = New GUI.AutoCompleteTextBox
        Me.lblSymbol = New GUI.cmpLabel(Me.components)
        Me.txtCompany = New GUI.AutoCompleteTextBox
        Me.lblCompany = New GUI.cmpLabel(Me.components)
        Me.cboInstType = New GUI.cmpCombobox(Me.components)
        Me.lblInstType = New GUI.cmpLabel(Me.components)
        Me.cboExchange = New GUI.cmpCombobox(Me.components)
        Me.lblExhanage = New GUI.cmpLabel(Me.components)
        Me.cmbMarket = New GUI.cmpCombobox(Me.components)
        Me.lblReport = New GUI.cmpLabel(Me.components)
        Me.ctlInheritedList = New InheritedList.InheritedList
        Me.pnlSearch.SuspendLayout()
        Me.ctlExpiryDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSearch.Controls.Add(Me.cboSeries)
        Me.pnlSearch.Controls.Add(Me.lblSeries)
        Me.pnlSearch.Controls.Add(Me.ctlExpiryDate)
        Me.pnlSearch.Controls.Add(Me.cboOptionType)
        Me.pnlSearch.Controls.Add(Me.lblOptionType)
        Me.pnlSearch.Controls.Add(Me.lblExpiryDate)
        Me.pnlSearch.Controls.Add(Me.btnRefresh)
        Me.pnlSearch.Controls.Add(Me.txtSymbol)
        Me.pnlSearch.Controls.Add(Me.lblSymbol)
        Me.pnlSearch.Controls.Add(Me.txtCompany)
        Me.pnlSearch.Controls.Add(Me.lblCompany)
        Me.pnlSearch.Controls.Add(Me.cboInstType)
        Me.pnlSearch.Controls.Add(Me.lblInstType)
        Me.pnlSearch.Controls.Add(Me.cboExchange)
        Me.pnlSearch.Controls.Add(Me.lblExhanage)
        Me.pnlSearch.Controls.Add(Me.cmbMarket)
        Me.pnlSearch.Controls.Add(Me.lblReport)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(888, 60)
        Me.pnlSearch.SkipBackColorOverride = False
        Me.pnlSearch.SkipForeColorOverride = False
        Me.pnlSearch.TabIndex = 0
        '
        'cboSeries
        '
        Me.cboSeries.BackColor = System.Drawing.Color.White
        Me.cboSeries.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboSeries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboSeries.Items.AddRange(New Object() {"EQ", "BE"})
        Me.cboSeries.Location = New System.Drawing.Point(350, 35)
        Me.cboSeries.Name = "cboSeries"
        Me.cboSeries.Size = New System.Drawing.Size(79, 21)
        Me.cboSeries.TabIndex = 7
        '
        'lblSeries
        '
        Me.lblSeries.AutoSize = True
        Me.lblSeries.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSeries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeries.Location = New System.Drawing.Point(314, 36)
        Me.lblSeries.Name = "lblSeries"
        Me.lblSeries.Size = New System.Drawing.Size(36, 13)
        Me.lblSeries.SkipBackColorOverride = False
        Me.lblSeries.SkipFontOverride = False
        Me.lblSeries.SkipForeColorOverride = False
        Me.lblSeries.TabIndex = 219
        Me.lblSeries.Tag = ""
        Me.lblSeries.Text = "Series"
        Me.lblSeries.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctlExpiryDate
        '
        Me.ctlExpiryDate.Controls.Add(Me.cmbExpiryDate)
        Me.ctlExpiryDate.CurrentDate = New Date(CType(0, Long))
        Me.ctlExpiryDate.ExpiryDate = ""
        Me.ctlExpiryDate.ExpiryDates = New String() {""}
        Me.ctlExpiryDate.Format = Nothing
        Me.ctlExpiryDate.Location = New System.Drawing.Point(63, 34)
        Me.ctlExpiryDate.Name = "ctlExpiryDate"
        Me.ctlExpiryDate.SelectFirstExpiryDate = False
        Me.ctlExpiryDate.Size = New System.Drawing.Size(100, 24)
        Me.ctlExpiryDate.TabIndex = 5
        '
        'cmbExpiryDate
        '
        Me.cmbExpiryDate.BackColor = System.Drawing.Color.White
        Me.cmbExpiryDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbExpiryDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cmbExpiryDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbExpiryDate.Items.AddRange(New Object() {""})
        Me.cmbExpiryDate.Location = New System.Drawing.Point(0, 0)
        Me.cmbExpiryDate.Name = "cmbExpiryDate"
        Me.cmbExpiryDate.Size = New System.Drawing.Size(100, 21)
        Me.cmbExpiryDate.TabIndex = 0
        '
        'cboOptionType
        '
        Me.cboOptionType.BackColor = System.Drawing.Color.White
        Me.cboOptionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOptionType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboOptionType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboOptionType.Location = New System.Drawing.Point(223, 35)
        Me.cboOptionType.Name = "cboOptionType"
        Me.cboOptionType.Size = New System.Drawing.Size(88, 21)
        Me.cboOptionType.TabIndex = 6
        '
        'lblOptionType
        '
        Me.lblOptionType.AutoSize = True
        Me.lblOptionType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblOptionType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOptionType.Location = New System.Drawing.Point(161, 36)
        Me.lblOptionType.Name = "lblOptionType"
        Me.lblOptionType.Size = New System.Drawing.Size(65, 13)
        Me.lblOptionType.SkipBackColorOverride = False
        Me.lblOptionType.SkipFontOverride = False
        Me.lblOptionType.SkipForeColorOverride = False
        Me.lblOptionType.TabIndex = 218
        Me.lblOptionType.Tag = ""
        Me.lblOptionType.Text = "Option Type"
        Me.lblOptionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.AutoSize = True
        Me.lblExpiryDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblExpiryDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExpiryDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpiryDate.Location = New System.Drawing.Point(4, 36)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(61, 13)
        Me.lblExpiryDate.SkipBackColorOverride = False
        Me.lblExpiryDate.SkipFontOverride = False
        Me.lblExpiryDate.SkipForeColorOverride = False
        Me.lblExpiryDate.TabIndex = 5
        Me.lblExpiryDate.Tag = ""
        Me.lblExpiryDate.Text = "Expiry Date"
        Me.lblExpiryDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRefresh
        '
        Me.btnRefresh.ChangeBackGroundImageAtRunTime = False
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnRefresh.Location = New System.Drawing.Point(492, 33)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.OverrideForeColor = False
        Me.btnRefresh.Size = New System.Drawing.Size(68, 20)
        Me.btnRefresh.TabIndex = 8
        Me.btnRefresh.Text = "&Refresh"
        '
        'txtSymbol
        '
        Me.txtSymbol.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSymbol.BackColor = System.Drawing.Color.White
        Me.txtSymbol.Choices = New String(-1) {}
        Me.txtSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSymbol.Location = New System.Drawing.Point(701, 6)
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.Size = New System.Drawing.Size(88, 21)
        Me.txtSymbol.TabIndex = 4
        '
        'lblSymbol
        '
        Me.lblSymbol.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSymbol.Location = New System.Drawing.Point(660, 10)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.SkipBackColorOverride = False
        Me.lblSymbol.SkipFontOverride = False
        Me.lblSymbol.SkipForeColorOverride = False
        Me.lblSymbol.TabIndex = 121
        Me.lblSymbol.Tag = ""
        Me.lblSymbol.Text = "Symbol"
        Me.lblSymbol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCompany
        '
        Me.txtCompany.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCompany.BackColor = System.Drawing.Color.White
        Me.txtCompany.Choices = New String(-1) {}
        Me.txtCompany.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtCompany.Location = New System.Drawing.Point(522, 6)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(138, 21)
        Me.txtCompany.TabIndex = 3
        '
        'lblCompany
        '
        Me.lblCompany.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCompany.AutoSize = True
        Me.lblCompany.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompany.Location = New System.Drawing.Point(471, 6)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(51, 13)
        Me.lblCompany.SkipBackColorOverride = False
        Me.lblCompany.SkipFontOverride = False
        Me.lblCompany.SkipForeColorOverride = False
        Me.lblCompany.TabIndex = 120
        Me.lblCompany.Tag = ""
        Me.lblCompany.Text = "Company"
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInstType
        '
        Me.cboInstType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInstType.BackColor = System.Drawing.Color.White
        Me.cboInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInstType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboInstType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboInstType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboInstType.Location = New System.Drawing.Point(375, 6)
        Me.cboInstType.Name = "cboInstType"
        Me.cboInstType.Size = New System.Drawing.Size(96, 21)
        Me.cboInstType.TabIndex = 2
        '
        'lblInstType
        '
        Me.lblInstType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblInstType.AutoSize = True
        Me.lblInstType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblInstType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblInstType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInstType.Location = New System.Drawing.Point(324, 6)
        Me.lblInstType.Name = "lblInstType"
        Me.lblInstType.Size = New System.Drawing.Size(51, 13)
        Me.lblInstType.SkipBackColorOverride = False
        Me.lblInstType.SkipFontOverride = False
        Me.lblInstType.SkipForeColorOverride = False
        Me.lblInstType.TabIndex = 119
        Me.lblInstType.Tag = ""
        Me.lblInstType.Text = "Inst.Type"
        Me.lblInstType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboExchange
        '
        Me.cboExchange.BackColor = System.Drawing.Color.White
        Me.cboExchange.DisplayMember = "1"
        Me.cboExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboExchange.Items.AddRange(New Object() {"Future & Options", "Currency"})
        Me.cboExchange.Location = New System.Drawing.Point(55, 5)
        Me.cboExchange.Name = "cboExchange"
        Me.cboExchange.Size = New System.Drawing.Size(104, 21)
        Me.cboExchange.TabIndex = 0
        '
        'lblExhanage
        '
        Me.lblExhanage.AutoSize = True
        Me.lblExhanage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblExhanage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExhanage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExhanage.Location = New System.Drawing.Point(-2, 8)
        Me.lblExhanage.Name = "lblExhanage"
        Me.lblExhanage.Size = New System.Drawing.Size(55, 13)
        Me.lblExhanage.SkipBackColorOverride = False
        Me.lblExhanage.SkipFontOverride = False
        Me.lblExhanage.SkipForeColorOverride = False
        Me.lblExhanage.TabIndex = 4
        Me.lblExhanage.Text = "Exchange"
        Me.lblExhanage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbMarket
        '
        Me.cmbMarket.BackColor = System.Drawing.Color.White
        Me.cmbMarket.DisplayMember = "1"
        Me.cmbMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cmbMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbMarket.Location = New System.Drawing.Point(210, 5)
        Me.cmbMarket.Name = "cmbMarket"
        Me.cmbMarket.Size = New System.Drawing.Size(104, 21)
        Me.cmbMarket.TabIndex = 1
        '
        'lblReport
        '
        Me.lblReport.AutoSize = True
        Me.lblReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReport.Location = New System.Drawing.Point(164, 8)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(46, 13)
        Me.lblReport.SkipBackColorOverride = False
        Me.lblReport.SkipFontOverride = False
        Me.lblReport.SkipForeColorOverride = False
        Me.lblReport.TabIndex = 1
        Me.lblReport.Text = "Market :"
        Me.lblReport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlInheritedList
        '
        Me.ctlInheritedList.AllowColumnReorder = True
        Me.ctlInheritedList.AllowTextFileSaveOption = False
        Me.ctlInheritedList.AutoAdjustSize = False
        Me.ctlInheritedList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctlInheritedList.ControlIndex = CType(1, Short)
        Me.ctlInheritedList.DisableRightClick = True
        Me.ctlInheritedList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlInheritedList.FetchNSaveToLDB = False
        Me.ctlInheritedList.ForeColor = System.Drawing.Color.Black
        Me.ctlInheritedList.FullRowSelect = True
        Me.ctlInheritedList.GridLines = True
        Me.ctlInheritedList.HideSelection = False
        Me.ctlInheritedList.Location = New System.Drawing.Point(0, 60)
        Me.ctlInheritedList.Name = "ctlInheritedList"
        Me.ctlInheritedList.RowIndexOfTotals = -1
        Me.ctlInheritedList.SaveCheckBoxColumn = False
        Me.ctlInheritedList.ScreenId = Nothing
        Me.ctlInheritedList.ShowGetColumnsWidth = False
        Me.ctlInheritedList.ShowSaveSettings = True
        Me.ctlInheritedList.ShowSaveToTextFile = True
        Me.ctlInheritedList.ShowSelectColumns = True
        Me.ctlInheritedList.Size = New System.Drawing.Size(888, 278)
        Me.ctlInheritedList.stopFlicker = False
        Me.ctlInheritedList.TabIndex = 100
        Me.ctlInheritedList.Title = ""
        Me.ctlInheritedList.TotalIncluded = False
        Me.ctlInheritedList.UseCompatibleStateImageBehavior = False
        Me.ctlInheritedList.View = System.Windows.Forms.View.Details
        '
        'frmExchangeSpanMargin
        '
        Me.AcceptButton = Me.btnRefresh
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(888, 360)
        Me.Controls.Add(Me.ctlInheritedList)
        Me.Controls.Add(Me.pnlSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MyText = "Exchange Span Margin"
        Me.Name = "frmExchangeSpanMargin"
        Me.Text = "Exchange Span Margin"
        Me.Controls.SetChildIndex(Me.pnlSearch, 0)
        Me.Controls.SetChildIndex(Me.ctlInheritedList, 0)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.ctlExpiryDate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
