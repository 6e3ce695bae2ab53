' Loads the user settings form from global settings and static properties of other windows, and
' detaches its event handlers when the form closes. On Load, the combo boxes are filled first.
' Settings are then read from SQL when either LDB flag is set, or by the plain reader otherwise.
' Each value is copied into its control. Click and numeric-only KeyPress handlers are attached
' next, and mblnLoadComplete is set last. The Closing handler removes the handlers Load added. The
' font-label Click opens a font dialog seeded from the label and passes the choice to SetFont.
Imports Utilities
Imports System.ComponentModel

Imports CommunicationManager
Imports GUI
Imports Constants
Imports TradeTickerWindow
Imports UserConfiguration
Imports BroadcastMessageWindow

Partial Public Class frmUserSettings
    Inherits cmpForm

#Region "Events of all controls for user Settings"

    ''' <summary>
    ''' Order matters here: every combo gets its items before its Text is set from a setting, and
    ''' the settings are read before any control is filled from the globals.
    ''' </summary>
    Private Sub frmUserSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The arbitrage tab is removed from view, but its combos and text box are still filled and
        ' bound below, so their values stay loaded.
        tabUserSettings.TabPages.Remove(tapArbitrage)
        tabUserSettings.SelectedTab = tapOrderSettings
        ctlConnectionSettings.InitializeConnectionParametes(True)
        btnScripWise.Visible = gblnIS_USE
        lblArbitrageOrderFixedOrder.Visible = False
        ' Fills the exchange list now so the later assignment of gstrDefaultExchange to
        ' cboDefaultExchnage.Text can match an item.
        gobjUtilityEMS.FillExchangeCombo(cboDefaultExchnage, False)
        FillEOD(cboOrdRetentionStatus)

        'For LDB 
        FillArbitrageOrderPrice(cboArbitrageOrderPrice)
        FillArbitrageOrderVolume(cboArbitrageOrderVolume)
        'For LDB 

        FillOrderEntryControls()

        ' Either LDB flag sends the read to the SQL reader; with both flags False the plain reader
        ' is used.
        If gblnLDBAll = True OrElse gblnLDBSelf = True Then
            Call GetGlobalSettingsSQL()
        Else
            Call GetGlobalSettings()
        End If
        ' Runs after FillOrderEntryControls, so the four choices exist when the saved focus name
        ' is matched against them.
        SetFocusToProperControlName()

        txtMaxOrderQuantity.Text = gstrMaxOrderQuantity
        txtMinOrderQuantity.Text = gstrMinOrderQuantity

        ' The stored maximum order value is divided by 100 and shown with two decimals, e.g.
        ' "123456" gives "1234.56". A non-numeric value leaves the box as designed.
        If IsNumeric(gstrMaxOrderValue) Then
            txtMaxOrderValue.Text = Format(gstrMaxOrderValue / 100, "###0.00")
        End If

        cboDefaultExchnage.Text = gstrDefaultExchange
        chkBeepOnTrade.Checked = gblnBeepOnTrade

        chkRetainClient.Checked = OrderEntry.BuySellControl.RETAIN_CLIENT

        ' The prefix controls only apply when the login has sub-users and at least one sub-user
        ' id; otherwise both prefix checkboxes and text boxes are hidden.
        If gobjUtilityLoginDetails.HasSubUsers AndAlso gobjUtilityLoginDetails.SubUserIds.Length > 0 Then
            ' A non-blank report prefix (after trimming) ticks the box and shows and enables its
            ' text; a blank one clears, disables and hides it.
            If gstrRptAccountPrefix.Trim.Length > 0 Then
                chkAccountPrefix.Checked = True
                Me.txtAccountPrefix.Enabled = True
                txtAccountPrefix.Visible = True
                Me.txtAccountPrefix.Text = gstrRptAccountPrefix
            Else
                chkAccountPrefix.Checked = False
                Me.txtAccountPrefix.Enabled = False
                txtAccountPrefix.Visible = False
                Me.txtAccountPrefix.Text = ""
            End If
            ' The order prefix follows the same rule as the report prefix, except that its
            ' checkbox is also made visible when a prefix exists.
            If gstrAccountPrefix.Trim.Length > 0 Then
                chkOrdAccPrefix.Visible = True
                chkOrdAccPrefix.Checked = True
                Me.txtOrdAccPrefix.Text = gstrAccountPrefix
                Me.txtOrdAccPrefix.Enabled = True
                txtOrdAccPrefix.Visible = True
            Else
                chkOrdAccPrefix.Checked = False
                Me.txtOrdAccPrefix.Text = ""
                Me.txtOrdAccPrefix.Enabled = False
                txtOrdAccPrefix.Visible = False
            End If
        Else
            chkAccountPrefix.Visible = False
            txtAccountPrefix.Visible = False

            Me.chkOrdAccPrefix.Checked = False
            chkOrdAccPrefix.Visible = False
            txtOrdAccPrefix.Visible = False
        End If

        chkImprovePerformace.Checked = gblnUSEColorReports
        chkLockBooks.Checked = gblnFeezeKeyBooks
        chkShowSquareOffButtons.Checked = gblnShowSquareOffInNetPosition
        chkShowCancelAllBottonInOrderBook.Checked = gblnShowCancelAllInOrderBook
        chkShowAdminPopUp.Checked = gblnShowAdminPopUp
        chkConfirmationPopups.Checked = gblnDisableConfirmationPopUp
        cboOrdRetentionStatus.Text = gstrOrdRetentionStatus
        chkDoNotCloseMWonLock.Checked = gblnDoNotCloseMWonLock
        chkSaveWindowsLocationAndState.Checked = gblnSaveWindowLocationAndState
        chkShowDownloadScriptsWarningOnLogin.Checked = gblnShowDownloadScriptsWarningOnLogin
        chkBlankBackOfficeId.Checked = gblnSetBlankBankOfficeId
        chkRefreshBooksOnBroadcast.Checked = gblnRefreshBooksOnBroadcast
        chkRefreshMTM.Checked = gblnRefreshMTM
        chkOnlineMTM.Checked = gblnOnlineMTMPL
        chkOnlineMTM.Checked = False
        ' Floating indices stay on only when they are also visible. For example, True with
        ' gblnIsFloatingIndicesVisible False sets the global itself to False, not just the
        ' checkbox.
        If gblnFloatingIndices Then gblnFloatingIndices = gblnIsFloatingIndicesVisible
        chkFloatingIndices.Checked = gblnFloatingIndices
        chkSinglelinebroadcast.Checked = gblnShowSingleLineBroadCast
        ' The integer setting is placed in the text box through implicit conversion to a string.
        txtHighlightedDecimal.Text = gintHighlightedDecInMBPMW

        chkDisplaySelectedContractInAdd.Checked = gblnDisplaySelectedContractInAdd
        chkControlOnOrderEntry.Checked = gblnControlOnOrderEntry
        chkCustomOrdKeys.Checked = gblnCustomOrderEntryKeys
        chkPromptUserForTGroup.Checked = gblnPromptIf_T_GroupScrip
        ' If only the second order key is set, it is moved into the first slot and the second is
        ' cleared, so the first box is never empty while the second holds a value. The globals
        ' themselves are rewritten.
        If gstrOrderKey1 = "" And gstrOrderKey2 <> "" Then
            gstrOrderKey1 = gstrOrderKey2
            gstrOrderKey2 = ""
        End If

        txtOrdKey1.Text = gstrOrderKey1
        txtOrdKey2.Text = gstrOrderKey2
        chkShowOrderDetails.Checked = gblnShowOrderDetails
        chkAlwaysUseDefaultEx.Checked = OrderEntry.BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE



        chkUseOrderDefaultDQ.Checked = gblnUseDefaultDQ
        chkDQInpercentage.Checked = gblnUseDefaultDQPercent
        chkUseOrderDefaultPrice.Checked = gblnUseDefaultPrice
        chkUseOrderDefaultQuantity.Checked = gblnUseDefaultQuantity
        chkUserDefaultProtectionPercentage.Checked = gblnUseDefaultProtectionPercentage

        ' Each default-value box is enabled and filled only when its Use flag is on; otherwise it
        ' keeps its designer state and its value is not shown.
        If gblnUseDefaultDQ = True Then
            Me.txtDefaultDQ.Enabled = True
            txtDefaultDQ.Text = glngDefaultDisclosedQuantity
        End If

        If gblnUseDefaultDQPercent = True Then
            Me.txtDQPercentage.Enabled = True
            txtDQPercentage.Text = glngDQPercentage
        End If

        If gblnUseDefaultPrice = True Then
            Me.txtDefaultPrice.Enabled = True
            txtDefaultPrice.Text = glngDefaultPrice
        End If

        If gblnUseDefaultQuantity = True Then
            Me.txtDefaultQty.Enabled = True
            txtDefaultQty.Text = glngDefaultQuantity
        End If

        If gblnUseDefaultProtectionPercentage = True Then
            Me.txtDefaultProtectionPrice.Enabled = True
            txtDefaultProtectionPrice.Text = glngDefaultProtectionPercentage
        End If

        ' Arbitrage combo text is assigned after FillArbitrageOrderPrice and
        ' FillArbitrageOrderVolume have loaded the allowed values.
        chkDefaultSelectProClient.Checked = gblnDefaultSettingOfProClientIfApplicable

        cboArbitrageOrderPrice.Text = gstrArbitrageOrderPriceType
        cboArbitrageOrderVolume.Text = gstrArbitrageOrderVolumeType
        txtArbitrageOrderFixedVolumeValue.Text = gstrArbitrageOrderVolumeValue
        chkDownloadClientMaster.Checked = gblnDownloadClientMasterOnLogin

        chkShowMWTitleBar.Checked = frmMultiLegMW.SHOW_TITLE_BAR

        chkShowButtonBackColor.Checked = gblnShowButtonBackColor
        chkShowTabBackColor.Checked = gblnShowTabBackColor
        chkShowFormBackColor.Checked = gblnShowFormBackColor

        ' The same delay goes to the trackbar and to the MultiLegMW static, so scrip search uses
        ' it even before the form is saved. TrackBar.Value throws if the value is outside
        ' Minimum..Maximum.
        trkScripSearchSpeed.Value = glngScripSearchTimeDelayInMilliSeconds
        MultiLegMW.MultiLegMW.ScripSearchDuration = glngScripSearchTimeDelayInMilliSeconds

        ' The user-search delay is applied the same way, both to the trackbar and to the back
        ' office control's static delay.
        tbUserSearchSpeed.Value = glngUserSearchTimeDelayInMilliSeconds
        LoginBackOfficeIdControl.BackOffice.UserSearchDelay = glngUserSearchTimeDelayInMilliSeconds

        chkMBPConsise.Checked = frmMarketByPrice.ShowConciseMBP
        chkHideGridLines.Checked = frmMarketByPrice.HideGridLines

        ' Colours are stored as strings holding an ARGB integer, converted with CInt, e.g.
        ' "-16776961" gives opaque blue. A Nothing value leaves the label's designer colour.
        If gstrBUYConfirmMsgColor IsNot Nothing Then
            lblBuyConfirmMsgColor.BackColor = System.Drawing.Color.FromArgb(CInt(gstrBUYConfirmMsgColor))
        End If
        If gstrSELLConfirmMsgColor IsNot Nothing Then
            lblSellConfirmMsgColor.BackColor = System.Drawing.Color.FromArgb(CInt(gstrSELLConfirmMsgColor))
        End If
        If gstrBUYTradeMsgColor IsNot Nothing Then
            lblBuyTradeMsgColor.BackColor = System.Drawing.Color.FromArgb(CInt(gstrBUYTradeMsgColor))
        End If
        If gstrSELLTradeMsgColor IsNot Nothing Then
            lblSellTradeMsgColor.BackColor = System.Drawing.Color.FromArgb(CInt(gstrSELLTradeMsgColor))
        End If

        ' The MBP fore and back colours, although stored as objects, use the same integer-to-ARGB
        ' conversion on their labels' BackColor.
        If gobjMBPBuyForeColor IsNot Nothing Then
            lblMBPBuy.BackColor = System.Drawing.Color.FromArgb(CInt(gobjMBPBuyForeColor))
        End If
        If gobjMBPSellForeColor IsNot Nothing Then
            lblMBPSell.BackColor = System.Drawing.Color.FromArgb(CInt(gobjMBPSellForeColor))
        End If
        If gobjMBPBuyBackColor IsNot Nothing Then
            lblMBPBuyBack.BackColor = System.Drawing.Color.FromArgb(CInt(gobjMBPBuyBackColor))
        End If
        If gobjMBPSellBackColor IsNot Nothing Then
            lblMBPSellBack.BackColor = System.Drawing.Color.FromArgb(CInt(gobjMBPSellBackColor))
        End If

        chkShowTradeTicker.Checked = TradeTickerSettings.ShowTradeTicker

        txtTickerNoOfPanels.Text = TradeTickerSettings.NoOfPanels
        ' A non-zero Length counts as True, so an empty stored colour skips the conversion and
        ' keeps the default label colour.
        If TradeTickerSettings.BuyColor.Length Then
            lblTickerBuyColor.BackColor = Color.FromArgb(CInt(TradeTickerSettings.BuyColor))
        End If
        If TradeTickerSettings.SellColor.Length Then
            lblTickerSellColor.BackColor = Color.FromArgb(CInt(TradeTickerSettings.SellColor))
        End If
        ' These label handlers are removed again in frmUserSettings_Closing; any label added here
        ' needs a matching RemoveHandler there.
        AddHandler lblTickerBuyColor.Click, AddressOf Color_Label_Click
        AddHandler lblTickerSellColor.Click, AddressOf Color_Label_Click
        chkShowSymbolColor.Checked = MultiLegMW.MultiLegMW.ShowSymbolColor
        Dim lstrSplitStrings() As String
        Dim newFontStyle As System.Drawing.FontStyle
        Dim newIndicesFontStyle As System.Drawing.FontStyle
        ' The font is stored as "name,size,style" and applied only when there are exactly three
        ' parts. Style codes 1, 2, 4 and 8 add Bold, Italic, Strikeout or Underline (the FontStyle
        ' enum values); any other code, such as 3, leaves Regular. For example, "Arial,9.75,1"
        ' gives Arial 9.75 Bold.
        If gobjInteractiveMessageFont IsNot Nothing Then
            If gobjInteractiveMessageFont <> "" Then
                lstrSplitStrings = gobjInteractiveMessageFont.Split(CChar(","))
                If lstrSplitStrings.Length = 3 Then
                    newFontStyle = System.Drawing.FontStyle.Regular
                    If (CDbl(lstrSplitStrings(2)) = 1) Then
                        newFontStyle += System.Drawing.FontStyle.Bold
                    ElseIf (CDbl(lstrSplitStrings(2)) = 2) Then
                        newFontStyle += System.Drawing.FontStyle.Italic
                    ElseIf (CDbl(lstrSplitStrings(2)) = 4) Then
                        newFontStyle += System.Drawing.FontStyle.Strikeout
                    ElseIf (CDbl(lstrSplitStrings(2)) = 8) Then
                        newFontStyle += System.Drawing.FontStyle.Underline
                    End If
                    lblSETInteractiveFont.Font = New Font(lstrSplitStrings(0), CSng(lstrSplitStrings(1)), newFontStyle)
                End If
            End If

        End If

        ' The indices font uses the same three-part format and style-code mapping as the
        ' interactive message font above.
        If gobjIndicesFont IsNot Nothing Then
            If gobjIndicesFont <> "" Then
                lstrSplitStrings = gobjIndicesFont.Split(CChar(","))
                If lstrSplitStrings.Length = 3 Then
                    newIndicesFontStyle = System.Drawing.FontStyle.Regular
                    If (CDbl(lstrSplitStrings(2)) = 1) Then
                        newIndicesFontStyle += System.Drawing.FontStyle.Bold
                    ElseIf (CDbl(lstrSplitStrings(2)) = 2) Then
                        newIndicesFontStyle += System.Drawing.FontStyle.Italic
                    ElseIf (CDbl(lstrSplitStrings(2)) = 4) Then
                        newIndicesFontStyle += System.Drawing.FontStyle.Strikeout
                    ElseIf (CDbl(lstrSplitStrings(2)) = 8) Then
                        newIndicesFontStyle += System.Drawing.FontStyle.Underline
                    End If
                    lblIndicesFontSelector.Font = New Font(lstrSplitStrings(0), CSng(lstrSplitStrings(1)), newIndicesFontStyle)
                End If
            End If

        End If
        chkDefaultColorForTime.Checked = gblnTimeInStatusStripDefault
        ' The status-strip time colours need a value that is non-blank after trimming; Nothing or
        ' whitespace keeps the label's current colour.
        If gstrTimeInStatusStripForeColor IsNot Nothing AndAlso gstrTimeInStatusStripForeColor.Trim.Length > 0 Then
            lblTimeForeColor.BackColor = System.Drawing.Color.FromArgb(CInt(gstrTimeInStatusStripForeColor))
        End If
        If gstrTimeInStatusStripBackColor IsNot Nothing AndAlso gstrTimeInStatusStripBackColor.Trim.Length > 0 Then
            lblTimeBackColor.BackColor = System.Drawing.Color.FromArgb(CInt(gstrTimeInStatusStripBackColor))
        End If

        ' Runs after the individual colour labels above have been set from the globals.
        InitializeMWColorSettings_OnLoad()
        FillColorInfoCollection()
        RefreshDisplay()

        chkResizeMainwindow.Checked = gblnResizeMainWindow
        chkExchangeTime.Checked = gblnAutoShowExchangeTime


        ' All colour labels share Color_Label_Click, which tells them apart by sender.
        AddHandler lblMBPBuy.Click, AddressOf Color_Label_Click
        AddHandler lblMBPSell.Click, AddressOf Color_Label_Click
        AddHandler lblMBPBuyBack.Click, AddressOf Color_Label_Click
        AddHandler lblMBPSellBack.Click, AddressOf Color_Label_Click


        AddHandler lblBuyConfirmMsgColor.Click, AddressOf Color_Label_Click
        AddHandler lblSellConfirmMsgColor.Click, AddressOf Color_Label_Click
        AddHandler lblBuyTradeMsgColor.Click, AddressOf Color_Label_Click
        AddHandler lblSellTradeMsgColor.Click, AddressOf Color_Label_Click
        AddHandler lblTimeForeColor.Click, AddressOf Color_Label_Click
        AddHandler lblTimeBackColor.Click, AddressOf Color_Label_Click

        'For LDB
        AddHandler txtArbitrageOrderFixedVolumeValue.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        'For LDB

        AddHandler txtMaxOrderQuantity.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtMinOrderQuantity.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtMaxOrderValue.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtTickerNoOfPanels.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress

        AddHandler txtDefaultDQ.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtDQPercentage.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtDefaultPrice.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtDefaultProtectionPrice.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtDefaultQty.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        AddHandler txtHighlightedDecimal.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress

        ' Initial focus goes to the maximum order quantity box, whichever tab was chosen above.
        Me.txtMaxOrderQuantity.Select()

        ' Set only after every control above is filled, so code reading it can tell changes made
        ' during load from later user edits.
        mblnLoadComplete = True
    End Sub

    ''' <summary>
    ''' Detaches the Click and KeyPress handlers attached in frmUserSettings_Load. Each of these
    ''' RemoveHandler lines matches an AddHandler there.
    ''' </summary>
    Private Sub frmUserSettings_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        RemoveHandler lblTickerBuyColor.Click, AddressOf Color_Label_Click
        RemoveHandler lblTickerSellColor.Click, AddressOf Color_Label_Click

        RemoveHandler lblMBPBuy.Click, AddressOf Color_Label_Click
        RemoveHandler lblMBPSell.Click, AddressOf Color_Label_Click
        RemoveHandler lblMBPBuyBack.Click, AddressOf Color_Label_Click
        RemoveHandler lblMBPSellBack.Click, AddressOf Color_Label_Click

        RemoveHandler lblBuyConfirmMsgColor.Click, AddressOf Color_Label_Click
        RemoveHandler lblSellConfirmMsgColor.Click, AddressOf Color_Label_Click
        RemoveHandler lblBuyTradeMsgColor.Click, AddressOf Color_Label_Click
        RemoveHandler lblSellTradeMsgColor.Click, AddressOf Color_Label_Click
        RemoveHandler lblTimeForeColor.Click, AddressOf Color_Label_Click
        RemoveHandler lblTimeBackColor.Click, AddressOf Color_Label_Click

        'For LDB
        RemoveHandler txtArbitrageOrderFixedVolumeValue.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        'For LDB

        RemoveHandler txtMaxOrderQuantity.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        RemoveHandler txtMinOrderQuantity.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        RemoveHandler txtMaxOrderValue.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        RemoveHandler txtTickerNoOfPanels.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress

        RemoveHandler txtDefaultDQ.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        RemoveHandler txtDefaultPrice.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress
        RemoveHandler txtDefaultQty.KeyPress, AddressOf UtilityKeyEvents.TextBox_Numeric_KeyPress

    End Sub

    ''' <summary>
    ''' Shared and self-contained: clearing first means repeated calls never duplicate the two price
    ''' types from General.
    ''' </summary>
    Private Shared Sub FillArbitrageOrderPrice(ByRef pcboArbitrageOrderPrice As cmpCombobox)
        With pcboArbitrageOrderPrice
            .Items.Clear()
            .Items.Add(General.ARBITRAGE_ORDERPRICE_TYPE_LTP)
            .Items.Add(General.ARBITRAGE_ORDERPRICE_TYPE_BESTBUYBESTSELL)
        End With
    End Sub

    ''' <summary>
    ''' Clears the combo and loads the two volume types, fixed and min of buy/sell, from General.
    ''' </summary>
    Private Shared Sub FillArbitrageOrderVolume(ByRef pcboArbitrageOrderVolume As cmpCombobox)
        With pcboArbitrageOrderVolume
            .Items.Clear()
            .Items.Add(General.ARBITRAGE_ORDERVOLUME_TYPE_FIXED)
            .Items.Add(General.ARBITRAGE_ORDERVOLUME_TYPE_MINOFBUYSELL)

        End With
    End Sub

    ''' <summary>
    ''' Choosing Fixed shows the label and enables the value box. Choosing min of buy/sell hides the
    ''' label and empties the box. Any other text changes nothing.
    ''' </summary>
    Private Sub cboArbitrageOrderVolume_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArbitrageOrderVolume.SelectedIndexChanged
        If cboArbitrageOrderVolume.Text = General.ARBITRAGE_ORDERVOLUME_TYPE_FIXED Then
            lblArbitrageOrderFixedOrder.Visible = True
            txtArbitrageOrderFixedVolumeValue.Enabled = True
        ElseIf cboArbitrageOrderVolume.Text = General.ARBITRAGE_ORDERVOLUME_TYPE_MINOFBUYSELL Then
            lblArbitrageOrderFixedOrder.Visible = False
            txtArbitrageOrderFixedVolumeValue.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Holds the four controls that can receive focus on order entry. Index 0 is selected so
    ''' Quantity stays chosen when the saved name matches none of them.
    ''' </summary>
    Private Sub FillOrderEntryControls()
        With cboOrderEntryControls
            .Items.Clear()
            .Items.Add("Quantity")
            .Items.Add("Price")
            .Items.Add("LoginId")
            .Items.Add("Book Type")
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Matches gstrSetFocusOnControl after trimming and upper-casing, e.g. " price " selects
    ''' "Price". An unrecognised name keeps the Quantity default from FillOrderEntryControls.
    ''' </summary>
    Private Sub SetFocusToProperControlName()
        If gstrSetFocusOnControl.Trim.ToUpper = "QUANTITY" Then
            cboOrderEntryControls.Text = "Quantity"
        ElseIf gstrSetFocusOnControl.Trim.ToUpper = "PRICE" Then
            cboOrderEntryControls.Text = "Price"
        ElseIf gstrSetFocusOnControl.Trim.ToUpper = "LOGINID" Then
            cboOrderEntryControls.Text = "LoginId"
        ElseIf gstrSetFocusOnControl.Trim.ToUpper = "BOOK TYPE" Then
            cboOrderEntryControls.Text = "Book Type"
        End If
    End Sub

    ''' <summary>
    ''' Seeds the font dialog with the label's current font in points. On OK it passes name, size as
    ''' a string, bold and italic, then True and False, to SetFont; underline and strikeout are not
    ''' passed.
    ''' </summary>
    Private Sub lblSETInteractiveFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSETInteractiveFont.Click
        fdlgFontDialog.ShowColor = False
        fdlgFontDialog.ShowApply = False
        fdlgFontDialog.ShowEffects = True
        fdlgFontDialog.ShowHelp = False
        fdlgFontDialog.AllowVerticalFonts = False
        fdlgFontDialog.Font = New Font(lblSETInteractiveFont.Font.FontFamily, lblSETInteractiveFont.Font.Size, lblSETInteractiveFont.Font.Style, GraphicsUnit.Point)
        If (DialogResult.OK = fdlgFontDialog.ShowDialog(Me)) Then
            SetFont(fdlgFontDialog.Font.Name, CStr(fdlgFontDialog.Font.Size), fdlgFontDialog.Font.Bold, fdlgFontDialog.Font.Italic, True, False)
        End If
    End Sub



#End Region

End Class
