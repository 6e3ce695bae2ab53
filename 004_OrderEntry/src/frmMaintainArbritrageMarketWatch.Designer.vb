Partial Class frmMaintainArbritrageMarketWatch
    Inherits GUI.cmpForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdSave As GUI.cmpButton
    Friend WithEvents cmdCancel As GUI.cmpButton
    Friend WithEvents txtMWName As GUI.cmpTextbox
    Friend WithEvents lblNoOfLegs As GUI.cmpLabel
    Friend WithEvents Label1 As GUI.cmpLabel
    Friend WithEvents txtNoOfLegs As GUI.cmpTextbox
    Friend WithEvents pnlFormula As GUI.cmpPanel
    Friend WithEvents lvwFormulaColumns As System.Windows.Forms.ListView
    Friend WithEvents chkMarkUnmarkAll As GUI.cmpCheckbox
    Friend WithEvents plnListView As GUI.cmpPanel
    Friend WithEvents pnlMain As GUI.cmpPanel
    Friend WithEvents chkShowFormulas As GUI.cmpCheckbox
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaintainArbritrageMarketWatch))
        Me.cmdSave = New GUI.cmpButton(Me.components)
        Me.cmdCancel = New GUI.cmpButton(Me.components)
        Me.txtMWName = New GUI.cmpTextbox(Me.components)
        Me.lblNoOfLegs = New GUI.cmpLabel(Me.components)
        Me.Label1 = New GUI.cmpLabel(Me.components)
        Me.txtNoOfLegs = New GUI.cmpTextbox(Me.components)
        Me.pnlMain = New GUI.cmpPanel(Me.components)
        Me.plnListView = New GUI.cmpPanel(Me.components)
        Me.pnlFormula = New GUI.cmpPanel(Me.components)
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.lvwFormulaColumns = New System.Windows.Forms.ListView
        Me.chkMarkUnmarkAll = New GUI.cmpCheckbox(Me.components)
        Me.chkShowFormulas = New GUI.cmpCheckbox(Me.components)
        Me.pnlMain.SuspendLayout()
        Me.pnlFormula.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbarStatusStrip
        '
        Me.sbarStatusStrip.Location = New System.Drawing.Point(0, 417)
        Me.sbarStatusStrip.Size = New System.Drawing.Size(777, 22)
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.ChangeBackGroundImageAtRunTime = False
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdSave.Location = New System.Drawing.Point(400, 13)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.OverrideForeColor = False
        Me.cmdSave.Size = New System.Drawing.Size(72, 19)
        Me.cmdSave.TabIndex = 4
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.ChangeBackGroundImageAtRunTime = False
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdCancel.Location = New System.Drawing.Point(488, 13)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.OverrideForeColor = False
        Me.cmdCancel.Size = New System.Drawing.Size(72, 19)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtMWName
        '
        Me.txtMWName.BackColor = System.Drawing.Color.White
        Me.txtMWName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMWName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtMWName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtMWName.Location = New System.Drawing.Point(225, 13)
        Me.txtMWName.MaxLength = 62
        Me.txtMWName.Name = "txtMWName"
        Me.txtMWName.Size = New System.Drawing.Size(160, 20)
        Me.txtMWName.TabIndex = 1
        '
        'lblNoOfLegs
        '
        Me.lblNoOfLegs.AutoSize = True
        Me.lblNoOfLegs.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoOfLegs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNoOfLegs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNoOfLegs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNoOfLegs.Location = New System.Drawing.Point(8, 16)
        Me.lblNoOfLegs.Name = "lblNoOfLegs"
        Me.lblNoOfLegs.Size = New System.Drawing.Size(62, 13)
        Me.lblNoOfLegs.SkipBackColorOverride = False
        Me.lblNoOfLegs.SkipFontOverride = False
        Me.lblNoOfLegs.SkipForeColorOverride = False
        Me.lblNoOfLegs.TabIndex = 0
        Me.lblNoOfLegs.Text = "No of Legs "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(120, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.SkipBackColorOverride = False
        Me.Label1.SkipFontOverride = False
        Me.Label1.SkipForeColorOverride = False
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "MarketWatch Name"
        '
        'txtNoOfLegs
        '
        Me.txtNoOfLegs.BackColor = System.Drawing.Color.White
        Me.txtNoOfLegs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNoOfLegs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtNoOfLegs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNoOfLegs.Location = New System.Drawing.Point(80, 13)
        Me.txtNoOfLegs.MaxLength = 1
        Me.txtNoOfLegs.Name = "txtNoOfLegs"
        Me.txtNoOfLegs.Size = New System.Drawing.Size(32, 20)
        Me.txtNoOfLegs.TabIndex = 0
        Me.txtNoOfLegs.TabStop = False
        Me.txtNoOfLegs.Text = "1"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Controls.Add(Me.plnListView)
        Me.pnlMain.Controls.Add(Me.pnlFormula)
        Me.pnlMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlMain.Location = New System.Drawing.Point(2, 45)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(770, 379)
        Me.pnlMain.SkipBackColorOverride = False
        Me.pnlMain.SkipForeColorOverride = False
        Me.pnlMain.TabIndex = 38
        '
        'plnListView
        '
        Me.plnListView.AutoScroll = True
        Me.plnListView.BackColor = System.Drawing.SystemColors.Control
        Me.plnListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.plnListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.plnListView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.plnListView.Location = New System.Drawing.Point(216, 0)
        Me.plnListView.Name = "plnListView"
        Me.plnListView.Size = New System.Drawing.Size(554, 379)
        Me.plnListView.SkipBackColorOverride = False
        Me.plnListView.SkipForeColorOverride = False
        Me.plnListView.TabIndex = 39
        '
        'pnlFormula
        '
        Me.pnlFormula.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFormula.Controls.Add(Me.btnUp)
        Me.pnlFormula.Controls.Add(Me.btnDown)
        Me.pnlFormula.Controls.Add(Me.lvwFormulaColumns)
        Me.pnlFormula.Controls.Add(Me.chkMarkUnmarkAll)
        Me.pnlFormula.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlFormula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFormula.Location = New System.Drawing.Point(0, 0)
        Me.pnlFormula.Name = "pnlFormula"
        Me.pnlFormula.Size = New System.Drawing.Size(216, 379)
        Me.pnlFormula.SkipBackColorOverride = False
        Me.pnlFormula.SkipForeColorOverride = False
        Me.pnlFormula.TabIndex = 38
        Me.pnlFormula.Visible = False
        '
        'btnUp
        '
        Me.btnUp.BackgroundImage = CType(resources.GetObject("btnUp.BackgroundImage"), System.Drawing.Image)
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUp.Location = New System.Drawing.Point(160, 64)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(24, 24)
        Me.btnUp.TabIndex = 38
        Me.btnUp.Visible = False
        '
        'btnDown
        '
        Me.btnDown.BackgroundImage = CType(resources.GetObject("btnDown.BackgroundImage"), System.Drawing.Image)
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDown.Location = New System.Drawing.Point(184, 64)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(24, 24)
        Me.btnDown.TabIndex = 37
        Me.btnDown.Visible = False
        '
        'lvwFormulaColumns
        '
        Me.lvwFormulaColumns.CheckBoxes = True
        Me.lvwFormulaColumns.FullRowSelect = True
        Me.lvwFormulaColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwFormulaColumns.HideSelection = False
        Me.lvwFormulaColumns.Location = New System.Drawing.Point(8, 88)
        Me.lvwFormulaColumns.MultiSelect = False
        Me.lvwFormulaColumns.Name = "lvwFormulaColumns"
        Me.lvwFormulaColumns.Size = New System.Drawing.Size(200, 288)
        Me.lvwFormulaColumns.TabIndex = 36
        Me.lvwFormulaColumns.UseCompatibleStateImageBehavior = False
        Me.lvwFormulaColumns.View = System.Windows.Forms.View.Details
        '
        'chkMarkUnmarkAll
        '
        Me.chkMarkUnmarkAll.BackColor = System.Drawing.SystemColors.Control
        Me.chkMarkUnmarkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkMarkUnmarkAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMarkUnmarkAll.Location = New System.Drawing.Point(15, 40)
        Me.chkMarkUnmarkAll.Name = "chkMarkUnmarkAll"
        Me.chkMarkUnmarkAll.Size = New System.Drawing.Size(74, 30)
        Me.chkMarkUnmarkAll.SkipBackColorOverride = False
        Me.chkMarkUnmarkAll.SkipFontOverride = False
        Me.chkMarkUnmarkAll.SkipForeColorOverride = False
        Me.chkMarkUnmarkAll.TabIndex = 35
        Me.chkMarkUnmarkAll.Text = "MarkAll"
        Me.chkMarkUnmarkAll.UseVisualStyleBackColor = False
        '
        'chkShowFormulas
        '
        Me.chkShowFormulas.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowFormulas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkShowFormulas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowFormulas.Location = New System.Drawing.Point(580, 13)
        Me.chkShowFormulas.Name = "chkShowFormulas"
        Me.chkShowFormulas.Size = New System.Drawing.Size(112, 24)
        Me.chkShowFormulas.SkipBackColorOverride = False
        Me.chkShowFormulas.SkipFontOverride = False
        Me.chkShowFormulas.SkipForeColorOverride = False
        Me.chkShowFormulas.TabIndex = 39
        Me.chkShowFormulas.Text = "Show Formulas"
        Me.chkShowFormulas.UseVisualStyleBackColor = False
        '
        'frmMaintainArbritrageMarketWatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(777, 439)
        Me.Controls.Add(Me.chkShowFormulas)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtMWName)
        Me.Controls.Add(Me.lblNoOfLegs)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNoOfLegs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MyText = "Maintain MarketWatch"
        Me.Name = "frmMaintainArbritrageMarketWatch"
        Me.Text = "Maintain MarketWatch"
        Me.Controls.SetChildIndex(Me.txtNoOfLegs, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblNoOfLegs, 0)
        Me.Controls.SetChildIndex(Me.txtMWName, 0)
        Me.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.Controls.SetChildIndex(Me.cmdSave, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.chkShowFormulas, 0)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlFormula.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
