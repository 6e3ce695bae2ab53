' Provides a search dialog that finds equity securities or derivative contracts for a chosen
' exchange and market, and hands the rows the user picks back to its caller through events.
' RefreshForm or FindScrip builds a SQL query on the UI thread with GetSecurities or GetContracts,
' and FillListViewHeaders resets a shared string buffer with a header block. A BackgroundWorker
' then runs the query and appends pipe-separated, tilde-terminated records to that buffer, and
' RunWorkerCompleted hands the buffer to RecordSplitter.RecordHelper to fill the list view.
' Queries go to a local SQLite file, or to a SqlClient connection when the ISLDB flag is set
' before the form loads. Every close request only hides the form, so one instance is reused across
' searches.
Imports Constants
Imports Constants.General
Imports Utilities
Imports Utilities.UtilitiesHelper
Imports CommonDialog
Imports System.Text
Imports Finisar.SQLite
Imports System.ComponentModel

Partial Public Class frmSearchContracts

#Region "Public Events"
    ''' <summary>
    ''' Both this event and SelectionFinishedOnInterface are always raised together with the same
    ''' arguments. An Add with a non-empty result raises them with the selection, and a close raises
    ''' them with a Nothing collection. Because Add ends by closing the form, listeners receive the
    ''' selection first and then a second pair carrying Nothing.
    ''' </summary>
    Public Delegate Sub SelectionDone(ByVal sender As Object, ByVal e As ISearchEventArgs)
    Public Event SelectionFinished As SelectionDone
    Public Event SelectionFinishedOnInterface(ByVal sender As Object, ByVal e As ISearchEventArgs)
#End Region

#Region "Public Class Level Variables"
    ''' <summary>
    ''' Shared by all instances, and nearly every handler reaches EMS or ScriptDetails through it,
    ''' so it must be assigned through the BusinessLogic property before the first form loads.
    ''' </summary>
    Public Shared mobjBusinessLogic As Utilities.BusinessLogic
    ''' <summary>
    ''' Fetched in Load only when the ISLDB flag is set, and every SqlClient branch of a lookup goes
    ''' through it. Being Shared, a later instance in SQLite mode leaves it as it was.
    ''' </summary>
    Private Shared mobjUtilityScripSQL As UtilityScritSql

    Private mintUserId As Integer
    ''' <summary>
    ''' Set by RefreshForm from the combo text or by the ExchangeId property. DoWork reads this
    ''' field and mintMarketID on the worker thread to choose a reader, so both must keep the ids
    ''' the query was built for until the search completes.
    ''' </summary>
    Private mintExchangeID As Integer
    Private mintMarketID As Integer

    ''' <summary>
    ''' Holds the contracts picked on Add. AddToSelectedContracts replaces it with a new collection
    ''' on each Add, and it is cleared after the selection events are raised.
    ''' </summary>
    Private mobjContracts As New ScriptCollection
    ''' <summary>
    ''' Holds the securities picked on Add. Unlike the contracts collection, it is appended to
    ''' rather than replaced, and it is emptied only after the selection events are raised.
    ''' </summary>
    Private mobjSecurities As New ScriptCollection
    Private mobjRecordHelper As RecordSplitter.RecordHelper
    Public mstrExpiryDates() As String
    Public mstrLongExpiryDates() As String

    ''' <summary>
    ''' The form never inspects this value. It is passed unchanged, together with
    ''' mstrReceiveFunctionName, into every SearchEventArgs the form raises.
    ''' </summary>
    Private mobjCaller As Object

    ''' <summary>
    ''' A single SQLite connection shared by all instances. ConnectToSQLLite creates and opens it
    ''' lazily and sets it back to Nothing when opening fails; DisConnectSQLLite closes it for every
    ''' instance at once.
    ''' </summary>
    Public Shared mobjSQLLiteCon As SQLiteConnection

    ''' <summary>
    ''' Taken from UtilityScritSql.MastersConnection in Load when ISLDB is set. The SqlClient
    ''' readers open it when it is closed, and no method here closes it.
    ''' </summary>
    Private mobjSQLConnection As SqlClient.SqlConnection
    ''' <summary>
    ''' Chooses the data source for every query and lookup. False uses the SQLite file and
    ''' ScriptDetails; True uses the SqlClient connection and UtilityScritSql. Load reads it first,
    ''' so it must be set beforehand.
    ''' </summary>
    Private mblnIsLDB As Boolean

    'Class Level variables holing the Symbols and Companies Info of the entire BSE/NSE 
    'Symbol Universe
    Public Shared mobjBSE_EQ_Symbols() As String
    Public Shared mobjNSE_EQ_Symbols() As String
    Public Shared mobjBSE_EQ_CompanyNames() As String
    Public Shared mobjNSE_EQ_CompanyNames() As String
#End Region

#Region "Private Enums"
    Private Enum Contracts
        Id
        Token
        Symbol
        SecurityId
        ExchangeId
        MarketId
        InstrumentName
        ExpiryDate
        DisplayExpiryDate
        Name
        ExcerciseStartDate
        ExcerciseEndDate
        StrikePrice
        OptionType
        BoardLotQuantity
        TickSize
        Position
        PQFactor
        TradingUnit
    End Enum
    Private Enum Securities
        Id
        Symbol
        Series
        CompanyName
        BSEToken
        NSEToken
        BSEBoardLotQuantity
        NSEBoardLotQuantity
        BSETickSize
        NSETickSize
        BSEScriptId
        BSEScriptName
        BSEGroupName
    End Enum
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Declarations"

    ''' <summary>
    ''' Runs the search query off the UI thread. Load replaces this field-initialized instance with
    ''' a new one and attaches the handlers to it. Both search methods call RunWorkerAsync on it,
    ''' and that call throws if a run is still in progress.
    ''' </summary>
    Private mobjScriptMasterBW As New BackgroundWorker


    ''' <summary>
    ''' Accumulates the list view payload. FillListViewHeaders replaces it with a header block, and
    ''' the worker appends one record per row, with fields separated by | and each record closed by
    ''' ~. RunWorkerCompleted then strips the last ~ and parses the buffer. It is written on the
    ''' worker thread and read on the UI thread, so nothing else may touch it while the worker runs.
    ''' </summary>
    Private lstrStringBuilder As StringBuilder
    ''' <summary>
    ''' True while a search started by Refresh is running. RunWorkerCompleted also reads it to
    ''' decide whether to select the first row and make Add the accept button.
    ''' </summary>
    Private mblnsearchincomplete As Boolean
    Private mstrReceiveFunctionName As String
    ''' <summary>
    ''' Holds an exception caught on the worker thread by the reader methods. RunWorkerCompleted
    ''' shows its message once and then resets it to Nothing.
    ''' </summary>
    Private mobjSearchError As Exception

#End Region

#Region "Shared Properties"

    ''' <summary>
    ''' These four write-only setters supply the equity symbol and company lists.
    ''' FillControlsOnMarketChange reads them only for the equity market: it uses the BSE pair when
    ''' the exchange is EX_BSE_VALUE and the NSE pair for any other exchange. Being Shared, one
    ''' assignment serves every instance.
    ''' </summary>
    Public Shared WriteOnly Property BSE_EQ_Symbols() As String()
        Set(ByVal Value As String())
            mobjBSE_EQ_Symbols = Value
        End Set
    End Property

    Public Shared WriteOnly Property BSE_EQ_CompanyNames() As String()
        Set(ByVal Value As String())
            mobjBSE_EQ_CompanyNames = Value
        End Set
    End Property

    Public Shared WriteOnly Property NSE_EQ_Symbols() As String()
        Set(ByVal Value As String())
            mobjNSE_EQ_Symbols = Value
        End Set
    End Property

    Public Shared WriteOnly Property NSE_EQ_CompanyNames() As String()
        Set(ByVal Value As String())
            mobjNSE_EQ_CompanyNames = Value
        End Set
    End Property

    Public Shared Property BusinessLogic() As Utilities.BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal Value As Utilities.BusinessLogic)
            mobjBusinessLogic = Value
        End Set
    End Property

#End Region

