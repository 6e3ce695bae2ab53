' Shows the exchange's auction list in a market-watch grid and keeps it current from broadcast
' messages. On load it fetches the list from the server, builds the grid's column, row and cell
' arrays from the reply and applies any saved colors. It then sends an open-auction message over
' the active transport, and closing the form sends the matching close-auction message. Incoming
' messages go through MessageArrived: those starting with "80" update one row in place once the
' initial load has run, while all others rebuild the whole grid. Double-clicking a row or pressing
' F2 opens a fresh modify form for the selected auction.
Imports SqlLite = System.Data.Sqlite
Imports SQLite.NET
Imports GUI
Imports Utilities.MiscellaneousC
Imports RecordSplitter
Imports CommonDialog
Imports Constant
Imports System.IO


Partial Public Class frmNSEAuctionMarketWatch
    ''' <summary>
    ''' Set once the initial load attempt finishes, whether it succeeded or failed; until then "80"
    ''' update messages are dropped.
    ''' </summary>
    Private mblnLoaded As Boolean
    ''' <summary>
    ''' Auction id taken from the grid's current key on double-click or F2, then handed to the
    ''' modify form.
    ''' </summary>
    Private mintAuctionId As Integer

#Region "Public Enums"
    ''' <summary>
    ''' Grid column indices; Market (2) is the column UpdateCustomControl compares to find the row
    ''' to refresh.
    ''' </summary>
    Private Enum NSEAuctionMarketWatch
        'Market Watch Column Names
        MessageIdentifier = 0 'For Adding the row
        Exchange = 1
        Market = 2
        Token = 3
        NSEToken = 4
        BSEToken = 5
        AuctionNumber = 6
        SETTLEMENTNUMBER = 7
        NOTICENUMBER = 8
        CUTOFFRATE = 9
        HAWALARATE = 10
        CLOSINGRATE = 11
        CLOSEOUTRATE = 12
        FLOORPRICE = 13
        SETTLEMENTPERIOD = 14
        BOARDLOT = 15
        TICK = 16
        BROKER = 17
        CLIENT = 18
        BUYSELLINDICATOR = 19
        AUCTIONDATE = 20
        PRICE = 21
        TOTALBUYQUANTITY = 22
        BESTBUYPRICE = 23
        TOTALSELLQUANTITY = 24
        BESTSELLPRICE = 25
        QUANTITY = 26
        AUCTIONSTATUS = 27
        ACTIONCODE = 28

    End Enum
