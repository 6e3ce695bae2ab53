' Lets the user search a local SQLite masters database for equities or derivative contracts, tick
' up to five results and fetch price history for a date range. A search starts with
' btnRefresh_Click, which starts a worker thread that passes RefreshForm to the UI thread.
' RefreshForm builds a SELECT with GetSecurities or GetContracts and fills the list view with the
' matching Assign method. A download starts with btnAdd_Click, which fills mobjTokenList and
' starts getDataFromLDB on a worker thread. That method asks LDB which dates are missing and
' requests them from the server, and insertIntoLDB receives the reply and writes it out.
' mobjPrgBarThread, guarded by mobjThreadLock, tracks the single current worker, and download
' outcomes go through ReportOutcome.
Imports Finisar.SQLite
Imports Constants.General
Imports System.Runtime.InteropServices
Imports RecordSplitter
Imports Constants
Imports HTTPRequestHelper
Imports System.Text

Public Class frmDownLoadData
    ''' <summary>
    ''' Created on first use by ConnectToSQLLite and shared by both search paths. DisconnectSqlLite
    ''' closes it and sets it to Nothing when the form closes.
    ''' </summary>
    Private mobjSQLLiteCon As SQLiteConnection
    ''' <summary>
    ''' Rebuilt on each Add click and read by getDataFromLDB on the worker thread. Each entry is
    ''' "first^exchangeId^marketId", where the first part is the security token for equities and the
    ''' contract id for other markets.
    ''' </summary>
    Private mobjTokenList As ArrayList
    ''' <summary>
    ''' Holds the latest search or download worker. StartPrgThread replaces it and stopPrgThread
    ''' clears it, both under mobjThreadLock.
    ''' </summary>
    Private mobjPrgBarThread As Threading.Thread
    ''' <summary>
    ''' Serialises access to mobjPrgBarThread between the UI thread and the worker threads.
    ''' </summary>
    Private ReadOnly mobjThreadLock As New Object
    ''' <summary>
    ''' Fetched once through GetInstance on the first download that has missing dates, then reused
    ''' with the connection parameters set at that time.
    ''' </summary>
    Private mobjGetdaForStocks As DataForStocks.GetDataForStocks
    Private mobjRecordHelper As RecordSplitter.RecordHelper
    ''' <summary>
    ''' Passed to GetDataFromServer so that the HTTP helper hands the server reply to insertIntoLDB.
    ''' </summary>
    Private mobjHTTPResponseDelegate As HTTPHelper.ResponseReturned = AddressOf insertIntoLDB
    ''' <summary>
    ''' The status text and show flag share this shape, so both Displaymsg and ShowHideDownLoadBtn
    ''' can be run through Invoke from worker threads.
    ''' </summary>
    Private Delegate Sub delShowStatus(ByVal msg As String, ByVal pblnShoHd As Boolean)
    Private ShowStatus As delShowStatus = AddressOf Displaymsg
    ''' <summary>
    ''' Set on each Add click that has ticked rows, to the selected market id converted to text.
    ''' </summary>
    Private mstrSelMkt As String

