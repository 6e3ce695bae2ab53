' Builds and drives a stock chart form around the StockChartX1 control, switching between a basic
' layout and a technical layout and loading bar data into it. ShowHideChartsOptions sets which
' controls and drop-down items are visible and, when asked, calls LoadTechChartData, which
' rebuilds the open, high, low, close and volume series from mTechChartData; exceptions from the
' load come back to ShowHideChartsOptions and are shown there. RefreshChart runs
' LoadInitialSettings first, so the price-style and indicator combos are filled before the data
' load; UpdateChart then appends one bar at a time. Context-menu data commands arrive through
' DataMenusHandler, and held toolbar buttons scroll through a shared timer, mobjScrollTimer.
Imports gobjCommonCtrls = GUI
Imports gobjCommonDialog = MSComDlg

Imports System.Math
Imports System.Drawing.Color
Imports Vb = Microsoft.VisualBasic
Partial Public Class frmChart

    Inherits gobjCommonCtrls.cmpForm

#Region "Constant Declaration Section"


#End Region

#Region "Variable Declaration"
#End Region

#Region "Textbox OnChange Validations"

    ''' <summary>
    ''' Chooses the action by comparing the clicked item's trimmed upper-case text with each
    ''' context-menu item's upper-case text, so the first Case whose text matches runs. The Get
    ''' branches treat a return of -987654321 from the control as no value.
    ''' </summary>
    Public Sub DataMenusHandler(ByRef pobjMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim szSeriesName As String
        Dim dblVal As Double
        Dim irecNum As String
        Dim lRecNum As Integer
        Dim dblMinVal As Double
        Dim dblMaxVal As Double
        Dim szRecNum As String
        Dim dSElval As String
        Dim dblSetVal As Double
        Dim dblGetVal As Double
        Dim lngIndNumber As Long
        Dim dbGetJDate As Double
        Dim pNewData() As Double
        Dim pvtDefault As Double
        Dim pvtType As STOCKCHARTXLib.Indicator
        Dim szIndName As String
        Dim thisIndID As Integer

        Select Case UCase(pobjMenu.ToString.Trim)
            Case UCase(mntCntxtMax.Text)
                ' The series name is typed by the user and defaults to the chart symbol's close
                ' series, for example "ABC.close" when Symbol is "ABC".
                szSeriesName = InputBox.ShowInputBox(False, "Get Max Value", "Series name:", StockChartX1.Symbol & ".close")
                dblMaxVal = StockChartX1.GetMaxValue(szSeriesName)
                If dblMaxVal = -987654321 Then
                    MessageBox.Show(szSeriesName & " is not a valid series", _
                                    "MAX Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(dblMaxVal.ToString, _
                                    "MAX Value", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                End If

            Case UCase(mntCntxtMin.Text)
                szSeriesName = InputBox.ShowInputBox(False, "Get Max Value", "Series name:", StockChartX1.Symbol & ".close")
                dblMinVal = StockChartX1.GetMinValue(szSeriesName)

                If dblMinVal = -987654321 Then
                    MessageBox.Show(szSeriesName & " is not a valid series", _
                                    "MIN Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(dblMinVal.ToString, _
                                    "MIN Value", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                End If

            Case UCase(mntSeriesVal.Text)
                szSeriesName = InputBox.ShowInputBox(False, "Series Value", "Series name:", StockChartX1.Symbol & ".close")
                irecNum = InputBox.ShowInputBox(True, "Series Value", "Record number:", "10")
                ' An empty or non-numeric reply means record 0.
                If irecNum = "" Then irecNum = "0"
                ' TryParse also sets lRecNum to 0 when the reply is not a whole number, so "abc"
                ' reads record 0.
                Integer.TryParse(irecNum, lRecNum)

                dblVal = StockChartX1.GetValue(szSeriesName, lRecNum)
                If dblVal = -987654321 Then
                    MessageBox.Show("no value returned", _
                                    "Get Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(dblVal.ToString, _
                                    "Get Value", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                End If

            Case UCase(mntCntxtSetseriesVal.Text)
                szSeriesName = InputBox.ShowInputBox(False, "Series Value", "Series name:", StockChartX1.Symbol & ".close")
                ' An empty reply becomes record 0; a non-numeric reply also leaves lRecNum at 0
                ' because TryParse fails.
                szRecNum = InputBox.ShowInputBox(True, "Series Value", "Record number:", "10")
                If szRecNum = "" Then szRecNum = "0"
                Integer.TryParse(szRecNum, lRecNum)

                ' The current value is read first so that it can be offered as the default in the
                ' next prompt.
                dblGetVal = StockChartX1.GetValue(szSeriesName, lRecNum)

                dSElval = InputBox.ShowInputBox(True, "Series Value", "New value:", dblGetVal.ToString)
                ' An empty or non-numeric reply leaves the series as it was.
                If dSElval = "" Then Exit Sub
                If Not Double.TryParse(dSElval, dblSetVal) Then Exit Sub

                ' EditValue locates the point by its date and not by its record number, so the
                ' date of the chosen record is looked up first.
                dbGetJDate = StockChartX1.GetJDate(szSeriesName, lRecNum)
                StockChartX1.EditValue(szSeriesName, dbGetJDate, dblSetVal)
                ' Update redraws the chart so the edited value shows.
                StockChartX1.Update()

            Case UCase(mntCntxtIndVal.Text)
                Try
                    ' Adds a temporary simple moving average named "SMA" to panel 0. If a series
                    ' with that name cannot be added, the handler stops before any indicator
                    ' property is set.
                    StockChartX1.AddIndicatorSeries(STOCKCHARTXLib.Indicator.indSimpleMovingAverage, "SMA", 0, False)
                Catch
                    MessageBox.Show("Couldn't create indicator - may already exist", _
                                    "Indicator Alread Present.", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    Exit Sub
                End Try

                ' Indicator property 1 is set to the symbol's close series as the source, and
                ' property 2 is set to 8.
                StockChartX1.IndPropStr("SMA", 1) = StockChartX1.Symbol & ".close"
                StockChartX1.IndPropInt("SMA", 2) = 8

                ' Update runs before the read, so the indicator values exist when GetValue asks
                ' for them.
                StockChartX1.Update()

                ' Reads the SMA at record RecordCount, then removes the series, so the indicator
                ' never stays on the chart after the value is fetched.
                dblVal = StockChartX1.GetValue("SMA", StockChartX1.RecordCount)
                StockChartX1.RemoveSeries("SMA")

                If dblVal = -987654321 Then
                    MessageBox.Show("No value returned", _
                                    "Get Value", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                Else
                    MessageBox.Show("SMA=" & dblVal.ToString, _
                                    "Get Value", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                End If

            Case UCase(mntCntxtAllSeriesNm.Text)
            Case UCase(mntCntxtCustInd.Text)
                thisIndID = 0
                szIndName = ""
                lngIndNumber = 0
                pvtType = STOCKCHARTXLib.Indicator.indCustomIndicator
                ' Each custom indicator gets its own new panel; the index returned by
                ' AddChartPanel is where the series is placed.
                thisIndID = StockChartX1.AddChartPanel()
                szIndName = "Custom indicator"
                ' Numbers the name from the count of existing custom indicators. With none, the
                ' name stays "Custom indicator"; with two, it becomes "Custom indicator 3".
                lngIndNumber = StockChartX1.GetIndicatorCountByType(pvtType) + 1
                If (lngIndNumber > 1) Then
                    szIndName = szIndName & " " & lngIndNumber
                End If
                StockChartX1.AddIndicatorSeries(pvtType, szIndName, thisIndID, True)
                ' Adds four parameters to the indicator's dialog: periods 10, points-or-percent
                ' 12, an empty symbol and a limit-move value of 16.
                StockChartX1.AddCustomIndDlgIndPropInt(szIndName, STOCKCHARTXLib.ParamType.ptPeriods, 10)
                StockChartX1.AddCustomIndDlgIndPropInt(szIndName, STOCKCHARTXLib.ParamType.ptPointsOrPercent, 12)
                StockChartX1.AddCustomIndDlgIndPropStr(szIndName, STOCKCHARTXLib.ParamType.ptSymbol, "")
                StockChartX1.AddCustomIndDlgIndPropDbl(szIndName, STOCKCHARTXLib.ParamType.ptLimitMoveValue, 16)
                ' The first of the ten points is -987654321, the same value the Get branches
                ' compare against; the other nine are fixed sample values.
                pvtDefault = -987654321
                pNewData = New Double() {pvtDefault, _
                                            10.5, _
                                            2.0#, _
                                            55.5, _
                                            2.5, _
                                            3.0#, _
                                            3.9, _
                                            56.4, _
                                            42.5, _
                                            8.5}

                Try
                    '// Unlike other indicators, you can add values directly to the custom indicator - user code should have
                    '// added the indicator already - the purpose of this function is to ensure the data is in the correct
                    '// time-order and will automatically scroll the x label values to show the current data (if AutoUpdate is
                    '// set to true).
                    StockChartX1.SetCustomIndicatorData(szIndName, pNewData, False)
                    StockChartX1.Update()
                Catch
                    MessageBox.Show("Can't add indicator - may have been added already", _
                                    "Add Indicator.", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                End Try
        End Select

    End Sub
#End Region

    Private Sub mntCntxtZoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtZoomin.Click
        ' Zooms the chart in by a step of 1.
        StockChartX1.ZoomIn(1)
    End Sub

    Private Sub mntCntxtZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtZoomOut.Click
        ' Zooms the chart out by a step of 1.
        StockChartX1.ZoomOut(1)
    End Sub

    Private Sub mntCntxtPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtPrnt.Click
        StockChartX1.PrintChart()
    End Sub

    Private Sub mntCntxtSv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtSv.Click
        ' The save dialog offers only .scf chart files. Whatever file name the dialog holds
        ' afterwards goes to SaveFile.
        CD1.Filter = "Stock Chart Files|*.scf"
        CD1.ShowSave()
        Try
            ' Any exception from SaveFile is shown as "Couldn't save chart" and is not raised
            ' further.
            StockChartX1.SaveFile(CD1.FileName)
        Catch ex As Exception
            MessageBox.Show("Couldn't save chart", _
                            "Save Chart.", MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub frmChart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For a technical chart the basic-options panel is hidden before the first layout.
        If mblnIsTechnicalChart Then pnlBasicChartOptions.Visible = False
        lblIndicators.BackColor = Me.BackColor
        lblPriceStyle.BackColor = Me.BackColor
        ' Applies the technical layout but passes False as the second argument, so no data is
        ' loaded during Load.
        ShowHideChartsOptions(False, False)
        ' Lets pending window messages run so the form paints before any later loading.
        Application.DoEvents()
    End Sub

    Private Sub frmChart_keyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form from any point in it that raises KeyDown on the form.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub check4IpStates()

        '** If there is a keystroke pending, allow it to happen before continuing.
        '   This is important for tracking events that typically lock out other
        '   events - such as a Resize event.

        Dim rtn As Integer

        ' GetInputState is nonzero when input is waiting. Messages are pumped only in that case,
        ' so the loops that call this method do not pay for DoEvents on every call.
        rtn = GetInputState

        If rtn <> 0 Then
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Used for live updates. It appends one bar at the time given by the bar's date to each of the
    ''' five series, then redraws. Nothing happens unless mblnIsTechnicalChart is set, and
    ''' pobjBarData must be a BarData.
    ''' </summary>
    Public Sub UpdateChart(ByVal pobjBarData As Object)
        If mblnIsTechnicalChart Then
            Try
                Dim lobjBarData As BarData = CType(pobjBarData, BarData)
                ' GetJDate is called again for each series. An unparsable date gives -1 as the x
                ' value for every series.
                StockChartX1.AppendValue(mstrSymbol & ".open", GetJDate(lobjBarData.jDateVal), lobjBarData.OpenPrice)
                StockChartX1.AppendValue(mstrSymbol & ".high", GetJDate(lobjBarData.jDateVal), lobjBarData.HighPrice)
                StockChartX1.AppendValue(mstrSymbol & ".low", GetJDate(lobjBarData.jDateVal), lobjBarData.LowPrice)
                StockChartX1.AppendValue(mstrSymbol & ".close", GetJDate(lobjBarData.jDateVal), lobjBarData.ClosePrice)
                StockChartX1.AppendValue(mstrSymbol & ".volume", GetJDate(lobjBarData.jDateVal), lobjBarData.Volume)
                StockChartX1.Update()
                ' Lets queued input run between updates, so a fast stream of bars does not freeze
                ' the form.
                check4IpStates()
            Catch ex As Exception
                ' A failed update is traced and dropped, so the next update still runs.
                Trace.WriteLine("Error while updating the Chart on Brodcast." & ex.Message)
            End Try
        End If
    End Sub

    Public Sub RefreshChart()
        Try

            ' The order matters: the combos and menus are set up before ShowHideChartsOptions
            ' loads the data, and the zoom-out runs only after the series exist.
            LoadInitialSettings()
            ShowHideChartsOptions(False)
            toolBarFunction("ZOOMOUT")
        Catch ex As Exception
            Trace.WriteLine("Error in Refresh Char " & ex.Message)
            Trace.WriteLine("Error in Refresh Char " & ex.StackTrace)
        End Try

    End Sub