#Region "Load"
    ''' <summary>
    ''' Fills the exchange and market combos, makes Enter run Refresh, and prepares the worker. The
    ''' LDB objects are fetched before PopulateGroupNames because its SqlClient branch uses
    ''' mobjSQLConnection, which stays Nothing until the block above it runs.
    ''' </summary>
    Private Sub frmSearchContracts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mobjBusinessLogic.EMS.FillExchangeCombo(cboExchange, False)
        mobjBusinessLogic.EMS.FillMarketCombo(cboMarket, False)
        Me.AcceptButton = btnRefresh
        txtSymbol.Text = ""
        ' Load discards the field-initialized worker, so the handlers attached below are the only
        ' ones on the instance that searches use.
        mobjScriptMasterBW = New BackgroundWorker
        mobjScriptMasterBW.WorkerReportsProgress = True
        AddHandler mobjScriptMasterBW.DoWork, AddressOf mobjScriptMasterBW_dowork
        AddHandler mobjScriptMasterBW.ProgressChanged, AddressOf mobjScriptMasterBW_ProgressChanged
        AddHandler mobjScriptMasterBW.RunWorkerCompleted, AddressOf mobjScriptMasterBW_RunWorkerCompleted
        cboExchange.Focus()

        If mblnIsLDB = True Then
            mobjUtilityScripSQL = UtilityScritSql.GetInstance
            mobjSQLConnection = UtilitiesHelper.UtilityScritSql.MastersConnection
        End If
        PopulateGroupNames()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Cancels every close request, including the Close at the end of Add, and routes it through
    ''' btnClose instead. btnClose raises the cancel events and hides the form, so the instance
    ''' survives to be shown again.
    ''' </summary>
    Private Sub frmSearchContracts_Closing(ByVal sender As Object, _
                                           ByVal e As System.ComponentModel.CancelEventArgs) _
                                           Handles MyBase.Closing
        btnClose.PerformClick()
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Loads the pick lists for a new exchange and market. For equity, the symbol and company
    ''' choices come from the shared arrays. For other markets, the symbols, expiry dates and
    ''' instrument names come from ScriptDetails or, in LDB mode, UtilityScritSql. The option types
    ''' are filled afterwards because FillOptionTypesBasedOnExchange takes the instrument text.
    ''' </summary>
    Private Sub FillControlsOnMarketChange(ByVal pintExchangeId As Integer, _
                                            ByVal pintMarketId As Integer)
        If pintMarketId = MKT_EQUITY_VALUE Then
            If pintExchangeId = EX_BSE_VALUE Then

                txtSymbol.ChoiceswithBlank = mobjBSE_EQ_Symbols
                txtCompany.ChoiceswithBlank = mobjBSE_EQ_CompanyNames
            Else
                txtSymbol.ChoiceswithBlank = mobjNSE_EQ_Symbols
                txtCompany.ChoiceswithBlank = mobjNSE_EQ_CompanyNames

            End If
        Else
            ' The two empty strings ask for symbols with no instrument or company filter.
            ' cboInstType_SelectedIndexChanged repeats the call with the instrument text once an
            ' instrument is chosen.
            If Not mblnIsLDB Then
                txtSymbol.ChoiceswithBlank = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(pintExchangeId, _
                                                               pintMarketId, _
                                                               "", "")
            Else
                txtSymbol.ChoiceswithBlank = mobjUtilityScripSQL.GetScriptSymbols(pintExchangeId, _
                                                              pintMarketId, _
                                                              "", "")
            End If
        End If
        If pintMarketId <> MKT_EQUITY_VALUE Then
            ' Cleared first so that instrument names from the previous exchange or market don't
            ' stay in the list when AddRange adds the new ones.
            cboInstType.Items.Clear()
            If Not mblnIsLDB Then
                ctlExpiryDate.ExpiryDates = mobjBusinessLogic.ScriptDetails.FetchScriptExpiryDates(pintExchangeId, _
                                                                pintMarketId)
                cboInstType.Items.AddRange(mobjBusinessLogic.ScriptDetails.FetchInstrumentNames(pintExchangeId, _
                                                                pintMarketId, 0))
            Else
                ctlExpiryDate.ExpiryDates = mobjUtilityScripSQL.FetchScriptExpiryDates(pintExchangeId, _
                                                               pintMarketId)
                cboInstType.Items.AddRange(mobjUtilityScripSQL.FetchInstrumentNames(pintExchangeId, _
                                                               pintMarketId, 0))
            End If


            mobjBusinessLogic.EMS.FillOptionTypesBasedOnExchange(cboOptionType, pintExchangeId, cboInstType.Text, True, False)
        Else
            ' EX_BSE_VALUE offers only the EQ series, and any other exchange gets EQ and BE.
            ' Clearing first keeps the list from growing on each market change.
            If pintExchangeId = EX_BSE_VALUE Then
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
    ''' For equity, this enables the series and company controls (and, for BSE, the group name) and
    ''' disables the derivative filters; for any other market it does the reverse. In equity mode it
    ''' also clears the instrument list and the expiry date so they don't carry over.
    ''' cboMarket_SelectedIndexChanged calls it before FillControlsOnMarketChange.
    ''' </summary>
    Private Sub EnableDisableControlsBasedOnMarket(ByVal pstrExchangeId As String, _
                                                    ByVal pstrMarketId As String)
        If pstrMarketId = MKT_EQUITY_VALUE Then
            cboInstType.Items.Clear()
            cboInstType.Enabled = False
            ctlExpiryDate.ExpiryDate = ""
            ctlExpiryDate.Enabled = False
            cboOptionType.Enabled = False

            cboSeries.Enabled = True
            cboSeries.Visible = True
            lblSeries.Visible = True
            lblCompany.Visible = True
            txtCompany.Visible = True
            ' The group combo is shown only for BSE. A hidden combo still keeps its text, and
            ' RefreshForm passes that text to the equity search.
            If pstrExchangeId = EX_BSE_VALUE Then
                lblGroupName.Visible = True
                cboGroupName.Enabled = True
                cboGroupName.Visible = True

            Else
                lblGroupName.Visible = False
                cboGroupName.Visible = False
                cboGroupName.Enabled = False
            End If

        Else
            cboInstType.Enabled = True
            ctlExpiryDate.Enabled = True
            cboOptionType.Enabled = True


            cboSeries.Enabled = False
            cboSeries.Visible = False
            lblSeries.Visible = False
            lblGroupName.Visible = False
            cboGroupName.Visible = False
            cboGroupName.Enabled = False
            lblCompany.Visible = False
            txtCompany.Visible = False
        End If


    End Sub
#End Region

#Region " UI Controls' Event Procedures "

    Private Sub btnRefresh_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnRefresh.Click
        RefreshForm()
    End Sub

    ''' <summary>
    ''' Also runs on a double-click in the list. Equity selections go to mobjSecurities and all
    ''' others to mobjContracts, and only a non-empty collection raises the events and closes the
    ''' form. In equity mode, an empty result shows a prompt; in other markets it leaves the form
    ''' open silently.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles btnAdd.Click, _
                                 lvwSearchedContracts.DoubleClick
        If lvwSearchedContracts.SelectedItems.Count > 0 Then

            Me.Cursor = Cursors.WaitCursor


            Dim lobjSearchEventArgs As SearchEventArgs

            Dim loObjSearchEventArgs1 As SearchEventArgs

            ' The mode is picked by comparing the market combo's text with MKT_EQUITY, trimmed and
            ' upper-cased on both sides, so "equity " and "EQUITY" choose the same branch.
            If cboMarket.Text.Trim.ToUpper = MKT_EQUITY.Trim.ToUpper Then
                AddToSelectedSecurities()
                If mobjSecurities.Count > 0 Then
                    lobjSearchEventArgs = New SearchEventArgs(mobjSecurities, mobjCaller, mstrReceiveFunctionName)
                    ' The events are raised before Clear so that handlers see the filled
                    ' collection while they run.
                    RaiseEvent SelectionFinished(Me, lobjSearchEventArgs)
                    RaiseEvent SelectionFinishedOnInterface(Me, lobjSearchEventArgs)
                    mobjSecurities.Clear()
                    ' This Close goes through frmSearchContracts_Closing, which cancels it and
                    ' clicks btnClose. Listeners therefore receive a second pair of events
                    ' carrying Nothing right after this selection.
                    Me.Close()
                Else : MyMessage.Show("Select a Security", , GUI.Constants.MY_TITLE, CustomDialogIcons.Tick)
                End If
            Else
                AddToSelectedContracts()
                If mobjContracts.Count > 0 Then
                    loObjSearchEventArgs1 = New SearchEventArgs(mobjContracts, mobjCaller, mstrReceiveFunctionName)
                    RaiseEvent SelectionFinished(Me, loObjSearchEventArgs1)
                    RaiseEvent SelectionFinishedOnInterface(Me, loObjSearchEventArgs1)
                    mobjContracts.Clear()
                    Me.Close()
                End If

            End If
            Me.Cursor = Cursors.Default
            txtSymbol.Text = ""
        Else : MyMessage.Show("Please Select a Contract Or Security To Add", , GUI.Constants.MY_TITLE, CustomDialogIcons.Tick)
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                               Handles btnClear.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Raises both events with a Nothing collection to report that no selection was made, clears
    ''' the name filter, and hides the form rather than closing it so the instance can be reused.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                               Handles btnClose.Click
        Dim lobjSearchEventArgs As New SearchEventArgs(Nothing, mobjCaller, mstrReceiveFunctionName)
        RaiseEvent SelectionFinished(Me, lobjSearchEventArgs)
        RaiseEvent SelectionFinishedOnInterface(Me, lobjSearchEventArgs)
        txtname.Text = ""
        Me.Hide()
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles cboExchange.SelectedIndexChanged

        ' EMS refills the market combo for the new exchange; the control states and pick lists are
        ' reset in cboMarket_SelectedIndexChanged, not here.
        mobjBusinessLogic.EMS.OnExchangesChanged(cboExchange, cboMarket, Nothing, False, Nothing)

    End Sub

    ''' <summary>
    ''' The ids are looked up from the combo texts. Controls are shown or hidden before their lists
    ''' are filled, and the name filter is cleared so it doesn't carry into the new market's search.
    ''' </summary>
    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles cboMarket.SelectedIndexChanged
        Dim lintExchangeId As Integer = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
        Dim lintMarketId As Integer = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)
        EnableDisableControlsBasedOnMarket(lintExchangeId, _
                                            lintMarketId)
        FillControlsOnMarketChange(lintExchangeId, _
                                    lintMarketId)

        txtname.Text = ""

    End Sub

    ''' <summary>
    ''' Starts an equity search. It resets the list view and buffer with the security header, builds
    ''' the query on the UI thread, and passes the query to the worker as its argument. It has no
    ''' handler of its own, so RefreshForm's handler resets the busy flag if building or starting
    ''' fails.
    ''' </summary>
    Private Sub SearchSecurities(ByVal pintExchangeID As Integer, _
                                  ByVal pintMarketID As Integer, _
                                  ByVal pstrSymbol As String, _
                                  ByVal pstrSeries As String, _
                                  Optional ByVal pstrBSEGroupName As String = "", _
                                  Optional ByVal pstrCompanyName As String = "")
        Me.Cursor = Cursors.WaitCursor
        FillListViewHeaders(pintExchangeID, pintMarketID)
        ' Pumps pending messages so the cleared list and the wait cursor are painted before the
        ' query is built. A Refresh click processed here is ignored because mblnsearchincomplete
        ' is already set.
        If GetInputState() <> 0 Then Application.DoEvents()

        Dim lstrSecuritiesQuery As String
        lstrSecuritiesQuery = GetSecurities(pintExchangeID, pstrSymbol, pstrSeries, pstrBSEGroupName, pstrCompanyName)
        mobjScriptMasterBW.RunWorkerAsync(lstrSecuritiesQuery)
    End Sub
    ''' <summary>
    ''' Starts a derivative search the same way as SearchSecurities, but only when both ids are
    ''' positive. Its own handler resets the cursor and the busy flag only if the worker never
    ''' started, then shows the error.
    ''' </summary>
    Private Sub SearchContract(ByVal pintExchangeID As Integer, _
                                 ByVal pintMarketId As Integer, _
                                 ByVal pstrInstrumentType As String, _
                                 ByVal pstrOptionType As String, _
                                 ByVal pstrExpiryDate As String, _
                                 ByVal pstrSymbol As String)
        Try
            Me.Cursor = Cursors.WaitCursor
            If pintExchangeID > 0 AndAlso pintMarketId > 0 Then

                FillListViewHeaders(pintExchangeID, pintMarketId)
                If GetInputState() <> 0 Then Application.DoEvents()
                Dim lstrContractsQuery As String
                lstrContractsQuery = GetContracts(pintExchangeID, _
                                                      pintMarketId, _
                                                      pstrInstrumentType, _
                                                      pstrOptionType, _
                                                      pstrExpiryDate, _
                                                      pstrSymbol)
                mobjScriptMasterBW.RunWorkerAsync(lstrContractsQuery)
            End If

        Catch ex As Exception
            If Not mobjScriptMasterBW.IsBusy Then
                Me.Cursor = Cursors.Default
                mblnsearchincomplete = False
            End If
            MyMessage.Show(ex.Message, , GUI.Constants.MY_TITLE, CustomDialogIcons.Alert)
        End Try


    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example,
    ''' O'NEIL becomes 'O''NEIL'. Nothing is returned unchanged, and the &amp; concatenations below
    ''' then treat it as an empty string. The % and _ characters are left as they are, so they still
    ''' act as LIKE wildcards.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal pstrValue As String) As String
        If pstrValue Is Nothing Then Return pstrValue
        Return pstrValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds the SELECT for derivative contracts. The table and column names come from the
    ''' MyContractFieldName mapping for this exchange and market, so each pair can have its own
    ''' schema. It returns Nothing when there is no mapping or the table doesn't exist. Filters are
    ''' ANDed after WHERE 1=1, so each one can be added without tracking whether it is the first.
    ''' </summary>
    Private Function GetContracts(ByVal pintExchangeID As Integer, _
                              ByVal pintMarketId As String, _
                              ByVal pstrInstType As String, _
                              ByVal pstrOptionType As String, _
                              ByVal pstrExpiryDate As String, _
                              ByVal pstrSymbol As String) As String

        'To Check Existence of the table. Under search scrip if no table exists then nothing is returned

        Dim lblnDoesTableExists As Boolean
        Dim lobjMyContractFieldName As MyContractFieldName
        Dim lstrSqlStringFinal As StringBuilder = New StringBuilder
        Dim lstrSqlSearchCriteria As StringBuilder = New StringBuilder

        ' In SQLite mode the connection is opened here on the UI thread, and
        ' AssignContractToListView, which runs later on the worker thread, reuses it.
        If Not mblnIsLDB Then
            If mobjSQLLiteCon Is Nothing Then
                ConnectToSQLLite()
            End If

            lobjMyContractFieldName = mobjBusinessLogic.ScriptDetails.MyContractFieldNameColl.Item(pintExchangeID, pintMarketId)
            If Not lobjMyContractFieldName Is Nothing Then
                If LocalDbUtility.DoesTableExist(lobjMyContractFieldName.TableName, mobjSQLLiteCon) Then
                    lblnDoesTableExists = True
                End If
            Else
                lblnDoesTableExists = False
            End If
        Else
            lobjMyContractFieldName = mobjUtilityScripSQL.MyContractFieldNameColl.Item(pintExchangeID, pintMarketId)
            If Not lobjMyContractFieldName Is Nothing Then
                If LocalDbUtilitySQL.DoesTableExist(lobjMyContractFieldName.TableName, mobjSQLConnection) Then
                    lblnDoesTableExists = True
                End If
            Else
                lblnDoesTableExists = False
            End If
        End If



        If lblnDoesTableExists Then

            ' Example with instrument FUTSTK, option type XX and symbol AB: SELECT * FROM the
            ' mapped table WHERE 1=1 AND instrument = 'FUTSTK' AND option type IN ( 'XX', '') AND
            ' symbol LIKE 'AB%' order by symbol, expiry, strike price desc. Any empty filter adds
            ' nothing.
            lstrSqlStringFinal.Append("SELECT * FROM  " & lobjMyContractFieldName.TableName & " WHERE 1=1 ")
            If pstrInstType.Trim.Length > 0 AndAlso pstrInstType.Trim <> "" Then

                lstrSqlSearchCriteria.Append(" AND ")
                lstrSqlSearchCriteria.Append(lobjMyContractFieldName.InstrumentName)
                lstrSqlSearchCriteria.Append("  = '" & EscapeSqlValue(pstrInstType) & "' ")

            End If
            If pstrOptionType.Trim.Length > 0 AndAlso pstrOptionType.Trim <> "" Then
                lstrSqlSearchCriteria.Append(" AND ")
                lstrSqlSearchCriteria.Append(lobjMyContractFieldName.OptionType)
                ' XX matches rows stored with XX and also rows whose option type is empty; any
                ' other value must match exactly.
                If pstrOptionType.Trim.ToUpper = "XX" Then
                    lstrSqlSearchCriteria.Append("  IN ( '" & EscapeSqlValue(pstrOptionType) & "', '') ")
                Else : lstrSqlSearchCriteria.Append("  = '" & EscapeSqlValue(pstrOptionType) & "' ")

                End If
            End If

            If pstrExpiryDate.Trim.Length > 0 AndAlso pstrExpiryDate.Trim <> "" Then
                lstrSqlSearchCriteria.Append(" AND ")
                lstrSqlSearchCriteria.Append(lobjMyContractFieldName.ExpiryDate)
                ' The short expiry text is converted to the stored long form and appended without
                ' quotes, so the column is compared with that value exactly as it is returned.
                If Not mblnIsLDB Then
                    lstrSqlSearchCriteria.Append(" = " & mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(pintExchangeID, pstrExpiryDate.Trim, pintMarketId))
                Else
                    lstrSqlSearchCriteria.Append(" = " & mobjUtilityScripSQL.GetLongExpiryDateForScript(pintExchangeID, pstrExpiryDate.Trim, pintMarketId))
                End If

            End If
            ' The name box takes precedence over the symbol argument. When it has text the symbol
            ' is ignored, and either one is a prefix match, so AB finds ABC and ABD.
            If txtname.Text.Trim.Length > 0 AndAlso txtname.Text <> "" Then
                lstrSqlSearchCriteria.Append(" AND ")
                lstrSqlSearchCriteria.Append(lobjMyContractFieldName.Symbol)
                lstrSqlSearchCriteria.Append("  LIKE '" & EscapeSqlValue(txtname.Text.Trim) & "%' ")

            ElseIf pstrSymbol.Trim.Length > 0 AndAlso pstrSymbol.Trim <> "" Then
                lstrSqlSearchCriteria.Append(" AND ")
                lstrSqlSearchCriteria.Append(lobjMyContractFieldName.Symbol)
                lstrSqlSearchCriteria.Append("  LIKE '" & EscapeSqlValue(pstrSymbol) & "%' ")
            End If
            lstrSqlStringFinal.Append(lstrSqlSearchCriteria)
            ' Rows come out grouped by symbol, then by expiry, then by strike price in descending
            ' order. The mapped Symbol, ExpiryDate and StrikePrice columns must exist even when no
            ' filter used them.
            lstrSqlStringFinal.Append(" order by  " & lobjMyContractFieldName.Symbol & " , " & lobjMyContractFieldName.ExpiryDate & " , " & lobjMyContractFieldName.StrikePrice & " desc")
            Return lstrSqlStringFinal.ToString
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the SELECT over the Securities table for equity. Symbol (or the name box, which takes
    ''' precedence), company, series and group are prefix LIKE filters. BSE and NSE each add a
    ''' condition that their own code column is not -1. A symbol is also tried against BscScripCode,
    ''' joined by OR inside the symbol's parentheses. Returns Nothing when the table is missing or
    ''' building throws.
    ''' </summary>
    Private Function GetSecurities(ByVal pintExchangeID As Integer, _
                                   ByVal pstrSymbol As String, _
                                   ByVal pstrSeries As String, _
                                   Optional ByVal pstrBSEGroupName As String = "", _
                                   Optional ByVal pstrCompanyName As String = "") As String
        'To Check Existence of the table. Under search scrip if no table exists then nothing is returned

        Dim lstrSqlSearchCriteria As New StringBuilder
        Dim lstrSqlStringFinal As New StringBuilder
        Dim lblnDoesTableExists As Boolean
        Dim lintSymbolEnd As Integer
        ' AssignSecuritiesToListView only reopens a closed connection and never creates one, so
        ' this call must run before the worker starts.
        If Not mblnIsLDB Then
            If mobjSQLLiteCon Is Nothing Then
                ConnectToSQLLite()
            End If
            If LocalDbUtility.DoesTableExist("Securities", mobjSQLLiteCon) Then
                lblnDoesTableExists = True
            End If
        Else
            If LocalDbUtilitySQL.DoesTableExist("Securities", mobjSQLConnection) Then
                lblnDoesTableExists = True
            End If
        End If


        Try
            If lblnDoesTableExists Then

                lstrSqlStringFinal.Append("SELECT * FROM Securities  ")

                ' Because the criteria always begin with this text, every trimmed-length check
                ' below is true, and each new condition is prefixed with AND.
                lstrSqlSearchCriteria.Append(" WHERE 1=1 ")

                ' Name-box path: the symbol column must start with the typed text. The company and
                ' symbol arguments aren't used as filters in this branch.
                If txtname.Text.Length > 0 Then

                    If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                        lstrSqlSearchCriteria.Append(" AND ")
                    End If

                    lstrSqlSearchCriteria.Append(" ( ")
                    lstrSqlSearchCriteria.Append(SecurityBean.f_Symbol & " LIKE '" & EscapeSqlValue(txtname.Text) & "%'")

                    If pstrBSEGroupName.Trim.Length > 0 Then
                        If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                            lstrSqlSearchCriteria.Append(" AND ")
                        End If

                        lstrSqlSearchCriteria.Append(BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                    End If
                    ' Marks the position just before the closing parenthesis, where the
                    ' BscScripCode alternative is inserted later. It is set whenever a symbol or
                    ' name clause is written, so it always has a value by the time the OR block
                    ' below needs it.
                    lintSymbolEnd = lstrSqlSearchCriteria.Length
                    lstrSqlSearchCriteria.Append(" ) ")

                Else

                    ' Company and symbol each get their own parenthesised group, so when both are
                    ' given a row must match both.
                    If pstrCompanyName.Trim.Length > 0 Then
                        If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                            lstrSqlSearchCriteria.Append(" AND ")
                        End If
                        lstrSqlSearchCriteria.Append(" ( ")
                        lstrSqlSearchCriteria.Append(SecurityBean.f_CompanyName & " LIKE '" & EscapeSqlValue(pstrCompanyName) & "%'")

                        ' The group filter is repeated inside each parenthesised group and again
                        ' in the BSE block, so one group name can appear several times in the
                        ' WHERE clause. The copies are identical ANDed conditions and don't change
                        ' which rows match.
                        If pstrBSEGroupName.Trim.Length > 0 Then
                            If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                                lstrSqlSearchCriteria.Append(" AND ")
                            End If

                            lstrSqlSearchCriteria.Append(BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                        End If

                        lstrSqlSearchCriteria.Append(" ) ")
                    End If

                    If pstrSymbol.Trim.Length > 0 Then
                        If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                            lstrSqlSearchCriteria.Append(" AND ")
                        End If
                        lstrSqlSearchCriteria.Append(" ( ")
                        lstrSqlSearchCriteria.Append(SecurityBean.f_Symbol & " LIKE '" & EscapeSqlValue(pstrSymbol) & "%'")

                        If pstrBSEGroupName.Trim.Length > 0 Then
                            If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                                lstrSqlSearchCriteria.Append(" AND ")
                            End If

                            lstrSqlSearchCriteria.Append(BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                        End If

                        lintSymbolEnd = lstrSqlSearchCriteria.Length
                        lstrSqlSearchCriteria.Append(" ) ")

                    End If
                End If

                ' Series is a prefix match, so EQ also matches any series that begins with EQ.
                If pstrSeries.Trim.Length > 0 Then
                    If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                        lstrSqlSearchCriteria.Append(" AND ")
                    End If
                    lstrSqlSearchCriteria.Append(SecurityBean.f_Series & " LIKE '" & EscapeSqlValue(pstrSeries) & "%'")
                End If

                ' An exchange id of 0, or any id other than BSE or NSE, adds no exchange
                ' condition.
                If pintExchangeID <> 0 Then
                    If pintExchangeID = EX_BSE_VALUE Then
                        If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                            lstrSqlSearchCriteria.Append(" AND ")
                        End If
                        lstrSqlSearchCriteria.Append(SearchConstants.PARAMSCRIPTCODE & " <> -1 ")

                        If pstrBSEGroupName.Trim.Length > 0 Then
                            If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                                lstrSqlSearchCriteria.Append(" AND ")
                            End If

                            lstrSqlSearchCriteria.Append(BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                        End If
                    ElseIf pintExchangeID = EX_NSE_VALUE Then
                        If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                            lstrSqlSearchCriteria.Append(" AND ")
                        End If
                        lstrSqlSearchCriteria.Append(NSESecurityBean.f_Token & " <> -1 ")
                    End If

                End If

                ' This group is joined with OR inside the parentheses of the symbol (or name)
                ' condition, so a row whose BscScripCode starts with the symbol must still meet the
                ' series, group and exchange conditions.
                If pstrSymbol.Trim.Length > 0 Then
                    ' Worked example with symbol AB, series EQ and NSE: the criteria reads WHERE
                    ' 1=1 AND ( symbol LIKE 'AB%' ) AND series LIKE 'EQ%' AND token <> -1, with
                    ' lintSymbolEnd just after 'AB%'. The tail from that point is cut off, OR (
                    ' BscScripCode LIKE 'AB%' ) is appended, and the tail is restored, giving (
                    ' symbol LIKE 'AB%' OR ( BscScripCode LIKE 'AB%' ) ) AND series LIKE 'EQ%' AND
                    ' token <> -1.
                    Dim lstrAfterSymbol As String = lstrSqlSearchCriteria.ToString(lintSymbolEnd, lstrSqlSearchCriteria.Length - lintSymbolEnd)
                    lstrSqlSearchCriteria.Length = lintSymbolEnd
                    If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                        lstrSqlSearchCriteria.Append(" OR ")
                    End If
                    lstrSqlSearchCriteria.Append(" ( ")
                    lstrSqlSearchCriteria.Append(" BscScripCode LIKE '" & EscapeSqlValue(pstrSymbol) & "%' ")

                    If pstrBSEGroupName.Trim.Length > 0 Then
                        If lstrSqlSearchCriteria.ToString.Trim.Length > 0 Then
                            lstrSqlSearchCriteria.Append(" AND ")
                        End If

                        lstrSqlSearchCriteria.Append(BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                    End If

                    lstrSqlSearchCriteria.Append(" ) ")
                    lstrSqlSearchCriteria.Append(lstrAfterSymbol)
                End If
                lstrSqlStringFinal.Append(lstrSqlSearchCriteria)

                Return lstrSqlStringFinal.ToString
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' A failure while building is only traced, and the method falls through to return
            ' Nothing.
            Trace.WriteLine("Error while building query for fetching Securities.")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs on the worker thread. It executes the contract query and appends one record per row in
    ''' the order of the nine contract columns: Id, Token, Instrument Name, Symbol, Name, Expiry
    ''' Date, Strike Price, Option Type, Series. A null becomes an empty field, so every record
    ''' keeps nine fields. Errors are stored rather than thrown, so RunWorkerCompleted shows them
    ''' and still loads the rows read before the failure.
    ''' </summary>
    Private Sub AssignContractToListView(ByVal pintExchangeID As Integer, _
                                           ByVal pstrQuery As String, _
                                           ByVal pintMarketId As Integer)
        If Not mblnIsLDB Then

            Dim lsqlcmd As SQLiteCommand
            Dim lsqlreader As SQLiteDataReader = Nothing
            Try
                If mobjSQLLiteCon Is Nothing Then
                    ConnectToSQLLite()

                End If

                lsqlcmd = New SQLiteCommand
                lsqlcmd.Connection = mobjSQLLiteCon
                lsqlcmd.CommandText = pstrQuery.Trim
                lsqlreader = lsqlcmd.ExecuteReader
                ' The reader's column names come from the same mapping GetContracts used, so the
                ' query and the reader agree on the schema.
                Dim lobjMyContractFieldName As MyContractFieldName = mobjBusinessLogic.ScriptDetails.MyContractFieldNameColl.Item(pintExchangeID, pintMarketId)

                While lsqlreader.Read
                    lstrStringBuilder.Append(lsqlreader.Item(lobjMyContractFieldName.Id))
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Token)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Token))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.InstrumentName)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.InstrumentName))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Symbol)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Symbol))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")

                    ' A mapped name of "0" is treated as no column: the field is written empty and
                    ' the row isn't read for it.
                    If lobjMyContractFieldName.Name <> "0" Then
                        If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Name)) Then
                            lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Name))
                        Else
                            lstrStringBuilder.Append("")
                        End If
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.DisplayExpiryDate)) Then
                        ' The stored display expiry is formatted by
                        ' UtilityScript.GetFormatedExpiryDate; the SqlClient branch uses the
                        ' UtilityScritSql version.
                        lstrStringBuilder.Append(UtilityScript.GetFormatedExpiryDate(CType(lsqlreader(lobjMyContractFieldName.DisplayExpiryDate), String)))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.StrikePrice)) Then
                        ' The stored strike is divided by 100 for display, so 245050 shows as
                        ' 2450.5.
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.StrikePrice) / 100)
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.OptionType)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.OptionType))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If lobjMyContractFieldName.Series <> "0" Then
                        If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Series)) Then

                            lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Series))
                        Else
                            lstrStringBuilder.Append("")
                        End If
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    ' The ~ closes the record; RunWorkerCompleted removes the one after the last
                    ' row.
                    lstrStringBuilder.Append("~")
                End While
            Catch ex As Exception
                mobjSearchError = ex
            Finally
                If Not lsqlreader Is Nothing Then
                    lsqlreader.Close()
                    lsqlreader = Nothing
                End If
            End Try
        Else
            ' Same record layout as the SQLite branch, read through the SqlClient connection and
            ' the UtilityScritSql mapping. The two branches must change together so that both
            ' produce nine fields per record.
            Dim lsqlcmd As SqlClient.SqlCommand
            Dim lsqlreader As SqlClient.SqlDataReader = Nothing
            Try
                lsqlcmd = New SqlClient.SqlCommand
                lsqlcmd.Connection = mobjSQLConnection
                lsqlcmd.CommandText = pstrQuery.Trim
                lsqlreader = lsqlcmd.ExecuteReader
                Dim lobjMyContractFieldName As MyContractFieldName = mobjUtilityScripSQL.MyContractFieldNameColl.Item(pintExchangeID, pintMarketId)

                While lsqlreader.Read
                    lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Id))
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Token)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Token))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.InstrumentName)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.InstrumentName))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Symbol)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Symbol))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")

                    If lobjMyContractFieldName.Name <> "0" Then
                        If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Name)) Then
                            lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Name))
                        Else
                            lstrStringBuilder.Append("")
                        End If
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.DisplayExpiryDate)) Then
                        lstrStringBuilder.Append(UtilityScritSql.GetFormatedExpiryDate(CType(lsqlreader(lobjMyContractFieldName.DisplayExpiryDate), String)))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.StrikePrice)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.StrikePrice) / 100)
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(lobjMyContractFieldName.OptionType)) Then
                        lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.OptionType))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If lobjMyContractFieldName.Series <> "0" Then
                        If Not IsDBNull(lsqlreader(lobjMyContractFieldName.Series)) Then
                            lstrStringBuilder.Append(lsqlreader(lobjMyContractFieldName.Series))
                        Else
                            lstrStringBuilder.Append("")
                        End If
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("~")
                End While

            Catch ex As Exception
                mobjSearchError = ex
            Finally
                If Not lsqlreader Is Nothing Then
                    lsqlreader.Close()
                    lsqlreader = Nothing
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Worker-thread reader for equity. It writes thirteen fields per Securities row, matching the
    ''' security columns from Id through BSEGroupName. BSE values are read by literal column names,
    ''' such as BSCScripCode and BSCBoardLot, and NSE values through NSESecurityBean constants.
    ''' Nulls become empty fields, and errors go to mobjSearchError.
    ''' </summary>
    Private Sub AssignSecuritiesToListView(ByVal pintExchangeId As Integer, _
                                           ByVal pstrQuery As String, _
                                           ByVal pintMarketId As Integer)

        If Not mblnIsLDB Then
            Dim lsqlcmd As SQLiteCommand
            Dim lsqlreader As SQLiteDataReader = Nothing

            Try

                ' Only a closed connection is reopened here; the connection object must already
                ' exist, which GetSecurities ensures on the UI thread before the worker starts.
                If mobjSQLLiteCon.State = ConnectionState.Closed Then
                    mobjSQLLiteCon.Open()
                End If

                lsqlcmd = New SQLiteCommand
                lsqlcmd.Connection = mobjSQLLiteCon
                lsqlcmd.CommandType = CommandType.Text
                lsqlcmd.CommandText = pstrQuery
                lsqlreader = lsqlcmd.ExecuteReader


                While lsqlreader.Read
                    lstrStringBuilder.Append(lsqlreader.Item(SecurityBean.f_Id))
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(SecurityBean.f_Symbol)) Then
                        lstrStringBuilder.Append(lsqlreader(SecurityBean.f_Symbol))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(SecurityBean.f_Series)) Then
                        lstrStringBuilder.Append(lsqlreader(SecurityBean.f_Series))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(SecurityBean.f_CompanyName)) Then
                        lstrStringBuilder.Append(lsqlreader(SecurityBean.f_CompanyName))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    ' The fifth field holds BSCScripCode under the BSETOKEN heading, and the sixth
                    ' the NSE token under NSETOKEN, so every row carries both codes whichever
                    ' exchange was searched.
                    If Not IsDBNull(lsqlreader("BSCScripCode")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCScripCode"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(NSESecurityBean.f_Token)) Then
                        lstrStringBuilder.Append(lsqlreader(NSESecurityBean.f_Token))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCBoardLot")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCBoardLot"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(NSESecurityBean.f_BoardLotQuantity)) Then
                        lstrStringBuilder.Append(lsqlreader(NSESecurityBean.f_BoardLotQuantity))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCTickSize")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCTickSize"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(NSESecurityBean.f_TickSize)) Then
                        lstrStringBuilder.Append(lsqlreader(NSESecurityBean.f_TickSize))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCScriptId")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCScriptId"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCScriptName")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCScriptName"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCGroupName")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCGroupName"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("~")
                End While
            Catch ex As Exception
                mobjSearchError = ex
            Finally
                If Not lsqlreader Is Nothing Then
                    lsqlreader.Close()
                    lsqlreader = Nothing
                End If
            End Try
        Else
            Dim lsqlcmd As SqlClient.SqlCommand
            Dim lsqlreader As SqlClient.SqlDataReader = Nothing

            Try
                If mobjSQLConnection.State = System.Data.ConnectionState.Closed Then
                    mobjSQLConnection.Open()
                End If

                lsqlcmd = New SqlClient.SqlCommand
                lsqlcmd.Connection = mobjSQLConnection
                lsqlcmd.CommandType = CommandType.Text
                lsqlcmd.CommandText = pstrQuery
                lsqlreader = lsqlcmd.ExecuteReader


                While lsqlreader.Read
                    lstrStringBuilder.Append(lsqlreader(SecurityBean.f_Id))
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(SecurityBean.f_Symbol)) Then
                        lstrStringBuilder.Append(lsqlreader(SecurityBean.f_Symbol))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(SecurityBean.f_Series)) Then
                        lstrStringBuilder.Append(lsqlreader(SecurityBean.f_Series))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(SecurityBean.f_CompanyName)) Then
                        lstrStringBuilder.Append(lsqlreader(SecurityBean.f_CompanyName))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCScripCode")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCScripCode"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(NSESecurityBean.f_Token)) Then
                        lstrStringBuilder.Append(lsqlreader(NSESecurityBean.f_Token))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCBoardLot")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCBoardLot"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(NSESecurityBean.f_BoardLotQuantity)) Then
                        lstrStringBuilder.Append(lsqlreader(NSESecurityBean.f_BoardLotQuantity))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCTickSize")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCTickSize"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader(NSESecurityBean.f_TickSize)) Then
                        lstrStringBuilder.Append(lsqlreader(NSESecurityBean.f_TickSize))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCScriptId")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCScriptId"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCScriptName")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCScriptName"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("|")
                    If Not IsDBNull(lsqlreader("BSCGroupName")) Then
                        lstrStringBuilder.Append(lsqlreader("BSCGroupName"))
                    Else
                        lstrStringBuilder.Append("")
                    End If
                    lstrStringBuilder.Append("~")
                End While
            Catch ex As Exception
                mobjSearchError = ex
            Finally
                If Not lsqlreader Is Nothing Then
                    lsqlreader.Close()
                    lsqlreader = Nothing
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Clears the list view and starts a new buffer with the header block that RecordHelper reads
    ''' ahead of the data rows: a leading row, the column titles, and three further rows with one
    ''' entry per column. A market id above MKT_EQUITY_VALUE gets the nine contract columns, and any
    ''' other id gets the thirteen security columns. Because the buffer is replaced here, this must
    ''' run before the worker appends records.
    ''' </summary>
    Private Sub FillListViewHeaders(ByVal lintExchangeID As Integer, _
                                     ByVal pintMarketID As Integer)

        lvwSearchedContracts.Clear()
        If pintMarketID > MKT_EQUITY_VALUE Then
            With lvwSearchedContracts

                .Clear()
                .View = View.Details
                .GridLines = True
                .FullRowSelect = True
                .Visible = True
                .Enabled = True

                lstrStringBuilder = New StringBuilder

                lstrStringBuilder.Append("0||1|9~")

                lstrStringBuilder.Append("Id")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Token")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Instrument Name")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Symbol")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Name")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Expiry Date")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Strike Price")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Option Type")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Series")
                lstrStringBuilder.Append("~")

                ' Each of these three rows has nine entries, one per title above. Adding or
                ' removing a column means changing every row here and the fields
                ' AssignContractToListView appends, all together.
                lstrStringBuilder.Append("SRN|SRAO|SLNO|SLAO|SLAO|SLO|SRNO|SLNO|SLNO")
                lstrStringBuilder.Append("~")
                lstrStringBuilder.Append("0|0|100|100|280|100|100|100|140")
                lstrStringBuilder.Append("~")
                lstrStringBuilder.Append("1|2|3|4|5|6|7|8|9")
                lstrStringBuilder.Append("~")

            End With
        Else
            With lvwSearchedContracts

                .Clear()
                .View = View.Details
                .GridLines = True
                .FullRowSelect = True
                .Visible = True
                .Enabled = True

                lstrStringBuilder = New StringBuilder

                lstrStringBuilder.Append("0||1|13~")

                lstrStringBuilder.Append("Id")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Symbol")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Series")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("Name")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("BSETOKEN")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("NSETOKEN")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("BSEBoardLot")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("NSEBoardLot")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("BseTickSize(Paise)")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("NseTickSize(Paise)")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("BSEScriptId")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("BSEScriptName")
                lstrStringBuilder.Append("|")
                lstrStringBuilder.Append("BSEGroupName")
                lstrStringBuilder.Append("~")


                ' Thirteen entries per row, matching the thirteen titles above and the thirteen
                ' fields AssignSecuritiesToListView writes for each record.
                lstrStringBuilder.Append("SRN|SLAO|SLNO|SCAO|SRAO|SRO|SRNO|SRNO|SRNO|SRNO|SCNO|SLNO|SLNO")
                lstrStringBuilder.Append("~")
                lstrStringBuilder.Append("0|100|100|100|0|0|100|100|100|100|0|100|100")
                lstrStringBuilder.Append("~")
                lstrStringBuilder.Append("1|2|3|4|5|6|7|8|9|10|11|12|13")
                lstrStringBuilder.Append("~")
            End With
        End If


    End Sub
    ''' <summary>
    ''' Fills the group combo with a blank first entry, which adds no group filter, followed by each
    ''' distinct BSCGroupName in Securities. Errors are only traced, which leaves the blank entry
    ''' plus any names read before the failure. It runs only from Load, so the list reflects the
    ''' data at load time.
    ''' </summary>
    Private Sub PopulateGroupNames()
        cboGroupName.Items.Clear()
        cboGroupName.Items.Add("")
        If Not mblnIsLDB Then
            Dim lsqlcmd As SQLiteCommand
            Dim lsqlreader As SQLiteDataReader = Nothing

            Try
                If mobjSQLLiteCon Is Nothing Then
                    ConnectToSQLLite()
                End If

                If mobjSQLLiteCon.State = ConnectionState.Closed Then
                    mobjSQLLiteCon.Open()
                End If

                lsqlcmd = New SQLiteCommand
                lsqlcmd.Connection = mobjSQLLiteCon
                lsqlcmd.CommandType = CommandType.Text
                lsqlcmd.CommandText = "select DISTINCT BSCGroupName from Securities"
                lsqlreader = lsqlcmd.ExecuteReader

                While lsqlreader.Read
                    cboGroupName.Items.Add(lsqlreader("BSCGroupName"))
                End While

            Catch ex As Exception
                Trace.WriteLine("Error in PopulateGroupNames " & ex.Message)
            Finally
                If Not lsqlreader Is Nothing Then
                    lsqlreader.Close()
                    lsqlreader = Nothing
                End If
            End Try
        Else
            Dim lsqlcmd As SqlClient.SqlCommand
            Dim lsqlreader As SqlClient.SqlDataReader = Nothing

            Try
                If mobjSQLConnection.State = System.Data.ConnectionState.Closed Then
                    mobjSQLConnection.Open()
                End If

                lsqlcmd = New SqlClient.SqlCommand
                lsqlcmd.Connection = mobjSQLConnection
                lsqlcmd.CommandType = CommandType.Text
                lsqlcmd.CommandText = "select DISTINCT BSCGroupName from Securities"
                lsqlreader = lsqlcmd.ExecuteReader

                While lsqlreader.Read
                    cboGroupName.Items.Add(lsqlreader("BSCGroupName"))
                End While

            Catch ex As Exception
                Trace.WriteLine("Error in PopulateGroupNames " & ex.Message)
            Finally
                If Not lsqlreader Is Nothing Then
                    lsqlreader.Close()
                    lsqlreader = Nothing
                End If
            End Try
        End If

    End Sub
    ''' <summary>
    ''' For each selected row, the item's text is parsed with CLng and looked up with GetScript for
    ''' the current exchange and market. Each security found is stamped with those ids and appended.
    ''' Rows that aren't found are skipped, and a non-numeric text makes CLng throw.
    ''' </summary>
    Private Sub AddToSelectedSecurities()
        Dim lintExchangeId, lintMarketId As Integer
        Dim lobjContract As New Utilities.Contract
        lintExchangeId = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
        lintMarketId = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)
        Dim lobjScript As Utilities.Security
        Dim lstrToken As String
        For Each lItem As ListViewItem In lvwSearchedContracts.SelectedItems
            lstrToken = lItem.Text.Trim
            lobjScript = New Utilities.Security
            If Not mblnIsLDB Then
                lobjScript = mobjBusinessLogic.ScriptDetails.GetScript(lintExchangeId, _
                                                                    CLng(lstrToken), _
                                                                    lintMarketId)
            Else
                lobjScript = mobjUtilityScripSQL.GetScript(lintExchangeId, _
                                                                    CLng(lstrToken), _
                                                                    lintMarketId)
            End If

            If Not lobjScript Is Nothing Then
                lobjScript.ExchangeId = lintExchangeId
                lobjScript.MarketId = lintMarketId
                mobjSecurities.Add(lobjScript)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same lookup as AddToSelectedSecurities, except that mobjContracts is replaced with a new
    ''' collection first, so only this Add's selection is returned.
    ''' </summary>
    Private Sub AddToSelectedContracts()

        Dim lintExchangeId, lintMarketId As Integer
        Dim lobjContract As New Utilities.Contract
        Dim lstrToken As String

        lintExchangeId = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
        lintMarketId = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)
        mobjContracts = New Utilities.ScriptCollection

        For Each lItem As ListViewItem In lvwSearchedContracts.SelectedItems
            lstrToken = lItem.Text.Trim
            lobjContract = New Utilities.Contract
            If Not mblnIsLDB Then
                lobjContract = mobjBusinessLogic.ScriptDetails.GetScript(lintExchangeId, _
                                                                    CLng(lstrToken), _
                                                                    lintMarketId)
            Else
                lobjContract = mobjUtilityScripSQL.GetScript(lintExchangeId, _
                                                                    CLng(lstrToken), _
                                                                    lintMarketId)
            End If
            If Not lobjContract Is Nothing Then
                lobjContract.ExchangeId = lintExchangeId
                lobjContract.MarketId = lintMarketId
                mobjContracts.Add(lobjContract)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Entry point for the Refresh button and the Enter key. It requires a selection in both combos
    ''' and returns early while a Refresh search is running. It stores the ids the worker will read,
    ''' then chooses the equity or contract search from the market id, passing the current filter
    ''' texts.
    ''' </summary>
    Private Sub RefreshForm()

        'Alert the user to select Exchange and Market if not selected.
        If cboExchange.SelectedIndex < 0 Then
            MyMessage.Show("Please Select An Exchange", , GUI.Constants.MY_TITLE, CustomDialogIcons.Tick) : Return
        ElseIf cboMarket.SelectedIndex < 0 Then
            MyMessage.Show("Please Select A Market", , GUI.Constants.MY_TITLE, CustomDialogIcons.Tick) : Return
        End If
        ' This flag is set here and cleared in RunWorkerCompleted, or when the search fails before
        ' the worker starts, so it blocks a second Refresh while the worker runs. RunWorkerAsync
        ' throws if it is called on a busy worker.
        ' FindScrip starts searches without touching this flag.
        If mblnsearchincomplete Then Exit Sub
        mblnsearchincomplete = True

        ' Kept in fields rather than handed to the worker, because DoWork and the reader methods
        ' read mintExchangeID and mintMarketID directly.
        mintExchangeID = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
        mintMarketID = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)

        Try
            If mintMarketID = MKT_EQUITY_VALUE Then
                SearchSecurities(mintExchangeID, _
                                  mintMarketID, _
                                  txtSymbol.Text, _
                                  cboSeries.Text, _
                                  cboGroupName.Text, _
                                  txtCompany.Text)
            Else
                SearchContract(mintExchangeID, _
                                 mintMarketID, _
                                 cboInstType.Text, _
                                 cboOptionType.Text, _
                                 ctlExpiryDate.ExpiryDate, _
                                 txtSymbol.Text)
            End If
        Catch ex As Exception
            If Not mobjScriptMasterBW.IsBusy Then
                Me.Cursor = Cursors.Default
                mblnsearchincomplete = False
            End If
            MyMessage.Show(ex.Message, , GUI.Constants.MY_TITLE, CustomDialogIcons.Alert)
        End Try
    End Sub

#Region " Interface Implementations "

    ''' <summary>
    ''' Lets a caller prefill, and optionally run, a search using the ids already set through
    ''' ExchangeId and MarketId. The combos show those ids' names and the symbol box shows the
    ''' symbol upper-cased, while the search receives the arguments as given, with no group or
    ''' company filter. With pblnAutoRefresh False, only the controls are filled, and the search is
    ''' skipped while the worker is busy.
    ''' </summary>
    Public Sub FindScrip(Optional ByVal pstrSymbol As String = "", _
                          Optional ByVal pstrInstrumentName As String = "", _
                          Optional ByVal pstrOptionType As String = "", _
                          Optional ByVal pstrExpiryDate As String = "", _
                          Optional ByVal pstrSeries As String = "", _
                          Optional ByVal pblnAutoRefresh As Boolean = True)

        Dim lstrExchangeString As String = mobjBusinessLogic.EMS.GetExchangeString(mintExchangeID.ToString)
        Dim lstrMarketString As String = mobjBusinessLogic.EMS.GetMarketString(CStr(mintMarketID)).ToString.Trim

        txtSymbol.Text = pstrSymbol.Trim.ToUpper
        cboExchange.Text = lstrExchangeString
        cboMarket.Text = lstrMarketString

        If mintMarketID = MKT_EQUITY_VALUE Then
            cboSeries.Text = pstrSeries
        Else
            cboInstType.Text = pstrInstrumentName
            ' For EX_MCX_VALUE, EX_NMCE_VALUE and EX_GBOT_VALUE the option type is blanked in both
            ' the combo and the search, so no option-type condition is added.
            If (mintExchangeID = EX_MCX_VALUE) OrElse (mintExchangeID = EX_NMCE_VALUE) OrElse (mintExchangeID = EX_GBOT_VALUE) Then
                pstrOptionType = ""
            End If
            cboOptionType.Text = pstrOptionType
            ctlExpiryDate.ExpiryDate = pstrExpiryDate
        End If

        If pblnAutoRefresh AndAlso Not mobjScriptMasterBW.IsBusy Then

            If mintMarketID = MKT_EQUITY_VALUE Then
                SearchSecurities(mintExchangeID, _
                                  mintMarketID, _
                                  pstrSymbol, _
                                  pstrSeries)
            Else
                SearchContract(mintExchangeID, _
                                 mintMarketID, _
                                 pstrInstrumentName, _
                                 pstrOptionType, _
                                 pstrExpiryDate, _
                                 pstrSymbol)
            End If
        End If

    End Sub
