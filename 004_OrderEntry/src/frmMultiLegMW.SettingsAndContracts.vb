' Partial form code for a multi-leg market watch grid. It answers price and LTP queries from other
' screens by reading cells of the grid, switches the grid's fill style, saves the column layout
' either to a server or through a local controller, and opens detail windows for securities and
' contracts. Price lookups turn a side, an exchange prefix and a leg into a column header name,
' resolve that name to a column index, pick a row (the current row or one found by key) and return
' the cell text, or "0" when the column or row is missing. Saving reads the grid's current column
' array, so it records the order, widths and sorting in effect at that moment. All detail windows
' share one global slot, gfrmDetailsSecurityContract, so opening any of them reuses or replaces
' whichever detail window is already in it.
Option Explicit On

Imports SqlClient
Imports SqlConnection
Imports System.Convert
Imports System.Math
Imports LDB
Imports LDB.LocalMarketWatch
Imports System.ComponentModel
Imports GUI.frmMarketPicture
Imports CommonDialog
Imports Constant.ApplicationConstants
Imports System.Collections
Imports MultiLegMW
Imports RecordSplitter
Imports GUI

Partial Public Class frmMultiLegMW
    Inherits GUI.cmpForm
    Implements IBaseForm
    Implements GUI.IBaseForm

#Region " Windows Form Designer generated code "

#End Region

#Region "Varibales"

    ''Tracks the cell which is selected on the grid

    ''Total Columns on the grid
    ''Record Helper class used to process all the response messages from web server

#End Region

