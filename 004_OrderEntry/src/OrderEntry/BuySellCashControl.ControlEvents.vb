' Handles keyboard and control events for the cash buy/sell order panel. Submit keys are debounced
' by the shared stopwatch mobjLastOrderTimeStamp, so any accepted submission on either key path
' opens a new 200 ms window. Arrow keys step price, trigger price and volume by the selected
' exchange's tick size or board lot, read from mobjOrderEntry.SecurityInfo. Book type, IOC,
' pro-client and institutional-client changes then adjust the dependent fields. In arbitrage mode,
' submit keys, quantity edits and back-office id changes are raised as events instead of being
' handled here. Symbol and series edits recompute mintToken through a script lookup.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Utility
Imports GUI
Imports System.Diagnostics.Debug
Imports System.Diagnostics.Trace

Imports Constants
Imports Utilities

Namespace OrderEntry

    Partial Public Class BuySellCashControl
        'implements the interface
        Inherits BuySellControlBase
        Implements IBuySellControl

#Region "Events"
#End Region

#Region "Key Processing"
        ''' <summary>
        ''' Picks one of two submit paths from gblnCustomOrderEntryKeys: the fixed Enter and Control
        ''' keys, or the configured key names gstrOrderKey1 and gstrOrderKey2. After that, every key
        ''' also runs through the Delete/Escape/Ctrl+Tab chain at the end, so a submit key is still
        ''' forwarded to gfrmMDIMain.frmMDI_KeyDown.
        ''' </summary>
        Private Sub ControlKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            If gblnCustomOrderEntryKeys = False Then
                ' Enter or Control only reach the submit checks here. Outside arbitrage mode,
                ' Enter submits only in OrderFill state, and Control submits only in OrderModify
                ' state with CONTROL_ON_ORDER_ENTRY set.
                If (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.ControlKey) Then
                    Trace.WriteLine(mobjLastOrderTimeStamp.ElapsedMilliseconds)
                    ' This is the debounce. If a press is accepted at t=0, a press at 150 ms is
                    ' traced and dropped, while one at 250 ms goes through and restarts the
                    ' window.
                    If mobjLastOrderTimeStamp.ElapsedMilliseconds > 200 Then
                        ' The stopwatch is restarted before the order is sent, so the 200 ms
                        ' window counts from the accepted key press and not from when SaveOrder
                        ' finishes.
                        ' In arbitrage mode the order state is not checked here. The key code is
                        ' handed to the SaveArbitrageOrder handler.
                        If mobjOrderEntry.Mode = Constants.OrderModes.ArbitrageMode Then
                            mobjLastOrderTimeStamp.Reset()
                            mobjLastOrderTimeStamp.Restart()
                            RaiseEvent SaveArbitrageOrder(e.KeyCode)
                        ElseIf (e.KeyCode = Keys.Enter AndAlso mobjOrderEntry.OrderEntryState = Constants.OrderEntryState.OrderFill) _
                            OrElse _
                            (e.KeyCode = Keys.ControlKey AndAlso mobjOrderEntry.OrderEntryState = Constants.OrderEntryState.OrderModify _
                                AndAlso CONTROL_ON_ORDER_ENTRY) Then
                            mobjLastOrderTimeStamp.Reset()
                            mobjLastOrderTimeStamp.Restart()
                            SaveOrder()
                        End If
                    Else
                        Trace.WriteLine("Skipping Order Entry Key Press as the Order came before 200 MilliSeconds")
                    End If
                End If
            Else
                ' Custom-key mode acts only when both key names are non-blank; otherwise no key
                ' submits in this mode. The names are compared with the Keys enum text (for
                ' example "F12") using a plain string comparison.
                If gstrOrderKey1.Trim.Length > 0 AndAlso gstrOrderKey2.Trim.Length > 0 Then
                    ' The order state is checked before the arbitrage test, so in arbitrage mode
                    ' key1 raises SaveArbitrageOrder only in OrderFill state and key2 only in
                    ' OrderModify state.
                    If (e.KeyCode.ToString() = gstrOrderKey1 AndAlso mobjOrderEntry.OrderEntryState = Constants.OrderEntryState.OrderFill) OrElse _
                        (e.KeyCode.ToString() = gstrOrderKey2 AndAlso mobjOrderEntry.OrderEntryState = Constants.OrderEntryState.OrderModify) Then
                        Trace.WriteLine(mobjLastOrderTimeStamp.ElapsedMilliseconds)
                        ' The stopwatch is restarted before branching on mode, so arbitrage and
                        ' normal submissions both start a fresh 200 ms window.
                        If mobjLastOrderTimeStamp.ElapsedMilliseconds > 200 Then
                            mobjLastOrderTimeStamp.Reset()
                            mobjLastOrderTimeStamp.Restart()
                            If mobjOrderEntry.Mode = Constants.OrderModes.ArbitrageMode Then
                                RaiseEvent SaveArbitrageOrder(e.KeyCode)
                            Else
                                ' Counts only non-arbitrage submissions on the custom-key path;
                                ' the count is used only for tracing.
                                mintOrderPuncedCount += 1
                                Trace.WriteLine("Order Punced Count " & mintOrderPuncedCount)
                                SaveOrder()
                            End If
                        Else
                            Trace.WriteLine("Skipping Order Entry Key Press as the Order came before 200 MilliSeconds")
                        End If
                    End If
                End If
            End If
            ' Runs for every key, whether or not an order was sent. Delete matches this branch but
            ' has no action inside it, so Delete is never passed on to the MDI handler in the
            ' final Else.
            If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Escape Then
                If e.KeyCode = Keys.Escape Then
                    ' Escape hides the hosting panel. Focus goes to the active popup if it is
                    ' visible, else to the active MDI child.
                    Parent.Visible = False
                    ' lfrmTemp stays Nothing when there is no popup collection. The fallback test
                    ' below relies on that to choose the active MDI child.
                    Dim lfrmTemp As Form
                    If Not gfrmPopupWinColl Is Nothing Then
                        lfrmTemp = CType(gfrmPopupWinColl.Item(gstrActivePopupWin), cmpForm)
                        If Not lfrmTemp Is Nothing Then
                            If lfrmTemp.Visible = True Then
                                Putfocus(lfrmTemp.Handle.ToInt64)
                            End If
                        End If
                    End If
                    ' Reached when no popup was found or it is hidden, so exactly one of the two
                    ' Putfocus calls runs.
                    If lfrmTemp Is Nothing OrElse lfrmTemp.Visible = False Then
                        Putfocus(gfrmMDIMain.ActiveMdiChild.Handle.ToInt64)
                    End If
                End If
            ElseIf e.Control = True AndAlso e.KeyCode = Keys.Tab Then
                ' Ctrl+Tab hands focus to the order form's parent through the MDI main form.
                gfrmMDIMain.setFocusToOrdFormParent()
            Else
                ' All other keys, including accepted or skipped submit keys, go on to the MDI
                ' form's own key handling.
                gfrmMDIMain.frmMDI_KeyDown(sender, e)
            End If
        End Sub
