Imports GUI

Partial Public Class frmSecurity
    Inherits GUI.cmpForm


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.lblBSCSciptId.Size = New System.Drawing.Size(46, 13)
        Me.lblBSCSciptId.SkipBackColorOverride = False
        Me.lblBSCSciptId.SkipFontOverride = False
        Me.lblBSCSciptId.SkipForeColorOverride = False
        Me.lblBSCSciptId.TabIndex = 101
        Me.lblBSCSciptId.Text = "Script Id"
        Me.lblBSCAdditionalVolatilitySellMargin.AutoSize = True
        Me.lblBSCAdditionalVolatilitySellMargin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCAdditionalVolatilitySellMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCAdditionalVolatilitySellMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCAdditionalVolatilitySellMargin.Location = New System.Drawing.Point(312, 334)
        Me.lblBSCAdditionalVolatilitySellMargin.Name = "lblBSCAdditionalVolatilitySellMargin"
        Me.lblBSCAdditionalVolatilitySellMargin.Size = New System.Drawing.Size(149, 13)
        Me.lblBSCAdditionalVolatilitySellMargin.SkipBackColorOverride = False
        Me.lblBSCAdditionalVolatilitySellMargin.SkipFontOverride = False
        Me.lblBSCAdditionalVolatilitySellMargin.SkipForeColorOverride = False
        Me.lblBSCAdditionalVolatilitySellMargin.TabIndex = 100
        Me.lblBSCAdditionalVolatilitySellMargin.Text = "Additional Volatility Sell Margin"
        Me.lblBSCBoardLot.AutoSize = True
        Me.lblBSCBoardLot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCBoardLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCBoardLot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCBoardLot.Location = New System.Drawing.Point(312, 45)
        Me.lblBSCBoardLot.Name = "lblBSCBoardLot"
        Me.lblBSCBoardLot.Size = New System.Drawing.Size(95, 13)
        Me.lblBSCBoardLot.SkipBackColorOverride = False
        Me.lblBSCBoardLot.SkipFontOverride = False
        Me.lblBSCBoardLot.SkipForeColorOverride = False
        Me.lblBSCBoardLot.TabIndex = 98
        Me.lblBSCBoardLot.Text = "Board Lot Quantity"
        Me.lblBSCScripCode.AutoSize = True
        Me.lblBSCScripCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCScripCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCScripCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCScripCode.Location = New System.Drawing.Point(8, 45)
        Me.lblBSCScripCode.Name = "lblBSCScripCode"
        Me.lblBSCScripCode.Size = New System.Drawing.Size(59, 13)
        Me.lblBSCScripCode.SkipBackColorOverride = False
        Me.lblBSCScripCode.SkipFontOverride = False
        Me.lblBSCScripCode.SkipForeColorOverride = False
        Me.lblBSCScripCode.TabIndex = 97
        Me.lblBSCScripCode.Text = "Scrip Code"
        Me.lblBSCFIELD1.AutoSize = True
        Me.lblBSCFIELD1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCFIELD1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCFIELD1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCFIELD1.Location = New System.Drawing.Point(323, 416)
        Me.lblBSCFIELD1.Name = "lblBSCFIELD1"
        Me.lblBSCFIELD1.Size = New System.Drawing.Size(43, 13)
        Me.lblBSCFIELD1.SkipBackColorOverride = False
        Me.lblBSCFIELD1.SkipFontOverride = False
        Me.lblBSCFIELD1.SkipForeColorOverride = False
        Me.lblBSCFIELD1.TabIndex = 96
        Me.lblBSCFIELD1.Text = "FIELD1"
        Me.lblBSCFIELD1.Visible = False
        Me.txtBSCFaceValue.BackColor = System.Drawing.Color.White
        Me.txtBSCFaceValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCFaceValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCFaceValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCFaceValue.Location = New System.Drawing.Point(472, 267)
        Me.txtBSCFaceValue.Name = "txtBSCFaceValue"
        Me.txtBSCFaceValue.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCFaceValue.TabIndex = 95
        Me.txtBSCISIN.BackColor = System.Drawing.Color.White
        Me.txtBSCISIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCISIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCISIN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCISIN.Location = New System.Drawing.Point(168, 267)
        Me.txtBSCISIN.Name = "txtBSCISIN"
        Me.txtBSCISIN.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCISIN.TabIndex = 92
        Me.txtBSCExDateB.BackColor = System.Drawing.Color.White
        Me.txtBSCExDateB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCExDateB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCExDateB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCExDateB.Location = New System.Drawing.Point(472, 223)
        Me.txtBSCExDateB.Name = "txtBSCExDateB"
        Me.txtBSCExDateB.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCExDateB.TabIndex = 90
        Me.txtBSCBitWiseInfo.BackColor = System.Drawing.Color.White
        Me.txtBSCBitWiseInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCBitWiseInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCBitWiseInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCBitWiseInfo.Location = New System.Drawing.Point(472, 357)
        Me.txtBSCBitWiseInfo.Name = "txtBSCBitWiseInfo"
        Me.txtBSCBitWiseInfo.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCBitWiseInfo.TabIndex = 88
        Me.txtBSCSellSpecificationMargin.BackColor = System.Drawing.Color.White
        Me.txtBSCSellSpecificationMargin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCSellSpecificationMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCSellSpecificationMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCSellSpecificationMargin.Location = New System.Drawing.Point(472, 312)
        Me.txtBSCSellSpecificationMargin.Name = "txtBSCSellSpecificationMargin"
        Me.txtBSCSellSpecificationMargin.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCSellSpecificationMargin.TabIndex = 86
        Me.txtBSCGroupName.BackColor = System.Drawing.Color.White
        Me.txtBSCGroupName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCGroupName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCGroupName.Location = New System.Drawing.Point(168, 89)
        Me.txtBSCGroupName.Name = "txtBSCGroupName"
        Me.txtBSCGroupName.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCGroupName.TabIndex = 84
        Me.txtBSCScriptId.BackColor = System.Drawing.Color.White
        Me.txtBSCScriptId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCScriptId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCScriptId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCScriptId.Location = New System.Drawing.Point(168, 67)
        Me.txtBSCScriptId.Name = "txtBSCScriptId"
        Me.txtBSCScriptId.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCScriptId.TabIndex = 82
        Me.txtBSCAdditionalVolatilityBuyMargin.BackColor = System.Drawing.Color.White
        Me.txtBSCAdditionalVolatilityBuyMargin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCAdditionalVolatilityBuyMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCAdditionalVolatilityBuyMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCAdditionalVolatilityBuyMargin.Location = New System.Drawing.Point(168, 111)
        Me.txtBSCAdditionalVolatilityBuyMargin.Name = "txtBSCAdditionalVolatilityBuyMargin"
        Me.txtBSCAdditionalVolatilityBuyMargin.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCAdditionalVolatilityBuyMargin.TabIndex = 80
        Me.txtBSCScripCode.BackColor = System.Drawing.Color.White
        Me.txtBSCScripCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBSCScripCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtBSCScripCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBSCScripCode.Location = New System.Drawing.Point(168, 45)
        Me.txtBSCScripCode.Name = "txtBSCScripCode"
        Me.txtBSCScripCode.Size = New System.Drawing.Size(125, 20)
        Me.txtBSCScripCode.TabIndex = 78
        Me.chkBSCSuspendedStatus.BackColor = System.Drawing.SystemColors.Control
        Me.chkBSCSuspendedStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBSCSuspendedStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkBSCSuspendedStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBSCSuspendedStatus.Location = New System.Drawing.Point(312, 67)
        Me.chkBSCSuspendedStatus.Name = "chkBSCSuspendedStatus"
        Me.chkBSCSuspendedStatus.Size = New System.Drawing.Size(170, 17)
        Me.chkBSCSuspendedStatus.SkipBackColorOverride = False
        Me.chkBSCSuspendedStatus.SkipFontOverride = False
        Me.chkBSCSuspendedStatus.SkipForeColorOverride = False
        Me.chkBSCSuspendedStatus.TabIndex = 72
        Me.chkBSCSuspendedStatus.Text = "Suspended Status"
        Me.chkBSCSuspendedStatus.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkBSCSuspendedStatus.UseVisualStyleBackColor = False
        Me.chkBSCNonDisclosureFlag.BackColor = System.Drawing.SystemColors.Control
        Me.chkBSCNonDisclosureFlag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBSCNonDisclosureFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkBSCNonDisclosureFlag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBSCNonDisclosureFlag.Location = New System.Drawing.Point(312, 111)
        Me.chkBSCNonDisclosureFlag.Name = "chkBSCNonDisclosureFlag"
        Me.chkBSCNonDisclosureFlag.Size = New System.Drawing.Size(170, 17)
        Me.chkBSCNonDisclosureFlag.SkipBackColorOverride = False
        Me.chkBSCNonDisclosureFlag.SkipFontOverride = False
        Me.chkBSCNonDisclosureFlag.SkipForeColorOverride = False
        Me.chkBSCNonDisclosureFlag.TabIndex = 71
        Me.chkBSCNonDisclosureFlag.Text = "Non Disclosure"
        Me.chkBSCNonDisclosureFlag.UseVisualStyleBackColor = False
        Me.chkBSCAdditionalVolatilityFlag.BackColor = System.Drawing.SystemColors.Control
        Me.chkBSCAdditionalVolatilityFlag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBSCAdditionalVolatilityFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkBSCAdditionalVolatilityFlag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBSCAdditionalVolatilityFlag.Location = New System.Drawing.Point(8, 334)
        Me.chkBSCAdditionalVolatilityFlag.Name = "chkBSCAdditionalVolatilityFlag"
        Me.chkBSCAdditionalVolatilityFlag.Size = New System.Drawing.Size(170, 17)
        Me.chkBSCAdditionalVolatilityFlag.SkipBackColorOverride = False
        Me.chkBSCAdditionalVolatilityFlag.SkipFontOverride = False
        Me.chkBSCAdditionalVolatilityFlag.SkipForeColorOverride = False
        Me.chkBSCAdditionalVolatilityFlag.TabIndex = 70
        Me.chkBSCAdditionalVolatilityFlag.Text = "AdditionalVolatilityFlag"
        Me.chkBSCAdditionalVolatilityFlag.UseVisualStyleBackColor = False
        Me.chkBSCBroadCast.BackColor = System.Drawing.SystemColors.Control
        Me.chkBSCBroadCast.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBSCBroadCast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkBSCBroadCast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBSCBroadCast.Location = New System.Drawing.Point(8, 357)
        Me.chkBSCBroadCast.Name = "chkBSCBroadCast"
        Me.chkBSCBroadCast.Size = New System.Drawing.Size(170, 16)
        Me.chkBSCBroadCast.SkipBackColorOverride = False
        Me.chkBSCBroadCast.SkipFontOverride = False
        Me.chkBSCBroadCast.SkipForeColorOverride = False
        Me.chkBSCBroadCast.TabIndex = 69
        Me.chkBSCBroadCast.Text = "Broadcast"
        Me.chkBSCBroadCast.UseVisualStyleBackColor = False
        Me.chkBSCBuyMarginFlag.BackColor = System.Drawing.SystemColors.Control
        Me.chkBSCBuyMarginFlag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBSCBuyMarginFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkBSCBuyMarginFlag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBSCBuyMarginFlag.Location = New System.Drawing.Point(8, 290)
        Me.chkBSCBuyMarginFlag.Name = "chkBSCBuyMarginFlag"
        Me.chkBSCBuyMarginFlag.Size = New System.Drawing.Size(170, 16)
        Me.chkBSCBuyMarginFlag.SkipBackColorOverride = False
        Me.chkBSCBuyMarginFlag.SkipFontOverride = False
        Me.chkBSCBuyMarginFlag.SkipForeColorOverride = False
        Me.chkBSCBuyMarginFlag.TabIndex = 68
        Me.chkBSCBuyMarginFlag.Text = "Buy Margin"
        Me.chkBSCBuyMarginFlag.UseVisualStyleBackColor = False
        Me.chkBSCSellMarginFlag.BackColor = System.Drawing.SystemColors.Control
        Me.chkBSCSellMarginFlag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBSCSellMarginFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkBSCSellMarginFlag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBSCSellMarginFlag.Location = New System.Drawing.Point(8, 312)
        Me.chkBSCSellMarginFlag.Name = "chkBSCSellMarginFlag"
        Me.chkBSCSellMarginFlag.Size = New System.Drawing.Size(170, 17)
        Me.chkBSCSellMarginFlag.SkipBackColorOverride = False
        Me.chkBSCSellMarginFlag.SkipFontOverride = False
        Me.chkBSCSellMarginFlag.SkipForeColorOverride = False
        Me.chkBSCSellMarginFlag.TabIndex = 67
        Me.chkBSCSellMarginFlag.Text = "Sell Margin"
        Me.chkBSCSellMarginFlag.UseVisualStyleBackColor = False
        Me.lblBSCNonDisclosureStartDate.AutoSize = True
        Me.lblBSCNonDisclosureStartDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCNonDisclosureStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCNonDisclosureStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCNonDisclosureStartDate.Location = New System.Drawing.Point(8, 136)
        Me.lblBSCNonDisclosureStartDate.Name = "lblBSCNonDisclosureStartDate"
        Me.lblBSCNonDisclosureStartDate.Size = New System.Drawing.Size(130, 13)
        Me.lblBSCNonDisclosureStartDate.SkipBackColorOverride = False
        Me.lblBSCNonDisclosureStartDate.SkipFontOverride = False
        Me.lblBSCNonDisclosureStartDate.SkipForeColorOverride = False
        Me.lblBSCNonDisclosureStartDate.TabIndex = 124
        Me.lblBSCNonDisclosureStartDate.Text = "Non Disclosure Start Date"
        Me.lblBSCSellSpecificationMargin.AutoSize = True
        Me.lblBSCSellSpecificationMargin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCSellSpecificationMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCSellSpecificationMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCSellSpecificationMargin.Location = New System.Drawing.Point(312, 312)
        Me.lblBSCSellSpecificationMargin.Name = "lblBSCSellSpecificationMargin"
        Me.lblBSCSellSpecificationMargin.Size = New System.Drawing.Size(123, 13)
        Me.lblBSCSellSpecificationMargin.SkipBackColorOverride = False
        Me.lblBSCSellSpecificationMargin.SkipFontOverride = False
        Me.lblBSCSellSpecificationMargin.SkipForeColorOverride = False
        Me.lblBSCSellSpecificationMargin.TabIndex = 105
        Me.lblBSCSellSpecificationMargin.Text = "Sell Specification Margin"
        Me.lblBSCAdditionalVolatilityBuyMargin.AutoSize = True
        Me.lblBSCAdditionalVolatilityBuyMargin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBSCAdditionalVolatilityBuyMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBSCAdditionalVolatilityBuyMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBSCAdditionalVolatilityBuyMargin.Location = New System.Drawing.Point(8, 112)
        Me.lblBSCAdditionalVolatilityBuyMargin.Name = "lblBSCAdditionalVolatilityBuyMargin"
        Me.lblBSCAdditionalVolatilityBuyMargin.Size = New System.Drawing.Size(150, 13)
        Me.lblBSCAdditionalVolatilityBuyMargin.SkipBackColorOverride = False
        Me.lblBSCAdditionalVolatilityBuyMargin.SkipFontOverride = False
        Me.lblBSCAdditionalVolatilityBuyMargin.SkipForeColorOverride = False
        Me.lblBSCAdditionalVolatilityBuyMargin.TabIndex = 99
        Me.lblBSCAdditionalVolatilityBuyMargin.Text = "Additional Volatility Buy Margin"
        Me.pnlAllControls.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAllControls.Controls.Add(Me.tabSecurity)
        Me.pnlAllControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAllControls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlAllControls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAllControls.Location = New System.Drawing.Point(245, 0)
        Me.pnlAllControls.Name = "pnlAllControls"
        Me.pnlAllControls.Size = New System.Drawing.Size(867, 613)
        Me.pnlAllControls.SkipBackColorOverride = False
        Me.pnlAllControls.SkipForeColorOverride = False
        Me.pnlAllControls.TabIndex = 6
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1112, 635)
        Me.Controls.Add(Me.pnlAllControls)
        Me.Controls.Add(Me.pnlFindSecurity)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.IS_DockObjReq = True
        Me.KeyPreview = True
        Me.MyText = "Security"
        Me.Name = "frmSecurity"
        Me.Text = "Security"
        Me.Controls.SetChildIndex(Me.pnlFindSecurity, 0)
        Me.Controls.SetChildIndex(Me.pnlAllControls, 0)
        Me.pnlFindSecurity.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.pnlFind.PerformLayout()
        Me.tabSecurity.ResumeLayout(False)
        Me.tapSecurity.ResumeLayout(False)
        Me.tapSecurity.PerformLayout()
        Me.grpSCPermissions.ResumeLayout(False)
        Me.tapNSESecurity.ResumeLayout(False)
        Me.tapNSESecurity.PerformLayout()
        Me.tapBSESecurity.ResumeLayout(False)
        Me.tapBSESecurity.PerformLayout()
        Me.pnlAllControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
