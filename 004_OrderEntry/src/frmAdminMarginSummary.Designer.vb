Partial Class frmAdminMarginSummary
    Inherits GUI.cmpForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtUSID = New GUI.cmpTextbox(Me.components)
        Me.pnlListViews = New GUI.cmpPanel(Me.components)
        Me.ctlDetailInheritedList = New InheritedList.InheritedVirtualListfast()
        Me.splListViews = New System.Windows.Forms.Splitter()
        Me.ctlInheritedList = New InheritedList.InheritedVirtualListfast()
        Me.pnlSearch = New GUI.cmpPanel(Me.components)
        Me.ctlUSBackOfficeId = New LoginBackOfficeIdControl.BackOffice()
        Me.lblBackOfficeId = New GUI.cmpLabel(Me.components)
        Me.grpM2MFilter = New GUI.cmpGroupBox(Me.components)
        Me.cboMTMPFilterType = New GUI.cmpCombobox(Me.components)
        Me.txtMTMPFilterTypeValue = New GUI.cmpTextbox(Me.components)
        Me.cboCategory = New GUI.cmpCombobox(Me.components)
        Me.lblseg = New GUI.cmpLabel(Me.components)
        Me.cboSegment = New GUI.cmpCombobox(Me.components)
        Me.lblmkt = New GUI.cmpLabel(Me.components)
        Me.cboMarket = New GUI.cmpCombobox(Me.components)
        Me.lblexch = New GUI.cmpLabel(Me.components)
        Me.cboExchange = New GUI.cmpCombobox(Me.components)
        Me.chkIntraday = New System.Windows.Forms.CheckBox()
        Me.btnClose = New GUI.cmpButton(Me.components)
        Me.btnSquareOff = New GUI.cmpButton(Me.components)
        Me.btnSquareOffAll = New GUI.cmpButton(Me.components)
        Me.btnCancelAll = New GUI.cmpButton(Me.components)
        Me.btnCancel = New GUI.cmpButton(Me.components)
        Me.cboDepositLevel = New GUI.cmpCombobox(Me.components)
        Me.btnFind = New GUI.cmpButton(Me.components)
        Me.lblDepositLevel = New GUI.cmpLabel(Me.components)
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.pnlListViews.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.grpM2MFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtUSID
        '
        Me.txtUSID.BackColor = System.Drawing.Color.White
        Me.txtUSID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUSID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtUSID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtUSID.Location = New System.Drawing.Point(104, 176)
        Me.txtUSID.Name = "txtUSID"
        Me.txtUSID.Size = New System.Drawing.Size(64, 20)
        Me.txtUSID.TabIndex = 8
        Me.txtUSID.Visible = False
        '
        'pnlListViews
        '
        Me.pnlListViews.BackColor = System.Drawing.SystemColors.Control
        Me.pnlListViews.Controls.Add(Me.ctlDetailInheritedList)
        Me.pnlListViews.Controls.Add(Me.splListViews)
        Me.pnlListViews.Controls.Add(Me.ctlInheritedList)
        Me.pnlListViews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListViews.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlListViews.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlListViews.Location = New System.Drawing.Point(208, 0)
        Me.pnlListViews.Name = "pnlListViews"
        Me.pnlListViews.Size = New System.Drawing.Size(768, 576)
        Me.pnlListViews.SkipBackColorOverride = False
        Me.pnlListViews.SkipForeColorOverride = False
        Me.pnlListViews.TabIndex = 66
        '
        'ctlDetailInheritedList
        '
        Me.ctlDetailInheritedList.AllowColumnReorder = True
        Me.ctlDetailInheritedList.AllowTextFileSaveOption = False
        Me.ctlDetailInheritedList.AutoAdjustSize = False
        Me.ctlDetailInheritedList.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ctlDetailInheritedList.ControlIndex = CType(2, Short)
        Me.ctlDetailInheritedList.DisableRightClick = False
        Me.ctlDetailInheritedList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlDetailInheritedList.FetchNSaveToLDB = False
        Me.ctlDetailInheritedList.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ctlDetailInheritedList.ForeColor = System.Drawing.Color.Black
        Me.ctlDetailInheritedList.FullRowSelect = True
        Me.ctlDetailInheritedList.HideSelection = False
        Me.ctlDetailInheritedList.Location = New System.Drawing.Point(0, 193)
        Me.ctlDetailInheritedList.MultiSelect = False
        Me.ctlDetailInheritedList.Name = "ctlDetailInheritedList"
        Me.ctlDetailInheritedList.RowIndexOfTotals = -1
        Me.ctlDetailInheritedList.SaveCheckBoxColumn = False
        Me.ctlDetailInheritedList.ScreenId = "0"
        Me.ctlDetailInheritedList.ShowGetColumnsWidth = False
        Me.ctlDetailInheritedList.ShowSaveSettings = True
        Me.ctlDetailInheritedList.ShowSaveToTextFile = True
        Me.ctlDetailInheritedList.ShowSelectColumns = True
        Me.ctlDetailInheritedList.Size = New System.Drawing.Size(768, 383)
        Me.ctlDetailInheritedList.stopFlicker = False
        Me.ctlDetailInheritedList.TabIndex = 73
        Me.ctlDetailInheritedList.Title = "Detail Margin Summary"
        Me.ctlDetailInheritedList.TotalIncluded = False
        Me.ctlDetailInheritedList.UseCompatibleStateImageBehavior = False
        Me.ctlDetailInheritedList.View = System.Windows.Forms.View.Details
        Me.ctlDetailInheritedList.Visible = False
        '
        'splListViews
        '
        Me.splListViews.Dock = System.Windows.Forms.DockStyle.Top
        Me.splListViews.Location = New System.Drawing.Point(0, 186)
        Me.splListViews.Name = "splListViews"
        Me.splListViews.Size = New System.Drawing.Size(768, 7)
        Me.splListViews.TabIndex = 71
        Me.splListViews.TabStop = False
        '
        'ctlInheritedList
        '
        Me.ctlInheritedList.AllowColumnReorder = True
        Me.ctlInheritedList.AllowTextFileSaveOption = False
        Me.ctlInheritedList.AutoAdjustSize = False
        Me.ctlInheritedList.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ctlInheritedList.CheckBoxes = True
        Me.ctlInheritedList.ControlIndex = CType(1, Short)
        Me.ctlInheritedList.DisableRightClick = False
        Me.ctlInheritedList.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlInheritedList.FetchNSaveToLDB = False
        Me.ctlInheritedList.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ctlInheritedList.ForeColor = System.Drawing.Color.Black
        Me.ctlInheritedList.FullRowSelect = True
        Me.ctlInheritedList.GridLines = True
        Me.ctlInheritedList.HideSelection = False
        Me.ctlInheritedList.Location = New System.Drawing.Point(0, 0)
        Me.ctlInheritedList.MultiSelect = False
        Me.ctlInheritedList.Name = "ctlInheritedList"
        Me.ctlInheritedList.RowIndexOfTotals = -1
        Me.ctlInheritedList.SaveCheckBoxColumn = False
        Me.ctlInheritedList.ScreenId = "0"
        Me.ctlInheritedList.ShowGetColumnsWidth = False
        Me.ctlInheritedList.ShowSaveSettings = True
        Me.ctlInheritedList.ShowSaveToTextFile = True
        Me.ctlInheritedList.ShowSelectColumns = True
        Me.ctlInheritedList.Size = New System.Drawing.Size(768, 186)
        Me.ctlInheritedList.stopFlicker = False
        Me.ctlInheritedList.TabIndex = 70
        Me.ctlInheritedList.Title = "Margin Summary"
        Me.ctlInheritedList.TotalIncluded = False
        Me.ctlInheritedList.UseCompatibleStateImageBehavior = False
        Me.ctlInheritedList.View = System.Windows.Forms.View.Details
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.ctlUSBackOfficeId)
        Me.pnlSearch.Controls.Add(Me.lblBackOfficeId)
        Me.pnlSearch.Controls.Add(Me.grpM2MFilter)
        Me.pnlSearch.Controls.Add(Me.cboCategory)
        Me.pnlSearch.Controls.Add(Me.lblseg)
        Me.pnlSearch.Controls.Add(Me.cboSegment)
        Me.pnlSearch.Controls.Add(Me.lblmkt)
        Me.pnlSearch.Controls.Add(Me.cboMarket)
        Me.pnlSearch.Controls.Add(Me.lblexch)
        Me.pnlSearch.Controls.Add(Me.cboExchange)
        Me.pnlSearch.Controls.Add(Me.chkIntraday)
        Me.pnlSearch.Controls.Add(Me.btnClose)
        Me.pnlSearch.Controls.Add(Me.btnSquareOff)
        Me.pnlSearch.Controls.Add(Me.btnSquareOffAll)
        Me.pnlSearch.Controls.Add(Me.btnCancelAll)
        Me.pnlSearch.Controls.Add(Me.btnCancel)
        Me.pnlSearch.Controls.Add(Me.cboDepositLevel)
        Me.pnlSearch.Controls.Add(Me.btnFind)
        Me.pnlSearch.Controls.Add(Me.txtUSID)
        Me.pnlSearch.Controls.Add(Me.lblDepositLevel)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(208, 576)
        Me.pnlSearch.SkipBackColorOverride = True
        Me.pnlSearch.SkipForeColorOverride = False
        Me.pnlSearch.TabIndex = 0
        '
        'ctlUSBackOfficeId
        '
        Me.ctlUSBackOfficeId.BackColor = System.Drawing.SystemColors.Control
        Me.ctlUSBackOfficeId.CheckInstrumentFlag = False
        Me.ctlUSBackOfficeId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ctlUSBackOfficeId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlUSBackOfficeId.Location = New System.Drawing.Point(81, 96)
        Me.ctlUSBackOfficeId.LoginDetails = Nothing
        Me.ctlUSBackOfficeId.Name = "ctlUSBackOfficeId"
        Me.ctlUSBackOfficeId.SearchInstitutionalClientsOnly = False
        Me.ctlUSBackOfficeId.ShowAccountPrefix = False
        Me.ctlUSBackOfficeId.Size = New System.Drawing.Size(125, 24)
        Me.ctlUSBackOfficeId.SkipOverride = False
        Me.ctlUSBackOfficeId.TabIndex = 20
        Me.ctlUSBackOfficeId.UserId = 0
        '
        'lblBackOfficeId
        '
        Me.lblBackOfficeId.AutoSize = True
        Me.lblBackOfficeId.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackOfficeId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBackOfficeId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBackOfficeId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBackOfficeId.Location = New System.Drawing.Point(4, 97)
        Me.lblBackOfficeId.Name = "lblBackOfficeId"
        Me.lblBackOfficeId.Size = New System.Drawing.Size(75, 13)
        Me.lblBackOfficeId.SkipBackColorOverride = False
        Me.lblBackOfficeId.SkipFontOverride = False
        Me.lblBackOfficeId.SkipForeColorOverride = False
        Me.lblBackOfficeId.TabIndex = 5
        Me.lblBackOfficeId.Text = "BackOffice Id "
        '
        'grpM2MFilter
        '
        Me.grpM2MFilter.BackColor = System.Drawing.SystemColors.Control
        Me.grpM2MFilter.Controls.Add(Me.cboMTMPFilterType)
        Me.grpM2MFilter.Controls.Add(Me.txtMTMPFilterTypeValue)
        Me.grpM2MFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpM2MFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grpM2MFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpM2MFilter.Location = New System.Drawing.Point(0, 118)
        Me.grpM2MFilter.Name = "grpM2MFilter"
        Me.grpM2MFilter.Size = New System.Drawing.Size(208, 40)
        Me.grpM2MFilter.SkipBackColorOverride = False
        Me.grpM2MFilter.SkipFontOverride = False
        Me.grpM2MFilter.SkipForeColorOverride = False
        Me.grpM2MFilter.TabIndex = 42
        Me.grpM2MFilter.TabStop = False
        Me.grpM2MFilter.Text = "M2M Filter"
        '
        'cboMTMPFilterType
        '
        Me.cboMTMPFilterType.BackColor = System.Drawing.Color.White
        Me.cboMTMPFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMTMPFilterType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboMTMPFilterType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMTMPFilterType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboMTMPFilterType.Items.AddRange(New Object() {"ALL", "<=", ">="})
        Me.cboMTMPFilterType.Location = New System.Drawing.Point(2, 11)
        Me.cboMTMPFilterType.Name = "cboMTMPFilterType"
        Me.cboMTMPFilterType.Size = New System.Drawing.Size(96, 21)
        Me.cboMTMPFilterType.TabIndex = 41
        '
        'txtMTMPFilterTypeValue
        '
        Me.txtMTMPFilterTypeValue.BackColor = System.Drawing.Color.White
        Me.txtMTMPFilterTypeValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMTMPFilterTypeValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtMTMPFilterTypeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtMTMPFilterTypeValue.Location = New System.Drawing.Point(98, 11)
        Me.txtMTMPFilterTypeValue.Name = "txtMTMPFilterTypeValue"
        Me.txtMTMPFilterTypeValue.Size = New System.Drawing.Size(104, 20)
        Me.txtMTMPFilterTypeValue.TabIndex = 40
        '
        'cboCategory
        '
        Me.cboCategory.BackColor = System.Drawing.Color.White
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboCategory.ItemHeight = 13
        Me.cboCategory.Location = New System.Drawing.Point(104, 7)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(104, 21)
        Me.cboCategory.TabIndex = 39
        '
        'lblseg
        '
        Me.lblseg.AutoSize = True
        Me.lblseg.BackColor = System.Drawing.SystemColors.Control
        Me.lblseg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblseg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblseg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblseg.Location = New System.Drawing.Point(4, 74)
        Me.lblseg.Name = "lblseg"
        Me.lblseg.Size = New System.Drawing.Size(49, 13)
        Me.lblseg.SkipBackColorOverride = False
        Me.lblseg.SkipFontOverride = False
        Me.lblseg.SkipForeColorOverride = False
        Me.lblseg.TabIndex = 38
        Me.lblseg.Text = "Segment"
        '
        'cboSegment
        '
        Me.cboSegment.BackColor = System.Drawing.Color.White
        Me.cboSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSegment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboSegment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboSegment.Location = New System.Drawing.Point(104, 74)
        Me.cboSegment.Name = "cboSegment"
        Me.cboSegment.Size = New System.Drawing.Size(104, 21)
        Me.cboSegment.TabIndex = 37
        '
        'lblmkt
        '
        Me.lblmkt.AutoSize = True
        Me.lblmkt.BackColor = System.Drawing.SystemColors.Control
        Me.lblmkt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblmkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblmkt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmkt.Location = New System.Drawing.Point(4, 52)
        Me.lblmkt.Name = "lblmkt"
        Me.lblmkt.Size = New System.Drawing.Size(40, 13)
        Me.lblmkt.SkipBackColorOverride = False
        Me.lblmkt.SkipFontOverride = False
        Me.lblmkt.SkipForeColorOverride = False
        Me.lblmkt.TabIndex = 36
        Me.lblmkt.Text = "Market"
        '
        'cboMarket
        '
        Me.cboMarket.BackColor = System.Drawing.Color.White
        Me.cboMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboMarket.ItemHeight = 13
        Me.cboMarket.Location = New System.Drawing.Point(104, 52)
        Me.cboMarket.Name = "cboMarket"
        Me.cboMarket.Size = New System.Drawing.Size(104, 21)
        Me.cboMarket.TabIndex = 35
        '
        'lblexch
        '
        Me.lblexch.AutoSize = True
        Me.lblexch.BackColor = System.Drawing.SystemColors.Control
        Me.lblexch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblexch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblexch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblexch.Location = New System.Drawing.Point(4, 30)
        Me.lblexch.Name = "lblexch"
        Me.lblexch.Size = New System.Drawing.Size(55, 13)
        Me.lblexch.SkipBackColorOverride = False
        Me.lblexch.SkipFontOverride = False
        Me.lblexch.SkipForeColorOverride = False
        Me.lblexch.TabIndex = 34
        Me.lblexch.Text = "Exchange"
        '
        'cboExchange
        '
        Me.cboExchange.BackColor = System.Drawing.Color.White
        Me.cboExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboExchange.ItemHeight = 13
        Me.cboExchange.Location = New System.Drawing.Point(104, 30)
        Me.cboExchange.Name = "cboExchange"
        Me.cboExchange.Size = New System.Drawing.Size(104, 21)
        Me.cboExchange.TabIndex = 33
        '
        'chkIntraday
        '
        Me.chkIntraday.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.chkIntraday.Location = New System.Drawing.Point(104, 160)
        Me.chkIntraday.Name = "chkIntraday"
        Me.chkIntraday.Size = New System.Drawing.Size(73, 16)
        Me.chkIntraday.TabIndex = 22
        Me.chkIntraday.Text = "Intraday"
        '
        'btnClose
        '
        Me.btnClose.ChangeBackGroundImageAtRunTime = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnClose.Location = New System.Drawing.Point(108, 200)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.OverrideForeColor = False
        Me.btnClose.Size = New System.Drawing.Size(88, 19)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "Close"
        '
        'btnSquareOff
        '
        Me.btnSquareOff.ChangeBackGroundImageAtRunTime = False
        Me.btnSquareOff.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSquareOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSquareOff.Location = New System.Drawing.Point(12, 248)
        Me.btnSquareOff.Name = "btnSquareOff"
        Me.btnSquareOff.OverrideForeColor = False
        Me.btnSquareOff.Size = New System.Drawing.Size(88, 18)
        Me.btnSquareOff.TabIndex = 14
        Me.btnSquareOff.Text = "SquareOff"
        '
        'btnSquareOffAll
        '
        Me.btnSquareOffAll.ChangeBackGroundImageAtRunTime = False
        Me.btnSquareOffAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSquareOffAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSquareOffAll.Location = New System.Drawing.Point(108, 248)
        Me.btnSquareOffAll.Name = "btnSquareOffAll"
        Me.btnSquareOffAll.OverrideForeColor = False
        Me.btnSquareOffAll.Size = New System.Drawing.Size(88, 19)
        Me.btnSquareOffAll.TabIndex = 13
        Me.btnSquareOffAll.Text = "SquareOff All"
        '
        'btnCancelAll
        '
        Me.btnCancelAll.ChangeBackGroundImageAtRunTime = False
        Me.btnCancelAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancelAll.Location = New System.Drawing.Point(108, 224)
        Me.btnCancelAll.Name = "btnCancelAll"
        Me.btnCancelAll.OverrideForeColor = False
        Me.btnCancelAll.Size = New System.Drawing.Size(88, 19)
        Me.btnCancelAll.TabIndex = 11
        Me.btnCancelAll.Text = "Cancel All"
        '
        'btnCancel
        '
        Me.btnCancel.ChangeBackGroundImageAtRunTime = False
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(12, 224)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.OverrideForeColor = False
        Me.btnCancel.Size = New System.Drawing.Size(88, 19)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        '
        'cboDepositLevel
        '
        Me.cboDepositLevel.BackColor = System.Drawing.Color.White
        Me.cboDepositLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDepositLevel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboDepositLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboDepositLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboDepositLevel.ItemHeight = 13
        Me.cboDepositLevel.Location = New System.Drawing.Point(104, 7)
        Me.cboDepositLevel.Name = "cboDepositLevel"
        Me.cboDepositLevel.Size = New System.Drawing.Size(104, 21)
        Me.cboDepositLevel.TabIndex = 3
        '
        'btnFind
        '
        Me.btnFind.ChangeBackGroundImageAtRunTime = False
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnFind.Location = New System.Drawing.Point(12, 200)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.OverrideForeColor = False
        Me.btnFind.Size = New System.Drawing.Size(88, 18)
        Me.btnFind.TabIndex = 6
        Me.btnFind.Text = "&Refresh"
        '
        'lblDepositLevel
        '
        Me.lblDepositLevel.AutoSize = True
        Me.lblDepositLevel.BackColor = System.Drawing.SystemColors.Control
        Me.lblDepositLevel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDepositLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDepositLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDepositLevel.Location = New System.Drawing.Point(4, 7)
        Me.lblDepositLevel.Name = "lblDepositLevel"
        Me.lblDepositLevel.Size = New System.Drawing.Size(49, 13)
        Me.lblDepositLevel.SkipBackColorOverride = False
        Me.lblDepositLevel.SkipFontOverride = False
        Me.lblDepositLevel.SkipForeColorOverride = False
        Me.lblDepositLevel.TabIndex = 17
        Me.lblDepositLevel.Text = "Category"
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Interval = 2000
        '
        'frmAdminMarginSummary
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(976, 598)
        Me.Controls.Add(Me.pnlListViews)
        Me.Controls.Add(Me.pnlSearch)
        Me.IS_DockObjReq = True
        Me.MinimumSize = New System.Drawing.Size(800, 464)
        Me.MyText = "Margin Summary"
        Me.Name = "frmAdminMarginSummary"
        Me.Text = "Margin Summary"
        Me.Controls.SetChildIndex(Me.pnlSearch, 0)
        Me.Controls.SetChildIndex(Me.pnlListViews, 0)
        Me.pnlListViews.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.grpM2MFilter.ResumeLayout(False)
        Me.grpM2MFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtUSID As GUI.cmpTextbox
    Friend WithEvents ctlUSBackOfficeId As LoginBackOfficeIdControl.BackOffice
    Friend WithEvents cboDepositLevel As GUI.cmpCombobox
    Friend WithEvents btnFind As GUI.cmpButton
    Friend WithEvents lblBackOfficeId As GUI.cmpLabel
    Friend WithEvents pnlSearch As GUI.cmpPanel
    Friend WithEvents pnlListViews As GUI.cmpPanel
    Friend WithEvents btnSquareOff As GUI.cmpButton
    Friend WithEvents btnSquareOffAll As GUI.cmpButton
    Friend WithEvents btnCancelAll As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
    Friend WithEvents btnClose As GUI.cmpButton
    Friend WithEvents lblDepositLevel As GUI.cmpLabel
    Friend WithEvents ctlInheritedList As InheritedList.InheritedVirtualListfast
    Friend WithEvents splListViews As System.Windows.Forms.Splitter
    Friend WithEvents ctlDetailInheritedList As InheritedList.InheritedVirtualListfast
    Friend WithEvents chkIntraday As System.Windows.Forms.CheckBox
    Friend WithEvents lblexch As GUI.cmpLabel
    Friend WithEvents cboExchange As GUI.cmpCombobox
    Friend WithEvents lblmkt As GUI.cmpLabel
    Friend WithEvents cboMarket As GUI.cmpCombobox
    Friend WithEvents lblseg As GUI.cmpLabel
    Friend WithEvents cboSegment As GUI.cmpCombobox
    Friend WithEvents cboCategory As GUI.cmpCombobox
    Friend WithEvents cboMTMPFilterType As GUI.cmpCombobox
    Friend WithEvents txtMTMPFilterTypeValue As GUI.cmpTextbox
    Friend WithEvents grpM2MFilter As GUI.cmpGroupBox

#End Region

End Class
