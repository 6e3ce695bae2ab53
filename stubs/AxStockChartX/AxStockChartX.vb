' Stand-in for the StockChartX ActiveX charting control as wrapped by aximp
' (AxSTOCKCHARTXLib.AxStockChartX). Only the members 008_Chart calls are here. It keeps the
' series by record (one shared row of Julian dates), computes the indicators, and draws panels,
' candles/bars/volume/lines, indicators, line studies, symbols and texts with GDI+.

Namespace AxSTOCKCHARTXLib

    Public Class AxStockChartX
        Inherits Control
        Implements ISupportInitialize

        Public Const NULL_VALUE As Double = -987654321

        Public Event EnumPriceStyle As _DStockChartXEvents_EnumPriceStyleEventHandler
        Public Event EnumIndicator As _DStockChartXEvents_EnumIndicatorEventHandler

        Private Class SeriesData
            Public Name As String
            Public Type As STOCKCHARTXLib.SeriesType
            Public Panel As Integer
            Public Color As Color = Color.White
            Public Weight As Integer = 1
            Public Values As New List(Of Double)
            Public BarColors As New Dictionary(Of Integer, Color)
            Public IsIndicator As Boolean
            Public IndType As Indicator
            Public PropStr As New Dictionary(Of Integer, String)
            Public PropInt As New Dictionary(Of Integer, Integer)
            Public PropDbl As New Dictionary(Of Integer, Double)
            Public UpColor As Color = Color.Empty
            Public DownColor As Color = Color.Empty
            Public Lines As List(Of Double())
        End Class

        Private Class ChartObject
            Public Kind As String
            Public Study As StudyType
            Public Symbol As SymbolType
            Public Name As String
            Public Text As String
            Public Panel As Integer
            Public R1, V1, R2, V2 As Double
            Public Picture As Image
        End Class

        Private mDates As New List(Of Double)
        Private mSeries As New List(Of SeriesData)
        Private mPanelCount As Integer = 0
        Private mPanelTop As New Dictionary(Of Integer, Double)
        Private mYScale As New Dictionary(Of Integer, Double())
        Private mObjects As New List(Of ChartObject)
        Private mFirst As Integer = 0
        Private mLast As Integer = -1
        Private mZoomed As Boolean = False
        Private mPending As ChartObject
        Private mDragStart As Point = Point.Empty
        Private mDragNow As Point = Point.Empty
        Private mDragging As Boolean = False
        Private mMouse As Point = New Point(-1, -1)
        Private mInfoRecord As Integer = -1
        Private mPriceStyleParam As New Dictionary(Of Integer, Double)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.Black
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Properties"
        ' Design-time state of the ActiveX control; there is none to restore here.
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State
        Public Property Symbol As String = ""
        Public Property ScaleType As ScaleType = STOCKCHARTXLib.ScaleType.stLinearScale
        Public Property Alignment As Integer = 2
        Public Property XGrid As Boolean = True
        Public Property YGrid As Boolean = True
        Public Property ScalePrecision As Integer = 2
        Public Property RightDrawingSpacePixels As Integer = 20
        Public Property RealTimeXLabels As Boolean = False
        Public Property ShowRecordsForXLabels As Boolean = False
        Public Property HorizontalSeparators As Boolean = True
        Public Property HorizontalSeparatorColor As Color = Color.Gray
        Public Property DisplayTitleBorder As Boolean = False
        Public Property DisplayTitles As Boolean = True
        Public Property DisplayInfoText As Boolean = True
        Public Property CrossHairs As Boolean = False
        Public Property ThreeDStyle As Boolean = False
        Public Property BarWidth As Integer = 1
        Public Property DarvasBoxes As Boolean = False
        Public Property DarvasStopPercent As Double = 0.01
        Public Property UpColor As Color = Color.Lime
        Public Property DownColor As Color = Color.Red
        Public Property ChartForeColor As Color = Color.White
        Public Property ChartBackColor As Color = Color.Black
        Public Property Gridcolor As Color = Color.FromArgb(48, 48, 48)
        Public Property BackGradientTop As Color = Color.Empty
        Public Property BackGradientBottom As Color = Color.Empty
        Public Property ValueViewGradientTop As Color = Color.Empty
        Public Property ValueViewGradientBottom As Color = Color.Empty
        Public Property PriceStyle As PriceStyle = STOCKCHARTXLib.PriceStyle.psStandard

        Public ReadOnly Property RecordCount As Integer
            Get
                Return mDates.Count
            End Get
        End Property

        Public Property PriceStyleParam(ByVal index As Integer) As Double
            Get
                If mPriceStyleParam.ContainsKey(index) Then Return mPriceStyleParam(index)
                Return 0
            End Get
            Set(ByVal value As Double)
                mPriceStyleParam(index) = value
            End Set
        End Property

        ' The top of a panel in pixels; kept as a share of the height so it survives resizing.
        Public Property PanelY1(ByVal panel As Integer) As Double
            Get
                Dim r As Rectangle = PanelRect(panel)
                Return r.Top
            End Get
            Set(ByVal value As Double)
                If Height > 0 Then mPanelTop(panel) = value / Height
                Invalidate()
            End Set
        End Property

        Public Property SeriesType(ByVal name As String) As STOCKCHARTXLib.SeriesType
            Get
                Dim s As SeriesData = FindSeries(name)
                If s Is Nothing Then Return STOCKCHARTXLib.SeriesType.stLineChart
                Return s.Type
            End Get
            Set(ByVal value As SeriesType)
                Dim s As SeriesData = FindSeries(name)
                If s IsNot Nothing Then s.Type = value
            End Set
        End Property

        ' Colours of series and bars travel as OLE colours (BGR integers), as in the ActiveX.
        Public Property SeriesColor(ByVal name As String) As Integer
            Get
                Dim s As SeriesData = FindSeries(name)
                If s Is Nothing Then Return 0
                Return ColorTranslator.ToOle(s.Color)
            End Get
            Set(ByVal value As Integer)
                Dim s As SeriesData = FindSeries(name)
                If s IsNot Nothing Then s.Color = ColorTranslator.FromOle(value)
            End Set
        End Property

        Public Property SeriesWeight(ByVal name As String) As Integer
            Get
                Dim s As SeriesData = FindSeries(name)
                If s Is Nothing Then Return 1
                Return s.Weight
            End Get
            Set(ByVal value As Integer)
                Dim s As SeriesData = FindSeries(name)
                If s IsNot Nothing Then s.Weight = Math.Max(1, value)
            End Set
        End Property

        Public Property BarColor(ByVal record As Integer, ByVal name As String) As Integer
            Get
                Dim s As SeriesData = FindSeries(name)
                If s Is Nothing OrElse Not s.BarColors.ContainsKey(record - 1) Then Return 0
                Return ColorTranslator.ToOle(s.BarColors(record - 1))
            End Get
            Set(ByVal value As Integer)
                Dim s As SeriesData = FindSeries(name)
                If s IsNot Nothing Then s.BarColors(record - 1) = ColorTranslator.FromOle(value)
            End Set
        End Property

        Public Property IndPropStr(ByVal name As String, ByVal index As Integer) As String
            Get
                Dim s As SeriesData = FindSeries(name)
                If s Is Nothing OrElse Not s.PropStr.ContainsKey(index) Then Return ""
                Return s.PropStr(index)
            End Get
            Set(ByVal value As String)
                Dim s As SeriesData = FindSeries(name)
                If s IsNot Nothing Then s.PropStr(index) = value
            End Set
        End Property

        Public Property IndPropInt(ByVal name As String, ByVal index As Integer) As Integer
            Get
                Dim s As SeriesData = FindSeries(name)
                If s Is Nothing OrElse Not s.PropInt.ContainsKey(index) Then Return 0
                Return s.PropInt(index)
            End Get
            Set(ByVal value As Integer)
                Dim s As SeriesData = FindSeries(name)
                If s IsNot Nothing Then s.PropInt(index) = value
            End Set
        End Property
