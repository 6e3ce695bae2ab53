' Lists contract margins for the chosen exchange and market, fetched from the server by GetData on
' load and on each refresh. It also keeps the symbol, company, series, instrument, expiry and
' option-type pickers in step with the chosen market. Script data comes from the shared
' BusinessLogic object, or from the SQL script helper taken at load when ISLDB was set true. The
' shared BusinessLogic and the four equity symbol and company arrays are read directly by the
' handlers, so they need assigning before the form opens. A market change sets which controls are
' usable and refills their choices, and picking an instrument, company or symbol narrows the other
' pickers in turn.
Imports System.diagnostics
Imports CommonDialog

Public Class frmExchangeSpanMargin

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Parallel name and value arrays for the server request, matched by index. The bound 3 gives
    ''' four slots, but GetData fills only indexes 0 and 1, so the other two stay Nothing.
    ''' </summary>
    Private mstrNameParameters(3) As String
    Private mstrValueParameters(3) As String
    ' Master Symbols and Company names
    Private Shared mobjUtilityScripSQL As Utilities.UtilitiesHelper.UtilityScritSql
    Private mobjSQLConnection As SqlClient.SqlConnection
    ''' <summary>
    ''' Shared, so a value given through the shared setters below is seen by every instance of this
    ''' form.
    ''' </summary>
    Public Shared mobjBusinessLogic As Utilities.BusinessLogic
    Public Shared mobjBSE_EQ_Symbols() As String
    Public Shared mobjNSE_EQ_Symbols() As String
    Public Shared mobjBSE_EQ_CompanyNames() As String
    Public Shared mobjNSE_EQ_CompanyNames() As String
    ''' <summary>
    ''' Chooses the script-data source in every handler: False reads through
    ''' mobjBusinessLogic.ScriptDetails, True through mobjUtilityScripSQL.
    ''' </summary>
    Private mblnIsLDB As Boolean