#Region "IBaseFormMembers"

    ''' <summary>
    ''' Returns the buy or sell price text for the selected row. The header is built in up to three
    ''' layers: the side's column name, an optional exchange prefix joined with no separator, and a
    ''' leg name joined with a dot. Any pstrType other than exactly "BUY", including "buy", selects
    ''' the sell column. The row is the grid's current row.
    ''' </summary>
    Public Function GetPrice(ByVal pstrType As String, ByVal pstrExchangeString As String, Optional ByVal pstrKey As String = "") As String Implements GUI.IBaseForm.GetPrice
        Dim intColumnIndex As Integer
        Dim intRowIndex As Integer
        Dim strHeaderName As String

        If pstrExchangeString.Trim = "" Then

            If pstrType = "BUY" Then
                strHeaderName = gstrBuyPriceColNm
            Else
                strHeaderName = gstrSellPriceColNm
            End If

        Else
            If pstrType = "BUY" Then
                strHeaderName = pstrExchangeString & gstrBuyPriceColNm
            Else
                strHeaderName = pstrExchangeString & gstrSellPriceColNm
            End If
        End If
        ' The leg prefix comes from the LegID of the column that is current in the grid, so the
        ' same call returns a different leg's price depending on which column the user is on.
        ' Example: with exchange prefix "E" and leg name "Near", a BUY query looks for "Near.E"
        ' followed by the buy column name. A Nothing or blank leg name leaves the header
        ' unprefixed.
        If (mobjMarketWatchHelper.LegNames IsNot Nothing) AndAlso (mobjMarketWatchHelper.LegNames.Count > 0) AndAlso (mobjMarketWatchHelper.LegNames.Item(ctlMarketWatchControl.GetCurrentColumnInfo.LegID) IsNot Nothing) AndAlso (mobjMarketWatchHelper.LegNames.Item(ctlMarketWatchControl.GetCurrentColumnInfo.LegID).ToString.Trim.Length > 0) Then
            strHeaderName = mobjMarketWatchHelper.LegNames.Item(ctlMarketWatchControl.GetCurrentColumnInfo.LegID) & "." & strHeaderName
        End If
        ' A result of -1 from the name lookup or from CurRow means no matching column or no
        ' selected row, and either case returns the text "0" rather than an empty string.
        intColumnIndex = ctlMarketWatchControl.GetColumnIndexFromName(strHeaderName)
        If intColumnIndex = -1 Then Return "0"
        intRowIndex = ctlMarketWatchControl.CurRow
        If intRowIndex = -1 Then Return "0"
        Return ctlMarketWatchControl.GetCellData(intRowIndex, intColumnIndex)


    End Function

    ''' <summary>
    ''' Uses the same header building and lookup as GetPrice, with "LTP" as the base name. With
    ''' exchange prefix "E" and leg name "Near", the column searched is "Near.ELTP". With a blank
    ''' prefix and no leg name, it is plain "LTP".
    ''' </summary>
    Public Function GetLTP(ByVal pstrExchangeString As String, Optional ByVal pstrKey As String = "") As String Implements GUI.IBaseForm.GetLTP
        Dim intColumnIndex As Integer
        Dim intRowIndex As Integer
        Dim strHeaderName As String = "LTP"

        If pstrExchangeString.Trim <> "" Then
            strHeaderName = pstrExchangeString & strHeaderName
        End If
        If (mobjMarketWatchHelper.LegNames IsNot Nothing) AndAlso (mobjMarketWatchHelper.LegNames.Count > 0) AndAlso (mobjMarketWatchHelper.LegNames.Item(ctlMarketWatchControl.GetCurrentColumnInfo.LegID) IsNot Nothing) AndAlso (mobjMarketWatchHelper.LegNames.Item(ctlMarketWatchControl.GetCurrentColumnInfo.LegID).ToString.Trim.Length > 0) Then
            strHeaderName = mobjMarketWatchHelper.LegNames.Item(ctlMarketWatchControl.GetCurrentColumnInfo.LegID) & "." & strHeaderName
        End If
        intColumnIndex = ctlMarketWatchControl.GetColumnIndexFromName(strHeaderName)
        If intColumnIndex = -1 Then Return "0"
        intRowIndex = ctlMarketWatchControl.CurRow
        If intRowIndex = -1 Then Return "0"
        Return ctlMarketWatchControl.GetCellData(intRowIndex, intColumnIndex)

    End Function

    ''' <summary>
    ''' In this arbitrage variant the leg is chosen by pstrLegId instead of by the current column,
    ''' and no exchange prefix is applied. Convert.ToString turns a Nothing leg name into an empty
    ''' string, so a leg without a name looks up the bare buy or sell column.
    ''' </summary>
    Public Function GetArbitragPrice(ByVal pstrType As String, ByVal pstrLegId As String, Optional ByVal pstrFindRowForKey As String = "") As String Implements GUI.IBaseForm.GetArbitragPrice
        Dim intColumnIndex As Integer
        Dim intRowIndex As Integer
        Dim strHeaderName As String
        If pstrType = "BUY" Then
            strHeaderName = gstrBuyPriceColNm
        Else
            strHeaderName = gstrSellPriceColNm
        End If
        If Convert.ToString(mobjMarketWatchHelper.LegNames.Item(pstrLegId)).Trim <> "" Then
            strHeaderName = mobjMarketWatchHelper.LegNames.Item(pstrLegId) & "." & strHeaderName
        End If
        ' The column index is resolved through the helper's market watch control, while the row
        ' and cell are read from ctlMarketWatchControl. The index therefore only matches the cell
        ' read when both refer to the same column layout.
        intColumnIndex = mobjMarketWatchHelper.getMarketWatchControl.GetColumnIndexFromName(strHeaderName)
        If intColumnIndex = -1 Then Return "0"
        ' With a key, the row is the position GetRowPositionOfKey returns for it, called with a
        ' second argument of 1. Without a key, the current row is used. Either way, -1 returns
        ' "0".
        If pstrFindRowForKey = "" Then
            intRowIndex = ctlMarketWatchControl.CurRow
        Else
            intRowIndex = ctlMarketWatchControl.GetRowPositionOfKey(pstrFindRowForKey, 1)
        End If
        If intRowIndex = -1 Then Return "0"
        Return ctlMarketWatchControl.GetCellData(intRowIndex, intColumnIndex)
    End Function

    ''' <summary>
    ''' LTP counterpart of GetArbitragPrice. Here the whole lookup runs inside a Try. A missing
    ''' column or row still returns "0", but any exception raised along the way is discarded and the
    ''' method returns an empty string. Callers can therefore receive "0", "", or cell text.
    ''' </summary>
    Public Function GetArbitragLTP(ByVal pstrLegId As String, Optional ByVal pstrFindRowForKey As String = "") As String Implements GUI.IBaseForm.GetArbitragLTP
        Try

            Dim intColumnIndex As Integer
            Dim intRowIndex As Integer
            Dim strHeaderName As String
            strHeaderName = "LTP"
            If Convert.ToString(mobjMarketWatchHelper.LegNames.Item(pstrLegId)).Trim <> "" Then
                strHeaderName = mobjMarketWatchHelper.LegNames.Item(pstrLegId) & "." & strHeaderName
            End If
            intColumnIndex = mobjMarketWatchHelper.getMarketWatchControl.GetColumnIndexFromName(strHeaderName)
            If intColumnIndex = -1 Then Return "0"
            If pstrFindRowForKey = "" Then
                intRowIndex = ctlMarketWatchControl.CurRow
            Else
                intRowIndex = ctlMarketWatchControl.GetRowPositionOfKey(pstrFindRowForKey, 1)
            End If
            If intRowIndex = -1 Then Return "0"
            Return ctlMarketWatchControl.GetCellData(intRowIndex, intColumnIndex)
        Catch ex As Exception
        End Try
        Return ""
    End Function

#End Region

#Region "Control Properties"


    ''' <summary>
    ''' The rect and font fill-style items behave as a radio pair. This item flips and the other is
    ''' set to its opposite, so exactly one stays checked after a click. FillData(False) then
    ''' redraws the grid so the new FillStyle takes effect.
    ''' </summary>
    Private Sub mntRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntRect.Click

        mntRect.Checked = Not mntRect.Checked
        mntFont.Checked = Not mntRect.Checked

        If mntRect.Checked = True Then
            ctlMarketWatchControl.FillStyle = Constant.GridConstants.FillStyleBorder.Rectangle
        Else
            ctlMarketWatchControl.FillStyle = Constant.GridConstants.FillStyleBorder.FontColor
        End If

        ctlMarketWatchControl.FillData(False)

    End Sub