#End Region

    Private Sub frmNSEAuctionMarketWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strArr() As String
        Dim strArrValue() As String

        ' ReDim takes the upper bound, so both arrays get five slots; slot 0 always holds the
        ' exchange, slot 1 is filled only for HTTP connections, and the rest stay Nothing.
        ReDim strArr(4)
        ReDim strArrValue(4)

        strArr(0) = Constants.SearchConstants.PARAMEXCHANGE
        strArrValue(0) = Constants.General.EX_NSE_VALUE

        If gblnConnectOnHTTP Then
            strArr(1) = "MODE"
            strArrValue(1) = "PROXY"
        End If

        Dim oRecordHelper As RecordHelper
        Dim strResult As String

        Try
            ' The wait cursor is reset in the Finally block on every path, including after the
            ' error message box.
            Me.Cursor = Cursors.WaitCursor
            strResult = GetDataFromServer(Constants.OrderConstants.URL_LIST_AUCTION, strArr, strArrValue)
            oRecordHelper = New RecordHelper(strResult)
            ' Field 0 of record 0 is a status: a value above zero means the server returned an
            ' error whose text is in field 1; otherwise the reply holds the grid data and is used
            ' to build the grid.
            If Convert.ToInt16(oRecordHelper.getField(0, 0)) > 0 Then
                Me.Cursor = Cursors.Default
                MyMessage.Show(oRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.MY_ICONSTOP)
            Else
                Me.FillCustomControl("~" + strResult)
            End If
            ' The subscription is opened even when the server reported an error, so later pushed
            ' messages can still fill the grid.
            mblnLoaded = True
            OpenAuction()
        Catch ex As Exception
            Trace.WriteLine("frmListAuction GetDataByCallingServlet Exception" + ex.Message)
            ExceptionHandler(Me.Text, "frmNSEAuctionMarketWatch_Load", ex)
            ' If the exception came before the flag was set, the flag and subscription are set
            ' here instead, so OpenAuction is attempted once whichever path is taken.
            If Not mblnLoaded Then
                mblnLoaded = True
                OpenAuction()
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Record 1 carries the last row index (field 2) and last column index (field 3); records 2, 3
    ''' and 4 give each column's name, type and width, and data rows start at record 6. Returns True
    ''' once the grid is shown, False if any parse or display step throws.
    ''' </summary>
    Public Function FillCustomControl(ByVal pstrMsg As String) As Boolean
        Try
            Dim intRow As Integer
            Dim dataArr()() As MultiLegMW.MWData
            Dim columnArr() As MultiLegMW.MWColumn
            Dim rowArr() As MultiLegMW.MWRow
            Try


                Dim objRecordHelper As RecordHelper
                Dim intC, intR As Integer
                Dim intEndCol As Integer
                objRecordHelper = New RecordHelper(pstrMsg)
                ' Both values are upper bounds, not sizes: with field 3 = "27" and field 2 = "3"
                ' the grid gets 28 columns and 4 rows, read from records 6 to 9. A non-numeric or
                ' out-of-range field makes Convert.ToInt16 throw, which returns False.
                intEndCol = Convert.ToInt16(objRecordHelper.getField(1, 3))
                intRow = Convert.ToInt16(objRecordHelper.getField(1, 2))
                'Initing the jagged data array
                ReDim dataArr(intRow)
                'Initing the Column Array
                ReDim columnArr(intEndCol)
                'Initing the Row Array
                ReDim rowArr(intRow)

                'filling the Column Array
                For intC = 0 To intEndCol
                    columnArr(intC) = New MultiLegMW.MWColumn()
                    columnArr(intC).Name = objRecordHelper.getField(2, intC)
                    ' Positions are 1-based while the array index is 0-based.
                    columnArr(intC).Position = intC + 1
                    columnArr(intC).SetType(objRecordHelper.getField(3, intC))
                    columnArr(intC).Width = Convert.ToInt16(objRecordHelper.getField(4, intC))
                Next

                For intR = 0 To intRow
                    rowArr(intR) = New MultiLegMW.MWRow()
                    ReDim dataArr(intR)(intEndCol)
                    For intC = 0 To intEndCol
                        ' Only number and indexed columns keep their declared type for cell data;
                        ' every other column type is stored as a string.
                        If (columnArr(intC).Type = GridConstants.DataType.TYPE_NUMBER OrElse columnArr(intC).Type = GridConstants.DataType.TYPE_INDEXED) Then
                            dataArr(intR)(intC) = New MultiLegMW.MWData(objRecordHelper.getField(intR + 6, intC), columnArr(intC).Type)
                        Else
                            dataArr(intR)(intC) = New MultiLegMW.MWData(objRecordHelper.getField(intR + 6, intC), GridConstants.DataType.TYPE_STRING)
                        End If
                    Next
                Next
                ' The three arrays replace the control's previous contents whole, so a full
                ' message discards any earlier rows.
                ctlNSEAuctionMarketWatch.MW_Columns_Array = columnArr
                ctlNSEAuctionMarketWatch.MWData_2D_Array = dataArr
                ctlNSEAuctionMarketWatch.MW_Rows_Array = rowArr

                ' Colors are applied before ShowMW so the first display already uses the saved
                ' scheme.
                Me.LoadUserSelectedColors()

                'Calling Show MW to display
                ctlNSEAuctionMarketWatch.ShowMW()

                Return True
            Catch ex As Exception
                ExceptionHandler(Me.Text, "FillCustomControl", ex)
                Return False
            End Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Only the first line of the user's color file is read; a missing file or blank first line
    ''' leaves the control's current colors untouched. Parse errors are reported through
    ''' ExceptionHandler, file-open or read errors are caught silently by the outer block, and the
    ''' reader is closed in every case, including the early exits.
    ''' </summary>
    Sub LoadUserSelectedColors()
        Dim objReadColors As MultiLegMW.clsReadColors
        Dim strLine As String

        Dim objStreamReader As IO.StreamReader = Nothing

        Try
            If IO.File.Exists(gstruserMWColorFile) = False Then
                Exit Sub
            End If
            objStreamReader = New IO.StreamReader(gstruserMWColorFile)

            strLine = objStreamReader.ReadLine
            If strLine Is Nothing OrElse strLine.Trim = "" Then
                Exit Sub
            End If

            Try
                objReadColors = New MultiLegMW.clsReadColors(strLine)

                ctlNSEAuctionMarketWatch.RowSelectBGColor = objReadColors.RowSelectBGColor
                ctlNSEAuctionMarketWatch.GridBGColor = objReadColors.GridBGColor
                ctlNSEAuctionMarketWatch.GridFGColor = objReadColors.GridFGColor
                ctlNSEAuctionMarketWatch.CellUpFillBGColor = objReadColors.CellUpFillBGColor
                ctlNSEAuctionMarketWatch.CellUpBorderBGColor = objReadColors.CellUpBorderBGColor
                ctlNSEAuctionMarketWatch.CellUpFillFGColor = objReadColors.CellUpFillFGColor
                ctlNSEAuctionMarketWatch.CellUpBorderFGColor = objReadColors.CellUpBorderFGColor
                ctlNSEAuctionMarketWatch.CellUpFontColor = objReadColors.CellUpFontColor
                ctlNSEAuctionMarketWatch.CellDownFillFGColor = objReadColors.CellDownFillFGColor
                ctlNSEAuctionMarketWatch.CellDownBorderFGColor = objReadColors.CellDownBorderFGColor
                ctlNSEAuctionMarketWatch.CellDownFillBGColor = objReadColors.CellDownFillBGColor
                ctlNSEAuctionMarketWatch.CellDownBorderBGColor = objReadColors.CellDownBorderBGColor
                ctlNSEAuctionMarketWatch.CellDownFontColor = objReadColors.CellDownFontColor
                ctlNSEAuctionMarketWatch.CellNochangeFillBGColor = objReadColors.CellNochangeFillBGColor
                ctlNSEAuctionMarketWatch.CellNochangeBorderBGColor = objReadColors.CellNochangeBorderBGColor
                ctlNSEAuctionMarketWatch.CellNochangeFillFGColor = objReadColors.CellNochangeFillFGColor
                ctlNSEAuctionMarketWatch.CellNochangeBorderFGColor = objReadColors.CellNochangeBorderFGColor
                ctlNSEAuctionMarketWatch.CellNoChangeFontColor = objReadColors.CellNoChangeFontColor
                ctlNSEAuctionMarketWatch.GridFont = objReadColors.GridFont
                ctlNSEAuctionMarketWatch.GridLinesColor = objReadColors.GridLinesColor
            Catch ex As Exception
                ExceptionHandler(Me.Text, "LoadUserSelectedColors", ex)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        Catch ex As Exception
        Finally
            If Not objStreamReader Is Nothing Then
                objStreamReader.Close()
            End If
        End Try
    End Sub
    Public Sub MessageArrived(ByVal pstrMsg As String)

        ' Messages whose first two characters are "80" are single-row updates; anything else is
        ' treated as a full grid message. The message must have at least two characters for
        ' Substring to succeed.
        If (pstrMsg.Substring(0, 2) = "80") Then
            If mblnLoaded Then
                UpdateCustomControl(pstrMsg)
            End If
        Else
            FillCustomControl(pstrMsg)
        End If
    End Sub
    ''' <summary>
    ''' Finds the first row whose Market column equals field 3 of record 0, ignoring case, and
    ''' overwrites its columns from 5 to the last with fields offset by 16: column 5 takes field 21,
    ''' column 6 field 22, and so on. Only that row changes; if no row matches, the grid is left as
    ''' is.
    ''' </summary>
    Private Sub UpdateCustomControl(ByVal pstrMsg As String)
        Dim intC, intR As Integer
        Dim objRecordHelper As RecordHelper
        Try
            objRecordHelper = New RecordHelper(pstrMsg)
            ' MaxRow counts the data rows only.
            For intR = 0 To (ctlNSEAuctionMarketWatch.MaxRow - 1)
                If ctlNSEAuctionMarketWatch.GetCellData(intR, NSEAuctionMarketWatch.Market).ToUpper = objRecordHelper.getField(0, 3).ToUpper Then
                    '-2 to include as first record is the Header
                    For intC = 5 To ctlNSEAuctionMarketWatch.MaxCol - 1
                        ctlNSEAuctionMarketWatch.SetCellData(intR, intC, objRecordHelper.getField(0, intC + 16), "", True)
                    Next
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            ExceptionHandler(Me.Text, "UpdateCustomControl", ex)
        Finally
            Me.Cursor = Cursors.Default
            objRecordHelper = Nothing
        End Try
    End Sub
    Private Sub frmNSEAuctionMarketWatch_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Closing the form tells the server to stop sending auction updates for this user.
        CloseAuction()
    End Sub
    ''' <summary>
    ''' Over HTTP the message goes through SendMSGOverHTTP; otherwise UDP or MULTICAST broadcast
    ''' mode uses the heartbeat socket and any other mode uses the receive socket. If the chosen
    ''' socket is Nothing the message is not sent and no error is raised.
    ''' </summary>
    Public Sub OpenAuction()
        Dim strSend As String
        strSend = GetMessageString(True)
        If gblnConnectOnHTTP = False Then
            If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                If Not gobjHBSocket Is Nothing Then
                    gobjHBSocket.send(strSend)
                End If

            Else
                If Not gobjReceiveSocket Is Nothing Then
                    gobjReceiveSocket.send(strSend)
                End If
            End If
        Else

            SendMSGOverHTTP(strSend)

        End If
    End Sub

    ''' <summary>
    ''' Same transport routing as OpenAuction, sending the close message instead.
    ''' </summary>
    Public Sub CloseAuction()
        Dim strToBeSend As String = ""
        Dim objList As New ArrayList
        Dim col As New ArrayList

        strToBeSend = GetMessageString(False)

        If gblnConnectOnHTTP = False Then
            If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
                If Not gobjHBSocket Is Nothing Then
                    gobjHBSocket.send(strToBeSend)
                End If

            Else
                If Not gobjReceiveSocket Is Nothing Then
                    gobjReceiveSocket.send(strToBeSend)
                End If
            End If
        Else

            SendMSGOverHTTP(strToBeSend)

        End If
    End Sub

    ''' <summary>
    ''' Builds "OPENAUCTION|" or "CLOSEAUCTION|" followed by the user id, "|" and the login key.
    ''' Being Shared, it reads only the global login details and no form state.
    ''' </summary>
    Public Shared Function GetMessageString(Optional ByVal pblnOpen As Boolean = True) As String
        Dim ConnectString As String = ""
        If pblnOpen = True Then
            ConnectString = "OPENAUCTION|"
        Else
            ConnectString = "CLOSEAUCTION|"
        End If
        ConnectString = ConnectString & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue
        Return ConnectString
    End Function

    Private Sub ctlNSEAuctionMarketWatch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlNSEAuctionMarketWatch.DoubleClick
        ' CInt throws if the current key is not numeric.
        mintAuctionId = CInt(ctlNSEAuctionMarketWatch.GetCurrentKey())

        Dim objfrmMDIChild As frmModifyAuction
        ' Any modify form already open is closed first, so only one modify form exists at a time.
        objfrmMDIChild = GetHandleFormAlreadyOpen(GetType(frmModifyAuction))
        If Not objfrmMDIChild Is Nothing AndAlso objfrmMDIChild.IsDisposed = False Then
            objfrmMDIChild.Close()
        End If
        objfrmMDIChild = Nothing

        objfrmMDIChild = New frmModifyAuction()
        objfrmMDIChild.MdiParent = Me.MdiParent
        ' The new form is shown only when EditAuction returns True; otherwise it is never
        ' displayed.
        If objfrmMDIChild.EditAuction(mintAuctionId) Then
            objfrmMDIChild.Show()
        End If

    End Sub

    Private Sub frmNSEAuctionMarketWatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 Then
            ' Marking the key handled stops further processing of F2; the rest repeats the
            ' double-click path.
            e.Handled = True
            mintAuctionId = CInt(ctlNSEAuctionMarketWatch.GetCurrentKey())

            Dim objfrmMDIChild As frmModifyAuction
            objfrmMDIChild = GetHandleFormAlreadyOpen(GetType(frmModifyAuction))
            If Not objfrmMDIChild Is Nothing AndAlso objfrmMDIChild.IsDisposed = False Then
                objfrmMDIChild.Close()
            End If
            objfrmMDIChild = Nothing

            objfrmMDIChild = New frmModifyAuction()
            objfrmMDIChild.MdiParent = Me.MdiParent
            If objfrmMDIChild.EditAuction(mintAuctionId) Then
                objfrmMDIChild.Show()
            End If

        End If
    End Sub
End Class