#End Region

    Private Sub frmExchangeSpanMargin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ISLDB must be set before the form loads, because the SQL helper is taken only here. It is
        ' taken first, since the market handler below already reads script data through it.
        If mblnIsLDB Then
            mobjUtilityScripSQL = Utilities.UtilitiesHelper.UtilityScritSql.GetInstance
            mobjSQLConnection = Utilities.UtilitiesHelper.UtilityScritSql.MastersConnection
        End If
        Call modMDI.gobjUtilityEMS.FillExchangeCombo(cboExchange, False)
        ' The exchange is selected before the market combo is filled, because the market change
        ' handler reads cboExchange.Text to work out the exchange id.
        cboExchange.SelectedIndex = 0
        Call modMDI.gobjUtilityEMS.FillMarketCombo(cmbMarket, False)
        cmbMarket.SelectedIndex = 0
        ' Runs only after both combos hold a selection, since GetData turns their text into the
        ' request ids.
        GetData()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        Call GetData()

    End Sub

    ''' <summary>
    ''' Sends the exchange and market ids as named parameters with the ListContractMarginUser
    ''' request and reads a pipe-delimited reply. A first field of "1" marks an error whose text is
    ''' in the second field. For example, the reply "1|No data" shows "No data" and leaves the list
    ''' as it was. Any other reply is handed whole to RecordHelper and then to the list control.
    ''' </summary>
    Private Sub GetData()
        Dim strReply As String
        Dim arrData() As String
        Dim objRecordHandler As RecordSplitter.RecordHelper
        mstrNameParameters(0) = "Exchange"
        mstrNameParameters(1) = "Market"
        mstrValueParameters(0) = modMDI.gobjUtilityEMS.GetExchangeId(cboExchange.Text)
        mstrValueParameters(1) = modMDI.gobjUtilityEMS.GetMarketId(cmbMarket.Text)
        strReply = GetDataFromServer("ListContractMarginUser", mstrNameParameters, mstrValueParameters, False, Nothing, False, "")
        arrData = strReply.Split("|"c)
        ' A reply with no pipe still splits into one element, so index 0 always exists here; index
        ' 1 is read only on the error path.
        If arrData(0) = "1" Then
            MyMessage.Show(arrData(1), modMDI.gstrMyTitle, Me.Text, CustomDialogIcons.MsgBoxIcon_Error)
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            objRecordHandler = New RecordSplitter.RecordHelper(strReply)
        End If
        Call ctlInheritedList.SetMessage(objRecordHandler)
    End Sub

    Private Sub cmbMarket_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMarket.SelectedIndexChanged

        Dim pintExchangeId As Integer
        Dim pintMarketId As Integer

        pintExchangeId = modMDI.gobjUtilityEMS.GetExchangeId(cboExchange.Text)
        pintMarketId = modMDI.gobjUtilityEMS.GetMarketId(cmbMarket.Text)

        ' Enabling comes first: for an equity market it clears cboInstType, and the fill step then
        ' loads the equity series. For other markets the fill step clears and reloads cboInstType
        ' itself.
        Call EnableDisableControlsBasedOnMarket(pintExchangeId, pintMarketId)

        Call FillControlsOnMarketChange(pintExchangeId, pintMarketId)

    End Sub

    ''' <summary>
    ''' Equity markets take their symbol and company choices from the preloaded shared arrays: BSE
    ''' uses the BSE arrays and any other exchange uses the NSE ones. Other markets query symbols
    ''' with blank instrument and company filters, so every symbol of that exchange and market is
    ''' offered.
    ''' </summary>
    Private Sub FillControlsOnMarketChange(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        If pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
            If pintExchangeId = Constants.General.EX_BSE_VALUE Then
                txtSymbol.Choices = mobjBSE_EQ_Symbols
                txtCompany.Choices = mobjBSE_EQ_CompanyNames
            Else
                txtSymbol.Choices = mobjNSE_EQ_Symbols
                txtCompany.Choices = mobjNSE_EQ_CompanyNames
            End If
        Else
            If Not mblnIsLDB Then
                txtSymbol.Choices = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(pintExchangeId, pintMarketId, "", "")
            Else
                txtSymbol.Choices = mobjUtilityScripSQL.GetScriptSymbols(pintExchangeId, pintMarketId, "", "")
            End If

        End If

        ' Clearing before AddRange stops repeated market changes from piling up duplicate
        ' instrument names.
        If pintMarketId <> Constants.General.MKT_EQUITY_VALUE Then
            cboInstType.Items.Clear()

            If Not mblnIsLDB Then
                ctlExpiryDate.ExpiryDates = mobjBusinessLogic.ScriptDetails.FetchScriptExpiryDates(pintExchangeId, pintMarketId)
                cboInstType.Items.AddRange(mobjBusinessLogic.ScriptDetails.FetchInstrumentNames(pintExchangeId, pintMarketId, 0))
            Else
                ctlExpiryDate.ExpiryDates = mobjUtilityScripSQL.FetchScriptExpiryDates(pintExchangeId, pintMarketId)
                cboInstType.Items.AddRange(mobjUtilityScripSQL.FetchInstrumentNames(pintExchangeId, pintMarketId, 0))
            End If

            ' This call always goes through mobjBusinessLogic, even when ISLDB is True, so
            ' BusinessLogic must be set in both modes.
            mobjBusinessLogic.EMS.FillOptionTypesBasedOnExchange(cboOptionType, pintExchangeId, cboInstType.Text, True, False)
        Else
            ' BSE equity offers only the EQ series, and any other exchange offers EQ and BE.
            If pintExchangeId = Constants.General.EX_BSE_VALUE Then
                cboSeries.Items.Clear()
                cboSeries.Items.Add("EQ")
            Else
                cboSeries.Items.Clear()
                cboSeries.Items.Add("EQ")
                cboSeries.Items.Add("BE")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The parameters are strings, but callers pass Integer ids, so they are converted implicitly
    ''' before being compared with the market constant. Equity shows the series and company controls
    ''' and disables the derivative ones; any other market does the reverse.
    ''' </summary>
    Private Sub EnableDisableControlsBasedOnMarket(ByVal pstrExchangeId As String, ByVal pstrMarketId As String)

        If pstrMarketId = Constants.General.MKT_EQUITY_VALUE Then
            cboInstType.Items.Clear()
            cboInstType.Enabled = False
            ' Blanking the expiry date stops a date chosen under a derivative market from staying
            ' shown once equity is picked.
            ctlExpiryDate.ExpiryDate = ""
            ctlExpiryDate.Enabled = False
            cboOptionType.Enabled = False
            cboSeries.Enabled = True
            cboSeries.Visible = True
            lblSeries.Visible = True
            lblCompany.Visible = True
            txtCompany.Visible = True
        Else
            cboInstType.Enabled = True
            ctlExpiryDate.Enabled = True
            cboOptionType.Enabled = True
            cboSeries.Enabled = False

            cboSeries.Visible = False
            lblSeries.Visible = False
            lblCompany.Visible = False
            txtCompany.Visible = False
        End If
    End Sub
    Public Shared Property BusinessLogic() As Utilities.BusinessLogic

        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal Value As Utilities.BusinessLogic)
            mobjBusinessLogic = Value
        End Set
    End Property



    ''' <summary>
    ''' Equity symbol and company lists are pushed in from outside through these write-only setters
    ''' and are read only when an equity market is selected.
    ''' </summary>
    Public Shared WriteOnly Property BSE_EQ_Symbols() As String()
        Set(ByVal Value() As String)
            mobjBSE_EQ_Symbols = Value
        End Set
    End Property

    Public Shared WriteOnly Property BSE_EQ_CompanyNames() As String()
        Set(ByVal Value() As String)
            mobjBSE_EQ_CompanyNames = Value
        End Set
    End Property
    Public Shared WriteOnly Property NSE_EQ_Symbols() As String()
        Set(ByVal Value() As String)
            mobjNSE_EQ_Symbols = Value
        End Set
    End Property
    Public Shared WriteOnly Property NSE_EQ_CompanyNames() As String()
        Set(ByVal Value() As String)
            mobjNSE_EQ_CompanyNames = Value
        End Set
    End Property
    ''' <summary>
    ''' Per instance, unlike the shared lists. It is read at load to decide whether the SQL helper
    ''' is taken at all.
    ''' </summary>
    Public WriteOnly Property ISLDB() As Boolean
        Set(ByVal Value As Boolean)
            mblnIsLDB = Value
        End Set
    End Property


    ''' <summary>
    ''' Narrows the symbol choices to the chosen instrument, with a blank company filter, then
    ''' reloads the option types for that instrument.
    ''' </summary>
    Private Sub cboInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboInstType.SelectedIndexChanged
        If Not mblnIsLDB Then
            txtSymbol.Choices = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(CInt(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)), CInt(mobjBusinessLogic.EMS.GetMarketId(cmbMarket.Text)), cboInstType.Text, "")
        Else
            txtSymbol.Choices = mobjUtilityScripSQL.GetScriptSymbols(CInt(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)), CInt(mobjBusinessLogic.EMS.GetMarketId(cmbMarket.Text)), cboInstType.Text, "")
        End If

        mobjBusinessLogic.EMS.FillOptionTypesBasedOnExchange(cboOptionType, mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text), cboInstType.Text, True, False)
    End Sub

    ''' <summary>
    ''' Once the company box is emptied by typing, the company handler is rerun with a blank company
    ''' filter. That sets the symbol to the first symbol returned, if any.
    ''' </summary>
    Private Sub txtCompany_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCompany.KeyUp
        If txtCompany.Text.Trim = "" Then
            txtCompany_SelectedIndexChanged(sender, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Looks up symbols for the typed company and puts the first match into txtSymbol. An empty
    ''' result leaves the symbol text unchanged.
    ''' </summary>
    Private Sub txtCompany_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompany.SelectedIndexChanged
        Dim pintExchangeId As Integer = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
        Dim pintMarketId As Integer = mobjBusinessLogic.EMS.GetMarketId(cmbMarket.Text)
        Dim astrSymbols() As String
        If Not mblnIsLDB Then
            astrSymbols = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(CInt(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)), CInt(mobjBusinessLogic.EMS.GetMarketId(cmbMarket.Text)), "", txtCompany.Text)
        Else
            astrSymbols = mobjUtilityScripSQL.GetScriptSymbols(CInt(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)), CInt(mobjBusinessLogic.EMS.GetMarketId(cmbMarket.Text)), "", txtCompany.Text)
        End If

        If astrSymbols.Length > 0 Then
            txtSymbol.Text = astrSymbols(0)
        End If

    End Sub

    ''' <summary>
    ''' Reloads the expiry dates for the symbol and instrument. For equity it also fills in the
    ''' company name of that symbol.
    ''' </summary>
    Private Sub txtSymbol_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSymbol.SelectedIndexChanged
        Dim pintExchangeId As Integer = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)

        Dim pintMarketId As Integer = mobjBusinessLogic.EMS.GetMarketId(cmbMarket.Text)

        Dim astrNames() As String
        If Not mblnIsLDB Then
            ctlExpiryDate.ExpiryDates = mobjBusinessLogic.ScriptDetails.GetExpiryDates(pintExchangeId, pintMarketId, txtSymbol.Text, cboInstType.Text, False)
            astrNames = mobjBusinessLogic.ScriptDetails.GetScriptCompanyName(pintExchangeId, pintMarketId, txtSymbol.Text)
        Else
            ctlExpiryDate.ExpiryDates = mobjUtilityScripSQL.GetExpiryDates(pintExchangeId, pintMarketId, txtSymbol.Text, cboInstType.Text, False)
            astrNames = mobjUtilityScripSQL.GetScriptCompanyName(pintExchangeId, pintMarketId, txtSymbol.Text)
        End If

        If pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
            ' Searches the call stack for the company handler's name. When that handler is running
            ' further up, as when it set txtSymbol.Text, the company box is left alone, so the two
            ' handlers do not keep setting each other.
            Dim strTrace As New StackTrace
            If strTrace.ToString.Trim.IndexOf("txtCompany_SelectedIndexChanged") = -1 Then
                ' Only the first name is used, and a Nothing or empty result keeps the current
                ' company text.
                If Not astrNames Is Nothing AndAlso astrNames.Length > 0 Then
                    txtCompany.Text = astrNames(0)
                End If
            End If
        End If
    End Sub
End Class
