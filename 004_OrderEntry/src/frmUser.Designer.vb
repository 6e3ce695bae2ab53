Imports GUI

Partial Public Class frmUser
    Inherits cmpForm

#Region " Windows Form Designer generated code "

    'NOTE: Do not modify the following procedure with the Windows Form Designer. 
    'You can modify it using the Code Editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlUserSearch = New cmpPanel(Me.components)
        Me.lstUsers = New System.Windows.Forms.ListView
        Me.splUserSearch = New System.Windows.Forms.Splitter
        Me.pnlFind = New cmpPanel(Me.components)
        Me.txtOwnerLoginId = New cmpTextbox(Me.components)
        Me.lblownerId = New cmpLabel(Me.components)
        Me.lblLogin = New cmpLabel(Me.components)
        Me.lblName = New cmpLabel(Me.components)
        Me.lblStatus = New cmpLabel(Me.components)
        Me.lblAccessControl = New cmpLabel(Me.components)
        Me.cboAccessMode = New cmpCombobox(Me.components)
        Me.cboUserStatus = New cmpCombobox(Me.components)
        Me.txtLoginId = New cmpTextbox(Me.components)
        Me.txtFirstName = New cmpTextbox(Me.components)
        Me.btnGetSelectedUser = New cmpButton(Me.components)
        Me.btnFind = New cmpButton(Me.components)
        Me.tabUserDetails = New cmpTabControl(Me.components)
        Me.tapUser = New cmpTabPage(Me.components)
        Me.txtTrdCode = New cmpTextbox(Me.components)
        Me.txtUSFIELD3 = New cmpTextbox(Me.components)
        Me.lblUSFIELD4 = New cmpLabel(Me.components)
        Me.btnSetDefaultMW = New cmpButton(Me.components)
        Me.btnClose = New cmpButton(Me.components)
        Me.txtUSOWNERLOGINID = New cmpTextbox(Me.components)
        Me.lblOwnerLoginId = New cmpLabel(Me.components)
        Me.btnSearchUser = New cmpButton(Me.components)
        Me.btnCancel = New cmpButton(Me.components)
        Me.grpUSFlags = New cmpGroupBox(Me.components)
        Me.chkAllowBTST = New cmpCheckbox(Me.components)
        Me.chkCheckGroupMargin = New cmpCheckbox(Me.components)
        Me.chkInstitutionClient = New cmpCheckbox(Me.components)
        Me.chkDontCheckDepositForUser = New cmpCheckbox(Me.components)
        Me.chkAllowTradeModify = New cmpCheckbox(Me.components)
        Me.chkUseSpanExposure = New cmpCheckbox(Me.components)
        Me.chkUseSpanMargin = New cmpCheckbox(Me.components)
        Me.chkBlockTradingOnMTMCutOff = New cmpCheckbox(Me.components)
        Me.chkEnforceTradingRights = New cmpCheckbox(Me.components)
        Me.chkAllowFetchFromServer = New cmpCheckbox(Me.components)
        Me.chkEnableLDB = New cmpCheckbox(Me.components)
        Me.chkSendAllData = New cmpCheckbox(Me.components)
        Me.chkExpireMobilePassword = New cmpCheckbox(Me.components)
        Me.chkExpireTransactionPassword = New cmpCheckbox(Me.components)
        Me.chkExpirePassword = New cmpCheckbox(Me.components)
        Me.chkLoginWeb = New cmpCheckbox(Me.components)
        Me.chkMobileCredit = New cmpCheckbox(Me.components)
        Me.chkAllowCredit = New cmpCheckbox(Me.components)
        Me.chkChangeTransactionalPassword = New cmpCheckbox(Me.components)
        Me.chkSpeculativeUser = New cmpCheckbox(Me.components)
        Me.chkChangePassword = New cmpCheckbox(Me.components)
        Me.chkExceedLimits = New cmpCheckbox(Me.components)
        Me.chkLoginMobile = New cmpCheckbox(Me.components)
        Me.chkOrderApproval = New cmpCheckbox(Me.components)
        Me.chkLoginThickClient = New cmpCheckbox(Me.components)
        Me.chkSeperateDepost = New cmpCheckbox(Me.components)
        Me.chkProClient = New cmpCheckbox(Me.components)
        Me.chkInstitutional = New cmpCheckbox(Me.components)
        Me.chkUseVarMargin = New cmpCheckbox(Me.components)
        Me.chkUseUserMargin = New cmpCheckbox(Me.components)
        Me.chkUseHighestMargin = New cmpCheckbox(Me.components)
        Me.chkAutoSquareOff = New cmpCheckbox(Me.components)
        Me.cboUSType = New cmpCombobox(Me.components)
        Me.cboUSStatus = New cmpCombobox(Me.components)
        Me.btnEditUser = New cmpButton(Me.components)
        Me.btnSaveUser = New cmpButton(Me.components)
        Me.btnAddUser = New cmpButton(Me.components)
        Me.dtpUSFIELD2 = New System.Windows.Forms.DateTimePicker
        Me.dtpUSLastUpdatedAt = New System.Windows.Forms.DateTimePicker
        Me.dtpUSCreatedAt = New System.Windows.Forms.DateTimePicker
        Me.txtUSROWSTATE = New cmpTextbox(Me.components)
        Me.txtUSFIELD4 = New cmpTextbox(Me.components)
        Me.txtUSFIELD1 = New cmpTextbox(Me.components)
        Me.txtUSLastUpdatedBy = New cmpTextbox(Me.components)
        Me.txtUSCreatedBy = New cmpTextbox(Me.components)
        Me.txtUSBackOfficeId = New cmpTextbox(Me.components)
        Me.txtUSEmail = New cmpTextbox(Me.components)
        Me.txtUSMobileNumber = New cmpTextbox(Me.components)
        Me.txtUSLastName = New cmpTextbox(Me.components)
        Me.txtUSMiddleName = New cmpTextbox(Me.components)
        Me.txtUSFirstName = New cmpTextbox(Me.components)
        Me.txtUSSalutation = New cmpTextbox(Me.components)
        Me.txtUSTransactionPassword = New cmpTextbox(Me.components)
        Me.txtUSMobilePassword = New cmpTextbox(Me.components)
        Me.txtUSPassword = New cmpTextbox(Me.components)
        Me.txtUSLOGINID = New cmpTextbox(Me.components)
        Me.txtUSOWNERID = New cmpTextbox(Me.components)
        Me.txtUSBrokerId = New cmpTextbox(Me.components)
        Me.txtUSID = New cmpTextbox(Me.components)
        Me.lblUSROWSTATE = New cmpLabel(Me.components)
        Me.lblUSFIELD3 = New cmpLabel(Me.components)
        Me.lblUSFIELD2 = New cmpLabel(Me.components)
        Me.lblUSFIELD1 = New cmpLabel(Me.components)
        Me.lblUSLastUpdatedAt = New cmpLabel(Me.components)
        Me.lblUSLastUpdatedBy = New cmpLabel(Me.components)
        Me.lblUSCreatedAt = New cmpLabel(Me.components)
        Me.lblUSCreatedBy = New cmpLabel(Me.components)
        Me.lblUSBackOfficeId = New cmpLabel(Me.components)
        Me.lblUSEmail = New cmpLabel(Me.components)
        Me.lblUSMobileNumber = New cmpLabel(Me.components)
        Me.lblUSLastName = New cmpLabel(Me.components)
        Me.lblLoginId = New cmpLabel(Me.components)
        Me.lblUSSalutation = New cmpLabel(Me.components)
        Me.lblUSTransactionPassword = New cmpLabel(Me.components)
        Me.lblUSMobilePassword = New cmpLabel(Me.components)
        Me.lblUSPassword = New cmpLabel(Me.components)
        Me.lblUSType = New cmpLabel(Me.components)
        Me.lblUSStatus = New cmpLabel(Me.components)
        Me.lblUSLOGINID = New cmpLabel(Me.components)
        Me.lblUSOWNERID = New cmpLabel(Me.components)
        Me.lblUSBrokerId = New cmpLabel(Me.components)
        Me.lblUSID = New cmpLabel(Me.components)
        Me.lblUSMiddleName = New cmpLabel(Me.components)
        Me.lblMandatory1 = New cmpLabel(Me.components)
        Me.tapContractMargin = New cmpTabPage(Me.components)
        Me.ctlListContractMargin = New UserConfiguration.ListContractMargin
        Me.tapMarkToMarket = New cmpTabPage(Me.components)
        Me.ctlListMarkToMarket = New UserConfiguration.ListMarkToMarket
        Me.tapTradingRights = New cmpTabPage(Me.components)
        Me.ctlListTradingRights = New UserConfiguration.ListTradingRights
        Me.tapAddress = New cmpTabPage(Me.components)
        Me.lblMandatory3 = New cmpLabel(Me.components)
        Me.btnCloseAddress1 = New cmpButton(Me.components)
        Me.btnCancelUserAddress = New cmpButton(Me.components)
        Me.txtADROWSTATE = New cmpTextbox(Me.components)
        Me.cboADEntityType = New cmpCombobox(Me.components)
        Me.cboADType = New cmpCombobox(Me.components)
        Me.btnSaveAddress = New cmpButton(Me.components)
        Me.btnEditAddress = New cmpButton(Me.components)
        Me.btnAddAddress = New cmpButton(Me.components)
        Me.txtADFIELD4 = New cmpTextbox(Me.components)
        Me.txtADCreatedBy = New cmpTextbox(Me.components)
        Me.txtADCreatedAt = New cmpTextbox(Me.components)
        Me.txtADFIELD1 = New cmpTextbox(Me.components)
        Me.txtADLastUpdatedAt = New cmpTextbox(Me.components)
        Me.txtADID = New cmpTextbox(Me.components)
        Me.txtADFIELD3 = New cmpTextbox(Me.components)
        Me.txtADFIELD2 = New cmpTextbox(Me.components)
        Me.txtADLastUpdateBy = New cmpTextbox(Me.components)
        Me.txtADEmail = New cmpTextbox(Me.components)
        Me.txtADFaxNumber = New cmpTextbox(Me.components)
        Me.txtADPinCode = New cmpTextbox(Me.components)
        Me.txtADState = New cmpTextbox(Me.components)
        Me.txtADLine3 = New cmpTextbox(Me.components)
        Me.txtADLine1 = New cmpTextbox(Me.components)
        Me.txtADEntityId = New cmpTextbox(Me.components)
        Me.txtADPhoneNumber = New cmpTextbox(Me.components)
        Me.txtADCountry = New cmpTextbox(Me.components)
        Me.txtADCity = New cmpTextbox(Me.components)
        Me.txtADLine2 = New cmpTextbox(Me.components)
        Me.lblADEmail = New cmpLabel(Me.components)
        Me.lblADFaxNumber = New cmpLabel(Me.components)
        Me.lblADPinCode = New cmpLabel(Me.components)
        Me.lblADState = New cmpLabel(Me.components)
        Me.lblADLine3 = New cmpLabel(Me.components)
        Me.lblADLine1 = New cmpLabel(Me.components)
        Me.lblADEntityId = New cmpLabel(Me.components)
        Me.lblADPhoneNumber = New cmpLabel(Me.components)
        Me.lblADCountry = New cmpLabel(Me.components)
        Me.lblADCity = New cmpLabel(Me.components)
        Me.lblADLine2 = New cmpLabel(Me.components)
        Me.lblADEntityType = New cmpLabel(Me.components)
        Me.lblADType = New cmpLabel(Me.components)
        Me.tapRightsLimits = New cmpTabPage(Me.components)
        Me.ctlListRightLimits = New UserConfiguration.ListRightLimits
        Me.tapUserProfiles = New cmpTabPage(Me.components)
        Me.btnCancelUserProfiles = New cmpButton(Me.components)
        Me.btnEditUserProfiles = New cmpButton(Me.components)
        Me.btnSaveUserProfiles = New cmpButton(Me.components)
        Me.tapUserConfiguration = New cmpTabPage(Me.components)
        Me.ctlUserConfigurationDetails = New UserConfiguration.UserConfigurationDetails
        Me.tapAddress1 = New cmpTabPage(Me.components)
        Me.lblMandatory2 = New cmpLabel(Me.components)
        Me.btnCloseAddress = New cmpButton(Me.components)
        Me.lblADEntityId1 = New cmpLabel(Me.components)
        Me.btnCancelUserAddress1 = New cmpButton(Me.components)
        Me.txtADROWSTATE1 = New cmpTextbox(Me.components)
        Me.cboADEntityType1 = New cmpCombobox(Me.components)
        Me.cboADType1 = New cmpCombobox(Me.components)
        Me.btnSaveAddress1 = New cmpButton(Me.components)
        Me.btnEditUserAddress1 = New cmpButton(Me.components)
        Me.btnAddUserAddress1 = New cmpButton(Me.components)
        Me.txtADFIELD41 = New cmpTextbox(Me.components)
        Me.txtADCreatedBy1 = New cmpTextbox(Me.components)
        Me.txtADCreatedAt1 = New cmpTextbox(Me.components)
        Me.txtADFIELD11 = New cmpTextbox(Me.components)
        Me.txtADLastUpdatedAt1 = New cmpTextbox(Me.components)
        Me.txtADID1 = New cmpTextbox(Me.components)
        Me.txtADFIELD31 = New cmpTextbox(Me.components)
        Me.txtADFIELD21 = New cmpTextbox(Me.components)
        Me.txtADLastUpdateBy1 = New cmpTextbox(Me.components)
        Me.txtADEmail1 = New cmpTextbox(Me.components)
        Me.txtADFaxNumber1 = New cmpTextbox(Me.components)
        Me.txtADPinCode1 = New cmpTextbox(Me.components)
        Me.txtADState1 = New cmpTextbox(Me.components)
        Me.txtADLine31 = New cmpTextbox(Me.components)
        Me.txtADLine11 = New cmpTextbox(Me.components)
        Me.txtADEntityId1 = New cmpTextbox(Me.components)
        Me.txtADPhoneNumber1 = New cmpTextbox(Me.components)
        Me.txtADCountry1 = New cmpTextbox(Me.components)
        Me.txtADCity1 = New cmpTextbox(Me.components)
        Me.txtADLine21 = New cmpTextbox(Me.components)
        Me.Label1 = New cmpLabel(Me.components)
        Me.Label2 = New cmpLabel(Me.components)
        Me.Label3 = New cmpLabel(Me.components)
        Me.Label4 = New cmpLabel(Me.components)
        Me.Label5 = New cmpLabel(Me.components)
        Me.Label6 = New cmpLabel(Me.components)
        Me.Label7 = New cmpLabel(Me.components)
        Me.Label8 = New cmpLabel(Me.components)
        Me.Label9 = New cmpLabel(Me.components)
        Me.Label10 = New cmpLabel(Me.components)
        Me.Label11 = New cmpLabel(Me.components)
        Me.Label12 = New cmpLabel(Me.components)
        Me.pnlAllControls = New cmpPanel(Me.components)
        Me.pnlUserSearch.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        Me.tabUserDetails.SuspendLayout()
        Me.tapUser.SuspendLayout()
        Me.grpUSFlags.SuspendLayout()
        Me.tapContractMargin.SuspendLayout()
        Me.tapMarkToMarket.SuspendLayout()
        Me.tapTradingRights.SuspendLayout()
        Me.tapAddress.SuspendLayout()
        Me.tapRightsLimits.SuspendLayout()
        Me.tapUserProfiles.SuspendLayout()
        Me.tapUserConfiguration.SuspendLayout()
        Me.tapAddress1.SuspendLayout()
        Me.pnlAllControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbarStatusStrip
        '
        Me.sbarStatusStrip.Location = New System.Drawing.Point(245, 552)
        Me.sbarStatusStrip.Size = New System.Drawing.Size(687, 22)
        '
        'pnlUserSearch
        '
        Me.pnlUserSearch.AutoScroll = True
        Me.pnlUserSearch.Controls.Add(Me.lstUsers)
        Me.pnlUserSearch.Controls.Add(Me.splUserSearch)
        Me.pnlUserSearch.Controls.Add(Me.pnlFind)
        Me.pnlUserSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlUserSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlUserSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlUserSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlUserSearch.Name = "pnlUserSearch"
        Me.pnlUserSearch.Size = New System.Drawing.Size(245, 574)
        Me.pnlUserSearch.SkipBackColorOverride = True
        Me.pnlUserSearch.SkipForeColorOverride = False
        Me.pnlUserSearch.TabIndex = 0
        '
        'lstUsers
        '
        Me.lstUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstUsers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUsers.FullRowSelect = True
        Me.lstUsers.HideSelection = False
        Me.lstUsers.Location = New System.Drawing.Point(0, 0)
        Me.lstUsers.MultiSelect = False
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(245, 397)
        Me.lstUsers.TabIndex = 3
        Me.lstUsers.View = System.Windows.Forms.View.Details
        '
        'splUserSearch
        '
        Me.splUserSearch.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splUserSearch.Location = New System.Drawing.Point(0, 397)
        Me.splUserSearch.Name = "splUserSearch"
        Me.splUserSearch.Size = New System.Drawing.Size(245, 8)
        Me.splUserSearch.TabIndex = 2
        Me.splUserSearch.TabStop = False
        '
        'pnlFind
        '
        Me.pnlFind.AutoScroll = True
        Me.pnlFind.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFind.Controls.Add(Me.txtOwnerLoginId)
        Me.pnlFind.Controls.Add(Me.lblownerId)
        Me.pnlFind.Controls.Add(Me.lblLogin)
        Me.pnlFind.Controls.Add(Me.lblName)
        Me.pnlFind.Controls.Add(Me.lblStatus)
        Me.pnlFind.Controls.Add(Me.lblAccessControl)
        Me.pnlFind.Controls.Add(Me.cboAccessMode)
        Me.pnlFind.Controls.Add(Me.cboUserStatus)
        Me.pnlFind.Controls.Add(Me.txtLoginId)
        Me.pnlFind.Controls.Add(Me.txtFirstName)
        Me.pnlFind.Controls.Add(Me.btnGetSelectedUser)
        Me.pnlFind.Controls.Add(Me.btnFind)
        Me.pnlFind.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFind.Location = New System.Drawing.Point(0, 405)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(245, 169)
        Me.pnlFind.SkipBackColorOverride = False
        Me.pnlFind.SkipForeColorOverride = False
        Me.pnlFind.TabIndex = 1
        '
        'txtOwnerLoginId
        '
        Me.txtOwnerLoginId.BackColor = System.Drawing.Color.White
        Me.txtOwnerLoginId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOwnerLoginId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtOwnerLoginId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOwnerLoginId.Location = New System.Drawing.Point(120, 101)
        Me.txtOwnerLoginId.Name = "txtOwnerLoginId"
        Me.txtOwnerLoginId.Size = New System.Drawing.Size(109, 20)
        Me.txtOwnerLoginId.TabIndex = 4
        Me.txtOwnerLoginId.Text = ""
        Me.txtOwnerLoginId.Enabled = True
        '
        'lblownerId
        '
        Me.lblownerId.AutoSize = True
        Me.lblownerId.BackColor = System.Drawing.SystemColors.Control
        Me.lblownerId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblownerId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblownerId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblownerId.Location = New System.Drawing.Point(8, 104)
        Me.lblownerId.Name = "lblownerId"
        Me.lblownerId.Size = New System.Drawing.Size(78, 16)
        Me.lblownerId.SkipBackColorOverride = False
        Me.lblownerId.SkipFontOverride = False
        Me.lblownerId.SkipForeColorOverride = False
        Me.lblownerId.TabIndex = 27
        Me.lblownerId.Text = "Owner LoginId"
        '
        'lblLogin
        '
        Me.lblLogin.AutoSize = True
        Me.lblLogin.BackColor = System.Drawing.SystemColors.Control
        Me.lblLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogin.Location = New System.Drawing.Point(8, 32)
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.Size = New System.Drawing.Size(41, 16)
        Me.lblLogin.SkipBackColorOverride = False
        Me.lblLogin.SkipFontOverride = False
        Me.lblLogin.SkipForeColorOverride = False
        Me.lblLogin.TabIndex = 26
        Me.lblLogin.Text = "LoginId"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(8, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 16)
        Me.lblName.SkipBackColorOverride = False
        Me.lblName.SkipFontOverride = False
        Me.lblName.SkipForeColorOverride = False
        Me.lblName.TabIndex = 25
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(8, 80)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(36, 16)
        Me.lblStatus.SkipBackColorOverride = False
        Me.lblStatus.SkipFontOverride = False
        Me.lblStatus.SkipForeColorOverride = False
        Me.lblStatus.TabIndex = 24
        Me.lblStatus.Text = "Status"
        '
        'lblAccessControl
        '
        Me.lblAccessControl.AutoSize = True
        Me.lblAccessControl.BackColor = System.Drawing.SystemColors.Control
        Me.lblAccessControl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAccessControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblAccessControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAccessControl.Location = New System.Drawing.Point(8, 56)
        Me.lblAccessControl.Name = "lblAccessControl"
        Me.lblAccessControl.Size = New System.Drawing.Size(99, 16)
        Me.lblAccessControl.SkipBackColorOverride = False
        Me.lblAccessControl.SkipFontOverride = False
        Me.lblAccessControl.SkipForeColorOverride = False
        Me.lblAccessControl.TabIndex = 23
        Me.lblAccessControl.Text = "User Access Mode"
        '
        'cboAccessMode
        '
        Me.cboAccessMode.BackColor = System.Drawing.Color.White
        Me.cboAccessMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboAccessMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboAccessMode.Items.AddRange(New Object() {"ALL", "LDB", "NON LDB"})
        Me.cboAccessMode.Location = New System.Drawing.Point(120, 54)
        Me.cboAccessMode.Name = "cboAccessMode"
        Me.cboAccessMode.Size = New System.Drawing.Size(109, 21)
        Me.cboAccessMode.TabIndex = 2
        '
        'cboUserStatus
        '
        Me.cboUserStatus.BackColor = System.Drawing.Color.White
        Me.cboUserStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboUserStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboUserStatus.Items.AddRange(New Object() {"Active", "InActive", "Suspended"})
        Me.cboUserStatus.Location = New System.Drawing.Point(120, 77)
        Me.cboUserStatus.Name = "cboUserStatus"
        Me.cboUserStatus.Size = New System.Drawing.Size(109, 21)
        Me.cboUserStatus.TabIndex = 3
        '
        'txtLoginId
        '
        Me.txtLoginId.BackColor = System.Drawing.Color.White
        Me.txtLoginId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoginId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtLoginId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtLoginId.Location = New System.Drawing.Point(120, 31)
        Me.txtLoginId.Name = "txtLoginId"
        Me.txtLoginId.Size = New System.Drawing.Size(109, 20)
        Me.txtLoginId.TabIndex = 1
        Me.txtLoginId.Text = ""
        '
        'txtFirstName
        '
        Me.txtFirstName.BackColor = System.Drawing.Color.White
        Me.txtFirstName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtFirstName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFirstName.Location = New System.Drawing.Point(120, 8)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(109, 20)
        Me.txtFirstName.TabIndex = 0
        Me.txtFirstName.Text = ""
        '
        'btnGetSelectedUser
        '
        Me.btnGetSelectedUser.ChangeBackGroundImageAtRunTime = False
        Me.btnGetSelectedUser.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGetSelectedUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnGetSelectedUser.Location = New System.Drawing.Point(114, 136)
        Me.btnGetSelectedUser.Name = "btnGetSelectedUser"
        Me.btnGetSelectedUser.OverrideForeColor = False
        Me.btnGetSelectedUser.Size = New System.Drawing.Size(104, 20)
        Me.btnGetSelectedUser.TabIndex = 6
        Me.btnGetSelectedUser.Text = "&Get User Detail"
        '
        'btnFind
        '
        Me.btnFind.ChangeBackGroundImageAtRunTime = False
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnFind.Location = New System.Drawing.Point(26, 136)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.OverrideForeColor = False
        Me.btnFind.Size = New System.Drawing.Size(68, 20)
        Me.btnFind.TabIndex = 5
        Me.btnFind.Text = "&Find"
        '
        'tabUserDetails
        '
        Me.tabUserDetails.BackColor = System.Drawing.SystemColors.Control
        Me.tabUserDetails.Controls.Add(Me.tapUser)
        Me.tabUserDetails.Controls.Add(Me.tapContractMargin)
        Me.tabUserDetails.Controls.Add(Me.tapMarkToMarket)
        Me.tabUserDetails.Controls.Add(Me.tapTradingRights)
        Me.tabUserDetails.Controls.Add(Me.tapAddress)
        Me.tabUserDetails.Controls.Add(Me.tapRightsLimits)
        Me.tabUserDetails.Controls.Add(Me.tapUserProfiles)
        Me.tabUserDetails.Controls.Add(Me.tapUserConfiguration)
        Me.tabUserDetails.Controls.Add(Me.tapAddress1)
        Me.tabUserDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabUserDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tabUserDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabUserDetails.Location = New System.Drawing.Point(0, 0)
        Me.tabUserDetails.Name = "tabUserDetails"
        Me.tabUserDetails.SelectedIndex = 0
        Me.tabUserDetails.Size = New System.Drawing.Size(747, 552)
        Me.tabUserDetails.TabIndex = 1
        '
        'tapUser
        '
        Me.tapUser.AutoScroll = True
        Me.tapUser.BackColor = System.Drawing.SystemColors.Control
        Me.tapUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tapUser.Controls.Add(Me.txtTrdCode)
        Me.tapUser.Controls.Add(Me.txtUSFIELD3)
        Me.tapUser.Controls.Add(Me.lblUSFIELD4)
        Me.tapUser.Controls.Add(Me.btnSetDefaultMW)
        Me.tapUser.Controls.Add(Me.btnClose)
        Me.tapUser.Controls.Add(Me.txtUSOWNERLOGINID)
        Me.tapUser.Controls.Add(Me.lblOwnerLoginId)
        Me.tapUser.Controls.Add(Me.btnSearchUser)
        Me.tapUser.Controls.Add(Me.btnCancel)
        Me.tapUser.Controls.Add(Me.grpUSFlags)
        Me.tapUser.Controls.Add(Me.cboUSType)
        Me.tapUser.Controls.Add(Me.cboUSStatus)
        Me.tapUser.Controls.Add(Me.btnEditUser)
        Me.tapUser.Controls.Add(Me.btnSaveUser)
        Me.tapUser.Controls.Add(Me.btnAddUser)
        Me.tapUser.Controls.Add(Me.dtpUSFIELD2)
        Me.tapUser.Controls.Add(Me.dtpUSLastUpdatedAt)
        Me.tapUser.Controls.Add(Me.dtpUSCreatedAt)
        Me.tapUser.Controls.Add(Me.txtUSROWSTATE)
        Me.tapUser.Controls.Add(Me.txtUSFIELD4)
        Me.tapUser.Controls.Add(Me.txtUSFIELD1)
        Me.tapUser.Controls.Add(Me.txtUSLastUpdatedBy)
        Me.tapUser.Controls.Add(Me.txtUSCreatedBy)
        Me.tapUser.Controls.Add(Me.txtUSBackOfficeId)
        Me.tapUser.Controls.Add(Me.txtUSEmail)
        Me.tapUser.Controls.Add(Me.txtUSMobileNumber)
        Me.tapUser.Controls.Add(Me.txtUSLastName)
        Me.tapUser.Controls.Add(Me.txtUSMiddleName)
        Me.tapUser.Controls.Add(Me.txtUSFirstName)
        Me.tapUser.Controls.Add(Me.txtUSSalutation)
        Me.tapUser.Controls.Add(Me.txtUSTransactionPassword)
        Me.tapUser.Controls.Add(Me.txtUSMobilePassword)
        Me.tapUser.Controls.Add(Me.txtUSPassword)
        Me.tapUser.Controls.Add(Me.txtUSLOGINID)
        Me.tapUser.Controls.Add(Me.txtUSOWNERID)
        Me.tapUser.Controls.Add(Me.txtUSBrokerId)
        Me.tapUser.Controls.Add(Me.txtUSID)
        Me.tapUser.Controls.Add(Me.lblUSROWSTATE)
        Me.tapUser.Controls.Add(Me.lblUSFIELD3)
        Me.tapUser.Controls.Add(Me.lblUSFIELD2)
        Me.tapUser.Controls.Add(Me.lblUSFIELD1)
        Me.tapUser.Controls.Add(Me.lblUSLastUpdatedAt)
        Me.tapUser.Controls.Add(Me.lblUSLastUpdatedBy)
        Me.tapUser.Controls.Add(Me.lblUSCreatedAt)
        Me.tapUser.Controls.Add(Me.lblUSCreatedBy)
        Me.tapUser.Controls.Add(Me.lblUSBackOfficeId)
        Me.tapUser.Controls.Add(Me.lblUSEmail)
        Me.tapUser.Controls.Add(Me.lblUSMobileNumber)
        Me.tapUser.Controls.Add(Me.lblUSLastName)
        Me.tapUser.Controls.Add(Me.lblLoginId)
        Me.tapUser.Controls.Add(Me.lblUSSalutation)
        Me.tapUser.Controls.Add(Me.lblUSTransactionPassword)
        Me.tapUser.Controls.Add(Me.lblUSMobilePassword)
        Me.tapUser.Controls.Add(Me.lblUSPassword)
        Me.tapUser.Controls.Add(Me.lblUSType)
        Me.tapUser.Controls.Add(Me.lblUSStatus)
        Me.tapUser.Controls.Add(Me.lblUSLOGINID)
        Me.tapUser.Controls.Add(Me.lblUSOWNERID)
        Me.tapUser.Controls.Add(Me.lblUSBrokerId)
        Me.tapUser.Controls.Add(Me.lblUSID)
        Me.tapUser.Controls.Add(Me.lblUSMiddleName)
        Me.tapUser.Controls.Add(Me.lblMandatory1)
        Me.tapUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tapUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tapUser.Location = New System.Drawing.Point(4, 25)
        Me.tapUser.MyText = "User Info "
        Me.tapUser.Name = "tapUser"
        Me.tapUser.ShowCloseButton = False
        Me.tapUser.Size = New System.Drawing.Size(739, 523)
        Me.tapUser.TabIndex = 0
        Me.tapUser.Text = "User Info "
        '
        'txtTrdCode
        '
        Me.txtTrdCode.BackColor = System.Drawing.Color.White
        Me.txtTrdCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTrdCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtTrdCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtTrdCode.Location = New System.Drawing.Point(230, 64)
        Me.txtTrdCode.Name = "txtTrdCode"
        Me.txtTrdCode.Size = New System.Drawing.Size(72, 20)
        Me.txtTrdCode.TabIndex = 120
        Me.txtTrdCode.Text = ""
        Me.txtTrdCode.Visible = False
        '
        'txtUSFIELD3
        '
        Me.txtUSFIELD3.BackColor = System.Drawing.Color.White
        Me.txtUSFIELD3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUSFIELD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtUSFIELD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtUSFIELD3.Location = New System.Drawing.Point(128, 376)
        Me.txtUSFIELD3.Name = "txtUSFIELD3"
        Me.txtUSFIELD3.TabIndex = ROW_COUNT
        Me.txtUSFIELD3.Text = ""
        Me.txtUSFIELD3.Visible = False
        '
        'lblUSFIELD4
        '
        Me.lblUSFIELD4.AutoSize = True
        Me.lblUSFIELD4.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSFIELD4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSFIELD4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSFIELD4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSFIELD4.Location = New System.Drawing.Point(8, 352)
        Me.lblUSFIELD4.Name = "lblUSFIELD4"
        Me.lblUSFIELD4.Size = New System.Drawing.Size(92, 16)
        Me.lblUSFIELD4.SkipBackColorOverride = False
        Me.lblUSFIELD4.SkipFontOverride = False
        Me.lblUSFIELD4.SkipForeColorOverride = False
        Me.lblUSFIELD4.TabIndex = 119
        Me.lblUSFIELD4.Text = "PanCard Number"
        '
        'btnSetDefaultMW
        '
        Me.btnSetDefaultMW.ChangeBackGroundImageAtRunTime = False
        Me.btnSetDefaultMW.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSetDefaultMW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetDefaultMW.Location = New System.Drawing.Point(292, 496)
        Me.btnSetDefaultMW.Name = "btnSetDefaultMW"
        Me.btnSetDefaultMW.OverrideForeColor = False
        Me.btnSetDefaultMW.Size = New System.Drawing.Size(164, 24)
        Me.btnSetDefaultMW.TabIndex = 118
        Me.btnSetDefaultMW.Text = "Set Default MarketWatch"
        '
        'btnClose
        '
        Me.btnClose.ChangeBackGroundImageAtRunTime = False
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnClose.Location = New System.Drawing.Point(444, 472)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.OverrideForeColor = False
        Me.btnClose.Size = New System.Drawing.Size(60, 20)
        Me.btnClose.TabIndex = 116
        Me.btnClose.Text = "&Close"
        '
        'txtUSOWNERLOGINID
        '
        Me.txtUSOWNERLOGINID.BackColor = System.Drawing.Color.White
        Me.txtUSOWNERLOGINID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUSOWNERLOGINID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtUSOWNERLOGINID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtUSOWNERLOGINID.Location = New System.Drawing.Point(128, 40)
        Me.txtUSOWNERLOGINID.Name = "txtUSOWNERLOGINID"
        Me.txtUSOWNERLOGINID.TabIndex = 3
        Me.txtUSOWNERLOGINID.Text = ""
        Me.txtUSOWNERLOGINID.Enabled = False
        '
        'lblOwnerLoginId
        '
        Me.lblOwnerLoginId.AutoSize = True
        Me.lblOwnerLoginId.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerLoginId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblOwnerLoginId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblOwnerLoginId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerLoginId.Location = New System.Drawing.Point(8, 40)
        Me.lblOwnerLoginId.Name = "lblOwnerLoginId"
        Me.lblOwnerLoginId.Size = New System.Drawing.Size(85, 16)
        Me.lblOwnerLoginId.SkipBackColorOverride = False
        Me.lblOwnerLoginId.SkipFontOverride = False
        Me.lblOwnerLoginId.SkipForeColorOverride = False
        Me.lblOwnerLoginId.TabIndex = 115
        Me.lblOwnerLoginId.Text = "* Owner LoginId"
        '
        'btnSearchUser
        '
        Me.btnSearchUser.ChangeBackGroundImageAtRunTime = False
        Me.btnSearchUser.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSearchUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSearchUser.Location = New System.Drawing.Point(232, 42)
        Me.btnSearchUser.Name = "btnSearchUser"
        Me.btnSearchUser.OverrideForeColor = False
        Me.btnSearchUser.Size = New System.Drawing.Size(23, 15)
        Me.btnSearchUser.TabIndex = 114
        Me.btnSearchUser.Text = "+"
        '
        'btnCancel
        '
        Me.btnCancel.ChangeBackGroundImageAtRunTime = False
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(380, 472)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.OverrideForeColor = False
        Me.btnCancel.Size = New System.Drawing.Size(60, 20)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "&Cancel"
        '
        'grpUSFlags
        '
        Me.grpUSFlags.BackColor = System.Drawing.SystemColors.Control
        Me.grpUSFlags.Controls.Add(Me.chkAllowBTST)
        Me.grpUSFlags.Controls.Add(Me.chkCheckGroupMargin)
        Me.grpUSFlags.Controls.Add(Me.chkInstitutionClient)
        Me.grpUSFlags.Controls.Add(Me.chkDontCheckDepositForUser)
        Me.grpUSFlags.Controls.Add(Me.chkAllowTradeModify)
        Me.grpUSFlags.Controls.Add(Me.chkUseSpanExposure)
        Me.grpUSFlags.Controls.Add(Me.chkUseSpanMargin)
        Me.grpUSFlags.Controls.Add(Me.chkBlockTradingOnMTMCutOff)
        Me.grpUSFlags.Controls.Add(Me.chkEnforceTradingRights)
        Me.grpUSFlags.Controls.Add(Me.chkAllowFetchFromServer)
        Me.grpUSFlags.Controls.Add(Me.chkEnableLDB)
        Me.grpUSFlags.Controls.Add(Me.chkSendAllData)
        Me.grpUSFlags.Controls.Add(Me.chkExpireMobilePassword)
        Me.grpUSFlags.Controls.Add(Me.chkExpireTransactionPassword)
        Me.grpUSFlags.Controls.Add(Me.chkExpirePassword)
        Me.grpUSFlags.Controls.Add(Me.chkLoginWeb)
        Me.grpUSFlags.Controls.Add(Me.chkMobileCredit)
        Me.grpUSFlags.Controls.Add(Me.chkAllowCredit)
        Me.grpUSFlags.Controls.Add(Me.chkChangeTransactionalPassword)
        Me.grpUSFlags.Controls.Add(Me.chkSpeculativeUser)
        Me.grpUSFlags.Controls.Add(Me.chkChangePassword)
        Me.grpUSFlags.Controls.Add(Me.chkExceedLimits)
        Me.grpUSFlags.Controls.Add(Me.chkLoginMobile)
        Me.grpUSFlags.Controls.Add(Me.chkOrderApproval)
        Me.grpUSFlags.Controls.Add(Me.chkLoginThickClient)
        Me.grpUSFlags.Controls.Add(Me.chkSeperateDepost)
        Me.grpUSFlags.Controls.Add(Me.chkProClient)
        Me.grpUSFlags.Controls.Add(Me.chkInstitutional)
        Me.grpUSFlags.Controls.Add(Me.chkUseVarMargin)
        Me.grpUSFlags.Controls.Add(Me.chkUseUserMargin)
        Me.grpUSFlags.Controls.Add(Me.chkUseHighestMargin)
        Me.grpUSFlags.Controls.Add(Me.chkAutoSquareOff)
        Me.grpUSFlags.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpUSFlags.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grpUSFlags.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpUSFlags.Location = New System.Drawing.Point(304, 8)
        Me.grpUSFlags.Name = "grpUSFlags"
        Me.grpUSFlags.Size = New System.Drawing.Size(432, 456)
        Me.grpUSFlags.SkipBackColorOverride = False
        Me.grpUSFlags.SkipFontOverride = False
        Me.grpUSFlags.SkipForeColorOverride = False
        Me.grpUSFlags.TabIndex = 18
        Me.grpUSFlags.TabStop = False
        Me.grpUSFlags.Text = "  Permissions"
        '
        'chkAllowBTST
        '
        Me.chkAllowBTST.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllowBTST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkAllowBTST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowBTST.Location = New System.Drawing.Point(8, 136)
        Me.chkAllowBTST.Name = "chkAllowBTST"
        Me.chkAllowBTST.Size = New System.Drawing.Size(128, 16)
        Me.chkAllowBTST.SkipBackColorOverride = False
        Me.chkAllowBTST.SkipFontOverride = False
        Me.chkAllowBTST.SkipForeColorOverride = False
        Me.chkAllowBTST.TabIndex = 31
        Me.chkAllowBTST.Text = "Allow BTST"
        '
        'chkCheckGroupMargin
        '
        Me.chkCheckGroupMargin.BackColor = System.Drawing.SystemColors.Control
        Me.chkCheckGroupMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkCheckGroupMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheckGroupMargin.Location = New System.Drawing.Point(8, 296)
        Me.chkCheckGroupMargin.Name = "chkCheckGroupMargin"
        Me.chkCheckGroupMargin.Size = New System.Drawing.Size(136, 16)
        Me.chkCheckGroupMargin.SkipBackColorOverride = False
        Me.chkCheckGroupMargin.SkipFontOverride = False
        Me.chkCheckGroupMargin.SkipForeColorOverride = False
        Me.chkCheckGroupMargin.TabIndex = 5
        Me.chkCheckGroupMargin.Text = "Check Group Margin"
        '
        'chkInstitutionClient
        '
        Me.chkInstitutionClient.BackColor = System.Drawing.SystemColors.Control
        Me.chkInstitutionClient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkInstitutionClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInstitutionClient.Location = New System.Drawing.Point(200, 208)
        Me.chkInstitutionClient.Name = "chkInstitutionClient"
        Me.chkInstitutionClient.Size = New System.Drawing.Size(152, 16)
        Me.chkInstitutionClient.SkipBackColorOverride = False
        Me.chkInstitutionClient.SkipFontOverride = False
        Me.chkInstitutionClient.SkipForeColorOverride = False
        Me.chkInstitutionClient.TabIndex = 30
        Me.chkInstitutionClient.Text = "Institutional Client"
        Me.chkInstitutionClient.Visible = False
        '
        'chkDontCheckDepositForUser
        '
        Me.chkDontCheckDepositForUser.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontCheckDepositForUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkDontCheckDepositForUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontCheckDepositForUser.Location = New System.Drawing.Point(200, 368)
        Me.chkDontCheckDepositForUser.Name = "chkDontCheckDepositForUser"
        Me.chkDontCheckDepositForUser.Size = New System.Drawing.Size(184, 16)
        Me.chkDontCheckDepositForUser.SkipBackColorOverride = False
        Me.chkDontCheckDepositForUser.SkipFontOverride = False
        Me.chkDontCheckDepositForUser.SkipForeColorOverride = False
        Me.chkDontCheckDepositForUser.TabIndex = 18
        Me.chkDontCheckDepositForUser.Text = "Dont Check Deposit For User"
        '
        'chkAllowTradeModify
        '
        Me.chkAllowTradeModify.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllowTradeModify.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkAllowTradeModify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowTradeModify.Location = New System.Drawing.Point(8, 112)
        Me.chkAllowTradeModify.Name = "chkAllowTradeModify"
        Me.chkAllowTradeModify.Size = New System.Drawing.Size(128, 16)
        Me.chkAllowTradeModify.SkipBackColorOverride = False
        Me.chkAllowTradeModify.SkipFontOverride = False
        Me.chkAllowTradeModify.SkipForeColorOverride = False
        Me.chkAllowTradeModify.TabIndex = ROW_COUNT
        Me.chkAllowTradeModify.Text = "Allow Trade Modify"
        '
        'chkUseSpanExposure
        '
        Me.chkUseSpanExposure.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseSpanExposure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkUseSpanExposure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseSpanExposure.Location = New System.Drawing.Point(8, 416)
        Me.chkUseSpanExposure.Name = "chkUseSpanExposure"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

#End Region

End Class
