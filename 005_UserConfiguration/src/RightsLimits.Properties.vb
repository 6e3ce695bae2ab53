Imports System.Math
Imports GUI
Imports Utilities
Imports RecordSplitter
Imports Search
Imports SearchControl
Imports Constants
Imports Constants.General
Imports MagicLibrary
Partial Public Class RightsLimits
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' Write-only: the form is kept in mobjGetControlParent and there is no getter, so only code
    ''' inside this class can read it back.
    ''' </summary>
    Public WriteOnly Property GetParentForm() As System.Windows.Forms.Form
        Set(ByVal Value As System.Windows.Forms.Form)
            mobjGetControlParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the flag in mblnMDIChild and does nothing else when set; any change in behaviour
    ''' comes from code that reads the field.
    ''' </summary>
    Public Property IsMdiChild() As Boolean
        Get
            IsMdiChild = mblnMDIChild
        End Get
        Set(ByVal Value As Boolean)
            mblnMDIChild = Value
        End Set

    End Property

    ''' <summary>
    ''' Holds the form that opened this control in mobjCallingForm; setting it has no other effect.
    ''' </summary>
    Public Property CallingForm() As System.Windows.Forms.Form
        Get
            CallingForm = mobjCallingForm
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            mobjCallingForm = Value

        End Set
    End Property

    ''' <summary>
    ''' Keeps the owning ListRightLimits, whose ShowRightsLimits flag decides whether ProfileId's
    ''' setter switches to add mode. Assign it before ProfileId, or add mode is never entered.
    ''' </summary>
    Public Property ListRightLimits() As ListRightLimits
        Get
            ListRightLimits = mobjListRightLimits
        End Get
        Set(ByVal Value As ListRightLimits)

            mobjListRightLimits = Value

        End Set
    End Property

    ''' <summary>
    ''' Unlike the other field-backed properties here, this setter has side effects: it stores the
    ''' id, wipes the controls and may switch to add mode.
    ''' </summary>
    Public Property ProfileId() As String
        Get
            ProfileId = mstrProfileId
        End Get
        Set(ByVal Value As String)

            mstrProfileId = Value

            ' All controls are cleared before add mode is chosen, so a new profile never shows
            ' values left from the previous one.
            ResetControls(Me.Controls, True)
            ' With no ListRightLimits assigned, the id is stored and the controls cleared, but the
            ' mode stays as it was.
            If Not (mobjListRightLimits Is Nothing) Then

                If mobjListRightLimits.ShowRightsLimits = True Then
                    ' mlngId is set to ADD_MODE before CheckMode runs, so CheckMode sees the new
                    ' mode.
                    mlngId = ADD_MODE
                    CheckMode()
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' ProfileName, ProfileVisible, UseAcceptButton, UseCancelButton and Level only store and
    ''' return their backing fields, with no side effects.
    ''' </summary>
    Public Property ProfileName() As String
        Get
            ProfileName = mstrProfileName
        End Get
        Set(ByVal Value As String)

            mstrProfileName = Value

        End Set
    End Property

    Public Property ProfileVisible() As Boolean
        Get
            ProfileVisible = mblnProfileVisible
        End Get
        Set(ByVal Value As Boolean)

            mblnProfileVisible = Value

        End Set
    End Property

    Public Property UseAcceptButton() As Boolean
        Get
            UseAcceptButton = mblnUseAcceptButton
        End Get
        Set(ByVal Value As Boolean)

            mblnUseAcceptButton = Value

        End Set
    End Property

    Public Property UseCancelButton() As Boolean
        Get
            UseCancelButton = mblnUseCancelButton
        End Get
        Set(ByVal Value As Boolean)

            mblnUseCancelButton = Value

        End Set
    End Property

    ''' <summary>
    ''' Backed by mintLevel; nothing else in this class reads it.
    ''' </summary>
    Public Property Level() As Integer
        Get
            Level = mintLevel
        End Get
        Set(ByVal Value As Integer)

            mintLevel = Value

        End Set
    End Property

    Private Sub InitializeComponent_Custom()

        txtRLSeries.CharacterCasing = CharacterCasing.Upper
        txtRLInstrumentName.CharacterCasing = CharacterCasing.Upper

        Me.txtRLSymbol.MaxLength = 10

        Me.txtRLSeries.MaxLength = 2
        Me.txtRLInstrumentName.MaxLength = 8
        Me.txtRLOptionType.MaxLength = 2
        Me.txtRLFIELD3.MaxLength = 30
        Me.txtRLFIELD4.MaxLength = 254

        Me.cboRLCategory.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboRLExchange.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboRLSegment.DropDownStyle = ComboBoxStyle.DropDownList

        txtRLMaxOrderQuantity.Tag = NUMERIC_TAG
        txtRLStrikePrice.Tag = AMOUNT_TAG
        txtRLTradeTurnoverLimit.Tag = AMOUNT_TAG
        txtRLTurnoverLimit.Tag = AMOUNT_TAG
        txtRLTradeGrossExposure.Tag = AMOUNT_TAG
        txtRLTradeNetExposure.Tag = AMOUNT_TAG
        txtRLGrossExposure.Tag = AMOUNT_TAG
        txtRLNetExposure.Tag = AMOUNT_TAG
        txtRLBuyAmount.Tag = AMOUNT_TAG
        txtRLSellAmount.Tag = AMOUNT_TAG

        txtRLBuyOutstandingAmount.Tag = AMOUNT_TAG
        txtRLSellOutstandingAmount.Tag = AMOUNT_TAG
        txtRLTotalBuyAmount.Tag = AMOUNT_TAG
        txtRLTotalSellAmount.Tag = AMOUNT_TAG
        Me.txtRLMaxOrderValue.Tag = AMOUNT_TAG

        Me.chkRLTradeTurnoverLimit.Tag = 0
        Me.chkRLTurnoverLimit.Tag = 1
        Me.chkRLTradeGrossExposure.Tag = 2
        Me.chkRLTradeNetExposure.Tag = 3
        Me.chkRLGrossExposur.Tag = 4
        Me.chkRLNetExposure.Tag = 5
        Me.chkRLBuyAmount.Tag = 6
        Me.chkRLSellAmount.Tag = 7
        Me.chkRLBuyOutStandingAmount.Tag = 8
        Me.chkRLSellOutstandingAmount.Tag = 9
        Me.chkRLTotalBuyAmount.Tag = 10
        Me.chkRLTotalSellAmount.Tag = 11
        Me.pnlSecurity.Visible = False
        mblnLoaded = True

        mobjFrmUserSearch = New frmUserSearch
        AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser

        mobjFrmProfileSearch = New frmProfileSearch
        AddHandler mobjFrmProfileSearch.SelectionFinished, AddressOf ReceiveSelectedProfile

        FillUserProfileLevel(Me.cboUserProfileLevel)


    End Sub

    ''' <summary>
    ''' Holds the caller's name in mstrCallerName; setting it triggers nothing.
    ''' </summary>
    Public Property GetCallerName() As String
        Get
            GetCallerName = mstrCallerName
        End Get
        Set(ByVal Value As String)
            mstrCallerName = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies row ROW_DATA_START of mobjRecordHelper into the controls. It mirrors
    ''' FillValuesFromControls, so the record must already hold the row to show. Text, date, check
    ''' and list boxes are filled as they are met, but combo ids are only collected and applied
    ''' after the loop.
    ''' </summary>
    Private Sub FillControlsWithValues()

        ' CtrlText keeps the raw stored text so the amount branch can test it for empty before
        ' dividing.
        Dim CtrlText As String = ""
        Dim UserLevel As String = ""
        Dim IsDefault As String = ""
        ' These hold the exchange, market, segment and category values found during the loop. They
        ' are applied afterwards in a fixed order, not in the order the controls happen to sit in
        ' Me.Controls.
        Dim strExchangeId As String = ""
        Dim strMarketID As String = ""
        Dim strSegmentID As String = ""
        Dim ctrlCategory As String = ""
        Dim strCategoryValue As String = ""
        Dim ctrl As Control
        Dim ctrl1 As Control



        ' Each field is looked up by the control name minus its three-letter prefix. Renaming a
        ' control changes which record field it reads and writes. Type names are matched exactly,
        ' and only direct children plus one level of panels are visited.
        For Each ctrl In Me.Controls
            If ctrl.GetType().ToString() = TYPE_TEXT_BOX Then
                CtrlText = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))


                ' Amount fields are stored multiplied by AMOUNT_FACTOR and shown divided by it.
                ' Typing 2.5 saves 2.5 × AMOUNT_FACTOR, which loads back as 2.5. An empty value
                ' stays empty and is not divided.
                If ctrl.Tag = AMOUNT_TAG Then
                    If (CtrlText <> "") Then
                        ctrl.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3)) / AMOUNT_FACTOR
                    Else
                        ctrl.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))
                    End If
                Else
                    ctrl.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))
                End If


            End If
            If ctrl.GetType().ToString() = TYPE_DATE_TIME_PICKER Then
                ' A date picker is set only when its field has text, so an empty field leaves the
                ' picker showing whatever value it already had. The stored string is converted to
                ' a Date implicitly.
                If mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3)) <> "" Then

                    CType(ctrl, DateTimePicker).Value = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3))

                End If
            End If
            If ctrl.GetType().ToString() = TYPE_CHECK_BOX Then

                ' SetCheckControlValue turns the stored text into the box state. The save side
                ' writes "Y" or "N" for every top-level check box.
                SetCheckControlValue(CType(ctrl, System.Windows.Forms.CheckBox), mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3)))

            End If
            If ctrl.GetType().ToString() = TYPE_COMBO_BOX Then
                ' Only these four combo names take values from the record. Any other combo, such
                ' as cboUserProfileLevel, is visited but gets nothing here.
                If ctrl.Name.ToString() = "cboRLSegment" Then
                    strSegmentID = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))
                End If
                If ctrl.Name.ToString() = "cboRLExchange" Then
                    strExchangeId = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))
                End If
                If ctrl.Name.ToString() = "cboRLMarket" Then
                    strMarketID = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))
                End If
                If ctrl.Name.ToString() = "cboRLCategory" Then
                    ctrlCategory = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3))
                    ' The stored category is an id. GetCategoryType turns it into the display
                    ' text, and that text is placed in cboRLCategory after the loop.
                    If ctrlCategory <> "" Then
                        strCategoryValue = GetCategoryType(mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.Substring(3)))
                    Else
                        strCategoryValue = ""
                    End If
                End If
            End If

            ' Inside a panel only text boxes are filled. Check boxes, combos or pickers nested in
            ' a panel are not read from the record.
            If ctrl.GetType().ToString() = TYPE_PANEL Then
                For Each ctrl1 In ctrl.Controls
                    If ctrl1.GetType().ToString() = TYPE_TEXT_BOX Then
                        CtrlText = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl1.Name.Substring(3))

                        If ctrl1.Tag = AMOUNT_TAG Then
                            If (CtrlText <> "") Then
                                ctrl1.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl1.Name.Substring(3)) / AMOUNT_FACTOR
                            Else
                                ctrl1.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl1.Name.Substring(3))
                            End If
                        Else
                            ctrl1.Text = mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl1.Name.Substring(3))
                        End If
                    End If
                Next
            End If

            If ctrl.GetType().ToString() = TYPE_LIST_BOX Then
                ' The field is looked up by the name of the list box being visited, but the values
                ' always go into lbxRLOrderType.
                SetOrderType(mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3)), Me.lbxRLOrderType)

            End If


        Next

        ' The category is set by text, and the exchange is set before the market and segment.
        Me.cboRLCategory.Text = strCategoryValue
        mobjUtilityEMS.SetExchangeId(Me.cboRLExchange, strExchangeId)

        ' The flag is True only while market and segment are set from the loaded record, so code
        ' reading mblnFillingOnEdit can tell those changes apart from user edits. The exchange is
        ' set first, outside the flag.
        mblnFillingOnEdit = True
        mobjUtilityEMS.SetMarketId(Me.cboRLMarket, strMarketID)
        mobjUtilityEMS.SetSegmentId(Me.cboRLSegment, strSegmentID)
        mblnFillingOnEdit = False

        ' These two fields are read by their bean names rather than by a control name, because
        ' chkDefault, optUser and optUserGroup have no matching record field.
        IsDefault = mobjRecordHelper.getFieldByName(ROW_DATA_START, RightLimitBean.f_Type)
        UserLevel = mobjRecordHelper.getFieldByName(ROW_DATA_START, RightLimitBean.f_UserLevel)
        ' Only "0" marks a default profile. Any other value leaves chkDefault as it is, and the
        ' user-level codes "1" and "2" must match FillValuesFromControls.
        If IsDefault = "0" Then
            chkDefault.Checked = True
        End If
        If UserLevel = "1" Then
            optUser.Checked = True
        ElseIf UserLevel = "2" Then
            optUserGroup.Checked = True
        End If

        ' RL_PERMISSIONS holds one combined value that SetLimitsPercentage spreads over the
        ' controls in pnlRightsControls. GetCheckedLimitsPercentage builds it back on save.
        SetLimitsPercentage(Me.pnlRightsControls.Controls, mobjRecordHelper.getFieldByName(ROW_DATA_START, Constants.RightsLimits.RL_PERMISSIONS))

    End Sub

    ''' <summary>
    ''' Writes the controls back into row ROW_DATA_START of mobjRecordHelper, the reverse of
    ''' FillControlsWithValues. Each field name is the control name with its first three characters
    ''' removed, so both methods must use the same names. Non-empty amount text is multiplied by
    ''' AMOUNT_FACTOR, for example 2.5 is saved as 2.5 × AMOUNT_FACTOR.
    ''' </summary>
    Private Sub FillValuesFromControls()
        Dim ctrl, ctrl1 As Control
        Dim strOrdertypes As String
        For Each ctrl In Me.Controls

            If ctrl.GetType().ToString() = TYPE_TEXT_BOX Then

                ' CStr turns a missing Tag into an empty string, so untagged text boxes take the
                ' plain branch and are stored trimmed.
                If CStr(ctrl.Tag) = AMOUNT_TAG Then


                    If ctrl.Text.Trim().Length > 0 Then
                        ' CDbl raises an exception for text that is not a number, so amount boxes
                        ' must hold numeric text before this runs. Blank text is saved as an empty
                        ' string, not as 0.
                        mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), CStr(CDbl(ctrl.Text.Trim()) * AMOUNT_FACTOR))
                    Else
                        mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), ctrl.Text.Trim())
                    End If
                Else
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), ctrl.Text.Trim())
                End If

            End If
            If ctrl.GetType().ToString() = TYPE_DATE_TIME_PICKER Then
                ' Hidden date pickers leave their stored field unchanged.
                If ctrl.Visible Then
                    ' CStr of a Date uses the current culture's format, so the stored text depends
                    ' on the machine's regional settings.
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), CStr(CType(ctrl, DateTimePicker).Value))
                End If
            End If

            ' Check boxes are stored as "Y" or "N".
            If ctrl.GetType().ToString() = TYPE_CHECK_BOX Then
                If CType(ctrl, System.Windows.Forms.CheckBox).Checked Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), "Y")
                Else
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), "N")
                End If
            End If

            If ctrl.GetType().ToString() = TYPE_COMBO_BOX Then
                If ctrl.Name.ToString() = "cboRLSegment" Then
                    ' Combos are saved as ids rather than display text: mobjUtilityEMS converts
                    ' exchange, market and segment, and GetCategoryTypeId converts the category
                    ' text, the reverse of GetCategoryType on load.
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), mobjUtilityEMS.GetSegmentId(Me.cboRLSegment))
                End If
                If ctrl.Name.ToString() = "cboRLExchange" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), mobjUtilityEMS.GetExchangeId(Me.cboRLExchange))
                End If
                If ctrl.Name.ToString() = "cboRLMarket" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), mobjUtilityEMS.GetMarketId(Me.cboRLMarket))
                End If
                If ctrl.Name.ToString() = "cboRLCategory" Then
                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), GetCategoryTypeId(Me.cboRLCategory.Text.Trim()))
                End If
                ' After a combo id is written, a stored value of zero or less is replaced with an
                ' empty string, so no selection is saved as empty rather than as 0.
                If (Not (mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3)) Is Nothing)) Then
                    If (mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3)).Trim().Length > 0) Then
                        ' CDbl needs a numeric id here, and a value such as "0" or "-1" is blanked
                        ' below.
                        If (CDbl(mobjRecordHelper.getFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3)).Trim()) <= 0) Then
                            mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), "")
                        End If
                    End If
                End If
            End If
            If ctrl.GetType().ToString() = TYPE_PANEL Then
                For Each ctrl1 In ctrl.Controls
                    If ctrl1.GetType().ToString() = TYPE_TEXT_BOX Then
                        If CStr(ctrl1.Tag) = AMOUNT_TAG Then

                            If ctrl1.Text.Trim().Length > 0 Then
                                ' Unlike the top-level path, the text is not trimmed before CDbl,
                                ' and the product passes through Decimal before CStr. As a result,
                                ' the text written here can differ in form from the top-level path
                                ' for the same amount.
                                mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl1.Name.ToString().Substring(3), CStr(CDec(CDbl(ctrl1.Text) * AMOUNT_FACTOR)))
                            Else
                                mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl1.Name.ToString().Substring(3), ctrl1.Text.Trim())
                            End If
                        Else
                            mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl1.Name.ToString().Substring(3), ctrl1.Text.Trim())
                        End If

                    End If
                Next
            End If
            If ctrl.GetType().ToString() = TYPE_LIST_BOX Then
                ' Only the list box with this exact name is saved. GetOrderTypes joins its
                ' selection into the single string that SetOrderType splits on load.
                If ctrl.Name.ToString() = "lbxRLOrderType" Then
                    strOrdertypes = GetOrderTypes(Me.lbxRLOrderType)

                    mobjRecordHelper.setFieldByName(ROW_DATA_START, ctrl.Name.ToString().Substring(3), strOrdertypes)
                End If
            End If
        Next

        ' These fields are written after the loop, so they take the final value even if a control
        ' maps to the same field name.
        mobjRecordHelper.setFieldByName(ROW_DATA_START, Constants.RightsLimits.RL_PERMISSIONS, CStr(GetCheckedLimitsPercentage(Me.pnlRightsControls.Controls)))

        ' The codes mirror FillControlsWithValues: "0" marks a default limit and "1" any other.
        If chkDefault.Checked Then
            mobjRecordHelper.setFieldByName(ROW_DATA_START, RightLimitBean.f_Type, "0")
        Else
            mobjRecordHelper.setFieldByName(ROW_DATA_START, RightLimitBean.f_Type, "1")
        End If
        ' User level "1" means user and "2" means user group. If neither option is checked, the
        ' stored level is not written and keeps its earlier value.
        If optUser.Checked() Then
            mobjRecordHelper.setFieldByName(ROW_DATA_START, RightLimitBean.f_UserLevel, "1")
        ElseIf optUserGroup.Checked Then
            mobjRecordHelper.setFieldByName(ROW_DATA_START, RightLimitBean.f_UserLevel, "2")
        End If

    End Sub

    ''' <summary>
    ''' Every path returns True. The function's effect is to fill txtRLExpiryDate and the market and
    ''' segment text.
    ''' </summary>
    Private Function CheckSegmentSecurityContractValid() As Boolean

        Dim strMaketId, strSegmentId As String
        ' Both ids come from the current combo selections and are compared against the equity
        ' constants below to choose the checking path.
        strMaketId = mobjUtilityEMS.GetMarketId(Me.cboRLMarket)
        strSegmentId = mobjUtilityEMS.GetSegmentId(Me.cboRLSegment)
        ' When the segment or market is above the equity value and no contract part is entered,
        ' the expiry is cleared and checking stops. Otherwise the long expiry date is derived from
        ' the exchange, the selector's expiry and the market.
        If ((strSegmentId > SGT_EQUITY_VALUE) OrElse (strMaketId > MKT_EQUITY_VALUE)) Then
            If Me.ctlContractSelector.InstrumentName = "" AndAlso Me.ctlContractSelector.Symbol = "" AndAlso Me.ctlContractSelector.ExpiryDate = "" AndAlso Me.ctlContractSelector.DisplayStrikePrice = "" AndAlso Me.ctlContractSelector.OptionType = "" Then
                txtRLExpiryDate.Text = ""
                Return True
            Else
                ' The exchange id is taken from the combo text and converted with CInt, so this
                ' line needs an exchange that resolves to a numeric id. The market id is passed
                ' along with the selector's short expiry.
                txtRLExpiryDate.Text = mobjUtilityScript.GetLongExpiryDateForScript(CInt(mobjUtilityEMS.GetExchangeId(Me.cboRLExchange.Text)), Me.ctlContractSelector.ExpiryDate, mobjUtilityEMS.GetMarketId(Me.cboRLMarket.Text))
            End If

        ElseIf ((strSegmentId = SGT_EQUITY_VALUE) OrElse (strMaketId = MKT_EQUITY_VALUE)) Then

            ' In the equity case, blank symbol and series end the method early, leaving the market
            ' and segment text untouched.
            If (((Me.txtRLSymbol.Text.Trim() = "") And (Me.txtRLSeries.Text.Trim() = ""))) Then

                Return True
            End If
        End If


        ' A blank market is filled from the segment, and the segment text is reset from its id.
        If Me.cboRLMarket.Text = "" Then
            ' The market id is looked up from the segment id, then turned into display text. This
            ' only happens when the market text is blank.
            Me.cboRLMarket.Text = mobjUtilityEMS.GetMarketString(mobjUtilityEMS.GetMarketId(strSegmentId))
        End If
        ' The segment text is rewritten only for a positive segment id.
        If CDbl(strSegmentId) > 0 Then
            Me.cboRLSegment.Text = mobjUtilityEMS.GetSegmentString(strSegmentId)
        End If
        Return True

    End Function


    ''' <summary>
    ''' Builds a 12-character Y/N key in this order: user or profile identity, category, exchange,
    ''' market, segment, validity, instrument name, symbol, series, expiry, strike price, option
    ''' type. A user limit set only by exchange and market gives "YNYYNNNNNNNN". The key must equal
    ''' an entry of the chosen marrValidCombination row exactly.
    ''' </summary>
    Private Function CheckValidCombination() As Boolean
        ' m_lngSubLimitTypes selects the row of marrValidCombination, and m_lngcount walks that
        ' row's entries.
        Dim m_lngcount, m_lngSubLimitTypes As Integer
        Dim m_strDimensionString As String
        ' The first flag is "Y" if any one of the four id boxes (login, back office, profile or RL
        ' profile) has non-blank text.
        If Me.txtUSLOGINID.Text.Trim().Length > 0 Or Me.txtUSBackOfficeId.Text.Trim().Length > 0 Or Me.txtUSProfileId.Text.Trim().Length > 0 Or Me.txtRLPFID.Text.Trim().Length > 0 Then
            m_strDimensionString = "Y"
        Else
            m_strDimensionString = "N"
        End If

        ' Index 0 counts as no selection; only a later entry sets "Y".
        If Me.cboRLCategory.SelectedIndex > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If

        If Me.cboRLExchange.SelectedIndex > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If

        If Me.cboRLMarket.SelectedIndex > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If

        If Me.cboRLSegment.SelectedIndex > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If
        'For Validity
        m_strDimensionString = m_strDimensionString & "N"

        If Me.ctlContractSelector.InstrumentName.Trim().Length > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If
        ' Symbol counts as set if either the contract selector or txtRLSymbol holds one.
        If (Me.ctlContractSelector.Symbol.Trim().Length > 0 Or Me.txtRLSymbol.Text.Trim().Length > 0) Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If
        If Me.txtRLSeries.Text.Trim().Length > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If
        If Me.ctlContractSelector.ExpiryDate.Trim().Length > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If
        If Me.ctlContractSelector.DisplayStrikePrice.Trim().Length > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If
        If Me.ctlContractSelector.OptionType.Trim().Length > 0 Then
            m_strDimensionString = m_strDimensionString & "Y"
        Else
            m_strDimensionString = m_strDimensionString & "N"
        End If

        ' Row 0 is user, 1 user group, 2 default user and 3 default user group. If neither option
        ' is checked, the Integer keeps its default of 0 and the user row is used.
        If Me.chkDefault.Checked = True Then
            If Me.optUser.Checked = True Then
                m_lngSubLimitTypes = 2
            ElseIf Me.optUserGroup.Checked = True Then
                m_lngSubLimitTypes = 3
            End If
        ElseIf Me.optUser.Checked = True Then
            m_lngSubLimitTypes = 0
        ElseIf Me.optUserGroup.Checked = True Then
            m_lngSubLimitTypes = 1
        End If

        ' The search is a linear scan that stops at the first entry equal to the whole
        ' 12-character key. For example, a default user group limit with only an exchange chosen
        ' builds "NNYNNNNNNNNN" and checks it against row 3 only.
        For m_lngcount = 0 To marrValidCombination(m_lngSubLimitTypes).Length - 1
            If (marrValidCombination(m_lngSubLimitTypes)(m_lngcount) = m_strDimensionString) Then
                Return True
            End If
        Next
        ' Returns False when no entry in the row matches.
        Return False

    End Function
End Class