#End Region

#Region "Order Form Surfing"
#Region "Fill Book Type"
        ''' <summary>
        ''' Lists RL first and SL second and selects RL. Setting SelectedIndex raises
        ''' SelectedIndexChanged, and that handler finds this method on the stack and skips its
        ''' field updates.
        ''' </summary>
        Private Sub FillBookType()
            cboBookType.Items.Clear()

            cboBookType.Items.Add(General.ORDER_TYPE_RL)
            cboBookType.Items.Add(General.ORDER_TYPE_SL)

            cboBookType.SelectedIndex = 0
        End Sub
#End Region

#Region "On Book Type changed enable or disable disclosed volume"
        Private Sub cboBookType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBookType.SelectedIndexChanged
            ' The captured stack trace text is searched for "FillBookType". Any frame whose name
            ' contains that text suppresses the dependent-field updates below.
            Dim lstb As New StackTrace
            If lstb.ToString.IndexOf("FillBookType") = -1 Then
                ' RL clears and disables the trigger price and allows IOC. On BSE with no real
                ' price (blank, "0", "0.00" or "/"), the trigger box is relabelled "Prot %" and
                ' re-enabled. txtTriggerPrice_KeyPress then limits it to 100. If a price is
                ' present, the GoTo leaves the box disabled.
                If cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_RL.ToUpper Then
                    lblTriggerPrice.Text = "Trg Prc"
                    txtTriggerPrice.Text = ""
                    txtTriggerPrice.Enabled = False
                    chkImmediateOrCancel.Enabled = True
                    If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                        If txtPrice.Text <> "0" AndAlso txtPrice.Text <> "0.00" AndAlso txtPrice.Text <> "" AndAlso txtPrice.Text.Trim <> "/" Then
                            GoTo ExitProcedure
                        Else
                            lblTriggerPrice.Text = "Prot %"
                            txtTriggerPrice.Enabled = True
                        End If
                    End If

                ElseIf cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_SL.ToUpper Then
                    ' SL needs a trigger price, and IOC is unchecked and locked. Unchecking IOC
                    ' raises chkImmediateOrCancel_CheckStateChanged, which re-enables cboBookType.
                    txtTriggerPrice.Enabled = True
                    chkImmediateOrCancel.Checked = False
                    chkImmediateOrCancel.Enabled = False
                    lblTriggerPrice.Text = "Trg Prc"
                Else
                    ' Any other book type text enables the trigger box and leaves its label
                    ' unchanged.
                    txtTriggerPrice.Enabled = True
                End If
            End If
ExitProcedure:
        End Sub
#End Region

#Region "Increment Price"
        ''' <summary>
        ''' Up and Down step the price by one tick, where the tick is the exchange's stored tick
        ''' size divided by 100. For example, a stored 5 gives a step of 0.05. If SecurityInfo is
        ''' missing, SetScriptInfoDetails is tried once. If it is still missing, the tick stays 0
        ''' and the arrows do nothing.
        ''' </summary>
        Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrice.KeyDown
            Dim dblTickSize As Double = 0
            Dim dblPrice As Double

            Try
                If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                    If mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                        dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.BSETickSize.ToString) / 100
                    Else
                        dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.NSETickSize.ToString) / 100
                    End If
                Else
                    mobjOrderEntry.SetScriptInfoDetails()
                    If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                        If mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                            dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.BSETickSize.ToString) / 100
                        Else
                            dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.NSETickSize.ToString) / 100
                        End If
                    End If
                End If
                If txtPrice.Text.Trim.Length = 0 OrElse txtPrice.Text.Trim = "/" Then
                    dblPrice = 0
                Else
                    ' Implicit string-to-Double conversion. Non-numeric text throws here and ends
                    ' up in the Catch, which only logs.
                    dblPrice = txtPrice.Text
                End If

                ' With tick 0.05: 10.00 becomes 9.95, and 0.03 first becomes -0.02 and is then
                ' reset to "0". A price equal to exactly one tick (0.05) is left as is, so Down
                ' never steps from one tick to zero.
                If dblTickSize > 0 AndAlso e.KeyCode = Keys.Down Then 'MATIF 07-Dec
                    If Not dblPrice = dblTickSize Then
                        txtPrice.Text = dblPrice - dblTickSize
                    End If
                    If dblPrice - dblTickSize < 0 Then
                        txtPrice.Text = "0"
                    End If
                ElseIf dblTickSize > 0 AndAlso e.KeyCode = Keys.Up Then 'MATIF 07-Dec
                    ' Up adds one tick with no upper limit, and the sum is converted to text
                    ' implicitly.
                    txtPrice.Text = (dblPrice + dblTickSize)
                ElseIf e.KeyCode = Keys.Delete Then
                    ' Delete is marked handled in this text box's KeyDown.
                    e.Handled = True
                End If
            Catch ex As Exception
                ' Parse or lookup failures are traced with the token and tick size; the key
                ' otherwise has no effect.
                Trace.WriteLine("Error in txtPrice.keydown:" & ex.Message)
                If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                    Trace.WriteLine(" Value for mobjOrderEntry.SecurityInfo.Token" & mobjOrderEntry.SecurityInfo.Token)
                End If
                Trace.WriteLine(" Value of TickSize " & dblTickSize)
            End Try
        End Sub
#End Region

#Region "Increment Trigger Price"
        ''' <summary>
        ''' Uses the same tick lookup and stepping rules as txtPrice_KeyDown, applied to the trigger
        ''' field. Only "/" maps to zero here; a blank trigger fails conversion and reaches the
        ''' Catch, so the arrows do nothing on an empty box. The tick step also applies while the
        ''' box holds a BSE "Prot %" value.
        ''' </summary>
        Private Sub txtTriggerPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTriggerPrice.KeyDown
            Dim dblTickSize As Double = 0
            Dim dblPrice As Double

            Try
                If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                    If mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                        dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.BSETickSize.ToString) / 100
                    Else
                        dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.NSETickSize.ToString) / 100
                    End If
                Else
                    mobjOrderEntry.SetScriptInfoDetails()
                    If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                        If mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                            dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.BSETickSize.ToString) / 100
                        Else
                            dblTickSize = Double.Parse(mobjOrderEntry.SecurityInfo.NSETickSize.ToString) / 100
                        End If
                    End If
                End If
                If txtTriggerPrice.Text.Trim = "/" Then
                    dblPrice = 0
                Else
                    dblPrice = txtTriggerPrice.Text
                End If

                If dblTickSize > 0 AndAlso e.KeyCode = Keys.Down Then 'MATIF 07-Dec
                    If Not dblPrice = dblTickSize Then
                        txtTriggerPrice.Text = dblPrice - dblTickSize
                    End If
                    If dblPrice - dblTickSize < 0 Then
                        txtTriggerPrice.Text = "0"
                    End If
                ElseIf dblTickSize > 0 AndAlso e.KeyCode = Keys.Up Then 'MATIF 07-Dec
                    txtTriggerPrice.Text = (dblPrice + dblTickSize)
                ElseIf e.KeyCode = Keys.Delete Then
                    e.Handled = True
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in txtTriggerPrice.keydown:" & ex.Message)
                If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                    Trace.WriteLine(" Value for mobjOrderEntry.SecurityInfo.Token" & mobjOrderEntry.SecurityInfo.Token)
                End If
                Trace.WriteLine(" Value of TickSize " & dblTickSize)
            End Try
        End Sub
#End Region

#Region "Increment Volume"
        ''' <summary>
        ''' Up and Down step the quantity by the board lot of the selected exchange. The local
        ''' txtVolume is the sender and hides the field of the same name. Text is converted to
        ''' Integer, so blank or fractional text throws and the empty Catch ignores the key.
        ''' </summary>
        Private Sub txtVolume_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVolume.KeyDown
            Try
                Dim lngLotSize As Long = 0
                Dim txtVolume As TextBox = CType(sender, TextBox)
                If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                    If mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                        lngLotSize = mobjOrderEntry.SecurityInfo.BSEBoardLotQuantity
                    Else
                        lngLotSize = mobjOrderEntry.SecurityInfo.NSEBoardLotQuantity
                    End If
                Else
                    mobjOrderEntry.SetScriptInfoDetails()
                    If Not mobjOrderEntry.SecurityInfo Is Nothing Then
                        If mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_BSE_VALUE Then
                            lngLotSize = mobjOrderEntry.SecurityInfo.BSEBoardLotQuantity
                        Else
                            lngLotSize = mobjOrderEntry.SecurityInfo.NSEBoardLotQuantity
                        End If
                    End If
                End If
                If e.KeyCode = Keys.Down Then
                    ' With lot 100: 300 becomes 200, and a quantity of exactly 100 is left
                    ' unchanged, so Down never reaches zero from one lot.
                    If CType(txtVolume.Text, Integer) <> lngLotSize Then
                        txtVolume.Text = CType(txtVolume.Text, Integer) - lngLotSize
                    End If
                    ' Below zero the quantity resets to one lot, not to 0. For example, 50 steps
                    ' to -50 and is replaced by "100".
                    If CType(txtVolume.Text, Integer) < 0 Then
                        txtVolume.Text = CStr(lngLotSize)
                    End If
                ElseIf e.KeyCode = Keys.Up Then
                    ' Up adds one lot. If no security was found the lot is 0, and the value is
                    ' rewritten unchanged.
                    txtVolume.Text = CType(txtVolume.Text, Integer) + lngLotSize
                End If
            Catch ex As Exception
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' When gblnUseDefaultDQPercent is set, disclosed quantity is the ceiling of volume times
        ''' glngDQPercentage/100. At 10%, 1050 gives 105 and 1055 gives 105.5, rounded up to 106.
        ''' Blank, non-numeric or zero volume leaves disclosed quantity alone.
        ''' </summary>
        Private Sub txtVolume_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVolume.KeyUp
            If gblnUseDefaultDQPercent AndAlso txtVolume.Name = "txtVolume" AndAlso IsNumeric(txtVolume.Text.Trim) AndAlso CLng(txtVolume.Text.Trim) > 0 Then
                Dim objTxtVolume As Long
                objTxtVolume = CLng(txtVolume.Text.Trim)
                txtDisclosedVolume.Text = CStr(System.Math.Ceiling(objTxtVolume * (glngDQPercentage / 100)))
            End If
        End Sub

        ''' <summary>
        ''' Splits the text on "." and "-" and keeps only the numeric pieces, joined together. So
        ''' "12.5" becomes "125", "-40" becomes "40", and a piece such as "4a" is dropped. Fractions
        ''' and signs are therefore removed from disclosed quantity.
        ''' </summary>
        Private Sub Quantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDisclosedVolume.TextChanged
            Dim obje As TextBox
            Dim ary() As String
            Dim ary1 = New Char() {"."c, "-"c}
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer
            sb.Append("")
            obje = CType(sender, TextBox)
            ary = obje.Text.Split(ary1)
            For i = 0 To ary.Length - 1
                If IsNumeric(ary(i)) Then
                    sb.Append(ary(i))
                End If
            Next
            obje.Text = sb.ToString
        End Sub

