' Saving user settings for the form works in three stages. The form's fields are checked in a
' fixed order, and the first failure shows a message, puts focus on that field and leaves the form
' open. The values are then copied into shared globals and into static properties of other forms,
' lists and controls, so they take effect at once. Finally they are persisted through either the
' SQL save methods or the non-SQL ones, chosen by gblnLDBAll or gblnLDBSelf, and the form closes;
' any exception shows its message instead.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region

#Region "Imports Statement"
Imports CommonDialog
Imports GUI
Imports Utilities
Imports MyColorConfiguration
Imports MagicLibrary
Imports SharedControls
Imports InterCommunication
Imports SocketConnection
Imports System.Windows.Forms
Imports ExportData
Imports FastradeReports
Imports KeyMaps
Imports ControlValidations
Imports SharedVariables
Imports EvleriaFasTrade
Imports LoginBackOfficeIdControl
#End Region

Partial Public Class frmUserSettings
    Inherits cmpForm

#Region "Controls Events"

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim strErrorMsg As String
            ' This flag is raised before any check runs, so it stays True even when a check below
            ' refuses the save.
            gblnIsSettingsChanged = True
            If (txtMaxOrderQuantity.Text.Length > 0) Then
                ' An empty field skips this check. The helper returns the literal text "Success"
                ' on acceptance; any other string is an error text, and it is appended to the
                ' field's label in the message.
                strErrorMsg = UtilityValidateChar.ValidateVolume(txtMaxOrderQuantity.Text, CLng("99999999"), CLng("-1"), 0, False)
                If (strErrorMsg <> "Success") Then
                    MyMessage.Show("Max Order Quantity " & strErrorMsg, gstrMyTitle, CStr(0))
                    txtMaxOrderQuantity.Focus()
                    Exit Sub
                End If
            End If

            If (txtMaxOrderValue.Text.Length > 0) Then
                ' The 2 passed here lines up with the two-place ShiftDecimalInText call applied to
                ' the same text once every check has passed.
                strErrorMsg = UtilityValidateChar.ValidatePrice(txtMaxOrderValue.Text, CDbl("9999999999.99"), CDbl("-1"), 2, False)
                If (strErrorMsg <> "Success") Then
                    MyMessage.Show("Max Order Value " & strErrorMsg, gstrMyTitle, CStr(0))
                    txtMaxOrderValue.Focus()
                    Exit Sub
                End If
            End If
            ' This prefix feeds the report account prefix (gstrRptAccountPrefix). Text made only
            ' of spaces counts as empty here because of the Trim.
            If chkAccountPrefix.Checked = True AndAlso txtAccountPrefix.Text.Trim.Length = 0 Then
                MyMessage.Show("Please enter value for AccountPrefix", gstrMyTitle, CStr(0))
                txtAccountPrefix.Focus()
                Exit Sub
            End If
            ' This prefix feeds the order-entry account prefix (gstrAccountPrefix). The check
            ' shows nearly the same message as the report prefix check, but it focuses a different
            ' box.
            If chkOrdAccPrefix.Checked = True Then
                If txtOrdAccPrefix.Text.Trim = "" Then
                    MyMessage.Show("Please enter value for AccountPrefix ", gstrMyTitle, CStr(0))
                    txtOrdAccPrefix.Focus()
                    Exit Sub
                End If
            End If

            If txtTickerNoOfPanels.Visible = True Then
                ' CInt throws on blank or non-numeric text, which ends up in the catch below,
                ' where its message is shown. The accepted range is 1 to 10 inclusive, and it is
                ' checked only while the field is visible.
                If (CInt(txtTickerNoOfPanels.Text) < 1 Or CInt(txtTickerNoOfPanels.Text) > 10) Then
                    MyMessage.Show("No.of TradeTicker Panels Should be Greater than 0 and Less than " & CStr(10), gstrMyTitle, CStr(0))
                    txtTickerNoOfPanels.Focus()
                    Exit Sub
                End If
            End If

            ' A default that is switched on needs its value. These checks and the ones after them
            ' all run before any preference is assigned, so a refused save changes none of them.
            If chkUseOrderDefaultDQ.Checked = True AndAlso txtDefaultDQ.Text.Length = 0 Then
                MyMessage.Show("Enter Value DefaultDQ", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtDefaultDQ.Select()
                Exit Sub
            End If
            If chkDQInpercentage.Checked = True AndAlso txtDQPercentage.Text.Length = 0 Then
                MyMessage.Show("Enter DefaultDQ % age", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtDQPercentage.Select()
                Exit Sub
            End If
            If chkUseOrderDefaultPrice.Checked = True AndAlso txtDefaultPrice.Text.Length = 0 Then
                MyMessage.Show("Enter DefaultPrice", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtDefaultPrice.Select()
                Exit Sub
            End If
            If chkUseOrderDefaultQuantity.Checked = True AndAlso txtDefaultQty.Text.Length = 0 Then
                MyMessage.Show("Enter DefaultQty", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtDefaultQty.Select()
                Exit Sub
            End If
            If chkUserDefaultProtectionPercentage.Checked = True AndAlso txtDefaultProtectionPrice.Text.Length = 0 Then
                MyMessage.Show("Enter DefaultProtectionPrice", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtDefaultProtectionPrice.Select()
                Exit Sub
            End If

            ' Both texts must be numeric, so a blank minimum or maximum skips the comparison. For
            ' example, a minimum of 500 against a maximum of 100 is refused, while a minimum of
            ' 100 against a maximum of 100 passes.
            If Microsoft.VisualBasic.IsNumeric(txtMaxOrderQuantity.Text) AndAlso Microsoft.VisualBasic.IsNumeric(txtMinOrderQuantity.Text) Then
                If CLng(txtMinOrderQuantity.Text) > CLng(txtMaxOrderQuantity.Text) Then
                    MyMessage.Show("Minimum order Quantity should be less than or equal to Maximum order quantity", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                    txtMinOrderQuantity.Focus()
                    Exit Sub
                End If
            End If

            ' A maximum of 0 skips this bound. The earlier check guarantees that txtDefaultQty is
            ' non-empty when its box is ticked, but non-numeric text makes Long.Parse throw into
            ' the catch. Example: a maximum of 1000 with a default of 1500 is refused.
            If Microsoft.VisualBasic.IsNumeric(txtMaxOrderQuantity.Text) Then
                If chkUseOrderDefaultQuantity.Checked = True Then
                    If (CLng(txtMaxOrderQuantity.Text) <> 0) Then
                        If Long.Parse(txtDefaultQty.Text) > CLng(txtMaxOrderQuantity.Text) Then
                            MyMessage.Show("Default order Quantity should be less than or equal to Maximum order quantity", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                            txtDefaultQty.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' Like the maximum, a minimum of 0 skips this bound. Example: a minimum of 10 with a
            ' default of 5 is refused, and a default of 10 passes.
            If Microsoft.VisualBasic.IsNumeric(txtMinOrderQuantity.Text) Then
                If chkUseOrderDefaultQuantity.Checked = True Then
                    If (CLng(txtMinOrderQuantity.Text) <> 0) Then
                        If Long.Parse(txtDefaultQty.Text) < CLng(txtMinOrderQuantity.Text) Then
                            MyMessage.Show("Default order Quantity should not be less than to Minimum order quantity", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                            txtDefaultQty.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The blank test comes before the CInt conversion, so an empty field gets its own
            ' message instead of a conversion error.
            If txtHighlightedDecimal.Text.Trim = "" Then
                MyMessage.Show("Highlighted Decimal should not be blank ", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtHighlightedDecimal.Focus()
                Exit Sub
            End If

            ' Only the upper bound of 4 is checked here. CInt throws on non-numeric text, and that
            ' exception lands in the catch below.
            If CInt(txtHighlightedDecimal.Text.Trim()) > CInt(4) Then
                MyMessage.Show("Highlighted Decimal should not be greater than 4 ", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                txtHighlightedDecimal.Focus()
                Exit Sub
            End If

            ' Only one of the two keys is required. If just the second one is filled, it is moved
            ' into the first slot when the keys are stored.
            If chkCustomOrdKeys.Checked = True Then
                If txtOrdKey1.Text = "" AndAlso txtOrdKey2.Text = "" Then
                    MyMessage.Show("Enter atleast one key", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                    txtOrdKey1.Focus()
                    Exit Sub
                End If
            End If

            ' Every check has passed here; the preferences are assigned from the fields below.
            gstrDefaultExchange = cboDefaultExchnage.Text
            ' Each default value is parsed only when its box is ticked and its text is non-empty;
            ' otherwise the stored value keeps whatever it held before. A parse failure at this
            ' point lands in the catch after some globals have already been assigned, and those
            ' assignments stay in place.
            gblnUseDefaultDQ = chkUseOrderDefaultDQ.Checked
            If (gblnUseDefaultDQ = True) Then
                If (txtDefaultDQ.Text.Length > 0) Then
                    glngDefaultDisclosedQuantity = Long.Parse(txtDefaultDQ.Text)
                End If
            End If

            gblnUseDefaultDQPercent = chkDQInpercentage.Checked
            If (gblnUseDefaultDQPercent = True) Then
                If (txtDQPercentage.Text.Length > 0) Then
                    glngDQPercentage = Long.Parse(txtDQPercentage.Text)
                End If
            End If


            gblnUseDefaultPrice = chkUseOrderDefaultPrice.Checked
            If (gblnUseDefaultPrice = True) Then
                If (txtDefaultPrice.Text.Length > 0) Then
                    ' CDbl accepts a fractional price, while Long.Parse on the quantity fields
                    ' rejects text such as "1.5".
                    glngDefaultPrice = CDbl(txtDefaultPrice.Text)
                End If
            End If

            gblnUseDefaultQuantity = chkUseOrderDefaultQuantity.Checked
            If (gblnUseDefaultQuantity = True) Then
                If (txtDefaultQty.Text.Length > 0) Then
                    glngDefaultQuantity = Long.Parse(txtDefaultQty.Text)
                End If
            End If

            gblnUseDefaultProtectionPercentage = chkUserDefaultProtectionPercentage.Checked
            If (gblnUseDefaultProtectionPercentage = True) Then
                If (txtDefaultProtectionPrice.Text.Length > 0) Then
                    glngDefaultProtectionPercentage = CDbl(txtDefaultProtectionPrice.Text)
                End If
            End If
            gblnDefaultSettingOfProClientIfApplicable = chkDefaultSelectProClient.Checked
            ' The min and max quantities are kept as raw text. The max value is first stored raw
            ' and then replaced by its decimal-shifted form when it is not empty.
            gstrMaxOrderQuantity = txtMaxOrderQuantity.Text
            gstrMinOrderQuantity = txtMinOrderQuantity.Text
            gstrMaxOrderValue = txtMaxOrderValue.Text

            If (txtMaxOrderValue.Text.Length > 0) Then
                gstrMaxOrderValue = UtilityValidateChar.ShiftDecimalInText(txtMaxOrderValue.Text, 2L)
            End If

            gblnShowOrderDetails = chkShowOrderDetails.Checked

            gblnShowAdminPopUp = chkShowAdminPopUp.Checked
            gblnDisableConfirmationPopUp = chkConfirmationPopups.Checked
            ' Retain-client is pushed to both order-entry surfaces so they behave alike. When it
            ' is off, their remembered back-office ids are cleared further down.
            OrderEntry.BuySellControl.RETAIN_CLIENT = chkRetainClient.Checked
            frmQuoteOrderEntry.RETAIN_CLIENT = chkRetainClient.Checked
            gblnBeepOnTrade = chkBeepOnTrade.Checked
            gstrSetFocusOnControl = cboOrderEntryControls.Text.Trim.ToUpper()
            gstrOrdRetentionStatus = cboOrdRetentionStatus.Text
            gblnDoNotCloseMWonLock = chkDoNotCloseMWonLock.Checked
            gblnSaveWindowLocationAndState = chkSaveWindowsLocationAndState.Checked
            gblnShowDownloadScriptsWarningOnLogin = chkShowDownloadScriptsWarningOnLogin.Checked
            gblnSetBlankBankOfficeId = chkBlankBackOfficeId.Checked
            gblnRefreshBooksOnBroadcast = chkRefreshBooksOnBroadcast.Checked
            gblnRefreshMTM = chkRefreshMTM.Checked
            gblnOnlineMTMPL = chkOnlineMTM.Checked
            gblnFloatingIndices = chkFloatingIndices.Checked

            ' This CInt cannot throw here, because the same trimmed text already converted in the
            ' range check above.
            gintHighlightedDecInMBPMW = CInt(txtHighlightedDecimal.Text.Trim())

            ' The visibility flag simply mirrors the floating-indices option. The panel itself is
            ' refreshed through ShowFloatingIndicesPnl after the save calls.
            gblnIsFloatingIndicesVisible = gblnFloatingIndices
            gblnShowSingleLineBroadCast = chkSinglelinebroadcast.Checked
            gblnDisplaySelectedContractInAdd = chkDisplaySelectedContractInAdd.Checked
            gblnShowTabBackColor = chkShowTabBackColor.Checked
            gblnShowButtonBackColor = chkShowButtonBackColor.Checked
            gblnShowFormBackColor = chkShowFormBackColor.Checked


            gblnFeezeKeyBooks = chkLockBooks.Checked
            gblnShowSquareOffInNetPosition = chkShowSquareOffButtons.Checked
            gblnShowCancelAllInOrderBook = chkShowCancelAllBottonInOrderBook.Checked
            gblnUSEColorReports = chkImprovePerformace.Checked
            ' The color option is copied onto both list implementations so reports and list views
            ' stay consistent.
            InheritedList.InheritedList.USE_COLORS = gblnUSEColorReports
            FasTradeListview.ObjectListView.UseColor = gblnUSEColorReports
            gblnControlOnOrderEntry = chkControlOnOrderEntry.Checked
            gblnCustomOrderEntryKeys = chkCustomOrdKeys.Checked
            gblnPromptIf_T_GroupScrip = chkPromptUserForTGroup.Checked


            gstrOrderKey1 = txtOrdKey1.Text
            gstrOrderKey2 = txtOrdKey2.Text
            ' Example: with key1 "" and key2 "F5", the stored result is key1 "F5" and key2 "".
            If gstrOrderKey1 = "" And gstrOrderKey2 <> "" Then
                gstrOrderKey1 = gstrOrderKey2
                gstrOrderKey2 = ""
            End If

            OrderEntry.BuySellControl.CONTROL_ON_ORDER_ENTRY = gblnControlOnOrderEntry
            frmQuoteOrderEntry.CONTROL_ON_ORDER_ENTRY = gblnControlOnOrderEntry
            OrderEntry.BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE = chkAlwaysUseDefaultEx.Checked
            OrderEntry.BuySellControl.DEFAULT_EXCHANGE = gstrDefaultExchange
            gstrArbitrageOrderPriceType = cboArbitrageOrderPrice.Text
            gstrArbitrageOrderVolumeType = cboArbitrageOrderVolume.Text
            gstrArbitrageOrderVolumeValue = txtArbitrageOrderFixedVolumeValue.Text.ToString()

            ' Each font is stored as "family,size,style", where style is the numeric FontStyle
            ' flag value; Arial 9 bold gives "Arial,9,1".
            gobjInteractiveMessageFont = lblSETInteractiveFont.Font.FontFamily.Name.ToString + "," + lblSETInteractiveFont.Font.Size.ToString + "," + CStr(lblSETInteractiveFont.Font.Style)
            gobjIndicesFont = lblIndicesFontSelector.Font.FontFamily.Name.ToString + "," + lblIndicesFontSelector.Font.Size.ToString + "," + CStr(lblIndicesFontSelector.Font.Style)

            ' The indices font is applied to the main window right away, in addition to being
            ' saved in its string form.
            gfrmMDIMain.SetIndicesFont = New Font(lblIndicesFontSelector.Font.FontFamily.Name.ToString(), lblIndicesFontSelector.Font.Size, lblIndicesFontSelector.Font.Style)

            ' Colors are stored as the signed ARGB integer in text, so opaque red becomes
            ' "-65536". The labels' BackColor holds each chosen color, including the ones saved as
            ' fore colors.
            gstrBUYConfirmMsgColor = lblBuyConfirmMsgColor.BackColor.ToArgb.ToString
            gstrSELLConfirmMsgColor = lblSellConfirmMsgColor.BackColor.ToArgb.ToString
            gstrBUYTradeMsgColor = lblBuyTradeMsgColor.BackColor.ToArgb.ToString
            gstrSELLTradeMsgColor = lblSellTradeMsgColor.BackColor.ToArgb.ToString

            gobjMBPBuyForeColor = lblMBPBuy.BackColor.ToArgb.ToString
            gobjMBPSellForeColor = lblMBPSell.BackColor.ToArgb.ToString
            gobjMBPBuyBackColor = lblMBPBuyBack.BackColor.ToArgb.ToString
            gobjMBPSellBackColor = lblMBPSellBack.BackColor.ToArgb.ToString

            ' When clients are not retained, the back-office id remembered from the previous order
            ' is dropped on both order-entry surfaces.
            If chkRetainClient.Checked = False Then
                OrderEntry.BuySellControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = ""
                frmQuoteOrderEntry.BACKOFFICE_ID_OF_PREVIOUS_ORDER = ""
            End If

            ' The report prefix is cleared whenever its box is unchecked or its text is blank.
            If chkAccountPrefix.Checked = True AndAlso txtAccountPrefix.Text.Trim.Length > 0 Then
                gstrRptAccountPrefix = txtAccountPrefix.Text
                BackOffice.AccountPrefix = gstrRptAccountPrefix
            Else
                gstrRptAccountPrefix = ""
                BackOffice.AccountPrefix = ""
            End If

            ' The check above already refuses a ticked box with blank text, so the inner condition
            ' holds whenever this branch runs. Unticking the box clears the prefix and hides it in
            ' order entry.
            If chkOrdAccPrefix.Checked = True Then
                If (txtOrdAccPrefix.Text.Trim <> "") Then
                    gstrAccountPrefix = txtOrdAccPrefix.Text
                    BackOffice.OrderEntryAccountPrefix = gstrAccountPrefix
                    BackOffice.ShowOrderEntryAccountPrfix = True
                End If
            Else
                gstrAccountPrefix = ""
                BackOffice.OrderEntryAccountPrefix = ""
                BackOffice.ShowOrderEntryAccountPrfix = False
            End If

            gblnTimeInStatusStripDefault = chkDefaultColorForTime.Checked
            ' Both slider values serve as delays in milliseconds and are handed to their consumers
            ' as Integer.
            glngScripSearchTimeDelayInMilliSeconds = trkScripSearchSpeed.Value
            glngUserSearchTimeDelayInMilliSeconds = tbUserSearchSpeed.Value
            BackOffice.UserSearchDelay = CInt(glngUserSearchTimeDelayInMilliSeconds)
            MultiLegMW.MultiLegMW.ScripSearchDuration = CInt(glngScripSearchTimeDelayInMilliSeconds)
            ' Custom time colors are captured only when the default coloring is off; with it on,
            ' the previously stored colors are left untouched.
            If gblnTimeInStatusStripDefault = False Then
                gstrTimeInStatusStripForeColor = lblTimeForeColor.BackColor.ToArgb.ToString()
                gstrTimeInStatusStripBackColor = lblTimeBackColor.BackColor.ToArgb.ToString()
            End If

            gblnDownloadClientMasterOnLogin = chkDownloadClientMaster.Checked
            frmMultiLegMW.SHOW_TITLE_BAR = chkShowMWTitleBar.Checked
            FormDetails.SaveWindowsLocationAndSize = gblnSaveWindowLocationAndState

            frmMarketByPrice.ShowConciseMBP = chkMBPConsise.Checked
            frmMarketByPrice.HideGridLines = chkHideGridLines.Checked

            TradeTickerSettings.ShowTradeTicker = chkShowTradeTicker.Checked
            ' The panel count is stored as raw text. It went through the 1 to 10 range check only
            ' if its field was visible.
            TradeTickerSettings.NoOfPanels = txtTickerNoOfPanels.Text
            TradeTickerSettings.BuyColor = lblTickerBuyColor.BackColor.ToArgb.ToString()
            TradeTickerSettings.SellColor = lblTickerSellColor.BackColor.ToArgb.ToString()
            ' The status bar and the trade ticker bar are shown as alternatives: exactly one of
            ' the two is visible.
            gfrmMDIMain.sbarStatus.Visible = Not TradeTickerSettings.ShowTradeTicker
            gfrmMDIMain.sbarTradeTicker.Visible = TradeTickerSettings.ShowTradeTicker
            MultiLegMW.MultiLegMW.ShowSymbolColor = chkShowSymbolColor.Checked
            gblnResizeMainWindow = chkResizeMainwindow.Checked
            gblnAutoShowExchangeTime = chkExchangeTime.Checked

            ' These saves run before the color controllers are rebuilt. The controllers' third
            ' argument is True under the same LDB condition that selects the SQL save paths below.
            ctlConnectionSettings.SaveConnectionSettings()
            SaveMWColorSettings()
            SaveListViewSettings()
            If gblnLDBAll = True OrElse gblnLDBSelf = True Then
                FasTradeListview.ObjectListView.ListColorController = New ColorController(gobjUtilityLoginDetails.UserId, Application.StartupPath, True)
                InheritedList.InheritedList.ListColorController = New ColorController(gobjUtilityLoginDetails.UserId, Application.StartupPath, True)
            Else
                FasTradeListview.ObjectListView.ListColorController = New ColorController(gobjUtilityLoginDetails.UserId, Application.StartupPath, False)
                InheritedList.InheritedList.ListColorController = New ColorController(gobjUtilityLoginDetails.UserId, Application.StartupPath, False)
            End If

            ' The same flag test picks between the SQL and non-SQL persistence at both the global
            ' and the user level.
            If gblnLDBAll = True OrElse gblnLDBSelf = True Then
                SaveOnGlobalLevelSQL()
            Else
                SaveOnGlobalLevel()
            End If

            ' The main window is checked for Nothing before the floating indices panel is
            ' refreshed on it.
            If Not gfrmMDIMain Is Nothing Then
                gfrmMDIMain.ShowFloatingIndicesPnl(False)
            End If

            ' Both branches show the same success text; only the caption argument differs. The
            ' form closes only after the save and the message have both completed.
            If gblnLDBSelf = True OrElse gblnLDBAll = True Then
                SaveUserSettingsSQL()
                MyMessage.Show("Successfully saved the record", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            Else
                SaveUserSettings()
                MyMessage.Show("Successfully saved the record", gstrMyTitle, gstrMyTitle, CustomDialogIcons.Information)
            End If

            Me.Close()
        Catch ex As Exception
            ' Any exception, whether from a conversion, a parse or a save call, leaves the form
            ' open with its message. Globals assigned before the failure keep their new values.
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Closing without the save path leaves every shared preference and gblnIsSettingsChanged as
    ''' they were.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

End Class
