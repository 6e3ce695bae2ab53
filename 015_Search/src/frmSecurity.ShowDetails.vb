' The rest of class frmSecurity (the security details window): the controls that
' InitializeComponent and its parts 2-5 create, Dispose, and ShowSecurityDetails.
Partial Public Class frmSecurity

    ''' <summary>
    ''' Container for components that InitializeComponent may register; Dispose releases it only
    ''' when it is not Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The find strip: symbol, series and company-name boxes with the find, clear, select and close
    ''' buttons. Find reruns ShowSecurityDetails from the symbol and series boxes.
    ''' </summary>
    Friend WithEvents pnlFindSecurity As GUI.cmpPanel
    Friend WithEvents lvwSecurity As System.Windows.Forms.ListView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlFind As GUI.cmpPanel
    Friend WithEvents lblCompanyName As GUI.cmpLabel
    Friend WithEvents lblSymbol As GUI.cmpLabel
    Friend WithEvents lblSeries As GUI.cmpLabel
    Friend WithEvents btnClearAll As GUI.cmpButton
    Friend WithEvents btnGetSelectedSecurity As GUI.cmpButton
    Friend WithEvents txtSeries As GUI.cmpTextbox
    Friend WithEvents btnFind As GUI.cmpButton
    ''' <summary>
    ''' ShowValue also matches this box by name, so if it is a TextBox and the Securities row has a
    ''' column named Symbol, the stored value replaces what ShowSecurityDetails put in; txtSeries
    ''' behaves the same with a Series column.
    ''' </summary>
    Friend WithEvents txtSymbol As GUI.AutoCompleteTextBox
    Friend WithEvents txtCompanyName As GUI.cmpTextbox
    ''' <summary>
    ''' The details pages. ShowValue walks the TabControl's Controls, which holds every tab page, so
    ''' fields on hidden pages are filled as well as those on the visible one.
    ''' </summary>
    Friend WithEvents tabSecurity As GUI.cmpTabControl
    Friend WithEvents tapSecurity As GUI.cmpTabPage
    Friend WithEvents lblMandatory As GUI.cmpLabel
    ''' <summary>
    ''' Like every txt field here, it is filled from the column whose name equals the rest of the
    ''' control's name, ignoring case: this one from a column named SCROWSTATE (or scrowstate),
    ''' txtSCID from SCID.
    ''' </summary>
    Friend WithEvents txtSCROWSTATE As GUI.cmpTextbox
    Friend WithEvents txtSCID As GUI.cmpTextbox
    Friend WithEvents btnClose As GUI.cmpButton
    Friend WithEvents btnAddSecurity As GUI.cmpButton
    Friend WithEvents btnEditSecurity As GUI.cmpButton
    Friend WithEvents btnFindSymbol As GUI.cmpButton
    ''' <summary>
    ''' A date picker is set only when its column's text parses as a date, otherwise it keeps its
    ''' current value; this one matches a column named SCField2.
    ''' </summary>
    Friend WithEvents dtpSCField2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtSCField1 As GUI.cmpTextbox
    Friend WithEvents txtSCField4 As GUI.cmpTextbox
    Friend WithEvents txtSCField3 As GUI.cmpTextbox
    Friend WithEvents txtSCSeries As GUI.cmpTextbox
    Friend WithEvents txtSCBuyBack As GUI.cmpTextbox
    Friend WithEvents txtSCCompanyName As GUI.cmpTextbox
    Friend WithEvents txtSCCorporateAction As GUI.cmpTextbox
    Friend WithEvents txtSCSymbol As GUI.cmpTextbox
    Friend WithEvents lblSCField4 As GUI.cmpLabel
    Friend WithEvents lblSCField3 As GUI.cmpLabel
    Friend WithEvents lblSCField2 As GUI.cmpLabel
    Friend WithEvents lblSCField1 As GUI.cmpLabel
    Friend WithEvents btnCancelSecurity As GUI.cmpButton
    Friend WithEvents btnSaveSecurity As GUI.cmpButton
    Friend WithEvents lblEndDate As GUI.cmpLabel
    Friend WithEvents lblStartDate As GUI.cmpLabel
    ''' <summary>
    ''' Permission boxes: each one is ticked from its column when the value is Y or 1, e.g.
    ''' chkBuyAllowed from a column BuyAllowed; any other value clears the tick.
    ''' </summary>
    Friend WithEvents grpSCPermissions As GUI.cmpGroupBox
    Friend WithEvents chkModificationAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSquareOffAllowed As GUI.cmpCheckbox
    Friend WithEvents chkSellAllowed As GUI.cmpCheckbox
    Friend WithEvents chkBuyAllowed As GUI.cmpCheckbox
    Friend WithEvents chkCancellationAllowed As GUI.cmpCheckbox
    ''' <summary>
    ''' Labels are never written by ShowValue; it fills only controls whose names start with txt,
    ''' chk or dtp and whose types match those prefixes.
    ''' </summary>
    Friend WithEvents lblBuyBack As GUI.cmpLabel
    Friend WithEvents lblCorporateAction As GUI.cmpLabel
    Friend WithEvents lblSecCompanyName As GUI.cmpLabel
    Friend WithEvents lblSCSeries As GUI.cmpLabel
    Friend WithEvents lblSCSymbol As GUI.cmpLabel
    ''' <summary>
    ''' Filled from columns SCCAEndDate and SCCAStartDate when their values parse as dates.
    ''' </summary>
    Friend WithEvents dtpSCCAEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpSCCAStartDate As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' NSE fields are named txtNSC/chkNSC plus a column name, so they are filled only from columns
    ''' whose names carry that NSC part, e.g. txtNSCToken from a column NSCToken.
    ''' </summary>
    Friend WithEvents tapNSESecurity As GUI.cmpTabPage
    Friend WithEvents txtNSCInstrumentType As GUI.cmpTextbox
    Friend WithEvents txtNSCFaceValue As GUI.cmpTextbox
    Friend WithEvents lblNSCFaceValue As GUI.cmpLabel
    Friend WithEvents txtNSCExpulsionDate As GUI.cmpTextbox
    Friend WithEvents txtNSCRecordDate As GUI.cmpTextbox
    Friend WithEvents txtNSCNoDeliveryStartDate As GUI.cmpTextbox
    Friend WithEvents txtNSCBookClosureEndDate As GUI.cmpTextbox
    Friend WithEvents txtNSCBookClosureStartDate As GUI.cmpTextbox
    Friend WithEvents txtNSCNoDeliveryEndDate As GUI.cmpTextbox
    Friend WithEvents txtNSCExpiryDate As GUI.cmpTextbox
    Friend WithEvents txtNSCReAdmissionDate As GUI.cmpTextbox
    Friend WithEvents txtNSCListingDate As GUI.cmpTextbox
    Friend WithEvents txtNSCIssueMaturityDate As GUI.cmpTextbox
    ''' <summary>
    ''' This box has no txt prefix, so no column name makes ShowValue fill it.
    ''' </summary>
    Friend WithEvents NSCIssueStartDate As GUI.cmpTextbox
    Friend WithEvents txtNSCFIELD2 As GUI.cmpTextbox
    Friend WithEvents chkNSCFaceValue As GUI.cmpCheckbox
    Friend WithEvents chkNSCEGM As GUI.cmpCheckbox
    Friend WithEvents chkNSCAGM As GUI.cmpCheckbox
    Friend WithEvents chkNSCInterest As GUI.cmpCheckbox
    Friend WithEvents chkNSCBonus As GUI.cmpCheckbox
    Friend WithEvents chkNSCRights As GUI.cmpCheckbox
    Friend WithEvents chkNSCDividend As GUI.cmpCheckbox
    Friend WithEvents chkNSCParticipateInIndex As GUI.cmpCheckbox
    Friend WithEvents chkNSCAuctionEligibility As GUI.cmpCheckbox
    Friend WithEvents chkNSCSpotEligibility As GUI.cmpCheckbox
    Friend WithEvents chkNSCOddlotEligibility As GUI.cmpCheckbox
    Friend WithEvents chkNSCNormalEligibility As GUI.cmpCheckbox
    Friend WithEvents chkNSCDeleteFlag As GUI.cmpCheckbox
    Friend WithEvents txtNSCFIELD1 As GUI.cmpTextbox
    Friend WithEvents txtNSCFIELD3 As GUI.cmpTextbox
    Friend WithEvents txtNSCSCID As GUI.cmpTextbox
    Friend WithEvents txtNSCFIELD4 As GUI.cmpTextbox
    Friend WithEvents txtNSCRemarks As GUI.cmpTextbox
    Friend WithEvents txtNSCEligibilityIndicators As GUI.cmpTextbox
    Friend WithEvents txtNSCIssueRate As GUI.cmpTextbox
    Friend WithEvents txtNSCInterestPayment As GUI.cmpTextbox
    Friend WithEvents txtNSCBoardLotQuantity As GUI.cmpTextbox
    Friend WithEvents txtNSCName As GUI.cmpTextbox
    Friend WithEvents txtNSCIssuedCapital As GUI.cmpTextbox
    Friend WithEvents txtNSCFreezePercent As GUI.cmpTextbox
    Friend WithEvents txtNSCAuctionStatus As GUI.cmpTextbox
    Friend WithEvents txtNSCTickSize As GUI.cmpTextbox
    Friend WithEvents txtNSCCreditRating As GUI.cmpTextbox
    Friend WithEvents txtNSCNormalStatus As GUI.cmpTextbox
    Friend WithEvents txtNSCSymbol As GUI.cmpTextbox
    Friend WithEvents txtNSCOddlotStatus As GUI.cmpTextbox
    Friend WithEvents txtNSCSpotStatus As GUI.cmpTextbox
    Friend WithEvents txtNSCPurpose As GUI.cmpTextbox
    Friend WithEvents txtNSCWarningPercent As GUI.cmpTextbox
    Friend WithEvents txtNSCSeries As GUI.cmpTextbox
    Friend WithEvents txtNSCPermittedToTrade As GUI.cmpTextbox
    Friend WithEvents txtNSCToken As GUI.cmpTextbox
    Friend WithEvents chkNSCMinimumFill As GUI.cmpCheckbox
    Friend WithEvents chkNSCAON As GUI.cmpCheckbox
    ''' <summary>
    ''' Its cbo prefix and button type put it outside ShowValue's txt/chk/dtp matching.
    ''' </summary>
    Friend WithEvents cboNSCInstrumentType As GUI.cmpButton
    Friend WithEvents lblNSCPurpose As GUI.cmpLabel
    Friend WithEvents lblNSCToken As GUI.cmpLabel
    Friend WithEvents lblNSCSymbol As GUI.cmpLabel
    Friend WithEvents lblNSCSeries As GUI.cmpLabel
    Friend WithEvents lblNSCInstrumentType As GUI.cmpLabel
    Friend WithEvents lblNSCPermittedToTrade As GUI.cmpLabel
    Friend WithEvents lblNSCIssuedCapital As GUI.cmpLabel
    Friend WithEvents lblNSCWarningPercent As GUI.cmpLabel
    Friend WithEvents lblNSCFreezePercent As GUI.cmpLabel
    Friend WithEvents lblNSCCreditRating As GUI.cmpLabel
    Friend WithEvents lblNSCNormalStatus As GUI.cmpLabel
    Friend WithEvents lblNSCOddlotStatus As GUI.cmpLabel
    Friend WithEvents lblNSCSpotStatus As GUI.cmpLabel
    Friend WithEvents lblNSCAuctionStatus As GUI.cmpLabel
    Friend WithEvents lblNSCIssueRate As GUI.cmpLabel
    Friend WithEvents lblNSCIssueStartDate As GUI.cmpLabel
    Friend WithEvents lblNSCInterestPayment As GUI.cmpLabel
    Friend WithEvents lblNSCIssueMaturityDate As GUI.cmpLabel
    Friend WithEvents lblNSCBoardLotQuantity As GUI.cmpLabel
    Friend WithEvents lblNSCTickSize As GUI.cmpLabel
    Friend WithEvents lblNSCName As GUI.cmpLabel
    Friend WithEvents lblNSCListingDate As GUI.cmpLabel
    Friend WithEvents lblNSCExpulsionDate As GUI.cmpLabel
    Friend WithEvents lblNSCReAdmissionDate As GUI.cmpLabel
    Friend WithEvents lblNSCRecordDate As GUI.cmpLabel
    Friend WithEvents lblNSCExpiryDate As GUI.cmpLabel
    Friend WithEvents lblNSCNoDeliveryStartDate As GUI.cmpLabel
    Friend WithEvents lblNSCNoDeliveryEndDate As GUI.cmpLabel
    Friend WithEvents lblNSCEligibilityIndicators As GUI.cmpLabel
    Friend WithEvents lblNSCBookClosureStartDate As GUI.cmpLabel
    Friend WithEvents lblNSCBookClosureEndDate As GUI.cmpLabel
    Friend WithEvents lblNSCRemarks As GUI.cmpLabel
    Friend WithEvents lblNSCSCID As GUI.cmpLabel
    Friend WithEvents lblNSCFIELD1 As GUI.cmpLabel
    Friend WithEvents lblNSCFIELD2 As GUI.cmpLabel
    Friend WithEvents lblNSCFIELD3 As GUI.cmpLabel
    Friend WithEvents lblNSCFIELD4 As GUI.cmpLabel
    ''' <summary>
    ''' BSE fields, filled the same way from columns whose names start with BSC, e.g.
    ''' txtBSCScripCode from BSCScripCode.
    ''' </summary>
    Friend WithEvents tapBSESecurity As GUI.cmpTabPage
    Friend WithEvents txtBSCNonDisclosureEndDate As GUI.cmpTextbox
    Friend WithEvents txtBSCSpotStartDate As GUI.cmpTextbox
    Friend WithEvents txtBSCBookClosureEndDate As GUI.cmpTextbox
    Friend WithEvents txtBSCRecordDate As GUI.cmpTextbox
    Friend WithEvents txtBSCBookClosureStartDate As GUI.cmpTextbox
    Friend WithEvents txtBSCSpotEndDate As GUI.cmpTextbox
    Friend WithEvents txtBSCNonDisclosureStartDate As GUI.cmpTextbox
    Friend WithEvents txtBSCRating As GUI.cmpTextbox
    Friend WithEvents txtBSCDividendFinancialYear As GUI.cmpTextbox
    Friend WithEvents txtBSCExDateD As GUI.cmpTextbox
    Friend WithEvents txtBSCExDateR As GUI.cmpTextbox
    Friend WithEvents txtBSCDividend As GUI.cmpTextbox
    Friend WithEvents txtBSCBuySpecificationMargin As GUI.cmpTextbox
    Friend WithEvents txtBSCScriptName As GUI.cmpTextbox
    Friend WithEvents txtBSCAdditionalVolatilitySellMargin As GUI.cmpTextbox
    Friend WithEvents txtBSCBoardLot As GUI.cmpTextbox
    Friend WithEvents txtBSCFIELD1 As GUI.cmpTextbox
    Friend WithEvents lblBSCSpotEndDate As GUI.cmpLabel
    Friend WithEvents lblBSCSpotStartDate As GUI.cmpLabel
    Friend WithEvents lblBSCNonDisclosureEndDate As GUI.cmpLabel
    Friend WithEvents txtBSCFIELD4 As GUI.cmpTextbox
    Friend WithEvents txtBSCFIELD3 As GUI.cmpTextbox
    Friend WithEvents txtBSCFIELD2 As GUI.cmpTextbox
    Friend WithEvents lblBSCFIELD4 As GUI.cmpLabel
    Friend WithEvents lblBSCFIELD3 As GUI.cmpLabel
    Friend WithEvents lblBSCFIELD2 As GUI.cmpLabel
    Friend WithEvents lblBSCFaceValue As GUI.cmpLabel
    Friend WithEvents lblBSCRating As GUI.cmpLabel
    Friend WithEvents lblBSCRecordDate As GUI.cmpLabel
    Friend WithEvents lblBSCBookClosureEndDate As GUI.cmpLabel
    Friend WithEvents lblBSCBookClosureStartDate As GUI.cmpLabel
    Friend WithEvents lblBSCDividendFinancialYear As GUI.cmpLabel
    Friend WithEvents lblBSCISIN As GUI.cmpLabel
    Friend WithEvents lblBSCExDateD As GUI.cmpLabel
    Friend WithEvents lblBSCExDateB As GUI.cmpLabel
    Friend WithEvents lblBSCExDateR As GUI.cmpLabel
    ''' <summary>
    ''' Its btn prefix keeps ShowValue from filling it, whatever the column names are.
    ''' </summary>
    Friend WithEvents btnBSEMapping As GUI.cmpLabel
    Friend WithEvents lblBSCBitWiseInfo As GUI.cmpLabel
    Friend WithEvents lblBSCBuySpecificationMargin As GUI.cmpLabel
    Friend WithEvents lblBSCGroupName As GUI.cmpLabel
    Friend WithEvents lblBSCScriptName As GUI.cmpLabel
    Friend WithEvents lblBSCSciptId As GUI.cmpLabel
    Friend WithEvents lblBSCAdditionalVolatilitySellMargin As GUI.cmpLabel
    Friend WithEvents lblBSCBoardLot As GUI.cmpLabel
    Friend WithEvents lblBSCScripCode As GUI.cmpLabel
    Friend WithEvents lblBSCFIELD1 As GUI.cmpLabel
    Friend WithEvents txtBSCFaceValue As GUI.cmpTextbox
    Friend WithEvents txtBSCISIN As GUI.cmpTextbox
    Friend WithEvents txtBSCExDateB As GUI.cmpTextbox
    Friend WithEvents txtBSCBitWiseInfo As GUI.cmpTextbox
    Friend WithEvents txtBSCSellSpecificationMargin As GUI.cmpTextbox
    Friend WithEvents txtBSCGroupName As GUI.cmpTextbox
    Friend WithEvents txtBSCScriptId As GUI.cmpTextbox
    Friend WithEvents txtBSCAdditionalVolatilityBuyMargin As GUI.cmpTextbox
    Friend WithEvents txtBSCScripCode As GUI.cmpTextbox
    Friend WithEvents chkBSCSuspendedStatus As GUI.cmpCheckbox
    Friend WithEvents chkBSCNonDisclosureFlag As GUI.cmpCheckbox
    Friend WithEvents chkBSCAdditionalVolatilityFlag As GUI.cmpCheckbox
    Friend WithEvents chkBSCBroadCast As GUI.cmpCheckbox
    Friend WithEvents chkBSCBuyMarginFlag As GUI.cmpCheckbox
    Friend WithEvents chkBSCSellMarginFlag As GUI.cmpCheckbox
    Friend WithEvents lblBSCNonDisclosureStartDate As GUI.cmpLabel
    Friend WithEvents lblBSCSellSpecificationMargin As GUI.cmpLabel
    Friend WithEvents lblBSCAdditionalVolatilityBuyMargin As GUI.cmpLabel
    ''' <summary>
    ''' ShowValue descends into this container like any other control that has children, so all the
    ''' fields placed in it are reached.
    ''' </summary>
    Friend WithEvents pnlAllControls As GUI.cmpPanel

    ''' <summary>
    ''' InitializeComponent must run before ShowSecurityDetails or Find is used, because both work
    ''' on the controls it creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The container is released only when disposing is True, that is, when Dispose is called from
    ''' code and its managed objects are still valid; the base class is called on both paths so its
    ''' own cleanup always runs.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Shows the details of one security: its row of the Securities table of the local masters
    ''' (by symbol and series) goes into the controls named after the columns (txt/chk/dtp + column
    ''' name). A security that is not there is said so. The exchange only heads the window.
    ''' </summary>
    Public Sub ShowSecurityDetails(ByVal pstrSymbol As String, ByVal pstrSeries As String, ByVal pstrExchange As String)
        ' The search boxes are set first, so Find reruns the same lookup.
        txtSymbol.Text = pstrSymbol
        txtSeries.Text = pstrSeries
        ' The exchange only heads the title; the query uses just symbol and series.
        Me.Text = "Security Details - " & pstrSymbol & " " & pstrSeries & " " & pstrExchange
        ' Starts False and turns True only once a row is read, so a missing connection, an
        ' exception or an empty result all lead to the message below.
        Dim lblnFound As Boolean
        Try
            If Utilities.UtilitiesHelper.UtilityScript.GetInstance.ConnectToSQLLiteMasters() Then
                Dim lobjCommand As Finisar.SQLite.SQLiteCommand = Utilities.UtilitiesHelper.UtilityScript.MastersConnection.CreateCommand()
                ' Table and column names come from constants; only the symbol and series values
                ' are bound as parameters.
                lobjCommand.CommandText = "SELECT * FROM " & Constants.General.TABLE_SECURITIES & " WHERE " & Constants.SecurityBean.f_Symbol & " = @Symbol AND " & Constants.SecurityBean.f_Series & " = @Series"
                ' The values are trimmed before binding, so " EQ" matches a stored "EQ", while the
                ' boxes keep the untrimmed text.
                For Each lobjPair As String() In {New String() {"@Symbol", pstrSymbol.Trim}, New String() {"@Series", pstrSeries.Trim}}
                    Dim lobjParameter As Data.Common.DbParameter = lobjCommand.CreateParameter()
                    lobjParameter.ParameterName = lobjPair(0)
                    lobjParameter.Value = lobjPair(1)
                    lobjCommand.Parameters.Add(lobjParameter)
                Next
                Using lobjReader As Finisar.SQLite.SQLiteDataReader = lobjCommand.ExecuteReader()
                    ' Only the first matching row is shown.
                    If lobjReader.Read() Then
                        lblnFound = True
                        For i As Integer = 0 To lobjReader.FieldCount - 1
                            ' Each column walks the whole control tree, so the work is columns
                            ' times controls. A column with no matching control is skipped, and
                            ' controls are not reset first, so a field with no column keeps what
                            ' an earlier call put there.
                            ShowValue(Me, lobjReader.GetName(i), Convert.ToString(lobjReader(i)))
                        Next
                    End If
                End Using
            End If
        Catch ex As Exception
            ' The error goes only to the trace. Values already written by ShowValue before the
            ' failure stay on screen, and lblnFound keeps whatever value it had.
            System.Diagnostics.Trace.WriteLine("Error while reading the security details: " & ex.Message)
        End Try
        If Not lblnFound Then
            CommonDialog.MyMessage.Show("Security " & pstrSymbol & " " & pstrSeries & " is not in the masters", "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
        End If
    End Sub

    ''' <summary>
    ''' Depth first over pobjParent's children: every control at any depth whose name matches the
    ''' prefix plus the column (ignoring case), and whose type fits the prefix, gets the value, so
    ''' two matching controls in different containers are both set.
    ''' </summary>
    Private Sub ShowValue(ByVal pobjParent As Control, ByVal pstrColumn As String, ByVal pstrValue As String)
        For Each lobjControl As Control In pobjParent.Controls
            If String.Compare(lobjControl.Name, "txt" & pstrColumn, True) = 0 AndAlso TypeOf lobjControl Is TextBox Then
                lobjControl.Text = pstrValue
            ElseIf String.Compare(lobjControl.Name, "chk" & pstrColumn, True) = 0 AndAlso TypeOf lobjControl Is CheckBox Then
                ' Ticked only for Y (in any case, spaces trimmed) or 1: "Y", " y " and "1" tick;
                ' "N", "0", "true" and an empty string (a NULL column) clear it.
                CType(lobjControl, CheckBox).Checked = (pstrValue.Trim.ToUpper = "Y" OrElse pstrValue.Trim = "1")
            ElseIf String.Compare(lobjControl.Name, "dtp" & pstrColumn, True) = 0 AndAlso TypeOf lobjControl Is DateTimePicker Then
                Dim ldtmValue As Date
                ' Parsing uses the current culture; text that does not parse leaves the picker
                ' unchanged. A parsed date outside the picker's MinDate..MaxDate makes the Value
                ' setter throw, and the caller's Catch then stops the fill for the rest of the
                ' columns.
                If Date.TryParse(pstrValue, ldtmValue) Then CType(lobjControl, DateTimePicker).Value = ldtmValue
            End If
            ' Every control with children is searched, whether or not it matched itself, which is
            ' how tab pages, group boxes and panels are reached.
            If lobjControl.HasChildren Then ShowValue(lobjControl, pstrColumn, pstrValue)
        Next
    End Sub

    ''' <summary>
    ''' Unlike the profile search, this window really closes rather than hiding.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the boxes' trimmed text and an empty exchange, so after a Find the title no longer
    ''' shows the exchange.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click
        ShowSecurityDetails(txtSymbol.Text.Trim, txtSeries.Text.Trim, "")
    End Sub
End Class