#Region "Popup menu Set Buy/Sell using Buy or Sell Context menu"
        Private Sub mntBuy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntBuy.Click
            SetBuySellIndicator(General.BUY)
        End Sub

        Private Sub mntSell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntSell.Click
            SetBuySellIndicator(General.SELL)
        End Sub

#Region "Set BuySell Indicator and Color of Back Ground"

        ''' <summary>
        ''' Stores the side on the order entry object before recolouring, because
        ''' SetBuySellIndicatorColor reads it back from there.
        ''' </summary>
        Public Sub SetBuySellIndicator(ByVal pstrBuySellIndicator As String)
            mobjOrderEntry.BuySellIndicator = pstrBuySellIndicator
            SetBuySellIndicatorColor()
        End Sub

        ''' <summary>
        ''' The comparison ignores case. Buy gives a navy panel with "&amp;Buy", Sell gives red with
        ''' "&amp;Sell", and the ampersand makes Alt+B or Alt+S press the button. Any other
        ''' indicator leaves colour and caption unchanged. BackColor is assigned only when its name
        ''' differs.
        ''' </summary>
        Private Sub SetBuySellIndicatorColor()
            If mobjOrderEntry.BuySellIndicator.ToUpper = General.BUY.ToUpper Then
                If BackColor.Name <> Color.Navy.Name Then
                    BackColor = Color.Navy
                End If
                btnSaveOrder.Text = "&Buy"
            ElseIf mobjOrderEntry.BuySellIndicator.ToUpper = General.SELL.ToUpper Then
                If BackColor.Name <> Color.Red.Name Then
                    BackColor = Color.Red
                End If
                btnSaveOrder.Text = "&Sell"
            End If
        End Sub