#End Region

#Region "Save Screen Properties"
    Private Sub mntSaveScreenSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntSaveScreenSettings.Click
        ' The reordered flag is cleared only when the save returns. A server rejection throws from
        ' the call below, its message is shown and the flag stays set.
        Try
            SaveScreenSettings(False, True)
            mblnHasColumnReOrdered = False
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.icnCancel)
        End Try
    End Sub

    ''' <summary>
    ''' Persists the grid's column layout. Local or temporary market watches go through
    ''' SaveScreenSettingsLocal. Otherwise the layout is posted as parallel name and value lists
    ''' that become String arrays for GetDataFromServer. On a server failure, pblnSuppressMessage
    ''' True shows the server's message and returns normally, while False throws; the click handler
    ''' relies on that throw.
    ''' </summary>
    Private Sub SaveScreenSettings(Optional ByVal pblnSuppressMessage As Boolean = False, Optional ByVal pblnShowMessage As Boolean = True)

        If gblnMarketWatchLocal OrElse Me.IsTemporaryMarketWatch Then
            SaveScreenSettingsLocal(pblnSuppressMessage, pblnShowMessage)
            Return
        Else
            Dim marketWatchFields As MWColumn()
            Dim colParameters As New ArrayList
            Dim colValues As New ArrayList
            marketWatchFields = ctlMarketWatchControl.MW_Columns_Array

            Dim strResponse As String
            Dim strUrl As String

            strUrl = Constants.MarketwatchConstants.URL_EDIT_ARBITRAGE_MARKET_WATCH

            ' Header pairs come first: the market watch id, the sort type converted to its integer
            ' value, the sort frequency and the row state.
            colParameters.Add("MWID")
            colValues.Add(MarketWatchId.ToString)
            colParameters.Add("MWSortType")
            colValues.Add(CType(mobjMarketWatchHelper.SortType, Integer).ToString)
            colParameters.Add("MWSortFrequency")
            colValues.Add(mobjMarketWatchHelper.SortFrequency.ToString)
            colParameters.Add("MWROWSTATE")
            colValues.Add(mobjMarketWatchHelper.ROWSTATE.ToString)

            ' The count is followed by one group of six pairs per column, with the column index as
            ' the suffix. Example: three columns give numberofmarketwatchfields=3 and groups such
            ' as MWFID0, MWFID1 and MWFID2, each with its own sort sequence, sort order, position,
            ' width and row state.
            colParameters.Add("numberofmarketwatchfields")
            colValues.Add(marketWatchFields.Length.ToString)

            Dim intctr As Short
            For intctr = 0 To CType(marketWatchFields.Length - 1, Int16)
                colParameters.Add("MWFID" & intctr)
                colValues.Add(marketWatchFields(intctr).ID.ToString)

                colParameters.Add("MWFSortSequence" & intctr)
                colValues.Add(marketWatchFields(intctr).SortSequence.ToString)

                colParameters.Add("MWFSortOrder" & intctr)
                colValues.Add(CType(marketWatchFields(intctr).SortDirection, Integer).ToString)

                ' The position sent is the loop index itself, so each column is saved at its
                ' current slot in MW_Columns_Array.
                colParameters.Add("MWFPosition" & intctr)
                colValues.Add(intctr.ToString)

                ' MWFFIELD3 carries the column width.
                colParameters.Add("MWFFIELD3" & intctr)
                colValues.Add(marketWatchFields(intctr).Width.ToString)


                colParameters.Add("MWFROWSTATE" & intctr)
                colValues.Add(marketWatchFields(intctr).RowState.ToString)

            Next

            ' Two empty name/value pairs are appended after the column groups, so both lists grow
            ' by two entries and stay the same length.
            colParameters.Add("")
            colValues.Add("")
            colParameters.Add("")
            colValues.Add("")

            ' The reply goes through RecordHelper. Field (0,0) is a status where 0 means success,
            ' and field (0,1) holds the message text. CType throws if the status text is not
            ' numeric, and that exception reaches the caller just as a server rejection would.
            strResponse = GetDataFromServer(strUrl, CType(colParameters.ToArray(GetType(System.String)), String()), CType(colValues.ToArray(GetType(System.String)), String()), False, Nothing, False, "")

            mobjRecordHelper = New RecordHelper(strResponse)
            If CType(mobjRecordHelper.getField(0, 0), Integer) <> 0 Then
                If pblnSuppressMessage = True Then
                    MyMessage.Show(mobjRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.icnCancel)
                Else
                    Throw New Exception("EditArbitrageMarketWatchTokens  : " & mobjRecordHelper.getField(0, 1))
                End If
            Else

                ' On success, the save response becomes the helper's record set. Market watch data
                ' and the grid header are then rebuilt in that order. The column-set message goes
                ' out only when gblnUseConsizedMWMsg is on.
                MyMessage.Show("Screen Settings in MarketWatch Saved", gstrMyTitle, Me.Text, CustomDialogIcons.icnInformation)
                mobjMarketWatchHelper.RecordHelper = mobjRecordHelper

                mobjMarketWatchHelper.FillMarketWatchData()

                ctlMarketWatchControl.FillHeader()

                If gblnUseConsizedMWMsg Then SendSetColumnsMsg(Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' For the local save, width, position, sort sequence and sort direction are copied from each
    ''' grid column into the controller's selected-field entry with the same ID. Grid columns whose
    ''' ID the controller does not contain are skipped. Position is again the array index. The
    ''' confirmation appears only when SaveMarketWatchSelectedFields returns True and
    ''' pblnShowMessage is set, and a False return shows nothing.
    ''' </summary>
    Private Sub SaveScreenSettingsLocal(Optional ByVal pblnSuppressMessage As Boolean = False, Optional ByVal pblnShowMessage As Boolean = True)

        Dim marketWatchFields As MWColumn()
        marketWatchFields = ctlMarketWatchControl.MW_Columns_Array
        Dim i As Short
        For i = 0 To CType(marketWatchFields.Length - 1, Int16)
            If Me.mobjMarketWatchController.MarketWatchSelectedFields.Contains(marketWatchFields(i).ID) Then
                Me.mobjMarketWatchController.MarketWatchSelectedFields.MarketWatchField(marketWatchFields(i).ID).Width = marketWatchFields(i).Width
                Me.mobjMarketWatchController.MarketWatchSelectedFields.MarketWatchField(marketWatchFields(i).ID).Position = i
                Me.mobjMarketWatchController.MarketWatchSelectedFields.MarketWatchField(marketWatchFields(i).ID).SortSequence = marketWatchFields(i).SortSequence
                Me.mobjMarketWatchController.MarketWatchSelectedFields.MarketWatchField(marketWatchFields(i).ID).SortOrder = marketWatchFields(i).SortDirection
            End If
        Next


        If mobjMarketWatchController.SaveMarketWatchSelectedFields Then
            If pblnShowMessage Then CommonDialog.MyMessage.Show("Screen Settings Successfully Saved.", modMDI.gstrMyTitle, "Screen Settings", CustomDialogIcons.icnInformation)
        End If
    End Sub

