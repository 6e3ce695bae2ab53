' Keeps the grand-total row of the trade-wise net position list in step with its data rows, and
' manages the form's status strip and the CMP thread. CalculateTotals reads one row's buy, sell,
' carried-forward, P&L, MTM and MTM+PL cells. It then adds them to, or subtracts them from, the
' last list item, which holds the totals, and shows the record count and net MTM+PL in the status
' bar. It works through class-level row and total fields, which ClearALLTotalVariables resets
' after each write. Initialize_customComponent must run before the net MTM panel can appear, and
' the visibility handler starts or stops the CMP thread.
Imports System.Threading
Imports RecordSplitter.RecordSplitter
Imports RecordSplitter.RecordHelper
Imports System.Runtime.InteropServices
Imports InheritedList
Imports InheritedList.InheritedList
Imports Constants.Constants
Imports System.Windows
Imports GetDataForStocks.GetDataForStocksCntrl
Imports System.Math
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.ListViewItem
Imports System.Windows.Forms
Imports IBaseForm_TFS
Partial Public Class frmListNetPosition_TradeWise
    Inherits GUI.cmpForm
#Region "Objects/ Variables"


    ''' <summary>
    ''' Fields follow the member order of the Win32 LVCOLUMN structure, so if an instance is passed
    ''' to native list-view calls, reordering or retyping a field would break that layout.
    ''' </summary>
    Public Structure LV_COLUMN
        Public mask As Integer
        Public fmt As Integer
        Public cx As Integer
        Public pszText As String
        Public cchTextMax As Integer
        Public iSubItem As Integer
        Public iImage As Integer
        Public iOrder As Integer
    End Structure
    ''' <summary>
    ''' Members count up from 0 in declaration order, so SIZE is 25, the number of members above it.
    ''' Inserting a member shifts every later value, including SIZE.
    ''' </summary>
    Enum LIST_NET_POSTION
        Id
        Client
        Symbol
        BF_Qty
        BF_AvgPrice
        BF_Value
        DaysPos_BuyQty
        DaysPos_BuyAvgPrice
        DaysPos_BuyValue
        DayPos_SellQty
        DayPos_SellAvgPrice
        DayPos_SellValue
        CF_Qty
        CF_AvgPrice
        CF_Value
        CMP
        MTM
        UserId
        Exchange
        Market
        Segment
        Exch
        Seg
        Mkt
        Delivery_IntraDay
        SIZE
    End Enum
    ''' <summary>
    ''' Exchange is fixed at 0 and the rest follow on, which gives SIZE the value 17, the number of
    ''' parameters listed before it.
    ''' </summary>
    Enum Net_Pos_Parameters
        Exchange = 0
        Market
        Segment
        Symbol
        Series
        IntraDay
        InstrumentType
        OptionType
        Account
        Group
        Aggregate
        Token
        BroughtForward
        CarryForward
        DaysPosition
        USID
        StrikePrice
        SIZE
    End Enum
    ''' <summary>
    ''' Values are explicit: 7 is unused between BseToken and LastTradePrice, and Numerator and
    ''' Denominator sit at 65 and 66. A member added after Denominator would get 67 unless it is
    ''' given its own value.
    ''' </summary>
    Private Enum POSITION
        Exchange = 2
        Segment
        CommonToken
        NseToken
        BseToken
        LastTradePrice = 8
        Numerator = 65
        Denominator = 66
    End Enum
    Private Delegate Sub RefreshBook()
    Public Delegate Sub SetDelegatedMessage(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
    Public Delegate Sub del_ListNetPosition(ByVal pblnGetValuesFromControl As Boolean, ByVal pblnSetPrefix As Boolean, ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordSplitter.RecordHelper, ByVal pstrData As String)
    Private Delegate Sub del_RefreshForm(ByVal lstrResults As String, ByVal pstrKey As String)
#End Region

    ''' <summary>
    ''' Copies only Text, TextAlign and Width from the given header; every other ColumnHeader
    ''' property of the new instance keeps its default.
    ''' </summary>
    Public Class MyColumnHeader
        Inherits ColumnHeader

        Public Sub New(ByVal pobjColumnHeader As ColumnHeader)
            Me.Text = pobjColumnHeader.Text
            Me.TextAlign = pobjColumnHeader.TextAlign
            Me.Width = pobjColumnHeader.Width
        End Sub

    End Class

    'MTM Data update Calculations Broadcast Message Format:----'
    Private Delegate Sub DataUpdate(ByVal pstrBroadCastMsg As String)

    ''' <summary>
    ''' Updates the totals row, the last list item, for the single data row at pintItemIndx. In the
    ''' plain add mode, the incoming ByRef totals are the base that the row is added to. In remove
    ''' mode, the reduced totals come back through the ByRef arguments. In new-record mode, the
    ''' totals are reloaded from the totals row first, so the values passed in are replaced.
    ''' </summary>
    Private Sub CalculateTotals(ByVal pintItemIndx As Short, ByVal pblnRemove As Boolean, ByRef lintTotalBQTY As Integer, ByRef ldblTotalBVAL As Double, _
                                ByRef lintTotalSQTY As Integer, ByRef ldblTotalSVAL As Double, ByRef lintTotalCFQTY As Integer, _
                                ByRef ldblTotalCFVAL As Double, ByRef ldblTotalPL As Double, ByRef ldblTotalMTM As Double, _
                                ByRef ldblTotalMTMPL As Double, Optional ByVal pblnIsNewRec As Boolean = False)

        Dim lobjList As ListViewItem
        Dim lobjTotalList As ListViewItem

        Try
            ' pintItemIndx is a Short, so rows past index 32767 cannot be addressed.
            lobjList = ctlInheritedList.Items.Item(pintItemIndx)

            ' A cell is parsed only if it has text, and an empty cell counts as 0. A cell holding
            ' only spaces passes the length test, trims to empty and makes the parse throw, which
            ' ends in the Catch below.
            lintBQTY = Integer.Parse(IIf(lobjList.SubItems(lintBQTYColIndx).Text.Length > 0, lobjList.SubItems(lintBQTYColIndx).Text.Trim, 0))
            ldblBVAL = CDbl(IIf(lobjList.SubItems(lintBVALColIndx).Text.Length > 0, lobjList.SubItems(lintBVALColIndx).Text.Trim, 0))
            lintSQTY = Integer.Parse(IIf(lobjList.SubItems(lintSQTYColIndx).Text.Length > 0, lobjList.SubItems(lintSQTYColIndx).Text.Trim, 0))
            ldblSVAL = CDbl(IIf(lobjList.SubItems(lintSVALColIndx).Text.Length > 0, lobjList.SubItems(lintSVALColIndx).Text.Trim, 0))
            lintCFQTY = Integer.Parse(IIf(lobjList.SubItems(lintCFQTYColIndx).Text.Length > 0, lobjList.SubItems(lintCFQTYColIndx).Text.Trim, 0))
            ' The carried-forward value is held as a Double, so any fractional part is kept.
            ldblCFVAL = CDbl(IIf(lobjList.SubItems(lintCFVALColIndx).Text.Length > 0, lobjList.SubItems(lintCFVALColIndx).Text.Trim, 0))
            lDblPL = CDbl(IIf(lobjList.SubItems(lintPLIndex).Text.Length > 0, lobjList.SubItems(lintPLIndex).Text.Trim, 0))
            ldblMTM = CDbl(IIf(lobjList.SubItems(lintMTMIndex).Text.Length > 0, lobjList.SubItems(lintMTMIndex).Text.Trim, 0))
            ldblMTMPL = CDbl(IIf(lobjList.SubItems(lintMTMPLIndex).Text.Length > 0, lobjList.SubItems(lintMTMPLIndex).Text.Trim, 0))

            lobjList = Nothing

            ' The last item is the totals row, so lintCnt is both its index and the number of data
            ' rows shown in the status bar. With 11 items, the totals sit at index 10 and the bar
            ' reads Tot. Recs.= 10.
            lintCnt = ctlInheritedList.Items.Count - 1
            ' This stays set on the remove path; only the add and new-record paths clear it again
            ' after writing.
            ctlInheritedList.LastItemToFreeze = ctlInheritedList.Items.Item(lintCnt)

            ' There are three modes: add to the passed totals, subtract from the stored totals, or
            ' add to the stored totals. For a row with buy qty 25 and a totals row showing 100,
            ' remove returns 75 and new-record writes 125.
            If pblnIsNewRec = False Then
                If pblnRemove = False Then
                    ' Here the base is whatever the caller passed, not the totals row. Calling
                    ' this for each row with totals starting at zero therefore rebuilds the totals
                    ' row from scratch.
                    lintTotalBQTY = lintTotalBQTY + lintBQTY
                    ldblTotalBVAL = ldblTotalBVAL + ldblBVAL
                    lintTotalSQTY = lintTotalSQTY + lintSQTY
                    ldblTotalSVAL = ldblTotalSVAL + ldblSVAL
                    lintTotalCFQTY = lintTotalCFQTY + lintCFQTY
                    ldblTotalCFVAL = ldblTotalCFVAL + ldblCFVAL
                    ldblTotalPL = ldblTotalPL + lDblPL
                    ldblTotalMTM = ldblTotalMTM + ldblMTM
                    ldblTotalMTMPL = ldblTotalMTMPL + ldblMTMPL

                    lobjTotalList = ctlInheritedList.Items.Item(lintCnt)
                    ' Numbers are turned into Text by default string conversion, so they appear
                    ' unformatted, in the current culture's number format.
                    lobjTotalList.SubItems(lintBQTYColIndx).Text = lintTotalBQTY
                    lobjTotalList.SubItems(lintBVALColIndx).Text = ldblTotalBVAL
                    lobjTotalList.SubItems(lintSQTYColIndx).Text = lintTotalSQTY
                    lobjTotalList.SubItems(lintSVALColIndx).Text = ldblTotalSVAL
                    lobjTotalList.SubItems(lintCFQTYColIndx).Text = lintTotalCFQTY
                    lobjTotalList.SubItems(lintCFVALColIndx).Text = ldblTotalCFVAL
                    lobjTotalList.SubItems(lintPLIndex).Text = ldblTotalPL
                    lobjTotalList.SubItems(lintMTMIndex).Text = ldblTotalMTM
                    lobjTotalList.SubItems(lintMTMPLIndex).Text = ldblTotalMTMPL

                    lobjTotalList = Nothing
                    ctlInheritedList.LastItemToFreeze = Nothing
                    Me.sbarTotal.Text = "Tot. Recs.= " & lintCnt

                    sbpNetMTM.Text = "Net MTM+PL =" & ldblTotalMTMPL

                    ' Resets the class-level per-row and total fields once the totals row and
                    ' status bar have been written.
                    ClearALLTotalVariables()
                Else
                    ' Remove mode starts from what the totals row currently shows and subtracts
                    ' this row. The result is handed back only through the ByRef arguments, and
                    ' the totals row and status bar are left as they were.
                    lobjTotalList = ctlInheritedList.Items.Item(lintCnt)
                    lintTotalBQTY = Integer.Parse(IIf(lobjTotalList.SubItems(lintBQTYColIndx).Text.Length > 0, lobjTotalList.SubItems(lintBQTYColIndx).Text.Trim, 0))
                    ldblTotalBVAL = CDbl(IIf(lobjTotalList.SubItems(lintBVALColIndx).Text.Length > 0, lobjTotalList.SubItems(lintBVALColIndx).Text.Trim, 0))
                    lintTotalSQTY = Integer.Parse(IIf(lobjTotalList.SubItems(lintSQTYColIndx).Text.Length > 0, lobjTotalList.SubItems(lintSQTYColIndx).Text.Trim, 0))
                    ldblTotalSVAL = CDbl(IIf(lobjTotalList.SubItems(lintSVALColIndx).Text.Length > 0, lobjTotalList.SubItems(lintSVALColIndx).Text.Trim, 0))
                    lintTotalCFQTY = Integer.Parse(IIf(lobjTotalList.SubItems(lintCFQTYColIndx).Text.Length > 0, lobjTotalList.SubItems(lintCFQTYColIndx).Text.Trim, 0))
                    ldblTotalCFVAL = CDbl(IIf(lobjTotalList.SubItems(lintCFVALColIndx).Text.Length > 0, lobjTotalList.SubItems(lintCFVALColIndx).Text.Trim, 0))
                    ldblTotalPL = CDbl(IIf(lobjTotalList.SubItems(lintPLIndex).Text.Length > 0, lobjTotalList.SubItems(lintPLIndex).Text.Trim, 0))
                    ldblTotalMTM = CDbl(IIf(lobjTotalList.SubItems(lintMTMIndex).Text.Length > 0, lobjTotalList.SubItems(lintMTMIndex).Text.Trim, 0))
                    ldblTotalMTMPL = CDbl(IIf(lobjTotalList.SubItems(lintMTMPLIndex).Text.Length > 0, lobjTotalList.SubItems(lintMTMPLIndex).Text.Trim, 0))
                    lobjTotalList = Nothing

                    lintTotalBQTY = lintTotalBQTY - lintBQTY
                    ldblTotalBVAL = ldblTotalBVAL - ldblBVAL
                    lintTotalSQTY = lintTotalSQTY - lintSQTY
                    ldblTotalSVAL = ldblTotalSVAL - ldblSVAL
                    lintTotalCFQTY = lintTotalCFQTY - lintCFQTY
                    ldblTotalCFVAL = ldblTotalCFVAL - ldblCFVAL
                    ldblTotalPL = ldblTotalPL - lDblPL
                    ldblTotalMTM = ldblTotalMTM - ldblMTM
                    ldblTotalMTMPL = ldblTotalMTMPL - ldblMTMPL
                End If
            Else
                ' New-record mode also starts from the stored totals, so the row is added once on
                ' top of what the totals row already shows.
                lobjTotalList = ctlInheritedList.Items.Item(lintCnt)
                lintTotalBQTY = Integer.Parse(IIf(lobjTotalList.SubItems(lintBQTYColIndx).Text.Length > 0, lobjTotalList.SubItems(lintBQTYColIndx).Text.Trim, 0))
                ldblTotalBVAL = CDbl(IIf(lobjTotalList.SubItems(lintBVALColIndx).Text.Length > 0, lobjTotalList.SubItems(lintBVALColIndx).Text.Trim, 0))
                lintTotalSQTY = Integer.Parse(IIf(lobjTotalList.SubItems(lintSQTYColIndx).Text.Length > 0, lobjTotalList.SubItems(lintSQTYColIndx).Text.Trim, 0))
                ldblTotalSVAL = CDbl(IIf(lobjTotalList.SubItems(lintSVALColIndx).Text.Length > 0, lobjTotalList.SubItems(lintSVALColIndx).Text.Trim, 0))
                lintTotalCFQTY = Integer.Parse(IIf(lobjTotalList.SubItems(lintCFQTYColIndx).Text.Length > 0, lobjTotalList.SubItems(lintCFQTYColIndx).Text.Trim, 0))
                ldblTotalCFVAL = CDbl(IIf(lobjTotalList.SubItems(lintCFVALColIndx).Text.Length > 0, lobjTotalList.SubItems(lintCFVALColIndx).Text.Trim, 0))
                ldblTotalPL = CDbl(IIf(lobjTotalList.SubItems(lintPLIndex).Text.Length > 0, lobjTotalList.SubItems(lintPLIndex).Text.Trim, 0))
                ldblTotalMTM = CDbl(IIf(lobjTotalList.SubItems(lintMTMIndex).Text.Length > 0, lobjTotalList.SubItems(lintMTMIndex).Text.Trim, 0))
                ldblTotalMTMPL = CDbl(IIf(lobjTotalList.SubItems(lintMTMPLIndex).Text.Length > 0, lobjTotalList.SubItems(lintMTMPLIndex).Text.Trim, 0))
                lobjTotalList = Nothing

                lintTotalBQTY = lintTotalBQTY + lintBQTY
                ldblTotalBVAL = ldblTotalBVAL + ldblBVAL
                lintTotalSQTY = lintTotalSQTY + lintSQTY
                ldblTotalSVAL = ldblTotalSVAL + ldblSVAL
                lintTotalCFQTY = lintTotalCFQTY + lintCFQTY
                ldblTotalCFVAL = ldblTotalCFVAL + ldblCFVAL
                ldblTotalPL = ldblTotalPL + lDblPL
                ldblTotalMTM = ldblTotalMTM + ldblMTM
                ldblTotalMTMPL = ldblTotalMTMPL + ldblMTMPL

                lobjTotalList = ctlInheritedList.Items.Item(lintCnt)
                lobjTotalList.SubItems(lintBQTYColIndx).Text = lintTotalBQTY
                lobjTotalList.SubItems(lintBVALColIndx).Text = ldblTotalBVAL
                lobjTotalList.SubItems(lintSQTYColIndx).Text = lintTotalSQTY
                lobjTotalList.SubItems(lintSVALColIndx).Text = ldblTotalSVAL
                lobjTotalList.SubItems(lintCFQTYColIndx).Text = lintTotalCFQTY
                lobjTotalList.SubItems(lintCFVALColIndx).Text = ldblTotalCFVAL
                lobjTotalList.SubItems(lintPLIndex).Text = ldblTotalPL
                lobjTotalList.SubItems(lintMTMIndex).Text = ldblTotalMTM
                lobjTotalList.SubItems(lintMTMPLIndex).Text = ldblTotalMTMPL
                lobjTotalList = Nothing

                ctlInheritedList.LastItemToFreeze = Nothing
                Me.sbarTotal.Text = "Tot. Recs.= " & lintCnt
                sbpNetMTM.Text = "Net MTM+PL =" & ldblTotalMTMPL

                ClearALLTotalVariables()
            End If
        Catch ex As Exception
            ' Errors are traced and swallowed, so the caller gets no signal, and any totals
            ' changed before the failure stay changed.
            Trace.WriteLine("Error in NetPos calculatetotals " & ex.Message)
            Trace.WriteLine("Error in NetPos calculatetotals " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Assigning Nothing sets each field to its type's default value, which is zero for numeric
    ''' fields.
    ''' </summary>
    Private Sub ClearALLTotalVariables()
        lintTotalBQTY = Nothing
        ldblTotalBVAL = Nothing
        lintTotalSQTY = Nothing
        ldblTotalSVAL = Nothing
        lintTotalCFQTY = Nothing
        ldblTotalCFVAL = Nothing
        ldblTotalPL = Nothing
        ldblTotalMTM = Nothing
        ldblTotalMTMPL = Nothing

        lintBQTY = Nothing
        ldblBVAL = Nothing
        lintSQTY = Nothing
        ldblSVAL = Nothing
        lintCFQTY = Nothing
        ldblCFVAL = Nothing
        lDblPL = Nothing
        ldblMTM = Nothing
        ldblMTMPL = Nothing
    End Sub

    Private Sub Initialize_customComponent()
        ' CalculateTotals writes the net MTM+PL text into sbpNetMTM, but the panel shows only
        ' after it is added to the strip here.
        Me.sbarStatusStrip.Items.Add(sbpNetMTM)
    End Sub

    Private Sub frmListNetPosition_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Builds a StackTrace of the current call to tell whether this event was raised from
        ' within frmMasters.pnlNet_Resize.
        Dim lValue As New StackTrace
        ' Visibility changes raised during that resize are ignored, so resizing neither starts nor
        ' stops the CMP thread.
        If lValue.ToString.IndexOf("frmMasters.pnlNet_Resize(Object sender, EventArgs e)") < 0 Then
            ' Starts the asynchronous CMP work when the form is visible and no CMP thread is
            ' running. The Else branch sets the stop flag both when the form is hidden and when it
            ' is visible with the thread already running.
            If Me.Visible = True AndAlso (mobjCMPThread Is Nothing OrElse mobjCMPThread.ThreadState <> System.Threading.ThreadState.Running) Then
                InitializeCMP_AsynchOperation()
            Else
                mblnStopThread = True
            End If
        End If
    End Sub
End Class
