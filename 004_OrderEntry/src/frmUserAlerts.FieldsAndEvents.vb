' Collects the alert criteria entered on the form into the record held by mobjRecordHelper, and
' keeps the editing controls consistent as the user changes exchange, segment, index and
' amount-or-percent choices. FillValues walks the control tree and writes each input's value under
' a field named after the control, with the control's first three characters dropped; GetTags
' writes numbered value fields for groups of controls tied to a check box. The Shared lookup
' functions and GetPriceTypeId translate between condition, value-type and price-type names and
' their numeric ids. The radio-button handlers set the Tag of the change text boxes, and
' FillValues reads that Tag to scale the entered number, so a Tag must be set before FillValues
' runs. IndexItem carries an index id and name as the items of the index combo box.
Imports System.ComponentModel

Partial Public Class frmUserAlerts
    Inherits GUI.cmpForm

#Region "Functions and Subs"

    ''' <summary>
    ''' Recursive over nested containers. Each control name must be at least three characters long,
    ''' because Substring(3) builds the field name from it, e.g. "txtUASymbol" gives "UASymbol".
    ''' Every field goes into the ROW_DATA_START row. The If blocks after the first chain are
    ''' separate tests rather than ElseIf branches, so each one is checked for every control.
    ''' </summary>
    Private Sub FillValues(ByVal pobjControls As Control.ControlCollection)
        ' This function fills the fields with the appropriate values
        Dim mstrValues As String = Nothing

        For Each lctl As Control In pobjControls
            ' The type name is compared without regard to case here. A matching panel is searched
            ' before its siblings are processed, and the later TYPE_PANEL test can also handle it
            ' again.
            If lctl.GetType.ToString().ToUpper() = Constants.General.TYPE_PANEL.ToUpper() Then
                FillValues(lctl.Controls)
            ElseIf lctl.GetType.ToString() = Constants.General.TYPE_AUTOCOMPLETE_TEXT_BOX Then
                mstrValues = lctl.Text.Trim()
                ' An autocomplete text box is written only while the contract selector has no
                ' symbol and the box is not blank. In every other case its field is left as it
                ' was.
                If Me.ctlContractSelector.Symbol.Length = 0 AndAlso mstrValues.Length > 0 Then
                    mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lctl.Name.ToString().Substring(3), mstrValues)
                End If
            ElseIf lctl.GetType.ToString() = Constants.General.TYPE_TEXT_BOX Then
                mstrValues = lctl.Text.Trim()
                ' A blank text box still writes its field, as an empty string.
                If lctl.Text.Trim().Length > 0 Then
                    ' The Tag is set by the amount/percent radio handlers below. CDbl throws on
                    ' text that is not a number, so these boxes must hold numeric input. The
                    ' Double product is stored back into a String variable, which needs implicit
                    ' conversion.
                    If CType(lctl, TextBox).Tag = Constants.General.AMOUNT_TAG Then
                        mstrValues = CDbl(lctl.Text.Trim()) * Constants.General.AMOUNT_FACTOR
                    ElseIf CType(lctl, TextBox).Tag = Constants.General.PERCENTAGE_TAG Then
                        mstrValues = CDbl(lctl.Text.Trim()) * Constants.General.PERCENTAGE_FACTOR
                    Else
                        mstrValues = lctl.Text.Trim()
                    End If
                End If
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lctl.Name.ToString().Substring(3), mstrValues)
            End If
            ' Rich text boxes are matched by their full type name, without regard to case, and
            ' their trimmed text is stored unscaled.
            If lctl.GetType.ToString().ToUpper() = "System.Windows.Forms.RichTextBox".ToString().ToUpper() Then
                mstrValues = lctl.Text.Trim()
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lctl.Name.ToString().Substring(3), mstrValues)
            End If
            If lctl.GetType.ToString() = Constants.General.TYPE_COMBO_BOX Then
                If lctl.Name.ToString() = "cboUASegmentId" Then
                    ' The segment and exchange combos store ids looked up from the selection
                    ' rather than their display text.
                    mstrValues = gobjUtilityEMS.GetMarketId(CType(cboUASegmentId, ComboBox))
                End If

                If lctl.Name.ToString() = "cboUAEXID" Then
                    mstrValues = gobjUtilityEMS.GetExchangeId(CType(cboUAEXID, ComboBox))
                End If

                If lctl.Name.ToString().ToUpper() = "CBOUAINDEXNAME" Then
                    ' A hidden index combo, or one with nothing selected, stores an empty index
                    ' name. The name comes from the selected IndexItem, not from the combo text.
                    If lctl.Visible = True Then
                        If CType(cboUAIndexName, ComboBox).SelectedIndex <> -1 Then
                            Dim lobjIndexItem As IndexItem
                            lobjIndexItem = CType(cboUAIndexName, ComboBox).SelectedItem
                            mstrValues = lobjIndexItem.IndexName
                        Else
                            mstrValues = ""
                        End If
                    Else
                        mstrValues = ""
                    End If
                End If


                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lctl.Name.ToString().Substring(3), mstrValues)
            End If

            If lctl.GetType.ToString() = Constants.General.TYPE_PANEL Then
                ' Except for the index and security alert panels, each direct child text box of a
                ' panel is written here with its trimmed text, without the Tag scaling. These
                ' writes run after the recursion at the top of the loop.
                If lctl.Name.ToUpper() <> "PNLINDEXALERT" AndAlso lctl.Name.ToUpper() <> "PNLSECURITYALERT" Then
                    For Each lchildCtrl As Control In lctl.Controls
                        If lchildCtrl.GetType.ToString() = Constants.General.TYPE_TEXT_BOX Then
                            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lchildCtrl.Name.ToString().Substring(3), lchildCtrl.Text.Trim())
                        End If
                    Next
                End If
            End If

            If lctl.GetType.ToString() = Constants.General.TYPE_DATE_TIME_PICKER Then
                ' Dates are stored as day-month-four-digit-year with 24-hour time and
                ' milliseconds.
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, lctl.Name.ToString().Substring(3), Format(CType(lctl, DateTimePicker).Value, "dd-MM-yyyy HH:mm:ss.fff"))
            End If

            ' The contract selector writes fixed field names from its own properties instead of a
            ' name derived from the control.
            If lctl.GetType.ToString() = "ContractSelector.ContractSelector" Then
                ' A blank expiry is stored blank. Otherwise it is expanded through
                ' GetLongExpiryDateForScript, which is given the selector's exchange and market
                ' ids.
                If Me.ctlContractSelector.ExpiryDate = "" Then
                    mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_ExpiryDate, Me.ctlContractSelector.ExpiryDate)
                Else
                    mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_ExpiryDate, gobjUtilityScript.GetLongExpiryDateForScript(Me.ctlContractSelector.ExchangeId, Me.ctlContractSelector.ExpiryDate, Me.ctlContractSelector.MarketId))
                End If
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_Symbol, Me.ctlContractSelector.Symbol)
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_InstrumentName, Me.ctlContractSelector.InstrumentName)
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_StrikePrice, Me.ctlContractSelector.DisplayStrikePrice)
                mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_OptionType, Me.ctlContractSelector.OptionType)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Maps a condition name to its numeric id. A name that matches none of the three cases returns
    ''' 0, the Integer default.
    ''' </summary>
    Private Shared Function GetTypeId(ByVal pstrType As String) As Integer
        Dim lintTypeId As Integer
        Select Case pstrType
            Case Constants.UserAlertDetailBean.TYPE_GREATER_EQUAL
                lintTypeId = Constants.UserAlertDetailBean.TYPE_GREATER_EQUAL_VALUE
            Case Constants.UserAlertDetailBean.TYPE_LESS_EQUAL
                lintTypeId = Constants.UserAlertDetailBean.TYPE_LESS_EQUAL_VALUE
            Case Constants.UserAlertDetailBean.TYPE_EQUAL
                lintTypeId = Constants.UserAlertDetailBean.TYPE_EQUAL_VALUE
        End Select
        Return lintTypeId
    End Function

    ''' <summary>
    ''' Reverse of GetTypeId. An unknown id returns Nothing.
    ''' </summary>
    Private Shared Function GetTypeValue(ByVal pintType As Integer) As String
        Dim lstrType As String = Nothing
        Select Case pintType
            Case Constants.UserAlertDetailBean.TYPE_GREATER_EQUAL_VALUE
                lstrType = Constants.UserAlertDetailBean.TYPE_GREATER_EQUAL
            Case Constants.UserAlertDetailBean.TYPE_LESS_EQUAL_VALUE
                lstrType = Constants.UserAlertDetailBean.TYPE_LESS_EQUAL
            Case Constants.UserAlertDetailBean.TYPE_EQUAL_VALUE
                lstrType = Constants.UserAlertDetailBean.TYPE_EQUAL
        End Select
        Return lstrType
    End Function

    ''' <summary>
    ''' Maps a control Tag to a value-type id. Any Tag other than the percentage tag, including
    ''' Nothing, gives the amount id.
    ''' </summary>
    Private Shared Function GetValueTypeId(ByVal pstrValueType As String) As Integer
        Dim lstrValueTypeId As Integer = Constants.UserAlertDetailBean.VALUE_TYPE_AMOUNT
        Select Case pstrValueType
            Case Constants.General.AMOUNT_TAG
                lstrValueTypeId = Constants.UserAlertDetailBean.VALUE_TYPE_AMOUNT
            Case Constants.General.PERCENTAGE_TAG
                lstrValueTypeId = Constants.UserAlertDetailBean.VALUE_TYPE_PERCENTAGE
        End Select
        Return lstrValueTypeId
    End Function

    ''' <summary>
    ''' Reverse of GetValueTypeId. An unknown id falls back to the amount tag, not Nothing.
    ''' </summary>
    Private Shared Function GetValueType(ByVal pintValueType As Integer) As String
        Dim lstrValueType As String = Constants.General.AMOUNT_TAG
        Select Case pintValueType
            Case Constants.UserAlertDetailBean.VALUE_TYPE_AMOUNT
                lstrValueType = Constants.General.AMOUNT_TAG
            Case Constants.UserAlertDetailBean.VALUE_TYPE_PERCENTAGE
                lstrValueType = Constants.General.PERCENTAGE_TAG
        End Select
        Return lstrValueType
    End Function

    ''' <summary>
    ''' Works only on the direct children of pobjControl. The index counts up across all check boxes
    ''' in the container, so the fields become f_Value0, f_Value1 and so on, in control-collection
    ''' order. The check box's Checked state is never read.
    ''' </summary>
    Private Sub GetTags(ByVal pobjControl As Control)
        Dim lintIndex As Integer = 0
        For Each lctlControl As Control In pobjControl.Controls
            If lctlControl.GetType.ToString() = Constants.General.TYPE_CHECK_BOX Then
                For Each lchildCtrl As Control In pobjControl.Controls
                    ' A sibling matches when its name begins with the check box name minus its
                    ' first three characters. For example, a check box "chkLTP" matches siblings
                    ' whose names start with "LTP".
                    If lchildCtrl.Name.StartsWith(lctlControl.Name.Substring(3)) Then
                        Dim lstrValue As String
                        ' Panels and other matching control types write nothing and do not advance
                        ' the index.
                        If lchildCtrl.GetType.ToString() = Constants.General.TYPE_COMBO_BOX Then
                            lstrValue = CType(lchildCtrl, ComboBox).Text
                            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_Value & lintIndex, lstrValue)
                            lintIndex += 1
                        ElseIf lchildCtrl.GetType.ToString() = Constants.General.TYPE_TEXT_BOX Then
                            lstrValue = CType(lchildCtrl, TextBox).Text
                            mobjRecordHelper.setFieldByName(Constants.General.ROW_DATA_START, Constants.UserAlertBean.f_Value & lintIndex, lstrValue)
                            lintIndex += 1
                        ElseIf lchildCtrl.GetType.ToString() = Constants.General.TYPE_PANEL Then
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Both the amount id and the percentage id of LTP change, arbitrage and index change map to
    ''' the same name. The name alone therefore cannot tell them apart, and GetPriceTypeId has to
    ''' read the radio buttons to recover the id. An unknown id returns Nothing.
    ''' </summary>
    Private Shared Function GetPriceTypeName(ByVal pintPriceTypeId As Integer) As String
        Dim lstrPriceType As String = Nothing
        Select Case pintPriceTypeId
            Case Constants.UserAlertDetailBean.PRICETYPE_LTP_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_LTP
            Case Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE
            Case Constants.UserAlertDetailBean.PRICETYPE_MBPBUY_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_MBPBUY
            Case Constants.UserAlertDetailBean.PRICETYPE_MBPSELL_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_MBPSELL
            Case Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG
            Case Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUME_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUME
            Case Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUMEVALUE_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUMEVALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_LOWERCIRCUIT_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_LOWERCIRCUIT
            Case Constants.UserAlertDetailBean.PRICETYPE_UPPERCIRCUIT_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_UPPERCIRCUIT
            Case Constants.UserAlertDetailBean.PRICETYPE_INDEX_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_INDEX
            Case Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE
            Case Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE_PERCENTAGE_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE
            Case Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG_PERCENTAGE_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG
            Case Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE_PERCENTAGE_VALUE
                lstrPriceType = Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE
        End Select
        Return lstrPriceType
    End Function
    ''' <summary>
    ''' Not Shared because three of the cases read the form's percent radio buttons to choose
    ''' between the amount id and the percentage id. An unknown name returns 0.
    ''' </summary>
    Private Function GetPriceTypeId(ByVal pstrPriceType As String) As Integer
        Dim lintPriceTypeId As Integer
        Select Case pstrPriceType
            Case Constants.UserAlertDetailBean.PRICETYPE_LTP
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_LTP_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE
                If rbnUALTPChangePercent.Checked = True Then
                    lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE_PERCENTAGE_VALUE
                Else
                    lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_LTPCHANGE_VALUE
                End If
            Case Constants.UserAlertDetailBean.PRICETYPE_MBPBUY
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_MBPBUY_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_MBPSELL
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_MBPSELL_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG
                If rbnArbitragePercent.Checked = True Then
                    lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG_PERCENTAGE_VALUE
                Else
                    lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_ARBITRAG_VALUE
                End If
            Case Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUME
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUME_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUMEVALUE
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_TRADEVOLUMEVALUE_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_LOWERCIRCUIT
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_LOWERCIRCUIT_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_UPPERCIRCUIT
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_UPPERCIRCUIT_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_INDEX
                lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_INDEX_VALUE
            Case Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE
                If rbnUAIndexChangePercent.Checked = True Then
                    lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE_PERCENTAGE_VALUE
                Else
                    lintPriceTypeId = Constants.UserAlertDetailBean.PRICETYPE_INDEXCHANGE_VALUE
                End If
        End Select
        Return lintPriceTypeId
    End Function
