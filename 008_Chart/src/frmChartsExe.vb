' Lets the user pick an instrument, downloads historical or intraday chart data over HTTP, saves
' it to local storage through LDB, then reads it back and shows it in child chart windows, one per
' "token^exchange^market" key. Selection comes from the search control (OnValidation) or from the
' Key property; both lead to DisplayChart, then fetchChartData, and the HTTP reply comes back to
' RefreshChart, which calls fetchHistData or fetchIntraData and then ShowCharts. Intraday records
' are grouped into minute buckets by dividedata and CalculateValues before display. A socket
' thread feeds incoming broadcast messages through AddBroadcast into a synchronized queue, and the
' BroadCastPump thread drains that queue. The load handler must run first, because it sets up the
' HTTP settings, the chart collection, the queue and the threads that the rest of the code relies
' on.
Imports DataForStocks
Imports System.IO
Imports RecordSplitter
Imports System.Text
Imports System.Threading
Imports Constants
Imports Utilities
Imports HTTPRequestHelper
Imports System.ComponentModel

Partial Public Class frmChartsExe

#Region "CONSTANTS & DECLARATIONS"
    ''' <summary>
    ''' Named index values. The members are not declared in ascending order, so only the assigned
    ''' number counts, not where a member sits in the list.
    ''' </summary>
    Public Enum BroadCastPosition
        Time = 1
        TOKEN = 4
        EXCHANGE = 2
        MARKET = 3
        VOLUMETRADEDTODAY = 13
        LASTTRADEPRICE = 14
        CLOSEPRICE = 53
        OPENPRICE = 54
        HIGHPRICE = 55
        LOWPRICE = 56
    End Enum

    ''' <summary>
    ''' ARRAY_SIZE is 4, the number of members declared before it, so it can size an array indexed
    ''' by the others.
    ''' </summary>
    Private Enum Parameters
        Exchange = 0
        Token = 1
        ChartType = 2
        NoOfDays = 3
        ARRAY_SIZE = 4
    End Enum

    Public Delegate Sub RefreshChartDelegate(ByVal pobjDataObject As Object)
    ''' <summary>
    ''' Wraps parameterless members so that Invoke can run them on the UI thread. It is used for
    ''' fetchHistData, fetchIntraData, SetCursorToDefault, and SelectIntraday, whose return value is
    ''' ignored.
    ''' </summary>
    Private Delegate Sub delFetchData()
    Private Delegate Sub delShowStatus(ByVal msg As String, ByVal pblnShoHd As Boolean)

    Private mblnShowFilterDefault As Boolean = True
    ''' <summary>
    ''' Besides being parsed by the Key setter, DisplayChart rebuilds this from the resolved ids. It
    ''' is the lookup key for LDB files and for gobjChartsColl.
    ''' </summary>
    Private mstrKey As String = "" 'Format should be token^ExID^MAkID, to be passed as a property while instantiating the form.
    ''' <summary>
    ''' Copied from cmbChartDataType.SelectedIndex in OnValidation. fetchChartData and RefreshChart
    ''' treat 1 as historical and every other value as intraday.
    ''' </summary>
    Private mintChartType As Short = 0 'Default To intra-day
    Private mintToken As Integer 'Global Input token  to Eq|Fut|option
    Private mintExchangeId As Integer 'Global Input Exchange 
    Private mintMarketId As Integer 'Global Input MarketId from AutoSearch Control.
    'Parameters from autosearch for Display Purposes
    Private mstrSymbol As String = ""
    Private mstrSeries As String = ""
    Private mstrInstrumentName As String = ""
    Private mstrExpiryDate As String = ""
    Private mstrDisplayExpDt As String = ""
    Private mstrStrikePrice As String = ""
    Private mstrOptionType As String = ""
    Private mblnIsDefault As Boolean = True
    Private mobjGetdaForStocks As GetDataForStocks
    Private mobjRecordHelper As RecordHelper
    ''' <summary>
    ''' Passed to every GetDataFromServer call, so each server reply is handed to RefreshChart as a
    ''' string.
    ''' </summary>
    Private mobjHTTPResponseDelegate As New HTTPHelper.ResponseReturned(AddressOf RefreshChart)
    Private mobjPrgBarThread As Thread
    Private mobjBroadCastThread As Thread
    Private mintSelectedSeries As Short = 0
    Private Const MAX_DAYS_HISTRORICAL_CHART As Short = 365
    ''' <summary>
    ''' Always used through BeginInvoke, so status updates from the HTTP callback thread reach the
    ''' label on the UI thread.
    ''' </summary>
    Private ShowStatus As New delShowStatus(AddressOf Displaymsg)
    ''' <summary>
    ''' Replaced with a new list on each dividedata call. CalculateValues appends one aggregated bar
    ''' per closed group.
    ''' </summary>
    Private mobIntraDividedData As ArrayList
    ''' <summary>
    ''' Created together with the form but added to pnlFilter only on the first ShowFilter call.
    ''' </summary>
    Private lobjScriptSearch As New ScriptSearch