#End Region

#Region "Other Properties"

    ''' <summary>
    ''' Passes focus straight to the grid, so keyboard input after the form receives focus goes to
    ''' the grid.
    ''' </summary>
    Private Sub frmMultiLegMW_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ctlMarketWatchControl.Focus()
    End Sub

    ''' <summary>
    ''' Runs each time the form becomes active. It clears the global MBP-active flag and active
    ''' popup name, sets gfrmActiveMarketWatch to this form and focuses the grid. It then replays
    ''' the grid click handler on the remembered cell.
    ''' </summary>
    Private Sub frmMultiLegMW_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The remembered column is clamped to the column count. Example: with mintSelectedCol 12
        ' and mintNumberOfColumns 10, the replayed click goes to column 10.
        If mintSelectedCol > mintNumberOfColumns Then
            mintSelectedCol = mintNumberOfColumns
        End If

        gblnIsMBPActive = False
        gstrActivePopupWin = ""
        gfrmActiveMarketWatch = Me
        ctlMarketWatchControl.Focus()

        ' A remembered row below 0 or a column of 0 counts as no selection. In that case, row 0
        ' and column 1 are clicked, but only when the grid has at least one row and one column.
        If mintSelectedRow >= 0 And mintSelectedCol > 0 Then
            ctlMarketWatchControl_GridItemClicked(mintSelectedRow, mintSelectedCol)
        ElseIf ctlMarketWatchControl.MaxRow > 0 And ctlMarketWatchControl.MaxCol > 0 Then
            ctlMarketWatchControl_GridItemClicked(0, 1)
        End If


    End Sub

    ''' <summary>
    ''' Mirrors mntRect_Click. It toggles the font item, sets the rect item to the opposite, then
    ''' redraws with the matching FillStyle.
    ''' </summary>
    Private Sub mntFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntFont.Click

        mntFont.Checked = Not mntFont.Checked
        mntRect.Checked = Not mntFont.Checked

        If mntFont.Checked = True Then
            ctlMarketWatchControl.FillStyle = Constant.GridConstants.FillStyleBorder.FontColor
        Else
            ctlMarketWatchControl.FillStyle = Constant.GridConstants.FillStyleBorder.Rectangle
        End If

        ctlMarketWatchControl.FillData(False)

    End Sub

    Private Sub mntRefreshColorSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntRefreshColorSettings.Click
        RefreshColorSettings()
    End Sub

    ''' <summary>
    ''' Reloads the user's colors, then repaints with FillData(True) while holding a lock on this
    ''' form instance. The repaint therefore cannot overlap other code that locks on the same form.
    ''' Any exception from the repaint is discarded.
    ''' </summary>
    Public Sub RefreshColorSettings()
        LoadUserSelectedColors()
        SyncLock Me
            Try
                ctlMarketWatchControl.FillData(True)
            Catch ex As Exception
            End Try
        End SyncLock

    End Sub


