' Part of the chart form that stores chart settings passed in by other code and turns menu clicks
' into changes on the StockChartX1 control. Each group of Click events, from both the context menu
' and the main menu, forwards its sender to a shared handler. The handler works out which item was
' clicked by comparing the item's upper-cased, trimmed text with the text of a menu item in an
' ElseIf chain, so the first matching branch wins. Several branches ask for a value through
' InputBox.ShowInputBox, parse it with a fallback, and apply it to the chart. The colour branches
' open a ColorDialog only when mblnIsTechnicalChart is True; otherwise they call CD1.ShowColor and
' return without touching the chart.
Imports GUI

Imports System.Diagnostics
Imports System
Imports Constants.cGlobals
Imports Constants.cToolBar
Imports Constants.cGridColumns
Imports Constants.cExchange
Imports Constants.cPeriod
Imports Constants.cMessages
Imports Utilities
Imports RecordSplitter
Imports Permissions

Partial Public Class frmChart
    Inherits cmpForm

    ''' <summary>
    ''' Write-only. It stores the value in mintIntraDayDiv and does nothing else, so any redraw that
    ''' depends on it has to be triggered separately.
    ''' </summary>
    Public WriteOnly Property setIntraChartDiv() As Int16
        Set(ByVal value As Int16)
            mintIntraDayDiv = value
        End Set
    End Property
    ''' <summary>
    ''' Despite the "set" prefix, this property can be read as well as written. It is a plain
    ''' pass-through to dOldDate.
    ''' </summary>
    Public Property setLastDate() As Date
        Get
            Return dOldDate
        End Get
        Set(ByVal value As Date)
            dOldDate = value
        End Set
    End Property
    ''' <summary>
    ''' Read/write pass-through to mTechChartData. The ArrayList reference itself is stored, so the
    ''' caller and the form share the same list object.
    ''' </summary>
    Public Property setChartsData() As ArrayList
        Get
            Return mTechChartData
        End Get
        Set(ByVal value As ArrayList)
            mTechChartData = value
        End Set
    End Property


    ''' <summary>
    ''' Read/write pass-through to mintChartType. No range check is done, so any Int16 is accepted.
    ''' </summary>
    Public Property getsetChartType() As Int16
        Get
            Return mintChartType
        End Get
        Set(ByVal value As Int16)
            mintChartType = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the title in mstrTitle and also shows it at once as the form's caption.
    ''' </summary>
    Public WriteOnly Property setTitle() As String
        Set(ByVal value As String)
            mstrTitle = value
            Me.Text = mstrTitle
        End Set
    End Property
    ''' <summary>
    ''' Read/write pass-through to mstrToken, with no validation.
    ''' </summary>
    Public Property getSetToken() As String
        Get
            Return mstrToken
        End Get
        Set(ByVal value As String)
            mstrToken = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only. It stores mstrSymbol, but the menu handlers below build series names from
    ''' StockChartX1.Symbol, not from this field.
    ''' </summary>
    Public WriteOnly Property setSymbol() As String
        Set(ByVal value As String)
            mstrSymbol = value
        End Set
    End Property

#Region " Setting the Colors for Tool Bar"

    ''' <summary>
    ''' Each colour setter in this region stores the array reference it is given, not a copy, so
    ''' later changes the caller makes to the array are seen through these fields too.
    ''' </summary>
    Public WriteOnly Property setCurrentWallColor() As Integer()
        Set(ByVal Value As Integer())
            CurrentWallColor = Value
        End Set
    End Property
    Public WriteOnly Property setCurrentBackDropColor() As Integer()
        Set(ByVal Value As Integer())
            CurrentBackDropColor = Value
        End Set
    End Property
    Public WriteOnly Property setCurrentPriceColor() As Integer()
        Set(ByVal Value As Integer())
            CurrentPriceColor = Value
        End Set
    End Property
    Public WriteOnly Property setCurrentVolumeColor() As Integer()
        Set(ByVal Value As Integer())
            CurrentVolumeColor = Value
        End Set
    End Property

    Public WriteOnly Property setCurrentGridsColor() As Integer()
        Set(ByVal Value As Integer())
            CurrentGridsColor = Value
        End Set
    End Property
    Public WriteOnly Property setCurrentLegendsColor() As Integer()

        Set(ByVal Value As Integer())
            CurrentLegendsColor = Value
        End Set
    End Property
    Public WriteOnly Property setCurrentFootNoteColor() As Integer()

        Set(ByVal Value As Integer())
            CurrentFootNoteColor = Value
        End Set
    End Property
    Public WriteOnly Property setcurrentAxisColor() As Integer()

        Set(ByVal Value As Integer())
            currentAxisColor = Value
        End Set
    End Property



#End Region

#Region " Context Menu Manipulations"

#Region "View Menu"

    ''' <summary>
    ''' Every View item, context and main menu alike, goes through ViewMenusHandler. A main-menu
    ''' item reaches the right branch only if its text matches the text of the corresponding context
    ''' item.
    ''' </summary>
    Private Sub mntCntxtSemiLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtSemiLog.Click, mntCntxtLinera.Click, mntCntxtAR.Click, mntCntxtAL.Click, mntCntxtXG.Click, mntCntxtYG.Click, mntCntxtSD.Click, mntCntxtRDS.Click, mntCntxtRM.Click, mntCntxtXlbls.Click, mntCntxtPnlSep.Click, mntCntxtPnlBorders.Click, mntCntxtDispTiles.Click, mntCntxtLBox.Click, mntCntxtYScale.Click, mntCntxtResetYs.Click, mntCntxtCrossHrs.Click, mntViewSemiLog.Click, mntViewLinear.Click, mntAlignRight.Click, mntAlignLeft.Click, mntXGrid.Click, mntYGrid.Click, mntScaleDecimal.Click, mntRightDrwSpace.Click, mntRealtimeMOde.Click, mntRecXLables.Click, mntPnlSep.Click, mntPnlBorders.Click, mntDispTitles.Click, mntEnblLeftClick.Click, mntSetYScale.Click, mntResetYScale.Click, mntCrossHairs.Click
        ViewMenusHandler(sender)
    End Sub

    ''' <summary>
    ''' Branches that toggle a boolean chart property first set the clicked item's check mark to the
    ''' negated current value and then flip the property, so the mark ends up matching the new
    ''' state. Mutually exclusive pairs uncheck the context-menu sibling by name, so clicking
    ''' mntViewLinear checks mntViewLinear and unchecks mntCntxtSemiLog, not mntViewSemiLog.
    ''' </summary>
    Public Sub ViewMenusHandler(ByRef pobjMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim value As String
        Dim ScalePrecision As Integer
        Dim strPrecision As String
        Dim RightDrwSpace As Integer
        Dim RDS As String
        Dim YMax, YMin As Double
        Dim lblPmt As String
        Dim lblmenu As String


        ' Upper-casing and trimming make the match ignore case and surrounding spaces. The
        ' comparison values on the right are trimmed in this handler as well.
        lblmenu = UCase(pobjMenu.Text.Trim)
        ' Picking semi-log unchecks the linear item and checks the clicked one, so one scale-type
        ' mark stays set. The linear branch mirrors this.
        If lblmenu = UCase(mntCntxtSemiLog.Text.Trim) Then
            mntCntxtLinera.Checked = False
            pobjMenu.Checked = True
            Me.StockChartX1.ScaleType = STOCKCHARTXLib.ScaleType.stSemiLogScale
        ElseIf lblmenu = UCase(mntCntxtLinera.Text.Trim) Then
            pobjMenu.Checked = True
            mntCntxtSemiLog.Checked = False
            Me.StockChartX1.ScaleType = STOCKCHARTXLib.ScaleType.stLinearScale
        ElseIf lblmenu = UCase(mntCntxtAR.Text.Trim) Then
            pobjMenu.Checked = True
            mntCntxtAL.Checked = False
            ' Right alignment is sent to the chart as 2 and left alignment as 1; the two branches
            ' clear each other's check mark.
            Me.StockChartX1.Alignment = 2
        ElseIf lblmenu = UCase(mntCntxtAL.Text.Trim) Then
            mntCntxtAR.Checked = False
            pobjMenu.Checked = True
            Me.StockChartX1.Alignment = 1
        ElseIf lblmenu = UCase(mntCntxtXG.Text.Trim) Then
            ' Example: with XGrid False, the item becomes checked and XGrid becomes True. The next
            ' click reverses both.
            pobjMenu.Checked = Not Me.StockChartX1.XGrid
            Me.StockChartX1.XGrid = Not Me.StockChartX1.XGrid
        ElseIf lblmenu = UCase(mntCntxtYG.Text.Trim) Then
            pobjMenu.Checked = Not Me.StockChartX1.YGrid
            Me.StockChartX1.YGrid = Not Me.StockChartX1.YGrid
        ElseIf lblmenu = UCase(mntCntxtSD.Text.Trim) Then
            ' A blank entry becomes "0", which is in range and gives zero decimals. Out-of-range
            ' numbers and non-numeric text fall back to 2, not to the prompt's default of 1.
            ScalePrecision = 0
            value = InputBox.ShowInputBox(True, "Scale Decimals", "Y Scale decimals (0 to 4):", "1")
            If value = "" Then
                value = "0"
            End If
            ' A decimal entry such as "2.5" fails Integer.TryParse and also ends up as 2.
            If Not Integer.TryParse(value, ScalePrecision) OrElse ScalePrecision < 0 OrElse ScalePrecision > 4 Then
                ScalePrecision = 2
            End If
            Me.StockChartX1.ScalePrecision = ScalePrecision
        ElseIf lblmenu = UCase(mntCntxtRDS.Text.Trim) Then
            ' A blank entry becomes "0". That is below the 1 to 300 range, so it falls back to 75
            ' pixels, as non-numeric text does.
            RightDrwSpace = 0
            RDS = InputBox.ShowInputBox(True, "Drawing Space", "Right drawing space pixels (1 to 300):", "75")
            If RDS = "" Then
                RDS = "0"
            End If
            If Not Integer.TryParse(RDS, RightDrwSpace) OrElse RightDrwSpace < 1 OrElse RightDrwSpace > 300 Then
                RightDrwSpace = 75
            End If
            Me.StockChartX1.RightDrawingSpacePixels = RightDrwSpace
        ElseIf lblmenu = UCase(mntCntxtRM.Text.Trim) Then
            ' Same check-then-flip pattern as the grid toggles, applied to real-time X labels.
            pobjMenu.Checked = Not Me.StockChartX1.RealTimeXLabels
            Me.StockChartX1.RealTimeXLabels = Not Me.StockChartX1.RealTimeXLabels
        ElseIf lblmenu = UCase(mntCntxtXlbls.Text.Trim) Then
            pobjMenu.Checked = Not Me.StockChartX1.ShowRecordsForXLabels
            Me.StockChartX1.ShowRecordsForXLabels = Not Me.StockChartX1.ShowRecordsForXLabels
        ElseIf lblmenu = UCase(mntCntxtPnlSep.Text.Trim) Then
            pobjMenu.Checked = Not Me.StockChartX1.HorizontalSeparators
            ' The separator colour is reset to gray on every click, whether the separators are
            ' being turned on or off.
            Me.StockChartX1.HorizontalSeparatorColor = Color.Gray
            Me.StockChartX1.HorizontalSeparators = Not Me.StockChartX1.HorizontalSeparators
        ElseIf lblmenu = UCase(mntCntxtPnlBorders.Text.Trim) Then
            pobjMenu.Checked = Not Me.StockChartX1.DisplayTitleBorder
            Me.StockChartX1.DisplayTitleBorder = Not Me.StockChartX1.DisplayTitleBorder
        ElseIf lblmenu = UCase(mntCntxtDispTiles.Text.Trim) Then
            pobjMenu.Checked = Not Me.StockChartX1.DisplayTitles
            Me.StockChartX1.DisplayTitles = Not Me.StockChartX1.DisplayTitles
        ElseIf lblmenu = UCase(mntCntxtLBox.Text.Trim) Then
            pobjMenu.Checked = Not Me.StockChartX1.DisplayInfoText
            Me.StockChartX1.DisplayInfoText = Not Me.StockChartX1.DisplayInfoText
        ElseIf lblmenu = UCase(mntCntxtYScale.Text.Trim) Then
            ' Blank or non-numeric answers become 0. If either bound is 0, panel 0 goes back to
            ' automatic scaling instead of taking a one-sided limit. Example: max 120 and min blank
            ' resets the scale.
            YMax = 0
            YMin = 0
            lblPmt = InputBox.ShowInputBox(True, "Scale", "Max price:")
            If lblPmt = "" Then
                lblPmt = "0"
            End If
            ' Double.TryParse writes 0 on failure, so text such as "abc" also leaves YMax at 0.
            Double.TryParse(lblPmt, YMax)
            lblPmt = InputBox.ShowInputBox(True, "Scale", "Min price:")
            If lblPmt = "" Then
                lblPmt = "0"
            End If
            Double.TryParse(lblPmt, YMin)
            ' Because 0 means "reset" here, a real bound of exactly 0 can never be set through
            ' this prompt. A negative minimum such as -5 is non-zero and is passed through to
            ' SetYScale.
            If YMax = 0 OrElse YMin = 0 Then
                StockChartX1.ResetYScale(0)
            Else
                StockChartX1.SetYScale(0, YMax, YMin)
            End If
        ElseIf lblmenu = UCase(mntCntxtResetYs.Text.Trim) Then
            StockChartX1.ResetYScale(0)
        ElseIf lblmenu = UCase(mntCntxtCrossHrs.Text.Trim) Then
            ' This branch only switches crosshairs on; clicking again leaves them on.
            StockChartX1.CrossHairs = True
        End If
    End Sub
#End Region

#Region "Drawing Tools"

    ''' <summary>
    ''' Every drawing-tool item, context and main menu alike, is forwarded to DrawingMenusHandler.
    ''' </summary>
    Private Sub mntCntxtTrndLn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtTrndLn.Click, mntCntxtElipse.Click, mntCntxtRect.Click, mntCntxtSpLns.Click, mntCntxtGF.Click, mntCntxtFibArcs.Click, mntCntxtFibFan.Click, mntFibRetrc.Click, mntFibTZ.Click, mntTrionelvls.Click, mntCntxtQuadLns.Click, mntCntxtRFReg.Click, mntCntxtErrChnls.Click, mntSloidRect.Click, mntCntxtHzLn.Click, mntCntxtSymObj.Click, mntCntxtBmpSym.Click, mntCntxtTxtObj.Click, mntTrendLine.Click, mntElipse.Click, mntRectangle.Click, mntSpeedLines.Click, mntGannFan.Click, mntFibonaccuArcs.Click, mntFibonacciFan.Click, mntFiboRetracements.Click, mntFiboTmZones.Click, mnttrioneLevels.Click, mntQuadrantLines.Click, mntRaffRegression.Click, mntErrChannels.Click, mntSolidRect.Click, mntDrawHorzLines.Click, mntDrawSymbolObj.Click, mntDrawBMPSymbols.Click, mntDrawTxtObj.Click
        DrawingMenusHandler(sender)
    End Sub

    ''' <summary>
    ''' The clicked item's text is trimmed and upper-cased, but the comparison values are
    ''' upper-cased without trimming. A match therefore needs the context item's text to have no
    ''' surrounding spaces.
    ''' </summary>
    Public Sub DrawingMenusHandler(ByRef pobjMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim lintValue As Double
        Dim Value As String
        Dim lblMenu As String

        lblMenu = UCase(pobjMenu.Text.Trim)

        If lblMenu = UCase(mntCntxtTrndLn.Text) Then
            ' Most line-study branches pass the current local time, as text, as the second
            ' argument to the chart call. Each click therefore supplies a different string unless
            ' two clicks give the same time text.
            Me.StockChartX1.AddUserTrendLine(Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtElipse.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsEllipse, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtRect.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsRectangle, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtSpLns.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsSpeedLines, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtGF.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsGannFan, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtFibArcs.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsFibonacciArcs, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtFibFan.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsFibonacciFan, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntFibRetrc.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsFibonacciRetracements, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntFibTZ.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsFibonacciTimeZones, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntTrionelvls.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsTironeLevels, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtQuadLns.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsQuadrantLines, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtRFReg.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsRaffRegression, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntCntxtErrChnls.Text) Then
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsErrorChannel, Date.Now.ToString)
        ElseIf lblMenu = UCase(mntSloidRect.Text) Then
            ' Uses the same rectangle study type as the plain rectangle branch, but with a fixed
            ' string instead of the time. Repeated clicks therefore pass the same string.
            Me.StockChartX1.DrawLineStudy(STOCKCHARTXLib.StudyType.lsRectangle, "Test z-Order Back")
        ElseIf lblMenu = UCase(mntCntxtHzLn.Text) Then
            ' A blank or non-numeric entry draws the line at 0.
            lintValue = 0
            Value = InputBox.ShowInputBox(True, "Horizontal Line", "Set at value:")
            If Value = "" Then
                Value = "0"
            End If
            Double.TryParse(Value, lintValue)
            'sample of adding a horizontal line
            Dim Idx As Short = CShort(Me.StockChartX1.GetPanelBySeriesName(Me.StockChartX1.Symbol & ".close"))
            ' The line is placed in the panel holding the "<Symbol>.close" series. A lookup result
            ' of -1 skips the add and the redraw, so nothing is drawn when that series is absent.
            If Idx <> -1 Then
                Me.StockChartX1.AddHorizontalLine(Idx, lintValue)
                Me.StockChartX1.Update()
            End If
        ElseIf lblMenu = UCase(mntCntxtSymObj.Text) Then
            'sample of adding symbol objects
            StockChartX1.AddSymbolObject(0, StockChartX1.GetValue("RELIANCEEQN.low", 50), 50, STOCKCHARTXLib.SymbolType.soBuySymbolObject, "Buy 1", "Buy RELIANCEEQN here" & vbLf & vbCr & "and place stop at $" & StockChartX1.GetValue("RELIANCEEQN.low", 49))
            ' These markers use the fixed series names "RELIANCEEQN.low" and "RELIANCEEQN.high",
            ' not the chart's current symbol. Each call passes the same index to GetValue and as
            ' the position argument, so each marker sits at the series value for that index. The
            ' buy note quotes the low at index 49.
            StockChartX1.AddSymbolObject(0, StockChartX1.GetValue("RELIANCEEQN.high", 55), 55, STOCKCHARTXLib.SymbolType.soSellSymbolObject, "Sell 1", "Sell RELIANCEEQN NOW BEFORE YOU GO BROKE!!!")
            StockChartX1.AddSymbolObject(0, StockChartX1.GetValue("RELIANCEEQN.low", 65), 65, STOCKCHARTXLib.SymbolType.soExitSymbolObject, "Exit 1", "EXIT!")
            'sample of adding a User Defined Symbol object
            StockChartX1.AddUserSymbolObject(STOCKCHARTXLib.SymbolType.soExitSymbolObject, "Test", "This is a user defined symbol")
        ElseIf lblMenu = UCase(mntCntxtBmpSym.Text) Then
            ' The bitmap paths are built from the process's current working directory, which is
            ' not necessarily the executable's folder. The values come from the fixed series
            ' "msft.low" at indexes 25 and 40.
            StockChartX1.AddSymbolObjectFromFile(0, StockChartX1.GetValue("msft.low", 25), 25, System.Environment.CurrentDirectory & "\smiley.bmp", "Smile", "This smiley is " & vbLf & vbCr & System.Environment.CurrentDirectory & "\Smiley.bmp")
            StockChartX1.AddSymbolObjectFromFile(0, StockChartX1.GetValue("msft.low", 40), 40, System.Environment.CurrentDirectory & "\Pin.bmp", "Pin", "")
        ElseIf lblMenu = UCase(mntCntxtTxtObj.Text) Then
            ' Adds the text object and then moves keyboard focus to the chart control.
            StockChartX1.AddUserDefinedText("My Text")
            StockChartX1.Focus()
        End If
    End Sub
#End Region

#Region "Color Menu"
    ''' <summary>
    ''' Every colour item, context and main menu alike, is forwarded to ColorMenusHandler.
    ''' </summary>
    Private Sub mntCntxtForeclr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtForeclr.Click, mntBackClr.Click, mntCntxtGrodClr.Click, mntUptckColr.Click, mntCntxtDwnTckClr.Click, mntCntxtSeriesclr.Click, mntCntxtSnglBarClr.Click, mntCntxtGradientTop.Click, mntCntxtGradientBtm.Click, mntCntxtGradientValVw.Click, mntCntxtSeriesUDClrs.Click, mntForeColor.Click, mntBackColor.Click, mntGridColor.Click, mntUpTickColor.Click, mntDownTickColor.Click, mntSeriesColor.Click, mntSingleBarColor.Click, mntGradientTopColor.Click, mntGradientBottomColor.Click, mntGradientValueView.Click
        ColorMenusHandler(sender)
    End Sub

    ''' <summary>
    ''' A new ColorDialog is created on each call. Any exception is caught at the end and only
    ''' written to Trace, so the user sees no error message.
    ''' </summary>
    Public Sub ColorMenusHandler(ByRef pobjMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim SeriesName As String
        Dim BarNum As Integer
        Dim Value As String
        Dim FillColor As UInteger
        Dim BackColor As UInteger
        Dim ColorDialog As ColorDialog
        Dim lblmenu As String

        Try
            ColorDialog = New ColorDialog
            lblmenu = UCase(pobjMenu.Text.Trim)
            If lblmenu = UCase(mntCntxtForeclr.Text) Then
                ' For non-technical charts every colour branch calls CD1.ShowColor and returns, so
                ' none of the StockChartX1 colour properties are changed on that path. Cancelling
                ' the ColorDialog on a technical chart also returns without changes.
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.ChartForeColor = ColorDialog.Color
            ElseIf lblmenu = UCase(mntBackClr.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.ChartBackColor = ColorDialog.Color
            ElseIf lblmenu = UCase(mntCntxtGrodClr.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.Gridcolor = ColorDialog.Color
            ElseIf lblmenu = UCase(mntUptckColr.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.UpColor = ColorDialog.Color
            ElseIf lblmenu = UCase(mntCntxtDwnTckClr.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.DownColor = ColorDialog.Color
            ElseIf lblmenu = UCase(mntCntxtSeriesclr.Text) Then
                ' The series name is asked for before the chart-type check. On a non-technical
                ' chart the answer is therefore discarded. The series and bar colours go through
                ' ColorTranslator.ToOle, unlike the chart-wide colours above, which take a Color
                ' directly.
                SeriesName = InputBox.ShowInputBox(False, "Series Color", "Series name:", Me.StockChartX1.Symbol & ".close")
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.SeriesColor(SeriesName) = System.Drawing.ColorTranslator.ToOle(ColorDialog.Color)
            ElseIf lblmenu = UCase(mntCntxtSnglBarClr.Text) Then
                BarNum = 0
                Value = InputBox.ShowInputBox(True, "Bar Color", "Bar number:", "10")
                If Value = "" Then
                    Value = "0"
                End If
                ' Unlike the other prompts, this uses Integer.Parse. Non-numeric text throws here
                ' and ends in the Catch block below, which only traces the error.
                BarNum = Integer.Parse(Value)
                ' Bar number 0, including a blank entry, cancels. A number above RecordCount also
                ' cancels: for example, entering 10 on a chart with 8 records exits before any
                ' dialog opens.
                If BarNum = 0 Then Exit Sub
                If BarNum > Me.StockChartX1.RecordCount Then Exit Sub
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                ' The colour is applied to the bar at that number in the "<Symbol>.close" series.
                Me.StockChartX1.BarColor(BarNum, Me.StockChartX1.Symbol & ".close") = System.Drawing.ColorTranslator.ToOle(ColorDialog.Color)
            ElseIf lblmenu = UCase(mntCntxtGradientTop.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                    ' Here the assignment and redraw sit inside the Else branch. The other
                    ' gradient branches do the same after the If, so the behaviour is the same.
                    Me.StockChartX1.BackGradientTop = ColorDialog.Color
                    Me.StockChartX1.Update()
                End If
            ElseIf lblmenu = UCase(mntCntxtGradientBtm.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                Me.StockChartX1.BackGradientBottom = ColorDialog.Color
                Me.StockChartX1.Update()
            ElseIf lblmenu = UCase(mntCntxtGradientValVw.Text) Then
                If mblnIsTechnicalChart = False Then
                    CD1.ShowColor()
                    Exit Sub
                Else
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End If
                ' The same colour is written to both the top and the bottom of the value-view
                ' gradient, which gives a single flat colour.
                Me.StockChartX1.ValueViewGradientTop = ColorDialog.Color
                Me.StockChartX1.ValueViewGradientBottom = ColorDialog.Color
                Me.StockChartX1.Update()
            ElseIf lblmenu = UCase(mntCntxtSeriesUDClrs.Text) Then
                ' This branch opens no dialog and does nothing for non-technical charts. It adds
                ' an indicator series named "My SMA" with fixed string and integer properties. It
                ' then sets fixed red and white up/down colours on the "RELIANCEEQN.close" series.
                If mblnIsTechnicalChart = True Then
                    StockChartX1.AddIndicatorSeries(STOCKCHARTXLib.Indicator.indSimpleMovingAverage, "My SMA", 0, False)
                    StockChartX1.IndPropStr("My SMA", 1) = "MSFT.close"
                    StockChartX1.IndPropInt("My SMA", 2) = 4
                    StockChartX1.Update()
                    ' SetSeriesUpDownColors takes unsigned values, so the OLE colour integers are
                    ' converted with Convert.ToUInt32.
                    BackColor = Convert.ToUInt32(ColorTranslator.ToOle(Color.Red))
                    FillColor = Convert.ToUInt32(ColorTranslator.ToOle(Color.White))
                    StockChartX1.SetSeriesUpDownColors("RELIANCEEQN.close", BackColor, FillColor)
                End If
            End If
        Catch ex As Exception
            ' The message and the stack trace are written as two separate trace lines with the
            ' same prefix.
            Trace.WriteLine("Error in ColorMenusHandler." & ex.Message)
            Trace.WriteLine("Error in ColorMenusHandler." & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "Style"
    ''' <summary>
    ''' Every style item, context and main menu alike, is forwarded to StyleMenusHandler.
    ''' </summary>
    Private Sub mntCntxtCndlWkWdth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtCndlWkWdth.Click, mntCntxt3D.Click, mntCntxtStndBar.Click, mntCntxtCndlstick.Click, mntCntxtWideCndles.Click, mntCntxtDarvasBox.Click, mntStylesCandlWidth.Click, mntStyles3D.Click, mntBarStnd.Click, mntBarCndlStick.Click, mntStylesWdCnadles.Click, mntStylesDarvasBoxes.Click
        StyleMenusHandler(sender)
    End Sub

    Public Sub StyleMenusHandler(ByRef PobjMenu As System.Windows.Forms.ToolStripMenuItem)

        Dim LineThk As Integer
        Dim Value As String
        Dim SeriesType As STOCKCHARTXLib.SeriesType
        Dim lblShortDsc As String
        Dim SeriesType1 As STOCKCHARTXLib.SeriesType
        Dim lblShortDsc1 As String
        Dim lblmenu As String

        ' As in the drawing handler, only the clicked item's text is trimmed before it is compared
        ' with the untrimmed, upper-cased context item text.
        lblmenu = UCase(PobjMenu.Text.Trim)
        If lblmenu = UCase(mntCntxtCndlWkWdth.Text) Then
            ' A blank entry becomes 0. That is outside 1 to 5, so it resets to 1, as non-numeric
            ' text does.
            LineThk = 0
            Value = InputBox.ShowInputBox(True, "Wick Width", "Width in pixels:", "1")
            If Value = "" Then
                Value = "0"
            End If
            If Not Integer.TryParse(Value, LineThk) OrElse LineThk < 1 OrElse LineThk > 5 Then LineThk = 1
            ' The width is applied only to the "<Symbol>.close" series, followed by a redraw.
            Me.StockChartX1.SeriesWeight(Me.StockChartX1.Symbol & ".close") = LineThk
            Me.StockChartX1.Update()
        ElseIf lblmenu = UCase(mntCntxt3D.Text) Then
            ' Check-then-flip toggle: the check mark takes the negated current ThreeDStyle, then
            ' the property is inverted to match.
            PobjMenu.Checked = Not Me.StockChartX1.ThreeDStyle
            Me.StockChartX1.ThreeDStyle = Not Me.StockChartX1.ThreeDStyle

        ElseIf lblmenu = UCase(mntCntxtStndBar.Text) Then
            mntCntxtCndlstick.Checked = False
            PobjMenu.Checked = True
            'sample of how to change series type
            lblShortDsc = Me.StockChartX1.Symbol
            ' All four OHLC series of the current symbol get the same series type. The candlestick
            ' branch below mirrors this with stCandleChart and the opposite check marks.
            SeriesType = STOCKCHARTXLib.SeriesType.stStockBarChart
            Me.StockChartX1.SeriesType(lblShortDsc & ".open") = SeriesType
            Me.StockChartX1.SeriesType(lblShortDsc & ".high") = SeriesType
            Me.StockChartX1.SeriesType(lblShortDsc & ".low") = SeriesType
            Me.StockChartX1.SeriesType(lblShortDsc & ".close") = SeriesType
            Me.StockChartX1.Update()
        ElseIf lblmenu = UCase(mntCntxtCndlstick.Text) Then
            PobjMenu.Checked = True
            mntCntxtStndBar.Checked = False
            'sample of how to change series type
            lblShortDsc1 = Me.StockChartX1.Symbol
            SeriesType1 = STOCKCHARTXLib.SeriesType.stCandleChart
            Me.StockChartX1.SeriesType(lblShortDsc1 & ".open") = SeriesType1
            Me.StockChartX1.SeriesType(lblShortDsc1 & ".high") = SeriesType1
            Me.StockChartX1.SeriesType(lblShortDsc1 & ".low") = SeriesType1
            Me.StockChartX1.SeriesType(lblShortDsc1 & ".close") = SeriesType1
            Me.StockChartX1.Update()
        ElseIf lblmenu = UCase(mntCntxtWideCndles.Text) Then
            ' This toggle is driven by the menu item's own check mark rather than by a chart
            ' property. Checked gives BarWidth 10 and unchecked gives 1, so the width can drift
            ' from the mark if BarWidth is changed elsewhere.
            PobjMenu.Checked = Not PobjMenu.Checked
            If PobjMenu.Checked Then
                Me.StockChartX1.BarWidth = 10
            Else
                Me.StockChartX1.BarWidth = 1
            End If
            Me.StockChartX1.Update()
        ElseIf lblmenu = UCase(mntCntxtDarvasBox.Text) Then
            PobjMenu.Checked = Not Me.StockChartX1.DarvasBoxes
            Me.StockChartX1.DarvasBoxes = Not Me.StockChartX1.DarvasBoxes
            ' The Darvas stop percentage is set to 0.01 on every click, including when the boxes
            ' are being turned off.
            Me.StockChartX1.DarvasStopPercent = 0.01
            Me.StockChartX1.Update()
        End If

    End Sub
#End Region

#Region "Data Menu"
    ''' <summary>
    ''' Every data-menu item, context and main menu alike, is forwarded to DataMenusHandler using
    ''' the same pattern as the other groups.
    ''' </summary>
    Private Sub mntCntxtMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCntxtMax.Click, mntCntxtMin.Click, mntSeriesVal.Click, mntCntxtSetseriesVal.Click, mntCntxtIndVal.Click, mntCntxtAllSeriesNm.Click, mntCntxtCustInd.Click, mntDataMax.Click, mntDataMin.Click, mntDataSeriesVal.Click, mntDataSetseriesVal.Click, mntIndVal.Click, mntDataSeriesNm.Click, MnuDataCustInd.Click
        DataMenusHandler(sender)
    End Sub

#End Region

#End Region

End Class
