' Shows order and trade message rows from a local table in a list, filtered by the exchange,
' market, segment, account and buy/sell values picked in the search control. FillListView first
' asks FetchFromLocalDatabase whether to go on, then builds a parameterized SELECT, opens the
' local table and reads every matching row into one delimited string. That string is handed to the
' inherited list through SetMessage. The Find button and RefreshMe both run FillListView. Closing
' only hides the form, so the same instance and its controls are reused on the next show.
Imports System.Data.SqlClient
Imports System.Text
Imports GUI
Imports Constants

Imports LocalDbUtility

Public Class frmListOrderTradeMessages
    Inherits GUI.cmpForm
    ''' <summary>
    ''' Passed to ShowHideSearchPnl on load and on F5, and read afterwards in the F5 branch to
    ''' choose between focusing the exchange box and activating the form. It is reset to False
    ''' whenever the form is hidden on close.
    ''' </summary>
    Private mblnDockpnlstate As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the current search selections. The list is only replaced after
    ''' every row has been read, and an error leaves it empty.
    ''' </summary>
    Public Sub FillListView()
        Dim strAccountString As String
        strAccountString = CStr(ctlSearchControl.SelectedAccount)

        ' When this returns False nothing is queried and the list keeps whatever it showed before.
        If Not FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, strAccountString) Then

            Exit Sub
        Else

            Dim objSqlCommand As SqlCommand
            Dim objSqlDataReader As SqlDataReader = Nothing

            Dim strUserDetails As New StringBuilder

            Dim strHeading As New StringBuilder
            Dim lngCounter As Integer


            lngCounter = 0

            Dim strSelect As New StringBuilder
            Dim objParameters As New List(Of SqlParameter)
            ' The eight columns are always selected. Only rows whose row state is above zero are
            ' read, and each filter below is appended only when its selection is set. Filter
            ' values go in as SqlParameters, and column names come from Constants.
            strSelect.Append("SELECT ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMID)
            strSelect.Append(" , ")

            strSelect.Append(Constants.OrderTradeMessages.f_OTMUSBackOfficeId)
            strSelect.Append(" , ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMExchangeId)
            strSelect.Append(" , ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMMarketId)
            strSelect.Append(" , ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMSegmentId)
            strSelect.Append(" , ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMBuySell)
            strSelect.Append(" , ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMMessageType)
            strSelect.Append(" , ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMMessage)

            strSelect.Append(" FROM ")
            strSelect.Append(Constants.General.TABLE_ORDER_TRADE_MESSAGES)
            strSelect.Append(" WHERE ")
            strSelect.Append(Constants.OrderTradeMessages.f_OTMRowState)
            strSelect.Append(" > 0 ")
            ' Zero means no exchange filter. For example, exchange 0 leaves the clause out, while
            ' exchange 2 adds AND <exchange column> = @ExchangeId with 2 as the parameter.
            If CDbl(ctlSearchControl.SelectedExchangeId) <> 0 Then
                strSelect.Append(" AND ")
                strSelect.Append(Constants.OrderTradeMessages.f_OTMExchangeId)
                strSelect.Append(" = ")
                strSelect.Append("@ExchangeId")
                objParameters.Add(New SqlParameter("@ExchangeId", ctlSearchControl.SelectedExchangeId))
            End If

            If CDbl(ctlSearchControl.SelectedMarketId) <> 0 Then
                strSelect.Append(" AND  ")
                strSelect.Append(Constants.OrderTradeMessages.f_OTMMarketId)
                strSelect.Append(" = ")
                strSelect.Append("@MarketId")
                objParameters.Add(New SqlParameter("@MarketId", ctlSearchControl.SelectedMarketId))
            End If

            ' AndAlso short-circuits, so CDbl is never applied to an empty or Nothing segment
            ' value.
            If Not String.IsNullOrEmpty(CStr(ctlSearchControl.SelectedSegmentId)) AndAlso CDbl(ctlSearchControl.SelectedSegmentId) <> 0 Then
                strSelect.Append(" AND  ")
                strSelect.Append(Constants.OrderTradeMessages.f_OTMSegmentId)
                strSelect.Append(" = ")
                strSelect.Append("@SegmentId")
                objParameters.Add(New SqlParameter("@SegmentId", ctlSearchControl.SelectedSegmentId))
            End If

            If Not ctlSearchControl.SelectedAccount = "" Then
                strSelect.Append(" AND  ")
                strSelect.Append(Constants.OrderTradeMessages.f_OTMUSBackOfficeId)
                strSelect.Append(" = ")
                strSelect.Append("@Account")
                objParameters.Add(New SqlParameter("@Account", ctlSearchControl.SelectedAccount))
            End If

            ' Both an empty value and "0" mean no buy/sell filter.
            If ctlSearchControl.SelectedBuySell <> "" And ctlSearchControl.SelectedBuySell <> "0" Then
                strSelect.Append(" AND  ")
                strSelect.Append(Constants.OrderTradeMessages.f_OTMBuySell)
                strSelect.Append(" = ")
                strSelect.Append("@BuySell")
                objParameters.Add(New SqlParameter("@BuySell", ctlSearchControl.SelectedBuySell))
            End If


            Try
                ' Any exception from opening the local table is discarded, and the query below
                ' still runs on gobjTransactionConn.
                LDB.OrderTradeMessage.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, False)
            Catch ex As Exception

            End Try

            Try

                objSqlCommand = gobjTransactionConn.CreateCommand
                objSqlCommand.CommandType = CommandType.Text

                objSqlCommand.CommandText = strSelect.ToString
                objSqlCommand.Parameters.AddRange(objParameters.ToArray)

                objSqlDataReader = objSqlCommand.ExecuteReader

                ' Each row adds a "~" followed by eight fields, each ending in "|". Exchange,
                ' market, segment and buy/sell IDs are replaced by display strings. For example,
                ' two rows give "~1|acct|ex|mk|sg|buy|type|text|~2|...|".
                Do While objSqlDataReader.Read = True
                    lngCounter = lngCounter + 1


                    strUserDetails.Append("~")
                    strUserDetails.Append(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMID)))
                    strUserDetails.Append("|")
                    strUserDetails.Append(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMUSBackOfficeId)))
                    strUserDetails.Append("|")
                    strUserDetails.Append(gobjUtilityEMS.GetExchangeString(CStr(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMExchangeId)))))
                    strUserDetails.Append("|")
                    strUserDetails.Append(gobjUtilityEMS.GetMarketString(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMMarketId))))
                    strUserDetails.Append("|")
                    strUserDetails.Append(gobjUtilityEMS.GetSegmentString(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMSegmentId))))
                    strUserDetails.Append("|")
                    strUserDetails.Append(GetBuySellString(CStr(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMBuySell)))))
                    strUserDetails.Append("|")
                    strUserDetails.Append(CStr(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMMessageType))))
                    strUserDetails.Append("|")
                    strUserDetails.Append(CStr(LocalDbUtility.GetStringValue(objSqlDataReader.Item(Constants.OrderTradeMessages.f_OTMMessage))))
                    strUserDetails.Append("|")

                Loop

                ' The header is "0||", then the row count, then "|8" and the fixed column names,
                ' type codes, widths and order. For example, three rows start
                ' "0||3|8~ID|BackOfficeId|...". The ID and BackOfficeId columns get width 0 and
                ' Message gets 400. With no rows the header alone is sent, with a count of 0.
                strHeading.Append("0||")
                strHeading.Append(lngCounter)
                strHeading.Append("|8~ID|BackOfficeId|Exchange|Market|Segment|Buy/Sell|MessageType|Message~HRNO|SRNO|SRNO|SRNO|SRNO|SRNO|SRNO|SLNO~0|0|80|80|80|80|80|400~1|2|3|4|5|6|7|8")
                If (strUserDetails.Length > 0) Then
                    strHeading.Append(strUserDetails.ToString)
                End If

                ' The list is cleared only after the whole reader loop finishes. An exception
                ' while reading clears it in the Catch below and shows the error.
                ctlInheritedList.Clear()
                ctlInheritedList.SetMessage(strHeading.ToString)

            Catch ex As Exception
                ' On any error during the query or read, the list is emptied and the exception
                ' text is shown in an error dialog.
                ctlInheritedList.Clear()
                CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.ciError)
            Finally

                ' The reader is Nothing if ExecuteReader never returned. Otherwise any unread rows
                ' are read through before Close.
                If Not objSqlDataReader Is Nothing Then
                    Do While objSqlDataReader.Read = True

                    Loop
                    objSqlDataReader.Close()
                    objSqlDataReader = Nothing
                End If

                objSqlCommand = Nothing

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Turns a stored buy/sell value into its display label. Nothing, an unmatched value or any
    ''' exception gives "". For example, a value equal to BUY_VALUE returns BUY.
    ''' </summary>
    Private Shared Function GetBuySellString(ByVal pstrBuySellId As String) As String
        Try
            If pstrBuySellId Is Nothing Then
                Return ""
            End If
            If pstrBuySellId = Constants.General.BUY_VALUE Then
                Return Constants.General.BUY
            ElseIf pstrBuySellId = Constants.General.SELL_VALUE Then
                Return Constants.General.SELL
            End If

            Return ""
        Catch ex As System.Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Public way for other code to reload the list with the current search selections.
    ''' </summary>
    Public Sub RefreshMe()

        Call FillListView()

    End Sub

    ''' <summary>
    ''' Docks the search panel and sets up the search control. Intraday and buy/sell options are
    ''' hidden, but FillListView still reads SelectedBuySell. The list is not filled here; that
    ''' waits for Find or RefreshMe.
    ''' </summary>
    Private Sub frmListOrderTradeMessages_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ShowDockableMsgPnl(Me, pnlSearch, "OrderTrade Messages.", 3, pnlSearchResult, Me.dockmanger)

        ctlSearchControl.DisableBuyIntra = False
        ctlSearchControl.ShowIntraDay = False
        ctlSearchControl.ShowBuySell = False
        ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_LIST_CONTRACTMARGIN
        ctlSearchControl.LoginDetails = gobjUtilityLoginDetails
        ShowHideSearchPnl(dockmanger, mblnDockpnlstate)
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click
        FillListView()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps the form alive for reuse. Resetting the flag makes the next
    ''' ShowHideSearchPnl call start from False.
    ''' </summary>
    Private Sub frmListOrderTradeMessages_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Me.Hide()
        mblnDockpnlstate = False
        e.Cancel = True
    End Sub

    Private Sub frmListOrderTradeMessages_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Delete enters this branch but does nothing, because only Escape is acted on inside it.
        ' Escape calls Close, which the Closing handler turns into a hide, and then moves to
        ' another popup window.
        If (e.KeyCode = System.Windows.Forms.Keys.Escape OrElse e.KeyCode = System.Windows.Forms.Keys.Delete) Then
            If (e.KeyCode = System.Windows.Forms.Keys.Escape) Then
                Me.Close()

                ShiftBetweenPopupWindows(True)
            End If
        ElseIf (e.Control = True AndAlso e.KeyCode = System.Windows.Forms.Keys.Tab) Then

            ' Ctrl+Tab moves to another popup window without hiding this one.
            ShiftBetweenPopupWindows(True)
        ElseIf (e.KeyCode = System.Windows.Forms.Keys.F5) Then

            ' F5 toggles the search panel. If the flag ends True the exchange selector gets focus;
            ' otherwise the form itself is activated.
            ShowHideSearchPnl(dockmanger, mblnDockpnlstate)
            If mblnDockpnlstate = True Then
                ctlSearchControl.setFocusOnExchange()
            Else
                Activate()
            End If
        Else
            ' Every other key is passed to the MDI main form's key handler.
            gfrmMDIMain.frmMDI_KeyDown(sender, e)
        End If
    End Sub

End Class
