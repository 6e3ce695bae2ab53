' Sets up the user alert entry form, lets the user pick an equity security or a derivative
' contract through a shared search form, and loads an existing alert from the server when editing.
' Combos are filled and text boxes and check boxes tagged with amount, percentage or price type
' constants; NumericKeyPress reads those tags when filtering keystrokes. The search form calls
' ReceiveSelectedScript back by name, and the result fills either the symbol and series boxes or
' the contract selector, depending on market id. UserID, UserLogin and UserAlertId must be set
' before Load, which branches on mlngId between add mode and edit mode.
Imports Constants.UserAlertDetailBean
Imports Constants.General
Imports CommonDialog
Imports System.Windows.Forms.Control
Imports Utilities.UtilitiesHelper
Imports Utilities.UtilityKeyEvents


Partial Public Class frmUserAlerts
    Inherits GUI.cmpForm

#Region " Member Variables "

#End Region

#Region " Controls "

#End Region

#Region " Initialisation Code "

    Private Sub InitializeComponentCustom()
        ''Fill Combos
        gobjUtilityEMS.FillExchangeCombo(Me.cboUAEXID, False)
        gobjUtilityEMS.FillMarketCombo(Me.cboUASegmentId, False)

        ''Set Default Exchange
        gobjUtilityEMS.SetExchangeId(Me.cboUAEXID, gobjUtilityEMS.GetExchangeId(gstrDefaultExchange))

        FillAlertComboboxes()


        SetAmountTag()
        SetPriceTypeTagsForCheckBoxes()

        Me.cboUAIndexName.DisplayMember = "Text" 'values are populated in onLoad as per the displayed information

        Me.SetEventHandler(Me.pnlIndexAlert)
        Me.SetEventHandler(Me.pnlSecurityAlert)

        Me.DisablePriceTypeOptions(Me.pnlIndexAlert)
        Me.DisablePriceTypeOptions(Me.pnlSecurityAlert)


        MapSpecialKeyPressEvent(Me.Controls)

        AddHandler Me.txtUALTPChange.KeyPress, AddressOf NumericKeyPress
        AddHandler Me.txtArbitrage.KeyPress, AddressOf NumericKeyPress
        AddHandler Me.txtUAIndexChange.KeyPress, AddressOf NumericKeyPress

    End Sub
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Opens the shared search form and passes the method name ReceiveSelectedScript as the
    ''' callback. The cursor is reset in both Catch and Finally, so it ends as the default cursor
    ''' either way.
    ''' </summary>
    Public Sub ScriptSearch(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        Try
            Dim mfrmSearchContracts As Search.frmSearchContracts = Nothing
            ShowScripSearchForm(pintExchangeId, pintMarketId, mfrmSearchContracts, Me, Me.MdiParent, _
                                NameOf(ReceiveSelectedScript), "", "", "", "", "", False, False)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only the equity market opens the security search. Derivative markets go through
    ''' btnSelectContract instead, and any other market gets the information message.
    ''' </summary>
    Private Sub btnSelectSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnSelectSecurity.Click
        ''Symbol Search

        If gobjUtilityEMS.GetMarketId(Me.cboUASegmentId.Text) = Constants.General.MKT_EQUITY_VALUE Then
            ScriptSearch(gobjUtilityEMS.GetExchangeId(Me.cboUAEXID.Text), gobjUtilityEMS.GetMarketId(Me.cboUASegmentId.Text))
        Else
            MyMessage.Show("Please select correct exchange market combination. ", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
        End If


    End Sub

    Private Sub btnSelectContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnSelectContract.Click
        ''Contract Search
        Try


            ' Any market id at or above the derivative value counts as a contract market. This
            ' matches the test in ReceiveSelectedScript that decides whether the result is a
            ' Contract or a Security.
            If gobjUtilityEMS.GetMarketId(Me.cboUASegmentId.Text) >= Constants.General.MKT_DERIVATIVE_VALUE Then
                ScriptSearch(gobjUtilityEMS.GetExchangeId(Me.cboUAEXID.Text), gobjUtilityEMS.GetMarketId(Me.cboUASegmentId.Text))
            Else
                MyMessage.Show("Please select correct exchange market combination. ", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnClearContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnClearContract.Click
        ClearContract(Me.ctlContractSelector)
    End Sub

    ''' <summary>
    ''' Each of the nine comparison combos gets the same three options in the same order, so index 0
    ''' is always greater-or-equal, 1 less-or-equal and 2 equal. Calling this more than once would
    ''' add duplicate items.
    ''' </summary>
    Private Sub FillAlertComboboxes()
        With Me.cboLTP
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboUALTPChange
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboMBPBuy
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboMBPSell
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboArbitrage
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboTradeVolume
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With
        'INDEXALERTS
        With Me.cboIndex
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboUAIndexChange
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With

        With Me.cboTradeValue
            .Items.Add(TYPE_GREATER_EQUAL)
            .Items.Add(TYPE_LESS_EQUAL)
            .Items.Add(TYPE_EQUAL)
        End With
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Write-only. Load copies the value into txtUAUSID in add mode, so it must be set before the
    ''' form is shown.
    ''' </summary>
    Public WriteOnly Property UserID() As String
        Set(ByVal Value As String)
            mstrUserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only. Load copies the value into txtUserID in add mode.
    ''' </summary>
    Public WriteOnly Property UserLogin() As String
        Set(ByVal Value As String)
            mstrUSLoginId = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by mlngId, which Load compares with ADD_MODE to choose add or edit, and which is sent
    ''' as the alert id key when editing.
    ''' </summary>
    Public Property UserAlertId() As String
        Get
            Return mlngId
        End Get
        Set(ByVal Value As String)
            mlngId = Value
        End Set
    End Property

    Public Property ListUserAlertsForm() As frmListUserAlerts
        Get
            Return mobjFrmListUserAlerts
        End Get
        Set(ByVal Value As frmListUserAlerts)
            mobjFrmListUserAlerts = Value
        End Set
    End Property

#End Region

#Region " Events "
    ''' <summary>
    ''' Starts by rejecting the key (Handled = True) and clears that only for digits, backspace, '.'
    ''' and tab. A second '.' is rejected when the text already contains one.
    ''' </summary>
    Private Sub NumericKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lblnAllowKey As Boolean = True
        e.Handled = True
        If Not IsNumeric(e.KeyChar) Then
            If e.KeyChar = ChrW(Keys.Back) Then
                'do nothing
            ElseIf e.KeyChar = "." Then
                'do nothing
            ElseIf e.KeyChar = ChrW(Keys.Tab) Then
            Else
                lblnAllowKey = False
            End If
        End If


        If lblnAllowKey Then
            e.Handled = False

            If e.KeyChar = "." AndAlso InStr(DirectCast(sender, TextBox).Text, ".") > 0 Then
                e.Handled = True
            End If
        End If

        ' The percent cap applies only when the sender's Tag equals PERCENTAGE_TAG. It appends the
        ' key to the end of the current text, ignoring the caret position. Example: text "10" plus
        ' key "5" gives 105, which is over 100 and is rejected; key "0" gives 100, which is
        ' allowed.
        If sender.Tag IsNot Nothing Then
            If (Not (sender.text = "") AndAlso (IsNumeric(e.KeyChar)) AndAlso _
                 sender.Tag.ToUpper = PERCENTAGE_TAG.ToUpper AndAlso (CLng(sender.text & e.KeyChar)) > 100) Then
                e.Handled = True
            End If
        End If
        ' A minus sign is accepted only into an empty box. This overrides the earlier rejection,
        ' because '-' is not in the allowed set above.
        If (sender.text = "" AndAlso e.KeyChar = "-") Then
            'this is require to enter negetive value of index change
            e.Handled = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The text boxes all get AMOUNT_TAG. Only the percent radio buttons carry PERCENTAGE_TAG.
    ''' </summary>
    Private Sub SetAmountTag()
        Me.txtLTP.Tag = AMOUNT_TAG
        Me.txtUALTPChange.Tag = AMOUNT_TAG
        Me.txtMBPBuy.Tag = AMOUNT_TAG
        Me.txtMBPSell.Tag = AMOUNT_TAG
        Me.txtArbitrage.Tag = AMOUNT_TAG
        Me.txtIndex.Tag = AMOUNT_TAG
        Me.txtUAIndexChange.Tag = AMOUNT_TAG
        Me.txtTradeValue.Tag = AMOUNT_TAG

        Me.rbnArbitrageAmount.Tag = AMOUNT_TAG
        Me.rbnArbitragePercent.Tag = PERCENTAGE_TAG

        Me.rbnUAIndexChangeAmount.Tag = AMOUNT_TAG
        Me.rbnUAIndexChangePercent.Tag = PERCENTAGE_TAG


        Me.rbnUALTPChangeAmount.Tag = AMOUNT_TAG
        Me.rbnUALTPChangePercent.Tag = PERCENTAGE_TAG

        ' txtTradeVolume is filtered by TextBox_Numeric_KeyPress instead of NumericKeyPress, so
        ' the decimal point and minus rules above do not apply to it.
        AddHandler Me.txtTradeVolume.KeyPress, AddressOf TextBox_Numeric_KeyPress
    End Sub

    ''' <summary>
    ''' Each check box carries its price type constant in Tag, so code that walks the panels can map
    ''' a checked box to the alert price type it stands for.
    ''' </summary>
    Public Sub SetPriceTypeTagsForCheckBoxes()
        Me.chkLTP.Tag = PRICETYPE_LTP
        Me.chkUALTPChange.Tag = PRICETYPE_LTPCHANGE
        Me.chkMBPBuy.Tag = PRICETYPE_MBPBUY
        Me.chkMBPSell.Tag = PRICETYPE_MBPSELL
        Me.chkTradeVolume.Tag = PRICETYPE_TRADEVOLUME
        Me.chkTradeValue.Tag = PRICETYPE_TRADEVOLUMEVALUE
        Me.chkArbitrage.Tag = PRICETYPE_ARBITRAG
        Me.chkLowerCircuit.Tag = PRICETYPE_LOWERCIRCUIT
        Me.chkUpperCircuit.Tag = PRICETYPE_UPPERCIRCUIT
        Me.chkIndex.Tag = PRICETYPE_INDEX
        Me.chkUAIndexChange.Tag = PRICETYPE_INDEXCHANGE
    End Sub

    ''' <summary>
    ''' The window handle test makes sure only the form that opened the search reacts. The search
    ''' form can raise its event to several listeners.
    ''' </summary>
    Private Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As Search.ISearchEventArgs)
        Try
            If e Is Nothing OrElse e.Caller Is Nothing OrElse Not DirectCast(e.Caller, Form).Handle.GetHashCode().Equals(Me.Handle.GetHashCode()) Then Exit Sub

            Dim objScrips As Utilities.ScriptCollection = e.Script
            ' Only the first scrip in the collection is used; any further selections are ignored.
            If objScrips.Count > 0 Then
                Dim objScrip As Utilities.IScript = objScrips.Item(0)
                Dim lstrExchangeId As String = CType(objScrip.ExchangeId, String)
                Dim lstrMarketId As String = CType(objScrip.MarketId, String)

                ' At or above the derivative value, the scrip is treated as a Contract and loaded
                ' into the contract selector field by field. Below it, the scrip is cast to
                ' Security to read the series.
                If lstrMarketId >= Constants.General.MKT_DERIVATIVE_VALUE Then
                    Dim lobjContract As Utilities.Contract = objScrip
                    Me.ctlContractSelector.SetExchangeMarket(lstrExchangeId, lstrMarketId)
                    Me.ctlContractSelector.InstrumentName = lobjContract.InstrumentName
                    Me.ctlContractSelector.Symbol = lobjContract.Symbol
                    Me.ctlContractSelector.ExpiryDate = lobjContract.DisplayExpiryDate
                    Me.ctlContractSelector.DisplayStrikePrice = lobjContract.StrikePrice
                    Me.ctlContractSelector.OptionType = lobjContract.OptionType

                Else
                    Me.txtUASymbol.Text = objScrip.Symbol
                    Me.txtUASeries.Text = CType(objScrip, Utilities.Security).Series
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
        Finally
            ' Runs even after an error, so the search form is always hidden and this form is shown
            ' and activated again.
            If Not sender Is Nothing Then sender.Hide()
            Me.Visible = True
            Me.Activate()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so it runs for the one being unchecked as well as the one being
    ''' checked; the branches test which one is now checked. The security branch hands enabling of
    ''' the pickers to the segment combo handler.
    ''' </summary>
    Private Sub rbnUASecurity_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        rbnUASecurity.CheckedChanged, rbnUAIndex.CheckedChanged
        If Me.rbnUASecurity.Checked = True Then
            Me.pnlSecurityAlert.Visible = True
            Me.pnlIndexAlert.Visible = False
            Me.lblIndices.Visible = False
            Me.cboUAIndexName.Visible = False

            Me.cboUASegmentId_SelectedIndexChanged(sender, e)
        ElseIf Me.rbnUAIndex.Checked = True Then
            Me.pnlSecurityAlert.Visible = False
            Me.pnlIndexAlert.Visible = True
            Me.lblIndices.Visible = True
            Me.cboUAIndexName.Visible = True
            Me.pnlSymbolSeries.Enabled = False
            Me.ctlContractSelector.Enabled = False

            ' Switching to an index alert clears any security or contract already picked, so no
            ' symbol is left behind once the index panel is shown.
            Me.txtUASymbol.Text = ""
            Me.txtUASeries.Text = ""

            ClearContract(Me.ctlContractSelector)
            Me.btnSelectSecurity.Enabled = False
            Me.btnSelectContract.Enabled = False
            Me.btnClearContract.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The combo is emptied before the request, so a failed request or an error status leaves it
    ''' empty rather than stale. The key and value arrays are sent with three empty entries.
    ''' </summary>
    Private Sub GetIndices()
        Dim lstrKeys As String()
        Dim lstrValues As String()
        'Before sending request, clear the combo
        Me.cboUAIndexName.Items.Clear()
        Dim lstrResponse As String
        Me.Cursor = Cursors.WaitCursor

        Try
            ReDim lstrKeys(2)
            ReDim lstrValues(2)

            lstrResponse = GetDataFromServer(Constants.UserAlertBean.SERVLET_PREADD_USERALERT, lstrKeys, _
                lstrValues, False, Nothing, False, "")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
            Exit Sub
        End Try

        Dim lobjRecordHelper As RecordSplitter.RecordHelper = New RecordSplitter.RecordHelper(lstrResponse)

        Dim i As Integer
        ' Field 0 of row 0 is the status, where 0 means success, and field 2 is the number of
        ' indices. Index rows start at row 2, so a count of 3 reads rows 2, 3 and 4. Fields 0 and
        ' 1 of each row become one IndexItem.
        If lobjRecordHelper.getField(0, 0) = 0 AndAlso lobjRecordHelper.getField(0, 2) > 0 Then
            For i = 2 To lobjRecordHelper.getField(0, 2) + 1
                Dim lobjItem As New IndexItem(lobjRecordHelper.getField(i, 0), _
                    lobjRecordHelper.getField(i, 1))
                Me.cboUAIndexName.Items.Add(lobjItem)
            Next
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The VB Collection is 1-based, so Item(1) is the first selected user. The sender is hidden
    ''' and this form shown whether or not a user came back.
    ''' </summary>
    Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As Search.UserSearchEventArgs)
        If Not e Is Nothing AndAlso Not e.Users Is Nothing Then
            Dim lcolUsers As Collection = e.Users
            If lcolUsers.Count > 0 Then
                Dim objUser As Search.SearchedUser
                objUser = lcolUsers.Item(1)
                Me.txtUAUSID.Text = objUser.Id
                Me.txtUserID.Text = objUser.LoginId
            End If
        End If

        If Not sender Is Nothing Then sender.Hide()
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' The user search handler is attached on every load, and indices are loaded before edit mode
    ''' fills the controls, so the index name combo already has its items. Symbol choices are
    ''' limited to the equity market.
    ''' </summary>
    Private Sub frmUserAlerts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler Me.mobjFrmUserSearch.SelectionFinished, AddressOf Me.ReceiveSelectedUser
        GetIndices()
        txtUASymbol.Choices = gobjUtilityScript.GetScriptSymbols(0, CInt(MKT_EQUITY_VALUE), "", "")

        Dim lstrResponse As String
        Dim lstrKeys As String()
        Dim lstrValues As String()


        Me.Cursor = Cursors.WaitCursor
        ' In add mode the security and contract pickers stay disabled until the alert type and
        ' segment handlers enable them, and the passed user id and login prefill the user fields.
        If mlngId = ADD_MODE Then
            'Add mode 
            Me.pnlSymbolSeries.Enabled = False
            Me.ctlContractSelector.Enabled = False
            Me.btnSelectContract.Enabled = False
            Me.btnClearContract.Enabled = False
            Me.btnSelectSecurity.Enabled = False

            Me.txtUserID.Text = mstrUSLoginId
            Me.txtUAUSID.Text = mstrUserId

            Me.btnSearchUser.Visible = True
            Me.txtUserID.Visible = True
            Me.lblUSer.Visible = True
        Else
            'Edit mode
            ReDim lstrKeys(3)
            ' Only element 0 of the four-slot arrays is filled, with the alert id key and value.
            ReDim lstrValues(3)

            lstrKeys(0) = Constants.UserAlertBean.f_Id
            lstrValues(0) = mlngId

            Try
                lstrResponse = GetDataFromServer(Constants.UserAlertBean.SERVLET_PREEDIT_USERALERT, lstrKeys, _
                    lstrValues, False, Nothing, False, "")
            Catch ex As Exception
                MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

            Me.Cursor = Cursors.Default
            mobjRecordHelper = New RecordSplitter.RecordHelper(lstrResponse)
            mobjRH = mobjRecordHelper
            ' A non-zero status shows the server message from field 1 and stops, leaving the form
            ' unfilled. The cursor has already been reset before this check.
            If mobjRecordHelper.getField(0, 0) <> 0 Then
                'show error if any
                MyMessage.Show(mobjRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                Exit Sub
            End If

            ' mobjRH and mobjRecordHelper point to the same helper. The index name is read from
            ' the first data row and later decides the alert type.
            mstrIndexName = mobjRecordHelper.getFieldByName(Constants.General.ROW_DATA_START, _
                Constants.UserAlertBean.f_IndexName)

            'fill Controls with values--->
            FillControlsWithValues(Me.Controls())
            ' Setting Checked fires rbnUASecurity_CheckedChanged, which switches panels. For an
            ' index alert it also clears the symbol and contract that FillControlsWithValues may
            ' have set.
            If Me.cboUAIndexName.Text <> "" OrElse mstrIndexName <> "" Then
                'Index Alert
                Me.rbnUAIndex.Checked = True
            Else
                'Security Alert
                Me.rbnUASecurity.Checked = True
            End If
            'fill PriceTypes and their validity
            If Me.rbnUASecurity.Checked = True Then
                ' Price type details go only into the panel that matches the chosen alert type.
                FillControlsWithPriceTypeDetails(Me.pnlSecurityAlert)

            ElseIf Me.rbnUAIndex.Checked = True Then
                FillControlsWithPriceTypeDetails(Me.pnlIndexAlert)

            End If


            ' In edit mode the user can't be changed, so the user search controls are hidden.
            Me.btnSearchUser.Visible = False
            Me.txtUserID.Visible = False
            Me.lblUSer.Visible = False

        End If
        Me.Cursor = Cursors.Default
    End Sub

#End Region
End Class
