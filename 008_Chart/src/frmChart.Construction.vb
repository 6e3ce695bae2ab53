Imports Chart.frmChart
Imports GetDataForStocks.FundamentalData
Imports GetDataForStocks
Imports GUI
Imports Constants
Imports SQLite.NET

''' <summary>
''' Main Chart form
''' </summary>
Partial Public Class frmChart
    Inherits GUI.cmpForm

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so code that touches any control field
    ''' belongs after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        CD1 = New AxMSComDlg.AxCommonDialog
    End Sub

    ''' <summary>
    ''' Managed components are released only when disposing is True. On the finalizer path they may
    ''' already have been finalized, so they are left alone there.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing when the designer created no component that needed a
        ' container, so it is checked before use.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on both paths and comes last, so the form's own resources are
        ' freed after the components.
        MyBase.Dispose(disposing)
    End Sub


#Region "Properties"

    ''' <summary>
    ''' Pricestyle combobox
    ''' </summary>
    Public WithEvents cboPriceStyles As cmpCombobox


    ''' <summary>
    ''' Main chart displayed
    ''' </summary>
    Friend WithEvents StockChartX1 As AxSTOCKCHARTXLib.AxStockChartX


#End Region


#Region "InstanceVariables"

    Dim mblnIsTechnicalChart As Boolean = True

    Dim currentBar As Integer = 0
    Dim mintMax As Integer = 0
    Dim mintMean As Integer = 0
    Dim mintMin As Integer = 0
    Dim mintReg As Integer = 0
    Dim mintSD As Integer = 0
    Dim mintSelectedSeries As Integer = 0
    ''' <summary>
    ''' Bounds (0, 0) give a one-by-one array holding a single Nothing element, not an empty array.
    ''' ReDim is needed before it can hold more.
    ''' </summary>
    Dim vArray(0, 0) As String
    Dim mintRowCount As Integer = 0
    Dim mblnIsDefault As Boolean = True
    Dim mblnUseDefaultColors As Boolean = False

    ''' <summary>
    ''' If stockX is to be drawn as an intraday chart , RT defines if the intraday chart is a RT or static chart
    ''' </summary>
    Dim mintIntraDayDiv As Integer = -1

    Dim mintChartType As Integer = 0

#End Region


#Region "Form Interface Controls / Context Menu"

#End Region

End Class