#End Region

#End Region


#Region "BackOfficeId Changed"

        ''' <summary>
        ''' Writes an id supplied from outside into the back-office control through its
        ''' SetTxtBackOfficeId property.
        ''' </summary>
        Public Sub ReceiveBackOfficeIdChange(ByVal pstrBackOfficeId As String) Implements IBuySellControl.ReceiveBackOfficeIdChange
            ctlBackOfficeId.SetTxtBackOfficeId = pstrBackOfficeId
        End Sub

        ''' <summary>
        ''' Skipped when the stack trace text contains "LoginDetails". Otherwise it acts only for RL
        ''' orders: in arbitrage mode it re-raises the id, then it refreshes the participant code,
        ''' and with RETAIN_CLIENT it stores the id in BACKOFFICE_ID_OF_PREVIOUS_ORDER. For SL
        ''' orders nothing happens.
        ''' </summary>
        Private Sub ctlBackOfficeId_BackOfficeIdChanged() Handles ctlBackOfficeId.BackOfficeIdChanged
            Dim lstb As New StackTrace
            If lstb.ToString.IndexOf("LoginDetails") = -1 Then
                If cboBookType.Text.Trim.ToUpper = Constants.General.ORDER_TYPE_RL.ToUpper Then
                    If mobjOrderEntry.Mode = Constants.OrderModes.ArbitrageMode Then
                        RaiseEvent BackOfficeIdChanged(Me, ctlBackOfficeId.SubUserBackOfficeId)
                    End If
                    SetParticipantCodeOnBackOfficeIDChanged()
                    If RETAIN_CLIENT Then BACKOFFICE_ID_OF_PREVIOUS_ORDER = ctlBackOfficeId.SubUserBackOfficeId
                End If
            End If
        End Sub
        '------------------------------------------------------
        'Purpose: Sets the ParticipantCode on BackOfficeIDChange
        '------------------------------------------------------
        Private Sub SetParticipantCodeOnBackOfficeIDChanged()
            ' A Nothing or blank sub-user code clears the field, so the previous client's
            ' participant code is never carried over.
            If Not ctlBackOfficeId.SubUserParticipantCode Is Nothing AndAlso ctlBackOfficeId.SubUserParticipantCode.Trim.Length > 0 Then
                txtParticipantCode.Text = ctlBackOfficeId.SubUserParticipantCode
            Else
                txtParticipantCode.Text = ""
            End If
        End Sub
