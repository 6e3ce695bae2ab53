' Fetches a security-by-quarter listing for one script from the server and shows it in the
' inherited list control, keyed by exchange, segment, market and token. The combos and token box
' are filled in one of two ways: FillControlsUsingCurrentlySelectedScript reads the global
' current-script state, and ReceiveSelectedScript is called back by the search form opened through
' btnGo. Both paths only set controls. The query itself runs when btnFind (or a column resize)
' calls FillListView. Closing hides and resets the form instead of disposing it, so the same
' instance is shown again later.
#Region "Import calsses"

Imports CommonDialog.MyMessage
Imports Constants.General
Imports Constants.ExMsgConst
Imports Constants.ScreenConstants
Imports Constants.SecurityByQuarterBean
Imports Search
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Utilities.UtilitiesHelper
#End Region

#Region "frmListMarketByMovement- To scroll through the scripts in the list view"
Partial Public Class frmListMarketByMovement
    Inherits GUI.cmpForm
    Implements KeyMaps.IKeyMappedForm

    ''' <summary>
    ''' Members 0 to 3 index the parallel column-name and column-value arrays built in FillListView,
    ''' so each name and its value share a slot.
    ''' </summary>
    Public Enum Parameters
        ExchangeId
        SegmentId
        Token
        Market
        SIZE
    End Enum

#Region "Global Variables"
    ''' <summary>
    ''' Set True when the search form is opened from btnGo and set back to False in the Finally of
    ''' ReceiveSelectedScript.
    ''' </summary>
    Private mblnClickBtnGo As Boolean
    ''' <summary>
    ''' Passed to modMDI.ShowScripSearchForm together with this form as caller and the callback name
    ''' "ReceiveSelectedScript".
    ''' </summary>
    Private mobjSearchedScriptSearchForm As Search.frmSearchContracts