#End Region

#Region "Series and data"
        Private Function FindSeries(ByVal name As String) As SeriesData
            If name Is Nothing Then Return Nothing
            For Each s As SeriesData In mSeries
                If String.Compare(s.Name, name, True) = 0 Then Return s
            Next
            Return Nothing
        End Function

        Public Function AddChartPanel() As Integer
            mPanelCount += 1
            Return mPanelCount - 1
        End Function

        Public Sub AddSeries(ByVal name As String, ByVal type As SeriesType, ByVal panel As Integer)
            If FindSeries(name) IsNot Nothing Then Throw New ArgumentException("Series " & name & " already exists")
            Dim s As New SeriesData With {.Name = name, .Type = type, .Panel = panel}
            If type = STOCKCHARTXLib.SeriesType.stVolumeChart Then s.Color = Color.Blue
            For i As Integer = 0 To mDates.Count - 1
                s.Values.Add(Double.NaN)
            Next
            If panel >= mPanelCount Then mPanelCount = panel + 1
            mSeries.Add(s)
        End Sub

        Public Sub RemoveSeries(ByVal name As String)
            Dim s As SeriesData = FindSeries(name)
            If s IsNot Nothing Then mSeries.Remove(s)
            Invalidate()
        End Sub

        Public Sub RemoveAllSeries()
            mSeries.Clear()
            mDates.Clear()
            mObjects.Clear()
            mPanelTop.Clear()
            mYScale.Clear()
            mPanelCount = 0
            mFirst = 0 : mLast = -1 : mZoomed = False
            Invalidate()
        End Sub

        ' A value whose date equals a stored record's date replaces that record's value (so the
        ' last bar moves); a later date starts a new record. A series never added is ignored.
        Public Sub AppendValue(ByVal name As String, ByVal jdate As Double, ByVal value As Double)
            Dim s As SeriesData = FindSeries(name)
            If s Is Nothing OrElse s.IsIndicator Then Exit Sub
            Dim idx As Integer = mDates.LastIndexOf(jdate)
            If idx < 0 Then
                Dim follow As Boolean = (Not mZoomed) OrElse mLast >= mDates.Count - 1
                mDates.Add(jdate)
                For Each other As SeriesData In mSeries
                    If Not other.IsIndicator Then other.Values.Add(Double.NaN)
                Next
                idx = mDates.Count - 1
                If follow AndAlso mZoomed Then mFirst += 1 : mLast = idx
            End If
            s.Values(idx) = If(value = NULL_VALUE, Double.NaN, value)
        End Sub

        Public Sub EditValue(ByVal name As String, ByVal jdate As Double, ByVal value As Double)
            Dim s As SeriesData = FindSeries(name)
            Dim idx As Integer = mDates.LastIndexOf(jdate)
            If s Is Nothing OrElse idx < 0 OrElse s.IsIndicator Then Exit Sub
            s.Values(idx) = value
        End Sub

        Public Function GetValue(ByVal name As String, ByVal record As Integer) As Double
            Dim values As List(Of Double) = ValuesOf(name)
            If values Is Nothing OrElse record < 1 OrElse record > values.Count Then Return NULL_VALUE
            If Double.IsNaN(values(record - 1)) Then Return NULL_VALUE
            Return values(record - 1)
        End Function

        Public Function GetJDate(ByVal name As String, ByVal record As Integer) As Double
            If record < 1 OrElse record > mDates.Count Then Return NULL_VALUE
            Return mDates(record - 1)
        End Function

        Public Function GetMaxValue(ByVal name As String) As Double
            Dim values As List(Of Double) = ValuesOf(name)
            Dim result As Double = NULL_VALUE
            If values IsNot Nothing Then
                For Each v As Double In values
                    If Not Double.IsNaN(v) AndAlso (result = NULL_VALUE OrElse v > result) Then result = v
                Next
            End If
            Return result
        End Function

        Public Function GetMinValue(ByVal name As String) As Double
            Dim values As List(Of Double) = ValuesOf(name)
            Dim result As Double = NULL_VALUE
            If values IsNot Nothing Then
                For Each v As Double In values
                    If Not Double.IsNaN(v) AndAlso (result = NULL_VALUE OrElse v < result) Then result = v
                Next
            End If
            Return result
        End Function

        Public Function GetPanelBySeriesName(ByVal name As String) As Integer
            Dim s As SeriesData = FindSeries(name)
            If s Is Nothing Then Return -1
            Return s.Panel
        End Function

        Public Function ToJulianDate(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal hour As Integer, ByVal minute As Integer, ByVal second As Integer) As Double
            Return New DateTime(year, month, day, hour Mod 24, minute, second).ToOADate() + 2415018.5
        End Function

        Private Shared Function FromJulianDate(ByVal jdate As Double) As DateTime
            Try
                Return DateTime.FromOADate(jdate - 2415018.5)
            Catch ex As Exception
                Return DateTime.MinValue
            End Try
        End Function

        Public Sub SetSeriesUpDownColors(ByVal name As String, ByVal upColor As UInteger, ByVal downColor As UInteger)
            Dim s As SeriesData = FindSeries(name)
            If s Is Nothing Then Exit Sub
            s.UpColor = ColorTranslator.FromOle(CInt(upColor))
            s.DownColor = ColorTranslator.FromOle(CInt(downColor))
        End Sub

        ''' <summary>
        ''' Only four price styles are enumerated, and DrawPrice draws only these four, whereas
        ''' StockChartX's own enumeration also reports its further price styles.
        ''' </summary>
        Public Sub EnumPriceStyles()
            Dim names() As String = {"Standard", "Line", "Heikin Ashi", "Three Line Break"}
            For i As Integer = 0 To names.Length - 1
                RaiseEvent EnumPriceStyle(Me, New _DStockChartXEvents_EnumPriceStyleEvent(i, names(i)))
            Next
        End Sub
#End Region

