#Region "Directives"
Option Explicit On
#End Region


Partial Public Class frmSecurity
    Inherits GUI.cmpForm

#Region "Windows Forms Designer Code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        'lblNSCRemarks
        '
        Me.lblNSCRemarks.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNSCRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNSCRemarks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSCRemarks.Location = New System.Drawing.Point(320, 446)
        Me.lblNSCRemarks.Name = "lblNSCRemarks"
        Me.lblNSCRemarks.Size = New System.Drawing.Size(49, 13)
        Me.lblNSCRemarks.SkipBackColorOverride = False
        Me.lblNSCRemarks.SkipFontOverride = False
        Me.lblNSCRemarks.SkipForeColorOverride = False
        Me.lblNSCRemarks.TabIndex = 84
        Me.lblNSCRemarks.Text = "Remarks"
        '
        'lblNSCSCID
        '
        Me.lblNSCSCID.AutoSize = True
        Me.lblNSCSCID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNSCSCID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNSCSCID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSCSCID.Location = New System.Drawing.Point(320, 646)
        Me.lblNSCSCID.Name = "lblNSCSCID"
        Me.lblNSCSCID.Size = New System.Drawing.Size(32, 13)
        Me.lblNSCSCID.SkipBackColorOverride = False
        Me.lblNSCSCID.SkipFontOverride = False
        Me.lblNSCSCID.SkipForeColorOverride = False
        Me.lblNSCSCID.TabIndex = 91
        Me.lblNSCSCID.Text = "SCID"
        Me.lblNSCSCID.Visible = False
        '
        'lblNSCFIELD1
        '
        Me.lblNSCFIELD1.AutoSize = True
        Me.lblNSCFIELD1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNSCFIELD1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNSCFIELD1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSCFIELD1.Location = New System.Drawing.Point(8, 602)
        Me.lblNSCFIELD1.Name = "lblNSCFIELD1"
        Me.lblNSCFIELD1.Size = New System.Drawing.Size(43, 13)
        Me.lblNSCFIELD1.SkipBackColorOverride = False
        Me.lblNSCFIELD1.SkipFontOverride = False
        Me.lblNSCFIELD1.SkipForeColorOverride = False
        Me.lblNSCFIELD1.TabIndex = 92
        Me.lblNSCFIELD1.Text = "FIELD1"
        Me.lblNSCFIELD1.Visible = False
        '
        'lblNSCFIELD2
        '
        Me.lblNSCFIELD2.AutoSize = True
        Me.lblNSCFIELD2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNSCFIELD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNSCFIELD2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSCFIELD2.Location = New System.Drawing.Point(8, 646)
        Me.lblNSCFIELD2.Name = "lblNSCFIELD2"
        Me.lblNSCFIELD2.Size = New System.Drawing.Size(43, 13)
        Me.lblNSCFIELD2.SkipBackColorOverride = False
        Me.lblNSCFIELD2.SkipFontOverride = False
        Me.lblNSCFIELD2.SkipForeColorOverride = False
        Me.lblNSCFIELD2.TabIndex = 90
        Me.lblNSCFIELD2.Text = "FIELD2"
        Me.lblNSCFIELD2.Visible = False
        '
        'lblNSCFIELD3
        '
        Me.lblNSCFIELD3.AutoSize = True
        Me.lblNSCFIELD3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNSCFIELD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNSCFIELD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSCFIELD3.Location = New System.Drawing.Point(8, 624)
        Me.lblNSCFIELD3.Name = "lblNSCFIELD3"
        Me.lblNSCFIELD3.Size = New System.Drawing.Size(43, 13)
        Me.lblNSCFIELD3.SkipBackColorOverride = False
        Me.lblNSCFIELD3.SkipFontOverride = False
        Me.lblNSCFIELD3.SkipForeColorOverride = False
        Me.lblNSCFIELD3.TabIndex = 88
        Me.lblNSCFIELD3.Text = "FIELD3"
        Me.lblNSCFIELD3.Visible = False
        '
        'lblNSCFIELD4
        '
        Me.lblNSCFIELD4.AutoSize = True
        Me.lblNSCFIELD4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNSCFIELD4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNSCFIELD4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSCFIELD4.Location = New System.Drawing.Point(8, 579)
        Me.lblNSCFIELD4.Name = "lblNSCFIELD4"
        Me.lblNSCFIELD4.Size = New System.Drawing.Size(43, 13)
        Me.lblNSCFIELD4.SkipBackColorOverride = False
        Me.lblNSCFIELD4.SkipFontOverride = False
        Me.lblNSCFIELD4.SkipForeColorOverride = False
        Me.lblNSCFIELD4.TabIndex = 89
        Me.lblNSCFIELD4.Text = "FIELD4"
        Me.lblNSCFIELD4.Visible = False
        '
        'tapBSESecurity
        '
        Me.tapBSESecurity.AutoScroll = True
        Me.tapBSESecurity.BackColor = System.Drawing.SystemColors.Control
        Me.tapBSESecurity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tapBSESecurity.Controls.Add(Me.txtBSCNonDisclosureEndDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCSpotStartDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCBookClosureEndDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCRecordDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCBookClosureStartDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCSpotEndDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCNonDisclosureStartDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCRating)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCDividendFinancialYear)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCExDateD)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCExDateR)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCDividend)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCBuySpecificationMargin)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCScriptName)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCAdditionalVolatilitySellMargin)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCBoardLot)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCFIELD1)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCSpotEndDate)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCSpotStartDate)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCNonDisclosureEndDate)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCFIELD4)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCFIELD3)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCFIELD2)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCFIELD4)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCFIELD3)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCFIELD2)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCFaceValue)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCRating)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCRecordDate)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCBookClosureEndDate)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCBookClosureStartDate)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCDividendFinancialYear)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCISIN)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCExDateD)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCExDateB)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCExDateR)
        Me.tapBSESecurity.Controls.Add(Me.btnBSEMapping)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCBitWiseInfo)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCBuySpecificationMargin)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCGroupName)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCScriptName)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCSciptId)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCAdditionalVolatilitySellMargin)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCBoardLot)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCScripCode)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCFIELD1)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCFaceValue)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCISIN)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCExDateB)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCBitWiseInfo)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCSellSpecificationMargin)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCGroupName)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCScriptId)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCAdditionalVolatilityBuyMargin)
        Me.tapBSESecurity.Controls.Add(Me.txtBSCScripCode)
        Me.tapBSESecurity.Controls.Add(Me.chkBSCSuspendedStatus)
        Me.tapBSESecurity.Controls.Add(Me.chkBSCNonDisclosureFlag)
        Me.tapBSESecurity.Controls.Add(Me.chkBSCAdditionalVolatilityFlag)
        Me.tapBSESecurity.Controls.Add(Me.chkBSCBroadCast)
        Me.tapBSESecurity.Controls.Add(Me.chkBSCBuyMarginFlag)
        Me.tapBSESecurity.Controls.Add(Me.chkBSCSellMarginFlag)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCNonDisclosureStartDate)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCSellSpecificationMargin)
        Me.tapBSESecurity.Controls.Add(Me.lblBSCAdditionalVolatilityBuyMargin)
        Me.tapBSESecurity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tapBSESecurity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tapBSESecurity.Location = New System.Drawing.Point(4, 30)
        Me.tapBSESecurity.MyText = "BSE Security "
        Me.tapBSESecurity.Name = "tapBSESecurity"
        Me.tapBSESecurity.ShowCloseButton = False
        Me.tapBSESecurity.Size = New System.Drawing.Size(192, 66)
        Me.tapBSESecurity.TabIndex = 2
        Me.tapBSESecurity.Text = "BSE Security   "
        '
        'txtBSCNonDisclosureEndDate
        '
        Me.txtBSCNonDisclosureEndDate.BackColor = System.Drawing.Color.White
        Me.txtBSCNonDisclosureEndDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCNonDisclosureEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCNonDisclosureEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCNonDisclosureEndDate.Location = New System.Drawing.Point(472, 134)
        Me.txtBSCNonDisclosureEndDate.Name = "txtBSCNonDisclosureEndDate"
        Me.txtBSCNonDisclosureEndDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCNonDisclosureEndDate.TabIndex = 163
        '
        'txtBSCSpotStartDate
        '
        Me.txtBSCSpotStartDate.BackColor = System.Drawing.Color.White
        Me.txtBSCSpotStartDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCSpotStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCSpotStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCSpotStartDate.Location = New System.Drawing.Point(168, 245)
        Me.txtBSCSpotStartDate.Name = "txtBSCSpotStartDate"
        Me.txtBSCSpotStartDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCSpotStartDate.TabIndex = 162
        '
        'txtBSCBookClosureEndDate
        '
        Me.txtBSCBookClosureEndDate.BackColor = System.Drawing.Color.White
        Me.txtBSCBookClosureEndDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCBookClosureEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCBookClosureEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCBookClosureEndDate.Location = New System.Drawing.Point(472, 156)
        Me.txtBSCBookClosureEndDate.Name = "txtBSCBookClosureEndDate"
        Me.txtBSCBookClosureEndDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCBookClosureEndDate.TabIndex = 161
        '
        'txtBSCRecordDate
        '
        Me.txtBSCRecordDate.BackColor = System.Drawing.Color.White
        Me.txtBSCRecordDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCRecordDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCRecordDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCRecordDate.Location = New System.Drawing.Point(168, 223)
        Me.txtBSCRecordDate.Name = "txtBSCRecordDate"
        Me.txtBSCRecordDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCRecordDate.TabIndex = 160
        '
        'txtBSCBookClosureStartDate
        '
        Me.txtBSCBookClosureStartDate.BackColor = System.Drawing.Color.White
        Me.txtBSCBookClosureStartDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCBookClosureStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCBookClosureStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCBookClosureStartDate.Location = New System.Drawing.Point(168, 156)
        Me.txtBSCBookClosureStartDate.Name = "txtBSCBookClosureStartDate"
        Me.txtBSCBookClosureStartDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCBookClosureStartDate.TabIndex = 159
        '
        'txtBSCSpotEndDate
        '
        Me.txtBSCSpotEndDate.BackColor = System.Drawing.Color.White
        Me.txtBSCSpotEndDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCSpotEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCSpotEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCSpotEndDate.Location = New System.Drawing.Point(472, 245)
        Me.txtBSCSpotEndDate.Name = "txtBSCSpotEndDate"
        Me.txtBSCSpotEndDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCSpotEndDate.TabIndex = 158
        '
        'txtBSCNonDisclosureStartDate
        '
        Me.txtBSCNonDisclosureStartDate.BackColor = System.Drawing.Color.White
        Me.txtBSCNonDisclosureStartDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCNonDisclosureStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCNonDisclosureStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCNonDisclosureStartDate.Location = New System.Drawing.Point(168, 134)
        Me.txtBSCNonDisclosureStartDate.Name = "txtBSCNonDisclosureStartDate"
        Me.txtBSCNonDisclosureStartDate.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCNonDisclosureStartDate.TabIndex = 157
        '
        'txtBSCRating
        '
        Me.txtBSCRating.BackColor = System.Drawing.Color.White
        Me.txtBSCRating.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCRating.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCRating.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCRating.Location = New System.Drawing.Point(472, 89)
        Me.txtBSCRating.Name = "txtBSCRating"
        Me.txtBSCRating.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCRating.TabIndex = 94
        '
        'txtBSCDividendFinancialYear
        '
        Me.txtBSCDividendFinancialYear.BackColor = System.Drawing.Color.White
        Me.txtBSCDividendFinancialYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCDividendFinancialYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCDividendFinancialYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCDividendFinancialYear.Location = New System.Drawing.Point(168, 178)
        Me.txtBSCDividendFinancialYear.Name = "txtBSCDividendFinancialYear"
        Me.txtBSCDividendFinancialYear.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCDividendFinancialYear.TabIndex = 93
        '
        'txtBSCExDateD
        '
        Me.txtBSCExDateD.BackColor = System.Drawing.Color.White
        Me.txtBSCExDateD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCExDateD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCExDateD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCExDateD.Location = New System.Drawing.Point(472, 201)
        Me.txtBSCExDateD.Name = "txtBSCExDateD"
        Me.txtBSCExDateD.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCExDateD.TabIndex = 91
        '
        'txtBSCExDateR
        '
        Me.txtBSCExDateR.BackColor = System.Drawing.Color.White
        Me.txtBSCExDateR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCExDateR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCExDateR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCExDateR.Location = New System.Drawing.Point(472, 178)
        Me.txtBSCExDateR.Name = "txtBSCExDateR"
        Me.txtBSCExDateR.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCExDateR.TabIndex = 89
        '
        'txtBSCDividend
        '
        Me.txtBSCDividend.BackColor = System.Drawing.Color.White
        Me.txtBSCDividend.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCDividend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCDividend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCDividend.Location = New System.Drawing.Point(168, 201)
        Me.txtBSCDividend.Name = "txtBSCDividend"
        Me.txtBSCDividend.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCDividend.TabIndex = 87
        '
        'txtBSCBuySpecificationMargin
        '
        Me.txtBSCBuySpecificationMargin.BackColor = System.Drawing.Color.White
        Me.txtBSCBuySpecificationMargin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCBuySpecificationMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCBuySpecificationMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCBuySpecificationMargin.Location = New System.Drawing.Point(472, 290)
        Me.txtBSCBuySpecificationMargin.Name = "txtBSCBuySpecificationMargin"
        Me.txtBSCBuySpecificationMargin.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCBuySpecificationMargin.TabIndex = 85
        '
        'txtBSCScriptName
        '
        Me.txtBSCScriptName.BackColor = System.Drawing.Color.White
        Me.txtBSCScriptName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCScriptName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCScriptName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCScriptName.Location = New System.Drawing.Point(48, 8)
        Me.txtBSCScriptName.Name = "txtBSCScriptName"
        Me.txtBSCScriptName.Size = New System.Drawing.Size(504, 20)
        Me.txtBSCScriptName.TabIndex = 83
        '
        'txtBSCAdditionalVolatilitySellMargin
        '
        Me.txtBSCAdditionalVolatilitySellMargin.BackColor = System.Drawing.Color.White
        Me.txtBSCAdditionalVolatilitySellMargin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCAdditionalVolatilitySellMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCAdditionalVolatilitySellMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCAdditionalVolatilitySellMargin.Location = New System.Drawing.Point(472, 334)
        Me.txtBSCAdditionalVolatilitySellMargin.Name = "txtBSCAdditionalVolatilitySellMargin"
        Me.txtBSCAdditionalVolatilitySellMargin.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCAdditionalVolatilitySellMargin.TabIndex = 81
        '
        'txtBSCBoardLot
        '
        Me.txtBSCBoardLot.BackColor = System.Drawing.Color.White
        Me.txtBSCBoardLot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCBoardLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCBoardLot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCBoardLot.Location = New System.Drawing.Point(472, 45)
        Me.txtBSCBoardLot.Name = "txtBSCBoardLot"
        Me.txtBSCBoardLot.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCBoardLot.TabIndex = 79
        '
        'txtBSCFIELD1
        '
        Me.txtBSCFIELD1.BackColor = System.Drawing.Color.White
        Me.txtBSCFIELD1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCFIELD1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCFIELD1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCFIELD1.Location = New System.Drawing.Point(393, 416)
        Me.txtBSCFIELD1.Name = "txtBSCFIELD1"
        Me.txtBSCFIELD1.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCFIELD1.TabIndex = 77
        Me.txtBSCFIELD1.Visible = False
        '
        'lblBSCSpotEndDate
        '
        Me.lblBSCSpotEndDate.AutoSize = True
        Me.lblBSCSpotEndDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCSpotEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCSpotEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCSpotEndDate.Location = New System.Drawing.Point(312, 245)
        Me.lblBSCSpotEndDate.Name = "lblBSCSpotEndDate"
        Me.lblBSCSpotEndDate.Size = New System.Drawing.Size(77, 13)
        Me.lblBSCSpotEndDate.SkipBackColorOverride = False
        Me.lblBSCSpotEndDate.SkipFontOverride = False
        Me.lblBSCSpotEndDate.SkipForeColorOverride = False
        Me.lblBSCSpotEndDate.TabIndex = 127
        Me.lblBSCSpotEndDate.Text = "Spot End Date"
        '
        'lblBSCSpotStartDate
        '
        Me.lblBSCSpotStartDate.AutoSize = True
        Me.lblBSCSpotStartDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCSpotStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCSpotStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCSpotStartDate.Location = New System.Drawing.Point(8, 245)
        Me.lblBSCSpotStartDate.Name = "lblBSCSpotStartDate"
        Me.lblBSCSpotStartDate.Size = New System.Drawing.Size(80, 13)
        Me.lblBSCSpotStartDate.SkipBackColorOverride = False
        Me.lblBSCSpotStartDate.SkipFontOverride = False
        Me.lblBSCSpotStartDate.SkipForeColorOverride = False
        Me.lblBSCSpotStartDate.TabIndex = 126
        Me.lblBSCSpotStartDate.Text = "Spot Start Date"
        '
        'lblBSCNonDisclosureEndDate
        '
        Me.lblBSCNonDisclosureEndDate.AutoSize = True
        Me.lblBSCNonDisclosureEndDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCNonDisclosureEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCNonDisclosureEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCNonDisclosureEndDate.Location = New System.Drawing.Point(312, 134)
        Me.lblBSCNonDisclosureEndDate.Name = "lblBSCNonDisclosureEndDate"
        Me.lblBSCNonDisclosureEndDate.Size = New System.Drawing.Size(127, 13)
        Me.lblBSCNonDisclosureEndDate.SkipBackColorOverride = False
        Me.lblBSCNonDisclosureEndDate.SkipFontOverride = False
        Me.lblBSCNonDisclosureEndDate.SkipForeColorOverride = False
        Me.lblBSCNonDisclosureEndDate.TabIndex = 125
        Me.lblBSCNonDisclosureEndDate.Text = "Non Disclosure End Date"
        '
        'txtBSCFIELD4
        '
        Me.txtBSCFIELD4.BackColor = System.Drawing.Color.White
        Me.txtBSCFIELD4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCFIELD4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCFIELD4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCFIELD4.Location = New System.Drawing.Point(393, 386)
        Me.txtBSCFIELD4.Name = "txtBSCFIELD4"
        Me.txtBSCFIELD4.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCFIELD4.TabIndex = 123
        Me.txtBSCFIELD4.Visible = False
        '
        'txtBSCFIELD3
        '
        Me.txtBSCFIELD3.BackColor = System.Drawing.Color.White
        Me.txtBSCFIELD3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCFIELD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCFIELD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCFIELD3.Location = New System.Drawing.Point(185, 416)
        Me.txtBSCFIELD3.Name = "txtBSCFIELD3"
        Me.txtBSCFIELD3.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCFIELD3.TabIndex = 122
        Me.txtBSCFIELD3.Visible = False
        '
        'txtBSCFIELD2
        '
        Me.txtBSCFIELD2.BackColor = System.Drawing.Color.White
        Me.txtBSCFIELD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCFIELD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCFIELD2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCFIELD2.Location = New System.Drawing.Point(185, 386)
        Me.txtBSCFIELD2.Name = "txtBSCFIELD2"
        Me.txtBSCFIELD2.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCFIELD2.TabIndex = 121
        Me.txtBSCFIELD2.Visible = False
        '
        'lblBSCFIELD4
        '
        Me.lblBSCFIELD4.AutoSize = True
        Me.lblBSCFIELD4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCFIELD4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCFIELD4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCFIELD4.Location = New System.Drawing.Point(323, 386)
        Me.lblBSCFIELD4.Name = "lblBSCFIELD4"
        Me.lblBSCFIELD4.Size = New System.Drawing.Size(43, 13)
        Me.lblBSCFIELD4.SkipBackColorOverride = False
        Me.lblBSCFIELD4.SkipFontOverride = False
        Me.lblBSCFIELD4.SkipForeColorOverride = False
        Me.lblBSCFIELD4.TabIndex = 120
        Me.lblBSCFIELD4.Text = "FIELD4"
        Me.lblBSCFIELD4.Visible = False
        '
        'lblBSCFIELD3
        '
        Me.lblBSCFIELD3.AutoSize = True
        Me.lblBSCFIELD3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCFIELD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCFIELD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCFIELD3.Location = New System.Drawing.Point(123, 416)
        Me.lblBSCFIELD3.Name = "lblBSCFIELD3"
        Me.lblBSCFIELD3.Size = New System.Drawing.Size(43, 13)
        Me.lblBSCFIELD3.SkipBackColorOverride = False
        Me.lblBSCFIELD3.SkipFontOverride = False
        Me.lblBSCFIELD3.SkipForeColorOverride = False
        Me.lblBSCFIELD3.TabIndex = 119
        Me.lblBSCFIELD3.Text = "FIELD3"
        Me.lblBSCFIELD3.Visible = False
        '
        'lblBSCFIELD2
        '
        Me.lblBSCFIELD2.AutoSize = True
        Me.lblBSCFIELD2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCFIELD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCFIELD2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCFIELD2.Location = New System.Drawing.Point(123, 386)
        Me.lblBSCFIELD2.Name = "lblBSCFIELD2"
        Me.lblBSCFIELD2.Size = New System.Drawing.Size(43, 13)
        Me.lblBSCFIELD2.SkipBackColorOverride = False
        Me.lblBSCFIELD2.SkipFontOverride = False
        Me.lblBSCFIELD2.SkipForeColorOverride = False
        Me.lblBSCFIELD2.TabIndex = 118
        Me.lblBSCFIELD2.Text = "FIELD2"
        Me.lblBSCFIELD2.Visible = False
        '
        'lblBSCFaceValue
        '
        Me.lblBSCFaceValue.AutoSize = True
        Me.lblBSCFaceValue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCFaceValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCFaceValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCFaceValue.Location = New System.Drawing.Point(312, 267)
        Me.lblBSCFaceValue.Name = "lblBSCFaceValue"
        Me.lblBSCFaceValue.Size = New System.Drawing.Size(61, 13)
        Me.lblBSCFaceValue.SkipBackColorOverride = False
        Me.lblBSCFaceValue.SkipFontOverride = False
        Me.lblBSCFaceValue.SkipForeColorOverride = False
        Me.lblBSCFaceValue.TabIndex = 117
        Me.lblBSCFaceValue.Text = "Face Value"
        '
        'lblBSCRating
        '
        Me.lblBSCRating.AutoSize = True
        Me.lblBSCRating.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCRating.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCRating.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCRating.Location = New System.Drawing.Point(312, 89)
        Me.lblBSCRating.Name = "lblBSCRating"
        Me.lblBSCRating.Size = New System.Drawing.Size(38, 13)
        Me.lblBSCRating.SkipBackColorOverride = False
        Me.lblBSCRating.SkipFontOverride = False
        Me.lblBSCRating.SkipForeColorOverride = False
        Me.lblBSCRating.TabIndex = 116
        Me.lblBSCRating.Text = "Rating"
        '
        'lblBSCRecordDate
        '
        Me.lblBSCRecordDate.AutoSize = True
        Me.lblBSCRecordDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCRecordDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCRecordDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCRecordDate.Location = New System.Drawing.Point(8, 223)
        Me.lblBSCRecordDate.Name = "lblBSCRecordDate"
        Me.lblBSCRecordDate.Size = New System.Drawing.Size(68, 13)
        Me.lblBSCRecordDate.SkipBackColorOverride = False
        Me.lblBSCRecordDate.SkipFontOverride = False
        Me.lblBSCRecordDate.SkipForeColorOverride = False
        Me.lblBSCRecordDate.TabIndex = 115
        Me.lblBSCRecordDate.Text = "Record Date"
        '
        'lblBSCBookClosureEndDate
        '
        Me.lblBSCBookClosureEndDate.AutoSize = True
        Me.lblBSCBookClosureEndDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCBookClosureEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCBookClosureEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCBookClosureEndDate.Location = New System.Drawing.Point(312, 156)
        Me.lblBSCBookClosureEndDate.Name = "lblBSCBookClosureEndDate"
        Me.lblBSCBookClosureEndDate.Size = New System.Drawing.Size(118, 13)
        Me.lblBSCBookClosureEndDate.SkipBackColorOverride = False
        Me.lblBSCBookClosureEndDate.SkipFontOverride = False
        Me.lblBSCBookClosureEndDate.SkipForeColorOverride = False
        Me.lblBSCBookClosureEndDate.TabIndex = 114
        Me.lblBSCBookClosureEndDate.Text = "Book Closure End Date"
        '
        'lblBSCBookClosureStartDate
        '
        Me.lblBSCBookClosureStartDate.AutoSize = True
        Me.lblBSCBookClosureStartDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCBookClosureStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCBookClosureStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCBookClosureStartDate.Location = New System.Drawing.Point(8, 160)
        Me.lblBSCBookClosureStartDate.Name = "lblBSCBookClosureStartDate"
        Me.lblBSCBookClosureStartDate.Size = New System.Drawing.Size(121, 13)
        Me.lblBSCBookClosureStartDate.SkipBackColorOverride = False
        Me.lblBSCBookClosureStartDate.SkipFontOverride = False
        Me.lblBSCBookClosureStartDate.SkipForeColorOverride = False
        Me.lblBSCBookClosureStartDate.TabIndex = 113
        Me.lblBSCBookClosureStartDate.Text = "Book Closure Start Date"
        '
        'lblBSCDividendFinancialYear
        '
        Me.lblBSCDividendFinancialYear.AutoSize = True
        Me.lblBSCDividendFinancialYear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCDividendFinancialYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCDividendFinancialYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCDividendFinancialYear.Location = New System.Drawing.Point(8, 178)
        Me.lblBSCDividendFinancialYear.Name = "lblBSCDividendFinancialYear"
        Me.lblBSCDividendFinancialYear.Size = New System.Drawing.Size(119, 13)
        Me.lblBSCDividendFinancialYear.SkipBackColorOverride = False
        Me.lblBSCDividendFinancialYear.SkipFontOverride = False
        Me.lblBSCDividendFinancialYear.SkipForeColorOverride = False
        Me.lblBSCDividendFinancialYear.TabIndex = 112
        Me.lblBSCDividendFinancialYear.Text = "Dividend Financial Year"
        '
        'lblBSCISIN
        '
        Me.lblBSCISIN.AutoSize = True
        Me.lblBSCISIN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCISIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCISIN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCISIN.Location = New System.Drawing.Point(8, 267)
        Me.lblBSCISIN.Name = "lblBSCISIN"
        Me.lblBSCISIN.Size = New System.Drawing.Size(28, 13)
        Me.lblBSCISIN.SkipBackColorOverride = False
        Me.lblBSCISIN.SkipFontOverride = False
        Me.lblBSCISIN.SkipForeColorOverride = False
        Me.lblBSCISIN.TabIndex = 111
        Me.lblBSCISIN.Text = "ISIN"
        '
        'lblBSCExDateD
        '
        Me.lblBSCExDateD.AutoSize = True
        Me.lblBSCExDateD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCExDateD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCExDateD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCExDateD.Location = New System.Drawing.Point(312, 201)
        Me.lblBSCExDateD.Name = "lblBSCExDateD"
        Me.lblBSCExDateD.Size = New System.Drawing.Size(56, 13)
        Me.lblBSCExDateD.SkipBackColorOverride = False
        Me.lblBSCExDateD.SkipFontOverride = False
        Me.lblBSCExDateD.SkipForeColorOverride = False
        Me.lblBSCExDateD.TabIndex = 110
        Me.lblBSCExDateD.Text = "Ex Date D"
        '
        'lblBSCExDateB
        '
        Me.lblBSCExDateB.AutoSize = True
        Me.lblBSCExDateB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCExDateB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCExDateB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCExDateB.Location = New System.Drawing.Point(312, 223)
        Me.lblBSCExDateB.Name = "lblBSCExDateB"
        Me.lblBSCExDateB.Size = New System.Drawing.Size(55, 13)
        Me.lblBSCExDateB.SkipBackColorOverride = False
        Me.lblBSCExDateB.SkipFontOverride = False
        Me.lblBSCExDateB.SkipForeColorOverride = False
        Me.lblBSCExDateB.TabIndex = 109
        Me.lblBSCExDateB.Text = "Ex Date B"
        '
        'lblBSCExDateR
        '
        Me.lblBSCExDateR.AutoSize = True
        Me.lblBSCExDateR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCExDateR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCExDateR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCExDateR.Location = New System.Drawing.Point(312, 178)
        Me.lblBSCExDateR.Name = "lblBSCExDateR"
        Me.lblBSCExDateR.Size = New System.Drawing.Size(56, 13)
        Me.lblBSCExDateR.SkipBackColorOverride = False
        Me.lblBSCExDateR.SkipFontOverride = False
        Me.lblBSCExDateR.SkipForeColorOverride = False
        Me.lblBSCExDateR.TabIndex = 108
        Me.lblBSCExDateR.Text = "Ex Date R"
        '
        'btnBSEMapping
        '
        Me.btnBSEMapping.AutoSize = True
        Me.btnBSEMapping.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBSEMapping.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnBSEMapping.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBSEMapping.Location = New System.Drawing.Point(8, 201)
        Me.btnBSEMapping.Name = "btnBSEMapping"
        Me.btnBSEMapping.Size = New System.Drawing.Size(49, 13)
        Me.btnBSEMapping.SkipBackColorOverride = False
        Me.btnBSEMapping.SkipFontOverride = False
        Me.btnBSEMapping.SkipForeColorOverride = False
        Me.btnBSEMapping.TabIndex = 107
        Me.btnBSEMapping.Text = "Dividend"
        '
        'lblBSCBitWiseInfo
        '
        Me.lblBSCBitWiseInfo.AutoSize = True
        Me.lblBSCBitWiseInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCBitWiseInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCBitWiseInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCBitWiseInfo.Location = New System.Drawing.Point(312, 357)
        Me.lblBSCBitWiseInfo.Name = "lblBSCBitWiseInfo"
        Me.lblBSCBitWiseInfo.Size = New System.Drawing.Size(67, 13)
        Me.lblBSCBitWiseInfo.SkipBackColorOverride = False
        Me.lblBSCBitWiseInfo.SkipFontOverride = False
        Me.lblBSCBitWiseInfo.SkipForeColorOverride = False
        Me.lblBSCBitWiseInfo.TabIndex = 106
        Me.lblBSCBitWiseInfo.Text = "Bit Wise Info"
        '
        'lblBSCBuySpecificationMargin
        '
        Me.lblBSCBuySpecificationMargin.AutoSize = True
        Me.lblBSCBuySpecificationMargin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCBuySpecificationMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCBuySpecificationMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCBuySpecificationMargin.Location = New System.Drawing.Point(312, 290)
        Me.lblBSCBuySpecificationMargin.Name = "lblBSCBuySpecificationMargin"
        Me.lblBSCBuySpecificationMargin.Size = New System.Drawing.Size(124, 13)
        Me.lblBSCBuySpecificationMargin.SkipBackColorOverride = False
        Me.lblBSCBuySpecificationMargin.SkipFontOverride = False
        Me.lblBSCBuySpecificationMargin.SkipForeColorOverride = False
        Me.lblBSCBuySpecificationMargin.TabIndex = 104
        Me.lblBSCBuySpecificationMargin.Text = "Buy Specification Margin"
        '
        'lblBSCGroupName
        '
        Me.lblBSCGroupName.AutoSize = True
        Me.lblBSCGroupName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCGroupName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCGroupName.Location = New System.Drawing.Point(8, 88)
        Me.lblBSCGroupName.Name = "lblBSCGroupName"
        Me.lblBSCGroupName.Size = New System.Drawing.Size(67, 13)
        Me.lblBSCGroupName.SkipBackColorOverride = False
        Me.lblBSCGroupName.SkipFontOverride = False
        Me.lblBSCGroupName.SkipForeColorOverride = False
        Me.lblBSCGroupName.TabIndex = 103
        Me.lblBSCGroupName.Text = "Group Name"
        '
        'lblBSCScriptName
        '
        Me.lblBSCScriptName.AutoSize = True
        Me.lblBSCScriptName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCScriptName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCScriptName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCScriptName.Location = New System.Drawing.Point(8, 8)
        Me.lblBSCScriptName.Name = "lblBSCScriptName"
        Me.lblBSCScriptName.Size = New System.Drawing.Size(35, 13)
        Me.lblBSCScriptName.SkipBackColorOverride = False
        Me.lblBSCScriptName.SkipFontOverride = False
        Me.lblBSCScriptName.SkipForeColorOverride = False
        Me.lblBSCScriptName.TabIndex = 102
        Me.lblBSCScriptName.Text = "Name"
        '
        'lblBSCSciptId
        '
        Me.lblBSCSciptId.AutoSize = True
        Me.lblBSCSciptId.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCSciptId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCSciptId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCSciptId.Location = New System.Drawing.Point(8, 64)
        Me.lblBSCSciptId.Name = "lblBSCSciptId"
    End Sub

#End Region
End Class