#End Region

#Region "Security And Contract Details"

    ''' <summary>
    ''' Detail windows share the single global gfrmDetailsSecurityContract. If the slot holds a live
    ''' window whose Name is "frmSecurity", that window is reloaded, shown and activated, and
    ''' nothing new is created. Any other window in the slot is closed and replaced by a new
    ''' Search.frmSecurity.
    ''' </summary>
    Public Sub ShowSecurityDetails(ByVal pstrSymbol As String, ByVal pstrSeries As String, ByVal pstrExchange As String)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmSecurity" Then
                CType(gfrmDetailsSecurityContract, Search.frmSecurity).ShowSecurityDetails(pstrSymbol, pstrSeries, pstrExchange)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmSecurity
        ' When gblnMDIChild is set and SetMultiFrmOnwer is Nothing, the new window shares this
        ' form's MDI parent. Otherwise it is placed under gfrmMDIMain.
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        ' The window is shown before its details are loaded. An exception from Show is discarded,
        ' and loading still runs on the new instance.
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmSecurity).ShowSecurityDetails(pstrSymbol, pstrSeries, pstrExchange)
    End Sub

    ''' <summary>
    ''' Follows the same reuse-or-replace sequence, keyed on Name "frmContract". Symbol, instrument,
    ''' expiry, option type and token are passed unchanged to the window's ShowContracts, both on
    ''' reuse and after creation.
    ''' </summary>
    Public Sub ShowContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContract" Then
                CType(gfrmDetailsSecurityContract, Search.frmContract).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContract
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContract).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Matches ShowContracts except for the form type and the Name it checks. Because every detail
    ''' method uses the same slot, a call here closes any open detail window of a different type.
    ''' </summary>
    Public Sub ShowBSEContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractBSE" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractBSE).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractBSE
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractBSE).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Follows the same sequence for another contract form type. The match is an exact comparison
    ''' of Name, so a window of any other type in the slot is closed first.
    ''' </summary>
    Public Sub ShowNseCurrencyContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractNseCurrency" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractNseCurrency).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractNseCurrency
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractNseCurrency).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Follows the same sequence, and also sets the new window's title. The title is the exchange
    ''' string that gobjUtilityEMS returns for the exchange id of Constants.General.EX_USE, followed
    ''' by " Currency Contract ".
    ''' </summary>
    Public Sub ShowBSECurrencyContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractBSECurrency" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractBSECurrency).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractBSECurrency
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            ' The title is set only when a new window is created, so a reused window keeps its
            ' existing title. Because it is set inside the Try, a failure here also skips Show,
            ' but the details are still loaded below.
            gfrmDetailsSecurityContract.Text = gobjUtilityEMS.GetExchangeString(gobjUtilityEMS.GetExchangeId(Constants.General.EX_USE)) & " Currency Contract "
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractBSECurrency).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Follows the same reuse-or-replace sequence for its own contract form type, with parenting
    ''' and load order identical to ShowContracts.
    ''' </summary>
    Public Sub ShowNCDEXContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractNCDEX" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractNCDEX).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractNCDEX
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractNCDEX).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Follows the same sequence for its own contract form type. A live window of this type is
    ''' refreshed in place; anything else in the slot is closed.
    ''' </summary>
    Public Sub ShowNMCEContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractNMCE" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractNMCE).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractNMCE
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractNMCE).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Follows the same sequence for its own contract form type. The window is created, parented,
    ''' shown and then loaded with the five contract arguments.
    ''' </summary>
    Public Sub ShowMCXContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractMCX" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractMCX).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractMCX
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractMCX).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

    ''' <summary>
    ''' Follows the same sequence for its own contract form type. It is the last of the detail
    ''' methods that share gfrmDetailsSecurityContract, so only one detail window from all of them
    ''' is open at a time.
    ''' </summary>
    Public Sub ShowMCXCurrencyContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        If gfrmDetailsSecurityContract IsNot Nothing Then
            If Not gfrmDetailsSecurityContract.IsDisposed AndAlso gfrmDetailsSecurityContract.Name = "frmContractMCXCurrency" Then
                CType(gfrmDetailsSecurityContract, Search.frmContractMCXCurrency).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
                gfrmDetailsSecurityContract.Show()
                gfrmDetailsSecurityContract.Activate()
                Return
            End If
            gfrmDetailsSecurityContract.Close()
        End If
        gfrmDetailsSecurityContract = New Search.frmContractMCXCurrency
        If gblnMDIChild AndAlso SetMultiFrmOnwer Is Nothing Then
            gfrmDetailsSecurityContract.MdiParent = Me.MdiParent
        Else
            gfrmDetailsSecurityContract.MdiParent = gfrmMDIMain
        End If
        Try
            gfrmDetailsSecurityContract.Show()
        Catch ex As Exception
        End Try
        CType(gfrmDetailsSecurityContract, Search.frmContractMCXCurrency).ShowContracts(pstrSymbol, pstrInstrument, pstrExpiryDate, pstrOptionType, plngToken)
    End Sub

#End Region


End Class