#Region "Function - LoadInitialSettings"

    Private Sub LoadInitialSettings()
        Try
            ' The technical context menu is attached here, and ShowHideChartsOptions attaches it
            ' again.
            Me.ContextMenuStrip = Me.MnuTechChartCntxt
            ' Both combos are cleared before the Enum calls because the EnumPriceStyle and
            ' EnumIndicator handlers below append one item per event.
            cboPriceStyles.Items.Clear()
            cboIndicators.Items.Clear()
            StockChartX1.EnumPriceStyles()
            StockChartX1.EnumIndicators()

            ' A new balloon tooltip with the info icon replaces any earlier one on each call.
            MyCustomToolTip = New CustomToolTip.BalloonToolTip
            MyCustomToolTip.Icon = CustomToolTip.BalloonToolTip.BalloonIcons.Info

            ' Connects the email form's parameters event and the combination-chart form's
            ' selection event to this form. Each call to this method adds these handlers once
            ' more.
            AddHandler frmEmail.SetEmailParams, AddressOf getEmailParams
            AddHandler frmCombinationalCharts.onChartTypeSelection, AddressOf SetCombinationalCharts

        Catch ex As Exception
            Trace.WriteLine("Error in LoadInitialSettings " & ex.Message)
            Trace.WriteLine("Error in LoadInitialSettings " & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region "Function - Load TechChartData"

    Private Sub LoadTechChartData()
        Try
            ' With no bars, the existing series are left as they are.
            If mTechChartData.Count > 0 Then


                ' Clears every series first, so reloading never stacks duplicates.
                StockChartX1.RemoveAllSeries()
                StockChartX1.Dock = System.Windows.Forms.DockStyle.Fill
                Dim bh As Integer = 0
                Dim bl As Integer = 0
                Dim newIndex As Integer
                StockChartX1.Symbol = mstrSymbol

                ' Open, high, low and close share one panel as candle series, which lets the
                ' control draw them as one candle per bar.
                newIndex = StockChartX1.AddChartPanel()
                StockChartX1.AddSeries(mstrSymbol & ".open", STOCKCHARTXLib.SeriesType.stCandleChart, newIndex)
                StockChartX1.AddSeries(mstrSymbol & ".high", STOCKCHARTXLib.SeriesType.stCandleChart, newIndex)
                StockChartX1.AddSeries(mstrSymbol & ".low", STOCKCHARTXLib.SeriesType.stCandleChart, newIndex)
                StockChartX1.AddSeries(mstrSymbol & ".close", STOCKCHARTXLib.SeriesType.stCandleChart, newIndex)
                StockChartX1.SeriesColor(mstrSymbol & ".close") = ColorTranslator.ToOle(Color.Lime)

                ' Volume goes in a second panel of its own, drawn as a blue volume chart with
                ' weight 3.
                newIndex = StockChartX1.AddChartPanel()
                StockChartX1.AddSeries(mstrSymbol & ".volume", STOCKCHARTXLib.SeriesType.stVolumeChart, newIndex)
                StockChartX1.SeriesColor(mstrSymbol & ".volume") = ColorTranslator.ToOle(Color.Blue)
                StockChartX1.SeriesWeight(mstrSymbol & ".volume") = 3
                ' Panel 1's Y1 is set to 80% of the control height, for example 400 for a
                ' 500-pixel control, which keeps the price panel in the larger share.
                StockChartX1.PanelY1(1) = Me.StockChartX1.Height * 0.8

                Dim szOpenfullSeriesName As String = mstrSymbol & ".open"
                Dim szHighfullSeriesName As String = mstrSymbol & ".high"
                Dim szLowfullSeriesName As String = mstrSymbol & ".low"
                Dim szClosefullSeriesName As String = mstrSymbol & ".close"
                Dim szVolumefullSeriesName As String = mstrSymbol & ".volume"
                Dim szLTPfullSeriesName As String = mstrSymbol & ".ltp"

                Dim lobjBarData As BarData
                Dim JDate As Decimal
                ' Each bar gives one point to each series at its date. The bars are appended in
                ' list order, so mTechChartData should already be in time order.
                For ctr As Integer = 0 To mTechChartData.Count - 1
                    lobjBarData = DirectCast(mTechChartData(ctr), BarData)
                    JDate = GetJDate(lobjBarData.jDateVal)
                    StockChartX1.AppendValue(szOpenfullSeriesName, Convert.ToDouble(JDate), lobjBarData.OpenPrice)
                    StockChartX1.AppendValue(szHighfullSeriesName, Convert.ToDouble(JDate), lobjBarData.HighPrice)
                    StockChartX1.AppendValue(szLowfullSeriesName, Convert.ToDouble(JDate), lobjBarData.LowPrice)
                    StockChartX1.AppendValue(szClosefullSeriesName, Convert.ToDouble(JDate), lobjBarData.ClosePrice)
                    StockChartX1.AppendValue(szVolumefullSeriesName, Convert.ToDouble(JDate), lobjBarData.Volume)
                    ' The ltp value is appended under "<symbol>.ltp", a name not among the series
                    ' added above.
                    StockChartX1.AppendValue(szLTPfullSeriesName, Convert.ToDouble(JDate), lobjBarData.Ltp)
                Next
                ' Pumps pending input once after the loop and not on every bar.
                check4IpStates()
                ' Starts currentBar at the middle of the loaded data; for 101 bars the division
                ' gives 50.5 before it is stored.
                currentBar = mTechChartData.Count / 2

                StockChartX1.ThreeDStyle = True
                StockChartX1.UpColor = System.Drawing.Color.Lime
                StockChartX1.DownColor = System.Drawing.Color.Red
                StockChartX1.DisplayTitles = True
                StockChartX1.Update()
                ' Styling and Update come after all points are appended, so the chart is drawn
                ' once with the full data.
                StockChartX1.RealTimeXLabels = True
            End If
        Catch ex As Exception
            ' Passed on to ShowHideChartsOptions, which shows "Unable to Open chart" and traces it.
            Throw
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Turns a date string into the control's Julian date by parsing it with DateTime.Parse and
    ''' passing its parts to ToJulianDate. An unparsable string returns -1 and does not throw.
    ''' </summary>
    Public Function GetJDate(ByVal szDate As String) As Double
        Dim dt As DateTime
        Dim hour As Integer = 0
        Dim minutes As Integer = 0
        Dim seconds As Integer = 0

        Try
            dt = DateTime.Parse(szDate)
        Catch ex As Exception
            Return -1
        End Try

        hour = dt.Hour
        minutes = dt.Minute
        seconds = dt.Second
        ' An hour of 0 is passed as 12, so 00:30:15 is sent as hour 12, minute 30, second 15,
        ' while 12:30:15 is sent unchanged.
        If hour = 0 Then hour = 12

        ' The result of ToJulianDate is held in a string and parsed back to Double, so both steps
        ' go through the current culture's number format.
        szDate = StockChartX1.ToJulianDate(dt.Year, dt.Month, dt.Day, hour, minutes, seconds)
        Return Double.Parse(szDate)

    End Function

    Private Sub StockChartX1_EnumPriceStyle(ByVal sender As System.Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumPriceStyleEvent) Handles StockChartX1.EnumPriceStyle
        ' Raised once for each style during EnumPriceStyles. Items are added in event order, and
        ' that order has to match the control's style numbers because the selected index is later
        ' used as the PriceStyle.
        cboPriceStyles.Items.Add(e.priceStyleName)
    End Sub

    Private Sub StockChartX1_EnumIndicator(ByVal sender As System.Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumIndicatorEvent) Handles StockChartX1.EnumIndicator
        ' Raised once for each indicator during EnumIndicators. The selected index is later used
        ' as the indicator type, so the item order has to match the control's indicator numbering.
        cboIndicators.Items.Add(e.indicatorName)
    End Sub

    Private Sub cboPriceStyles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPriceStyles.SelectedIndexChanged
        Try
            ' Inspects the call stack and does nothing when the change comes from inside
            ' LoadInitialSettings, so filling the combo never changes the chart.
            Dim st As New StackTrace
            If st.ToString.IndexOf("LoadInitialSettings") = -1 Then
                ' Sets style parameters for the chosen index before PriceStyle is assigned, so the
                ' control applies them when the style changes. Indexes 0 and 5 and above get no
                ' parameters.
                If cboPriceStyles.SelectedIndex = 1 Then            ' Bar chart, HLC - choose HLC style
                    StockChartX1.PriceStyleParam(1) = 0
                    StockChartX1.PriceStyleParam(2) = 3
                Else : If cboPriceStyles.SelectedIndex = 4 Then     ' Symbol series
                        StockChartX1.PriceStyleParam(1) = 3         ' diamond symbol
                    Else : If cboPriceStyles.SelectedIndex = 2 Then ' Candlestick, no body
                            StockChartX1.PriceStyleParam(1) = 1
                        Else : If cboPriceStyles.SelectedIndex = 3 Then 'Candlestick, no tail
                                StockChartX1.PriceStyleParam(1) = 1
                                StockChartX1.PriceStyleParam(2) = 1
                            End If
                        End If
                    End If
                End If

                StockChartX1.PriceStyle = cboPriceStyles.SelectedIndex

                ' When the selected text is "Line/Bar Charts" in any case, the style is replaced
                ' with three-line break, and the main form's intraday combo is reset to 0 and its
                ' handler called directly.
                If UCase(cboPriceStyles.Text) = "LINE/BAR CHARTS" Then
                    StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psThreeLineBreak
                    gfrmMdiMain.CboIntraData.SelectedIndex = 0
                    gfrmMdiMain.CboIntraData_SelectedIndexChanged(Nothing, Nothing)
                End If
                ' The styles context item is enabled only for style index 0.
                If cboPriceStyles.SelectedIndex = 0 Then
                    mntCntxtStyles.Enabled = True
                Else
                    mntCntxtStyles.Enabled = False
                End If

                mblnIsTechnicalChart = True
                ' Marks the chart as technical and reapplies that layout. The default second
                ' argument reloads the data, so each style change rebuilds the series.
                ShowHideChartsOptions(Not mblnIsTechnicalChart)
            End If

        Catch ex As Exception
            Trace.WriteLine("Error in cboPriceStyle_SelectedIndexChange " & ex.Message)
            Trace.WriteLine("Error in cboPriceStyle_SelectedIndexChange " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Passing True shows the basic chart and its options; passing False shows the technical chart,
    ''' the indicator combo and help. When pblnDoNotLoad is True, its default, the data is loaded
    ''' again with LoadTechChartData, and any exception from that load ends here as the "Unable to
    ''' Open chart" message.
    ''' </summary>
    Private Sub ShowHideChartsOptions(ByVal pblnIsBasicChart As Boolean, Optional ByVal pblnDoNotLoad As Boolean = True)
        Try
            pnlBasicChartOptions.Visible = pblnIsBasicChart
            HScroll1.Visible = pblnIsBasicChart
            lblDataValues.Visible = pblnIsBasicChart

            StockChartX1.Visible = Not pblnIsBasicChart
            cboIndicators.Visible = Not pblnIsBasicChart
            lblIndicators.Visible = Not pblnIsBasicChart
            btnIndHelp.Visible = Not pblnIsBasicChart

            ' tbColor needs at least 19 drop-down items and tbDrawing at least 8. Items 0 to 7 of
            ' tbColor and 0 to 2 of tbDrawing belong to the basic chart, and the rest belong to
            ' the technical chart.
            tbColor.DropDownItems(0).Visible = pblnIsBasicChart
            tbColor.DropDownItems(1).Visible = pblnIsBasicChart
            tbColor.DropDownItems(2).Visible = pblnIsBasicChart
            tbColor.DropDownItems(3).Visible = pblnIsBasicChart
            tbColor.DropDownItems(4).Visible = pblnIsBasicChart
            tbColor.DropDownItems(5).Visible = pblnIsBasicChart
            tbColor.DropDownItems(6).Visible = pblnIsBasicChart
            tbColor.DropDownItems(7).Visible = pblnIsBasicChart
            tbColor.DropDownItems(8).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(9).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(10).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(11).Visible = Not pblnIsBasicChart

            tbColor.DropDownItems(12).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(13).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(14).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(15).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(16).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(17).Visible = Not pblnIsBasicChart
            tbColor.DropDownItems(18).Visible = Not pblnIsBasicChart

            tbDrawing.DropDownItems(0).Visible = pblnIsBasicChart
            tbDrawing.DropDownItems(1).Visible = pblnIsBasicChart
            tbDrawing.DropDownItems(2).Visible = pblnIsBasicChart

            tbDrawing.DropDownItems(3).Visible = Not pblnIsBasicChart
            tbDrawing.DropDownItems(4).Visible = Not pblnIsBasicChart
            tbDrawing.DropDownItems(5).Visible = Not pblnIsBasicChart
            tbDrawing.DropDownItems(6).Visible = Not pblnIsBasicChart
            tbDrawing.DropDownItems(7).Visible = Not pblnIsBasicChart

            ' Whichever layout is chosen, the technical context menu is attached and the Data
            ' button is enabled.
            Me.ContextMenuStrip = MnuTechChartCntxt

            tbData.Enabled = True
            tbView.ToolTipText = "Technical Chart View"

            ' Moves the items of the technical view and drawing menus into the tbView and tbPlot
            ' drop-downs.
            ChangeMenusAtRunTime(tbView, Me.MnuTechChartView)
            tbPlot.ToolTipText = "Drawing"

            ChangeMenusAtRunTime(tbPlot, Me.MnuTechChartDrawing)
            If pblnDoNotLoad Then
                LoadTechChartData()
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to Open chart" & vbNewLine & "Error:- " & ex.Message, "Chart", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Trace.WriteLine("Error in ShowHideChartsOptions ." & ex.Message)
            Trace.WriteLine("Error in ShowHideChartsOptions ." & ex.StackTrace)
        End Try
    End Sub


    Private Sub cboIndicators_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIndicators.SelectedIndexChanged
        Dim chartPanel As Integer = 0
        Dim szIndicatorName As String
        Dim counter As Integer
        szIndicatorName = cboIndicators.Text
        ' Only Williams %R and Mass Index get a new panel; every other indicator goes in panel 0
        ' with the prices.
        If szIndicatorName.Contains("Williams %R") OrElse szIndicatorName.Contains("Mass Index") Then

            chartPanel = StockChartX1.AddChartPanel()
        End If
        ' Names repeats from the count of indicators of that type, so a second Mass Index becomes
        ' "Mass Index 2".
        counter = StockChartX1.GetIndicatorCountByType(cboIndicators.SelectedIndex) + 1
        If counter > 1 Then
            szIndicatorName = szIndicatorName & " " & counter.ToString
        End If
        Try
            ' The selected index is passed as the indicator type, which depends on the combo order
            ' set by EnumIndicators. A failed add shows a message and leaves the chart as it was.
            StockChartX1.AddIndicatorSeries(cboIndicators.SelectedIndex, szIndicatorName, chartPanel, True)
            StockChartX1.Update()
        Catch
            MessageBox.Show("Can't add indicator - may have been added already", _
                            "Add Indicator.", MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the button's drop-down items with the menu's items. If the menu is empty, the
    ''' button keeps its current items.
    ''' </summary>
    Private Sub ChangeMenusAtRunTime(ByRef pobjToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton, ByVal pobjVS2010ContextMenu As Vs2010Renderers.Controls.Vs2010ContextMenu)
        If pobjVS2010ContextMenu.Items.Count > 0 Then

            Dim i As Integer, lstCount As Integer
            ' The items are copied to a list first because a ToolStripItem has only one owner:
            ' adding it to the drop-down takes it out of the menu, which would shift the indexes
            ' of a loop running over the menu itself. The menu is left empty afterwards.
            Dim tranferList As New ArrayList
            pobjToolStripDropDownButton.DropDownItems.Clear()
            For i = 0 To pobjVS2010ContextMenu.Items.Count - 1

                tranferList.Add(pobjVS2010ContextMenu.Items(i))
            Next
            For lstCount = 0 To tranferList.Count - 1
                pobjToolStripDropDownButton.DropDownItems.Add(tranferList(lstCount))
            Next

        End If
    End Sub

    Private Sub tbZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbZoomIn.Click
        ' Zooms in through the shared toolbar routine, using the same "ZOOMIN" command name.
        toolBarFunction("ZOOMIN")
    End Sub

    Private Sub tbZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbZoomOut.Click
        toolBarFunction("ZOOMOUT")
    End Sub

    ''' <summary>
    ''' Runs on MouseDown and not on Click, so holding the button scrolls again and again. Any
    ''' running scroll timer is stopped and released first, so only one timer ever drives scrolling.
    ''' </summary>
    Private Sub tbLeftMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLeftMove.MouseDown
        If (mobjScrollTimer IsNot Nothing) Then
            mobjScrollTimer.Stop()
            mobjScrollTimer = Nothing
        End If

        mobjScrollTimer = New Timer()
        ' Ticks every 100 ms, so holding the button gives about ten scroll steps a second.
        mobjScrollTimer.Interval = 100
        AddHandler mobjScrollTimer.Tick, AddressOf HandleScrollLeft
        mobjScrollTimer.Start()
    End Sub

    Private Sub tbRightMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRightMove.MouseDown
        If (mobjScrollTimer IsNot Nothing) Then
            mobjScrollTimer.Stop()
            mobjScrollTimer = Nothing
        End If

        ' Works the same as the left button, but each tick scrolls right.
        mobjScrollTimer = New Timer()
        mobjScrollTimer.Interval = 100
        AddHandler mobjScrollTimer.Tick, AddressOf HandleScrollRight
        mobjScrollTimer.Start()
    End Sub

    ''' <summary>
    ''' Scrolls left on each tick while the button is still held. On the first tick after release,
    ''' it stops the timer and clears the shared field.
    ''' </summary>
    Private Sub HandleScrollLeft(ByVal sender As Object, ByVal e As System.EventArgs)
        If (tbLeftMove.Pressed) Then
            toolBarFunction("SCROLLLEFT")
        Else
            mobjScrollTimer.Stop()
            mobjScrollTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Scrolls right on each tick while the button is still held, and otherwise stops the timer and
    ''' clears the shared field.
    ''' </summary>
    Private Sub HandleScrollRight(ByVal sender As Object, ByVal e As System.EventArgs)
        If (tbRightMove.Pressed) Then
            toolBarFunction("SCROLLRIGHT")
        Else
            mobjScrollTimer.Stop()
            mobjScrollTimer = Nothing
        End If
    End Sub
End Class