#End Region

    Public Sub New()
        InitializeComponent()
        InitializeComponent_Custom()
    End Sub

    Private Sub InitializeComponent_Custom()
        gobjUtilityEMS.FillExchangeCombo(cboExchange, False)
        gobjUtilityEMS.FillMarketCombo(cboMarket, False)
        gobjUtilityEMS.FillSegmentCombo(cboSegment, False)
        gobjUtilityEMS.SetExchangeId(cboExchange, gobjUtilityEMS.GetExchangeId(gstrDefaultExchange))
        txtSeries.MaxLength = 2
        ctlContractSelector.ExpiryDates = gobjUtilityScript.FetchScriptExpiryDates(gobjUtilityEMS.GetExchangeId(gstrDefaultExchange), "")
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Reads the current control values, asks the server for the listing and hands the raw reply to
    ''' the list. A token of "" or "-1" empties the list and returns before any request is made.
    ''' </summary>
    Public Sub FillListView()
        Dim lstrRecord As String
        Dim larrColNames(6) As String
        Dim larrColValues(6) As String
        Cursor = Cursors.WaitCursor
        larrColNames(Parameters.ExchangeId) = SecurityByQuarterBean.f_ExId : larrColValues(Parameters.ExchangeId) = gobjUtilityEMS.GetExchangeId(cboExchange)
        larrColNames(Parameters.SegmentId) = SecurityByQuarterBean.f_SegmentId : larrColValues(Parameters.SegmentId) = gobjUtilityEMS.GetSegmentId(cboSegment)
        larrColNames(Parameters.Token) = SecurityByQuarterBean.f_Token : larrColValues(Parameters.Token) = txtToken.Text
        larrColNames(Parameters.Market) = SecurityByQuarterBean.f_Market : larrColValues(Parameters.Market) = gobjUtilityEMS.GetMarketId(cboMarket)
        ' The cursor is restored here because this early Exit Sub bypasses the reset at the end of
        ' the method.
        If larrColValues(Parameters.Token) = "" OrElse larrColValues(Parameters.Token) = "-1" Then Cursor = Cursors.Default : ctlInheritedList.Items.Clear() : Exit Sub
        ' Lets the wait cursor repaint before the blocking server call.
        Application.DoEvents()

        Try
            lstrRecord = GetDataFromServer(Constants.SecurityByQuarterBean.SERVELET_NAME_LIST_SECURITY_BY_QUARTER, larrColNames, larrColValues, False, Nothing, False, "")
            Dim lrecObjRecordHelper As RecordSplitter.RecordHelper
            lrecObjRecordHelper = New RecordSplitter.RecordHelper(lstrRecord)
            ' Field (0,0) of the reply is a status code. 0 passes the whole reply to the list, and
            ' any other value shows field (0,1) as a message. A non-numeric status makes CInt
            ' throw, which the Catch also shows as a message.
            If CInt(lrecObjRecordHelper.getField(0, 0)) = 0 Then
                ctlInheritedList.AutoAdjustSize = False
                ctlInheritedList.SetMessage(lstrRecord)
            Else
                CommonDialog.MyMessage.Show(lrecObjRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
            End If
        Catch lOBjException As Exception
            CommonDialog.MyMessage.Show(lOBjException.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
        End Try
        Cursor = Cursors.Default
        Exit Sub
    End Sub

    ''' <summary>
    ''' Copies the globally tracked current script into the controls. A segment equal to
    ''' MKT_EQUITY_VALUE uses the CM globals, and a larger one uses the FNO globals. After that a
    ''' find is forced.
    ''' </summary>
    Public Sub FillControlsUsingCurrentlySelectedScript()
        Dim llngCurrentSegment As Long
        Dim llngExchangeId As Long
        Dim llngSegmentId As Long
        Dim llngToken As Long
        Dim lstrSymbol As String = ""

        Try
            llngCurrentSegment = gintCurrentSegment
            If llngCurrentSegment = Constants.General.MKT_EQUITY_VALUE Then
                lstrSymbol = gstrCMSymbol
                llngToken = glngCMToken
                llngSegmentId = CType(Constants.General.SGT_EQUITY_VALUE, Long)
                llngExchangeId = gobjUtilityEMS.GetExchangeId(gstrCMExchange)
            ElseIf llngCurrentSegment > Constants.General.MKT_EQUITY_VALUE Then
                lstrSymbol = gstrFNOSymbol
                llngToken = glngFNOToken
                llngExchangeId = gobjUtilityEMS.GetExchangeId(gstrFNOExchange)
                llngSegmentId = UtilityEMS.GetSegmentIDBasedonInstrument(gstrFNOInstrumentName)
            End If

            gobjUtilityEMS.SetExchangeId(cboExchange, llngExchangeId)
            gobjUtilityEMS.SetMarketId(cboMarket, llngCurrentSegment)
            gobjUtilityEMS.SetSegmentId(cboSegment, llngSegmentId)
            txtSymbol.Text = lstrSymbol
            ' The Long is converted to text, so an unset token becomes "0" rather than "". That
            ' value is not caught by FillListView's empty or "-1" check.
            txtToken.Text = llngToken

        Catch lobjException As Exception

        End Try

        ' Runs even when the block above threw, because the Catch is empty. The list is then
        ' queried with whatever the controls already held.
        btnFind.PerformClick()

    End Sub

    ''' <summary>
    ''' Clears controls by exact runtime type name, so subclasses of TextBox or ComboBox do not
    ''' match. It recurses into panels and also clears the list at every recursion level. Setting
    ''' SelectedIndex to -1 can raise the combos' SelectedIndexChanged handlers below.
    ''' </summary>
    Private Sub ResetControls(ByRef pobjControls As Control.ControlCollection)
        For Each lobjControl As Control In pobjControls

            If lobjControl.GetType.ToString() = TYPE_TEXT_BOX Then
                lobjControl.Text = ""

            End If
            If lobjControl.GetType.ToString() = TYPE_COMBO_BOX Then
                CType(lobjControl, System.Windows.Forms.ComboBox).SelectedIndex = -1
            End If
            If lobjControl.GetType.ToString() = TYPE_PANEL Then
                Me.ResetControls(lobjControl.Controls)
            End If
        Next lobjControl
        'Clear the Listview
        ctlInheritedList.Items.Clear()

    End Sub

    Public Sub ResetControls()
        Me.ResetControls(Me.Controls)
    End Sub

    ''' <summary>
    ''' Empties the symbol and series boxes and every field of the contract selector.
    ''' </summary>
    Private Sub ClearSegmentBasedControls()

        txtSymbol.Text = ""
        txtSeries.Text = ""
        ctlContractSelector.InstrumentName = ""
        ctlContractSelector.Symbol = ""
        ctlContractSelector.ExpiryDate = ""
        ctlContractSelector.DisplayStrikePrice = ""
        ctlContractSelector.OptionType = ""

    End Sub

    ''' <summary>
    ''' Opens the shared search form with this form as caller. The chosen script comes back through
    ''' ReceiveSelectedScript. The cursor is reset in the Catch before the message box, so the box
    ''' does not show under a wait cursor.
    ''' </summary>
    Public Sub ScriptSearch(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        Try
            modMDI.ShowScripSearchForm(pintExchangeId, pintMarketId, mobjSearchedScriptSearchForm, Me, Me.ParentForm, "ReceiveSelectedScript", "", "", "", "", "", True, True)
        Catch lobjException As Exception
            Cursor = Cursors.Default

            CommonDialog.MyMessage.Show(lobjException.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
        Finally
            Cursor = Cursors.Default

        End Try
    End Sub

#End Region

#Region "Using the test labels and searching for a selected script. Based on the selected script in the searched screen, the list view updates this list view on formSearchContracts form load"

    Private Sub frmListMarketByMovement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ctlContractSelector.BackColor = Me.BackColor

        ' The screen id is set before the first fill so the list knows which screen it serves.
        ' With the token box still empty, this first FillListView call only clears the list.
        ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_LIST_MARKETMOVEMENT

        FillListView()

    End Sub

    ''' <summary>
    ''' Callback from the search form. It copies the first selected script into the controls but
    ''' does not query; the user still has to press Find.
    ''' </summary>
    Private Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As Search.ISearchEventArgs)

        Dim lstrExchangeId As String
        Dim lstrMarketId As String
        Dim lstrSegmentID As String
        Dim lscScripts As Utilities.ScriptCollection
        Dim lstrScript As Utilities.IScript
        Dim lobjContract As Utilities.Contract

        Try
            If Not (e Is Nothing) AndAlso Not (e.Caller Is Nothing) Then

                ' Acts only when this form opened the search, so selections made for other forms
                ' sharing the search screen are ignored.
                If (CType(e.Caller, Form).Handle.GetHashCode.Equals(Me.Handle.GetHashCode)) Then

                    ' Equity is the default segment. It is replaced only for derivative markets,
                    ' where the segment is derived from the instrument name.
                    lstrSegmentID = Constants.General.SGT_EQUITY_VALUE

                    lscScripts = e.Script
                    If lscScripts.Count > 0 Then
                        lstrScript = lscScripts.Item(0)
                        lstrExchangeId = lstrScript.ExchangeId
                        lstrMarketId = lstrScript.MarketId

                        txtSymbol.Text = lstrScript.Symbol
                        txtToken.Text = lstrScript.Token

                        ' For derivatives the token box takes the contract's Id instead of its
                        ' Token, and the contract selector is filled from the Contract fields.
                        If lstrMarketId >= Constants.General.MKT_DERIVATIVE_VALUE Then
                            lobjContract = CType(lstrScript, Utilities.Contract)
                            ctlContractSelector.SetExchangeMarket(lstrExchangeId, lstrMarketId)
                            ctlContractSelector.InstrumentName() = lobjContract.InstrumentName
                            ctlContractSelector.Symbol() = lobjContract.Symbol
                            txtToken.Text() = lstrScript.Id
                            ctlContractSelector.ExpiryDate = lobjContract.ExpiryDate
                            ctlContractSelector.DisplayStrikePrice = lobjContract.StrikePrice
                            ctlContractSelector.OptionType = lobjContract.OptionType
                            lstrSegmentID = CType(UtilityEMS.GetSegmentIDBasedonInstrument(lobjContract.InstrumentName), String)
                        End If


                        gobjUtilityEMS.SetExchangeId(cboExchange, lstrExchangeId)
                        gobjUtilityEMS.SetMarketId(cboMarket, lstrMarketId)
                        gobjUtilityEMS.SetSegmentId(cboSegment, lstrSegmentID)

                    End If
                End If
            End If
        Catch lexException As Exception
            Cursor = Cursors.Default
        Finally
            ' Runs on success and failure alike. The search form is hidden through a late-bound
            ' call, then this form is brought back to the front.
            If Not sender Is Nothing Then
                sender.Hide()
            End If
            Me.Show()
            Me.Activate()
            mblnClickBtnGo = False
        End Try

    End Sub

#End Region

#Region "Variuos events on the listlist view screen"

    ''' <summary>
    ''' Looks up the exchange and market ids from the trimmed, upper-cased combo text and opens the
    ''' script search for them.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

        Dim lintExchangeId As Integer
        Dim lintMarketId As Integer

        mblnClickBtnGo = True
        lintExchangeId = CType(gobjUtilityEMS.GetExchangeId(cboExchange.Text.Trim.ToUpper()), Integer)
        lintMarketId = CType(gobjUtilityEMS.GetMarketId(cboMarket.Text.Trim.ToUpper()), Integer)

        ScriptSearch(lintExchangeId, lintMarketId)

    End Sub


    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        FillListView()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancelling the close keeps the instance alive. It is hidden and its controls and list are
    ''' cleared for the next time it is shown.
    ''' </summary>
    Private Sub frmListMarketByMovement_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Me.Hide()
        e.Cancel = True
        Me.ResetControls(Me.Controls)
        Try

        Catch ex As Exception
        End Try

    End Sub


    Private Sub frmListMarketByMovement_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        gstrActivePopupWin = "frmListMarketByMovement"
    End Sub

    ''' <summary>
    ''' Escape closes (hides) the form and moves to the next popup, Delete is ignored, and Ctrl+Tab
    ''' also moves between popups. Every other key goes to the main MDI form's handler.
    ''' </summary>
    Private Sub frmListMarketByMovement_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Delete Then
            If e.KeyCode = Keys.Escape Then
                Me.Close()
                ShiftBetweenPopupWindows(True)
            End If
        ElseIf e.Control = True AndAlso e.KeyCode = Keys.Tab Then
            ShiftBetweenPopupWindows(True)
        Else
            gfrmMDIMain.frmMDI_KeyDown(sender, e)
        End If

    End Sub
    Private Sub cboSegment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSegment.SelectedIndexChanged

        ' The equity segment uses the symbol/series panel. Other segments use the contract
        ' selector and the find-contract button, so only one input set is active at a time.
        If cboSegment.Text.ToUpper() = SGT_EQUITY.ToUpper() Then
            Me.ctlContractSelector.Enabled = False
            Me.pnlSymbolSeries.Enabled = True
            btnFindContract.Enabled = False
        Else
            Me.pnlSymbolSeries.Enabled = False
            Me.ctlContractSelector.Enabled = True
            btnFindContract.Enabled = True
        End If
    End Sub

#End Region

    Private Sub btnClearContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearContract.Click
        ClearContract(Me.ctlContractSelector)
    End Sub

    ''' <summary>
    ''' After the user finishes resizing or moving a column, the list is queried again through the
    ''' Find button.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        Me.btnFind.PerformClick()
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        ' Lets the shared utility update the market and segment combos after the exchange changes.
        gobjUtilityEMS.OnExchangesChanged(cboExchange, cboMarket, cboSegment, True, Nothing)
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        gobjUtilityEMS.OnMarketChanged(cboExchange, cboMarket, cboSegment, True, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the requested name unchanged.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return pstrName
    End Function
End Class
#End Region
