Partial Class frmLogin
    Inherits GUI.cmpForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tabLogin As GUI.cmpTabPage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnExit1 As GUI.cmpButton
    Friend WithEvents cmdLogin As GUI.cmpButton
    Friend WithEvents pnlCopyright As System.Windows.Forms.Panel
    Friend WithEvents lblDeclaration As GUI.cmpLabel
    Friend WithEvents lblPowered As GUI.cmpLabel
    Friend WithEvents pnlTransactionPassword As System.Windows.Forms.Panel
    Friend WithEvents txtTranPassword As GUI.cmpTextbox
    Friend WithEvents lblTransPassword As GUI.cmpLabel
    Friend WithEvents pnlUserIdPassword As System.Windows.Forms.Panel
    Friend WithEvents txtUserId As GUI.cmpTextbox
    Friend WithEvents lblUserId As GUI.cmpLabel
    Friend WithEvents txtPassword As GUI.cmpTextbox
    Friend WithEvents lblPassword As GUI.cmpLabel
    Friend WithEvents pnlBrokerId As System.Windows.Forms.Panel
    Friend WithEvents txtBrokerId As GUI.cmpTextbox
    Friend WithEvents lblBrokerId As GUI.cmpLabel
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents CmpCheckboxLDB As GUI.cmpCheckbox
    Friend WithEvents CmpCheckboxClientmasterfull As GUI.cmpCheckbox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkbscriptmaster As GUI.cmpCheckbox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlLogin = New GUI.cmpPanel(Me.components)
        Me.btnSave = New GUI.cmpButton(Me.components)
        Me.tabMain = New GUI.cmpTabControl(Me.components)
        Me.tabLogin = New GUI.cmpTabPage(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmpCheckboxClientmasterfull = New GUI.cmpCheckbox(Me.components)
        Me.CmpCheckboxLDB = New GUI.cmpCheckbox(Me.components)
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnExit1 = New GUI.cmpButton(Me.components)
        Me.cmdLogin = New GUI.cmpButton(Me.components)
        Me.pnlCopyright = New System.Windows.Forms.Panel
        Me.lblDeclaration = New GUI.cmpLabel(Me.components)
        Me.lblPowered = New GUI.cmpLabel(Me.components)
        Me.pnlTransactionPassword = New System.Windows.Forms.Panel
        Me.txtTranPassword = New GUI.cmpTextbox(Me.components)
        Me.lblTransPassword = New GUI.cmpLabel(Me.components)
        Me.pnlUserIdPassword = New System.Windows.Forms.Panel
        Me.txtUserId = New GUI.cmpTextbox(Me.components)
        Me.lblUserId = New GUI.cmpLabel(Me.components)
        Me.txtPassword = New GUI.cmpTextbox(Me.components)
        Me.lblPassword = New GUI.cmpLabel(Me.components)
        Me.pnlBrokerId = New System.Windows.Forms.Panel
        Me.txtBrokerId = New GUI.cmpTextbox(Me.components)
        Me.lblBrokerId = New GUI.cmpLabel(Me.components)
        Me.pnlImage = New System.Windows.Forms.Panel
        Me.tabSettings = New GUI.cmpTabPage(Me.components)
        Me.ctlConnectionSetting = New ConnectionSettings
        Me.tabForgotPassword = New GUI.cmpTabPage(Me.components)
        Me.btnexit3 = New GUI.cmpButton(Me.components)
        Me.btnFetch = New GUI.cmpButton(Me.components)
        Me.lblPasswordSend = New System.Windows.Forms.Label
        Me.txtFPBackOfficeId = New GUI.cmpTextbox(Me.components)
        Me.lblEnterLoginId = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.tabViewConnectionSetting = New GUI.cmpTabPage(Me.components)
        Me.sbpreleasedt = New System.Windows.Forms.ToolStripStatusLabel
        Me.chkbscriptmaster = New GUI.cmpCheckbox(Me.components)
        Me.pnlLogin.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabLogin.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlCopyright.SuspendLayout()
        Me.pnlTransactionPassword.SuspendLayout()
        Me.pnlUserIdPassword.SuspendLayout()
        Me.pnlBrokerId.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tabForgotPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLogin
        '
        Me.pnlLogin.BackColor = System.Drawing.SystemColors.Control
        Me.pnlLogin.Controls.Add(Me.btnSave)
        Me.pnlLogin.Controls.Add(Me.tabMain)
        Me.pnlLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlLogin.Location = New System.Drawing.Point(0, 0)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(364, 325)
        Me.pnlLogin.SkipBackColorOverride = False
        Me.pnlLogin.SkipForeColorOverride = False
        Me.pnlLogin.TabIndex = 1
        '
        'btnSave
        '
        Me.btnSave.ChangeBackGroundImageAtRunTime = False
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(392, 351)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.OverrideForeColor = False
        Me.btnSave.Size = New System.Drawing.Size(68, 17)
        Me.btnSave.TabIndex = 40
        Me.btnSave.Text = "&Save"
        '
        'tabMain
        '
        Me.tabMain.Active = True
        Me.tabMain.Controls.Add(Me.tabLogin)
        Me.tabMain.Controls.Add(Me.tabSettings)
        Me.tabMain.Controls.Add(Me.tabForgotPassword)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabMain.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tabMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabMain.HotTrack = True
        Me.tabMain.ItemSize = New System.Drawing.Size(0, 26)
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Drawing.Point(0, 0)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(364, 325)
        Me.tabMain.TabIndex = 26
        Me.tabMain.TabTextAlignment = System.Drawing.StringAlignment.Near
        '
        'tabLogin
        '
        Me.tabLogin.BackColor = System.Drawing.SystemColors.Control
        Me.tabLogin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabLogin.Controls.Add(Me.GroupBox1)
        Me.tabLogin.Controls.Add(Me.pnlButtons)
        Me.tabLogin.Controls.Add(Me.pnlCopyright)
        Me.tabLogin.Controls.Add(Me.pnlTransactionPassword)
        Me.tabLogin.Controls.Add(Me.pnlUserIdPassword)
        Me.tabLogin.Controls.Add(Me.pnlBrokerId)
        Me.tabLogin.Controls.Add(Me.pnlImage)
        Me.tabLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tabLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabLogin.Location = New System.Drawing.Point(4, 30)
        Me.tabLogin.MyText = "Login   "
        Me.tabLogin.Name = "tabLogin"
        Me.tabLogin.ShowCloseButton = False
        Me.tabLogin.Size = New System.Drawing.Size(356, 291)
        Me.tabLogin.TabIndex = 0
        Me.tabLogin.Text = "Login   "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkbscriptmaster)
        Me.GroupBox1.Controls.Add(Me.CmpCheckboxClientmasterfull)
        Me.GroupBox1.Controls.Add(Me.CmpCheckboxLDB)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(0, 207)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 79)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Downloads"
        '
        'CmpCheckboxClientmasterfull
        '
        Me.CmpCheckboxClientmasterfull.AutoSize = True
        Me.CmpCheckboxClientmasterfull.BackColor = System.Drawing.SystemColors.Control
        Me.CmpCheckboxClientmasterfull.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmpCheckboxClientmasterfull.ForeColor = System.Drawing.Color.Black
        Me.CmpCheckboxClientmasterfull.Location = New System.Drawing.Point(6, 19)
        Me.CmpCheckboxClientmasterfull.Name = "CmpCheckboxClientmasterfull"
        Me.CmpCheckboxClientmasterfull.Size = New System.Drawing.Size(87, 17)
        Me.CmpCheckboxClientmasterfull.SkipBackColorOverride = False
        Me.CmpCheckboxClientmasterfull.SkipFontOverride = False
        Me.CmpCheckboxClientmasterfull.SkipForeColorOverride = False
        Me.CmpCheckboxClientmasterfull.TabIndex = 0
        Me.CmpCheckboxClientmasterfull.Text = "Client Master"
        Me.CmpCheckboxClientmasterfull.UseVisualStyleBackColor = False
        '
        'CmpCheckboxLDB
        '
        Me.CmpCheckboxLDB.AutoSize = True
        Me.CmpCheckboxLDB.BackColor = System.Drawing.SystemColors.Control
        Me.CmpCheckboxLDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmpCheckboxLDB.ForeColor = System.Drawing.Color.Black
        Me.CmpCheckboxLDB.Location = New System.Drawing.Point(152, 19)
        Me.CmpCheckboxLDB.Name = "CmpCheckboxLDB"
        Me.CmpCheckboxLDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmpCheckboxLDB.Size = New System.Drawing.Size(169, 17)
        Me.CmpCheckboxLDB.SkipBackColorOverride = False
        Me.CmpCheckboxLDB.SkipFontOverride = False
        Me.CmpCheckboxLDB.SkipForeColorOverride = False
        Me.CmpCheckboxLDB.TabIndex = 2
        Me.CmpCheckboxLDB.Text = " Local Database (if applicable)"
        Me.CmpCheckboxLDB.UseVisualStyleBackColor = False
        Me.CmpCheckboxLDB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CmpCheckboxLDB.Visible = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnExit1)
        Me.pnlButtons.Controls.Add(Me.cmdLogin)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 182)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(354, 25)
        Me.pnlButtons.TabIndex = 32
        '
        'btnExit1
        '
        Me.btnExit1.ChangeBackGroundImageAtRunTime = False
        Me.btnExit1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnExit1.Location = New System.Drawing.Point(240, 4)
        Me.btnExit1.Name = "btnExit1"
        Me.btnExit1.OverrideForeColor = False
        Me.btnExit1.Size = New System.Drawing.Size(51, 20)
        Me.btnExit1.TabIndex = 1
        Me.btnExit1.Text = "Exit"
        Me.btnExit1.UseVisualStyleBackColor = False
        '
        'cmdLogin
        '
        Me.cmdLogin.ChangeBackGroundImageAtRunTime = False
        Me.cmdLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdLogin.Location = New System.Drawing.Point(184, 4)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.OverrideForeColor = False
        Me.cmdLogin.Size = New System.Drawing.Size(51, 20)
        Me.cmdLogin.TabIndex = 0
        Me.cmdLogin.Text = "&Login"
        Me.cmdLogin.UseVisualStyleBackColor = True
        '
        'pnlCopyright
        '
        Me.pnlCopyright.Controls.Add(Me.lblDeclaration)
        Me.pnlCopyright.Controls.Add(Me.lblPowered)
        Me.pnlCopyright.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCopyright.Location = New System.Drawing.Point(0, 150)
        Me.pnlCopyright.Name = "pnlCopyright"
        Me.pnlCopyright.Size = New System.Drawing.Size(354, 32)
        Me.pnlCopyright.TabIndex = 30
        '
        'lblDeclaration
        '
        Me.lblDeclaration.AutoSize = True
        Me.lblDeclaration.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeclaration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDeclaration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeclaration.Location = New System.Drawing.Point(56, 18)
        Me.lblDeclaration.Name = "lblDeclaration"
        Me.lblDeclaration.Size = New System.Drawing.Size(255, 13)
        Me.lblDeclaration.SkipBackColorOverride = False
        Me.lblDeclaration.SkipFontOverride = True
        Me.lblDeclaration.SkipForeColorOverride = False
        Me.lblDeclaration.TabIndex = 2
        Me.lblDeclaration.Text = "Note : - Best viewed in 1024x768 resolution"
        Me.lblDeclaration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPowered
        '
        Me.lblPowered.AutoSize = True
        Me.lblPowered.BackColor = System.Drawing.SystemColors.Control
        Me.lblPowered.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPowered.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblPowered.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPowered.Location = New System.Drawing.Point(3, 3)
        Me.lblPowered.Name = "lblPowered"
        Me.lblPowered.Size = New System.Drawing.Size(341, 13)
        Me.lblPowered.SkipBackColorOverride = False
        Me.lblPowered.SkipFontOverride = False
        Me.lblPowered.SkipForeColorOverride = False
        Me.lblPowered.TabIndex = 0
        Me.lblPowered.Text = "      Powered by Northwind Softworks @Copyrights 2009"
        Me.lblPowered.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTransactionPassword
        '
        Me.pnlTransactionPassword.Controls.Add(Me.txtTranPassword)
        Me.pnlTransactionPassword.Controls.Add(Me.lblTransPassword)
        Me.pnlTransactionPassword.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTransactionPassword.Location = New System.Drawing.Point(0, 128)
        Me.pnlTransactionPassword.Name = "pnlTransactionPassword"
        Me.pnlTransactionPassword.Size = New System.Drawing.Size(354, 22)
        Me.pnlTransactionPassword.TabIndex = 27
        '
        'txtTranPassword
        '
        Me.txtTranPassword.BackColor = System.Drawing.Color.White
        Me.txtTranPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTranPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtTranPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtTranPassword.Location = New System.Drawing.Point(172, 1)
        Me.txtTranPassword.Name = "txtTranPassword"
        Me.txtTranPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtTranPassword.Size = New System.Drawing.Size(120, 20)
        Me.txtTranPassword.TabIndex = 0
        '
        'lblTransPassword
        '
        Me.lblTransPassword.AutoSize = True
        Me.lblTransPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblTransPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblTransPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTransPassword.Location = New System.Drawing.Point(44, 4)
        Me.lblTransPassword.Name = "lblTransPassword"
        Me.lblTransPassword.Size = New System.Drawing.Size(132, 13)
        Me.lblTransPassword.SkipBackColorOverride = False
        Me.lblTransPassword.SkipFontOverride = True
        Me.lblTransPassword.SkipForeColorOverride = False
        Me.lblTransPassword.TabIndex = 19
        Me.lblTransPassword.Text = "Transaction Password"
        '
        'pnlUserIdPassword
        '
        Me.pnlUserIdPassword.Controls.Add(Me.txtUserId)
        Me.pnlUserIdPassword.Controls.Add(Me.lblUserId)
        Me.pnlUserIdPassword.Controls.Add(Me.txtPassword)
        Me.pnlUserIdPassword.Controls.Add(Me.lblPassword)
        Me.pnlUserIdPassword.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUserIdPassword.Location = New System.Drawing.Point(0, 81)
        Me.pnlUserIdPassword.Name = "pnlUserIdPassword"
        Me.pnlUserIdPassword.Size = New System.Drawing.Size(354, 47)
        Me.pnlUserIdPassword.TabIndex = 26
        '
        'txtUserId
        '
        Me.txtUserId.BackColor = System.Drawing.Color.White
        Me.txtUserId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtUserId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtUserId.Location = New System.Drawing.Point(172, 3)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.Size = New System.Drawing.Size(120, 20)
        Me.txtUserId.TabIndex = 0
        '
        'lblUserId
        '
        Me.lblUserId.AutoSize = True
        Me.lblUserId.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUserId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserId.Location = New System.Drawing.Point(44, 5)
        Me.lblUserId.Name = "lblUserId"
        Me.lblUserId.Size = New System.Drawing.Size(48, 13)
        Me.lblUserId.SkipBackColorOverride = False
        Me.lblUserId.SkipFontOverride = True
        Me.lblUserId.SkipForeColorOverride = False
        Me.lblUserId.TabIndex = 11
        Me.lblUserId.Text = "User Id"
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.White
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPassword.Location = New System.Drawing.Point(172, 25)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(120, 20)
        Me.txtPassword.TabIndex = 2
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Location = New System.Drawing.Point(44, 26)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(61, 13)
        Me.lblPassword.SkipBackColorOverride = False
        Me.lblPassword.SkipFontOverride = True
        Me.lblPassword.SkipForeColorOverride = False
        Me.lblPassword.TabIndex = 12
        Me.lblPassword.Text = "Password"
        '
        'pnlBrokerId
        '
        Me.pnlBrokerId.Controls.Add(Me.txtBrokerId)
        Me.pnlBrokerId.Controls.Add(Me.lblBrokerId)
        Me.pnlBrokerId.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBrokerId.Location = New System.Drawing.Point(0, 55)
        Me.pnlBrokerId.Name = "pnlBrokerId"
        Me.pnlBrokerId.Size = New System.Drawing.Size(354, 26)
        Me.pnlBrokerId.TabIndex = 25
        '
        'txtBrokerId
        '
        Me.txtBrokerId.BackColor = System.Drawing.Color.White
        Me.txtBrokerId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBrokerId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBrokerId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBrokerId.Location = New System.Drawing.Point(172, 4)
        Me.txtBrokerId.Name = "txtBrokerId"
        Me.txtBrokerId.Size = New System.Drawing.Size(120, 20)
        Me.txtBrokerId.TabIndex = 0
        '
        'lblBrokerId
        '
        Me.lblBrokerId.AutoSize = True
        Me.lblBrokerId.BackColor = System.Drawing.SystemColors.Control
        Me.lblBrokerId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBrokerId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBrokerId.Location = New System.Drawing.Point(44, 5)
        Me.lblBrokerId.Name = "lblBrokerId"
        Me.lblBrokerId.Size = New System.Drawing.Size(59, 13)
        Me.lblBrokerId.SkipBackColorOverride = False
        Me.lblBrokerId.SkipFontOverride = True
        Me.lblBrokerId.SkipForeColorOverride = False
        Me.lblBrokerId.TabIndex = 17
        Me.lblBrokerId.Text = "Broker Id"
        '
        'pnlImage
        '
        Me.pnlImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(354, 55)
        Me.pnlImage.TabIndex = 29
        '
        'tabSettings
        '
        Me.tabSettings.BackColor = System.Drawing.SystemColors.Control
        Me.tabSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabSettings.Controls.Add(Me.ctlConnectionSetting)
        Me.tabSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tabSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabSettings.Location = New System.Drawing.Point(4, 30)
        Me.tabSettings.MyText = "Connection Settings   "
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.ShowCloseButton = False
        Me.tabSettings.Size = New System.Drawing.Size(192, 66)
        Me.tabSettings.TabIndex = 1
        Me.tabSettings.Text = "Connection Settings   "
        '
        'ctlConnectionSetting
        '
        Me.ctlConnectionSetting.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ctlConnectionSetting.Location = New System.Drawing.Point(8, 6)
        Me.ctlConnectionSetting.Name = "ctlConnectionSetting"
        Me.ctlConnectionSetting.Size = New System.Drawing.Size(456, 323)
        Me.ctlConnectionSetting.TabIndex = 66
        '
        'tabForgotPassword
        '
        Me.tabForgotPassword.BackColor = System.Drawing.SystemColors.Control
        Me.tabForgotPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabForgotPassword.Controls.Add(Me.btnexit3)
        Me.tabForgotPassword.Controls.Add(Me.btnFetch)
        Me.tabForgotPassword.Controls.Add(Me.lblPasswordSend)
        Me.tabForgotPassword.Controls.Add(Me.txtFPBackOfficeId)
        Me.tabForgotPassword.Controls.Add(Me.lblEnterLoginId)
        Me.tabForgotPassword.Controls.Add(Me.lblDescription)
        Me.tabForgotPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tabForgotPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabForgotPassword.Location = New System.Drawing.Point(4, 30)
        Me.tabForgotPassword.MyText = "Forgot Passwod   "
        Me.tabForgotPassword.Name = "tabForgotPassword"
        Me.tabForgotPassword.ShowCloseButton = False
        Me.tabForgotPassword.Size = New System.Drawing.Size(192, 66)
        Me.tabForgotPassword.TabIndex = 2
        Me.tabForgotPassword.Text = "Forgot Passwod   "
        '
        'btnexit3
        '
        Me.btnexit3.ChangeBackGroundImageAtRunTime = False
        Me.btnexit3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnexit3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnexit3.Location = New System.Drawing.Point(244, 90)
        Me.btnexit3.Name = "btnexit3"
        Me.btnexit3.OverrideForeColor = False
        Me.btnexit3.Size = New System.Drawing.Size(56, 15)
        Me.btnexit3.TabIndex = 6
        Me.btnexit3.Text = "Exit"
        '
        'btnFetch
        '
        Me.btnFetch.ChangeBackGroundImageAtRunTime = False
        Me.btnFetch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFetch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnFetch.Location = New System.Drawing.Point(147, 90)
        Me.btnFetch.Name = "btnFetch"
        Me.btnFetch.OverrideForeColor = False
        Me.btnFetch.Size = New System.Drawing.Size(96, 15)
        Me.btnFetch.TabIndex = 5
        Me.btnFetch.Text = "Fetch Password"
        '
        'lblPasswordSend
        '
        Me.lblPasswordSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPasswordSend.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPasswordSend.Location = New System.Drawing.Point(3, 113)
        Me.lblPasswordSend.Name = "lblPasswordSend"
        Me.lblPasswordSend.Size = New System.Drawing.Size(0, 12)
        Me.lblPasswordSend.TabIndex = 4
        Me.lblPasswordSend.Text = "Your Password has been sent to your Email Id."
        Me.lblPasswordSend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPasswordSend.Visible = False
        '
        'txtFPBackOfficeId
        '
        Me.txtFPBackOfficeId.BackColor = System.Drawing.Color.White
        Me.txtFPBackOfficeId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFPBackOfficeId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtFPBackOfficeId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFPBackOfficeId.Location = New System.Drawing.Point(147, 62)
        Me.txtFPBackOfficeId.Name = "txtFPBackOfficeId"
        Me.txtFPBackOfficeId.Size = New System.Drawing.Size(152, 20)
        Me.txtFPBackOfficeId.TabIndex = 3
        '
        'lblEnterLoginId
        '
        Me.lblEnterLoginId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblEnterLoginId.Location = New System.Drawing.Point(24, 64)
        Me.lblEnterLoginId.Name = "lblEnterLoginId"
        Me.lblEnterLoginId.Size = New System.Drawing.Size(112, 11)
        Me.lblEnterLoginId.TabIndex = 2
        Me.lblEnterLoginId.Text = "Enter Your Login Id."
        Me.lblEnterLoginId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescription
        '
        Me.lblDescription.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Location = New System.Drawing.Point(21, 5)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(296, 38)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Please enter your login id credentials for requesting your password to be mailed." & _
            ""
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabViewConnectionSetting
        '
        Me.tabViewConnectionSetting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabViewConnectionSetting.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabViewConnectionSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabViewConnectionSetting.Location = New System.Drawing.Point(4, 25)
        Me.tabViewConnectionSetting.MyText = "Connection Setting   "
        Me.tabViewConnectionSetting.Name = "tabViewConnectionSetting"
        Me.tabViewConnectionSetting.ShowCloseButton = False
        Me.tabViewConnectionSetting.Size = New System.Drawing.Size(328, 454)
        Me.tabViewConnectionSetting.TabIndex = 0
        Me.tabViewConnectionSetting.Text = "Connection Setting"
        '
        'sbarStatusStrip
        '
        Me.sbarStatusStrip.Name = "sbarStatusBar"
        Me.sbarStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbpreleasedt})
        Me.sbarStatusStrip.Size = New System.Drawing.Size(364, 25)
        Me.sbarStatusStrip.Visible = True
        '
        'sbarTotal
        '
        Me.sbarTotal.Text = "Release Date."
        Me.sbarTotal.Width = 86
        '
        'sbpreleasedt
        '
        Me.sbpreleasedt.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbpreleasedt.Name = "sbpreleasedt"
        Me.sbpreleasedt.Size = New System.Drawing.Size(4, 17)
        '
        'chkbscriptmaster
        '
        Me.chkbscriptmaster.AutoSize = True
        Me.chkbscriptmaster.BackColor = System.Drawing.SystemColors.Control
        Me.chkbscriptmaster.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkbscriptmaster.ForeColor = System.Drawing.Color.Black
        Me.chkbscriptmaster.Location = New System.Drawing.Point(7, 45)
        Me.chkbscriptmaster.Name = "chkbscriptmaster"
        Me.chkbscriptmaster.Size = New System.Drawing.Size(88, 17)
        Me.chkbscriptmaster.SkipBackColorOverride = False
        Me.chkbscriptmaster.SkipFontOverride = False
        Me.chkbscriptmaster.SkipForeColorOverride = False
        Me.chkbscriptmaster.TabIndex = 1
        Me.chkbscriptmaster.Text = "Script Master"
        Me.chkbscriptmaster.UseVisualStyleBackColor = False
        '
        'frmLogin
        '
        Me.AcceptButton = Me.cmdLogin
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(364, 347)
        Me.Controls.Add(Me.pnlLogin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(25, 50)
        Me.MyText = "Login"
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Login"
        Me.Controls.SetChildIndex(Me.pnlLogin, 0)
        Me.pnlLogin.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabLogin.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlCopyright.ResumeLayout(False)
        Me.pnlCopyright.PerformLayout()
        Me.pnlTransactionPassword.ResumeLayout(False)
        Me.pnlTransactionPassword.PerformLayout()
        Me.pnlUserIdPassword.ResumeLayout(False)
        Me.pnlUserIdPassword.PerformLayout()
        Me.pnlBrokerId.ResumeLayout(False)
        Me.pnlBrokerId.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.tabForgotPassword.ResumeLayout(False)
        Me.tabForgotPassword.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLogin As GUI.cmpPanel
    Friend WithEvents sbpreleasedt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tabMain As GUI.cmpTabControl
    Friend WithEvents tabSettings As GUI.cmpTabPage
    Friend WithEvents tabForgotPassword As GUI.cmpTabPage
    Friend WithEvents btnSave As GUI.cmpButton
    Friend WithEvents tabViewConnectionSetting As GUI.cmpTabPage
    Friend WithEvents lblPasswordSend As System.Windows.Forms.Label
    Friend WithEvents lblEnterLoginId As System.Windows.Forms.Label
    Friend WithEvents btnFetch As GUI.cmpButton
    Friend WithEvents txtFPBackOfficeId As GUI.cmpTextbox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents btnexit3 As GUI.cmpButton
    Friend WithEvents ctlConnectionSetting As ConnectionSettings
End Class