#Region "Indicators"
        Private Shared ReadOnly IndicatorNames() As String = {"Simple Moving Average", "Exponential Moving Average", "Weighted Moving Average", "Bollinger Bands", "Williams %R", "Mass Index"}

        ''' <summary>
        ''' Only these six indicators are enumerated and computed in this stub, whereas StockChartX
        ''' lists and computes a much larger set of indicators.
        ''' </summary>
        Public Sub EnumIndicators()
            For i As Integer = 0 To IndicatorNames.Length - 1
                RaiseEvent EnumIndicator(Me, New _DStockChartXEvents_EnumIndicatorEvent(i, IndicatorNames(i)))
            Next
        End Sub

        ''' <summary>
        ''' userParams is ignored, so no parameter dialog is shown; the period is preset to 20 for
        ''' Bollinger Bands and 14 for other types, and the source is the symbol's close.
        ''' StockChartX shows its indicator parameter dialog when userParams is True.
        ''' </summary>
        Public Sub AddIndicatorSeries(ByVal type As Indicator, ByVal name As String, ByVal panel As Integer, ByVal userParams As Boolean)
            If FindSeries(name) IsNot Nothing Then Throw New ArgumentException("Indicator " & name & " already exists")
            Dim s As New SeriesData With {.Name = name, .Panel = panel, .IsIndicator = True, .IndType = type, .Type = STOCKCHARTXLib.SeriesType.stLineChart}
            Dim palette() As Color = {Color.Yellow, Color.Cyan, Color.Magenta, Color.Orange, Color.White, Color.Pink}
            s.Color = palette(mSeries.FindAll(Function(x) x.IsIndicator).Count Mod palette.Length)
            s.PropStr(1) = Symbol & ".close"
            s.PropInt(2) = If(type = Indicator.indBollingerBands, 20, 14)
            If panel >= mPanelCount Then mPanelCount = panel + 1
            mSeries.Add(s)
        End Sub

        Public Function GetIndicatorCountByType(ByVal type As Indicator) As Integer
            Return mSeries.FindAll(Function(x) x.IsIndicator AndAlso x.IndType = type).Count
        End Function

        Public Sub AddCustomIndDlgIndPropInt(ByVal name As String, ByVal param As ParamType, ByVal value As Integer)
            Dim s As SeriesData = FindSeries(name)
            If s IsNot Nothing Then s.PropInt(param) = value
        End Sub

        Public Sub AddCustomIndDlgIndPropStr(ByVal name As String, ByVal param As ParamType, ByVal value As String)
            Dim s As SeriesData = FindSeries(name)
            If s IsNot Nothing Then s.PropStr(param) = value
        End Sub

        Public Sub AddCustomIndDlgIndPropDbl(ByVal name As String, ByVal param As ParamType, ByVal value As Double)
            Dim s As SeriesData = FindSeries(name)
            If s IsNot Nothing Then s.PropDbl(param) = value
        End Sub

        ' The custom data is laid over the records from the first one on.
        Public Sub SetCustomIndicatorData(ByVal name As String, ByVal data() As Double, ByVal autoUpdate As Boolean)
            Dim s As SeriesData = FindSeries(name)
            If s Is Nothing OrElse Not s.IsIndicator Then Throw New ArgumentException("No custom indicator " & name)
            s.Values.Clear()
            For Each v As Double In data
                s.Values.Add(If(v = NULL_VALUE, Double.NaN, v))
            Next
            Invalidate()
        End Sub

        Private Function ValuesOf(ByVal name As String) As List(Of Double)
            Dim s As SeriesData = FindSeries(name)
            If s Is Nothing Then Return Nothing
            If s.IsIndicator Then
                Calculate(s)
                If s.Lines IsNot Nothing AndAlso s.Lines.Count > 0 Then Return New List(Of Double)(s.Lines(0))
                Return s.Values
            End If
            Return s.Values
        End Function

        Private Function BaseName(ByVal seriesName As String) As String
            Dim dot As Integer = seriesName.LastIndexOf("."c)
            If dot < 0 Then Return seriesName
            Return seriesName.Substring(0, dot)
        End Function

        Private Function SourceValues(ByVal name As String) As Double()
            Dim s As SeriesData = FindSeries(name)
            Dim n As Integer = mDates.Count
            Dim result(n - 1) As Double
            For i As Integer = 0 To n - 1
                result(i) = If(s Is Nothing OrElse s.IsIndicator OrElse i >= s.Values.Count, Double.NaN, s.Values(i))
            Next
            Return result
        End Function

        Private Shared Function Sma(ByVal src() As Double, ByVal periods As Integer) As Double()
            Dim r(src.Length - 1) As Double
            For i As Integer = 0 To src.Length - 1
                r(i) = Double.NaN
                If i >= periods - 1 Then
                    Dim sum As Double = 0
                    For j As Integer = i - periods + 1 To i
                        sum += src(j)
                    Next
                    r(i) = sum / periods
                End If
            Next
            Return r
        End Function

        Private Shared Function Ema(ByVal src() As Double, ByVal periods As Integer) As Double()
            Dim r(src.Length - 1) As Double
            Dim k As Double = 2.0 / (periods + 1)
            Dim prev As Double = Double.NaN
            For i As Integer = 0 To src.Length - 1
                If Double.IsNaN(src(i)) Then
                    r(i) = prev
                ElseIf Double.IsNaN(prev) Then
                    prev = src(i) : r(i) = Double.NaN
                Else
                    prev = src(i) * k + prev * (1 - k)
                    r(i) = If(i >= periods - 1, prev, Double.NaN)
                End If
            Next
            Return r
        End Function

        Private Sub Calculate(ByVal s As SeriesData)
            If s.IndType = Indicator.indCustomIndicator Then s.Lines = Nothing : Exit Sub
            Dim periods As Integer = Math.Max(1, If(s.PropInt.ContainsKey(2), s.PropInt(2), 14))
            Dim source As String = If(s.PropStr.ContainsKey(1), s.PropStr(1), Symbol & ".close")
            Dim src() As Double = SourceValues(source)
            Dim n As Integer = src.Length
            s.Lines = New List(Of Double())
            ' An indicator type outside these cases leaves Lines empty, so the series has no
            ' computed values in this stub, whereas StockChartX computes each indicator type it
            ' supports.
            Select Case s.IndType
                Case Indicator.indSimpleMovingAverage
                    s.Lines.Add(Sma(src, periods))
                Case Indicator.indExponentialMovingAverage
                    s.Lines.Add(Ema(src, periods))
                Case Indicator.indWeightedMovingAverage
                    Dim r(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        r(i) = Double.NaN
                        If i >= periods - 1 Then
                            Dim sum As Double = 0, w As Double = 0
                            For j As Integer = 1 To periods
                                sum += src(i - periods + j) * j : w += j
                            Next
                            r(i) = sum / w
                        End If
                    Next
                    s.Lines.Add(r)
                Case Indicator.indBollingerBands
                    Dim mid() As Double = Sma(src, periods)
                    Dim up(n - 1) As Double, dn(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        up(i) = Double.NaN : dn(i) = Double.NaN
                        If Not Double.IsNaN(mid(i)) Then
                            Dim var As Double = 0
                            For j As Integer = i - periods + 1 To i
                                var += (src(j) - mid(i)) ^ 2
                            Next
                            Dim sd As Double = Math.Sqrt(var / periods)
                            up(i) = mid(i) + 2 * sd : dn(i) = mid(i) - 2 * sd
                        End If
                    Next
                    s.Lines.Add(mid) : s.Lines.Add(up) : s.Lines.Add(dn)
                Case Indicator.indWilliamsPctR
                    Dim sym As String = BaseName(source)
                    Dim hi() As Double = SourceValues(sym & ".high"), lo() As Double = SourceValues(sym & ".low")
                    Dim r(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        r(i) = Double.NaN
                        If i >= periods - 1 Then
                            Dim h As Double = Double.MinValue, l As Double = Double.MaxValue
                            For j As Integer = i - periods + 1 To i
                                h = Math.Max(h, hi(j)) : l = Math.Min(l, lo(j))
                            Next
                            r(i) = If(h = l, -50, (h - src(i)) / (h - l) * -100)
                        End If
                    Next
                    s.Lines.Add(r)
                Case Indicator.indMassIndex
                    Dim sym As String = BaseName(source)
                    Dim hi() As Double = SourceValues(sym & ".high"), lo() As Double = SourceValues(sym & ".low")
                    Dim range(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        range(i) = hi(i) - lo(i)
                    Next
                    Dim e1() As Double = Ema(range, 9)
                    Dim e2() As Double = Ema(e1, 9)
                    Dim r(n - 1) As Double
                    Dim sumPeriods As Integer = If(s.PropInt.ContainsKey(2) AndAlso s.PropInt(2) <> 14, periods, 25)
                    For i As Integer = 0 To n - 1
                        r(i) = Double.NaN
                        If i >= sumPeriods - 1 Then
                            Dim sum As Double = 0
                            For j As Integer = i - sumPeriods + 1 To i
                                sum += If(e2(j) = 0, 1, e1(j) / e2(j))
                            Next
                            r(i) = sum
                        End If
                    Next
                    s.Lines.Add(r)
            End Select
        End Sub
#End Region

#Region "Drawing objects"
        Private Function IndexOfClose() As SeriesData
            Dim s As SeriesData = FindSeries(Symbol & ".close")
            If s Is Nothing Then s = mSeries.Find(Function(x) x.Name.ToLower.EndsWith(".close"))
            Return s
        End Function

        ' The study is drawn by the user: press the mouse where it starts and release where it ends.
        Public Sub DrawLineStudy(ByVal type As StudyType, ByVal name As String)
            mPending = New ChartObject With {.Kind = "study", .Study = type, .Name = name}
            Cursor = Cursors.Cross
        End Sub

        Public Sub AddUserTrendLine(ByVal name As String)
            DrawLineStudy(StudyType.lsTrendLine, name)
        End Sub

        Public Sub AddHorizontalLine(ByVal panel As Integer, ByVal value As Double)
            mObjects.Add(New ChartObject With {.Kind = "hline", .Panel = panel, .V1 = value})
        End Sub

        Public Sub AddSymbolObject(ByVal panel As Integer, ByVal value As Double, ByVal record As Integer, ByVal type As SymbolType, ByVal name As String, ByVal text As String)
            mObjects.Add(New ChartObject With {.Kind = "symbol", .Panel = panel, .V1 = value, .R1 = record - 1, .Symbol = type, .Name = name, .Text = text})
            Invalidate()
        End Sub

        Public Sub AddSymbolObjectFromFile(ByVal panel As Integer, ByVal value As Double, ByVal record As Integer, ByVal fileName As String, ByVal name As String, ByVal text As String)
            Dim pic As Image = Nothing
            Try
                pic = Image.FromFile(fileName)
            Catch ex As Exception
            End Try
            mObjects.Add(New ChartObject With {.Kind = "picture", .Panel = panel, .V1 = value, .R1 = record - 1, .Picture = pic, .Name = name, .Text = text})
            Invalidate()
        End Sub

        ' The symbol or text is placed where the user next clicks.
        Public Sub AddUserSymbolObject(ByVal type As SymbolType, ByVal name As String, ByVal text As String)
            mPending = New ChartObject With {.Kind = "symbol", .Symbol = type, .Name = name, .Text = text}
            Cursor = Cursors.Hand
        End Sub

        Public Sub AddUserDefinedText(ByVal name As String)
            mPending = New ChartObject With {.Kind = "text", .Name = name, .Text = name}
            Cursor = Cursors.IBeam
        End Sub
#End Region

#Region "Scale, zoom and output"
        Public Sub SetYScale(ByVal panel As Integer, ByVal max As Double, ByVal min As Double)
            mYScale(panel) = New Double() {min, max}
            Invalidate()
        End Sub

        Public Sub ResetYScale(ByVal panel As Integer)
            mYScale.Remove(panel)
            Invalidate()
        End Sub

        Private Sub ShowRange(ByVal first As Integer, ByVal last As Integer)
            Dim n As Integer = mDates.Count
            If n = 0 Then Exit Sub
            first = Math.Max(0, first) : last = Math.Min(n - 1, last)
            If last - first < 4 Then Exit Sub
            mFirst = first : mLast = last
            mZoomed = Not (first = 0 AndAlso last = n - 1)
            Invalidate()
        End Sub

        Private Sub VisibleRange(ByRef first As Integer, ByRef last As Integer)
            If mZoomed Then
                first = Math.Max(0, Math.Min(mFirst, mDates.Count - 1)) : last = Math.Min(mLast, mDates.Count - 1)
            Else
                first = 0 : last = mDates.Count - 1
            End If
        End Sub

        Public Sub ZoomIn(ByVal units As Integer)
            Dim f, l As Integer : VisibleRange(f, l)
            Dim stepBars As Integer = Math.Max(1, (l - f + 1) \ 10) * units
            ShowRange(f + stepBars, l - stepBars)
        End Sub

        Public Sub ZoomOut(ByVal units As Integer)
            Dim f, l As Integer : VisibleRange(f, l)
            Dim stepBars As Integer = Math.Max(1, (l - f + 1) \ 10) * units
            ShowRange(f - stepBars, l + stepBars)
        End Sub

        ' The range is picked with the mouse: press at one end and release at the other.
        Public Sub ZoomUserDefined()
            mPending = New ChartObject With {.Kind = "zoom"}
            Cursor = Cursors.SizeWE
        End Sub

        Public Sub ResetZoom()
            mZoomed = False
            Invalidate()
        End Sub

        Public Sub ScrollLeft(ByVal records As Integer)
            Dim f, l As Integer : VisibleRange(f, l)
            If f - records >= 0 Then ShowRange(f - records, l - records)
        End Sub

        Public Sub ScrollRight(ByVal records As Integer)
            Dim f, l As Integer : VisibleRange(f, l)
            If l + records <= mDates.Count - 1 Then ShowRange(f + records, l + records)
        End Sub

        Public Overloads Sub Update()
            For Each s As SeriesData In mSeries
                If s.IsIndicator Then Calculate(s)
            Next
            Invalidate()
            MyBase.Update()
        End Sub

        Public Sub ShowHelp(ByVal helpFile As String, ByVal topic As Integer)
            Try
                If IO.File.Exists(helpFile) Then Process.Start(helpFile)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub PrintChart()
            Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            Using doc As New Drawing.Printing.PrintDocument
                AddHandler doc.PrintPage, Sub(s As Object, e As Drawing.Printing.PrintPageEventArgs)
                                              e.Graphics.DrawImage(bmp, e.MarginBounds.Location)
                                          End Sub
                doc.Print()
            End Using
        End Sub

        ' Writes the chart's records as text: one header of series names, then a row per record.
        Public Sub SaveFile(ByVal fileName As String)
            Dim data As List(Of SeriesData) = mSeries.FindAll(Function(x) Not x.IsIndicator)
            Using w As New IO.StreamWriter(fileName)
                w.WriteLine("JDATE," & String.Join(",", data.ConvertAll(Function(x) x.Name)))
                For i As Integer = 0 To mDates.Count - 1
                    Dim row As New List(Of String)
                    row.Add(mDates(i).ToString(Globalization.CultureInfo.InvariantCulture))
                    For Each s As SeriesData In data
                        row.Add(s.Values(i).ToString(Globalization.CultureInfo.InvariantCulture))
                    Next
                    w.WriteLine(String.Join(",", row))
                Next
            End Using
        End Sub
#End Region

#Region "Layout and painting"
        Private Const TITLE_HEIGHT As Integer = 16
        Private Const XAXIS_HEIGHT As Integer = 18
        Private Const YAXIS_WIDTH As Integer = 64

        Private Function PlotLeft() As Integer
            Return If(Alignment = 1, YAXIS_WIDTH, 0)
        End Function

        Private Function PlotRight() As Integer
            Return Width - If(Alignment = 1, 0, YAXIS_WIDTH) - RightDrawingSpacePixels
        End Function

        Private Function PanelRect(ByVal panel As Integer) As Rectangle
            Dim count As Integer = Math.Max(1, mPanelCount)
            Dim total As Integer = Math.Max(1, Height - XAXIS_HEIGHT)
            Dim tops(count) As Integer
            ' Panel 0 takes the most room; a top set through PanelY1 overrides the split.
            Dim weight As Double = 2 + count
            tops(0) = 0
            For i As Integer = 1 To count - 1
                tops(i) = CInt(total * ((count + 1) + (i - 1)) / (weight + count - 1))
                If mPanelTop.ContainsKey(i) Then tops(i) = CInt(mPanelTop(i) * Height)
            Next
            tops(count) = total
            For i As Integer = 1 To count
                tops(i) = Math.Max(tops(i), tops(i - 1) + 20)
            Next
            If panel < 0 OrElse panel >= count Then panel = 0
            Return New Rectangle(0, tops(panel), Width, Math.Max(10, Math.Min(total, tops(panel + 1)) - tops(panel)))
        End Function

        Private Function XOf(ByVal record As Double, ByVal first As Integer, ByVal last As Integer) As Single
            Dim w As Double = (PlotRight() - PlotLeft()) / Math.Max(1, last - first + 1)
            Return CSng(PlotLeft() + (record - first + 0.5) * w)
        End Function

        Private Function RecordAt(ByVal x As Integer, ByVal first As Integer, ByVal last As Integer) As Double
            Dim w As Double = (PlotRight() - PlotLeft()) / Math.Max(1, last - first + 1)
            Return first + (x - PlotLeft()) / w - 0.5
        End Function

        Private Function PanelAt(ByVal y As Integer) As Integer
            For p As Integer = 0 To Math.Max(1, mPanelCount) - 1
                Dim r As Rectangle = PanelRect(p)
                If y >= r.Top AndAlso y < r.Bottom Then Return p
            Next
            Return 0
        End Function

        Private Function PanelScale(ByVal panel As Integer, ByVal first As Integer, ByVal last As Integer) As Double()
            If mYScale.ContainsKey(panel) Then Return mYScale(panel)
            Dim mn As Double = Double.MaxValue, mx As Double = Double.MinValue
            For Each s As SeriesData In mSeries
                If s.Panel <> panel Then Continue For
                Dim lines As New List(Of IList(Of Double))
                If s.IsIndicator Then
                    Calculate(s)
                    If s.Lines Is Nothing Then lines.Add(s.Values) Else lines.AddRange(s.Lines)
                Else
                    lines.Add(s.Values)
                End If
                For Each l As IList(Of Double) In lines
                    For i As Integer = first To Math.Min(last, l.Count - 1)
                        If Not Double.IsNaN(l(i)) Then mn = Math.Min(mn, l(i)) : mx = Math.Max(mx, l(i))
                    Next
                Next
                If s.Type = STOCKCHARTXLib.SeriesType.stVolumeChart Then mn = Math.Min(mn, 0)
            Next
            For Each o As ChartObject In mObjects
                If o.Kind = "hline" AndAlso o.Panel = panel Then mn = Math.Min(mn, o.V1) : mx = Math.Max(mx, o.V1)
            Next
            If mn > mx Then Return New Double() {0, 1}
            If mn = mx Then mn -= 1 : mx += 1
            Dim pad As Double = (mx - mn) * 0.05
            Return New Double() {If(mn >= 0 AndAlso mn - pad < 0, 0, mn - pad), mx + pad}
        End Function

        Private Function YOf(ByVal value As Double, ByVal panel As Integer, ByVal scale() As Double) As Single
            Dim r As Rectangle = PanelRect(panel)
            Dim top As Integer = r.Top + If(DisplayTitles, TITLE_HEIGHT, 2)
            Dim h As Double = Math.Max(1, r.Bottom - 2 - top)
            Dim lo As Double = scale(0), hi As Double = scale(1), v As Double = value
            If ScaleType = STOCKCHARTXLib.ScaleType.stSemiLogScale AndAlso panel = 0 AndAlso lo > 0 AndAlso v > 0 Then
                lo = Math.Log(lo) : hi = Math.Log(hi) : v = Math.Log(v)
            End If
            Return CSng(r.Bottom - 2 - (v - lo) / Math.Max(0.0000001, hi - lo) * h)
        End Function

        Private Function ValueAt(ByVal y As Integer, ByVal panel As Integer, ByVal scale() As Double) As Double
            Dim r As Rectangle = PanelRect(panel)
            Dim top As Integer = r.Top + If(DisplayTitles, TITLE_HEIGHT, 2)
            Dim h As Double = Math.Max(1, r.Bottom - 2 - top)
            Dim lo As Double = scale(0), hi As Double = scale(1)
            Dim logScale As Boolean = ScaleType = STOCKCHARTXLib.ScaleType.stSemiLogScale AndAlso panel = 0 AndAlso lo > 0
            If logScale Then lo = Math.Log(lo) : hi = Math.Log(hi)
            Dim v As Double = lo + (r.Bottom - 2 - y) / h * (hi - lo)
            Return If(logScale, Math.Exp(v), v)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim all As New Rectangle(0, 0, Math.Max(1, Width), Math.Max(1, Height))
            If BackGradientTop <> Color.Empty AndAlso BackGradientBottom <> Color.Empty Then
                Using b As New LinearGradientBrush(all, BackGradientTop, BackGradientBottom, LinearGradientMode.Vertical)
                    g.FillRectangle(b, all)
                End Using
            Else
                g.Clear(ChartBackColor)
            End If
            Dim first, last As Integer
            VisibleRange(first, last)
            Dim fore As New SolidBrush(ChartForeColor)
            Dim font As Font = Me.Font
            For p As Integer = 0 To Math.Max(1, mPanelCount) - 1
                DrawPanel(g, p, first, last, fore, font)
            Next
            DrawXAxis(g, first, last, fore, font)
            If mDragging AndAlso mPending IsNot Nothing Then
                Using pen As New Pen(ChartForeColor) With {.DashStyle = DashStyle.Dash}
                    If mPending.Kind = "zoom" Then
                        g.DrawRectangle(pen, Math.Min(mDragStart.X, mDragNow.X), 0, Math.Abs(mDragNow.X - mDragStart.X), Height - XAXIS_HEIGHT)
                    Else
                        g.DrawLine(pen, mDragStart, mDragNow)
                    End If
                End Using
            End If
            If CrossHairs AndAlso mMouse.X >= 0 Then
                Using pen As New Pen(Color.Gray) With {.DashStyle = DashStyle.Dot}
                    g.DrawLine(pen, PlotLeft(), mMouse.Y, PlotRight(), mMouse.Y)
                    g.DrawLine(pen, mMouse.X, 0, mMouse.X, Height - XAXIS_HEIGHT)
                End Using
            End If
            If DisplayInfoText AndAlso mInfoRecord >= 0 AndAlso mInfoRecord < mDates.Count Then DrawInfo(g, fore, font)
            fore.Dispose()
        End Sub

        Private Sub DrawPanel(ByVal g As Graphics, ByVal p As Integer, ByVal first As Integer, ByVal last As Integer, ByVal fore As Brush, ByVal font As Font)
            Dim r As Rectangle = PanelRect(p)
            Dim scale() As Double = PanelScale(p, first, last)
            Dim axis As New Rectangle(If(Alignment = 1, 0, Width - YAXIS_WIDTH), r.Top, YAXIS_WIDTH, r.Height)
            If ValueViewGradientTop <> Color.Empty AndAlso ValueViewGradientBottom <> Color.Empty AndAlso axis.Height > 0 Then
                Using b As New LinearGradientBrush(axis, ValueViewGradientTop, ValueViewGradientBottom, LinearGradientMode.Vertical)
                    g.FillRectangle(b, axis)
                End Using
            End If
            ' Y grid and labels
            Using gridPen As New Pen(Gridcolor)
                For k As Integer = 0 To 4
                    Dim v As Double = scale(0) + (scale(1) - scale(0)) * k / 4
                    Dim y As Single = YOf(v, p, scale)
                    If y < r.Top + 8 OrElse y > r.Bottom Then Continue For
                    If YGrid Then g.DrawLine(gridPen, PlotLeft(), y, PlotRight(), y)
                    g.DrawString(v.ToString("F" & Math.Max(0, Math.Min(6, ScalePrecision))), font, fore, axis.Left + 3, y - 7)
                Next
                If XGrid Then
                    Dim stepBars As Integer = Math.Max(1, (last - first + 1) \ 8)
                    For i As Integer = first To last Step stepBars
                        Dim x As Single = XOf(i, first, last)
                        g.DrawLine(gridPen, x, r.Top, x, r.Bottom)
                    Next
                End If
            End Using
            If HorizontalSeparators AndAlso p > 0 Then
                Using sep As New Pen(HorizontalSeparatorColor)
                    g.DrawLine(sep, 0, r.Top, Width, r.Top)
                End Using
            End If
            Dim titles As New List(Of KeyValuePair(Of String, Color))
            Dim drawn As New HashSet(Of String)
            For Each s As SeriesData In mSeries
                If s.Panel <> p OrElse drawn.Contains(s.Name.ToLower) Then Continue For
                Dim bn As String = BaseName(s.Name)
                Dim ohlc As Boolean = Not s.IsIndicator AndAlso (s.Type = STOCKCHARTXLib.SeriesType.stCandleChart OrElse s.Type = STOCKCHARTXLib.SeriesType.stStockBarChart) AndAlso FindSeries(bn & ".close") IsNot Nothing AndAlso FindSeries(bn & ".open") IsNot Nothing AndAlso FindSeries(bn & ".high") IsNot Nothing AndAlso FindSeries(bn & ".low") IsNot Nothing
                If ohlc Then
                    For Each part As String In {".open", ".high", ".low", ".close"}
                        drawn.Add((bn & part).ToLower)
                    Next
                    DrawPrice(g, bn, p, scale, first, last)
                    Dim c As SeriesData = FindSeries(bn & ".close")
                    titles.Add(New KeyValuePair(Of String, Color)(bn & " " & LastText(c.Values), ChartForeColor))
                ElseIf s.IsIndicator Then
                    drawn.Add(s.Name.ToLower)
                    Calculate(s)
                    Dim lines As New List(Of IList(Of Double))
                    If s.Lines Is Nothing Then lines.Add(s.Values) Else lines.AddRange(s.Lines)
                    For Each l As IList(Of Double) In lines
                        DrawLine(g, l, s.Color, s.Weight, p, scale, first, last)
                    Next
                    titles.Add(New KeyValuePair(Of String, Color)(s.Name & " " & LastText(lines(0)), s.Color))
                Else
                    drawn.Add(s.Name.ToLower)
                    If s.Type = STOCKCHARTXLib.SeriesType.stVolumeChart Then
                        DrawVolume(g, s, p, scale, first, last)
                    Else
                        DrawLine(g, s.Values, s.Color, s.Weight, p, scale, first, last)
                    End If
                    titles.Add(New KeyValuePair(Of String, Color)(s.Name & " " & LastText(s.Values), s.Color))
                End If
            Next
            DrawObjects(g, p, scale, first, last, fore, font)
            If DisplayTitles Then
                Dim x As Single = PlotLeft() + 4
                For Each t As KeyValuePair(Of String, Color) In titles
                    Using b As New SolidBrush(If(t.Value.ToArgb = ChartBackColor.ToArgb, ChartForeColor, t.Value))
                        Dim sz As SizeF = g.MeasureString(t.Key, font)
                        g.DrawString(t.Key, font, b, x, r.Top + 1)
                        If DisplayTitleBorder Then
                            Using pen As New Pen(ChartForeColor)
                                g.DrawRectangle(pen, x - 1, r.Top + 1, sz.Width + 1, sz.Height)
                            End Using
                        End If
                        x += sz.Width + 10
                    End Using
                Next
            End If
        End Sub

        Private Function LastText(ByVal values As IList(Of Double)) As String
            For i As Integer = values.Count - 1 To 0 Step -1
                If Not Double.IsNaN(values(i)) Then Return values(i).ToString("F" & Math.Max(0, Math.Min(6, ScalePrecision)))
            Next
            Return ""
        End Function

        Private Sub DrawLine(ByVal g As Graphics, ByVal values As IList(Of Double), ByVal c As Color, ByVal weight As Integer, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer)
            Using pen As New Pen(c, weight)
                Dim prev As PointF = PointF.Empty, has As Boolean = False
                For i As Integer = first To Math.Min(last, values.Count - 1)
                    If Double.IsNaN(values(i)) Then has = False : Continue For
                    Dim pt As New PointF(XOf(i, first, last), YOf(values(i), p, scale))
                    If has Then g.DrawLine(pen, prev, pt)
                    prev = pt : has = True
                Next
            End Using
        End Sub

        Private Sub DrawVolume(ByVal g As Graphics, ByVal s As SeriesData, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer)
            Dim w As Single = CSng((PlotRight() - PlotLeft()) / Math.Max(1, last - first + 1))
            Dim barW As Single = Math.Max(1, Math.Min(w * 0.7F, s.Weight * w / 3))
            Dim y0 As Single = YOf(Math.Max(0, scale(0)), p, scale)
            For i As Integer = first To Math.Min(last, s.Values.Count - 1)
                If Double.IsNaN(s.Values(i)) Then Continue For
                Dim y As Single = YOf(s.Values(i), p, scale)
                Using b As New SolidBrush(If(s.BarColors.ContainsKey(i), s.BarColors(i), s.Color))
                    g.FillRectangle(b, XOf(i, first, last) - barW / 2, Math.Min(y, y0), barW, Math.Max(1, Math.Abs(y0 - y)))
                End Using
            Next
        End Sub

        ' Candles, bars, a close line, Heikin Ashi or three-line-break blocks, as PriceStyle says.
        Private Sub DrawPrice(ByVal g As Graphics, ByVal bn As String, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer)
            Dim o As SeriesData = FindSeries(bn & ".open"), h As SeriesData = FindSeries(bn & ".high")
            Dim l As SeriesData = FindSeries(bn & ".low"), c As SeriesData = FindSeries(bn & ".close")
            Dim n As Integer = mDates.Count
            Dim op(n - 1) As Double, hi(n - 1) As Double, lo(n - 1) As Double, cl(n - 1) As Double
            For i As Integer = 0 To n - 1
                op(i) = o.Values(i) : hi(i) = h.Values(i) : lo(i) = l.Values(i) : cl(i) = c.Values(i)
            Next
            If PriceStyle = STOCKCHARTXLib.PriceStyle.psLine Then
                DrawLine(g, cl, If(c.Color.ToArgb = Color.Lime.ToArgb, ChartForeColor, c.Color), Math.Max(1, c.Weight), p, scale, first, last)
                Exit Sub
            End If
            If PriceStyle = STOCKCHARTXLib.PriceStyle.psHeikinAshi Then
                For i As Integer = 0 To n - 1
                    Dim haClose As Double = (o.Values(i) + h.Values(i) + l.Values(i) + c.Values(i)) / 4
                    Dim haOpen As Double = If(i = 0, (o.Values(i) + c.Values(i)) / 2, (op(i - 1) + cl(i - 1)) / 2)
                    op(i) = haOpen : cl(i) = haClose
                    hi(i) = Math.Max(h.Values(i), Math.Max(haOpen, haClose)) : lo(i) = Math.Min(l.Values(i), Math.Min(haOpen, haClose))
                Next
            End If
            If PriceStyle = STOCKCHARTXLib.PriceStyle.psThreeLineBreak Then
                ' A new block only when the close passes the extreme of the last three blocks.
                Dim blocks As New List(Of Double())
                For i As Integer = 0 To n - 1
                    If Double.IsNaN(c.Values(i)) Then Continue For
                    Dim v As Double = c.Values(i)
                    If blocks.Count = 0 Then blocks.Add(New Double() {v, v}) : Continue For
                    Dim lastB() As Double = blocks(blocks.Count - 1)
                    Dim recent As List(Of Double()) = blocks.GetRange(Math.Max(0, blocks.Count - 3), Math.Min(3, blocks.Count))
                    Dim hiB As Double = recent.Max(Function(b) Math.Max(b(0), b(1)))
                    Dim loB As Double = recent.Min(Function(b) Math.Min(b(0), b(1)))
                    If v > hiB Then
                        blocks.Add(New Double() {Math.Max(lastB(0), lastB(1)), v})
                    ElseIf v < loB Then
                        blocks.Add(New Double() {Math.Min(lastB(0), lastB(1)), v})
                    End If
                Next
                Dim bw As Single = CSng((PlotRight() - PlotLeft()) / Math.Max(1, blocks.Count))
                For i As Integer = 0 To blocks.Count - 1
                    Dim y1 As Single = YOf(blocks(i)(0), p, scale), y2 As Single = YOf(blocks(i)(1), p, scale)
                    Using b As New SolidBrush(If(blocks(i)(1) >= blocks(i)(0), UpColor, DownColor))
                        g.FillRectangle(b, PlotLeft() + i * bw + 1, Math.Min(y1, y2), Math.Max(1, bw - 2), Math.Max(1, Math.Abs(y2 - y1)))
                    End Using
                Next
                Exit Sub
            End If
            Dim w As Single = CSng((PlotRight() - PlotLeft()) / Math.Max(1, last - first + 1))
            Dim bodyW As Single = Math.Max(1, w * If(BarWidth > 1, 0.85F, 0.6F))
            Dim upC As Color = If(c.UpColor = Color.Empty, UpColor, c.UpColor)
            Dim dnC As Color = If(c.DownColor = Color.Empty, DownColor, c.DownColor)
            For i As Integer = first To last
                If Double.IsNaN(op(i)) OrElse Double.IsNaN(hi(i)) OrElse Double.IsNaN(lo(i)) OrElse Double.IsNaN(cl(i)) Then Continue For
                Dim x As Single = XOf(i, first, last)
                Dim col As Color = If(cl(i) >= op(i), upC, dnC)
                If c.BarColors.ContainsKey(i) Then col = c.BarColors(i)
                Dim yo As Single = YOf(op(i), p, scale), yc As Single = YOf(cl(i), p, scale)
                Dim yh As Single = YOf(hi(i), p, scale), yl As Single = YOf(lo(i), p, scale)
                Using pen As New Pen(col, Math.Max(1, c.Weight))
                    If c.Type = STOCKCHARTXLib.SeriesType.stStockBarChart Then
                        g.DrawLine(pen, x, yh, x, yl)
                        g.DrawLine(pen, x - bodyW / 2, yo, x, yo)
                        g.DrawLine(pen, x, yc, x + bodyW / 2, yc)
                    Else
                        g.DrawLine(pen, x, yh, x, yl)
                        Dim top As Single = Math.Min(yo, yc), hgt As Single = Math.Max(1, Math.Abs(yo - yc))
                        If ThreeDStyle Then
                            Using shadow As New SolidBrush(ControlPaint.Dark(col))
                                g.FillRectangle(shadow, x - bodyW / 2 + 2, top + 2, bodyW, hgt)
                            End Using
                        End If
                        Using b As New SolidBrush(col)
                            g.FillRectangle(b, x - bodyW / 2, top, bodyW, hgt)
                        End Using
                    End If
                End Using
            Next
            If DarvasBoxes Then DrawDarvas(g, hi, lo, p, scale, first, last)
        End Sub

        ' A box opens at a new high that holds for three bars; a close below the box less the stop
        ' percentage ends it.
        Private Sub DrawDarvas(ByVal g As Graphics, ByVal hi() As Double, ByVal lo() As Double, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer)
            Using pen As New Pen(Color.SteelBlue, 1)
                Dim start As Integer = first
                While start + 3 <= last
                    Dim top As Double = hi(start), bottom As Double = lo(start)
                    Dim j As Integer = start + 1
                    While j <= last AndAlso hi(j) <= top AndAlso lo(j) >= bottom * (1 - DarvasStopPercent)
                        bottom = Math.Min(bottom, lo(j)) : j += 1
                    End While
                    If j - start >= 3 Then
                        Dim x1 As Single = XOf(start, first, last), x2 As Single = XOf(j - 1, first, last)
                        Dim y1 As Single = YOf(top, p, scale), y2 As Single = YOf(bottom, p, scale)
                        g.DrawRectangle(pen, x1, y1, x2 - x1, y2 - y1)
                    End If
                    start = Math.Max(start + 1, j)
                End While
            End Using
        End Sub

        Private Sub DrawObjects(ByVal g As Graphics, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer, ByVal fore As Brush, ByVal font As Font)
            For Each o As ChartObject In mObjects
                If o.Panel <> p Then Continue For
                Select Case o.Kind
                    Case "hline"
                        Dim y As Single = YOf(o.V1, p, scale)
                        Using pen As New Pen(Color.Gold)
                            g.DrawLine(pen, PlotLeft(), y, PlotRight(), y)
                        End Using
                    Case "symbol", "picture", "text"
                        If o.V1 = NULL_VALUE Then Continue For
                        Dim x As Single = XOf(o.R1, first, last), y As Single = YOf(o.V1, p, scale)
                        If o.Kind = "picture" AndAlso o.Picture IsNot Nothing Then
                            g.DrawImage(o.Picture, x - o.Picture.Width \ 2, y - o.Picture.Height \ 2)
                        ElseIf o.Kind = "symbol" Then
                            Dim pts() As PointF
                            Dim col As Color
                            Select Case o.Symbol
                                Case SymbolType.soBuySymbolObject
                                    pts = {New PointF(x, y), New PointF(x - 6, y + 10), New PointF(x + 6, y + 10)} : col = Color.Lime
                                Case SymbolType.soSellSymbolObject
                                    pts = {New PointF(x, y), New PointF(x - 6, y - 10), New PointF(x + 6, y - 10)} : col = Color.Red
                                Case Else
                                    pts = {New PointF(x - 6, y - 6), New PointF(x + 6, y - 6), New PointF(x + 6, y + 6), New PointF(x - 6, y + 6)} : col = Color.Orange
                            End Select
                            Using b As New SolidBrush(col)
                                g.FillPolygon(b, pts)
                            End Using
                        End If
                        If o.Kind = "text" OrElse Not String.IsNullOrEmpty(o.Name) Then g.DrawString(If(o.Kind = "text", o.Text, o.Name), font, fore, x + 8, y - 6)
                    Case "study"
                        DrawStudy(g, o, p, scale, first, last, font, fore)
                End Select
            Next
        End Sub

        Private Sub DrawStudy(ByVal g As Graphics, ByVal o As ChartObject, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer, ByVal font As Font, ByVal fore As Brush)
            Dim x1 As Single = XOf(o.R1, first, last), y1 As Single = YOf(o.V1, p, scale)
            Dim x2 As Single = XOf(o.R2, first, last), y2 As Single = YOf(o.V2, p, scale)
            Dim right As Single = PlotRight()
            Using pen As New Pen(Color.Gold, 1)
                Select Case o.Study
                    Case StudyType.lsTrendLine
                        g.DrawLine(pen, x1, y1, x2, y2)
                    Case StudyType.lsEllipse
                        g.DrawEllipse(pen, Math.Min(x1, x2), Math.Min(y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
                    Case StudyType.lsRectangle
                        g.DrawRectangle(pen, Math.Min(x1, x2), Math.Min(y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
                    Case StudyType.lsSpeedLines, StudyType.lsGannFan, StudyType.lsFibonacciFan
                        Dim shares() As Double = If(o.Study = StudyType.lsSpeedLines, {1, 2 / 3, 1 / 3}, If(o.Study = StudyType.lsGannFan, {4, 2, 1, 0.5, 0.25}, {1, 0.618, 0.5, 0.382}))
                        If x2 = x1 Then x2 = x1 + 1
                        For Each k As Double In shares
                            Dim slope As Double = (y2 - y1) * k / (x2 - x1)
                            g.DrawLine(pen, x1, y1, right, CSng(y1 + slope * (right - x1)))
                        Next
                    Case StudyType.lsFibonacciRetracements
                        For Each k As Double In {0, 0.236, 0.382, 0.5, 0.618, 1}
                            Dim y As Single = CSng(y2 + (y1 - y2) * k)
                            g.DrawLine(pen, Math.Min(x1, x2), y, right, y)
                            g.DrawString((k * 100).ToString("0.0") & "%", font, fore, Math.Min(x1, x2), y - 12)
                        Next
                    Case StudyType.lsFibonacciArcs
                        Dim d As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
                        For Each k As Double In {0.382, 0.5, 0.618}
                            Dim rr As Single = CSng(d * k)
                            If rr > 0 Then g.DrawArc(pen, x2 - rr, y2 - rr, 2 * rr, 2 * rr, If(y1 < y2, 180, 0), 180)
                        Next
                    Case StudyType.lsFibonacciTimeZones
                        Dim unit As Single = Math.Max(2, Math.Abs(x2 - x1))
                        Dim a As Integer = 1, b As Integer = 1
                        g.DrawLine(pen, x1, 0, x1, Height - XAXIS_HEIGHT)
                        While x1 + a * unit < right
                            g.DrawLine(pen, x1 + a * unit, 0, x1 + a * unit, Height - XAXIS_HEIGHT)
                            Dim t As Integer = a + b : a = b : b = t
                        End While
                    Case StudyType.lsTironeLevels, StudyType.lsQuadrantLines, StudyType.lsRaffRegression, StudyType.lsErrorChannel
                        DrawRangeStudy(g, pen, o, p, scale, first, last)
                End Select
            End Using
        End Sub

        ' Studies over the closes between the two picked records.
        Private Sub DrawRangeStudy(ByVal g As Graphics, ByVal pen As Pen, ByVal o As ChartObject, ByVal p As Integer, ByVal scale() As Double, ByVal first As Integer, ByVal last As Integer)
            Dim c As SeriesData = IndexOfClose()
            If c Is Nothing Then Exit Sub
            Dim r1 As Integer = CInt(Math.Max(0, Math.Round(Math.Min(o.R1, o.R2))))
            Dim r2 As Integer = CInt(Math.Min(c.Values.Count - 1, Math.Round(Math.Max(o.R1, o.R2))))
            Dim pts As New List(Of KeyValuePair(Of Integer, Double))
            For i As Integer = r1 To r2
                If Not Double.IsNaN(c.Values(i)) Then pts.Add(New KeyValuePair(Of Integer, Double)(i, c.Values(i)))
            Next
            If pts.Count < 2 Then Exit Sub
            Dim xa As Single = XOf(r1, first, last), xb As Single = XOf(r2, first, last)
            Dim hi As Double = pts.Max(Function(q) q.Value), lo As Double = pts.Min(Function(q) q.Value)
            Select Case o.Study
                Case StudyType.lsTironeLevels
                    For Each v As Double In {hi - (hi - lo) / 3, (hi + lo) / 2, lo + (hi - lo) / 3}
                        g.DrawLine(pen, xa, YOf(v, p, scale), xb, YOf(v, p, scale))
                    Next
                Case StudyType.lsQuadrantLines
                    For k As Integer = 0 To 4
                        Dim v As Double = hi - (hi - lo) * k / 4
                        g.DrawLine(pen, xa, YOf(v, p, scale), xb, YOf(v, p, scale))
                    Next
                Case Else
                    Dim n As Integer = pts.Count
                    Dim sx, sy, sxx, sxy As Double
                    For Each q As KeyValuePair(Of Integer, Double) In pts
                        sx += q.Key : sy += q.Value : sxx += q.Key * q.Key : sxy += q.Key * q.Value
                    Next
                    Dim slope As Double = (n * sxy - sx * sy) / Math.Max(0.0000001, n * sxx - sx * sx)
                    Dim icpt As Double = (sy - slope * sx) / n
                    Dim dev As Double = 0
                    For Each q As KeyValuePair(Of Integer, Double) In pts
                        Dim d As Double = q.Value - (icpt + slope * q.Key)
                        If o.Study = StudyType.lsRaffRegression Then dev = Math.Max(dev, Math.Abs(d)) Else dev += d * d
                    Next
                    If o.Study = StudyType.lsErrorChannel Then dev = Math.Sqrt(dev / Math.Max(1, n - 2))
                    For Each off As Double In {0, dev, -dev}
                        g.DrawLine(pen, xa, YOf(icpt + slope * r1 + off, p, scale), xb, YOf(icpt + slope * r2 + off, p, scale))
                    Next
            End Select
        End Sub

        Private Sub DrawXAxis(ByVal g As Graphics, ByVal first As Integer, ByVal last As Integer, ByVal fore As Brush, ByVal font As Font)
            Dim y As Integer = Height - XAXIS_HEIGHT
            Using pen As New Pen(Color.Gray)
                g.DrawLine(pen, 0, y, Width, y)
            End Using
            If mDates.Count = 0 Then Exit Sub
            Dim stepBars As Integer = Math.Max(1, (last - first + 1) \ 8)
            ' Times are shown when the records lie less than half a day apart (intraday bars).
            Dim intraday As Boolean = last > first AndAlso (mDates(last) - mDates(first)) / (last - first) < 0.5
            For i As Integer = first To last Step stepBars
                Dim label As String
                If ShowRecordsForXLabels Then
                    label = (i + 1).ToString
                Else
                    Dim d As DateTime = FromJulianDate(mDates(i))
                    label = If(intraday, d.ToString("dd/MM HH:mm"), d.ToString("dd/MM/yy"))
                End If
                g.DrawString(label, font, fore, Math.Max(0, XOf(i, first, last) - 20), y + 2)
            Next
        End Sub

        Private Sub DrawInfo(ByVal g As Graphics, ByVal fore As Brush, ByVal font As Font)
            Dim lines As New List(Of String)
            lines.Add(FromJulianDate(mDates(mInfoRecord)).ToString("dd/MM/yyyy HH:mm:ss"))
            For Each s As SeriesData In mSeries
                Dim v As Double = GetValue(s.Name, mInfoRecord + 1)
                If v <> NULL_VALUE Then lines.Add(s.Name & ": " & v.ToString("F" & Math.Max(0, Math.Min(6, ScalePrecision))))
            Next
            Dim text As String = String.Join(Environment.NewLine, lines)
            Dim sz As SizeF = g.MeasureString(text, font)
            Dim box As New RectangleF(Math.Min(mMouse.X + 12, Width - sz.Width - 4), Math.Max(0, mMouse.Y - sz.Height), sz.Width + 4, sz.Height + 4)
            Using b As New SolidBrush(Color.FromArgb(220, 255, 255, 225))
                g.FillRectangle(b, box)
            End Using
            g.DrawRectangle(Pens.Gray, box.X, box.Y, box.Width, box.Height)
            g.DrawString(text, font, Brushes.Black, box.X + 2, box.Y + 2)
        End Sub
#End Region

#Region "Mouse"
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left Then Exit Sub
            If mPending IsNot Nothing Then
                mDragging = True : mDragStart = e.Location : mDragNow = e.Location
            ElseIf DisplayInfoText AndAlso mDates.Count > 0 Then
                Dim f, l As Integer : VisibleRange(f, l)
                mInfoRecord = CInt(Math.Max(f, Math.Min(l, Math.Round(RecordAt(e.X, f, l)))))
                mMouse = e.Location
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            mMouse = e.Location
            If mDragging Then mDragNow = e.Location
            If mDragging OrElse CrossHairs Then Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mInfoRecord = -1
            If mDragging AndAlso mPending IsNot Nothing Then
                mDragging = False
                Dim f, l As Integer : VisibleRange(f, l)
                Dim o As ChartObject = mPending
                mPending = Nothing
                Cursor = Cursors.Default
                If o.Kind = "zoom" Then
                    Dim a As Double = RecordAt(Math.Min(mDragStart.X, e.X), f, l), b As Double = RecordAt(Math.Max(mDragStart.X, e.X), f, l)
                    ShowRange(CInt(Math.Round(a)), CInt(Math.Round(b)))
                Else
                    o.Panel = PanelAt(mDragStart.Y)
                    Dim scale() As Double = PanelScale(o.Panel, f, l)
                    o.R1 = RecordAt(mDragStart.X, f, l) : o.V1 = ValueAt(mDragStart.Y, o.Panel, scale)
                    o.R2 = RecordAt(e.X, f, l) : o.V2 = ValueAt(e.Y, o.Panel, scale)
                    If o.Kind <> "study" Then o.R1 = Math.Round(o.R1)
                    mObjects.Add(o)
                End If
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            mMouse = New Point(-1, -1)
            If CrossHairs Then Invalidate()
        End Sub
#End Region

    End Class

End Namespace