#End Region

#Region "Quantity Changed"

        ''' <summary>
        ''' Setting the text raises txtVolume_TextChanged, so in arbitrage mode a received quantity
        ''' is raised again through QuantityChanged.
        ''' </summary>
        Public Sub ReceiveQuantityChange(ByVal pstrQuantity As String) Implements IBuySellControl.ReceiveQuantityChange
            txtVolume.Text = pstrQuantity
        End Sub

        Private Sub txtVolume_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVolume.TextChanged
            ' Every text change is raised, including single typed digits and arrow steps, and the
            ' raw text is passed as is.
            If mobjOrderEntry.Mode = Constants.OrderModes.ArbitrageMode Then
                RaiseEvent QuantityChanged(Me, txtVolume.Text)
            End If
        End Sub

#End Region

#Region "Lost focus"
        '------------------------------------------------------
        'Purpose: Moves focus on to Exchange field
        '------------------------------------------------------
        Private Sub btnSaveOrder_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveOrder.LostFocus
            cboExchange.Focus()
        End Sub
#End Region

#Region "Disable DisclosedVolume if ImmediateOrCancel Checkbox is checked"

        ''' <summary>
        ''' Checking IOC clears disclosed quantity and trigger price, forces book type back to index
        ''' 0 (RL, per FillBookType) and locks it. The index change re-runs the RL rules in
        ''' cboBookType_SelectedIndexChanged. Unchecking unlocks book type and disclosed quantity
        ''' but does not restore their old values.
        ''' </summary>
        Private Sub chkImmediateOrCancel_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkImmediateOrCancel.CheckStateChanged
            txtDisclosedVolume.Enabled = Not chkImmediateOrCancel.Checked
            If chkImmediateOrCancel.Checked Then
                txtDisclosedVolume.Text = ""
                txtTriggerPrice.Text = ""
                cboBookType.SelectedIndex = 0
                cboBookType.Enabled = False
            Else
                cboBookType.Enabled = True
            End If
        End Sub

