''' <summary>
''' The market watch window with its own books ("master" window): a market watch it owns opens its
''' order book, trade book and net position here, filtered to the scrip selected in it (OpenOrd,
''' OpenTrd, OpenNet), and the combo of the user's watches (FillMarketWatchCombo) as in
''' frmMultipleMW.
''' </summary>
Public Class frmMasters
    Inherits frmMultipleMW

    Public Sub New()
        MyBase.New()
        Me.Text = "Market Watch"
    End Sub

    ''' <summary>the order book for the scrip (equity symbol and series, or F&amp;O symbol and instrument)</summary>
    Public Shared Sub OpenOrd(ByVal pstrFormName As String, ByVal pstrCMSymbol As String, ByVal pstrCMSeries As String, ByVal pstrFNOSymbol As String, ByVal pstrFNOInstrument As String)
        gfrmMDIMain.OpenOrderList(Nothing)
        Dim lfrmOrders As frmListOrders = CType(gfrmPopupWinColl(pstrFormName), frmListOrders)
        SetScrip(lfrmOrders, pstrCMSymbol, pstrCMSeries, pstrFNOSymbol, pstrFNOInstrument)
        lfrmOrders.ListOrder(True, True)
    End Sub

    ''' <summary>the trade book for the scrip</summary>
    Public Shared Sub OpenTrd(ByVal pstrFormName As String, ByVal pstrCMSymbol As String, ByVal pstrCMSeries As String, ByVal pstrFNOSymbol As String, ByVal pstrFNOInstrument As String)
        gfrmMDIMain.OpenTradeBook(Nothing)
        Dim lfrmTrades As frmListTrades = CType(gfrmPopupWinColl(pstrFormName), frmListTrades)
        SetScrip(lfrmTrades, pstrCMSymbol, pstrCMSeries, pstrFNOSymbol, pstrFNOInstrument)
        lfrmTrades.FindTrade(True, True, "", "", "", "", "", Nothing)
    End Sub

    ''' <summary>the net position for the scrip</summary>
    Public Shared Sub OpenNet(ByVal pstrFormName As String, ByVal pstrCMSymbol As String, ByVal pstrCMSeries As String, ByVal pstrFNOSymbol As String, ByVal pstrFNOInstrument As String)
        gfrmMDIMain.OpenNetPosition(Nothing)
        Dim lfrmNet As frmListNetPosition = CType(gfrmPopupWinColl(pstrFormName), frmListNetPosition)
        lfrmNet.RefreshControls()
        lfrmNet.ListNetPositions(True, True, "", "", "", Nothing, "")
    End Sub

    Private Shared Sub SetScrip(ByVal pfrmBook As frmListOrders, ByVal pstrCMSymbol As String, ByVal pstrCMSeries As String, ByVal pstrFNOSymbol As String, ByVal pstrFNOInstrument As String)
        pfrmBook.RefreshControls()
        If gintCurrentSegment = Constants.General.MKT_EQUITY_VALUE Then
            pfrmBook.SetSymbol = pstrCMSymbol
            pfrmBook.SetSeries = pstrCMSeries
        Else
            pfrmBook.SetSymbol = pstrFNOSymbol
            pfrmBook.SetInstrumentName = pstrFNOInstrument
        End If
    End Sub
End Class
