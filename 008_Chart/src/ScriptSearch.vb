' A user control for picking an instrument: the user chooses an exchange and a market, then enters
' either a symbol and series (equity) or a contract through the contract selector (derivative,
' currency or commodities). The Go button looks the choice up through the business logic's script
' details and raises OnValidation with the result. Assigning BusinessLogic fills the combos and
' writes the stored fields back into the inputs. A market change swaps which inputs are visible
' and reloads the symbol choices and expiry dates. Pressing Enter in any input, or inside the
' contract selector, takes the same path as Go.
Option Explicit On
Imports Constants

Public Class ScriptSearch
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' These fields mirror the inputs. SetValuesFromControl fills them from the controls and
    ''' SetValuesToControl writes them back. The equity branch blanks the contract fields, and the
    ''' contract branch blanks the series.
    ''' </summary>
    Dim mstrExchange As String = ""
    Dim mstrMarket As String = ""
    Dim mstrSymbol As String = ""
    Dim mstrSeries As String = ""
    Dim mstrInstrumentName As String = ""
    Dim mstrExpiryDate As String = ""
    ''' <summary>
    ''' The numeric expiry is recomputed only when the displayed expiry string is non-blank, and the
    ''' equity branch resets it to 0.
    ''' </summary>
    Dim mlngExpiryDate As Long
    Dim mstrStrikePrice As String = ""
    Dim mstrOptionType As String = ""
    ''' <summary>
    ''' Written into txtSeries on load, so equity lookups pass this series unless the user changes
    ''' it.
    ''' </summary>
    Private Const mstrDefaultSeries As String = "EQ"

    Private mobjBusinessLogic As Utilities.BusinessLogic

    ''' <summary>
    ''' Carries either the Security or the Contract found by btnGo_Click, together with the exchange
    ''' text the user chose.
    ''' </summary>
    Public Event OnValidation(ByVal psrtScriptDetails As Utilities.IScript, ByVal pstrExchange As String)

    Public Property BusinessLogic() As Utilities.BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal value As Utilities.BusinessLogic)
            ' A Nothing value is ignored and the combos are left as they are. Any non-null value
            ' repopulates everything each time it is set.
            If value Is Nothing Then Return
            mobjBusinessLogic = value
            PopulateControls()
        End Set
    End Property

    Private Sub PopulateControls()
        ' Initialize the Utilities
        ContractSelector.ContractSelector.InitializeUtilitiesEMSnScrip(mobjBusinessLogic.EMS, mobjBusinessLogic.ScriptDetails)

        PopulateExchange()
        PopulateMarket()
        SetValuesToControl()
    End Sub

    Private Sub PopulateExchange()
        If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing Then
            mobjBusinessLogic.EMS.FillExchangeCombo(cboExchange, False)

            If cboExchange.Items.Count > 0 Then
                ' If the index actually changes, cboExchange_SelectedIndexChanged fires, which
                ' refills the market combo through OnExchangesChanged.
                cboExchange.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub PopulateMarket()
        If Not mobjBusinessLogic Is Nothing AndAlso Not mobjBusinessLogic.EMS Is Nothing Then
            mobjBusinessLogic.EMS.FillMarketCombo(cboMarket, False)
        End If
    End Sub

    'This Function will take the values from the Script Search Control and assign them to class level variables
    Private Sub SetValuesFromControl()
        mstrExchange = Me.cboExchange.Text
        mstrMarket = Me.cboMarket.Text
        ' The comparison is trimmed and case-insensitive, so market text that differs from
        ' MKT_EQUITY only by case or by surrounding spaces takes the equity branch. Any other
        ' market text, including blank, reads from the contract selector.
        If mstrMarket.Trim.ToUpper = Constants.General.MKT_EQUITY.ToUpper Then
            mstrSymbol = Me.txtSymbol.Text
            mstrSeries = Me.txtSeries.Text
            mstrInstrumentName = ""
            mstrExpiryDate = ""
            mlngExpiryDate = 0
            mstrStrikePrice = ""
            mstrOptionType = ""
        Else
            mstrSymbol = Me.ctlContractSelector.Symbol
            mstrSeries = ""
            mstrInstrumentName = Me.ctlContractSelector.InstrumentName
            mstrExpiryDate = Me.ctlContractSelector.ExpiryDate
            If mstrExpiryDate.Trim <> "" Then
                ' The exchange and market names are turned into ids so that the display expiry can
                ' be converted into its numeric form.
                mlngExpiryDate = CLng(mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(mstrExchange)), Me.ctlContractSelector.ExpiryDate, mobjBusinessLogic.EMS.GetMarketId(mstrMarket)))
            End If
            mstrStrikePrice = Me.ctlContractSelector.DisplayStrikePrice
            mstrOptionType = Me.ctlContractSelector.OptionType
        End If
    End Sub

    ' This function will take the values from the class level variables and assign them to the 
    ' Script Search control
    Private Sub SetValuesToControl()
        Try
            Me.cboExchange.Text = mstrExchange
            Me.cboMarket.Text = mstrMarket
            
            ' These checks only ever enable the combos and never disable them. A blank or "ALL"
            ' value leaves the combo open for choice.
            If mstrExchange = "" OrElse mstrExchange = "ALL" Then
                Me.cboExchange.Enabled = True
            End If
            If mstrMarket = "" OrElse mstrMarket = "ALL" Then
                Me.cboMarket.Enabled = True
            End If

            ' On the first population every field is "", so neither branch matches and only the
            ' combo text is assigned.
            If mstrMarket.Trim.ToUpper = Constants.General.MKT_EQUITY.ToUpper Then
                Me.txtSymbol.Text = mstrSymbol
                Me.txtSeries.Text = mstrSeries
                ClearContract(ctlContractSelector)
                mstrInstrumentName = ""
                mstrExpiryDate = ""
                mstrStrikePrice = ""
                mstrOptionType = ""
            ElseIf mstrMarket.Trim.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper OrElse _
             mstrMarket.Trim.ToUpper = Constants.General.MKT_CURRENCY.ToUpper OrElse _
            mstrMarket.Trim.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper Then
                ' The selector is given the exchange and market ids before its symbol, instrument,
                ' expiry, strike and option type are set.
                If mobjBusinessLogic IsNot Nothing AndAlso mobjBusinessLogic.EMS IsNot Nothing Then
                    ctlContractSelector.SetExchangeMarket(mobjBusinessLogic.EMS.GetExchangeId(mstrExchange), mobjBusinessLogic.EMS.GetMarketId(mstrMarket))
                End If
                ctlContractSelector.Symbol = mstrSymbol
                mstrSeries = ""
                ctlContractSelector.InstrumentName = mstrInstrumentName
                ctlContractSelector.ExpiryDate = mstrExpiryDate
                ctlContractSelector.DisplayStrikePrice = mstrStrikePrice
                ctlContractSelector.OptionType = mstrOptionType
            End If
        Catch ex As Exception
            ' An exception is only traced, so the inputs can be left partly filled.
            Trace.WriteLine("Error In SetValuesToControl : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Blanks every contract field. It is used when the stored market is equity and by
    ''' ClearControls.
    ''' </summary>
    Private Sub ClearContract(ByRef pobjContractSelector As ContractSelector.ContractSelector)
        pobjContractSelector.InstrumentName = ""
        pobjContractSelector.Symbol = ""
        pobjContractSelector.ExpiryDate = ""
        pobjContractSelector.DisplayStrikePrice = ""
        pobjContractSelector.OptionType = ""
    End Sub

    ''' <summary>
    ''' Recursively attaches ScriptSearch_KeyDown to every nested control, so that Enter anywhere
    ''' inside the contract selector triggers Go. Each call adds the handlers again.
    ''' </summary>
    Private Sub SetKeyDownControl(ByRef pobjControls As Control.ControlCollection)
        Dim objControl As Control
        For Each objControl In pobjControls
            AddHandler objControl.KeyDown, AddressOf ScriptSearch_KeyDown
            If objControl.Controls.Count > 0 Then
                SetKeyDownControl(objControl.Controls)
            End If
        Next
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        Dim intExchange As Integer
        Dim intMarket As Integer
        Dim blnEquity As Boolean = False
        ' Layout stays suspended while the panels toggle. The Finally block resumes layout and
        ' pumps messages even when an error is traced.
        Me.SuspendLayout()
        Try
            If mobjBusinessLogic IsNot Nothing AndAlso mobjBusinessLogic.EMS IsNot Nothing Then
                ' The ids stay 0 when the combo text is blank or the business logic is missing,
                ' and that 0 is then passed to the symbol and expiry lookups below.
                If cboExchange.Text.Trim <> "" Then
                    intExchange = CInt(mobjBusinessLogic.EMS.GetExchangeId(cboExchange))
                End If
                If Me.cboMarket.Text.Trim <> "" Then
                    intMarket = CInt(mobjBusinessLogic.EMS.GetMarketId(cboMarket))
                End If
            End If

            ' A blank or unrecognised market leaves blnEquity False, which shows the contract
            ' selector and hides the symbol and series panels.
            If Me.cboMarket.Text.Trim.ToUpper = Constants.General.MKT_EQUITY.ToUpper Then
                blnEquity = True
                Me.pnlSeries.Enabled = True
            ElseIf Me.cboMarket.Text.Trim.ToUpper = Constants.General.MKT_DERIVATIVE.ToUpper OrElse _
            Me.cboMarket.Text.Trim.ToUpper = Constants.General.MKT_CURRENCY.ToUpper OrElse _
            Me.cboMarket.Text.Trim.ToUpper = Constants.General.MKT_COMMODITIES.ToUpper Then
                blnEquity = False
            End If

            Me.pnlSymbol.Visible = blnEquity

            ' If the Exchange is BSE then the Series combo should be disabled
            If intExchange = Constants.General.EX_BSE_VALUE Then
                If blnEquity Then
                    Me.pnlSeries.Enabled = False
                End If
            End If

            Me.pnlSeries.Visible = blnEquity
            Me.pnlSymbol.Visible = blnEquity
            Me.ctlContractSelector.Visible = Not blnEquity

            If mobjBusinessLogic IsNot Nothing AndAlso mobjBusinessLogic.ScriptDetails IsNot Nothing Then
                ' Symbol choices are reloaded for the exchange and market pair with blank filters.
                ' The contract selector then receives matching ids and expiry dates.
                Me.txtSymbol.Choices = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(intExchange, intMarket, "", "")
                ctlContractSelector.SetExchangeMarket(mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text), mobjBusinessLogic.EMS.GetMarketId(Me.cboMarket.Text))
                Me.ctlContractSelector.ExpiryDates = mobjBusinessLogic.ScriptDetails.FetchScriptExpiryDates(CStr(intExchange), mobjBusinessLogic.EMS.GetMarketId(Me.cboMarket.Text))
            End If
        Catch ex As Exception
            Trace.WriteLine("Error In cboMarket_SelectedIndexChanged : " & ex.Message)
        Finally
            Me.ResumeLayout()
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        ' Clears the old exchange's symbol list, which is not refilled until the market selection
        ' changes.
        Me.txtSymbol.Choices = Nothing
        If mobjBusinessLogic IsNot Nothing AndAlso mobjBusinessLogic.EMS IsNot Nothing Then
            Dim intExchange As Integer
            If cboExchange.Text.Trim <> "" Then
                intExchange = CInt(mobjBusinessLogic.EMS.GetExchangeId(cboExchange))
            End If
            ' EMS refills the market combo for the newly chosen exchange.
            mobjBusinessLogic.EMS.OnExchangesChanged(cboExchange, cboMarket, Nothing, False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Public reset of the inputs that leaves focus on the market combo, ready for a new choice.
    ''' </summary>
    Public Sub ClearControls()
        Me.cboExchange.Text = ""
        Me.cboMarket.Text = ""
        Me.txtSymbol.Text = ""
        ClearContract(ctlContractSelector)
        Me.cboMarket.Focus()
    End Sub

    ''' <summary>
    ''' Until a market is chosen, the series defaults and both the series panel and the contract
    ''' selector start hidden.
    ''' </summary>
    Private Sub ScriptSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtSeries.Text = mstrDefaultSeries
        Me.pnlSeries.Visible = False
        SetKeyDownControl(ctlContractSelector.Controls)
        Me.ctlContractSelector.Visible = False
    End Sub

    ''' <summary>
    ''' Also reached from the contract selector's inner controls through SetKeyDownControl, so Enter
    ''' there runs btnGo_Click.
    ''' </summary>
    Private Sub ScriptSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnGo_Click(sender, e)
        End If
    End Sub

    Private Sub cboExchange_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboExchange.KeyDown, _
        cboMarket.KeyDown, txtSymbol.KeyDown, txtSeries.KeyDown, ctlContractSelector.KeyDown
        ' Enter in any of the listed inputs is forwarded to ScriptSearch_KeyDown, which calls
        ' btnGo_Click.
        If e.KeyCode = Keys.Enter Then
            ScriptSearch_KeyDown(sender, e)
        End If
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        ' The fields are refreshed first so that mstrMarket reflects the current combo text before
        ' the branch is chosen.
        SetValuesFromControl()

        Dim objSecurity As Utilities.Security
        Dim objContract As Utilities.Contract
        Dim strStrikePrice As String

        If mstrMarket.Trim.ToUpper = Constants.General.MKT_EQUITY.ToUpper Then
            ' An empty symbol ends the lookup quietly, with no message and no event.
            If Me.txtSymbol.Text = "" Then
                Exit Sub
            End If
            ' The lookup takes the selected exchange, so the security carries that exchange's token.
            objSecurity = mobjBusinessLogic.ScriptDetails.GetScript(CInt(mobjBusinessLogic.EMS.GetExchangeId(mstrExchange)), CInt(Constants.General.MKT_EQUITY_VALUE), mstrSymbol, mstrSeries)

            If objSecurity Is Nothing Then
                MessageBox.Show("Select valid symbol", "Script Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.cboMarket.Focus()
            Else
                RaiseEvent OnValidation(objSecurity, mstrExchange)
            End If
        Else
            ' The strike price is converted from its display form. This branch uses the selector's
            ' own exchange and market ids rather than the combo text, and it recomputes the
            ' numeric expiry instead of reading mlngExpiryDate.
            strStrikePrice = Utilities.UtilitiesHelper.UtilityScript.GetActualStrikePrice(Me.ctlContractSelector.DisplayStrikePrice)
            objContract = mobjBusinessLogic.ScriptDetails.GetScript(Me.ctlContractSelector.ExchangeId, _
                            Me.ctlContractSelector.MarketId, _
                            Me.ctlContractSelector.Symbol, _
                            Me.ctlContractSelector.InstrumentName, _
                            mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(Me.ctlContractSelector.ExchangeId, Me.ctlContractSelector.ExpiryDate, CStr(Me.ctlContractSelector.MarketId)), _
                            strStrikePrice, _
                            Me.ctlContractSelector.OptionType)
            ' When the lookup fails, a message is shown, focus returns to the market combo and no
            ' event is raised.
            If objContract Is Nothing Then
                MessageBox.Show("Select valid contarct", "Script Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.cboMarket.Focus()
            Else
                RaiseEvent OnValidation(objContract, mstrExchange)
            End If
        End If
    End Sub

End Class