#End Region

#End Region

#Region " Interface Implementations "

#Region "Properties"

    ''' <summary>
    ''' Must be set before the form loads, since Load decides there whether to fetch the SqlClient
    ''' objects.
    ''' </summary>
    Public WriteOnly Property ISLDB() As Boolean
        Set(ByVal Value As Boolean)
            mblnIsLDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigns/Retrieves the Selected ExchangeId to/from the User Control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ExchangeId() As Integer
        Get
            Return mintExchangeID
        End Get
        Set(ByVal Value As Integer)
            ' Setting the id also puts the matching exchange name in the combo; FindScrip searches
            ' with this stored id.
            mintExchangeID = Value
            cboExchange.Text = mobjBusinessLogic.EMS.GetExchangeString(mintExchangeID.ToString)
        End Set
    End Property

    Public Property MarketId() As Integer
        Get
            Return mintMarketID
        End Get
        Set(ByVal Value As Integer)
            mintMarketID = Value
            cboMarket.Text = mobjBusinessLogic.EMS.GetMarketString(CStr(mintMarketID))
        End Set
    End Property

    Public WriteOnly Property LongExpiryDates() As String()
        Set(ByVal Value As String())
            mstrLongExpiryDates = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the array and also pushes it into the expiry control's pick list.
    ''' </summary>
    Public WriteOnly Property ExpiryDates() As String()
        Set(ByVal Value As String())
            mstrExpiryDates = Value
            ctlExpiryDate.ExpiryDates = Value
        End Set
    End Property

    '''<summary>
    ''' Sets Multi-Select
    ''' </summary>
    Public WriteOnly Property MultiSelect() As Boolean
        Set(ByVal Value As Boolean)
            lvwSearchedContracts.MultiSelect = Value
        End Set

    End Property

    Public Property MdiParent() As System.Windows.Forms.Form
        Get
            Return MyBase.MdiParent
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            MyBase.MdiParent = Value
        End Set
    End Property

    Public Property Caller() As Object
        Get
            Return mobjCaller
        End Get
        Set(ByVal Value As Object)
            mobjCaller = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Resets the cursor, then asks the base form to close; frmSearchContracts_Closing turns that
    ''' into a hide through btnClose.
    ''' </summary>
    Public Overloads Sub Close()
        Me.Cursor = Cursors.Default
        MyBase.Close()
    End Sub

    Public Overloads Sub Show()
        MyBase.Show()
    End Sub

    Public Overloads Function Focus() As Boolean
        Return MyBase.Focus
    End Function

    ''' <summary>
    ''' Resets the instrument, exchange, option type, symbol and expiry filters and empties the
    ''' list. The market, series, company, group and name filters keep their values.
    ''' </summary>
    Public Sub Clear()
        cboInstType.SelectedIndex = -1
        cboInstType.Text = ""
        cboExchange.SelectedIndex = -1
        cboExchange.Text = ""

        cboOptionType.SelectedIndex = -1
        cboOptionType.Text = ""

        txtSymbol.Text = ""
        ctlExpiryDate.ExpiryDate = ""
        ctlExpiryDate.Text = ""
        lvwSearchedContracts.Items.Clear()
    End Sub

    ''' <summary>
    ''' Creates the shared SQLite connection to the masters .db file in the application's startup
    ''' folder, with New=False so no new database is created. An existing but closed connection is
    ''' reopened. Any failure, or any state other than Open afterwards, leaves the field Nothing, so
    ''' callers must check it before use.
    ''' </summary>
    Private Sub ConnectToSQLLite()
        Try
            If mobjSQLLiteCon Is Nothing Then
                mobjSQLLiteCon = New SQLiteConnection
                mobjSQLLiteCon.ConnectionString = "Data Source=" & Application.StartupPath _
                & IO.Path.DirectorySeparatorChar & DATABASE_MASTERS & ".db;" & _
                "New=False;Synchronous=False"


                mobjSQLLiteCon.Open()
            Else
                If mobjSQLLiteCon.State = ConnectionState.Closed Then
                    mobjSQLLiteCon.Open()
                End If
                If mobjSQLLiteCon.State <> ConnectionState.Open Then
                    mobjSQLLiteCon = Nothing
                End If
            End If
        Catch ex As Exception
            mobjSQLLiteCon = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Closes and drops the shared connection. Returns True when there was none or it closed, and
    ''' False only if closing threw. Because the field is Shared, this disconnects every instance.
    ''' </summary>
    Public Function DisConnectSQLLite() As Boolean
        Try
            If Not mobjSQLLiteCon Is Nothing Then
                If mobjSQLLiteCon.State <> ConnectionState.Closed Then
                    mobjSQLLiteCon.Close()
                End If
                mobjSQLLiteCon = Nothing
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#End Region

    Public Property ReceiveFunctionName() As String
        Get
            Return mstrReceiveFunctionName
        End Get
        Set(ByVal Value As String)
            mstrReceiveFunctionName = Value
        End Set
    End Property

    'Changes the symbols as the instrument types change
    Private Sub cboInstType_SelectedIndexChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles cboInstType.SelectedIndexChanged
        ' Narrows the symbol choices to the chosen instrument and refreshes the option types for
        ' it, reading the exchange and market ids again from the combo texts.
        If Not mblnIsLDB Then
            txtSymbol.ChoiceswithBlank = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text), _
                                                           mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text), _
                                                           cboInstType.Text, _
                                                           "")
        Else
            txtSymbol.ChoiceswithBlank = mobjUtilityScripSQL.GetScriptSymbols(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text), _
                                                           mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text), _
                                                           cboInstType.Text, _
                                                           "")
        End If

        mobjBusinessLogic.EMS.FillOptionTypesBasedOnExchange(cboOptionType, _
                                                               mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text), _
                                                               cboInstType.Text, True, False)

    End Sub

    ''' <summary>
    ''' Picking a company looks up its symbols and puts the first one in the symbol box, and an
    ''' empty company clears the symbol. A company with no symbols leaves the symbol box unchanged.
    ''' </summary>
    Private Sub txtCompany_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompany.SelectedIndexChanged
        If txtCompany.Text.Trim.Length = 0 Then
            txtSymbol.Text = ""
        Else
            Dim lintExchId As Integer = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
            Dim lintMarketID As Integer = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)
            Dim lstrScripCompanyName() As String

            If Not mblnIsLDB Then
                lstrScripCompanyName = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text), _
                                                                                       mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text), _
                                                                                       "", _
                                                                                       txtCompany.Text)
            Else
                lstrScripCompanyName = mobjUtilityScripSQL.GetScriptSymbols(mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text), _
                                                                                      mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text), _
                                                                                      "", _
                                                                                      txtCompany.Text)
            End If


            If Not lstrScripCompanyName Is Nothing AndAlso lstrScripCompanyName.Length > 0 Then
                txtSymbol.Text = lstrScripCompanyName(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An emptied company box is handled like an empty selection, which also clears the symbol box.
    ''' </summary>
    Private Sub txtCompany_KeyUp(ByVal sender As System.Object, _
                                 ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCompany.KeyUp
        If txtCompany.Text.Trim = "" Then
            txtCompany_SelectedIndexChanged(sender, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A typed symbol is resolved when the box loses focus, as if it had been picked from the list,
    ''' so the expiry dates and company name follow it.
    ''' </summary>
    Private Sub txtSymbol_LostFocus(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles txtSymbol.LostFocus
        If txtSymbol.Text.Trim.Length > 0 Then
            txtSymbol_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' For a non-empty symbol, this reloads the expiry dates for the symbol and current instrument
    ''' and, in equity, shows the symbol's company name. The name box is cleared because both query
    ''' builders would otherwise prefer it over the symbol.
    ''' </summary>
    Private Sub txtSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSymbol.SelectedIndexChanged
        If txtSymbol.Text.Trim.Length = 0 Then
            txtCompany.Text = ""
        Else
            Dim lintExchId As Integer = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
            Dim lintMarketID As Integer = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)
            Dim lstrScripCompanyName() As String
            If Not mblnIsLDB Then
                ctlExpiryDate.ExpiryDates = mobjBusinessLogic.ScriptDetails.GetExpiryDates(lintExchId, lintMarketID, txtSymbol.Text, cboInstType.Text, False)
                lstrScripCompanyName = mobjBusinessLogic.ScriptDetails.GetScriptCompanyName(lintExchId, lintMarketID, txtSymbol.Text)
            Else
                ctlExpiryDate.ExpiryDates = mobjUtilityScripSQL.GetExpiryDates(lintExchId, lintMarketID, txtSymbol.Text, cboInstType.Text, False)
                lstrScripCompanyName = mobjUtilityScripSQL.GetScriptCompanyName(lintExchId, lintMarketID, txtSymbol.Text)
            End If
            If lintMarketID = MKT_EQUITY_VALUE Then
                ' The company box is updated only when this call isn't nested inside
                ' txtCompany_SelectedIndexChanged, found by searching the current stack trace text
                ' for that method name. This keeps a symbol chosen from a company from rewriting
                ' the company text, and renaming that handler disables the check.
                Dim lstStackTrace As New StackTrace
                If lstStackTrace.ToString.Trim.IndexOf("txtCompany_SelectedIndexChanged") = -1 Then
                    If Not lstrScripCompanyName Is Nothing AndAlso lstrScripCompanyName.Length > 0 Then
                        txtCompany.Text = lstrScripCompanyName(0)
                    End If
                End If
            End If
            txtname.Text = ""
        End If
    End Sub


    Public Sub FixExchange()
        cboExchange.Enabled = False
    End Sub

    Public Sub FixMarket()
        cboMarket.Enabled = False
    End Sub

    ''' <summary>
    ''' After default handling, each &amp;HF message (the Win32 WM_PAINT message) sets the last
    ''' column's width to -2, which in a details view stretches that column to fill the remaining
    ''' width.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        Select Case m.Msg
            Case &HF
                If lvwSearchedContracts.View = View.Details Then
                    If lvwSearchedContracts.Columns.Count > 0 Then
                        Dim lintCount As Integer = lvwSearchedContracts.Columns.Count - 1
                        lvwSearchedContracts.Columns(lintCount).Width = -2
                    End If
                End If
        End Select
    End Sub
    ' Stands in for user32's GetInputState, which Mono cannot call: input may be pending, so DoEvents runs.
    Private Function GetInputState() As Integer
        Return 1
    End Function
    Private Sub lvwSearchedContracts_KeyDown(ByVal sender As Object, _
                                             ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwSearchedContracts.KeyDown
        ' Key value 13 is Enter; with a selection it runs Add, the same as clicking the button.
        If e.KeyValue = 13 OrElse e.KeyData = Windows.Forms.Keys.Enter Then
            If lvwSearchedContracts.SelectedItems.Count > 0 Then
                btnAdd.PerformClick()
            End If
        End If
    End Sub

    Private Sub lvwSearchedContracts_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSearchedContracts.LostFocus
        ' Enter goes back to Refresh once the list loses focus. A finished Refresh search switches
        ' it to Add when the list has rows.
        Me.AcceptButton = btnRefresh
    End Sub

    ''' <summary>
    ''' Worker-thread entry point. The query arrives as the argument, and the market id stored when
    ''' the search started decides which reader appends rows. It touches no controls; all UI work
    ''' waits for RunWorkerCompleted.
    ''' </summary>
    Private Sub mobjScriptMasterBW_dowork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim lstrSQlQuery As String = e.Argument.ToString

        If mintMarketID = MKT_EQUITY_VALUE Then 'security fields
            AssignSecuritiesToListView(mintExchangeID, lstrSQlQuery, mintMarketID)
        Else 'contract fields
            AssignContractToListView(mintExchangeID, lstrSQlQuery, mintMarketID)
        End If
    End Sub


    ''' <summary>
    ''' Runs on the UI thread after DoWork. The list is updated between BeginUpdate and EndUpdate so
    ''' it redraws once, any stored error is shown, and the list takes focus. Only a Refresh-started
    ''' search with results selects the first row and makes Enter run Add. The busy flag is cleared
    ''' last so another Refresh can start.
    ''' </summary>
    Private Sub mobjScriptMasterBW_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        lvwSearchedContracts.BeginUpdate()
        lvwSearchedContracts.ColumnsChanged = True

        ' Drops the final ~. The header block always ends with one, so with no rows this leaves
        ' just the header, and with rows it removes the one after the last record.
        lstrStringBuilder.Remove(lstrStringBuilder.Length - 1, 1)

        Dim lobjRecordHelper As New RecordSplitter.RecordHelper(lstrStringBuilder.ToString)
        lvwSearchedContracts.SetMessage(lobjRecordHelper)
        lvwSearchedContracts.EndUpdate()
        Me.Cursor = Cursors.Default
        If Not mobjSearchError Is Nothing Then
            MyMessage.Show(mobjSearchError.Message, , GUI.Constants.MY_TITLE, CustomDialogIcons.Alert)
            mobjSearchError = Nothing
        End If
        lvwSearchedContracts.Select()
        If mblnsearchincomplete AndAlso lvwSearchedContracts.Items.Count > 0 Then
            lvwSearchedContracts.Items.Item(0).Selected = True
            Me.AcceptButton = btnAdd
        End If
        mobjScriptMasterBW.Dispose()
        mblnsearchincomplete = False

    End Sub
    ''' <summary>
    ''' Typing in the name box clears the symbol and company, since both query builders use the name
    ''' text in their place.
    ''' </summary>
    Private Sub txtname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtname.KeyPress
        txtSymbol.Text = ""
        txtCompany.Text = ""
    End Sub
End Class