#End Region
#Region "FORM AND APPLICATION HANDELING"

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A non-empty value is parsed into token, exchange and market and starts a chart at once
    ''' through DisplayChart. For example, "1234^1^2" gives token 1234, exchange 1, market 2. An
    ''' empty value zeroes all three ids and shows the filter panel.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
            'Retrieve the token and Display the Chart for Today's Date.
            If Not mstrKey Is Nothing AndAlso mstrKey.Trim.Length > 0 Then
                ' CInt throws on a non-numeric part, and GetValueAt throws when the key has fewer
                ' than three "^" parts.
                mintToken = CInt(GetValueAt(mstrKey, 0))
                mintMarketId = CInt(GetValueAt(mstrKey, 2))
                mintExchangeId = CInt(GetValueAt(mstrKey, 1))
                mblnShowFilterDefault = False
                pnlFilter.Visible = False
                DisplayChart(Nothing)
            Else
                mintToken = 0
                mintMarketId = 0
                mintExchangeId = 0
                pnlFilter.Visible = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Splits on "^" and returns the part at the given index. A whitespace-only key returns an
    ''' empty string.
    ''' </summary>
    Private Function GetValueAt(ByVal pstrKey As String, ByVal pintValAt As Integer) As String

        Dim lstrVal As String = ""
        If pstrKey.Trim.Length > 0 Then
            Dim larrVals() As String = pstrKey.Split(CChar("^"))
            lstrVal = larrVals(pintValAt)
        End If
        Return lstrVal

    End Function
    ''' <summary>
    ''' These stay Nothing until ReadUsersColors fills them with three integers each. They go to a
    ''' new frmChart as they are, so a group absent from the file reaches the chart as Nothing.
    ''' </summary>
    Private CurrentWallColor() As Integer
    Private CurrentBackDropColor() As Integer
    Private CurrentPriceColor() As Integer
    Private CurrentVolumeColor() As Integer
    Private CurrentGridsColor() As Integer
    Private CurrentLegendsColor() As Integer
    Private CurrentFootNoteColor() As Integer
    Private currentAxisColor() As Integer
    ''' <summary>
    ''' Reads ChartColors.txt from the startup folder. The first line is discarded. The second line
    ''' holds up to eight "|"-separated groups, each written as "a,b,c", in this order: wall,
    ''' backdrop, price, volume, grids, footnote, axis, legends. For example, "10,20,30|..." sets
    ''' CurrentWallColor to {10,20,30}. Any failure, such as a non-numeric part or a missing line,
    ''' is swallowed, and groups already filled keep their values.
    ''' </summary>
    Private Sub ReadUsersColors()
        Dim lstrColorfilePath As String = IO.Path.Combine(Application.StartupPath, "ChartColors.txt")
        Try
            If File.Exists(lstrColorfilePath) Then
                ' The StreamReader owns this stream, so the Using block disposes both.
                Dim lobjFileStream As FileStream = File.Open(lstrColorfilePath, FileMode.Open, FileAccess.Read)
                Using lobjSr As StreamReader = New StreamReader(lobjFileStream)
                Dim lstrVal As String = lobjSr.ReadLine()
                lstrVal = lobjSr.ReadLine()
                ' If the file has a single line, ReadLine returned Nothing and Trim throws. The
                ' outer Catch then leaves every color unset.
                If lstrVal.Trim() <> "" Then
                    Dim larrColorGroups() As String = lstrVal.Split("|"c)
                    Dim lstrArray() As String

                    If larrColorGroups.Length >= 1 Then
                        lstrArray = larrColorGroups(0).Split(","c)
                        ' A group with fewer than three parts is skipped. Parts after the third
                        ' are ignored.
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentWallColor(2)
                            CurrentWallColor(0) = CInt(lstrArray(0))
                            CurrentWallColor(1) = CInt(lstrArray(1))
                            CurrentWallColor(2) = CInt(lstrArray(2))
                        End If
                    End If
                    If larrColorGroups.Length >= 2 Then
                        lstrArray = larrColorGroups(1).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentBackDropColor(2)
                            CurrentBackDropColor(0) = CInt(lstrArray(0))
                            CurrentBackDropColor(1) = CInt(lstrArray(1))
                            CurrentBackDropColor(2) = CInt(lstrArray(2))
                        End If
                    End If
                    If larrColorGroups.Length >= 3 Then
                        lstrArray = larrColorGroups(2).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentPriceColor(2)
                            CurrentPriceColor(0) = CInt(lstrArray(0))
                            CurrentPriceColor(1) = CInt(lstrArray(1))
                            CurrentPriceColor(2) = CInt(lstrArray(2))
                        End If
                    End If
                    If larrColorGroups.Length >= 4 Then
                        lstrArray = larrColorGroups(3).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentVolumeColor(2)
                            CurrentVolumeColor(0) = CInt(lstrArray(0))
                            CurrentVolumeColor(1) = CInt(lstrArray(1))
                            CurrentVolumeColor(2) = CInt(lstrArray(2))
                        End If
                    End If
                    If larrColorGroups.Length >= 5 Then
                        lstrArray = larrColorGroups(4).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentGridsColor(2)
                            CurrentGridsColor(0) = CInt(lstrArray(0))
                            CurrentGridsColor(1) = CInt(lstrArray(1))
                            CurrentGridsColor(2) = CInt(lstrArray(2))
                        End If
                    End If

                    ' The sixth group is the footnote color. In the file, footnote, axis and
                    ' legends come in a different order from the field declarations.
                    If larrColorGroups.Length >= 6 Then
                        lstrArray = larrColorGroups(5).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentFootNoteColor(2)
                            CurrentFootNoteColor(0) = CInt(lstrArray(0))
                            CurrentFootNoteColor(1) = CInt(lstrArray(1))
                            CurrentFootNoteColor(2) = CInt(lstrArray(2))
                        End If
                    End If

                    If larrColorGroups.Length >= 7 Then
                        lstrArray = larrColorGroups(6).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim currentAxisColor(2)
                            currentAxisColor(0) = CInt(lstrArray(0))
                            currentAxisColor(1) = CInt(lstrArray(1))
                            currentAxisColor(2) = CInt(lstrArray(2))
                        End If
                    End If

                    If larrColorGroups.Length >= 8 Then
                        lstrArray = larrColorGroups(7).Split(","c)
                        If lstrArray.Length >= 3 Then
                            ReDim CurrentLegendsColor(2)
                            CurrentLegendsColor(0) = CInt(lstrArray(0))
                            CurrentLegendsColor(1) = CInt(lstrArray(1))
                            CurrentLegendsColor(2) = CInt(lstrArray(2))
                        End If
                    End If
                End If

                lobjSr.Close()
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the filter panel. It hides the panel only when the panel is visible and already
    ''' holds the search control. On the first show, the control is added and OnValidation is hooked
    ''' once, because the panel is empty only then. Every show clears the search inputs.
    ''' </summary>
    Private Sub ShowFilter()
        If pnlFilter.Visible And pnlFilter.Controls.Count <> 0 Then
            pnlFilter.Visible = False
        Else
            pnlFilter.Visible = True
            If pnlFilter.Controls.Count = 0 Then
                AddHandler lobjScriptSearch.OnValidation, AddressOf OnValidation
                lobjScriptSearch.BusinessLogic = mobjBusinessLogic
                pnlFilter.Controls.Add(lobjScriptSearch)
            End If
            CType(pnlFilter.Controls.Item(0), ScriptSearch).ClearControls()
        End If
    End Sub

    ''' <summary>
    ''' Raised by the search control when a script is confirmed. It checks the inputs for the chosen
    ''' chart type, then starts DisplayChart with the script and its exchange. The panel is hidden
    ''' while that runs and shown again afterwards, including after a failed check returns early.
    ''' </summary>
    Private Sub OnValidation(ByVal psrtScriptDetails As Utilities.IScript, ByVal pstrExchange As String)
        pnlFilter.Hide()
        mblnShowFilterDefault = True

        ' The chart type is read here at confirmation time, so changing the combo alone does not
        ' change what is fetched next.
        mintChartType = CShort(cmbChartDataType.SelectedIndex)

        If mintChartType = 1 Then
            'Check if the from date is less than the to date else Pop up the message box and return from the function.
            If FrmDt.Value > todt.Value Then
                MessageBox.Show("To date should be greater than from date", "Chart", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                todt.Focus()

                Exit Sub
            End If
        Else
            ' Index 5 is the custom minute division, which needs a value before dividedata can use
            ' it.
            If CboIntraData.SelectedIndex = 5 AndAlso txtCustomIntraDiv.Text = "" Then
                MessageBox.Show("Enter Divisions in Min", "Chart", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCustomIntraDiv.Focus()
                Exit Sub
            End If
        End If

        mobjRecordHelper = Nothing 'Set the Rechelper Object to nothing for folder refresh
        DisplayChart(psrtScriptDetails, pstrExchange)
        pnlFilter.Show()

    End Sub
    ''' <summary>
    ''' Runs on the UI thread. Five dots are appended, so "Downloading Data" shows as "Downloading
    ''' Data.....". An empty message with False hides the label.
    ''' </summary>
    Private Sub Displaymsg(ByVal pstrMsg As String, ByVal pblnShowhd As Boolean)
        lblProgress.Visible = pblnShowhd
        lblProgress.Text = pstrMsg & "....."
    End Sub
    ''' <summary>
    ''' Needs either a script or a nonzero market id taken from Key; otherwise "Scrip Not Found" is
    ''' shown. Controls disabled here are enabled again in the Finally blocks of fetchHistData
    ''' and fetchIntraData, or by fetchChartData when fetching fails.
    ''' </summary>
    Public Sub DisplayChart(ByVal psrtScriptDetails As IScript, Optional ByVal pstrExchange As String = "")
        Try 'Calling function from autoSearch
            Dim objStringBuilder As New StringBuilder()
            ' The Key setter passes Nothing. In that case the script is looked up from the stored
            ' ids, and a zero market id leaves it Nothing, which leads to the "Scrip Not Found"
            ' message.
            If psrtScriptDetails Is Nothing AndAlso mintMarketId <> 0 Then
                psrtScriptDetails = mobjBusinessLogic.ScriptDetails.GetScript(mintExchangeId, mintToken, mintMarketId)
            End If

            If Not psrtScriptDetails Is Nothing Then
                Dim lblnEnabled As Boolean = False
                ' BeginInvoke only queues the disable call, so the controls are disabled later, on
                ' the UI thread.
                Me.BeginInvoke(New DelEnabledCntls(AddressOf EnableDisableControls), New Object() {lblnEnabled})
                ' An exchange name from the search control overrides mintExchangeId. The default
                ' empty string keeps the id parsed from Key.
                If pstrExchange.Trim <> "" Then
                    mintExchangeId = mobjBusinessLogic.EMS.GetExchangeId(pstrExchange)
                End If


                ' Equity scripts are read as Security, and commodity, derivative and currency
                ' scripts as Contract. For any other market id neither branch runs, so the symbol
                ' fields keep their earlier values and the title gets only the chart type text.
                If psrtScriptDetails.MarketId = MKT_EQUITY_VALUE Then
                    mintMarketId = CType(psrtScriptDetails, Security).MarketId
                    mintToken = CInt(CType(psrtScriptDetails, Security).Id)
                    mstrSymbol = CType(psrtScriptDetails, Security).Symbol
                    mstrSeries = CType(psrtScriptDetails, Security).Series
                    mstrInstrumentName = ""
                    mstrOptionType = ""
                    mstrExpiryDate = ""
                    mstrDisplayExpDt = ""
                    mstrStrikePrice = ""
                    ' The description is the exchange string, symbol and series joined by single
                    ' spaces.
                    objStringBuilder.Append(mobjBusinessLogic.EMS.GetExchangeString(mintExchangeId) & " " & mstrSymbol & " " & mstrSeries)
                ElseIf psrtScriptDetails.MarketId = MKT_COMMODITIES_VALUE OrElse psrtScriptDetails.MarketId = MKT_DERIVATIVE_VALUE OrElse psrtScriptDetails.MarketId = MKT_CURRENCY_VALUE Then
                    mintMarketId = CType(psrtScriptDetails, Contract).MarketId
                    mintToken = CInt(CType(psrtScriptDetails, Contract).Id)
                    mstrSymbol = CType(psrtScriptDetails, Contract).Name
                    mstrSeries = ""
                    mstrInstrumentName = CType(psrtScriptDetails, Contract).InstrumentName
                    mstrOptionType = CType(psrtScriptDetails, Contract).OptionType
                    mstrExpiryDate = CType(psrtScriptDetails, Contract).ExpiryDate
                    mstrDisplayExpDt = CType(psrtScriptDetails, Contract).DisplayExpiryDate
                    mstrStrikePrice = CType(psrtScriptDetails, Contract).StrikePrice
                    objStringBuilder.Append(mobjBusinessLogic.EMS.GetExchangeString(mintExchangeId) & " " & mstrInstrumentName & " " & mstrSymbol & " " & mstrDisplayExpDt & " " & mstrStrikePrice & " " & mstrOptionType)
                End If

                ' Takes the shared instance here if the load handler has not already set it.
                If mobjGetdaForStocks Is Nothing Then
                    mobjGetdaForStocks = GetDataForStocks.GetInstance
                    mobjGetdaForStocks.ConnectionParameters = mobjBusinessLogic.ConnectionParameters
                End If
                ' Rebuilt from the resolved ids so it has the same layout that GetValueAt parses.
                mstrKey = mintToken & "^" & mintExchangeId & "^" & mintMarketId

                ' Gives a title such as "<chart type text> - <exchange> <symbol> <series>".
                mstrTitle = cmbChartDataType.Text & " - " & objStringBuilder.ToString

                fetchChartData(mstrKey, mintChartType)

            Else
                MessageBox.Show("Scrip Not Found. ", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in Display Chart. " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Historical requests first ask LDB which dates in the range are missing locally. The user
    ''' decides whether to download them or read only local data. Intraday requests make sure the
    ''' local file and schema exist, then ask the server, sending the highest stored intraday id.
    ''' Each download ends in RefreshChart, which reads local data and re-enables the controls.
    ''' Paths that skip the download re-enable the controls themselves.
    ''' </summary>
    Private Sub fetchChartData(ByVal pstrToken As String, ByVal pintchartType As Short)
        Try
            'first fetch the data from Fetching Data From the Server For Charts.
            If pintchartType = 1 Then 'Historical Data..

                Dim larrMissingDates As New ArrayList
                larrMissingDates.Add(mstrKey)
                Dim strMissingDates As String = LDB.getMissingDateData(FrmDt.Value, todt.Value, larrMissingDates)
                If Not strMissingDates Is Nothing Then
                    ' A non-empty result with no "|" is treated the same as nothing missing, so
                    ' local data is read directly.
                    If strMissingDates.Trim.Length > 0 AndAlso strMissingDates.IndexOf("|") > -1 Then 'to check assuming there are pipes
                        Dim dialogresult As Boolean = InputBox.ShowMissingDates(strMissingDates)
                        If dialogresult Then
                            Me.BeginInvoke(ShowStatus, New Object() {"Downloading Data", True})
                            ' The answer arrives later in RefreshChart through
                            ' mobjHTTPResponseDelegate. Until then, the controls disabled by
                            ' DisplayChart stay disabled.
                            mobjGetdaForStocks.GetDataFromServer("/DataForFinChart", CType(GetNamesArray.ToArray(GetType(String)), String()), GetValuesArray(strMissingDates, "H", "0"), False, mobjHTTPResponseDelegate)
                        Else
                            Me.BeginInvoke(ShowStatus, New Object() {"Fetching Local Data", True})
                            fetchHistData()
                        End If

                    Else
                        Me.BeginInvoke(ShowStatus, New Object() {"Fetching Local Data", True})
                        fetchHistData()
                    End If
                Else
                    onNoDataFound("Error while fetching data")
                    Me.BeginInvoke(New DelEnabledCntls(AddressOf EnableDisableControls), New Object() {True})
                End If
            Else 'IntraDay
                LDB.CreateFileIfNotPresent(False, LDB.ConvertedFileName(pstrToken))
                UpdateSchema(LDB.ConvertedFileName(pstrToken))

                ' The highest intraday id already stored locally goes into the request as a
                ' string.
                Dim lintIntraMaxId As Integer = LDB.GetIntraDayMaxID(pstrToken)

                Me.BeginInvoke(ShowStatus, New Object() {"Downloading Data", True})
                mobjGetdaForStocks.GetDataFromServer("/DataForFinChart", CType(GetNamesArray.ToArray(GetType(String)), String()), GetValuesArray(mstrKey, "I", CStr(lintIntraMaxId)), False, mobjHTTPResponseDelegate)

            End If
        Catch ex As Exception
            Trace.WriteLine("Error while fetching data for chart from the server." & ex.Message)
            ' No callback will come after an exception here, so the controls are re-enabled
            ' directly.
            Me.BeginInvoke(New DelEnabledCntls(AddressOf EnableDisableControls), New Object() {True})
        End Try
    End Sub
  
    ''' <summary>
    ''' The raw queue is used only through mobjBroadCastSyncQueue, its synchronized wrapper.
    ''' AddBroadcast adds to it on the socket's thread, and BroadCastPump removes from it on its own
    ''' thread.
    ''' </summary>
    Private mobjBroadCastQueue As Queue
    Private mobjBroadCastSyncQueue As Queue
    Private mobjBroadcastPumpThread As Thread

    Private mblnIntradayChart As Boolean
    ''' <summary>
    ''' Holds the message BroadCastPump is currently handling, and is reset to an empty string once
    ''' it has been handled.
    ''' </summary>
    Private mstrBroadcastStream As String
    ''' <summary>
    ''' Aborts any earlier receiver thread before starting a new one, so at most one thread from
    ''' this method is running at a time.
    ''' </summary>
    Private Sub startBroadCastThread()
        If mobjBroadCastThread IsNot Nothing Then
            mobjBroadCastThread.Abort()
            mobjBroadCastThread = Nothing
        End If
        mobjBroadCastThread = New Thread(AddressOf connectOverTcpToMainApp)
        mobjBroadCastThread.Name = "ConnectOverTcpToMainApp"
        mobjBroadCastThread.Start()
    End Sub
    Private mobjBroadcastCollection As ArrayList
    ''' <summary>
    ''' The MessageArrived handler is attached before initialize and startReceiving, so the first
    ''' messages received already reach AddBroadcast.
    ''' </summary>
    Private Sub connectOverTcpToMainApp()
        mobjSocketHelper = New SocketHelper
        AddHandler mobjSocketHelper.MessageArrived, AddressOf AddBroadcast

        mobjSocketHelper.initialize()
        mobjSocketHelper.startReceiving()
    End Sub
    Private mblnSucess As Boolean
    ''' <summary>
    ''' Reads the selected date range for mstrKey from local storage and shows it. Exit Sub still
    ''' runs the Finally block, so the status is cleared and the controls are re-enabled on every
    ''' path.
    ''' </summary>
    Private Sub fetchHistData()
        Try
            Dim lobjHistData As ArrayList = LDB.getHistDataFrmLdb(FrmDt.Value, todt.Value, mstrKey)
            If Not lobjHistData Is Nothing Then
                If lobjHistData.Count > 0 Then
                    ShowCharts(lobjHistData)
                    Exit Sub
                Else
                    onNoDataFound("No data Found in Local")
                End If
            Else
                onNoDataFound("Error while fetching data")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in fetchHistData " & ex.Message)
            onNoDataFound("Error while fetching data")
        Finally
            Me.BeginInvoke(ShowStatus, New Object() {"", False})
            Me.BeginInvoke(New DelEnabledCntls(AddressOf EnableDisableControls), New Object() {True})
        End Try
    End Sub

    ''' <summary>
    ''' mobjSocketHelper is created on the broadcast thread, so a call made before that thread has
    ''' run sends nothing.
    ''' </summary>
    Public Sub SendMessageOverSocket(ByVal pstrMessage As String)

        If mobjSocketHelper IsNot Nothing Then
            mobjSocketHelper.SendData(pstrMessage)
        End If

    End Sub
    ''' <summary>
    ''' Reads all stored intraday records for mstrKey, groups them with dividedata, shows the
    ''' grouped bars, then sends a "CHART~OPENMBP|&lt;user id&gt;|&lt;login key&gt;|&lt;key&gt;"
    ''' message over the socket. For an empty key nothing runs at all, including the Finally block
    ''' that re-enables the controls.
    ''' </summary>
    Private Sub fetchIntraData()
        If Not mstrKey Is Nothing AndAlso mstrKey.Trim.Length > 0 Then


            Try

                Dim larrIntraDaydata As ArrayList = LDB.getIntraDayData(mstrKey)

                If Not larrIntraDaydata Is Nothing Then
                    If larrIntraDaydata.Count > 0 Then

                        ' Passing Nothing starts the grouping from the default date. The first bar
                        ' is therefore always more than one interval after that date and becomes a
                        ' group of its own.
                        dividedata(larrIntraDaydata, Nothing)
                        If mobIntraDividedData IsNot Nothing AndAlso mobIntraDividedData.Count > 0 Then
                            ShowCharts(mobIntraDividedData)
                        End If
                        Dim lstrMessage As String = "CHART~OPENMBP|" & mobjBusinessLogic.LoginDetails.UserId & "|" & mobjBusinessLogic.LoginDetails.LoginKeyValue & "|" & mstrKey
                        'we will send broadcast here socket will connect on SocketHelper.SendData(pStr)..
                        SendMessageOverSocket(lstrMessage)

                    Else
                        onNoDataFound("No data Found")

                    End If
                Else
                    onNoDataFound("Error while fetching data")
                End If

            Catch ex As Exception
                Trace.WriteLine("Error in fetchIntraData " & ex.Message)
                Trace.WriteLine("Error in fetchIntraData " & ex.StackTrace)
            Finally
                Me.BeginInvoke(ShowStatus, New Object() {"", False})
                Me.BeginInvoke(New DelEnabledCntls(AddressOf EnableDisableControls), New Object() {True})
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Handles the server reply. A reply starting with "1" is only logged. Otherwise the reply is
    ''' parsed, its record count is checked, and the data is written to the local file for the token
    ''' it carries. Whatever happens, the Finally block re-reads local data for the current chart
    ''' type, so local data is shown even when the download failed.
    ''' </summary>
    Private Sub RefreshChart(ByVal pstrResult As String)
        Try
            Dim lintNoOfRecords As Integer

            If Not pstrResult Is Nothing Then
                ' An empty reply makes Substring throw, and the Catch then reports the exception
                ' message.
                If Not pstrResult.Substring(0, 1) = "1" Then
                    Me.BeginInvoke(ShowStatus, New Object() {"Saving Data in Local", True})
                    mobjRecordHelper = New RecordHelper(pstrResult)
                    ' Field (1,0) of the reply holds the record count and field (2,1) the token.
                    ' For intraday replies, field (2,0) holds the time used to decide whether to
                    ' append.
                    lintNoOfRecords = CInt(mobjRecordHelper.getField(1, 0))
                    'Check whether Number of records transfered>0
                    If lintNoOfRecords > 0 Then
                        Dim tmpChartType As Short = 0
                        Dim strToken As String
                        Dim lblnAppendRecord As Boolean = False
                        If mintChartType = 1 Then 'Historical..
                            'code to write data in file
                            If CDbl(mobjRecordHelper.getField(1, 0)) > 0 Then
                                lblnAppendRecord = False
                                strToken = mobjRecordHelper.getField(2, 1)
                                Dim contentTowrite As String = LDB.ConvertDataForFile(pstrResult, True, False)
                                ' Historical data replaces the token's file, because append is
                                ' False.
                                LDB.WriteDataToFile(strToken, contentTowrite, lblnAppendRecord, True)
                                UpdateSchema(LDB.ConvertedFileName(strToken))
                            End If
                            Me.BeginInvoke(ShowStatus, New Object() {"Data Saved in Local", True})
                        Else 'Intraday Here..
                            If CDbl(mobjRecordHelper.getField(1, 0)) > 0 Then
                                lblnAppendRecord = False
                                strToken = mobjRecordHelper.getField(2, 1)

                                Dim inttime As Long = CLng(mobjRecordHelper.getField(2, 0))

                                ' Intraday data is appended or rewritten depending on LDB's check
                                ' of the token and time. The flag passed to ConvertDataForFile is
                                ' the opposite of that decision.
                                lblnAppendRecord = LDB.ShouldAppendIntraDayRecord(strToken, inttime)
                                Dim contentTowrite As String = LDB.ConvertDataForFile(pstrResult, Not lblnAppendRecord, True)
                                LDB.WriteDataToFile(strToken, contentTowrite, lblnAppendRecord, False)
                                UpdateSchema(LDB.ConvertedFileName(strToken))
                                Me.BeginInvoke(ShowStatus, New Object() {"Data saved in local", True})
                            End If
                        End If
                    Else
                        Trace.WriteLine("No New Data from the server. Data Received from the server is " & pstrResult)
                    End If
                Else
                    Trace.WriteLine("No New Data from the server. Data Received from the server is " & pstrResult)
                End If
            Else
                onNoDataFound("Error occurred while fetching data")
            End If
        Catch ex As Exception
            onNoDataFound(ex.Message)
        Finally
            Me.BeginInvoke(ShowStatus, New Object() {"Fetching Data From Local", False})

            If mintChartType = 1 Then '--Historical Data..
                ' Invoke is synchronous, so this callback thread waits until the local read and
                ' the chart display on the UI thread have finished before it clears the status.
                Me.Invoke(New delFetchData(AddressOf Me.fetchHistData))
            Else 'Intraday
                Me.Invoke(New delFetchData(AddressOf Me.fetchIntraData))
            End If
            Me.BeginInvoke(ShowStatus, New Object() {"", False})
            SetCursorToDefault()
        End Try
    End Sub
    ''' <summary>
    ''' Selects the intraday entry on the UI thread, re-invoking itself there when called from
    ''' another thread. It returns True on both paths.
    ''' </summary>
    Private Function SelectIntraday() As Boolean
        If Not Me.InvokeRequired Then
            cmbChartDataType.SelectedIndex = 0
        Else
            Me.Invoke(New delFetchData(AddressOf SelectIntraday))
        End If
        Return True
    End Function
    ''' <summary>
    ''' Re-invokes itself on the UI thread when needed, because the cursor can only be set there.
    ''' </summary>
    Private Sub SetCursorToDefault()
        If Not Me.InvokeRequired Then
            Me.Cursor = Cursors.Default
        Else
            Me.Invoke(New delFetchData(AddressOf SetCursorToDefault))
        End If
    End Sub

    ''' <summary>
    ''' Keeps one frmChart per key in gobjChartsColl. A new chart receives every setting, including
    ''' symbol and colors. An existing chart receives only the chart type, division, data and title,
    ''' so its symbol and colors stay as they were when it was created. The child windows are then
    ''' arranged again.
    ''' </summary>
    Private Sub ShowCharts(ByVal pstrChartsData As ArrayList)
        Try
            Me.BeginInvoke(ShowStatus, New Object() {"Creating chart", True})

            ' The key is whatever mstrKey holds at call time, so the same instrument reuses its
            ' window.
            If Not gobjChartsColl.ContainsKey(mstrKey) Then
                Dim objChart As New frmChart
                objChart.MdiParent = Me
                objChart.getsetChartType = CShort(cmbChartDataType.SelectedIndex)
                objChart.setIntraChartDiv = CShort(CboIntraData.SelectedIndex)
                objChart.setChartsData = pstrChartsData
                objChart.setSymbol = mstrSymbol
                objChart.setTitle = mstrTitle
                objChart.getSetToken = mstrKey
                objChart.setTitle = mstrTitle
                objChart.setcurrentAxisColor = currentAxisColor
                objChart.setCurrentBackDropColor = CurrentBackDropColor
                objChart.setCurrentFootNoteColor = CurrentFootNoteColor
                objChart.setCurrentGridsColor = CurrentGridsColor
                objChart.setCurrentLegendsColor = CurrentLegendsColor
                objChart.setCurrentPriceColor = CurrentPriceColor
                objChart.setCurrentVolumeColor = CurrentVolumeColor
                objChart.setCurrentWallColor = CurrentWallColor

                gobjChartsColl.Add(mstrKey, objChart)
                objChart.Show()
                objChart.RefreshChart()
            Else
                Dim obLChart As frmChart = CType(gobjChartsColl.Item(mstrKey), frmChart)
                obLChart.getsetChartType = CShort(cmbChartDataType.SelectedIndex)
                obLChart.setIntraChartDiv = CShort(CboIntraData.SelectedIndex)
                obLChart.setChartsData = pstrChartsData
                obLChart.setTitle = mstrTitle

                ' Suspending layout keeps the child from re-laying itself out part-way through the
                ' refresh.
                obLChart.SuspendLayout()
                obLChart.RefreshChart()
                obLChart.ResumeLayout()
                obLChart.Activate()
            End If

            SetWindowStyle()

        Catch ex As Exception
            Trace.WriteLine("Error in ShowCharts." & ex.Message)
            Trace.WriteLine("Error in ShowCharts." & ex.StackTrace)
        Finally
            Me.BeginInvoke(ShowStatus, New Object() {"", False})
        End Try

    End Sub

    ''' <summary>
    ''' Stops the progress thread if one is set, then shows a modal error box.
    ''' </summary>
    Private Sub onNoDataFound(Optional ByVal pstrMsg As String = "No Data Found")
        If Not mobjPrgBarThread Is Nothing Then
            mobjPrgBarThread.Abort()
            mobjPrgBarThread = Nothing
        End If
        MessageBox.Show(pstrMsg, "Chart", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Index 1 is historical and shows the date pickers. Any other index is intraday: it shows the
    ''' division combo and resets it to index 0, which raises CboIntraData_SelectedIndexChanged when
    ''' the index was not already 0.
    ''' </summary>
    Private Sub cmbChartDataType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbChartDataType.SelectedIndexChanged

        If cmbChartDataType.SelectedIndex = 1 Then
            CboIntraData.Visible = False
            txtCustomIntraDiv.Visible = False
            lblFrndt.Visible = True
            FrmDt.Visible = True
            lblTodt.Visible = True
            todt.Visible = True
            FrmDt.BringToFront()
            todt.BringToFront()

            ' Both pickers stop at yesterday, so a historical range cannot include today.
            FrmDt.MaxDate = Date.Now.AddDays(-1)
            todt.MaxDate = Date.Now.AddDays(-1)
            FrmDt.Focus()
        Else

            CboIntraData.Visible = True
            CboIntraData.SelectedIndex = 0
            lblFrndt.Visible = False
            FrmDt.Visible = False
            lblTodt.Visible = False
            todt.Visible = False
            FrmDt.SendToBack()
            todt.SendToBack()
        End If


    End Sub
    Private Delegate Sub DelEnabledCntls(ByVal pblnValue As Boolean)
    ''' <summary>
    ''' Toggles only the controls for the currently selected chart type. If the type combo changed
    ''' while the controls were disabled, the other type's controls keep their earlier state.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal pblnValue As Boolean)

        cmbChartDataType.Enabled = pblnValue
        If cmbChartDataType.SelectedIndex = 0 Then
            CboIntraData.Enabled = pblnValue
        Else
            FrmDt.Enabled = pblnValue
            todt.Enabled = pblnValue
        End If
    End Sub
    Private Sub txtNoOfDays_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Clears the box when the text is not numeric. For example, "12a" becomes empty.
        If Not IsNumeric(DirectCast(sender, System.Windows.Forms.TextBox).Text.Trim) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Disconnects the socket so the connection does not outlive the form.
    ''' </summary>
    Private Sub frmChartsExe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mobjSocketHelper Is Nothing Then
            mobjSocketHelper.DisconnectSocket()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. It sets UI defaults, loads colors, clears old intraday records, then
    ''' sets the HTTP settings before the shared instance is fetched. It applies Key, creates the
    ''' chart collection, starts the receiver thread, then creates the queue, and only then starts
    ''' the pump.
    ''' </summary>
    Private Sub frmCharts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TbCharts.BackColor = Me.BackColor
        lblWindowStyle.BackColor = Me.BackColor
        lblChartDataType.BackColor = Me.BackColor
        cmbChartDataType.SelectedIndex = 0
        cboWinStyle.SelectedIndex = 0
        StartDebuging()

        ReadUsersColors()
        LDB.ClearAllOldIntradayRecords() 'Clear All the old Intraday Records.
        'Read the Timeout Info from the configuration file.
        Dim blnSecureconn As Boolean = False
        Dim lintHttpTimeOut As Int32
        Dim lAppReader As New System.Configuration.AppSettingsReader
        Try
            ' The config value is in seconds, so "HTTPTimeOut" 30 becomes 30000 ms. If either
            ' setting fails to read, the timeout falls back to 60000 ms and the secure flag stays
            ' False, even when the timeout itself was read.
            lintHttpTimeOut = CType(lAppReader.GetValue("HTTPTimeOut", GetType(Integer)), Integer)
            lintHttpTimeOut *= 1000
            blnSecureconn = CType(lAppReader.GetValue("UseSecureConnection", GetType(Boolean)), Boolean)
        Catch ex As Exception
            lintHttpTimeOut = 60000
        End Try

        ' These are set on the type before GetInstance is called.
        GetDataForStocks.HttpTimeOut = lintHttpTimeOut
        GetDataForStocks.Use_SecureConnection = blnSecureconn

        'Get a copy of the Get Data From Server components.
        mobjGetdaForStocks = GetDataForStocks.GetInstance

        Try
            mobjGetdaForStocks.ConnectionParameters = mobjBusinessLogic.ConnectionParameters
        Catch ex As Exception

        End Try

        'Instantiate chartsCollection here
        Key = mstrKeyValue
        ' Assigning Key just before this runs DisplayChart immediately when mstrKeyValue is
        ' non-empty, before the collection is created and before the broadcast threads start.
        gobjChartsColl = New Hashtable()
        If Key.Length = 0 Then ShowFilter() Else pnlFilter.Visible = False 'Show Filter only if Key length is zero.

        ' The receiver thread starts before the queue exists. AddBroadcast checks for Nothing, so
        ' messages arriving that early are dropped.
        startBroadCastThread()
        mobjBroadCastQueue = New Queue
        mobjBroadCastSyncQueue = Queue.Synchronized(mobjBroadCastQueue)
        ' The pump reads the queue without a null check, so it is started only after the
        ' synchronized queue has been created.
        mobjBroadcastPumpThread = New Thread(AddressOf BroadCastPump)

        mobjBroadcastPumpThread.Name = "Broadcast Pump"
        mobjBroadcastPumpThread.Start()

        'Set this instance to the global Object.
        gfrmMdiMain = Me

    End Sub


    ''' <summary>
    ''' Shuts down in this order: debugging, progress thread, the socket's receive thread, the
    ''' receiver thread, the pump, then the queue and the chart list. Any exception is swallowed so
    ''' that closing continues.
    ''' </summary>
    Private Sub frmCharts_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            StopDebuging()
            If Not mobjPrgBarThread Is Nothing Then
                mobjPrgBarThread.Abort()
                mobjPrgBarThread = Nothing
            End If
            If mobjSocketHelper IsNot Nothing Then
                mobjSocketHelper.stopBroadCastRcvThread()
            End If
            If mobjBroadCastThread IsNot Nothing Then
                mobjBroadCastThread.Abort()
                mobjBroadCastThread = Nothing
            End If
            If mobjBroadcastPumpThread Is Nothing = False Then
                mobjBroadcastPumpThread.Abort()
                mobjBroadcastPumpThread = Nothing
            End If
            ' Once the queue is Nothing, AddBroadcast drops any later socket messages.
            If Not mobjBroadCastSyncQueue Is Nothing Then
                mobjBroadCastSyncQueue.Clear()
                mobjBroadCastSyncQueue = Nothing
            End If

            If gobjChartsColl IsNot Nothing Then
                gobjChartsColl.Clear()

            End If
        Catch Except As Exception

        End Try
    End Sub

#End Region

#Region "SPLIT CHART MANAGEMENT"

    Private Sub TbFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbFilter.Click
        toolBarFunction("FILTER")
    End Sub
    Private Sub TbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbSave.Click
        toolBarFunction("SAVE")
    End Sub
    Private Sub TbEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbEmail.Click
        toolBarFunction("EMAIL")
    End Sub
    Private Sub TbPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbPreview.Click
        toolBarFunction("PREVIEW")
    End Sub
    Private Sub TbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbPrint.Click
        toolBarFunction("PRINT")
    End Sub
    Private Sub TbDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbDownload.Click
        toolBarFunction("DOWNLOAD")
    End Sub
    ''' <summary>
    ''' Runs a toolbar command by name. SAVE, PREVIEW and PRINT act on the active child window as a
    ''' frmChart, and do nothing when no child is active. EMAIL does nothing.
    ''' </summary>
    Private Sub toolBarFunction(ByVal pstrvalue As String)
        Select Case pstrvalue
            Case "FILTER"
                ShowFilter()
                SetWindowStyle()
            Case "SAVE"
                If Not Me.ActiveMdiChild Is Nothing Then
                    CType(Me.ActiveMdiChild, frmChart).SavePicture()
                End If
            Case "EMAIL"
            Case "PREVIEW"
                If Not Me.ActiveMdiChild Is Nothing Then
                    CType(Me.ActiveMdiChild, frmChart).printPicture(True)
                End If
            Case "PRINT"
                If Not Me.ActiveMdiChild Is Nothing Then
                    CType(Me.ActiveMdiChild, frmChart).printPicture(False)
                End If
            Case "DOWNLOAD"
                Dim obj As New frmDownLoadData
                ' Places the modal download dialog 5 pixels in from the form's left edge and just
                ' below the toolbar.
                obj.Left = Me.Left + 5
                obj.Top = Me.Top + TbCharts.Height + 28
                obj.ShowDialog()
                obj = Nothing
        End Select
    End Sub
    Private Sub cboWinStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWinStyle.SelectedIndexChanged
        SetWindowStyle()
    End Sub
    ''' <summary>
    ''' Index 0 tiles horizontally, 1 tiles vertically, and 2 cascades. Children get a Sizable
    ''' border while LayoutMdi runs and SizableToolWindow afterwards. Any other index leaves the
    ''' layout unchanged.
    ''' </summary>
    Public Sub SetWindowStyle()
        Select Case cboWinStyle.SelectedIndex
            Case 0
                makeChildSizable(FormBorderStyle.Sizable)
                Me.LayoutMdi(MdiLayout.TileHorizontal)
                makeChildSizable(FormBorderStyle.SizableToolWindow)
            Case 1
                makeChildSizable(FormBorderStyle.Sizable)
                Me.LayoutMdi(MdiLayout.TileVertical)
                makeChildSizable(FormBorderStyle.SizableToolWindow)
            Case 2
                makeChildSizable(FormBorderStyle.Sizable)
                Me.LayoutMdi(MdiLayout.Cascade)
                makeChildSizable(FormBorderStyle.SizableToolWindow)
        End Select
    End Sub
    ''' <summary>
    ''' Sets the border on each child and lets pending user input be handled between children.
    ''' </summary>
    Private Sub makeChildSizable(ByVal pWinstyle As FormBorderStyle)
        For Each Win As Form In Me.MdiChildren
            Win.FormBorderStyle = pWinstyle
            check4IpStates()
        Next
    End Sub
#End Region
    Public Delegate Sub del_dividedata(ByVal pobjData As ArrayList, ByRef lobjChart As frmChart)
    ''' <summary>
    ''' Runs on the UI thread because it reads the division combo and text box. It groups the bars
    ''' into buckets of the selected number of minutes. A group closes at the first bar more than
    ''' one interval after the previous group's closing time, and that bar is included in the group
    ''' it closes. With 5 minutes and bars at 9:15, 9:16, 9:18 and 9:21, 9:15 forms its own group,
    ''' then 9:21 closes {9:16, 9:18, 9:21}.
    ''' </summary>
    Private Sub dividedata(ByVal pobjData As ArrayList, ByRef lobjChart As frmChart)
        If CboIntraData.InvokeRequired Then
            CboIntraData.Invoke(New del_dividedata(AddressOf dividedata), New Object() {pobjData, lobjChart})
            Exit Sub
        End If
        Dim lintDivision As Short = 1
        Select Case CboIntraData.SelectedIndex
            Case 0
                lintDivision = 1
            Case 1
                lintDivision = 5
            Case 2
                lintDivision = 15
            Case 3
                lintDivision = 30
            Case 4
                lintDivision = 60
            Case 5
                ' Empty text makes this conversion throw. A decimal value is rounded by the Short
                ' conversion.
                lintDivision = CType(txtCustomIntraDiv.Text, Short)
            Case 6
                ' A zero division makes any later bar close a group, so each bar that is later
                ' than the previous group's closing time becomes its own bar.
                lintDivision = 0
        End Select

        mobIntraDividedData = New ArrayList

        Dim timeDiv As TimeSpan = New TimeSpan(0, lintDivision, 0)
        Dim lintIndex As Short = 0

        Dim lobjTempData As ArrayList
        lobjTempData = New ArrayList

        Dim lDate As Date
        If Not lobjChart Is Nothing Then
            ' When a chart is given, grouping continues from the last date stored on that chart,
            ' and that date is updated in place.
            lDate = lobjChart.setLastDate
        End If

        For i As Integer = 0 To pobjData.Count - 1

            Dim lobjData As BarData = CType(pobjData(i), BarData)

            If lobjData.Volume < 0 Then Continue For           ' Added to disallow negative volume

            lobjTempData.Add(lobjData)

            If i >= 0 Then

                If lobjData.jDateVal.Subtract(lDate) > timeDiv Then   ' This is the check if the time interval has crossed or not
                    check4IpStates()
                    lintIndex = 0
                    CalculateValues(lobjTempData)
                    If Not lobjChart Is Nothing Then
                        lobjChart.setLastDate = lobjData.jDateVal
                    Else
                        lDate = lobjData.jDateVal
                    End If

                    lobjTempData.Clear()
                End If

            Else
                If Not lobjChart Is Nothing Then
                    lobjChart.setLastDate = lobjData.jDateVal
                Else
                    lDate = lobjData.jDateVal
                End If

            End If
            lintIndex = lintIndex + 1
        Next
        ' Bars left after the last crossing form a final group, even if it spans less than one
        ' interval.
        If lobjTempData.Count > 0 Then
            CalculateValues(lobjTempData)
        End If

    End Sub
    ''' <summary>
    ''' Win32 GetInputState is nonzero when mouse or keyboard input is waiting, and only then are
    ''' pending messages handled. This keeps the UI responsive during long loops, but it lets event
    ''' handlers run in the middle of them.
    ''' </summary>
    Private Sub check4IpStates()
        If Not GetInputState() = 0 Then
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Merges one group into a single bar. The open comes from the first bar; close, LTP and time
    ''' come from the last; high and low are the extremes. Volume is the last bar's volume minus the
    ''' first's. For example, volumes 1000, 1200 and 1500 give 500, and a one-bar group gives 0. A
    ''' negative result drops the whole group.
    ''' </summary>
    Private Sub CalculateValues(ByVal pobjData As ArrayList)

        Dim intCount As Short = CShort(pobjData.Count)
        Dim objBar As New BarData

        Dim lobjOpenBar As BarData = CType(pobjData(0), BarData)
        objBar.OpenPrice = lobjOpenBar.OpenPrice

        Dim lobjCloseBar As BarData = CType(pobjData(intCount - 1), BarData)
        objBar.Volume = lobjCloseBar.Volume - lobjOpenBar.Volume

        If objBar.Volume < 0 Then Exit Sub              ' Commited to stop negative quantity coming from the server
        objBar.ClosePrice = CType(pobjData(intCount - 1), BarData).ClosePrice
        Dim lobjTmpDate As BarData = CType(pobjData(intCount - 1), BarData)

        objBar.jDateVal = lobjTmpDate.jDateVal
        objBar.Ltp = lobjTmpDate.Ltp

        Dim lDbl_High As Double = 0
        ' These starting values are replaced by any real price. A group always has at least one
        ' bar, because a bar is added before CalculateValues runs.
        Dim lDbl_Low As Double = 100000000000.0

        For lint As Int16 = 0 To intCount - 1
            Dim bar As BarData = CType(pobjData(lint), BarData)

            If lDbl_High < bar.HighPrice Then lDbl_High = bar.HighPrice

            If lDbl_Low > bar.LowPrice Then lDbl_Low = bar.LowPrice
        Next

        objBar.HighPrice = lDbl_High
        objBar.LowPrice = lDbl_Low
        mobIntraDividedData.Add(objBar)

    End Sub
    ''' <summary>
    ''' Ctrl+F, S, E, P and D map to filter, save, email, print and download. Ctrl+P prints without
    ''' a preview.
    ''' </summary>
    Private Sub frmChartsExe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            If e.KeyCode = Keys.F Then toolBarFunction("FILTER")
            If e.KeyCode = Keys.S Then toolBarFunction("SAVE")
            If e.KeyCode = Keys.E Then toolBarFunction("EMAIL")
            If e.KeyCode = Keys.P Then toolBarFunction("PRINT")
            If e.KeyCode = Keys.D Then toolBarFunction("DOWNLOAD")
        End If
    End Sub

    ''' <summary>
    ''' Choosing the custom division for the first time only shows the text box. The refresh then
    ''' waits for Enter in that box. Any other choice hides the box and regroups at once.
    ''' </summary>
    Public Sub CboIntraData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboIntraData.SelectedIndexChanged
        If CboIntraData.SelectedIndex = 5 AndAlso txtCustomIntraDiv.Visible = False Then
            txtCustomIntraDiv.Visible = True
            txtCustomIntraDiv.Focus()
            Exit Sub
        Else
            txtCustomIntraDiv.Visible = False
        End If
        refreshIntraChartByDiv()
    End Sub
    ''' <summary>
    ''' Acts only on the chart found under gstrActiveChartKey, and only if it is intraday (type 0).
    ''' Assigning Key starts DisplayChart and a fresh download, and fetchIntraData then regroups the
    ''' local data straight away. It is regrouped again when the download finishes.
    ''' </summary>
    Private Sub refreshIntraChartByDiv()
        If Not gobjChartsColl Is Nothing AndAlso gstrActiveChartKey.Length > 0 Then
            Dim obLChart As frmChart = CType(gobjChartsColl.Item(gstrActiveChartKey), frmChart)
            If Not obLChart Is Nothing AndAlso obLChart.getsetChartType = 0 Then
                Key = gstrActiveChartKey
                fetchIntraData()
            End If
        End If
    End Sub

    Private Sub txtCustomIntraDiv_keyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustomIntraDiv.KeyUp
        ' Clears any non-numeric text. Decimal text passes this check.
        If Not IsNumeric(txtCustomIntraDiv.Text) Then
            txtCustomIntraDiv.Text = ""
        End If
    End Sub
    Private Sub txtCustomIntraDiv_keyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustomIntraDiv.KeyDown
        If e.KeyCode = Keys.Enter Then
            refreshIntraChartByDiv()
        End If
    End Sub

    Private Declare Function GetInputState Lib "user32" Alias "GetInputState" () As Integer

    ''' <summary>
    ''' Polls every 5 ms in an endless loop and ends only when the closing handler aborts the
    ''' thread. Exceptions are logged so the loop keeps going. This is the only consumer, so a
    ''' non-zero Count means Dequeue will find an item.
    ''' </summary>
    Private Sub BroadCastPump()

        While True
            Try
                If mobjBroadCastSyncQueue.Count > 0 Then
                    mstrBroadcastStream = CStr(mobjBroadCastSyncQueue.Dequeue)

                    If Not mstrBroadcastStream Is Nothing AndAlso mstrBroadcastStream.Trim.Length > 0 Then
                        BroadCastMsgArrived(mstrBroadcastStream)
                        mstrBroadcastStream = ""
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine("Excelption In BroadCastPump " & ex.Message)
            End Try
            Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' Runs on the socket's thread. A message is queued only when fields (0,7) and (0,8) are
    ''' non-blank. Blank messages, messages that fail those checks, and messages arriving while the
    ''' queue is Nothing are dropped.
    ''' </summary>
    Public Sub AddBroadcast(ByVal pstrMsg As String)
        Try
            If Not mobjBroadCastSyncQueue Is Nothing AndAlso Not String.IsNullOrWhiteSpace(pstrMsg) Then
                Dim lobjRecord As New RecordHelper(pstrMsg)
                If lobjRecord.getField(0, 8).Trim.Length > 0 AndAlso _
                    lobjRecord.getField(0, 7).Trim.Length > 0 Then
                    mobjBroadCastSyncQueue.Enqueue(pstrMsg)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("Exception In AddBroadcast " & ex.Message)
        End Try
    End Sub
    Private mblnAddedPreffixWidth As Boolean = False
    ''' <summary>
    ''' Splits a price string across two labels. When the part after the first "." has at least four
    ''' characters, the last gintHighlightedDecInMBPMW characters go to the suffix label. For
    ''' example, "123.4567" with 2 gives "123.45" and "67". A string with no "." counts as all
    ''' decimals, so "12345" with 2 gives "123" and "45". Otherwise the whole value goes to the
    ''' prefix label, which takes over the hidden suffix label's width. Errors, such as a value
    ''' shorter than the highlighted count, are swallowed.
    ''' </summary>
    Private Sub CalculatePreffixSuffix(ByRef pobjPreffixlbl As System.Windows.Forms.Label, ByRef pobjSuffixlbl As System.Windows.Forms.Label, ByVal pstrValue As String)
        Try
            Dim NoOfDecimal As String = pstrValue.Substring(pstrValue.IndexOf(".") + 1, pstrValue.Length - pstrValue.IndexOf(".") - 1)
            If NoOfDecimal.Trim.Length >= 4 Then

                Dim strPrefix As String = pstrValue.Substring(0, pstrValue.Length - gintHighlightedDecInMBPMW).Trim
                Dim strSuffix As String = pstrValue.Substring(pstrValue.Length - gintHighlightedDecInMBPMW, gintHighlightedDecInMBPMW).Trim
                pobjPreffixlbl.Width = 44
                pobjSuffixlbl.Visible = True
                pobjSuffixlbl.Width = 40
                pobjPreffixlbl.Text = strPrefix
                pobjSuffixlbl.Text = strSuffix

            Else
                If Not mblnAddedPreffixWidth OrElse pobjSuffixlbl.Visible Then
                    pobjPreffixlbl.Width += pobjSuffixlbl.Width
                    pobjSuffixlbl.Visible = False
                End If
                pobjPreffixlbl.Text = pstrValue

            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
