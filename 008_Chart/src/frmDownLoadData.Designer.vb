<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownLoadData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlDate As System.Windows.Forms.Panel
    Friend WithEvents lblFrmDt As System.Windows.Forms.Label
    Friend WithEvents FrmDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblToDt As System.Windows.Forms.Label
    Friend WithEvents CmpCombobox1 As GUI.cmpCombobox
    Friend WithEvents pnlTop As GUI.cmpPanel
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lvwSearchedContracts As InheritedList.InheritedList
    Friend WithEvents ctlExpiryDate As ExpiryDateControl.ExpiryDateControl
    Friend WithEvents CmpCombobox2 As GUI.cmpCombobox
    Friend WithEvents CmpCombobox3 As GUI.cmpCombobox
    Friend WithEvents CmpCombobox4 As GUI.cmpCombobox
    Friend WithEvents lblOptionType As GUI.cmpLabel
    Friend WithEvents lblExpiryDate As GUI.cmpLabel
    Friend WithEvents txtSymbol As GUI.AutoCompleteTextBox
    Friend WithEvents lblSymbol As GUI.cmpLabel
    Friend WithEvents cboInstType As GUI.cmpCombobox
    Friend WithEvents lblInstType As GUI.cmpLabel
    Friend WithEvents cboMarket As GUI.cmpCombobox
    Friend WithEvents lblMarket As GUI.cmpLabel
    Friend WithEvents cboExchange As GUI.cmpCombobox
    Friend WithEvents lblExchange As GUI.cmpLabel
    Friend WithEvents cboSeries As GUI.cmpCombobox
    Friend WithEvents lblSeries As GUI.cmpLabel
    Friend WithEvents cboOptionType As GUI.cmpCombobox
    Friend WithEvents toDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblProgress As GUI.cmpLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlDate = New System.Windows.Forms.Panel
        Me.cboSeries = New GUI.cmpCombobox(Me.components)
        Me.lblSeries = New GUI.cmpLabel(Me.components)
        Me.cboOptionType = New GUI.cmpCombobox(Me.components)
        Me.lblOptionType = New GUI.cmpLabel(Me.components)
        Me.ctlExpiryDate = New ExpiryDateControl.ExpiryDateControl
        Me.CmpCombobox2 = New GUI.cmpCombobox(Me.components)
        Me.CmpCombobox3 = New GUI.cmpCombobox(Me.components)
        Me.CmpCombobox4 = New GUI.cmpCombobox(Me.components)
        Me.lblExpiryDate = New GUI.cmpLabel(Me.components)
        Me.txtSymbol = New GUI.AutoCompleteTextBox
        Me.lblSymbol = New GUI.cmpLabel(Me.components)
        Me.cboInstType = New GUI.cmpCombobox(Me.components)
        Me.lblInstType = New GUI.cmpLabel(Me.components)
        Me.cboMarket = New GUI.cmpCombobox(Me.components)
        Me.lblMarket = New GUI.cmpLabel(Me.components)
        Me.cboExchange = New GUI.cmpCombobox(Me.components)
        Me.lblExchange = New GUI.cmpLabel(Me.components)
        Me.toDt = New System.Windows.Forms.DateTimePicker
        Me.lblToDt = New System.Windows.Forms.Label
        Me.FrmDt = New System.Windows.Forms.DateTimePicker
        Me.lblFrmDt = New System.Windows.Forms.Label
        Me.CmpCombobox1 = New GUI.cmpCombobox(Me.components)
        Me.pnlTop = New GUI.cmpPanel(Me.components)
        Me.lblProgress = New GUI.cmpLabel(Me.components)
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.lvwSearchedContracts = New InheritedList.InheritedList
        Me.pnlDate.SuspendLayout()
        Me.ctlExpiryDate.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDate
        '
        Me.pnlDate.AutoScroll = True
        Me.pnlDate.Controls.Add(Me.cboSeries)
        Me.pnlDate.Controls.Add(Me.lblSeries)
        Me.pnlDate.Controls.Add(Me.cboOptionType)
        Me.pnlDate.Controls.Add(Me.lblOptionType)
        Me.pnlDate.Controls.Add(Me.ctlExpiryDate)
        Me.pnlDate.Controls.Add(Me.lblExpiryDate)
        Me.pnlDate.Controls.Add(Me.txtSymbol)
        Me.pnlDate.Controls.Add(Me.lblSymbol)
        Me.pnlDate.Controls.Add(Me.cboInstType)
        Me.pnlDate.Controls.Add(Me.lblInstType)
        Me.pnlDate.Controls.Add(Me.cboMarket)
        Me.pnlDate.Controls.Add(Me.lblMarket)
        Me.pnlDate.Controls.Add(Me.cboExchange)
        Me.pnlDate.Controls.Add(Me.lblExchange)
        Me.pnlDate.Controls.Add(Me.toDt)
        Me.pnlDate.Controls.Add(Me.lblToDt)
        Me.pnlDate.Controls.Add(Me.FrmDt)
        Me.pnlDate.Controls.Add(Me.lblFrmDt)
        Me.pnlDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDate.Location = New System.Drawing.Point(0, 0)
        Me.pnlDate.Name = "pnlDate"
        Me.pnlDate.Size = New System.Drawing.Size(868, 40)
        Me.pnlDate.TabIndex = 0
        '
        'cboSeries
        '
        Me.cboSeries.BackColor = System.Drawing.Color.White
        Me.cboSeries.Dock = System.Windows.Forms.DockStyle.Left
        Me.cboSeries.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboSeries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboSeries.ItemHeight = 13
        Me.cboSeries.Items.AddRange(New Object() {"EQ", "BE"})
        Me.cboSeries.Location = New System.Drawing.Point(1019, 0)
        Me.cboSeries.Name = "cboSeries"
        Me.cboSeries.Size = New System.Drawing.Size(79, 21)
        Me.cboSeries.TabIndex = 231
        '
        'lblSeries
        '
        Me.lblSeries.AutoSize = True
        Me.lblSeries.BackColor = System.Drawing.Color.Silver
        Me.lblSeries.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSeries.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSeries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeries.Location = New System.Drawing.Point(983, 0)
        Me.lblSeries.Name = "lblSeries"
        Me.lblSeries.Size = New System.Drawing.Size(36, 13)
        Me.lblSeries.SkipBackColorOverride = False
        Me.lblSeries.SkipFontOverride = False
        Me.lblSeries.SkipForeColorOverride = False
        Me.lblSeries.TabIndex = 232
        Me.lblSeries.Tag = ""
        Me.lblSeries.Text = "Series"
        Me.lblSeries.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboOptionType
        '
        Me.cboOptionType.BackColor = System.Drawing.Color.White
        Me.cboOptionType.Dock = System.Windows.Forms.DockStyle.Left
        Me.cboOptionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOptionType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboOptionType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboOptionType.ItemHeight = 13
        Me.cboOptionType.Location = New System.Drawing.Point(924, 0)
        Me.cboOptionType.Name = "cboOptionType"
        Me.cboOptionType.Size = New System.Drawing.Size(59, 21)
        Me.cboOptionType.TabIndex = 230
        '
        'lblOptionType
        '
        Me.lblOptionType.AutoSize = True
        Me.lblOptionType.BackColor = System.Drawing.Color.Silver
        Me.lblOptionType.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOptionType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblOptionType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOptionType.Location = New System.Drawing.Point(870, 0)
        Me.lblOptionType.Name = "lblOptionType"
        Me.lblOptionType.Size = New System.Drawing.Size(54, 13)
        Me.lblOptionType.SkipBackColorOverride = False
        Me.lblOptionType.SkipFontOverride = False
        Me.lblOptionType.SkipForeColorOverride = False
        Me.lblOptionType.TabIndex = 229
        Me.lblOptionType.Tag = ""
        Me.lblOptionType.Text = "Opt. Type"
        Me.lblOptionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctlExpiryDate
        '
        Me.ctlExpiryDate.Controls.Add(Me.CmpCombobox2)
        Me.ctlExpiryDate.Controls.Add(Me.CmpCombobox3)
        Me.ctlExpiryDate.Controls.Add(Me.CmpCombobox4)
        Me.ctlExpiryDate.CurrentDate = New Date(CType(0, Long))
        Me.ctlExpiryDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.ctlExpiryDate.ExpiryDate = ""
        Me.ctlExpiryDate.ExpiryDates = New String() {""}
        Me.ctlExpiryDate.Format = Nothing
        Me.ctlExpiryDate.Location = New System.Drawing.Point(772, 0)
        Me.ctlExpiryDate.Name = "ctlExpiryDate"
        Me.ctlExpiryDate.SelectFirstExpiryDate = False
        Me.ctlExpiryDate.Size = New System.Drawing.Size(98, 24)
        Me.ctlExpiryDate.TabIndex = 227
        '
        'CmpCombobox2
        '
        Me.CmpCombobox2.BackColor = System.Drawing.Color.White
        Me.CmpCombobox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmpCombobox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmpCombobox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmpCombobox2.Items.AddRange(New Object() {""})
        Me.CmpCombobox2.Location = New System.Drawing.Point(0, 0)
        Me.CmpCombobox2.Name = "CmpCombobox2"
        Me.CmpCombobox2.Size = New System.Drawing.Size(96, 21)
        Me.CmpCombobox2.TabIndex = 0
        '
        'CmpCombobox3
        '
        Me.CmpCombobox3.BackColor = System.Drawing.Color.White
        Me.CmpCombobox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmpCombobox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmpCombobox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmpCombobox3.Items.AddRange(New Object() {""})
        Me.CmpCombobox3.Location = New System.Drawing.Point(0, 0)
        Me.CmpCombobox3.Name = "CmpCombobox3"
        Me.CmpCombobox3.Size = New System.Drawing.Size(96, 21)
        Me.CmpCombobox3.TabIndex = 4
        '
        'CmpCombobox4
        '
        Me.CmpCombobox4.BackColor = System.Drawing.Color.White
        Me.CmpCombobox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.CmpCombobox4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmpCombobox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmpCombobox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmpCombobox4.Items.AddRange(New Object() {""})
        Me.CmpCombobox4.Location = New System.Drawing.Point(0, 0)
        Me.CmpCombobox4.Name = "CmpCombobox4"
        Me.CmpCombobox4.Size = New System.Drawing.Size(96, 21)
        Me.CmpCombobox4.TabIndex = 0
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.AutoSize = True
        Me.lblExpiryDate.BackColor = System.Drawing.Color.Silver
        Me.lblExpiryDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblExpiryDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblExpiryDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExpiryDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpiryDate.Location = New System.Drawing.Point(730, 0)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(42, 13)
        Me.lblExpiryDate.SkipBackColorOverride = False
        Me.lblExpiryDate.SkipFontOverride = False
        Me.lblExpiryDate.SkipForeColorOverride = False
        Me.lblExpiryDate.TabIndex = 228
        Me.lblExpiryDate.Tag = ""
        Me.lblExpiryDate.Text = "Exp. Dt"
        Me.lblExpiryDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSymbol
        '
        Me.txtSymbol.BackColor = System.Drawing.Color.White
        Me.txtSymbol.Choices = New String(-1) {}
        Me.txtSymbol.ChoiceswithBlank = New String(-1) {}
        Me.txtSymbol.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSymbol.Location = New System.Drawing.Point(642, 0)
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.Size = New System.Drawing.Size(88, 21)
        Me.txtSymbol.TabIndex = 222
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.BackColor = System.Drawing.Color.Silver
        Me.lblSymbol.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSymbol.Location = New System.Drawing.Point(601, 0)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.SkipBackColorOverride = False
        Me.lblSymbol.SkipFontOverride = False
        Me.lblSymbol.SkipForeColorOverride = False
        Me.lblSymbol.TabIndex = 226
        Me.lblSymbol.Tag = ""
        Me.lblSymbol.Text = "Symbol"
        Me.lblSymbol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInstType
        '
        Me.cboInstType.BackColor = System.Drawing.Color.White
        Me.cboInstType.Dock = System.Windows.Forms.DockStyle.Left
        Me.cboInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInstType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboInstType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboInstType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboInstType.Location = New System.Drawing.Point(520, 0)
        Me.cboInstType.Name = "cboInstType"
        Me.cboInstType.Size = New System.Drawing.Size(81, 21)
        Me.cboInstType.TabIndex = 221
        '
        'lblInstType
        '
        Me.lblInstType.AutoSize = True
        Me.lblInstType.BackColor = System.Drawing.Color.Silver
        Me.lblInstType.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblInstType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblInstType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblInstType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInstType.Location = New System.Drawing.Point(469, 0)
        Me.lblInstType.Name = "lblInstType"
        Me.lblInstType.Size = New System.Drawing.Size(51, 13)
        Me.lblInstType.SkipBackColorOverride = False
        Me.lblInstType.SkipFontOverride = False
        Me.lblInstType.SkipForeColorOverride = False
        Me.lblInstType.TabIndex = 225
        Me.lblInstType.Tag = ""
        Me.lblInstType.Text = "Inst.Type"
        Me.lblInstType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMarket
        '
        Me.cboMarket.BackColor = System.Drawing.Color.White
        Me.cboMarket.Dock = System.Windows.Forms.DockStyle.Left
        Me.cboMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboMarket.Location = New System.Drawing.Point(391, 0)
        Me.cboMarket.Name = "cboMarket"
        Me.cboMarket.Size = New System.Drawing.Size(78, 21)
        Me.cboMarket.TabIndex = 220
        '
        'lblMarket
        '
        Me.lblMarket.AutoSize = True
        Me.lblMarket.BackColor = System.Drawing.Color.Silver
        Me.lblMarket.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMarket.Location = New System.Drawing.Point(366, 0)
        Me.lblMarket.Name = "lblMarket"
        Me.lblMarket.Size = New System.Drawing.Size(25, 13)
        Me.lblMarket.SkipBackColorOverride = False
        Me.lblMarket.SkipFontOverride = False
        Me.lblMarket.SkipForeColorOverride = False
        Me.lblMarket.TabIndex = 224
        Me.lblMarket.Tag = ""
        Me.lblMarket.Text = "Mkt"
        Me.lblMarket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboExchange
        '
        Me.cboExchange.BackColor = System.Drawing.Color.White
        Me.cboExchange.Dock = System.Windows.Forms.DockStyle.Left
        Me.cboExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboExchange.Location = New System.Drawing.Point(297, 0)
        Me.cboExchange.Name = "cboExchange"
        Me.cboExchange.Size = New System.Drawing.Size(69, 21)
        Me.cboExchange.TabIndex = 219
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.BackColor = System.Drawing.Color.Silver
        Me.lblExchange.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExchange.Location = New System.Drawing.Point(266, 0)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(31, 13)
        Me.lblExchange.SkipBackColorOverride = False
        Me.lblExchange.SkipFontOverride = False
        Me.lblExchange.SkipForeColorOverride = False
        Me.lblExchange.TabIndex = 223
        Me.lblExchange.Tag = ""
        Me.lblExchange.Text = "Exch"
        Me.lblExchange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'toDt
        '
        Me.toDt.CustomFormat = "dd/MM/yyyy"
        Me.toDt.Dock = System.Windows.Forms.DockStyle.Left
        Me.toDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.toDt.Location = New System.Drawing.Point(182, 0)
        Me.toDt.Name = "toDt"
        Me.toDt.Size = New System.Drawing.Size(84, 20)
        Me.toDt.TabIndex = 1
        '
        'lblToDt
        '
        Me.lblToDt.AutoSize = True
        Me.lblToDt.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblToDt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToDt.Location = New System.Drawing.Point(139, 0)
        Me.lblToDt.Name = "lblToDt"
        Me.lblToDt.Size = New System.Drawing.Size(43, 13)
        Me.lblToDt.TabIndex = 5
        Me.lblToDt.Text = "To Dt "
        Me.lblToDt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmDt
        '
        Me.FrmDt.CustomFormat = "dd/MM/yyyy"
        Me.FrmDt.Dock = System.Windows.Forms.DockStyle.Left
        Me.FrmDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FrmDt.Location = New System.Drawing.Point(55, 0)
        Me.FrmDt.Name = "FrmDt"
        Me.FrmDt.Size = New System.Drawing.Size(84, 20)
        Me.FrmDt.TabIndex = 0
        '
        'lblFrmDt
        '
        Me.lblFrmDt.AutoSize = True
        Me.lblFrmDt.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFrmDt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrmDt.Location = New System.Drawing.Point(0, 0)
        Me.lblFrmDt.Name = "lblFrmDt"
        Me.lblFrmDt.Size = New System.Drawing.Size(55, 13)
        Me.lblFrmDt.TabIndex = 0
        Me.lblFrmDt.Text = "From Dt "
        Me.lblFrmDt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmpCombobox1
        '
        Me.CmpCombobox1.BackColor = System.Drawing.Color.White
        Me.CmpCombobox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmpCombobox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.CmpCombobox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmpCombobox1.ItemHeight = 13
        Me.CmpCombobox1.Items.AddRange(New Object() {""})
        Me.CmpCombobox1.Location = New System.Drawing.Point(0, 0)
        Me.CmpCombobox1.Name = "CmpCombobox1"
        Me.CmpCombobox1.Size = New System.Drawing.Size(96, 21)
        Me.CmpCombobox1.TabIndex = 0
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Silver
        Me.pnlTop.Controls.Add(Me.lblProgress)
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlTop.Location = New System.Drawing.Point(0, 40)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(868, 26)
        Me.pnlTop.SkipBackColorOverride = False
        Me.pnlTop.SkipForeColorOverride = False
        Me.pnlTop.TabIndex = 1
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.BackColor = System.Drawing.Color.Silver
        Me.lblProgress.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgress.Location = New System.Drawing.Point(496, 5)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(92, 13)
        Me.lblProgress.SkipBackColorOverride = False
        Me.lblProgress.SkipFontOverride = True
        Me.lblProgress.SkipForeColorOverride = False
        Me.lblProgress.TabIndex = 223
        Me.lblProgress.Text = "Downloading..."
        Me.lblProgress.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAdd.Location = New System.Drawing.Point(79, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(97, 20)
        Me.btnAdd.TabIndex = 221
        Me.btnAdd.Text = "Download Data"
        Me.btnAdd.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnRefresh.Location = New System.Drawing.Point(3, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(72, 20)
        Me.btnRefresh.TabIndex = 220
        Me.btnRefresh.Text = "Refresh"
        '
        'lvwSearchedContracts
        '
        Me.lvwSearchedContracts.AllowColumnReorder = True
        Me.lvwSearchedContracts.AllowTextFileSaveOption = False
        Me.lvwSearchedContracts.AutoAdjustSize = False
        Me.lvwSearchedContracts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvwSearchedContracts.CheckBoxes = True
        Me.lvwSearchedContracts.ControlIndex = CType(1, Short)
        Me.lvwSearchedContracts.DisableRightClick = False
        Me.lvwSearchedContracts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwSearchedContracts.FetchNSaveToLDB = False
        Me.lvwSearchedContracts.ForeColor = System.Drawing.Color.Black
        Me.lvwSearchedContracts.FullRowSelect = True
        Me.lvwSearchedContracts.GridLines = True
        Me.lvwSearchedContracts.HideSelection = False
        Me.lvwSearchedContracts.Location = New System.Drawing.Point(0, 66)
        Me.lvwSearchedContracts.Name = "lvwSearchedContracts"
        Me.lvwSearchedContracts.RowIndexOfTotals = -1
        Me.lvwSearchedContracts.SaveCheckBoxColumn = False
        Me.lvwSearchedContracts.ScreenId = Nothing
        Me.lvwSearchedContracts.ShowGetColumnsWidth = False
        Me.lvwSearchedContracts.ShowSaveSettings = False
        Me.lvwSearchedContracts.ShowSaveToTextFile = False
        Me.lvwSearchedContracts.ShowSelectColumns = False
        Me.lvwSearchedContracts.Size = New System.Drawing.Size(868, 156)
        Me.lvwSearchedContracts.stopFlicker = False
        Me.lvwSearchedContracts.TabIndex = 2
        Me.lvwSearchedContracts.Title = ""
        Me.lvwSearchedContracts.TotalIncluded = False
        Me.lvwSearchedContracts.UseCompatibleStateImageBehavior = False
        Me.lvwSearchedContracts.View = System.Windows.Forms.View.Details
        '
        'frmDownLoadData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(868, 222)
        Me.Controls.Add(Me.lvwSearchedContracts)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmDownLoadData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DownLoad Data"
        Me.pnlDate.ResumeLayout(False)
        Me.pnlDate.PerformLayout()
        Me.ctlExpiryDate.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
