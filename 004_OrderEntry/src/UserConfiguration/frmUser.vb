Imports GUI
Partial Public Class frmUser
    Inherits GUI.cmpForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        '
        'lblUSCreatedBy
        '
        Me.lblUSCreatedBy.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSCreatedBy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSCreatedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSCreatedBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSCreatedBy.Location = New System.Drawing.Point(32, 481)
        Me.lblUSCreatedBy.Name = "lblUSCreatedBy"
        Me.lblUSCreatedBy.Size = New System.Drawing.Size(58, 16)
        Me.lblUSCreatedBy.SkipBackColorOverride = False
        Me.lblUSCreatedBy.SkipFontOverride = False
        Me.lblUSCreatedBy.SkipForeColorOverride = False
        Me.lblUSCreatedBy.TabIndex = 72
        Me.lblUSCreatedBy.Text = "CreatedBy"
        Me.lblUSCreatedBy.Visible = False
        '
        'lblUSBackOfficeId
        '
        Me.lblUSBackOfficeId.AutoSize = True
        Me.lblUSBackOfficeId.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSBackOfficeId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSBackOfficeId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSBackOfficeId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSBackOfficeId.Location = New System.Drawing.Point(8, 400)
        Me.lblUSBackOfficeId.Name = "lblUSBackOfficeId"
        Me.lblUSBackOfficeId.Size = New System.Drawing.Size(76, 16)
        Me.lblUSBackOfficeId.SkipBackColorOverride = False
        Me.lblUSBackOfficeId.SkipFontOverride = False
        Me.lblUSBackOfficeId.SkipForeColorOverride = False
        Me.lblUSBackOfficeId.TabIndex = 71
        Me.lblUSBackOfficeId.Text = "* BackOfficeId"
        Me.lblUSBackOfficeId.Visible = False
        '
        'lblUSEmail
        '
        Me.lblUSEmail.AutoSize = True
        Me.lblUSEmail.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSEmail.Location = New System.Drawing.Point(8, 304)
        Me.lblUSEmail.Name = "lblUSEmail"
        Me.lblUSEmail.Size = New System.Drawing.Size(39, 16)
        Me.lblUSEmail.SkipBackColorOverride = False
        Me.lblUSEmail.SkipFontOverride = False
        Me.lblUSEmail.SkipForeColorOverride = False
        Me.lblUSEmail.TabIndex = 70
        Me.lblUSEmail.Text = "  Email"
        '
        'lblUSMobileNumber
        '
        Me.lblUSMobileNumber.AutoSize = True
        Me.lblUSMobileNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSMobileNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSMobileNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSMobileNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSMobileNumber.Location = New System.Drawing.Point(8, 280)
        Me.lblUSMobileNumber.Name = "lblUSMobileNumber"
        Me.lblUSMobileNumber.Size = New System.Drawing.Size(84, 16)
        Me.lblUSMobileNumber.SkipBackColorOverride = False
        Me.lblUSMobileNumber.SkipFontOverride = False
        Me.lblUSMobileNumber.SkipForeColorOverride = False
        Me.lblUSMobileNumber.TabIndex = 69
        Me.lblUSMobileNumber.Text = "  MobileNumber"
        '
        'lblUSLastName
        '
        Me.lblUSLastName.AutoSize = True
        Me.lblUSLastName.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSLastName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSLastName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSLastName.Location = New System.Drawing.Point(8, 256)
        Me.lblUSLastName.Name = "lblUSLastName"
        Me.lblUSLastName.Size = New System.Drawing.Size(62, 16)
        Me.lblUSLastName.SkipBackColorOverride = False
        Me.lblUSLastName.SkipFontOverride = False
        Me.lblUSLastName.SkipForeColorOverride = False
        Me.lblUSLastName.TabIndex = 68
        Me.lblUSLastName.Text = "  LastName"
        '
        'lblLoginId
        '
        Me.lblLoginId.AutoSize = True
        Me.lblLoginId.BackColor = System.Drawing.SystemColors.Control
        Me.lblLoginId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLoginId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLoginId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoginId.Location = New System.Drawing.Point(8, 208)
        Me.lblLoginId.Name = "lblLoginId"
        Me.lblLoginId.Size = New System.Drawing.Size(64, 16)
        Me.lblLoginId.SkipBackColorOverride = False
        Me.lblLoginId.SkipFontOverride = False
        Me.lblLoginId.SkipForeColorOverride = False
        Me.lblLoginId.TabIndex = 67
        Me.lblLoginId.Text = "* FirstName"
        '
        'lblUSSalutation
        '
        Me.lblUSSalutation.AutoSize = True
        Me.lblUSSalutation.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSSalutation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSSalutation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSSalutation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSSalutation.Location = New System.Drawing.Point(8, 328)
        Me.lblUSSalutation.Name = "lblUSSalutation"
        Me.lblUSSalutation.Size = New System.Drawing.Size(61, 16)
        Me.lblUSSalutation.SkipBackColorOverride = False
        Me.lblUSSalutation.SkipFontOverride = False
        Me.lblUSSalutation.SkipForeColorOverride = False
        Me.lblUSSalutation.TabIndex = 66
        Me.lblUSSalutation.Text = "  Salutation"
        '
        'lblUSTransactionPassword
        '
        Me.lblUSTransactionPassword.AutoSize = True
        Me.lblUSTransactionPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSTransactionPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSTransactionPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSTransactionPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSTransactionPassword.Location = New System.Drawing.Point(8, 184)
        Me.lblUSTransactionPassword.Name = "lblUSTransactionPassword"
        Me.lblUSTransactionPassword.Size = New System.Drawing.Size(121, 16)
        Me.lblUSTransactionPassword.SkipBackColorOverride = False
        Me.lblUSTransactionPassword.SkipFontOverride = False
        Me.lblUSTransactionPassword.SkipForeColorOverride = False
        Me.lblUSTransactionPassword.TabIndex = 64
        Me.lblUSTransactionPassword.Text = "* TransactionPassword"
        '
        'lblUSMobilePassword
        '
        Me.lblUSMobilePassword.AutoSize = True
        Me.lblUSMobilePassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSMobilePassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSMobilePassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSMobilePassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSMobilePassword.Location = New System.Drawing.Point(8, 160)
        Me.lblUSMobilePassword.Name = "lblUSMobilePassword"
        Me.lblUSMobilePassword.Size = New System.Drawing.Size(95, 16)
        Me.lblUSMobilePassword.SkipBackColorOverride = False
        Me.lblUSMobilePassword.SkipFontOverride = False
        Me.lblUSMobilePassword.SkipForeColorOverride = False
        Me.lblUSMobilePassword.TabIndex = 63
        Me.lblUSMobilePassword.Text = "* MobilePassword"
        '
        'lblUSPassword
        '
        Me.lblUSPassword.AutoSize = True
        Me.lblUSPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSPassword.Location = New System.Drawing.Point(8, 136)
        Me.lblUSPassword.Name = "lblUSPassword"
        Me.lblUSPassword.Size = New System.Drawing.Size(61, 16)
        Me.lblUSPassword.SkipBackColorOverride = False
        Me.lblUSPassword.SkipFontOverride = False
        Me.lblUSPassword.SkipForeColorOverride = False
        Me.lblUSPassword.TabIndex = 62
        Me.lblUSPassword.Text = "* Password"
        '
        'lblUSType
        '
        Me.lblUSType.AutoSize = True
        Me.lblUSType.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSType.Location = New System.Drawing.Point(8, 112)
        Me.lblUSType.Name = "lblUSType"
        Me.lblUSType.Size = New System.Drawing.Size(37, 16)
        Me.lblUSType.SkipBackColorOverride = False
        Me.lblUSType.SkipFontOverride = False
        Me.lblUSType.SkipForeColorOverride = False
        Me.lblUSType.TabIndex = 61
        Me.lblUSType.Text = "* Type"
        '
        'lblUSStatus
        '
        Me.lblUSStatus.AutoSize = True
        Me.lblUSStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSStatus.Location = New System.Drawing.Point(8, 88)
        Me.lblUSStatus.Name = "lblUSStatus"
        Me.lblUSStatus.Size = New System.Drawing.Size(44, 16)
        Me.lblUSStatus.SkipBackColorOverride = False
        Me.lblUSStatus.SkipFontOverride = False
        Me.lblUSStatus.SkipForeColorOverride = False
        Me.lblUSStatus.TabIndex = 60
        Me.lblUSStatus.Text = "* Status"
        '
        'lblUSLOGINID
        '
        Me.lblUSLOGINID.AutoSize = True
        Me.lblUSLOGINID.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSLOGINID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSLOGINID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSLOGINID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSLOGINID.Location = New System.Drawing.Point(8, 64)
        Me.lblUSLOGINID.Name = "lblUSLOGINID"
        Me.lblUSLOGINID.Size = New System.Drawing.Size(76, 16)
        Me.lblUSLOGINID.SkipBackColorOverride = False
        Me.lblUSLOGINID.SkipFontOverride = False
        Me.lblUSLOGINID.SkipForeColorOverride = False
        Me.lblUSLOGINID.TabIndex = 59
        Me.lblUSLOGINID.Text = "* User LoginId"
        '
        'lblUSOWNERID
        '
        Me.lblUSOWNERID.AutoSize = True
        Me.lblUSOWNERID.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSOWNERID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSOWNERID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSOWNERID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSOWNERID.Location = New System.Drawing.Point(8, 16)
        Me.lblUSOWNERID.Name = "lblUSOWNERID"
        Me.lblUSOWNERID.Size = New System.Drawing.Size(57, 16)
        Me.lblUSOWNERID.SkipBackColorOverride = False
        Me.lblUSOWNERID.SkipFontOverride = False
        Me.lblUSOWNERID.SkipForeColorOverride = False
        Me.lblUSOWNERID.TabIndex = 58
        Me.lblUSOWNERID.Text = "* Owner Id"
        Me.lblUSOWNERID.Visible = False
        '
        'lblUSBrokerId
        '
        Me.lblUSBrokerId.AutoSize = True
        Me.lblUSBrokerId.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSBrokerId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSBrokerId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSBrokerId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSBrokerId.Location = New System.Drawing.Point(32, 480)
        Me.lblUSBrokerId.Name = "lblUSBrokerId"
        Me.lblUSBrokerId.Size = New System.Drawing.Size(47, 16)
        Me.lblUSBrokerId.SkipBackColorOverride = False
        Me.lblUSBrokerId.SkipFontOverride = False
        Me.lblUSBrokerId.SkipForeColorOverride = False
        Me.lblUSBrokerId.TabIndex = 57
        Me.lblUSBrokerId.Text = "BrokerId"
        Me.lblUSBrokerId.Visible = False
        '
        'lblUSID
        '
        Me.lblUSID.AutoSize = True
        Me.lblUSID.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSID.Location = New System.Drawing.Point(32, 456)
        Me.lblUSID.Name = "lblUSID"
        Me.lblUSID.Size = New System.Drawing.Size(15, 16)
        Me.lblUSID.SkipBackColorOverride = False
        Me.lblUSID.SkipFontOverride = False
        Me.lblUSID.SkipForeColorOverride = False
        Me.lblUSID.TabIndex = 56
        Me.lblUSID.Text = "ID"
        Me.lblUSID.Visible = False
        '
        'lblUSMiddleName
        '
        Me.lblUSMiddleName.AutoSize = True
        Me.lblUSMiddleName.BackColor = System.Drawing.SystemColors.Control
        Me.lblUSMiddleName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUSMiddleName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUSMiddleName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUSMiddleName.Location = New System.Drawing.Point(8, 232)
        Me.lblUSMiddleName.Name = "lblUSMiddleName"
        Me.lblUSMiddleName.Size = New System.Drawing.Size(74, 16)
        Me.lblUSMiddleName.SkipBackColorOverride = False
        Me.lblUSMiddleName.SkipFontOverride = False
        Me.lblUSMiddleName.SkipForeColorOverride = False
        Me.lblUSMiddleName.TabIndex = 55
        Me.lblUSMiddleName.Text = "  MiddleName"
        '
        'lblMandatory1
        '
        Me.lblMandatory1.AutoSize = True
        Me.lblMandatory1.BackColor = System.Drawing.SystemColors.Control
        Me.lblMandatory1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMandatory1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMandatory1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMandatory1.Location = New System.Drawing.Point(8, 432)
        Me.lblMandatory1.Name = "lblMandatory1"
        Me.lblMandatory1.Size = New System.Drawing.Size(159, 16)
        Me.lblMandatory1.SkipBackColorOverride = False
        Me.lblMandatory1.SkipFontOverride = False
        Me.lblMandatory1.SkipForeColorOverride = False
        Me.lblMandatory1.TabIndex = 117
        Me.lblMandatory1.Text = "* Represents Mandatory Fields"
        '
        'tapContractMargin
        '
        Me.tapContractMargin.BackColor = System.Drawing.SystemColors.Control
        Me.tapContractMargin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tapContractMargin.Controls.Add(Me.ctlListContractMargin)
        Me.tapContractMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tapContractMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tapContractMargin.Location = New System.Drawing.Point(4, 25)
        Me.tapContractMargin.MyText = "Contract Margin "
        Me.tapContractMargin.Name = "tapContractMargin"
        Me.tapContractMargin.ShowCloseButton = False
        Me.tapContractMargin.Size = New System.Drawing.Size(771, 523)
        Me.tapContractMargin.TabIndex = 3
        Me.tapContractMargin.Text = "Contract Margin "
        '
        'ctlListContractMargin
        '
        Me.ctlListContractMargin.BackColor = System.Drawing.SystemColors.Control
        Me.ctlListContractMargin.BackofficeId = Nothing
        Me.ctlListContractMargin.CalledForm = Nothing
        Me.ctlListContractMargin.ContractMargin = Nothing
        Me.ctlListContractMargin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlListContractMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ctlListContractMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlListContractMargin.IsMdiChild = False
        Me.ctlListContractMargin.Location = New System.Drawing.Point(0, 0)
        Me.ctlListContractMargin.LoginId = Nothing
        Me.ctlListContractMargin.MakeSearchPnlDockable = True
        Me.ctlListContractMargin.Name = "ctlListContractMargin"
        Me.ctlListContractMargin.ProfileId = Nothing
        Me.ctlListContractMargin.ProfileName = Nothing
        Me.ctlListContractMargin.ProfileVisible = False
        Me.ctlListContractMargin.ShowContractMargin = False
        Me.ctlListContractMargin.Size = New System.Drawing.Size(771, 523)
        Me.ctlListContractMargin.SkipOverride = False
        Me.ctlListContractMargin.TabIndex = 0
        Me.ctlListContractMargin.UseAcceptButton = False
        Me.ctlListContractMargin.UseCancelButton = False
        '
        'tapMarkToMarket
        '
        Me.tapMarkToMarket.BackColor = System.Drawing.SystemColors.Control
        Me.tapMarkToMarket.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tapMarkToMarket.Controls.Add(Me.ctlListMarkToMarket)
        Me.tapMarkToMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tapMarkToMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tapMarkToMarket.Location = New System.Drawing.Point(4, 25)
        Me.tapMarkToMarket.MyText = "Mark To Market "
        Me.tapMarkToMarket.Name = "tapMarkToMarket"
        Me.tapMarkToMarket.ShowCloseButton = False
        Me.tapMarkToMarket.Size = New System.Drawing.Size(771, 523)
        Me.tapMarkToMarket.TabIndex = 6
        Me.tapMarkToMarket.Text = "Mark To Market "
        '
        'ctlListMarkToMarket
        '
        Me.ctlListMarkToMarket.BackColor = System.Drawing.SystemColors.Control
        Me.ctlListMarkToMarket.BackofficeId = Nothing
        Me.ctlListMarkToMarket.CalledForm = Nothing
        Me.ctlListMarkToMarket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlListMarkToMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ctlListMarkToMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlListMarkToMarket.IsMdiChild = False
        Me.ctlListMarkToMarket.Location = New System.Drawing.Point(0, 0)
        Me.ctlListMarkToMarket.LoginId = Nothing
        Me.ctlListMarkToMarket.MarkToMarket = Nothing
        Me.ctlListMarkToMarket.Name = "ctlListMarkToMarket"
        Me.ctlListMarkToMarket.ProfileId = Nothing
        Me.ctlListMarkToMarket.ProfileName = Nothing
        Me.ctlListMarkToMarket.ProfileVisible = False
        Me.ctlListMarkToMarket.ShowMarkToMarket = False
        Me.ctlListMarkToMarket.Size = New System.Drawing.Size(771, 523)
        Me.ctlListMarkToMarket.SkipOverride = False
        Me.ctlListMarkToMarket.TabIndex = 0
        Me.ctlListMarkToMarket.UseAcceptButton = False
        Me.ctlListMarkToMarket.UseCancelButton = False
        '
        'tapTradingRights
        '
        Me.tapTradingRights.BackColor = System.Drawing.SystemColors.Control
        Me.tapTradingRights.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tapTradingRights.Controls.Add(Me.ctlListTradingRights)
        Me.tapTradingRights.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tapTradingRights.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tapTradingRights.Location = New System.Drawing.Point(4, 25)
        Me.tapTradingRights.MyText = "Trading Rights "
        Me.tapTradingRights.Name = "tapTradingRights"
        Me.tapTradingRights.ShowCloseButton = False
        Me.tapTradingRights.Size = New System.Drawing.Size(771, 523)
        Me.tapTradingRights.TabIndex = 4
        Me.tapTradingRights.Text = "Trading Rights "
        '
        'ctlListTradingRights
        '
        Me.ctlListTradingRights.BackColor = System.Drawing.SystemColors.Control
        Me.ctlListTradingRights.BackOfficeId = Nothing
        Me.ctlListTradingRights.CalledForm = Nothing
        Me.ctlListTradingRights.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlListTradingRights.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ctlListTradingRights.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlListTradingRights.IsMdiChild = False
        Me.ctlListTradingRights.Location = New System.Drawing.Point(0, 0)
        Me.ctlListTradingRights.LoginId = Nothing
        Me.ctlListTradingRights.MakeSearchPnlDockable = True
        Me.ctlListTradingRights.Name = "ctlListTradingRights"
        Me.ctlListTradingRights.ProfileId = Nothing
        Me.ctlListTradingRights.ProfileName = Nothing
        Me.ctlListTradingRights.ProfileVisible = False
        Me.ctlListTradingRights.ShowTradingRights = False
        Me.ctlListTradingRights.Size = New System.Drawing.Size(771, 523)
        Me.ctlListTradingRights.SkipOverride = False
        Me.ctlListTradingRights.TabIndex = 0
        Me.ctlListTradingRights.TradingRights = Nothing
        Me.ctlListTradingRights.UseAcceptButton = False
        Me.ctlListTradingRights.UseCancelButton = False
        '
        'tapAddress
        '
        Me.tapAddress.AutoScroll = True
        Me.tapAddress.BackColor = System.Drawing.SystemColors.Control
        Me.tapAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tapAddress.Controls.Add(Me.lblMandatory3)
        Me.tapAddress.Controls.Add(Me.btnCloseAddress1)
        Me.tapAddress.Controls.Add(Me.btnCancelUserAddress)
        Me.tapAddress.Controls.Add(Me.txtADROWSTATE)
        Me.tapAddress.Controls.Add(Me.cboADEntityType)
        Me.tapAddress.Controls.Add(Me.cboADType)
        Me.tapAddress.Controls.Add(Me.btnSaveAddress)
        Me.tapAddress.Controls.Add(Me.btnEditAddress)
        Me.tapAddress.Controls.Add(Me.btnAddAddress)
        Me.tapAddress.Controls.Add(Me.txtADFIELD4)
        Me.tapAddress.Controls.Add(Me.txtADCreatedBy)
        Me.tapAddress.Controls.Add(Me.txtADCreatedAt)
        Me.tapAddress.Controls.Add(Me.txtADFIELD1)
        Me.tapAddress.Controls.Add(Me.txtADLastUpdatedAt)
        Me.tapAddress.Controls.Add(Me.txtADID)
        Me.tapAddress.Controls.Add(Me.txtADFIELD3)
        Me.tapAddress.Controls.Add(Me.txtADFIELD2)
        Me.tapAddress.Controls.Add(Me.txtADLastUpdateBy)
        Me.tapAddress.Controls.Add(Me.txtADEmail)
        Me.tapAddress.Controls.Add(Me.txtADFaxNumber)
        Me.tapAddress.Controls.Add(Me.txtADPinCode)
        Me.tapAddress.Controls.Add(Me.txtADState)
        Me.tapAddress.Controls.Add(Me.txtADLine3)
        Me.tapAddress.Controls.Add(Me.txtADLine1)
        Me.tapAddress.Controls.Add(Me.txtADEntityId)
        Me.tapAddress.Controls.Add(Me.txtADPhoneNumber)
        Me.tapAddress.Controls.Add(Me.txtADCountry)
        Me.tapAddress.Controls.Add(Me.txtADCity)
        Me.tapAddress.Controls.Add(Me.txtADLine2)
        Me.tapAddress.Controls.Add(Me.lblADEmail)
        Me.tapAddress.Controls.Add(Me.lblADFaxNumber)
        Me.tapAddress.Controls.Add(Me.lblADPinCode)
        Me.tapAddress.Controls.Add(Me.lblADState)
        Me.tapAddress.Controls.Add(Me.lblADLine3)
        Me.tapAddress.Controls.Add(Me.lblADLine1)
        Me.tapAddress.Controls.Add(Me.lblADEntityId)
        Me.tapAddress.Controls.Add(Me.lblADPhoneNumber)
        Me.tapAddress.Controls.Add(Me.lblADCountry)
        Me.tapAddress.Controls.Add(Me.lblADCity)
        Me.tapAddress.Controls.Add(Me.lblADLine2)
        Me.tapAddress.Controls.Add(Me.lblADEntityType)
        Me.tapAddress.Controls.Add(Me.lblADType)
        Me.tapAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tapAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tapAddress.Location = New System.Drawing.Point(4, 25)
        Me.tapAddress.MyText = "Res Address  "
        Me.tapAddress.Name = "tapAddress"
        Me.tapAddress.ShowCloseButton = False
        Me.tapAddress.Size = New System.Drawing.Size(771, 523)
        Me.tapAddress.TabIndex = 1
        Me.tapAddress.Text = "Res Address  "
        '
        'lblMandatory3
        '
        Me.lblMandatory3.AutoSize = True
        Me.lblMandatory3.BackColor = System.Drawing.SystemColors.Control
        Me.lblMandatory3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMandatory3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMandatory3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMandatory3.Location = New System.Drawing.Point(16, 245)
        Me.lblMandatory3.Name = "lblMandatory3"
        Me.lblMandatory3.Size = New System.Drawing.Size(159, 16)
        Me.lblMandatory3.SkipBackColorOverride = False
        Me.lblMandatory3.SkipFontOverride = False
        Me.lblMandatory3.SkipForeColorOverride = False
        Me.lblMandatory3.TabIndex = 119
        Me.lblMandatory3.Text = "* Represents Mandatory Fields"
        '
        'btnCloseAddress1
        '
        Me.btnCloseAddress1.ChangeBackGroundImageAtRunTime = False
        Me.btnCloseAddress1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCloseAddress1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCloseAddress1.Location = New System.Drawing.Point(448, 215)
        Me.btnCloseAddress1.Name = "btnCloseAddress1"
        Me.btnCloseAddress1.OverrideForeColor = False
        Me.btnCloseAddress1.Size = New System.Drawing.Size(60, 20)
        Me.btnCloseAddress1.TabIndex = 52
        Me.btnCloseAddress1.Text = "&Close"
        '
        'btnCancelUserAddress
        '
        Me.btnCancelUserAddress.ChangeBackGroundImageAtRunTime = False
        Me.btnCancelUserAddress.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelUserAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancelUserAddress.Location = New System.Drawing.Point(386, 215)
        Me.btnCancelUserAddress.Name = "btnCancelUserAddress"
        Me.btnCancelUserAddress.OverrideForeColor = False
        Me.btnCancelUserAddress.Size = New System.Drawing.Size(60, 20)
        Me.btnCancelUserAddress.TabIndex = 16
        Me.btnCancelUserAddress.Text = "&Cancel"
        '
        'txtADROWSTATE
        '
        Me.txtADROWSTATE.BackColor = System.Drawing.Color.White
        Me.txtADROWSTATE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADROWSTATE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADROWSTATE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADROWSTATE.Location = New System.Drawing.Point(416, 352)
        Me.txtADROWSTATE.Name = "txtADROWSTATE"
        Me.txtADROWSTATE.TabIndex = 51
        Me.txtADROWSTATE.Text = ""
        Me.txtADROWSTATE.Visible = False
        '
        'cboADEntityType
        '
        Me.cboADEntityType.BackColor = System.Drawing.Color.White
        Me.cboADEntityType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboADEntityType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboADEntityType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboADEntityType.Items.AddRange(New Object() {"User", "Employee"})
        Me.cboADEntityType.Location = New System.Drawing.Point(96, 30)
        Me.cboADEntityType.Name = "cboADEntityType"
        Me.cboADEntityType.Size = New System.Drawing.Size(136, 21)
        Me.cboADEntityType.TabIndex = 2
        '
        'cboADType
        '
        Me.cboADType.BackColor = System.Drawing.Color.White
        Me.cboADType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboADType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboADType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboADType.Items.AddRange(New Object() {"Residence", "Office", "Permanent", "Communication"})
        Me.cboADType.Location = New System.Drawing.Point(96, 7)
        Me.cboADType.Name = "cboADType"
        Me.cboADType.Size = New System.Drawing.Size(136, 21)
        Me.cboADType.TabIndex = 0
        '
        'btnSaveAddress
        '
        Me.btnSaveAddress.ChangeBackGroundImageAtRunTime = False
        Me.btnSaveAddress.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSaveAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSaveAddress.Location = New System.Drawing.Point(324, 215)
        Me.btnSaveAddress.Name = "btnSaveAddress"
        Me.btnSaveAddress.OverrideForeColor = False
        Me.btnSaveAddress.Size = New System.Drawing.Size(60, 20)
        Me.btnSaveAddress.TabIndex = 15
        Me.btnSaveAddress.Text = "&Save"
        '
        'btnEditAddress
        '
        Me.btnEditAddress.ChangeBackGroundImageAtRunTime = False
        Me.btnEditAddress.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEditAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnEditAddress.Location = New System.Drawing.Point(262, 215)
        Me.btnEditAddress.Name = "btnEditAddress"
        Me.btnEditAddress.OverrideForeColor = False
        Me.btnEditAddress.Size = New System.Drawing.Size(60, 20)
        Me.btnEditAddress.TabIndex = 14
        Me.btnEditAddress.Text = "&Edit"
        '
        'btnAddAddress
        '
        Me.btnAddAddress.ChangeBackGroundImageAtRunTime = False
        Me.btnAddAddress.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAddAddress.Location = New System.Drawing.Point(200, 215)
        Me.btnAddAddress.Name = "btnAddAddress"
        Me.btnAddAddress.OverrideForeColor = False
        Me.btnAddAddress.Size = New System.Drawing.Size(60, 20)
        Me.btnAddAddress.TabIndex = 13
        Me.btnAddAddress.Text = "&Add"
        '
        'txtADFIELD4
        '
        Me.txtADFIELD4.BackColor = System.Drawing.Color.White
        Me.txtADFIELD4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADFIELD4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADFIELD4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADFIELD4.Location = New System.Drawing.Point(416, 328)
        Me.txtADFIELD4.Name = "txtADFIELD4"
        Me.txtADFIELD4.TabIndex = 44
        Me.txtADFIELD4.Text = ""
        Me.txtADFIELD4.Visible = False
        '
        'txtADCreatedBy
        '
        Me.txtADCreatedBy.BackColor = System.Drawing.Color.White
        Me.txtADCreatedBy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADCreatedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADCreatedBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADCreatedBy.Location = New System.Drawing.Point(104, 328)
        Me.txtADCreatedBy.Name = "txtADCreatedBy"
        Me.txtADCreatedBy.TabIndex = 43
        Me.txtADCreatedBy.Text = ""
        Me.txtADCreatedBy.Visible = False
        '
        'txtADCreatedAt
        '
        Me.txtADCreatedAt.BackColor = System.Drawing.Color.White
        Me.txtADCreatedAt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADCreatedAt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADCreatedAt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADCreatedAt.Location = New System.Drawing.Point(208, 328)
        Me.txtADCreatedAt.Name = "txtADCreatedAt"
        Me.txtADCreatedAt.TabIndex = 42
        Me.txtADCreatedAt.Text = ""
        Me.txtADCreatedAt.Visible = False
        '
        'txtADFIELD1
        '
        Me.txtADFIELD1.BackColor = System.Drawing.Color.White
        Me.txtADFIELD1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADFIELD1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADFIELD1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADFIELD1.Location = New System.Drawing.Point(104, 352)
        Me.txtADFIELD1.Name = "txtADFIELD1"
        Me.txtADFIELD1.TabIndex = 41
        Me.txtADFIELD1.Text = ""
        Me.txtADFIELD1.Visible = False
        '
        'txtADLastUpdatedAt
        '
        Me.txtADLastUpdatedAt.BackColor = System.Drawing.Color.White
        Me.txtADLastUpdatedAt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADLastUpdatedAt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADLastUpdatedAt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADLastUpdatedAt.Location = New System.Drawing.Point(8, 352)
        Me.txtADLastUpdatedAt.Name = "txtADLastUpdatedAt"
        Me.txtADLastUpdatedAt.TabIndex = 40
        Me.txtADLastUpdatedAt.Text = ""
        Me.txtADLastUpdatedAt.Visible = False
        '
        'txtADID
        '
        Me.txtADID.BackColor = System.Drawing.Color.White
        Me.txtADID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADID.Location = New System.Drawing.Point(8, 328)
        Me.txtADID.Name = "txtADID"
        Me.txtADID.TabIndex = 39
        Me.txtADID.Text = ""
        Me.txtADID.Visible = False
        '
        'txtADFIELD3
        '
        Me.txtADFIELD3.BackColor = System.Drawing.Color.White
        Me.txtADFIELD3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADFIELD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADFIELD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADFIELD3.Location = New System.Drawing.Point(312, 352)
        Me.txtADFIELD3.Name = "txtADFIELD3"
        Me.txtADFIELD3.TabIndex = 38
        Me.txtADFIELD3.Text = ""
        Me.txtADFIELD3.Visible = False
        '
        'txtADFIELD2
        '
        Me.txtADFIELD2.BackColor = System.Drawing.Color.White
        Me.txtADFIELD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADFIELD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADFIELD2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADFIELD2.Location = New System.Drawing.Point(208, 352)
        Me.txtADFIELD2.Name = "txtADFIELD2"
        Me.txtADFIELD2.TabIndex = 37
        Me.txtADFIELD2.Text = ""
        Me.txtADFIELD2.Visible = False
        '
        'txtADLastUpdateBy
        '
        Me.txtADLastUpdateBy.BackColor = System.Drawing.Color.White
        Me.txtADLastUpdateBy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADLastUpdateBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADLastUpdateBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADLastUpdateBy.Location = New System.Drawing.Point(312, 328)
        Me.txtADLastUpdateBy.Name = "txtADLastUpdateBy"
        Me.txtADLastUpdateBy.TabIndex = 36
        Me.txtADLastUpdateBy.Text = ""
        Me.txtADLastUpdateBy.Visible = False
        '
        'txtADEmail
        '
        Me.txtADEmail.BackColor = System.Drawing.Color.White
        Me.txtADEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADEmail.Location = New System.Drawing.Point(96, 186)
        Me.txtADEmail.Name = "txtADEmail"
        Me.txtADEmail.Size = New System.Drawing.Size(368, 20)
        Me.txtADEmail.TabIndex = 12
        Me.txtADEmail.Text = ""
        '
        'txtADFaxNumber
        '
        Me.txtADFaxNumber.BackColor = System.Drawing.Color.White
        Me.txtADFaxNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADFaxNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADFaxNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADFaxNumber.Location = New System.Drawing.Point(320, 163)
        Me.txtADFaxNumber.Name = "txtADFaxNumber"
        Me.txtADFaxNumber.Size = New System.Drawing.Size(144, 20)
        Me.txtADFaxNumber.TabIndex = 11
        Me.txtADFaxNumber.Text = ""
        '
        'txtADPinCode
        '
        Me.txtADPinCode.BackColor = System.Drawing.Color.White
        Me.txtADPinCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADPinCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADPinCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADPinCode.Location = New System.Drawing.Point(320, 141)
        Me.txtADPinCode.Name = "txtADPinCode"
        Me.txtADPinCode.Size = New System.Drawing.Size(136, 20)
        Me.txtADPinCode.TabIndex = 9
        Me.txtADPinCode.Text = ""
        '
        'txtADState
        '
        Me.txtADState.BackColor = System.Drawing.Color.White
        Me.txtADState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADState.Location = New System.Drawing.Point(320, 119)
        Me.txtADState.Name = "txtADState"
        Me.txtADState.Size = New System.Drawing.Size(144, 20)
        Me.txtADState.TabIndex = 7
        Me.txtADState.Text = ""
        '
        'txtADLine3
        '
        Me.txtADLine3.BackColor = System.Drawing.Color.White
        Me.txtADLine3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADLine3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADLine3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADLine3.Location = New System.Drawing.Point(96, 97)
        Me.txtADLine3.Name = "txtADLine3"
        Me.txtADLine3.Size = New System.Drawing.Size(368, 20)
        Me.txtADLine3.TabIndex = 5
        Me.txtADLine3.Text = ""
        '
        'txtADLine1
        '
        Me.txtADLine1.BackColor = System.Drawing.Color.White
        Me.txtADLine1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADLine1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADLine1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADLine1.Location = New System.Drawing.Point(96, 52)
        Me.txtADLine1.Name = "txtADLine1"
        Me.txtADLine1.Size = New System.Drawing.Size(368, 20)
        Me.txtADLine1.TabIndex = 3
        Me.txtADLine1.Text = ""
        '
        'txtADEntityId
        '
        Me.txtADEntityId.BackColor = System.Drawing.Color.White
        Me.txtADEntityId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADEntityId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADEntityId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADEntityId.Location = New System.Drawing.Point(304, 7)
        Me.txtADEntityId.Name = "txtADEntityId"
        Me.txtADEntityId.Size = New System.Drawing.Size(96, 20)
        Me.txtADEntityId.TabIndex = 1
        Me.txtADEntityId.Text = ""
        '
        'txtADPhoneNumber
        '
        Me.txtADPhoneNumber.BackColor = System.Drawing.Color.White
        Me.txtADPhoneNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADPhoneNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADPhoneNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtADPhoneNumber.Location = New System.Drawing.Point(96, 163)
        Me.txtADPhoneNumber.Name = "txtADPhoneNumber"
        Me.txtADPhoneNumber.Size = New System.Drawing.Size(136, 20)
        Me.txtADPhoneNumber.TabIndex = 10
        Me.txtADPhoneNumber.Text = ""
        '
        'txtADCountry
        '
        Me.txtADCountry.BackColor = System.Drawing.Color.White
        Me.txtADCountry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtADCountry.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

End Class
