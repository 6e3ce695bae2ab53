<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MarkToMarket
    Inherits GUI.cmpUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblLevel As GUI.cmpLabel
    Friend WithEvents cboLevel As GUI.cmpCombobox
    Friend WithEvents grpLevel As GUI.cmpGroupBox
    Friend WithEvents btnFind As GUI.cmpButton
    Friend WithEvents grpExchange As GUI.cmpGroupBox
    Friend WithEvents lblExchange As GUI.cmpLabel
    Friend WithEvents lblMarket As GUI.cmpLabel
    Friend WithEvents lblSegment As GUI.cmpLabel
    Friend WithEvents lblOrderType As GUI.cmpLabel
    Friend WithEvents lstOrderType As System.Windows.Forms.ListBox
    Friend WithEvents lblWarningPercentage As GUI.cmpLabel
    Friend WithEvents txtCutOffPercentage As GUI.cmpTextbox
    Friend WithEvents grpEdit As GUI.cmpGroupBox
    Friend WithEvents btnSave As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents cboSegment As GUI.cmpCombobox
    Friend WithEvents cboMarket As GUI.cmpCombobox
    Friend WithEvents cboExchange As GUI.cmpCombobox
    Friend WithEvents lblCutOffPercent As GUI.cmpLabel
    Friend WithEvents lblMTMLevel As GUI.cmpLabel
    Friend WithEvents cboMTMLevel As GUI.cmpCombobox
    Friend WithEvents txtBackOfficeID As GUI.cmpTextbox
    Friend WithEvents lblBackOfficeID As GUI.cmpLabel
    Friend WithEvents lblLoginID As GUI.cmpLabel
    Friend WithEvents txtLoginID As GUI.cmpTextbox
    Friend WithEvents cboWarningPercentage As GUI.cmpCombobox
    Friend WithEvents lblWarningLevels As GUI.cmpLabel
    Friend WithEvents lblCategory As GUI.cmpLabel
    Friend WithEvents cboCategory As GUI.cmpCombobox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblLevel = New GUI.cmpLabel(Me.components)
        Me.cboLevel = New GUI.cmpCombobox(Me.components)
        Me.grpLevel = New GUI.cmpGroupBox(Me.components)
        Me.txtLoginID = New GUI.cmpTextbox(Me.components)
        Me.lblLoginID = New GUI.cmpLabel(Me.components)
        Me.btnFind = New GUI.cmpButton(Me.components)
        Me.txtBackOfficeID = New GUI.cmpTextbox(Me.components)
        Me.lblBackOfficeID = New GUI.cmpLabel(Me.components)
        Me.cboCategory = New GUI.cmpCombobox(Me.components)
        Me.lblCategory = New GUI.cmpLabel(Me.components)
        Me.grpExchange = New GUI.cmpGroupBox(Me.components)
        Me.cboSegment = New GUI.cmpCombobox(Me.components)
        Me.lblSegment = New GUI.cmpLabel(Me.components)
        Me.cboMarket = New GUI.cmpCombobox(Me.components)
        Me.cboExchange = New GUI.cmpCombobox(Me.components)
        Me.lblMarket = New GUI.cmpLabel(Me.components)
        Me.lblExchange = New GUI.cmpLabel(Me.components)
        Me.lblOrderType = New GUI.cmpLabel(Me.components)
        Me.lstOrderType = New System.Windows.Forms.ListBox
        Me.lblWarningPercentage = New GUI.cmpLabel(Me.components)
        Me.lblCutOffPercent = New GUI.cmpLabel(Me.components)
        Me.txtCutOffPercentage = New GUI.cmpTextbox(Me.components)
        Me.grpEdit = New GUI.cmpGroupBox(Me.components)
        Me.btnCancel = New GUI.cmpButton(Me.components)
        Me.btnSave = New GUI.cmpButton(Me.components)
        Me.lblMTMLevel = New GUI.cmpLabel(Me.components)
        Me.cboMTMLevel = New GUI.cmpCombobox(Me.components)
        Me.cboWarningPercentage = New GUI.cmpCombobox(Me.components)
        Me.lblWarningLevels = New GUI.cmpLabel(Me.components)
        Me.grpLevel.SuspendLayout()
        Me.grpExchange.SuspendLayout()
        Me.grpEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.SystemColors.Window
        Me.lblLevel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLevel.Location = New System.Drawing.Point(8, 8)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(31, 16)
        Me.lblLevel.SkipBackColorOverride = False
        Me.lblLevel.SkipFontOverride = False
        Me.lblLevel.SkipForeColorOverride = False
        Me.lblLevel.TabIndex = 2
        Me.lblLevel.Text = "Level"
        '
        'cboLevel
        '
        Me.cboLevel.BackColor = System.Drawing.Color.White
        Me.cboLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboLevel.Location = New System.Drawing.Point(128, 8)
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.Size = New System.Drawing.Size(112, 21)
        Me.cboLevel.TabIndex = 3
        '
        'grpLevel
        '
        Me.grpLevel.BackColor = System.Drawing.SystemColors.Window
        Me.grpLevel.Controls.Add(Me.txtLoginID)
        Me.grpLevel.Controls.Add(Me.lblLoginID)
        Me.grpLevel.Controls.Add(Me.btnFind)
        Me.grpLevel.Controls.Add(Me.txtBackOfficeID)
        Me.grpLevel.Controls.Add(Me.lblBackOfficeID)
        Me.grpLevel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grpLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpLevel.Location = New System.Drawing.Point(252, 0)
        Me.grpLevel.Name = "grpLevel"
        Me.grpLevel.Size = New System.Drawing.Size(243, 69)
        Me.grpLevel.SkipBackColorOverride = False
        Me.grpLevel.SkipFontOverride = False
        Me.grpLevel.SkipForeColorOverride = False
        Me.grpLevel.TabIndex = 4
        Me.grpLevel.TabStop = False
        '
        'txtLoginID
        '
        Me.txtLoginID.BackColor = System.Drawing.Color.White
        Me.txtLoginID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoginID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtLoginID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtLoginID.Location = New System.Drawing.Point(88, 40)
        Me.txtLoginID.Name = "txtLoginID"
        Me.txtLoginID.Size = New System.Drawing.Size(125, 20)
        Me.txtLoginID.TabIndex = 4
        Me.txtLoginID.Text = ""
        '
        'lblLoginID
        '
        Me.lblLoginID.AutoSize = True
        Me.lblLoginID.BackColor = System.Drawing.SystemColors.Window
        Me.lblLoginID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLoginID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLoginID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoginID.Location = New System.Drawing.Point(8, 40)
        Me.lblLoginID.Name = "lblLoginID"
        Me.lblLoginID.Size = New System.Drawing.Size(43, 16)
        Me.lblLoginID.SkipBackColorOverride = False
        Me.lblLoginID.SkipFontOverride = False
        Me.lblLoginID.SkipForeColorOverride = False
        Me.lblLoginID.TabIndex = 3
        Me.lblLoginID.Text = "LoginID"
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.SystemColors.Window
        Me.btnFind.ChangeBackGroundImageAtRunTime = False
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnFind.Location = New System.Drawing.Point(216, 16)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.OverrideForeColor = False
        Me.btnFind.Size = New System.Drawing.Size(24, 16)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "+"
        '
        'txtBackOfficeID
        '
        Me.txtBackOfficeID.BackColor = System.Drawing.Color.White
        Me.txtBackOfficeID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBackOfficeID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBackOfficeID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBackOfficeID.Location = New System.Drawing.Point(88, 16)
        Me.txtBackOfficeID.Name = "txtBackOfficeID"
        Me.txtBackOfficeID.Size = New System.Drawing.Size(125, 20)
        Me.txtBackOfficeID.TabIndex = 1
        Me.txtBackOfficeID.Text = ""
        '
        'lblBackOfficeID
        '
        Me.lblBackOfficeID.AutoSize = True
        Me.lblBackOfficeID.BackColor = System.Drawing.SystemColors.Window
        Me.lblBackOfficeID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBackOfficeID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBackOfficeID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBackOfficeID.Location = New System.Drawing.Point(8, 16)
        Me.lblBackOfficeID.Name = "lblBackOfficeID"
        Me.lblBackOfficeID.Size = New System.Drawing.Size(34, 16)
        Me.lblBackOfficeID.SkipBackColorOverride = False
        Me.lblBackOfficeID.SkipFontOverride = False
        Me.lblBackOfficeID.SkipForeColorOverride = False
        Me.lblBackOfficeID.TabIndex = 0
        Me.lblBackOfficeID.Text = "Name"
        '
        'cboCategory
        '
        Me.cboCategory.BackColor = System.Drawing.Color.White
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboCategory.Location = New System.Drawing.Point(72, 16)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(125, 21)
        Me.cboCategory.TabIndex = 1
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.BackColor = System.Drawing.SystemColors.Window
        Me.lblCategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategory.Location = New System.Drawing.Point(8, 19)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(50, 16)
        Me.lblCategory.SkipBackColorOverride = False
        Me.lblCategory.SkipFontOverride = False
        Me.lblCategory.SkipForeColorOverride = False
        Me.lblCategory.TabIndex = 0
        Me.lblCategory.Text = "Category"
        '
        'grpExchange
        '
        Me.grpExchange.BackColor = System.Drawing.SystemColors.Window
        Me.grpExchange.Controls.Add(Me.cboSegment)
        Me.grpExchange.Controls.Add(Me.lblSegment)
        Me.grpExchange.Controls.Add(Me.cboMarket)
        Me.grpExchange.Controls.Add(Me.cboExchange)
        Me.grpExchange.Controls.Add(Me.lblMarket)
        Me.grpExchange.Controls.Add(Me.lblExchange)
        Me.grpExchange.Controls.Add(Me.cboCategory)
        Me.grpExchange.Controls.Add(Me.lblCategory)
        Me.grpExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grpExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpExchange.Location = New System.Drawing.Point(498, 0)
        Me.grpExchange.Name = "grpExchange"
        Me.grpExchange.Size = New System.Drawing.Size(200, 40)
        Me.grpExchange.SkipBackColorOverride = False
        Me.grpExchange.SkipFontOverride = False
        Me.grpExchange.SkipForeColorOverride = False
        Me.grpExchange.TabIndex = 5
        Me.grpExchange.TabStop = False
        '
        'cboSegment
        '
        Me.cboSegment.BackColor = System.Drawing.Color.White
        Me.cboSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboSegment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboSegment.Location = New System.Drawing.Point(72, 88)
        Me.cboSegment.Name = "cboSegment"
        Me.cboSegment.Size = New System.Drawing.Size(125, 21)
        Me.cboSegment.TabIndex = 7
        Me.cboSegment.Visible = False
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.BackColor = System.Drawing.SystemColors.Window
        Me.lblSegment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSegment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSegment.Location = New System.Drawing.Point(8, 88)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(50, 16)
        Me.lblSegment.SkipBackColorOverride = False
        Me.lblSegment.SkipFontOverride = False
        Me.lblSegment.SkipForeColorOverride = False
        Me.lblSegment.TabIndex = 6
        Me.lblSegment.Text = "Segment"
        Me.lblSegment.Visible = False
        '
        'cboMarket
        '
        Me.cboMarket.BackColor = System.Drawing.Color.White
        Me.cboMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboMarket.Location = New System.Drawing.Point(72, 64)
        Me.cboMarket.Name = "cboMarket"
        Me.cboMarket.Size = New System.Drawing.Size(125, 21)
        Me.cboMarket.TabIndex = 5
        Me.cboMarket.Visible = False
        '
        'cboExchange
        '
        Me.cboExchange.BackColor = System.Drawing.Color.White
        Me.cboExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboExchange.Location = New System.Drawing.Point(72, 40)
        Me.cboExchange.Name = "cboExchange"
        Me.cboExchange.Size = New System.Drawing.Size(125, 21)
        Me.cboExchange.TabIndex = 3
        '
        'lblMarket
        '
        Me.lblMarket.AutoSize = True
        Me.lblMarket.BackColor = System.Drawing.SystemColors.Window
        Me.lblMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMarket.Location = New System.Drawing.Point(8, 64)
        Me.lblMarket.Name = "lblMarket"
        Me.lblMarket.Size = New System.Drawing.Size(39, 16)
        Me.lblMarket.SkipBackColorOverride = False
        Me.lblMarket.SkipFontOverride = False
        Me.lblMarket.SkipForeColorOverride = False
        Me.lblMarket.TabIndex = 4
        Me.lblMarket.Text = "Market"
        Me.lblMarket.Visible = False
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.BackColor = System.Drawing.SystemColors.Window
        Me.lblExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExchange.Location = New System.Drawing.Point(8, 40)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(55, 16)
        Me.lblExchange.SkipBackColorOverride = False
        Me.lblExchange.SkipFontOverride = False
        Me.lblExchange.SkipForeColorOverride = False
        Me.lblExchange.TabIndex = 2
        Me.lblExchange.Text = "Exchange"
        Me.lblExchange.Visible = False
        '
        'lblOrderType
        '
        Me.lblOrderType.AutoSize = True
        Me.lblOrderType.BackColor = System.Drawing.SystemColors.Window
        Me.lblOrderType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblOrderType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrderType.Location = New System.Drawing.Point(8, 56)
        Me.lblOrderType.Name = "lblOrderType"
        Me.lblOrderType.Size = New System.Drawing.Size(58, 16)
        Me.lblOrderType.SkipBackColorOverride = False
        Me.lblOrderType.SkipFontOverride = False
        Me.lblOrderType.SkipForeColorOverride = False
        Me.lblOrderType.TabIndex = 7
        Me.lblOrderType.Text = "OrderType"
        '
        'lstOrderType
        '
        Me.lstOrderType.Location = New System.Drawing.Point(128, 56)
        Me.lstOrderType.Name = "lstOrderType"
        Me.lstOrderType.Size = New System.Drawing.Size(112, 17)
        Me.lstOrderType.TabIndex = 8
        '
        'lblWarningPercentage
        '
        Me.lblWarningPercentage.AutoSize = True
        Me.lblWarningPercentage.BackColor = System.Drawing.SystemColors.Window
        Me.lblWarningPercentage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblWarningPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblWarningPercentage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarningPercentage.Location = New System.Drawing.Point(8, 82)
        Me.lblWarningPercentage.Name = "lblWarningPercentage"
        Me.lblWarningPercentage.Size = New System.Drawing.Size(77, 16)
        Me.lblWarningPercentage.SkipBackColorOverride = False
        Me.lblWarningPercentage.SkipFontOverride = False
        Me.lblWarningPercentage.SkipForeColorOverride = False
        Me.lblWarningPercentage.TabIndex = 11
        Me.lblWarningPercentage.Text = "Warning Level"
        '
        'lblCutOffPercent
        '
        Me.lblCutOffPercent.AutoSize = True
        Me.lblCutOffPercent.BackColor = System.Drawing.SystemColors.Window
        Me.lblCutOffPercent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblCutOffPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblCutOffPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCutOffPercent.Location = New System.Drawing.Point(3, 56)
        Me.lblCutOffPercent.Name = "lblCutOffPercent"
        Me.lblCutOffPercent.Size = New System.Drawing.Size(67, 16)
        Me.lblCutOffPercent.SkipBackColorOverride = False
        Me.lblCutOffPercent.SkipFontOverride = False
        Me.lblCutOffPercent.SkipForeColorOverride = False
        Me.lblCutOffPercent.TabIndex = 9
        Me.lblCutOffPercent.Text = "CutOff Level"
        '
        'txtCutOffPercentage
        '
        Me.txtCutOffPercentage.BackColor = System.Drawing.Color.White
        Me.txtCutOffPercentage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCutOffPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtCutOffPercentage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtCutOffPercentage.Location = New System.Drawing.Point(128, 56)
        Me.txtCutOffPercentage.Name = "txtCutOffPercentage"
        Me.txtCutOffPercentage.Size = New System.Drawing.Size(112, 20)
        Me.txtCutOffPercentage.TabIndex = 10
        Me.txtCutOffPercentage.Text = ""
        '
        'grpEdit
        '
        Me.grpEdit.BackColor = System.Drawing.SystemColors.Window
        Me.grpEdit.Controls.Add(Me.btnCancel)
        Me.grpEdit.Controls.Add(Me.btnSave)
        Me.grpEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grpEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpEdit.Location = New System.Drawing.Point(253, 104)
        Me.grpEdit.Name = "grpEdit"
        Me.grpEdit.Size = New System.Drawing.Size(192, 40)
        Me.grpEdit.SkipBackColorOverride = False
        Me.grpEdit.SkipFontOverride = False
        Me.grpEdit.SkipForeColorOverride = False
        Me.grpEdit.TabIndex = 12
        Me.grpEdit.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ChangeBackGroundImageAtRunTime = False
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(100, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.OverrideForeColor = False
        Me.btnCancel.Size = New System.Drawing.Size(56, 20)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.Window
        Me.btnSave.ChangeBackGroundImageAtRunTime = False
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(36, 11)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.OverrideForeColor = False
        Me.btnSave.Size = New System.Drawing.Size(56, 20)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        '
        'lblMTMLevel
        '
        Me.lblMTMLevel.AutoSize = True
        Me.lblMTMLevel.BackColor = System.Drawing.SystemColors.Window
        Me.lblMTMLevel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMTMLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMTMLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMTMLevel.Location = New System.Drawing.Point(8, 8)
        Me.lblMTMLevel.Name = "lblMTMLevel"
        Me.lblMTMLevel.Size = New System.Drawing.Size(87, 16)
        Me.lblMTMLevel.SkipBackColorOverride = False
        Me.lblMTMLevel.SkipFontOverride = False
        Me.lblMTMLevel.SkipForeColorOverride = False
        Me.lblMTMLevel.TabIndex = 0
        Me.lblMTMLevel.Text = "Individual/Group"
        Me.lblMTMLevel.Visible = False
        '
        'cboMTMLevel
        '
        Me.cboMTMLevel.BackColor = System.Drawing.Color.White
        Me.cboMTMLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMTMLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMTMLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboMTMLevel.Location = New System.Drawing.Point(128, 8)
        Me.cboMTMLevel.Name = "cboMTMLevel"
        Me.cboMTMLevel.Size = New System.Drawing.Size(112, 21)
        Me.cboMTMLevel.TabIndex = 1
        Me.cboMTMLevel.Visible = False
        '
        'cboWarningPercentage
        '
        Me.cboWarningPercentage.BackColor = System.Drawing.Color.White
        Me.cboWarningPercentage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWarningPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboWarningPercentage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboWarningPercentage.Location = New System.Drawing.Point(128, 32)
        Me.cboWarningPercentage.Name = "cboWarningPercentage"
        Me.cboWarningPercentage.Size = New System.Drawing.Size(112, 21)
        Me.cboWarningPercentage.TabIndex = 7
        '
        'lblWarningLevels
        '
        Me.lblWarningLevels.AutoSize = True
        Me.lblWarningLevels.BackColor = System.Drawing.SystemColors.Window
        Me.lblWarningLevels.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblWarningLevels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblWarningLevels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarningLevels.Location = New System.Drawing.Point(8, 32)
        Me.lblWarningLevels.Name = "lblWarningLevels"
        Me.lblWarningLevels.Size = New System.Drawing.Size(85, 16)
        Me.lblWarningLevels.SkipBackColorOverride = False
        Me.lblWarningLevels.SkipFontOverride = False
        Me.lblWarningLevels.SkipForeColorOverride = False
        Me.lblWarningLevels.TabIndex = 6
        Me.lblWarningLevels.Text = "No Of Warnings"
        '
        'MarkToMarket
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.lblWarningLevels)
        Me.Controls.Add(Me.cboWarningPercentage)
        Me.Controls.Add(Me.cboMTMLevel)
        Me.Controls.Add(Me.lblMTMLevel)
        Me.Controls.Add(Me.grpEdit)
        Me.Controls.Add(Me.txtCutOffPercentage)
        Me.Controls.Add(Me.lblCutOffPercent)
        Me.Controls.Add(Me.lblWarningPercentage)
        Me.Controls.Add(Me.lstOrderType)
        Me.Controls.Add(Me.lblOrderType)
        Me.Controls.Add(Me.grpExchange)
        Me.Controls.Add(Me.grpLevel)
        Me.Controls.Add(Me.cboLevel)
        Me.Controls.Add(Me.lblLevel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "MarkToMarket"
        Me.Size = New System.Drawing.Size(699, 152)
        Me.grpLevel.ResumeLayout(False)
        Me.grpExchange.ResumeLayout(False)
        Me.grpEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