#End Region

        ''' <summary>
        ''' NRI forces delivery on and locks it. For other types, only users who are neither
        ''' administrator nor employee and have no sub-users get delivery enablement from
        ''' SpeculativeUser. Everyone else keeps whatever Enabled state delivery already had.
        ''' </summary>
        Private Sub cboInstitutionalClient_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInstitutionalClient.SelectedValueChanged
            If cboInstitutionalClient.Text.Trim.ToUpper = Constants.General.NRI.ToUpper Then
                chkDelivery.Checked = True
                chkDelivery.Enabled = False
            Else
                If mobjBusinessLogic.LoginDetails.UserType <> Constants.UserBean.USER_TYPE_ADMINISTRATOR AndAlso _
                   mobjBusinessLogic.LoginDetails.UserType <> Constants.UserBean.USER_TYPE_EMPLOYEE AndAlso Not (mobjBusinessLogic.LoginDetails.HasSubUsers) Then
                    chkDelivery.Enabled = SpeculativeUser
                End If
            End If

        End Sub

#Region "Fill Bank"
        '------------------------------------------------------
        'Purpose: Populates The cboInstitutionalClient with BANK , CLIENT and OWN
        '------------------------------------------------------
        Public Overloads Sub FillBANK(ByRef pcboBank As System.Windows.Forms.ComboBox)
            ' The list starts with a blank entry, so index 1 selects BANK by default. When this
            ' fills cboInstitutionalClient, the NRI entry drives the delivery lock in
            ' cboInstitutionalClient_SelectedValueChanged.
            pcboBank.Items.Clear()

            pcboBank.Items.Add("")
            pcboBank.Items.Add(General.BANK)
            pcboBank.Items.Add(General.CLIENT)
            pcboBank.Items.Add(General.QFI)
            pcboBank.Items.Add(General.DFI)
            pcboBank.Items.Add(General.FII)
            pcboBank.Items.Add(General.MF)
            pcboBank.Items.Add(General.OWN)
            pcboBank.Items.Add(General.INSTITUTION)
            pcboBank.Items.Add(General.NRI)

            pcboBank.SelectedIndex = 1
        End Sub
#End Region

        Private Sub chkProClient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkProClient.CheckedChanged
            'As per specification
            '1.	BackOffice ID should vanish for other brokers and  broker ID should default for self
            '2.	Participant code is mandatory if client type selected is  PRO for NSE trade. There could be broker code changes.
            '      Initially we chose bank as institution type therefore should be free text. And  should be 12 digit code.
            If chkProClient.Checked Then
                ' The current id is saved before it is replaced by BROKER_ID, so unchecking can
                ' restore it.
                mstrTempBackOfficeId = ctlBackOfficeId.SubUserBackOfficeId.Trim
                ctlBackOfficeId.SetTxtBackOfficeId = BROKER_ID
                ctlBackOfficeId.Enabled = False
                cboInstitutionalClient.Text = ""
                cboInstitutionalClient.Enabled = False
                'Participant Code should be disabled for NSE but not for the BSE
                If gobjUtilityEMS.GetExchangeId(cboExchange.Text) = Constants.General.EX_NSE_VALUE Then
                    txtParticipantCode.Enabled = False
                Else
                    txtParticipantCode.Enabled = True
                End If
            Else

                ' The saved id is restored once and then cleared, so a second uncheck with no
                ' check in between cannot bring back a stale id.
                If Not (mstrTempBackOfficeId Is Nothing OrElse mstrTempBackOfficeId.Trim.Length = 0) Then
                    ctlBackOfficeId.SetTxtBackOfficeId = mstrTempBackOfficeId
                    mstrTempBackOfficeId = ""
                End If

                ' If the id still reads BROKER_ID (for example, nothing was saved), it is blanked
                ' so the broker id does not stay on a client order.
                If (ctlBackOfficeId.SubUserBackOfficeId.Trim.ToUpper() = BROKER_ID) Then
                    ctlBackOfficeId.SetTxtBackOfficeId = ""
                End If
                ctlBackOfficeId.Enabled = True
                ctlBackOfficeId.ResetControlDisplay = True
                txtParticipantCode.Enabled = True
                cboInstitutionalClient.Enabled = True
            End If
        End Sub

        Private Sub btnSaveModifiedOrder_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveModifiedOrder.LostFocus
            ' Leaving the modify button returns focus to the volume box, while leaving the save
            ' button returns it to the exchange box.
            txtVolume.Focus()
        End Sub

        Private Sub txtTriggerPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTriggerPrice.KeyPress
            ' Applies only on BSE with a blank or RL book type, where the trigger box holds the
            ' "Prot %" value set up in cboBookType_SelectedIndexChanged.
            If gobjUtilityEMS.GetExchangeId(mobjOrderEntry.Exchange) = Constants.General.EX_BSE_VALUE Then
                If cboBookType.Text.Trim.Length = 0 OrElse cboBookType.Text = Constants.General.ORDER_TYPE_RL Then
                    If txtTriggerPrice.Text.Trim.Length > 0 AndAlso IsNumeric(txtTriggerPrice.Text) AndAlso IsNumeric(e.KeyChar) Then
                        ' Builds the text as it would read after the keystroke by replacing the
                        ' current selection with the typed digit. For example, "10" plus "5" at
                        ' the end becomes "105" and is rejected. The check runs only for digits
                        ' typed into text that is already numeric, so the first digit and
                        ' non-digit keys are not limited here.
                        Dim lstrNewText As String = txtTriggerPrice.Text.Remove(txtTriggerPrice.SelectionStart, txtTriggerPrice.SelectionLength).Insert(txtTriggerPrice.SelectionStart, CStr(e.KeyChar))
                        If CLng(txtTriggerPrice.Text) < 0 OrElse CLng(lstrNewText) > 100 Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If
        End Sub

        '------------------------------------------------------
        'Purpose: Raises ForceFullOrderSent with the given message and Buy/Sell indicator
        '------------------------------------------------------
        Private Sub OrderSentToServer(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
            RaiseEvent ForceFullOrderSent(pstrMessage, pstrBuySellIndicator)
        End Sub

        '------------------------------------------------------
        'Purpose:To populate Token on the basis of Exhange , Script and Series
        '------------------------------------------------------
        Private Sub PopulateCurrentToken()
            Dim lintExchange As Integer
            Dim lobjSecurity As Utilities.Security
            ' Lookups wait until mblnLoadingComplete is set, so text assigned during loading does
            ' not trigger script searches.
            If mblnLoadingComplete Then
                ' This conversion is outside the Try, so any exception it throws goes to the
                ' calling TextChanged handler.
                lintExchange = CInt(gobjUtilityEMS.GetExchangeId(cboExchange.Text))
                Try
                    If Me.CheckParameters(lintExchange, txtSymbol.Text, txtSeries.Text) Then
                        ' Uses gobjUtilitySQLScript when gblnLDBAll or gblnLDBSelf is set, and
                        ' otherwise gobjUtilityScript, always for the equity market. mintToken
                        ' becomes the security Id, or 0 when nothing matches or the parameters are
                        ' incomplete. After an exception the previous token is kept.
                        If gblnLDBAll OrElse gblnLDBSelf Then
                            lobjSecurity = gobjUtilitySQLScript.GetScript(lintExchange, CInt(Constants.General.MKT_EQUITY_VALUE), txtSymbol.Text, txtSeries.Text)
                        Else
                            lobjSecurity = gobjUtilityScript.GetScript(lintExchange, CInt(Constants.General.MKT_EQUITY_VALUE), txtSymbol.Text, txtSeries.Text)
                        End If
                        If Not lobjSecurity Is Nothing Then
                            mintToken = CInt(lobjSecurity.Id)
                        Else
                            mintToken = 0
                        End If
                    Else
                        mintToken = 0
                    End If
                Catch ex As Exception
                    Trace.WriteLine("Error in Current Token" & ex.Message)
                End Try
            End If
        End Sub

        '------------------------------------------------------
        'Purpose:To check whether all the parameters are set before current token is found.
        '------------------------------------------------------
        Private Function CheckParameters(ByVal pintExchangeId As Integer, ByVal pstrSymbol As String, ByVal pstrSeries As String) As Boolean
            ' A zero or negative exchange id, or a blank symbol or series, means there is nothing
            ' to look up.
            If pintExchangeId <= 0 Then
                Return False
            ElseIf pstrSymbol.Trim.Length = 0 OrElse pstrSeries.Trim.Length = 0 Then
                Return False
            End If
            Return True
        End Function

        '------------------------------------------------------
        'Purpose:SymbolTextChanged Event Handler
        '------------------------------------------------------
        Private Sub txtSymbol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSymbol.TextChanged
            ' Runs on every keystroke, so mintToken stays 0 while a symbol is only partly typed
            ' and is set once the text matches a script.
            PopulateCurrentToken()
        End Sub
        '------------------------------------------------------
        'Purpose:SeriesTextChanged Event Handler
        '------------------------------------------------------
        Private Sub txtSeries_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeries.TextChanged
            PopulateCurrentToken()
        End Sub

#Region "Order Details of order which is changed  & Structure "
#Region "Order Details of Change Order "
        ''' <summary>
        ''' Holds a copy of an order's editable fields, taken as strings when the structure is
        ''' built. A Nothing order, or a default instance, leaves all fields Nothing. OrderType
        ''' returns the stored book type.
        ''' </summary>
        Public Structure ChangedOrderDetails
            Private lstrVolume As String
            Private lstrPrice As String
            Private lstrBookType As String
            Private lstrDisclosedVolume As String
            Private lstrTriggerPrice As String
            Private lstrDelivery As String
            Public Sub New(ByVal pobjOrderEntry As CashOrderEntry)
                If Not pobjOrderEntry Is Nothing Then
                    lstrVolume = pobjOrderEntry.Volume
                    lstrPrice = pobjOrderEntry.Price
                    lstrBookType = pobjOrderEntry.BookType
                    lstrDisclosedVolume = pobjOrderEntry.DisclosedVolume
                    lstrTriggerPrice = pobjOrderEntry.TriggerPrice
                    lstrDelivery = CStr(pobjOrderEntry.Delivery)
                End If
            End Sub
            Public ReadOnly Property Volume() As String
                Get
                    Return lstrVolume
                End Get
            End Property
            Public ReadOnly Property Price() As String
                Get
                    Return lstrPrice
                End Get
            End Property
            Public ReadOnly Property OrderType() As String
                Get
                    Return lstrBookType
                End Get
            End Property
            Public ReadOnly Property DisclosedVolume() As String
                Get
                    Return lstrDisclosedVolume
                End Get
            End Property
            Public ReadOnly Property TriggerPrice() As String
                Get
                    Return lstrTriggerPrice
                End Get
            End Property
            Public ReadOnly Property Delivery() As String
                Get
                    Return lstrDelivery
                End Get
            End Property

        End Structure
#End Region
#End Region
#End Region

    End Class
End Namespace
