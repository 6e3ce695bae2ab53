''' <summary>
''' Market by price (market depth) of one scrip: the five best buy and sell levels (orders,
''' quantity, price) and the day's figures, live from the "60" records of the broadcast. One window
''' (gfrmMarketByPrice), kept in gfrmPopupWinColl as "frmMarketByPrice"; it subscribes with
''' OPENMBP when shown and unsubscribes with CLOSEMBP when hidden or closed.
''' </summary>
Public Class frmMarketByPrice
    Inherits GUI.cmpForm

    ''' <summary>user settings: only the depth grid (no day figures), and the grid without lines</summary>
    Public Shared ShowConciseMBP As Boolean = False
    Public Shared HideGridLines As Boolean = False

    ''' <summary>
    ''' A "60" record holds three fields per level: quantity, price, then orders. Buy levels start
    ''' at field 15 and sell levels at field 30, so buy level 2 uses fields 21 to 23.
    ''' </summary>
    Private Const LEVELS As Integer = 5
    Private Const FIRST_BUY_FIELD As Integer = 15
    Private Const FIRST_SELL_FIELD As Integer = 30
    ''' <summary>
    ''' An empty key means no scrip is shown. GetMessageString then returns "", and no subscription
    ''' is sent.
    ''' </summary>
    Private mstrTokenString As String = ""
    Private WithEvents lvwDepth As New ListView
    Private lblFigures As New Label

    Public Sub New()
        MyBase.New()
        Me.Text = "Market By Price"
        Me.Size = New Size(460, 230)
        Me.ShowInTaskbar = False
        lvwDepth.View = View.Details
        lvwDepth.FullRowSelect = True
        lvwDepth.Dock = DockStyle.Fill
        For Each lstrColumn As String In New String() {"Orders", "Buy Qty", "Buy Price", "Sell Price", "Sell Qty", "Orders"}
            lvwDepth.Columns.Add(lstrColumn, 72, HorizontalAlignment.Right)
        Next
        ' The five rows are created once here. MessageArrived overwrites them by index and never
        ' adds rows.
        For lintLevel As Integer = 0 To LEVELS - 1
            lvwDepth.Items.Add(New ListViewItem(New String() {"", "", "", "", "", ""}))
        Next
        lblFigures.Dock = DockStyle.Bottom
        lblFigures.Height = 36
        Me.Controls.Add(lvwDepth)
        Me.Controls.Add(lblFigures)
    End Sub

    ''' <summary>the scrip shown, "token^exchangeId^marketId"; setting it moves the subscription</summary>
    Public Property TokenString() As String
        Get
            Return mstrTokenString
        End Get
        Set(ByVal value As String)
            ' Setting the same scrip again returns here, so the window does not close and reopen
            ' the same subscription.
            If value = mstrTokenString Then Exit Property
            ' Must run before the field changes, because GetMessageString builds CLOSEMBP from the
            ' scrip currently held.
            If Me.Visible Then SendSubscription(False)
            mstrTokenString = value
            ' Clears the previous scrip's depth so its prices do not stay on screen until the
            ' first record for the new scrip arrives.
            For Each lobjItem As ListViewItem In lvwDepth.Items
                For lintColumn As Integer = 0 To lobjItem.SubItems.Count - 1
                    lobjItem.SubItems(lintColumn).Text = ""
                Next
            Next
            lblFigures.Text = ""
            If Me.Visible Then SendSubscription(True)
        End Set
    End Property

    ''' <summary>OPENMBP (or CLOSEMBP) for pstrToken, or for the scrip shown when it is ""</summary>
    Public Function GetMessageString(ByVal pblnOpen As Boolean, ByVal pstrToken As String) As String
        ' An empty argument falls back to the shown scrip. If that is empty too, "" is returned.
        If pstrToken Is Nothing OrElse pstrToken.Trim.Length = 0 Then pstrToken = mstrTokenString
        If pstrToken Is Nothing OrElse pstrToken.Trim.Length = 0 Then Return ""
        Return If(pblnOpen, "OPENMBP|", "CLOSEMBP|") & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & pstrToken
    End Function

    Private Sub SendSubscription(ByVal pblnOpen As Boolean)
        Dim lstrMessage As String = GetMessageString(pblnOpen, "")
        If lstrMessage.Length = 0 Then Exit Sub
        ' HTTP takes precedence, then the heartbeat socket, then the receive socket. With none of
        ' these available, the message is silently dropped.
        If gblnConnectOnHTTP Then
            SendMSGOverHTTP(lstrMessage)
        ElseIf gobjHBSocket IsNot Nothing Then
            gobjHBSocket.send(lstrMessage)
        ElseIf gobjReceiveSocket IsNot Nothing Then
            gobjReceiveSocket.send(lstrMessage)
        End If
    End Sub

    ''' <summary>a "60" record: shown when its key (fields 4^2^3) is the scrip of the window</summary>
    Public Sub MessageArrived(ByVal pstrMessage As String)
        Dim lstrFields() As String = pstrMessage.Split("|"c)
        ' Needs at least 45 fields, because the last sell level reads fields 42 to 44 (30 + 3 × 4
        ' + 2).
        If lstrFields.Length < FIRST_SELL_FIELD + 3 * LEVELS Then Exit Sub
        ' Rebuilds the row key as token^exchange^market from fields 4, 2 and 3. Records for any
        ' other scrip are ignored.
        If lstrFields(4) & "^" & lstrFields(2) & "^" & lstrFields(3) <> mstrTokenString Then Exit Sub
        For lintLevel As Integer = 0 To LEVELS - 1
            Dim lobjItem As ListViewItem = lvwDepth.Items(lintLevel)
            Dim lintBuy As Integer = FIRST_BUY_FIELD + 3 * lintLevel
            Dim lintSell As Integer = FIRST_SELL_FIELD + 3 * lintLevel
            ' Each field block is read as +2 orders, +0 quantity, +1 price, matching the column
            ' order Orders, Qty, Price.
            lobjItem.SubItems(0).Text = lstrFields(lintBuy + 2)
            lobjItem.SubItems(1).Text = lstrFields(lintBuy)
            lobjItem.SubItems(2).Text = lstrFields(lintBuy + 1)
            lobjItem.SubItems(3).Text = lstrFields(lintSell + 1)
            lobjItem.SubItems(4).Text = lstrFields(lintSell)
            lobjItem.SubItems(5).Text = lstrFields(lintSell + 2)
            lobjItem.SubItems(1).ForeColor = Color.FromName(gobjMBPBuyForeColor)
            lobjItem.SubItems(4).ForeColor = Color.FromName(gobjMBPSellForeColor)
        Next
        ' In concise mode the label is only hidden; its text is still refreshed below.
        lblFigures.Visible = Not ShowConciseMBP
        ' The day figures read up to field 56. Shorter records leave the previous figures in
        ' place.
        If lstrFields.Length > 56 Then
            lblFigures.Text = "LTP " & lstrFields(14) & "  ATP " & lstrFields(9) & "  Volume " & lstrFields(13) & "  Tot Buy " & lstrFields(10) & "  Tot Sell " & lstrFields(11) & vbCrLf &
                              "Open " & lstrFields(54) & "  High " & lstrFields(55) & "  Low " & lstrFields(56) & "  Close " & lstrFields(53)
        End If
    End Sub

    Private Sub frmMarketByPrice_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Reapplied on every show or hide, so a changed setting takes effect the next time the
        ' window appears.
        lvwDepth.GridLines = Not HideGridLines
        ' Subscribes on show and unsubscribes on hide, but only once login is done, so no message
        ' is sent before the user and key exist.
        If gobjUtilityLoginDetails IsNot Nothing AndAlso gobjUtilityLoginDetails.LoginDone Then SendSubscription(Me.Visible)
    End Sub

    Private Sub frmMarketByPrice_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the window, which sends CLOSEMBP through the visibility change.
        ' The window truly closes only while the main window is closing.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not gblnMDIClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
