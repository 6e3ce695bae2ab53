' Admin margin summary form: it turns the filter controls (sub-user, category, exchange, market,
' segment, intraday flag and MTM filter) into parallel name/value string arrays and posts them to
' the margin summary URL through GetDataFromServer. It then parses the reply with
' RecordSplitter.RecordHelper and loads it into ctlInheritedList. Double-clicking a summary row
' sends that row's first column to the margin details URL and shows the result in
' ctlDetailInheritedList. The cancel and square-off buttons gather values from checked rows or
' from every row, join them with commas into one parameter and post that to the admin delete or
' square-off servlets. The name arrays are dimensioned and filled once in Load, so searches depend
' on Load having run. The value arrays persist for the life of the form and are overwritten by
' each request.
Imports System.Configuration
Imports CommonDialog
Imports Constants

''' <summary>
''' The Margin Summary UI for Stock and Commodity that displays the 
''' Summary and detail view of Margin Summary
''' </summary>
''' <remarks>
''' This Class inherits from the cmpForm namespace of GUI project 
''' and it contains the Initialization and functions required upon 
''' the Form Load, Click, KeyPressed, Mouse Click etc..
''' </remarks>
''' 
Partial Public Class frmAdminMarginSummary
    Inherits GUI.cmpForm
    Implements KeyMaps.IKeyMappedForm


#Region " Cases: Instance/Shared/NotInheritable/MustInherit "

#Region " Shared Variables "

#Region " Enums "

    ''' <summary>
    ''' Deposit Level Parameter enumerations used to pass paramters to servlett
    ''' </summary>
    Public Enum DepositLevelParameters
        ''' <summary>
        ''' Positions in the detail and deposit-level name/value arrays; Load sizes the detail
        ''' arrays with SIZE - 1, which gives indices 0 to 2.
        ''' </summary>
        Id = 0
        LoginId = 1
        BackOfficeId = 2
        SIZE = 3
    End Enum

    ''' <summary>
    ''' Each member is the index of one name and its value in the summary arrays, so the name
    ''' written in Load and the value written in btnFind line up by position; DisplaySummary also
    ''' reuses Id (0) as a list column index.
    ''' </summary>
    Public Enum SummaryParameters
        Id = 0
        LoginId = 1
        BackOfficeId = 2
        Exchange = 3
        Market = 4
        DepositLevel = 5
        Intraday = 6
        Category = 7
        Segment = 8
        MTMPFilterType = 9
        MTMPFilterValue = 10
        SIZE = 11
    End Enum

    Public Enum DEPOSIT_LEVEL
        User = 0
        Category = 1
        Exchange = 2
        Exchange_Market = 3
        Exchange_Market_Segment = 4
        Market = 5
        Market_Segment = 6
        Size = 7
    End Enum

    ''' <summary>
    ''' Ids stored in the cboCategory items and sent as the Category value; User (0) makes btnFind
    ''' blank the category and disables the location combos. SIZE (4) dimensions the deposit-level
    ''' arrays, so they hold indices 0 to 4.
    ''' </summary>
    Public Enum CATEGORY
        User = 0
        Securities = 1
        Commodotity = 2
        SIZE = 4
    End Enum

    ''' <summary>
    ''' Summary request names and values, kept in parallel by SummaryParameters index; they are only
    ''' dimensioned in Load, so btnFind relies on Load having run first.
    ''' </summary>
    Private mstrSummaryParameterNames() As String
    Private mstrSummaryParameterValues() As String

    ''' <summary>
    ''' Detail request arrays for DisplaySummary; the Id slot receives a name once in Load and a
    ''' fresh value on each double-click.
    ''' </summary>
    Private mstrDetailParameterNames() As String
    Private mstrDetailParameterValues() As String

#End Region


#End Region

#Region " Constructors "

    ''' <summary>
    ''' InitializeComponent runs first so that the buttons touched by IntializeComponent_Custom
    ''' already exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        IntializeComponent_Custom()
    End Sub

#End Region


#End Region

#Region " Non Interface Implementation/Contructor/Method Not Called By My code "


    ''' <summary>
    ''' Gives both cancel buttons a string Tag, because SelectedNodes calls Tag.ToUpper on each one
    ''' and needs an empty string rather than Nothing when no cancel is pending.
    ''' </summary>
    Private Sub IntializeComponent_Custom()
        btnCancel.Tag = ""
        btnCancelAll.Tag = ""
    End Sub


