' Shows a client's stock holdings fetched from the server, and lets the user sell one checked
' holding through the floating order window or square off every listed holding in a single server
' request. Loading hides both sell buttons when the NowModel setting is true, fills the exchange
' list, and for normal or NRI users starts a search at once. ListMargin sends the name array,
' filled once at load, paired by index with the value array, which is rebuilt on every search
' either from the back-office control or, through OpenDP, from a caller. The reply fills the list
' and the holdings-date label. Both sell paths read the exchange from the combo and the account
' from the back-office control.
Imports GUI
Imports LoginBackOfficeIdControl.BackOffice
Imports Utilities
Imports OrderEntry
Imports CommonDialog
Imports System.Configuration

Partial Public Class frmUserStocks
    Inherits GUI.cmpForm
    Implements KeyMaps.IKeyMappedForm
    ''' <summary>
    ''' Parameter names sent to the server, paired by index with mstrValueParameters; only slots 0
    ''' and 1 are ever filled, so slots 2 to 4 stay Nothing.
    ''' </summary>
    Private mstrNameParameters(4) As String
    ''' <summary>
    ''' Values for the search, rebuilt by SetUserStockValues before each request;
    ''' GetCurrentlySelectedScript also reads the login id from here, so a sell order carries the
    ''' login of the last search.
    ''' </summary>
    Private mstrValueParameters(4) As String

    ''' <summary>
    ''' Positions in both parameter arrays: BackOfficeId is 0 and LoginId is 1.
    ''' </summary>
    Public Enum UserStock
        BackOfficeId
        LoginId
        SIZE
    End Enum

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmUserStocks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim lblnNowModel As Boolean
            ' This code hides the Sell buttons if the Flag :NowModel is true
            Dim appSettingsReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
            ' GetValue throws when the key is missing or cannot be read as a Boolean; the catch
            ' below then only logs, and both sell buttons stay visible.
            lblnNowModel = appSettingsReader.GetValue("NowModel", GetType(System.Boolean))
            If lblnNowModel Then
                btnSquareOff.Visible = False
                btnSquareOffAll.Visible = False
            End If
        Catch ex As Exception
            Trace.WriteLine("Error while fetching the NowModel flag from the Config File." & ex.Message)
        End Try

        ' The header image is optional and is loaded only when the file sits next to the
        ' executable.
        If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\" & "ColumnHeader.gif") = True Then
            pnlSearch.BackgroundImage = New Bitmap(System.Windows.Forms.Application.StartupPath & "\" & "ColumnHeader.gif")
        End If

        ' Must run before any search, including the automatic one below, or the request would go
        ' out with empty names.
        SetNameParameters()
        ctlBackOffice.LoginDetails = gobjUtilityLoginDetails
        ctlInheritedList.ScreenId = Constants.ScreenConstants.SCREEN_USER_STOCKS
        ctlInheritedList.ShowSelectColumns = False
        ctlInheritedList.CheckBoxes = True
        cboExchange.Items.Add(gobjUtilityEMS.GetExchangeString(Constants.General.EX_BSE_VALUE))
        cboExchange.Items.Add(gobjUtilityEMS.GetExchangeString(Constants.General.EX_NSE_VALUE))
        cboExchange.SelectedIndex = 0
        ' Only normal and NRI users get an automatic search; other user types must enter a
        ' back-office id and press Find.
        If Me.Is_MultiFormOwner = False Then
            If gobjUtilityLoginDetails.UserType = Constants.UserBean.USER_TYPE_NORMAL Or gobjUtilityLoginDetails.UserType = Constants.UserBean.USER_TYPE_NRI Then
                ' Calls the handler directly, so the search takes its values from the back-office
                ' control.
                btnFind_Click(sender, e)
            End If
        End If
    End Sub
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ListMargin()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub SetNameParameters()

        mstrNameParameters(UserStock.BackOfficeId) = Constants.UserBean.f_BackOfficeId
        mstrNameParameters(UserStock.LoginId) = Constants.UserBean.f_LoginId
    End Sub
    Private Sub SetValueParametersFromControl()

        ' Uses the sub-user ids currently held by the back-office control, not the text typed by
        ' the user.
        Call SetUserStockValues(ctlBackOffice.SubUserBackOfficeId, ctlBackOffice.SubUserLoginId)
    End Sub
    Private Sub SetUserStockValues( _
        ByVal pstrBackOfficeId As String, _
        ByVal pstrLoginId As String)
        Dim llngCtr As Integer

        ' Every slot is blanked first, so slots 2 to 4 are sent as empty strings rather than left
        ' over from an earlier search.
        For llngCtr = 0 To mstrValueParameters.Length - 1
            mstrValueParameters(llngCtr) = ""
        Next
        mstrValueParameters(UserStock.BackOfficeId) = pstrBackOfficeId
        mstrValueParameters(UserStock.LoginId) = pstrLoginId

    End Sub

    ''' <summary>
    ''' Lets another form open the holdings of a given client; a null or blank back-office id
    ''' becomes an empty string, and the id is also shown in the back-office control.
    ''' </summary>
    Public Sub OpenDP(ByVal pstrBackOfficeId As String, ByVal pstrLoginId As String)
        If pstrBackOfficeId Is Nothing OrElse pstrBackOfficeId.Trim.Length = 0 Then
            pstrBackOfficeId = ""

        End If
        ctlBackOffice.SetTxtBackOfficeId = pstrBackOfficeId
        Call SetUserStockValues(pstrBackOfficeId, pstrLoginId)
        ' Lets pending UI messages run before the search; ListMargin(False) then keeps the values
        ' set here instead of reading them back from the control.
        System.Windows.Forms.Application.DoEvents()
        ListMargin(False)
    End Sub

    ''' <summary>
    ''' Clears the list, asks the server for holdings, strips the trailing date token from a success
    ''' reply, then either shows the server's warning or fills the list and the date label.
    ''' </summary>
    Public Sub ListMargin(Optional ByVal pblnGetValuesFromControl As Boolean = True)
        Dim strStatus As String
        Dim objRecordHelper As RecordSplitter.RecordHelper

        'First Change the Cursor to Wait ..
        strStatus = ""

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        ' The list is emptied before the request, so a failed or empty search leaves no stale
        ' rows.
        ctlInheritedList.Items.Clear()
        Try

            If pblnGetValuesFromControl Then
                Call SetValueParametersFromControl()
            End If
            ' Any exception here restores the cursor, shows the message and ends the search.
            strStatus = modMDI.GetDataFromServer(Constants.UserConstants.URL_LIST_USER_STOCKS, mstrNameParameters, mstrValueParameters, False, Nothing, False, "")

        Catch ex As Exception
            Me.Cursor = Windows.Forms.Cursors.Default
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconError)
            Exit Sub
        End Try


        Dim lstrLoggedDate As String = ""


        'Extracting Holder state from Message
        'Call this here so that date format errors can come in only after
        ' the search has been successful
        If strStatus Is Nothing OrElse strStatus.Length = 0 Then
            ' An empty reply ends the search quietly with the list already cleared.
            Me.Cursor = Windows.Forms.Cursors.Default
            Exit Sub
        End If
        ' When the first token starts with "0", the last tilde-separated token is the holdings
        ' date; for a reply A~B~D, D is kept as the date and the text passed on becomes A~B
        ' followed by a space. Otherwise the date stays empty.
        Dim tokens() As String = strStatus.Split(New Char() {"~"c})
        If tokens.Length > 0 Then

            If tokens(0).Substring(0, 1) = "0" Then
                lstrLoggedDate = tokens(tokens.Length - 1)
                If lstrLoggedDate.Trim <> "" Then
                    strStatus = strStatus.Replace("~" & lstrLoggedDate, " ")
                End If

            End If
        End If

        objRecordHelper = New RecordSplitter.RecordHelper(strStatus)
        ' Field (0,0) is the status code; any value above zero means field (0,1) holds a message,
        ' which is shown while the list stays empty.
        If Convert.ToInt16(objRecordHelper.getField(0, 0)) > 0 Then
            Me.Cursor = Windows.Forms.Cursors.Default
            MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconWarning)
        Else
            ctlInheritedList.SetMessage(objRecordHelper)

            ' A date token of "0|" means the client does not exist; an empty date also takes the
            ' first branch, where the failed conversion leaves the label blank.
            If lstrLoggedDate <> "0|" Then
                Try
                    ' CDate uses the current culture; if parsing fails the raw text is shown
                    ' unchanged.
                    Dim dt As DateTime = CDate(lstrLoggedDate)
                    lstrLoggedDate = Format(dt, Constants.StockConstants.EXPIRY_DATE_FORMAT)
                Catch ex As Exception

                End Try
                lblHoldingsAsOn.Text = lstrLoggedDate
            Else
                MyMessage.Show("Client does not Exist", gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconWarning)
                lblHoldingsAsOn.Text = ""
            End If
        End If
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' No key-mapped value is exposed; every name returns Nothing.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Return Nothing
    End Function

    Private Sub btnSquareOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareOff.Click
        Try


            Dim intTotalItem As Integer
            Dim intToken As Integer
            Dim llstCashOrderInfo As ArrayList

            Dim intVolume As Integer
            Dim strExchangeId As String
            Dim pintToken As String
            Dim pstrVolume As String
            Dim pstrPrice As String

            Try
                ' A list whose first row has empty text counts as holding no stock.
                If ctlInheritedList.Items.Count > 0 AndAlso ctlInheritedList.Items(0).Text <> "" Then
                    If ctlInheritedList.CheckedItems.Count = 0 Then
                        MyMessage.Show("Please select a Stock to Sell", gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconWarning)
                        Exit Sub
                    End If
                Else
                    MyMessage.Show("There is no Stock to Sell", gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconWarning)
                    Exit Sub

                End If

                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                strExchangeId = gobjUtilityEMS.GetExchangeId(cboExchange)
                ' Column positions are looked up by header text, so renamed headers break the sell
                ' path.
                intToken = ctlInheritedList.GetColumnIndex("TOKEN")
                intTotalItem = ctlInheritedList.GetColumnIndex("CMP")
                intVolume = ctlInheritedList.GetColumnIndex("NET AVAILABLE")

                ' Only the first checked row is used, even when several rows are checked.
                pintToken = ctlInheritedList.CheckedItems(0).SubItems(intToken).Text
                ' The price is sent as the string "0".
                pstrPrice = 0
                pstrVolume = ctlInheritedList.CheckedItems(0).SubItems(intVolume).Text

                ' Returns an empty list when the security lookup fails, and Addorder still
                ' receives it.
                llstCashOrderInfo = GetCurrentlySelectedScript(pintToken, strExchangeId, Constants.General.MKT_EQUITY_VALUE, pstrVolume, ctlBackOffice.SubUserBackOfficeId, pstrPrice)

                ' The floating order window is a single global instance: it is created, owned by
                ' the main MDI form and sized on first use, and only shown again afterwards.
                If gfrmFloatingOrder Is Nothing Then
                    gfrmFloatingOrder = New frmFloatingOrder()
                    gfrmFloatingOrder.SuspendLayout()
                    gfrmMDIMain.AddOwnedForm(gfrmFloatingOrder)
                    gfrmFloatingOrder.SetMaxScreenBounds = gfrmFloatingOrder.ctlBuySellControl.Width
                    gfrmFloatingOrder.Show()
                    gfrmFloatingOrder.Addorder(llstCashOrderInfo)
                Else
                    gfrmFloatingOrder.SuspendLayout()
                    gfrmFloatingOrder.Visible = True
                    gfrmFloatingOrder.Addorder(llstCashOrderInfo)
                End If

                ' Pairs with the SuspendLayout call in either branch above.
                gfrmFloatingOrder.ResumeLayout()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()

            Catch ex As Exception
                ' Errors are only traced, with no message to the user; the Finally restores the
                ' cursor even on the early exits.
                Trace.WriteLine("frmUserStocks btnSquareOff_Click Exception = " & ex.Message)
            End Try

        Finally
            Me.Cursor = Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-item list holding a delivery sell order for the token, or an empty list after
    ''' warning that the security was not found. Integer.Parse throws on a non-numeric exchange or
    ''' market id.
    ''' </summary>
    Public Function GetCurrentlySelectedScript(ByVal pstrToken As String, ByVal pstrExchangeId As String, ByVal pstrMarketId As String, ByVal pstrVolume As String, ByVal pstrBackOfficeId As String, ByVal pstrPrice As String) As ArrayList

        Dim lobjCashOrderInfo As New OrderEntry.CashOrderInfo
        Dim lAL As New ArrayList()

        lobjCashOrderInfo.LoginId = mstrValueParameters(UserStock.LoginId)
        lobjCashOrderInfo.BackOfficeId = pstrBackOfficeId


        Dim lobjSecurity As Utilities.Security
        ' When gblnLDBSelf is true the security comes from gobjUtilitySQLScript, otherwise from
        ' gobjBusinessLogic.ScriptDetails.
        If gblnLDBSelf = True OrElse gblnLDBSelf = True Then
            lobjSecurity = gobjUtilitySQLScript.GetScript(Integer.Parse(pstrExchangeId), pstrToken, Integer.Parse(pstrMarketId))
        Else
            lobjSecurity = gobjBusinessLogic.ScriptDetails.GetScript(Integer.Parse(pstrExchangeId), pstrToken, Integer.Parse(pstrMarketId))
        End If

        If Not lobjSecurity Is Nothing Then
            lobjCashOrderInfo.Exchange = pstrExchangeId
            lobjCashOrderInfo.Market = pstrMarketId
            lobjCashOrderInfo.Token = pstrToken
            lobjCashOrderInfo.Delivery = True
            lobjCashOrderInfo.SecurityInfo = lobjSecurity
            lobjCashOrderInfo.Price = pstrPrice
            lobjCashOrderInfo.Volume = pstrVolume
            lobjCashOrderInfo.BuySellIndicator = Constants.General.SELL_VALUE

            lobjCashOrderInfo.Symbol = lobjCashOrderInfo.SecurityInfo.Symbol
            lobjCashOrderInfo.Series = lobjCashOrderInfo.SecurityInfo.Series
            ' Replaces the token from the list with the id returned by the security lookup.
            lobjCashOrderInfo.Token = lobjCashOrderInfo.SecurityInfo.Id
            lAL.Add(lobjCashOrderInfo)
        Else
            MyMessage.Show("Security Not found.", gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconWarning)
        End If

        GetCurrentlySelectedScript = lAL
    End Function

    ''' <summary>
    ''' Asks for confirmation, packs every listed row into one flat set of indexed parameters, posts
    ''' it as "DpSquareOff", shows any failure text and then reruns the search.
    ''' </summary>
    Private Sub btnSquareOffAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareOffAll.Click
        Try
            Dim strarrStatus() As String
            Dim lstrstatus As String
            Dim larrParam() As String
            Dim larrParamvalues() As String
            Dim lstrPostParameters As String = ""
            Dim lsbytColumnCount As Byte = 0
            Dim lstrMessage As String = ""
            Dim lstrExchName As String = ""
            Dim lstrTransactionCode As String = ""
            Dim lintCountQty As Integer = 0

            Try

                If ctlInheritedList.Items.Count = 0 OrElse ctlInheritedList.Items(0).Text = "" Then
                    MyMessage.Show("There is no Stock to SquareoffAll", gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconWarning)
                    Exit Sub
                End If
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                ' Each row needs up to 9 slots: four fixed, up to four matched columns and the
                ' transaction code, plus room for NUMBEROFRECORDS. With 2 rows the arrays run from
                ' 0 to 21.
                ReDim larrParam((ctlInheritedList.Items.Count * 9) + 3)
                ReDim larrParamvalues((ctlInheritedList.Items.Count * 9) + 3)

                Dim intIncr As Integer
                Dim lintRec As Integer = 0
                ' Answering No leaves without sending anything; the outer Finally resets the
                ' cursor.
                If MyMessage.Show("Are you sure you want to SquareOffAll at Market Price ", gstrMyTitle, Me.Text, CustomDialogButtons.CustomDialogButtonsYesNo, CustomDialogIcons.CustomDialogIconExclamation) = CustomDialogResults.CustomDialogResultYes Then
                    For intIncr = 0 To ctlInheritedList.Items.Count - 1

                        With ctlInheritedList
                            ' The write index is intIncr + lintRec. With all four columns present,
                            ' row 0 uses 0 to 8 and row 1 starts at 1 + 8 = 9.
                            larrParam(intIncr + lintRec) = "OEDestination" & intIncr
                            larrParamvalues(intIncr + lintRec) = gobjUtilityEMS.GetExchangeId(cboExchange)
                            lintRec = lintRec + 1

                            larrParam(intIncr + lintRec) = "OEMarket" & intIncr
                            larrParamvalues(intIncr + lintRec) = Constants.General.MKT_EQUITY_VALUE
                            lintRec = lintRec + 1

                            larrParam(intIncr + lintRec) = "OESegment" & intIncr
                            larrParamvalues(intIncr + lintRec) = Constants.General.SGT_EQUITY_VALUE
                            lintRec = lintRec + 1

                            larrParam(intIncr + lintRec) = "Account" & intIncr
                            larrParamvalues(intIncr + lintRec) = ctlBackOffice.SubUserBackOfficeId
                            lintRec = lintRec + 1

                            ' Headers are matched without regard to case; a missing column sends
                            ' no parameter for that row, and the row then takes fewer slots.
                            For lsbytColumnCount = 0 To .Columns.Count - 1

                                If (.Columns(lsbytColumnCount).Text.ToUpper = "Token".ToUpper) Then
                                    larrParam(intIncr + lintRec) = "OEToken" & intIncr
                                    larrParamvalues(intIncr + lintRec) = ctlInheritedList.Items(intIncr).SubItems(lsbytColumnCount).Text
                                    lintRec = lintRec + 1
                                End If

                                If (.Columns(lsbytColumnCount).Text.ToUpper = "UserId".ToUpper) Then
                                    larrParam(intIncr + lintRec) = "OEUSID" & intIncr
                                    larrParamvalues(intIncr + lintRec) = ctlInheritedList.Items(intIncr).SubItems(lsbytColumnCount).Text
                                    lintRec = lintRec + 1
                                End If


                                If (.Columns(lsbytColumnCount).Text.ToUpper = "Net Available".ToUpper) Then
                                    larrParam(intIncr + lintRec) = "Qty" & intIncr
                                    larrParamvalues(intIncr + lintRec) = ctlInheritedList.Items(intIncr).SubItems(lsbytColumnCount).Text
                                    lintRec = lintRec + 1
                                End If

                                ' INTRADELV is always sent as "Y", whatever the cell holds.
                                If (.Columns(lsbytColumnCount).Text.ToUpper = "Delv/Intra Day".ToUpper) Then
                                    larrParam(intIncr + lintRec) = "INTRADELV" & intIncr
                                    larrParamvalues(intIncr + lintRec) = "Y"
                                    lintRec = lintRec + 1
                                End If

                            Next

                            ' Writing the code does not advance lintRec; the next row's intIncr,
                            ' one higher, supplies that slot.
                            larrParam(intIncr + lintRec) = "OETransactionCode" & intIncr
                            larrParamvalues(intIncr + lintRec) = "2000"
                        End With


                        lstrstatus = lstrTransactionCode & "|" & lstrExchName & "|" & lstrMessage
                        lstrPostParameters = lstrstatus & "~" & lstrPostParameters
                        ' Counts the packed rows for NUMBEROFRECORDS, which ends up equal to the
                        ' number of list items.
                        lintCountQty = lintCountQty + 1

                    Next intIncr
                Else
                    Exit Sub
                End If

                ' After the loop, intIncr equals the item count, so with 2 full rows the index is
                ' 2 + 16 = 18, just after the last transaction code.
                larrParam(intIncr + lintRec) = "NUMBEROFRECORDS"
                larrParamvalues(intIncr + lintRec) = lintCountQty
                lstrstatus = GetDataFromServer("DpSquareOff", larrParam, larrParamvalues, False, Nothing, False, "")
                ' A first field of "1" marks failure, and the second field is shown as the error.
                strarrStatus = lstrstatus.Split("|"c)
                If strarrStatus(0) = "1" Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    MyMessage.Show(strarrStatus(1).ToString, gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconError)
                End If
                ' The list is reloaded whether or not the server reported an error, using the
                ' values in the back-office control.
                btnFind.PerformClick()
                Exit Sub
            Catch ex As Exception
                ' Unexpected errors are traced and also shown to the user.
                Trace.WriteLine("frmUserStocks btnSquareoffAll_Click Exception = " & ex.Message)
                Me.Cursor = Windows.Forms.Cursors.Default
                MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.CustomDialogIconError)
            End Try
        Finally
            Me.Cursor = Windows.Forms.Cursors.Default
        End Try

    End Sub

End Class