#End Region
    ''' <summary>
    ''' Does nothing while an index alert is selected. Otherwise it clears the chosen contract
    ''' first, so a contract from the previous segment is never kept. A market id other than the
    ''' four tested only clears the contract and leaves the enabled states as they were.
    ''' </summary>
    Private Sub cboUASegmentId_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUASegmentId.SelectedIndexChanged
        If Me.rbnUAIndex.Checked = True Then
            Exit Sub
        End If
        ClearContract(Me.ctlContractSelector)
        ' Equity alerts take a symbol and series from the panel, so the contract controls are
        ' disabled. The other three markets work the other way around.
        If gobjUtilityEMS.GetMarketId(cboUASegmentId.Text.ToUpper) = Constants.General.MKT_EQUITY_VALUE Then
            pnlSymbolSeries.Enabled = True
            Me.btnSelectSecurity.Enabled = True
            txtUASymbol.Text = ""
            txtUASeries.Text = ""
            Me.btnSelectContract.Enabled = False
            Me.btnClearContract.Enabled = False
            Me.ctlContractSelector.Enabled = False
        ElseIf gobjUtilityEMS.GetMarketId(cboUASegmentId.Text) = Constants.General.MKT_DERIVATIVE_VALUE OrElse gobjUtilityEMS.GetMarketId(cboUASegmentId.Text) = Constants.General.MKT_CURRENCY_VALUE OrElse gobjUtilityEMS.GetMarketId(cboUASegmentId.Text) = Constants.General.MKT_COMMODITIES_VALUE Then
            pnlSymbolSeries.Enabled = False
            btnSelectSecurity.Enabled = False
            txtUASymbol.Text = ""
            txtUASeries.Text = ""
            Me.ctlContractSelector.Enabled = True
            Me.btnSelectContract.Enabled = True
            Me.btnClearContract.Enabled = True
            ' The selector is pointed at the current exchange and market, then given the expiry
            ' dates fetched for that exchange with an empty second argument.
            ctlContractSelector.SetExchangeMarket(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.Trim), gobjUtilityEMS.GetMarketId(cboUASegmentId.Text))
            ctlContractSelector.ExpiryDates = gobjUtilityScript.FetchScriptExpiryDates(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.Trim), "")
        End If

    End Sub
    Private Sub cboUAEXID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUAEXID.SelectedIndexChanged
        ' Arbitrage can only be chosen when the exchange is blank or "ALL", compared without
        ' regard to case. Picking a specific exchange unchecks the arbitrage box and disables it.
        If cboUAEXID.Text.Trim.ToUpper() <> "" AndAlso cboUAEXID.Text.Trim().ToUpper() <> "ALL" Then
            chkArbitrage.Checked = False
            chkArbitrage.Enabled = False
        Else
            chkArbitrage.Enabled = True
        End If

        ' Reconfigures the contract selector for the new exchange, in the same way as a segment
        ' change, and then passes both combo boxes to OnExchangesChanged.
        ctlContractSelector.SetExchangeMarket(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.Trim), gobjUtilityEMS.GetMarketId(cboUASegmentId.Text))
        ctlContractSelector.ExpiryDates = gobjUtilityScript.FetchScriptExpiryDates(gobjUtilityEMS.GetExchangeId(cboUAEXID.Text.Trim), "")
        gobjUtilityEMS.OnExchangesChanged(CType(Me.cboUAEXID, ComboBox), CType(Me.cboUASegmentId, ComboBox), Nothing, False, Nothing)
    End Sub
    ''' <summary>
    ''' Handles both radio buttons of the pair. The Tag set here decides whether FillValues applies
    ''' the amount factor or the percentage factor to txtUALTPChange. If neither button is checked,
    ''' the Tag keeps its old value.
    ''' </summary>
    Private Sub rbnUALTPChangeAmount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnUALTPChangePercent.CheckedChanged, rbnUALTPChangeAmount.CheckedChanged
        If rbnUALTPChangeAmount.Checked = True Then
            Me.txtUALTPChange.Tag = Constants.General.AMOUNT_TAG
        ElseIf rbnUALTPChangePercent.Checked = True Then
            Me.txtUALTPChange.Tag = Constants.General.PERCENTAGE_TAG
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for txtArbitrage, whose Tag drives the scaling in FillValues.
    ''' </summary>
    Private Sub rbnArbitrageAmount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnArbitragePercent.CheckedChanged, rbnArbitrageAmount.CheckedChanged
        If rbnArbitrageAmount.Checked = True Then
            Me.txtArbitrage.Tag = Constants.General.AMOUNT_TAG
        ElseIf rbnArbitragePercent.Checked = True Then
            Me.txtArbitrage.Tag = Constants.General.PERCENTAGE_TAG
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for txtUAIndexChange.
    ''' </summary>
    Private Sub rbnUAIndexChangeAmount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnUAIndexChangePercent.CheckedChanged, rbnUAIndexChangeAmount.CheckedChanged
        If Me.rbnUAIndexChangeAmount.Checked = True Then
            Me.txtUAIndexChange.Tag = Constants.General.AMOUNT_TAG
        ElseIf Me.rbnUAIndexChangePercent.Checked = True Then
            Me.txtUAIndexChange.Tag = Constants.General.PERCENTAGE_TAG
        End If
    End Sub
    Private Sub frmUserAlerts_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub
    ''' <summary>
    ''' Keeps txtCINID in step with the chosen index. Blank combo text clears it, while typed text
    ''' that selects no item leaves it unchanged.
    ''' </summary>
    Private Sub cboUAIndexName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUAIndexName.SelectedIndexChanged
        If cboUAIndexName.Text = "" Then
            txtCINID.Text = ""
            Exit Sub
        End If
        If cboUAIndexName.SelectedIndex <> -1 Then
            Dim lobjIndexItem As IndexItem
            lobjIndexItem = CType(cboUAIndexName.SelectedItem, IndexItem)
            txtCINID.Text = lobjIndexItem.IndexId
        End If
    End Sub
    ''' <summary>
    ''' A closed dialog form is disposed and cannot be shown again, so a new search form is created
    ''' when needed. Each time it opens, it is set to single selection, cleared and shown modally.
    ''' </summary>
    Private Sub btnSearchUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchUser.Click
        If mobjFrmUserSearch.IsDisposed Then
            mobjFrmUserSearch = New Search.frmUserSearch
        End If
        mobjFrmUserSearch.MultiSelect = False
        mobjFrmUserSearch.Clear()
        mobjFrmUserSearch.ShowDialog()
    End Sub
    Public Delegate Sub AlertSavedEventHandler()

End Class
''' <summary>
''' A list item that holds an index id and name. The index combo box uses these items, and the form
''' reads them back through SelectedItem.
''' </summary>
Public Class IndexItem
    Inherits System.Windows.Forms.ListViewItem

    Private mstrIndexId As String
    Private mstrIndexName As String

    ''' <summary>
    ''' Text is copied from the name only here, so setting IndexName later does not change Text.
    ''' </summary>
    Sub New(ByVal pstrIndexId As String, ByVal pstrIndexName As String)
        MyBase.New()
        mstrIndexId = pstrIndexId
        mstrIndexName = pstrIndexName
        Me.Text = mstrIndexName
    End Sub

    Public Property IndexId() As String
        Get
            Return mstrIndexId
        End Get
        Set(ByVal Value As String)
            mstrIndexId = Value
        End Set
    End Property

    Public Property IndexName() As String
        Get
            Return mstrIndexName
        End Get
        Set(ByVal Value As String)
            mstrIndexName = Value
        End Set
    End Property
End Class