#End Region

#Region " Methods (Instance - Private) "

    ''' <summary>
    ''' Deposit-level names and values indexed by DepositLevelParameters; the names are set in Load,
    ''' and BackOfficeIdChanged refreshes the login and back-office values whenever the back-office
    ''' selection changes.
    ''' </summary>
    Private mstrDepositLevelParameterNames(CATEGORY.SIZE) As String
    Private mstrDepositLevelParameterValues(CATEGORY.SIZE) As String

    ''' <summary>
    ''' Initialization Code
    ''' </summary>
    ''' <remarks>
    ''' Fills the Exchange/Market/ Segment Combo box
    ''' </remarks>
    Private Sub frmAdminMarginSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lobjAppSettingsReader As New AppSettingsReader
        ' ReDim(13) gives indices 0 to 13, which covers every SummaryParameters index from 0 to
        ' 10.
        ReDim mstrSummaryParameterNames(13)
        ReDim mstrSummaryParameterValues(13)
        ReDim mstrDetailParameterNames(DepositLevelParameters.SIZE - 1)
        ReDim mstrDetailParameterValues(DepositLevelParameters.SIZE - 1)
        ' A selected MTM filter type is required, because btnFind calls SelectedItem.Trim on it
        ' without a null check.
        cboMTMPFilterType.SelectedIndex = 0
        mstrDepositLevelParameterNames(DepositLevelParameters.Id) = Constants.UserBean.f_Id
        mstrDepositLevelParameterNames(DepositLevelParameters.LoginId) = Constants.UserBean.f_LoginId
        mstrDepositLevelParameterNames(DepositLevelParameters.BackOfficeId) = Constants.UserBean.f_BackOfficeId

        mstrSummaryParameterNames(SummaryParameters.Id) = Constants.UserBean.f_Id
        mstrSummaryParameterNames(SummaryParameters.LoginId) = Constants.UserBean.f_LoginId
        mstrSummaryParameterNames(SummaryParameters.BackOfficeId) = Constants.UserBean.f_BackOfficeId
        mstrSummaryParameterNames(SummaryParameters.Exchange) = Constants.SearchConstants.PARAMEXCHANGE
        mstrSummaryParameterNames(SummaryParameters.Market) = Constants.SearchConstants.PARAMMARKET
        mstrSummaryParameterNames(SummaryParameters.Segment) = Constants.UserDepositBean.f_Segment
        mstrSummaryParameterNames(SummaryParameters.DepositLevel) = Constants.UserDepositBean.f_DepositLevel
        mstrSummaryParameterNames(SummaryParameters.Category) = Constants.UserDepositBean.f_Category
        mstrSummaryParameterNames(SummaryParameters.Intraday) = Constants.SearchConstants.PARAMINTRADAY
        mstrSummaryParameterNames(SummaryParameters.MTMPFilterType) = "MTMPFILTERTYPE"
        mstrSummaryParameterNames(SummaryParameters.MTMPFilterValue) = "MTMPFILTERVALUE"

        ' The detail request carries a single name, the summary key, at the Id position;
        ' DisplaySummary fills in the matching value.
        mstrDetailParameterNames(DepositLevelParameters.Id) = Constants.RmsConstants.PARAMTURNOVERSUMMARYKEY

        ctlUSBackOfficeId.LoginDetails = gobjUtilityLoginDetails
        ' Back-office changes update only the deposit-level values; btnFind reads the sub-user ids
        ' directly from this control, not from those arrays.
        AddHandler ctlUSBackOfficeId.cboBackofficeSelectedIndexChanged, AddressOf BackOfficeIdChanged
        ' btnFind sends the value text exactly as typed, so this key handler is what limits the
        ' characters users can enter.
        AddHandler txtMTMPFilterTypeValue.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress_withMinusPlusSign


        ' Each item pairs a caption with its CATEGORY id; btnFind and
        ' cboCategory_SelectedValueChanged read that id back through SelectedItem.id.
        cboCategory.Items.Add(New ComboBoxValues("User", CATEGORY.User))
        cboCategory.Items.Add(New ComboBoxValues("Securities", CATEGORY.Securities))
        cboCategory.Items.Add(New ComboBoxValues("Commodity", CATEGORY.Commodotity))
        ' Setting the index raises SelectedValueChanged, which disables the location combos for
        ' User.
        cboCategory.SelectedIndex = CATEGORY.User

        cboCategory.Visible = True
        cboDepositLevel.Visible = False

        ctlInheritedList.ScreenId = ScreenConstants.SCREEN_MARGIN_SUMMARY
        ctlDetailInheritedList.ScreenId = ScreenConstants.SCREEN_MARGIN_DETAILS

        txtUSID.Enabled = False
        txtUSID.Visible = False

        Try
            ' AppSettingsReader.GetValue throws when the key is missing or cannot be read as a
            ' Boolean; the catch only traces the error, so in that case the square-off buttons
            ' stay visible.
            If lobjAppSettingsReader.GetValue("IS_USE", GetType(Boolean)) Then
                btnSquareOff.Visible = False
                btnSquareOffAll.Visible = False
            End If
        Catch ex As Exception
            Trace.WriteLine("Error while reading IS_USE from MarginSummary " & ex.Message)
        End Try

        ' The location combos start disabled to match the default User category; while they are
        ' disabled, btnFind sends empty strings for exchange, market and segment.
        cboExchange.Enabled = False
        cboMarket.Enabled = False
        cboSegment.Enabled = False
        gobjUtilityEMS.FillExchangeCombo(cboExchange, True)

        gobjUtilityEMS.FillExchangeCombo(cboExchange, True)
        gobjUtilityEMS.FillMarketCombo(cboMarket, True)
        gobjUtilityEMS.FillSegmentCombo(cboSegment, True)

        ShowDockableMsgPnl(Me, pnlSearch, "Margin Summary", 3, pnlListViews, dockmanger)
        ' The summary list is stretched to the form height here; DisplaySummary later shrinks it
        ' to 200 to make room for the detail list.
        ctlInheritedList.Height = Me.Height

    End Sub

    ''' <summary>
    ''' Runs through the handler attached in Load and keeps the deposit-level login and back-office
    ''' values in step with the sub-user chosen in ctlUSBackOfficeId.
    ''' </summary>
    Private Sub BackOfficeIdChanged()
        mstrDepositLevelParameterValues(DepositLevelParameters.LoginId) = ctlUSBackOfficeId.SubUserLoginId
        mstrDepositLevelParameterValues(DepositLevelParameters.BackOfficeId) = ctlUSBackOfficeId.SubUserBackOfficeId
    End Sub

    ''' <summary>
    ''' Only User (id 0) disables the exchange, market and segment combos; Securities and Commodity
    ''' enable them. btnFind decides whether to send their ids by checking this enabled state, not
    ''' the category itself.
    ''' </summary>
    Private Sub cboCategory_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedValueChanged

        If cboCategory.SelectedItem.id = CATEGORY.User Then
            cboExchange.Enabled = False
            cboMarket.Enabled = False
            cboSegment.Enabled = False
        Else
            cboExchange.Enabled = True
            cboMarket.Enabled = True
            cboSegment.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Passes all three combos to gobjUtilityEMS.OnExchangesChanged, so that call can act on the
    ''' market and segment lists as well as the exchange list.
    ''' </summary>
    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        gobjUtilityEMS.OnExchangesChanged(cboExchange, cboMarket, cboSegment, True, Nothing)
    End Sub
    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        gobjUtilityEMS.OnMarketChanged(cboExchange, cboMarket, cboSegment, True, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the summary value array from the current filters and posts it with the names set in
    ''' Load; the reply is loaded into the summary list only when its status field is 0 and it has
    ''' at least 5 records.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Me.Cursor = Cursors.WaitCursor
        btnFind.Focus()


        ' The sub-user identity comes straight from the back-office control on every search.
        mstrSummaryParameterValues(SummaryParameters.LoginId) = ctlUSBackOfficeId.SubUserLoginId
        mstrSummaryParameterValues(SummaryParameters.BackOfficeId) = ctlUSBackOfficeId.SubUserBackOfficeId

        ' A disabled combo means the User category is selected, so the filter is sent as an empty
        ' string instead of an id; the same rule applies to market and segment below.
        If cboExchange.Enabled Then
            mstrSummaryParameterValues(SummaryParameters.Exchange) = gobjUtilityEMS.GetExchangeId(cboExchange)
        Else
            mstrSummaryParameterValues(SummaryParameters.Exchange) = ""
        End If

        If cboMarket.Enabled Then
            mstrSummaryParameterValues(SummaryParameters.Market) = gobjUtilityEMS.GetMarketId(cboMarket)
        Else
            mstrSummaryParameterValues(SummaryParameters.Market) = ""
        End If

        If cboSegment.Enabled Then
            mstrSummaryParameterValues(SummaryParameters.Segment) = gobjUtilityEMS.GetSegmentId(cboSegment)
        Else
            mstrSummaryParameterValues(SummaryParameters.Segment) = ""
        End If

        ' The User branch writes both slots. The other branch writes only Category, so DepositLevel
        ' keeps whatever an earlier search put there, because the value arrays live for the life of the form.
        If cboCategory.SelectedItem.id = 0 Then
            mstrSummaryParameterValues(SummaryParameters.DepositLevel) = 0
            mstrSummaryParameterValues(SummaryParameters.Category) = ""
        Else
            ' Stores the converted CATEGORY id in a String array; for example, Commodity gives 2
            ' and is sent as "2".
            mstrSummaryParameterValues(SummaryParameters.Category) = Convert.ToInt16(cboCategory.SelectedItem.id)
        End If
        If chkIntraday.Checked Then
            mstrSummaryParameterValues(SummaryParameters.Intraday) = "YES"
        Else
            mstrSummaryParameterValues(SummaryParameters.Intraday) = "NO"
        End If

        ' Mapping: blank or ALL gives type 0 and value "0"; "<=" gives 1 and ">=" gives 2, each
        ' with the typed text, or 0 when the text is blank. For example, ">=" with "-500" sends 2
        ' and "-500". Any other item leaves both slots as the previous search set them.
        If cboMTMPFilterType.SelectedItem.Trim.Length = 0 OrElse cboMTMPFilterType.SelectedItem.Trim.ToUpper = "ALL" Then
            mstrSummaryParameterValues(SummaryParameters.MTMPFilterType) = 0
            mstrSummaryParameterValues(SummaryParameters.MTMPFilterValue) = "0"
        ElseIf cboMTMPFilterType.SelectedItem.ToUpper = "<=".ToUpper Then
            mstrSummaryParameterValues(SummaryParameters.MTMPFilterType) = 1
            If txtMTMPFilterTypeValue.Text.Trim.Length = 0 Then
                mstrSummaryParameterValues(SummaryParameters.MTMPFilterValue) = 0
            Else
                mstrSummaryParameterValues(SummaryParameters.MTMPFilterValue) = txtMTMPFilterTypeValue.Text
            End If
        ElseIf cboMTMPFilterType.SelectedItem.ToUpper = ">=".ToUpper Then
            mstrSummaryParameterValues(SummaryParameters.MTMPFilterType) = 2
            If txtMTMPFilterTypeValue.Text.Trim.Length = 0 Then
                mstrSummaryParameterValues(SummaryParameters.MTMPFilterValue) = 0
            Else
                mstrSummaryParameterValues(SummaryParameters.MTMPFilterValue) = txtMTMPFilterTypeValue.Text
            End If
        End If
        Try
            Dim Summarystacktrace As String
            Dim lobjRecord As RecordSplitter.RecordHelper

            Me.Cursor = Cursors.WaitCursor
            EnabledDisable(False)


            Summarystacktrace = GetDataFromServer(Constants.RmsConstants.URL_MARGIN_SUMMARY, mstrSummaryParameterNames, mstrSummaryParameterValues, False, Nothing, False, "")
            ' Every '?' in the reply becomes '0' before parsing, so the record helper and the list
            ' see a zero in those places.
            Summarystacktrace = Summarystacktrace.Replace("?", "0")
            lobjRecord = New RecordSplitter.RecordHelper(Summarystacktrace)
            ' Record 0 carries the status. A nonzero code in field 0, or fewer than 5 records,
            ' shows field 1 as a warning and leaves the list unchanged, and Exit Try still runs
            ' the Finally block. A non-numeric field 0 makes Convert.ToInt16 throw, and the catch
            ' below only traces it.
            If Convert.ToInt16(lobjRecord.getField(0, 0)) <> 0 OrElse lobjRecord.records.Length < 5 Then
                Me.Cursor = Cursors.Default
                MyMessage.Show(lobjRecord.getField(0, 1), gstrMyTitle, MyText, CustomDialogIcons.Warning)
                Exit Try
            End If
            ctlInheritedList.SetMessage(lobjRecord)

        Catch ex As Exception
            Trace.WriteLine("frmAdminMarginSummary Exception " & ex.Message)
        Finally
            EnabledDisable(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the checked orders. It needs at least one checked row with a non-empty first column
    ''' and asks for confirmation. It then marks btnCancel.Tag so that SelectedNodes collects column
    ''' 18 of the checked rows.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim lstrResponse() As String
        Dim lstrResult As String
        Dim params(5) As String
        Dim paramvalues(5) As String
        Me.Cursor = Cursors.WaitCursor

        ' The wait cursor is set before the checks, so each early exit must restore it, as every
        ' branch here does.
        If ctlInheritedList.CheckedIndices.Count = 0 Then
            MyMessage.Show("Select Order to Cancel", gstrMyTitle, MyText, CustomDialogIcons.Warning)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If ctlInheritedList.GetItemAt(ctlInheritedList.CheckedIndices(0), 0) = "" Then
            MyMessage.Show("There is no Order to Cancel", gstrMyTitle, MyText, CustomDialogIcons.Warning)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If MyMessage.Show("Are you Sure you want to Cancel selected Order?", gstrMyTitle, MyText, CustomDialogButtons.Yes_No, CustomDialogIcons.Warning) = CustomDialogResults.Yes Then
            ' The Tag has to be set before SelectedNodes runs, because that function chooses
            ' between checked rows and all rows from the tags and then clears both.
            btnCancel.Tag = "CANCEL".ToUpper()

            params(0) = SearchConstants.PARAMUSERID
            paramvalues(0) = SelectedNodes()
            Try
                EnabledDisable(False)
                ' The reply is split on '|': field 0 is compared with General.SUCCESS_FLAG, and
                ' field 1 holds the message shown on failure. tmrRefresh is enabled as soon as the
                ' call returns, whatever the outcome.
                lstrResult = GetDataFromServer(Orders.SERVLET_NAME_ADMINDELETE_ORDER, params, paramvalues, False, Nothing, False, "")
                tmrRefresh.Enabled = True
                lstrResponse = lstrResult.Split("|")
                If lstrResponse(0) <> General.SUCCESS_FLAG Then
                    MyMessage.Show(lstrResponse(1).ToString, gstrMyTitle, MyText, CustomDialogIcons.Error)
                End If
            Catch ex As Exception
                Trace.WriteLine("frmAdminMarginSummary btnCancel_Click Exception" & ex.Message)
            Finally
                EnabledDisable(True)
                Me.Cursor = Cursors.Default
            End Try
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Same flow as btnCancel but over every row; an empty first cell in row 0 is treated as an
    ''' empty list, and the wait cursor is set only after confirmation.
    ''' </summary>
    Private Sub btnCancelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelAll.Click
        Dim lstrResponse() As String
        Dim lstrResult As String
        Dim params(5) As String
        Dim paramvalues(5) As String

        If ctlInheritedList.GetItemAt(0, 0) = "" Then
            MyMessage.Show("There is no Order to Cancel", gstrMyTitle, MyText, CustomDialogIcons.Warning)
            Exit Sub
        End If
        If MyMessage.Show("Are you Sure you want to Cancel All Orders?", gstrMyTitle, MyText, CustomDialogButtons.Yes_No, CustomDialogIcons.Warning) = CustomDialogResults.Yes Then

            ' With this tag set and btnCancel.Tag empty, SelectedNodes takes its all-rows branch.
            btnCancelAll.Tag = "CANCELALL".ToUpper()


            params(0) = SearchConstants.PARAMUSERID
            paramvalues(0) = SelectedNodes()

            Try
                Me.Cursor = Cursors.WaitCursor
                EnabledDisable(False)
                lstrResult = GetDataFromServer(Orders.SERVLET_NAME_ADMINDELETE_ORDER, params, paramvalues, False, Nothing, False, "")
                tmrRefresh.Enabled = True
                lstrResponse = lstrResult.Split("|")
                If lstrResponse(0) <> General.SUCCESS_FLAG Then
                    MyMessage.Show(lstrResponse(1).ToString, gstrMyTitle, MyText, CustomDialogIcons.Error)
                End If
            Catch ex As Exception
                Trace.WriteLine("frmAdminMarginSummary btnCancelAll_Click Exception " & ex.Message)
            Finally
                EnabledDisable(True)
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Collects the value under the column headed "User Id" for each checked row, joins the values
    ''' with commas and, after confirmation, posts them as the single user id parameter to the admin
    ''' square-off servlet. The buttons are disabled before the prompt, and Finally re-enables them
    ''' whether the answer is Yes or No.
    ''' </summary>
    Private Sub btnSquareOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareOff.Click
        Dim intCounter, intSubCounter As Integer
        Dim lstrResult As String
        Dim bytColumnCount As Byte = 0
        Dim strValueArray() As String
        Dim strUserArray As String = ""
        Dim lstrValues() As String
        Dim params() As String
        Dim paramvalues() As String

        ' One slot per checked row plus one spare; with 3 checked rows the array has indices 0 to
        ' 3.
        ReDim strValueArray(ctlInheritedList.CheckedIndices.Count)
        If ctlInheritedList.GetItemAt(0, 0) <> "" Then
            If ctlInheritedList.CheckedIndices.Count = 0 Then
                MyMessage.Show("Please select orders to Squareoff", gstrMyTitle, MyText, CustomDialogIcons.Warning)
                Exit Sub
            End If
        Else
            MyMessage.Show("There is no order to Squareoff", gstrMyTitle, MyText, CustomDialogIcons.Warning)
            Exit Sub
        End If
        Try
            EnabledDisable(False)
            Me.Cursor = Cursors.WaitCursor
            ReDim params(ctlInheritedList.CheckedIndices.Count * 6 + 3)
            ReDim paramvalues(ctlInheritedList.CheckedIndices.Count * 6 + 3)
            intSubCounter = 0
            params(0) = SearchConstants.PARAMUSERID
            paramvalues(0) = ""
            If MyMessage.Show("Are you sure you want to SquareOff at Market Price ", gstrMyTitle, MyText, CustomDialogButtons.Yes_No, CustomDialogIcons.Question) = CustomDialogResults.Yes Then
                For intCounter = 0 To ctlInheritedList.CheckedIndices.Count - 1
                    With ctlInheritedList
                        ' Columns are matched by header text, so the user id is found wherever
                        ' that column sits; bytColumnCount is a Byte, so column indexes must stay
                        ' within 0 to 255.
                        For bytColumnCount = 0 To .Columns.Count - 1
                            If .Columns(bytColumnCount).Text = "User Id" Then
                                strValueArray(intSubCounter) = ctlInheritedList.GetItemAt(ctlInheritedList.CheckedIndices(intCounter), bytColumnCount)
                                intSubCounter += 1
                            End If
                        Next bytColumnCount
                    End With
                Next  'intCounter
                ' The join runs from 0 to Length - 2, which covers only the filled slots: with 3
                ' checked rows (length 4) it joins slots 0, 1 and 2 into "a,b,c" and skips the
                ' spare.
                strUserArray = strValueArray(0)
                For intCounter = 1 To strValueArray.GetLength(0) - 2
                    strUserArray = strUserArray & "," & strValueArray(intCounter)
                Next
                paramvalues(0) = strUserArray
                lstrResult = GetDataFromServer(Orders.SERVLET_NAME_ADMINSQUAREOFF_ORDER, params, paramvalues, False, Nothing, False, "")
                lstrValues = lstrResult.Split("|")
                ' Here a first field of "1" marks an error, unlike the cancel handlers, which
                ' compare against General.SUCCESS_FLAG.
                If lstrValues(0) = "1" Then
                    MyMessage.Show(lstrValues(1).ToString, gstrMyTitle, MyText, CustomDialogIcons.Warning)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("frmAdminMarginSummary btnCancelAll_Click Exception " & ex.Message)
        Finally
            EnabledDisable(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same as btnSquareOff, but it walks every row of the list by index instead of only the
    ''' checked rows.
    ''' </summary>
    Private Sub btnSquareOffAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareOffAll.Click
        Dim intCounter, intSubCounter As Integer
        Dim lstrValues() As String
        Dim lstrResult As String
        Dim bytColumnCount As Byte = 0
        Dim strValueArray() As String
        Dim strUserArray As String = ""
        Dim params() As String
        Dim paramvalues() As String

        ' GetItemCount + 1 slots: one per row plus the spare that the join loop below leaves out.
        ReDim strValueArray(ctlInheritedList.GetItemCount)

        If ctlInheritedList.GetItemAt(0, 0) = "" Then
            MyMessage.Show("There is no order to SquareoffAll", gstrMyTitle, MyText, CustomDialogIcons.Warning)
            Exit Sub
        End If

        Try
            EnabledDisable(False)
            Me.Cursor = Cursors.WaitCursor

            ReDim params(ctlInheritedList.GetItemCount * 6 + 3)
            ReDim paramvalues(ctlInheritedList.GetItemCount * 6 + 3)

            params(0) = SearchConstants.PARAMUSERID

            intSubCounter = 0
            If MyMessage.Show("Are you sure you want to SquareOffAll at Market Price ", gstrMyTitle, MyText, CustomDialogButtons.Yes_No, CustomDialogIcons.Question) = CustomDialogResults.Yes Then
                For intCounter = 0 To ctlInheritedList.GetItemCount - 1
                    With ctlInheritedList
                        For bytColumnCount = 0 To .Columns.Count - 1
                            If .Columns(bytColumnCount).Text = "User Id" Then
                                strValueArray(intSubCounter) = ctlInheritedList.GetItemAt(intCounter, bytColumnCount)
                                intSubCounter += 1
                            End If
                        Next bytColumnCount
                    End With
                Next  'intCounter

                strUserArray = strValueArray(0)
                For intCounter = 1 To strValueArray.GetLength(0) - 2
                    strUserArray = strUserArray & "," & strValueArray(intCounter)
                Next
                paramvalues(0) = strUserArray
                lstrResult = GetDataFromServer(Orders.SERVLET_NAME_ADMINSQUAREOFF_ORDER, params, paramvalues, False, Nothing, False, "")
                lstrValues = lstrResult.Split("|")
                If lstrValues(0) = "1" Then
                    MyMessage.Show(lstrValues(1).ToString, gstrMyTitle, MyText, CustomDialogIcons.Error)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("frmAdminMarginSummary btnSquareOffAll_Click Exception " & ex.Message)
        Finally
            EnabledDisable(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called around the search, cancel and square-off requests, and again in their Finally blocks,
    ''' so the action buttons cannot start a second request while one is running and are restored
    ''' afterwards.
    ''' </summary>
    Private Sub EnabledDisable(ByVal pblnEnabled As Boolean)
        btnCancel.Enabled = pblnEnabled
        btnCancelAll.Enabled = pblnEnabled
        btnFind.Enabled = pblnEnabled
        btnSquareOff.Enabled = pblnEnabled
        btnSquareOffAll.Enabled = pblnEnabled
    End Sub

    ''' <summary>
    ''' Returns a comma-joined list of column 18 values: from checked rows when btnCancel.Tag is
    ''' "CANCEL", from all rows when btnCancelAll.Tag is "CANCELALL", and an empty string otherwise.
    ''' Both tags are cleared on the paths that build a list, so each click selects the mode for one
    ''' call only.
    ''' </summary>
    Private Function SelectedNodes() As String
        Dim mintCounter As Integer
        Dim mintCounter1 As Integer
        Dim strSelectedNode() As String
        Dim strAllNode() As String
        ' Each array gets one spare slot beyond its row count, and the join loops stop at Length -
        ' 2; for example, 2 checked rows fill slots 0 and 1 and are joined as "x,y".
        ReDim strSelectedNode(ctlInheritedList.CheckedIndices.Count)
        ReDim strAllNode(ctlInheritedList.GetItemCount())
        mintCounter1 = 0
        Dim strNodeString As String = ""
        ' btnCancel.Tag is tested first, so the checked-rows branch takes priority if both tags
        ' are set.
        If btnCancel.Tag.ToUpper() = "CANCEL".ToUpper() Then
            If ctlInheritedList.CheckedIndices.Count = 0 Then
                Return ""
            Else
                For mintCounter = 0 To ctlInheritedList.CheckedIndices.Count - 1
                    strSelectedNode(mintCounter1) = ctlInheritedList.GetItemAt(ctlInheritedList.CheckedIndices.Item(mintCounter), 18)
                    mintCounter1 = mintCounter1 + 1
                Next
                strNodeString = strSelectedNode(0)
                For mintCounter1 = 1 To strSelectedNode.GetLength(0) - 2
                    strNodeString = strNodeString & "," & strSelectedNode(mintCounter1)
                Next
                btnCancel.Tag = ""
                btnCancelAll.Tag = ""
                Return (strNodeString)
            End If
        ElseIf btnCancelAll.Tag.ToUpper() = "CANCELALL".ToUpper() Then
            For mintCounter = 0 To ctlInheritedList.GetItemCount - 1
                strAllNode(mintCounter1) = ctlInheritedList.GetItemAt(mintCounter, 18)
                mintCounter1 = mintCounter1 + 1
            Next
            strNodeString = strAllNode(0)
            For mintCounter1 = 1 To strAllNode.GetLength(0) - 2
                strNodeString = strNodeString & "," & strAllNode(mintCounter1)
            Next
            btnCancel.Tag = ""
            btnCancelAll.Tag = ""
            Return (strNodeString)
        Else
            Return ("")
        End If
    End Function

#End Region

#Region " Event Handlers "

#Region "GetValue"
    ''' <summary>
    ''' Key-map lookup: when a key-map controller exists, MyBase.GetValue maps the requested name to
    ''' a FormColumnMap, and the value of its ActualColumnName is read from the selected summary
    ''' row. The KEY name, an empty or Nothing name, an unmapped name and any exception all return
    ''' Nothing.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue

        Dim pobjColumnMap As KeyMaps.FormColumnMap

        Dim pobjval As Object = Nothing
        Dim pstrColName As String = ""
        Dim pblnColumnFound As Boolean = False

        Try
            If Not pstrName Is Nothing AndAlso pstrName.Trim.Length > 0 Then

                If Not gobjKeyMapController Is Nothing Then
                    pobjColumnMap = MyBase.GetValue(pstrName, "")
                    If Not pobjColumnMap Is Nothing Then
                        pstrColName = pobjColumnMap.ActualColumnName
                        pblnColumnFound = True
                    End If
                End If

                If pblnColumnFound Then
                    Select Case pstrName.Trim.ToUpper
                        Case KeyMaps.KeyMapConstants.KEY
                        Case Else
                            pobjval = ctlInheritedList.GetSelectedValue(pstrColName)
                    End Select
                End If

            End If
        Catch ex As Exception
            Trace.WriteLine("Error in frmAdminMarginSummary.GetValue : " & ex.Message)
        End Try

        Return pobjval

    End Function
#End Region

#Region " ctlInheritedList_DoubleClick "
    Private Sub ctlInheritedList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlInheritedList.DoubleClick
        DisplaySummary()
    End Sub
#End Region

#End Region

#Region " Methods (Summary display) "
    ''' <summary>
    ''' Requests details for the first selected summary row and shows them in the detail list
    ''' beneath a shortened summary list. Unlike btnFind, it leaves the buttons enabled and shows
    ''' exceptions in a message box instead of tracing them.
    ''' </summary>
    Private Sub DisplaySummary()

        Me.Cursor = Cursors.WaitCursor

        If ctlInheritedList.SelectedIndices.Count = 0 Then
            Me.Cursor = Cursors.Default
            MyMessage.Show("Please select the summary row for which details is required.", gstrMyTitle, MyText, CustomDialogIcons.Error)
            Exit Sub
        End If
        ' SummaryParameters.Id is 0 and is used here as a column index, so the key sent is the
        ' first column of the selected row.
        mstrDetailParameterValues(DepositLevelParameters.Id) = ctlInheritedList.GetItemAt(ctlInheritedList.SelectedIndices(0), SummaryParameters.Id)

        Try
            Dim lstrResult As String
            Dim lobjRecord As RecordSplitter.RecordHelper

            lstrResult = GetDataFromServer(Constants.RmsConstants.URL_MARGIN_DETAILS, mstrDetailParameterNames, mstrDetailParameterValues, False, Nothing, False, "")

            lobjRecord = New RecordSplitter.RecordHelper(lstrResult)

            ' A nonzero status in field 0 shows field 1 and leaves the detail list unchanged; the
            ' summary list is resized and the detail list shown only on success.
            If Convert.ToInt16(lobjRecord.getField(0, 0)) <> 0 Then
                Me.Cursor = Cursors.Default
                MyMessage.Show(lobjRecord.getField(0, 1), gstrMyTitle, MyText, CustomDialogIcons.Warning)
                Exit Try
            End If

            ctlInheritedList.Height = 200
            ctlDetailInheritedList.SetMessage(lobjRecord)
            ctlDetailInheritedList.Visible = True
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MyMessage.Show(ex.Message, gstrMyTitle, MyText, CustomDialogIcons.Error)
        End Try

        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