#Region "Form Events"

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged
        ' Refills the market combo for the new exchange. Setting index 0 then raises
        ' cboMarket_SelectedIndexChanged, so the layout and lists follow the first market.
        mobjBusinessLogic.EMS.OnExchangesChanged(cboExchange, cboMarket, Nothing, False, Nothing)
        cboMarket.SelectedIndex = 0
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        ' Both ids come from the combo texts. The layout is switched before the lists are refilled
        ' for those ids.
        Dim lintExchangeId As Integer = mobjBusinessLogic.EMS.GetExchangeId(cboExchange.Text)
        Dim intMarketId As Integer = mobjBusinessLogic.EMS.GetMarketId(cboMarket.Text)
        EnableDisableControlsBasedOnMarket(lintExchangeId, intMarketId)
        FillControlsOnMarketChange(lintExchangeId, intMarketId)
    End Sub

    Private Sub EnableDisableControlsBasedOnMarket(ByVal pstrExchangeId As String, ByVal pstrMarketId As String)
        ' For equity, the form narrows to 728 pixels and shows only the series controls. Any other
        ' market widens it to 978 pixels and shows the instrument, expiry and option type controls
        ' instead.
        If pstrMarketId = MKT_EQUITY_VALUE Then
            Me.cboInstType.Items.Clear()

            Me.Width = 728

            Me.lblInstType.Visible = False
            Me.cboInstType.Visible = False
            Me.lblExpiryDate.Visible = False
            ' The expiry date is blanked whenever the equity layout is chosen.
            Me.ctlExpiryDate.ExpiryDate = ""
            Me.ctlExpiryDate.Visible = False
            Me.lblOptionType.Visible = False
            Me.cboOptionType.Visible = False
            Me.cboSeries.Visible = True
            Me.lblSeries.Visible = True
        Else
            Me.Width = 978

            Me.lblInstType.Visible = True
            Me.cboInstType.Visible = True
            Me.lblExpiryDate.Visible = True
            Me.ctlExpiryDate.Visible = True
            Me.lblOptionType.Visible = True
            Me.cboOptionType.Visible = True
            Me.cboSeries.Visible = False
            Me.lblSeries.Visible = False
        End If
    End Sub

    Private Sub FillControlsOnMarketChange(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        ' Symbol choices are reloaded for every market. Only derivative markets also reload
        ' instrument names, option types and expiry dates.
        Me.txtSymbol.Choices = mobjBusinessLogic.ScriptDetails.GetScriptSymbols(pintExchangeId, pintMarketId, "", "")
        If pintMarketId <> MKT_EQUITY_VALUE Then
            Me.cboInstType.Items.Clear()
            Me.cboInstType.Items.AddRange(mobjBusinessLogic.ScriptDetails.FetchInstrumentNames(pintExchangeId, pintMarketId, 0))
            mobjBusinessLogic.EMS.FillOptionTypesBasedOnExchange(Me.cboOptionType, CStr(pintExchangeId), Me.cboInstType.Text, True, False)
            Me.ctlExpiryDate.ExpiryDates = mobjBusinessLogic.ScriptDetails.FetchScriptExpiryDates(CStr(pintExchangeId), CStr(pintMarketId))
        Else
            ' Equity series choices are fixed: "EQ" alone for BSE, and "EQ" and "BE" for any other
            ' exchange.
            If pintExchangeId = EX_BSE_VALUE Then
                Me.cboSeries.Items.Clear()
                Me.cboSeries.Items.Add("EQ")
            Else
                Me.cboSeries.Items.Clear()
                Me.cboSeries.Items.Add("EQ")
                Me.cboSeries.Items.Add("BE")
            End If
        End If
    End Sub

    Private Sub cboInstType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInstType.SelectedIndexChanged
        ' Narrows the symbol choices to the chosen instrument type, then reloads the option types
        ' that belong to it.
        Me.txtSymbol.Choices = mobjBusinessLogic.ScriptDetails.GetScriptSymbols( _
        CInt(mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text)), _
        CInt(mobjBusinessLogic.EMS.GetMarketId(Me.cboMarket.Text)), Me.cboInstType.Text, "")
        mobjBusinessLogic.EMS.FillOptionTypesBasedOnExchange(Me.cboOptionType, mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text), Me.cboInstType.Text, True, False)
    End Sub

    Private Sub txtSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSymbol.SelectedIndexChanged

    End Sub

    Private Sub frmDownLoadData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both date pickers stop at yesterday, so the range can never include today.
        Me.FrmDt.MaxDate = Date.Now.AddDays(-1)
        Me.toDt.MaxDate = Date.Now.AddDays(-1)

        mobjBusinessLogic.EMS.FillExchangeCombo(cboExchange, False)
        mobjBusinessLogic.EMS.FillMarketCombo(cboMarket, False)
        ' Pressing Enter anywhere on the form runs a search.
        AcceptButton = Me.btnRefresh
        Me.txtSymbol.Text = ""
        Me.cboExchange.Focus()

        ' Done last because it raises the exchange handler, which cascades to the market handler,
        ' so the first exchange and market are loaded when the form opens.
        Me.cboExchange.SelectedIndex = 0
    End Sub

    Private Sub frmDownloadData_keyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Closing the form raises frmDownLoadData_Closing, which disconnects the database and
        ' stops the tracked worker.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Form Load"

    ''' <summary>
    ''' The worker thread started by btnRefresh_Click hands this method to the UI thread with
    ''' Invoke, so the search reads and fills the controls there.
    ''' </summary>
    Private Sub RefreshForm()
        Dim lintExchangeID, intMarketId As Integer
        ' On the worker thread this re-enters itself on the UI thread, and the worker waits inside
        ' Invoke until that call returns.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshForm))
            Exit Sub
        End If
        ' An early exit here skips the Try block and its Finally. The worker then returns from
        ' Invoke and ends by itself.
        If Me.cboExchange.SelectedIndex < 0 Then
            MessageBox.Show("Please Select An Exchange", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        If Me.cboMarket.SelectedIndex < 0 Then
            MessageBox.Show("Please Select A Market", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        lintExchangeID = mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text)
        intMarketId = mobjBusinessLogic.EMS.GetMarketId(Me.cboMarket.Text)

        Try
            ' Invoke on the UI thread runs the delegate directly. The status label is shown and
            ' the Add button hidden while the list is rebuilt.
            Me.Invoke(ShowStatus, "Searching", True)
            Me.Invoke(New delShowStatus(AddressOf ShowHideDownLoadBtn), "", False)
            ' Equity searches the Securities table. Any other market searches the contract table
            ' chosen by exchange and market.
            If intMarketId = MKT_EQUITY_VALUE Then
                Call SearchSecurities(lintExchangeID, intMarketId, Me.txtSymbol.Text, Me.cboSeries.Text)
            Else
                Call SearchContract(lintExchangeID, intMarketId, Me.cboInstType.Text, Me.cboOptionType.Text, Me.ctlExpiryDate.ExpiryDate, Me.txtSymbol.Text)
            End If
        Catch ex As Exception
            ' Errors from either search path, including those raised while building or running the
            ' query, end up in this message.
            MessageBox.Show("Error Occurred While Searching: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Invoke(ShowStatus, "", False)
            ' The Add button comes back only if the search produced at least one row.
            Me.Invoke(New delShowStatus(AddressOf ShowHideDownLoadBtn), "", True)
            ' mobjPrgBarThread is the worker that handed this method to the UI thread, so this
            ' call ends it and clears the field.
            stopPrgThread()
        End Try
    End Sub

    Private Sub FillListViewHeaders(ByVal lintExchangeID As Integer, ByVal pintMarketID As Integer)
        ' Clear removes both items and columns. The column order here must match the order in
        ' which the Assign methods add SubItems: seven columns for equity and eight for contracts.
        Me.lvwSearchedContracts.Clear()

        ' Markets numbered above MKT_EQUITY_VALUE get contract columns and all others get equity
        ' columns. The Token column has width 0, so its value is stored but not seen.
        If pintMarketID > MKT_EQUITY_VALUE Then
            With Me.lvwSearchedContracts
                .Clear()
                .View = View.Details
                .GridLines = True
                .FullRowSelect = True
                .MultiSelect = True
                .Visible = True
                .Enabled = True
                .Columns.Add("Id", 20, HorizontalAlignment.Right)
                .Columns.Add("Token", 0, HorizontalAlignment.Right)
                .Columns.Add("Name", 300, HorizontalAlignment.Left)
                .Columns.Add("Instrument Name", 100, HorizontalAlignment.Left)
                .Columns.Add("Symbol", 100, HorizontalAlignment.Left)
                .Columns.Add("Expiry Date", 100, HorizontalAlignment.Left)
                .Columns.Add("Strike Price", 100, HorizontalAlignment.Right)
                .Columns.Add("Option Type", 100, HorizontalAlignment.Left)
            End With
        Else
            With Me.lvwSearchedContracts
                .Clear()
                .View = View.Details
                .GridLines = True
                .FullRowSelect = True
                .Visible = True
                .MultiSelect = True
                .Enabled = True
                .Columns.Add("Id", 20, HorizontalAlignment.Right)
                .Columns.Add("Token", 0, HorizontalAlignment.Left)
                .Columns.Add("Name", 300, HorizontalAlignment.Left)
                .Columns.Add("Symbol", 100, HorizontalAlignment.Left)
                .Columns.Add("Series", 50, HorizontalAlignment.Left)
                .Columns.Add("BSEScriptName", 100, HorizontalAlignment.Left)
                .Columns.Add("BSEGroupName", 100, HorizontalAlignment.Left)
            End With
        End If
    End Sub

    Private Function EscapeSqlValue(ByVal pstrValue As String) As String
        ' Doubles each single quote so the value can sit inside a SQL string literal. For example,
        ' O'Neil becomes O''Neil. Nothing is returned unchanged.
        If pstrValue Is Nothing Then Return pstrValue
        Return pstrValue.Replace("'", "''")
    End Function

    Private Function GetSecurities(ByVal pintExchangeID As Integer, ByVal pstrSymbol As String, _
    ByVal pstrSeries As String, Optional ByVal pstrBSEGroupName As String = "", _
    Optional ByVal pstrCompanyName As String = "") As String
        ' lsbQuery holds only the SELECT part until the end. If an exception is caught, the text
        ' returned is that SELECT with no WHERE clause.
        Dim lsbQuery As New System.Text.StringBuilder
        Dim lsbWhere As New System.Text.StringBuilder
        Dim lintSymbolEnd As Integer
        Try
            If mobjSQLLiteCon Is Nothing Then ConnectToSQLLite()
            ' A missing Securities table gives Nothing instead of a query.
            If Utilities.LocalDbUtility.DoesTableExist("Securities", mobjSQLLiteCon) = False Then
                Return Nothing
            End If
            lsbQuery.Append("SELECT * FROM Securities  ")
            ' "WHERE 1=1" makes lsbWhere non-empty from the start, so every later condition is
            ' joined with AND and each length check finds text.
            lsbWhere.Append(" WHERE 1=1 ")
            ' SearchSecurities passes empty company and group names, so in this form the company
            ' block and every group-name clause are skipped.
            If pstrCompanyName.Trim.Length > 0 Then
                If lsbWhere.ToString.Trim.Length > 0 Then
                    lsbWhere.Append(" AND ")
                End If
                lsbWhere.Append(" ( ")
                lsbWhere.Append(Constants.SecurityBean.f_CompanyName & " LIKE '" & EscapeSqlValue(pstrCompanyName) & "%'")
                If pstrBSEGroupName.Trim.Length > 0 Then
                    If lsbWhere.ToString.Trim.Length > 0 Then
                        lsbWhere.Append(" AND ")
                    End If
                    lsbWhere.Append(Constants.BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                End If
                lsbWhere.Append(" ) ")
            End If

            ' Symbol, company and series filters all match by prefix, because the escaped value is
            ' followed by %.
            If pstrSymbol.Trim.Length > 0 Then
                If lsbWhere.ToString.Trim.Length > 0 Then
                    lsbWhere.Append(" AND ")
                End If
                lsbWhere.Append(" ( ")
                lsbWhere.Append(Constants.SecurityBean.f_Symbol & " LIKE '" & EscapeSqlValue(pstrSymbol) & "%'")
                If pstrBSEGroupName.Trim.Length > 0 Then
                    If lsbWhere.ToString.Trim.Length > 0 Then
                        lsbWhere.Append(" AND ")
                    End If
                    lsbWhere.Append(Constants.BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                End If
                ' Records the position just before this group's closing parenthesis, so that the
                ' BscScripCode branch can later be placed inside it.
                lintSymbolEnd = lsbWhere.Length
                lsbWhere.Append(" ) ")
            End If

            If pstrSeries.Trim.Length > 0 Then
                If lsbWhere.ToString.Trim.Length > 0 Then
                    lsbWhere.Append(" AND ")
                End If
                lsbWhere.Append(Constants.SecurityBean.f_Series & " LIKE '" & EscapeSqlValue(pstrSeries) & "%'")
            End If

            ' Exchange 0 adds no exchange filter. BSE requires the script code column to differ
            ' from -1, and NSE requires the token column to differ from -1.
            If pintExchangeID = 0 Then
                'nothing tp do
            ElseIf pintExchangeID = EX_BSE_VALUE Then
                If lsbWhere.ToString.Trim.Length > 0 Then
                    lsbWhere.Append(" AND ")
                End If
                lsbWhere.Append(Constants.SearchConstants.PARAMSCRIPTCODE & " <> -1 ")

                If pstrBSEGroupName.Trim.Length > 0 Then
                    If lsbWhere.ToString.Trim.Length > 0 Then
                        lsbWhere.Append(" AND ")
                    End If
                    lsbWhere.Append(Constants.BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                End If
            ElseIf pintExchangeID = EX_NSE_VALUE Then
                If lsbWhere.ToString.Trim.Length > 0 Then
                    lsbWhere.Append(" AND ")
                End If
                lsbWhere.Append(Constants.NSESecurityBean.f_Token & " <> -1 ")
            End If

            ' This clause is joined with OR inside the parentheses of the symbol condition, so a
            ' row whose BscScripCode starts with the symbol must still meet the series and
            ' exchange conditions above.
            If pstrSymbol.Trim.Length > 0 Then
                ' Example with symbol "AB", series "EQ" and NSE: the text after lintSymbolEnd,
                ' which is " )  AND series LIKE 'EQ%' AND token <> -1 ", is cut off. " OR (
                ' BscScripCode LIKE 'AB%' ) " is added, and the cut text is put back, giving "(
                ' symbol LIKE 'AB%' OR ( BscScripCode LIKE 'AB%' ) ) AND series LIKE 'EQ%' AND
                ' token <> -1".
                Dim lstrAfterSymbol As String = lsbWhere.ToString(lintSymbolEnd, lsbWhere.Length - lintSymbolEnd)
                lsbWhere.Length = lintSymbolEnd
                ' Always true, because lsbWhere begins with " WHERE 1=1 ".
                If lsbWhere.ToString.Trim.Length > 0 Then
                    lsbWhere.Append(" OR ")
                End If
                lsbWhere.Append(" ( ")
                lsbWhere.Append(" BscScripCode LIKE '" & EscapeSqlValue(pstrSymbol) & "%' ")
                If pstrBSEGroupName.Trim.Length > 0 Then
                    If lsbWhere.ToString.Trim.Length > 0 Then
                        lsbWhere.Append(" AND ")
                    End If
                    lsbWhere.Append(Constants.BSESecurityBean.f_GroupName & " LIKE '" & EscapeSqlValue(pstrBSEGroupName) & "%'")
                End If
                lsbWhere.Append(" ) ")
                lsbWhere.Append(lstrAfterSymbol)
            End If

            lsbQuery.Append(lsbWhere)
            Return lsbQuery.ToString
        Catch ex As Exception
            Trace.WriteLine("Error while building query for fetching Securities.")
        End Try
        Return lsbQuery.ToString
    End Function

    Private Sub SearchSecurities(ByVal pintExchangeID As Integer, ByVal pintMarketID As Integer, ByVal pstrSymbol As String, ByVal pstrSeries As String)
        ' Runs on the UI thread through RefreshForm. DoEvents lets the cleared list repaint before
        ' the query runs.
        Call FillListViewHeaders(pintExchangeID, pintMarketID)
        Call Windows.Forms.Application.DoEvents()
        Dim strCmd As String
        strCmd = GetSecurities(pintExchangeID, pstrSymbol, pstrSeries, "", "")
        ' The exchange and market ids are passed along but are not used while filling the rows.
        Call AssignSecuritiesToListView(pintExchangeID, strCmd, pintMarketID)
        Call Me.lvwSearchedContracts.Select()
    End Sub

    Private Sub AssignSecuritiesToListView(ByVal pintExchangeId As Integer, ByVal pstrQuery As String, ByVal pintMarketId As Integer)
        Dim lobjListViewItem As ListViewItem
        Dim lintIndex As Integer
        Dim lObjSliteCommand As SQLiteCommand
        Dim lObjSliteDatareader As SQLiteDataReader
        ' This relies on GetSecurities having already created mobjSQLLiteCon. Only a closed
        ' connection is reopened here.
        If mobjSQLLiteCon.State = ConnectionState.Closed Then
            mobjSQLLiteCon.Open()
        End If
        lObjSliteCommand = New SQLiteCommand
        lObjSliteCommand.Connection = mobjSQLLiteCon
        lObjSliteCommand.CommandType = CommandType.Text
        lObjSliteCommand.CommandText = pstrQuery
        lObjSliteDatareader = lObjSliteCommand.ExecuteReader
        While lObjSliteDatareader.Read
            lobjListViewItem = New ListViewItem
            ' Rows with an id of 10000000 or more are skipped. A non-numeric id makes CInt throw,
            ' and RefreshForm's Catch reports it.
            If CInt(lObjSliteDatareader(Constants.SecurityBean.f_Id)) < 10000000 Then
                lobjListViewItem.Text = lObjSliteDatareader(Constants.SecurityBean.f_Id)
                ' Every null column becomes an empty SubItem, so the values stay under the right
                ' headers.
                If IsDBNull(lObjSliteDatareader.Item("BSCScripCode")) = False Then
                    lobjListViewItem.SubItems.Add(lObjSliteDatareader.Item("BSCScripCode"))
                Else
                    lobjListViewItem.SubItems.Add("")
                End If
                If IsDBNull(lObjSliteDatareader(Constants.SecurityBean.f_CompanyName)) = False Then
                    lobjListViewItem.SubItems.Add(lObjSliteDatareader(Constants.SecurityBean.f_CompanyName))
                Else
                    lobjListViewItem.SubItems.Add("")
                End If
                If IsDBNull(lObjSliteDatareader(Constants.SecurityBean.f_Symbol)) = False Then
                    lobjListViewItem.SubItems.Add(lObjSliteDatareader(Constants.SecurityBean.f_Symbol))
                Else
                    lobjListViewItem.SubItems.Add("")
                End If
                If IsDBNull(lObjSliteDatareader(Constants.SecurityBean.f_Series)) = False Then
                    lobjListViewItem.SubItems.Add(lObjSliteDatareader(Constants.SecurityBean.f_Series))
                Else
                    lobjListViewItem.SubItems.Add("")
                End If
                If IsDBNull(lObjSliteDatareader.Item("BSCScriptName")) = False Then
                    lobjListViewItem.SubItems.Add(lObjSliteDatareader.Item("BSCScriptName"))
                Else
                    lobjListViewItem.SubItems.Add("")
                End If
                If IsDBNull(lObjSliteDatareader.Item("BSCGroupName")) = False Then
                    lobjListViewItem.SubItems.Add(lObjSliteDatareader.Item("BSCGroupName"))
                Else
                    lobjListViewItem.SubItems.Add("")
                End If
                Me.lvwSearchedContracts.Items.Add(lobjListViewItem)
            End If
        End While
        ' The reader and command are released only when the loop finishes. An exception skips
        ' both.
        lObjSliteDatareader.Close()
        lObjSliteCommand.Dispose()
    End Sub

    Private Sub SearchContract(ByVal pintExchangeID As Integer, ByVal pintMarketId As Integer, ByVal pstrInstrumentType As String, ByVal pstrOptionType As String, ByVal pstrExpiryDate As String, ByVal pstrSymbol As String)
        Try
            ' Both ids must be positive. Otherwise nothing is searched and the list keeps its
            ' previous rows.
            Me.Cursor = Cursors.WaitCursor
            If pintExchangeID > 0 AndAlso pintMarketId > 0 Then
                Call FillListViewHeaders(pintExchangeID, pintMarketId)
                Call Windows.Forms.Application.DoEvents()
                Dim strCmd As String
                strCmd = GetContracts(pintExchangeID, pintMarketId, pstrInstrumentType, pstrOptionType, pstrExpiryDate, pstrSymbol)
                Call AssignContractToListView(pintExchangeID, strCmd, pintMarketId)
                Me.Cursor = Cursors.Default
                Me.lvwSearchedContracts.Select()
            End If
        Finally
            ' Restores the cursor even when building or loading throws. The exception itself goes
            ' on to RefreshForm's Catch.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Function GetContracts(ByVal pintExchangeID As Integer, ByVal pintMarketId As String, ByVal pstrInstType As String, ByVal pstrOptionType As String, ByVal pstrExpiryDate As String, ByVal pstrSymbol As String) As String
        Dim lsbQuery As New System.Text.StringBuilder
        Dim lsbWhere As New System.Text.StringBuilder
        Dim lobjMyContractFieldName As Utilities.MyContractFieldName

        If mobjSQLLiteCon Is Nothing Then ConnectToSQLLite()
        ' The table and column names all come from the MyContractFieldName entry for this exchange
        ' and market pair.
        lobjMyContractFieldName = mobjBusinessLogic.ScriptDetails.MyContractFieldNameColl.Item(pintExchangeID, pintMarketId)
        ' A missing contract table gives Nothing instead of a query.
        If Utilities.LocalDbUtility.DoesTableExist(lobjMyContractFieldName.TableName, mobjSQLLiteCon) = False Then
            Return Nothing
        End If
        lsbQuery.Append("SELECT * FROM  ")
        lsbQuery.Append(lobjMyContractFieldName.TableName)
        ' Each filter below is joined with AND after "WHERE 1=1". An empty filter adds nothing, so
        ' with no filters the whole table is selected.
        lsbQuery.Append(" WHERE 1=1 ")

        ' The instrument type must match exactly, while the symbol below matches by prefix.
        If pstrInstType.Trim.Length > 0 AndAlso pstrInstType.Trim <> "" Then
            lsbWhere.Append(" AND ")
            lsbWhere.Append(lobjMyContractFieldName.InstrumentName)
            lsbWhere.Append("  = '" & EscapeSqlValue(pstrInstType) & "' ")
        End If

        If pstrOptionType.Trim.Length > 0 AndAlso pstrOptionType.Trim <> "" Then
            lsbWhere.Append(" AND ")
            lsbWhere.Append(lobjMyContractFieldName.OptionType)
            ' The XX check is case-insensitive and also accepts rows with an empty option type.
            ' The value written keeps the user's case, so "xx" gives "IN ( 'xx', '') ".
            If pstrOptionType.Trim.ToUpper = "XX" Then
                lsbWhere.Append("  IN ( '" & EscapeSqlValue(pstrOptionType) & "', '') ")
            Else
                lsbWhere.Append("  = '" & EscapeSqlValue(pstrOptionType) & "' ")
            End If
        End If

        If pstrExpiryDate.Trim.Length > 0 AndAlso pstrExpiryDate.Trim <> "" Then
            lsbWhere.Append(" AND ")
            lsbWhere.Append(lobjMyContractFieldName.ExpiryDate)
            ' The expiry is converted to the long value that GetLongExpiryDateForScript returns
            ' and is written without quotes, so it is compared as a number.
            lsbWhere.Append(" = " & mobjBusinessLogic.ScriptDetails.GetLongExpiryDateForScript(pintExchangeID, pstrExpiryDate.Trim, pintMarketId))
        End If

        If pstrSymbol.Trim.Length > 0 AndAlso pstrSymbol.Trim <> "" Then
            lsbWhere.Append(" AND ")
            lsbWhere.Append(lobjMyContractFieldName.Symbol)
            lsbWhere.Append("  LIKE '" & EscapeSqlValue(pstrSymbol) & "%' ")
        End If

        lsbQuery.Append(lsbWhere)
        Return lsbQuery.ToString
    End Function

    Private Sub AssignContractToListView(ByVal pintExchangeID As Integer, ByVal pstrQuery As String, ByVal pintMarketId As Integer)
        Dim lobjListViewItem As ListViewItem
        Dim lintIndex As Integer
        Dim lObjSliteCommand As SQLiteCommand
        ' Starts as Nothing so that the Finally block can tell whether a reader was ever opened.
        Dim lObjSqliteDR As SQLiteDataReader = Nothing

        Try
            ' Errors here are shown in this method's own message box instead of reaching
            ' RefreshForm's Catch.
            If mobjSQLLiteCon Is Nothing Then ConnectToSQLLite()
            lObjSliteCommand = New SQLiteCommand
            lObjSliteCommand.Connection = mobjSQLLiteCon
            lObjSliteCommand.CommandText = pstrQuery.Trim
            lObjSqliteDR = lObjSliteCommand.ExecuteReader()
            Dim lobjMyContractFieldname As Utilities.MyContractFieldName = _
            mobjBusinessLogic.ScriptDetails.MyContractFieldNameColl.Item(pintExchangeID, pintMarketId)
            While lObjSqliteDR.Read
                lobjListViewItem = New ListViewItem
                ' Only rows whose token is null or below 9999996 are listed.
                If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.Token)) OrElse CInt(lObjSqliteDR(lobjMyContractFieldname.Token)) < 9999996 Then
                    ' Each row becomes an item whose text is the id and which has seven SubItems,
                    ' in the contract column order set by FillListViewHeaders.
                    lobjListViewItem.Text = lObjSqliteDR(lobjMyContractFieldname.Id)
                    '-----------------------------Contract Id-----------------------------
                    If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.Token)) = False Then
                        lobjListViewItem.SubItems.Add(lObjSqliteDR(lobjMyContractFieldname.Token))
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    '-----------------------------Company Name-----------------------------
                    If lobjMyContractFieldname.Name <> "0" Then
                        If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.Name)) = False Then
                            lobjListViewItem.SubItems.Add(lObjSqliteDR(lobjMyContractFieldname.Name))
                        Else
                            lobjListViewItem.SubItems.Add("")
                        End If
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    '-----------------------------Intrument Type-----------------------------
                    If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.InstrumentName)) = False Then
                        lobjListViewItem.SubItems.Add(lObjSqliteDR(lobjMyContractFieldname.InstrumentName))
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    '-----------------------------Symbol-----------------------------
                    If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.Symbol)) = False Then
                        lobjListViewItem.SubItems.Add(lObjSqliteDR(lobjMyContractFieldname.Symbol))
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    '-----------------------------Expiry Date-----------------------------
                    If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.DisplayExpiryDate)) = False Then
                        ' The stored expiry value is converted to text for display by
                        ' GetFormatedExpiryDate.
                        lobjListViewItem.SubItems.Add(Utilities.UtilitiesHelper.UtilityScript.GetFormatedExpiryDate(CStr(lObjSqliteDR(lobjMyContractFieldname.DisplayExpiryDate))))
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    '-----------------------------Strike Price-----------------------------
                    If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.StrikePrice)) = False Then
                        ' Strike prices are stored in hundredths, so 245050 is shown as 2450.5.
                        lobjListViewItem.SubItems.Add(lObjSqliteDR(lobjMyContractFieldname.StrikePrice) / 100)
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    '-----------------------------Option Type-----------------------------

                    If IsDBNull(lObjSqliteDR(lobjMyContractFieldname.OptionType)) = False Then
                        lobjListViewItem.SubItems.Add(lObjSqliteDR(lobjMyContractFieldname.OptionType))
                    Else
                        lobjListViewItem.SubItems.Add("")
                    End If

                    Me.lvwSearchedContracts.Items.Add(lobjListViewItem)

                End If

            End While
        Catch ex As Exception
            MessageBox.Show("Error Occurred While Loading Contracts: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Only the reader is closed. The shared connection stays open for later searches.
            If Not lObjSqliteDR Is Nothing Then lObjSqliteDR.Close()
        End Try
    End Sub

    Private Sub ConnectToSQLLite()

        Try
            If mobjSQLLiteCon Is Nothing Then
                mobjSQLLiteCon = New SQLiteConnection
                ' Opens DATABASE_MASTERS.db from the program's start-up folder. "New=False" asks
                ' the provider to open an existing file rather than create a new one.
                mobjSQLLiteCon.ConnectionString = "Data Source=" & Windows.Forms.Application.StartupPath & IO.Path.DirectorySeparatorChar & Constants.General.DATABASE_MASTERS & ".db" & ";New=False;Synchronous=False"
                mobjSQLLiteCon.Open()
            Else
                ' An existing connection is reopened if it is closed. If it is still not open, the
                ' field is set to Nothing so that the next call builds a new connection.
                If mobjSQLLiteCon.State = ConnectionState.Closed Then
                    mobjSQLLiteCon.Open()
                End If
                If mobjSQLLiteCon.State <> ConnectionState.Open Then
                    mobjSQLLiteCon = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DisconnectSqlLite()
        Try
            ' Closes the connection and sets it to Nothing, so a search made afterwards reconnects
            ' through ConnectToSQLLite.
            If Not mobjSQLLiteCon Is Nothing Then
                If mobjSQLLiteCon.State <> ConnectionState.Closed Then
                    mobjSQLLiteCon.Close()
                End If
                mobjSQLLiteCon = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmDownLoadData_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Runs on the UI thread, so stopPrgThread aborts whatever worker is tracked at that
        ' moment.
        DisconnectSqlLite()
        stopPrgThread()
    End Sub

#End Region

#Region "Thread Functions"


    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' The worker thread at once hands RefreshForm to the UI thread. A second click aborts the
        ' earlier worker before starting a new one.
        StartPrgThread(AddressOf RefreshForm)

    End Sub

    Private Sub StartPrgThread(ByVal pobjStart As Threading.ThreadStart)
        ' Under the lock, any previous worker is aborted before the new one is stored and started,
        ' so the field always names the most recent worker.
        SyncLock mobjThreadLock
            If Not mobjPrgBarThread Is Nothing Then
                mobjPrgBarThread.Abort()
                mobjPrgBarThread = Nothing
            End If
            mobjPrgBarThread = New Threading.Thread(pobjStart)
            mobjPrgBarThread.Start()
        End SyncLock
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        '--------- check the time for selected dates --------------------
        Try
            ' The checks run in order: date range, then more than five ticked rows, then none
            ' ticked. Each failed check leaves the combos enabled.
            If Me.FrmDt.Value > Me.toDt.Value Then
                MessageBox.Show("To date should be greater than from date", "Chart", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.toDt.Focus()
                Exit Sub
            End If
            ' A new list is made on every click. StartPrgThread aborts any download still running
            ' before getDataFromLDB reads the new list.
            mobjTokenList = New ArrayList()

            If Me.lvwSearchedContracts.CheckedItems.Count > 5 Then
                MessageBox.Show("Select any Five Symbols", "Chart", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If Me.lvwSearchedContracts.CheckedItems.Count > 0 Then
                Dim lintExchangeId As Integer = mobjBusinessLogic.EMS.GetExchangeId(Me.cboExchange.Text)
                Dim lintMarketId As Integer = mobjBusinessLogic.EMS.GetMarketId(Me.cboMarket.Text)
                mstrSelMkt = lintMarketId
                ' Only the exchange and market combos are disabled. ReportOutcome, which every
                ' download outcome reaches, enables them again.
                Call EnableDisableCntrls(False)
                ' The market is chosen here by comparing the combo text with MKT_EQUITY, not by
                ' comparing ids.
                If Me.cboMarket.Text.Trim.ToUpper = Constants.General.MKT_EQUITY.Trim.ToUpper Then
                    For Each lobjItem As ListViewItem In Me.lvwSearchedContracts.CheckedItems
                        Dim lstrId As String = lobjItem.Text.Trim
                        Dim lobjSecurity As New Utilities.Security
                        ' The id in the first column is looked up again through GetScript. For
                        ' equity, the token from that result is used in place of the id.
                        lobjSecurity = mobjBusinessLogic.ScriptDetails.GetScript(lintExchangeId, lstrId, lintMarketId)
                        ' A script that is not found is skipped without a message. If every one is
                        ' skipped, the list stays empty and the combos are enabled again.
                        If lobjSecurity Is Nothing = False Then mobjTokenList.Add(lobjSecurity.Token & "^" & lobjSecurity.ExchangeId & "^" & lobjSecurity.MarketId)
                    Next
                Else
                    For Each lobjItem As ListViewItem In Me.lvwSearchedContracts.CheckedItems
                        Dim lstrId As String = lobjItem.Text.Trim
                        Dim lobjContract As New Utilities.Contract
                        lobjContract = mobjBusinessLogic.ScriptDetails.GetScript(lintExchangeId, lstrId, lintMarketId)
                        If lobjContract Is Nothing = False Then mobjTokenList.Add(lobjContract.Id & "^" & lobjContract.ExchangeId & "^" & lobjContract.MarketId)
                    Next
                End If
            Else
                MessageBox.Show("Select any Symbol", "Chart", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If mobjTokenList.Count > 0 Then
                StartPrgThread(AddressOf getDataFromLDB)
            Else
                ' Also reached when no row was ticked, after the "Select any Symbol" message.
                Call EnableDisableCntrls(True)
            End If
        Catch ex As Exception
            Call EnableDisableCntrls(True)
        End Try

    End Sub

    Private Sub EnableDisableCntrls(ByVal pblnValue As Boolean)
        Me.cboExchange.Enabled = pblnValue
        Me.cboMarket.Enabled = pblnValue
    End Sub

    Private Sub getDataFromLDB()
        Dim lstrFileData As String
        Try
            ' Runs on a worker thread, and the date pickers are read directly from it.
            Me.Invoke(ShowStatus, "Searching data in Local", True)
            ' A result containing "|" means there are dates to fetch. A result without it means
            ' the local data already covers the range, and Nothing is reported as an error.
            lstrFileData = LDB.getMissingDateData(Me.FrmDt.Value, Me.toDt.Value, mobjTokenList)
            If lstrFileData Is Nothing = False Then
                If lstrFileData.IndexOf("|") > -1 Then
                    If mobjGetdaForStocks Is Nothing Then
                        mobjGetdaForStocks = DataForStocks.GetDataForStocks.GetInstance
                        mobjGetdaForStocks.ConnectionParameters = mobjBusinessLogic.ConnectionParameters
                    End If
                    Me.Invoke(ShowStatus, "Downloading data from server", True)
                    ' The request is built by GetNamesArray and GetValuesArray, with "H" and "0"
                    ' passed to the values call. The reply reaches insertIntoLDB through
                    ' mobjHTTPResponseDelegate.
                    mobjGetdaForStocks.GetDataFromServer("/DataForFinChart", GetNamesArray().ToArray(GetType(String)), GetValuesArray(lstrFileData, "H", "0"), False, mobjHTTPResponseDelegate)
                Else
                    Call ReportOutcome("Data present in local")
                End If
            Else
                Call ReportOutcome("Error Occurred While Downloding Data")
            End If
        Catch ex As Exception
            Call ReportOutcome("Error Occurred While Downloding Data")
        Finally
            ' Hides the status label once this method ends, whichever branch was taken.
            Me.Invoke(ShowStatus, "", False)
        End Try
    End Sub

    Private Sub insertIntoLDB(ByVal pstrResult As String)
        Dim intId As Integer
        Dim lobjRecHelper As RecordSplitter.RecordHelper
        Dim lstrIdentfr As String
        Dim blnAppend As Boolean
        Dim llngKey As Long
        Dim lstrFormDta As String
        Try
            ' A reply of Nothing is reported as a download error and nothing is written.
            If pstrResult Is Nothing = False Then
                intId = 0
                Me.Invoke(ShowStatus, "Saving data in Local", True)
                lobjRecHelper = New RecordSplitter.RecordHelper(pstrResult)
                ' The first field of record 1 is read as a number. A value above 0 makes the
                ' identifier in field 1 of record 2 be used to write the converted reply with the
                ' append flag False. A value of 0 writes nothing but still reports success. A
                ' non-numeric value throws and is reported as an error.
                If CDbl(lobjRecHelper.getField(1, 0)) > 0 Then
                    blnAppend = False
                    lstrIdentfr = lobjRecHelper.getField(2, 1)
                    llngKey = lobjRecHelper.getField(2, 0)
                    lstrFormDta = LDB.ConvertDataForFile(pstrResult, False, False)
                    LDB.WriteDataToFile(lstrIdentfr, lstrFormDta, blnAppend, False)
                End If
                Call ReportOutcome("Data Downloaded Successfully")
            Else
                Call ReportOutcome("Error Occurred While Downloding Data")
            End If
        Catch ex As Exception
            Call ReportOutcome("Error Occurred While Downloding Data")
        Finally
            Me.Invoke(ShowStatus, "", False)
            ' The reply comes on the HTTP helper's thread, so this leaves mobjPrgBarThread, which may
            ' already hold a newer search, alone.
            Call stopPrgThread()
        End Try
    End Sub

    Private Sub stopPrgThread()
        ' Called from the UI thread, this aborts whatever worker is tracked. Called from any other
        ' thread, it acts only when that thread is the tracked one.
        Dim lobjThread As Threading.Thread
        SyncLock mobjThreadLock
            lobjThread = mobjPrgBarThread
            ' A worker thread ends only itself, never a thread started after it.
            If lobjThread Is Nothing OrElse (Me.InvokeRequired AndAlso Not lobjThread Is Threading.Thread.CurrentThread) Then Exit Sub
            mobjPrgBarThread = Nothing
        End SyncLock
        ' The abort runs after the lock is released. When a worker aborts itself,
        ' ThreadAbortException ends it at this call.
        lobjThread.Abort()
    End Sub

    Private Sub Displaymsg(ByVal pstrMsg As String, ByVal pblnShowhd As Boolean)
        ' Always reached through Invoke. The text gets "....." appended, so "Searching" shows as
        ' "Searching.....". Any exception, for example on a closed form, is ignored.
        Try
            Me.lblProgress.Visible = pblnShowhd
            Me.lblProgress.Text = pstrMsg & "....."
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reports every outcome, including success, and always enables the
    ''' exchange and market combos again.
    ''' </summary>
    Private Sub ReportOutcome(Optional ByVal pstrMsg As String = "No Data Found")
        ' The message box is shown on the calling thread, which can be a worker or the HTTP
        ' helper's thread. It uses the Error icon even for success messages.
        MessageBox.Show(pstrMsg, "Chart", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The combos are enabled again through Invoke, because this method can run off the UI
        ' thread.
        Me.Invoke(New Action(Of Boolean)(AddressOf EnableDisableCntrls), True)
    End Sub

    ''' <summary>
    ''' pstr is ignored. The parameters only match delShowStatus so that this method can be passed
    ''' through Invoke.
    ''' </summary>
    Private Sub ShowHideDownLoadBtn(ByVal pstr As String, ByVal pblnShowHide As Boolean)
        ' Hiding always happens. Showing happens only when the list has at least one row, so an
        ' empty search leaves the Add button hidden.
        If pblnShowHide = False Then
            Me.btnAdd.Visible = False
        Else
            If Me.lvwSearchedContracts.Items.Count > 0 Then
                Me.btnAdd.Visible = True
            End If
        End If

    End Sub

#End Region

End Class
