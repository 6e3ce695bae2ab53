' Applies live net-position messages to the list, through a local database path or a server path.
' Both paths first check the message against the active filter. When the list has at most one item
' they load full data and return. Otherwise they rebuild the record with ReCalculateValues and
' pass the result on to update the row. ReCalculateValues resets and then fills the form's shared
' m-prefixed fields, and it reports through its ByRef count how many rows the message yields. When
' that count is 2, a second call with pblnCreateIntra True builds the extra intraday row.
' getDataString turns a record into the pipe-delimited row text that the server path uses.
#Region "Imports"

Imports System.Text
Imports BO.Net
Imports GUI.Constants
Imports System.Drawing
Imports Utilities
Imports System.Windows.Forms
Imports RecordSplitter
Imports GUI.GUI
Imports FasTradeListview
Imports SharedControl
Imports System.Collections.Generic
Imports System.Collections
Imports DropDownDataGridView


#End Region

Partial Public Class frmListNetPosition
    Inherits GUI.cmpForm

#Region "AutoRefresh Functions"

    Private Sub AutoRefreshForLDB(ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordHelper, ByVal pstrData As String)
        ' The screen object is created and wired only on the first call: handlers, the column map,
        ' the application path and the view check. Later calls reuse it together with its column
        ' map.
        If mobjNetPositionScreen Is Nothing Then
            mobjNetPositionScreen = New LocalDb.ScreenSQL(gobjUtilityLoginDetails.UserId, CInt(GetRecordTypeFilter()), gobjSQLScreensConn, gobjUserScreenFieldsConn)
            AddHandler mobjNetPositionScreen.GetDatabaseConnection, AddressOf GetNetPositionsDbConnection
            AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged
            PopulateNetPosColMap()
            mobjNetPositionScreen.NameLocationMap = mobjNetPosLocationMap
            LDB.NetPositions.mstrAppPath = Application.StartupPath
            LDB.NetPositions.CheckViews(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, CInt(GetRecordTypeFilter()), False)
        End If
        SetValueParametersFromControl("", "", "")
        Dim strWhere As String = GetWhereClause(pstrUsID, pstrExch, pstrToken)

        ' A message that fails the filter changes nothing in the list; only the five filter values
        ' are traced.
        If checkForFilter(pobjRecordHelper) Then
            Dim strData As String = ""
            Try
                Dim blnIsRefreshed, blnIsDelivery As Boolean
                Dim pintOldRecinData As Short = 0
                Dim objRecordHelper As RecordHelper

                blnIsDelivery = False
                blnIsRefreshed = False
                ' With at most one item in the list, the raw message is stored under type "82" and
                ' the whole screen is rebuilt from header data with no record. The open message is
                ' keyed as token^exchange^field 6 of the incoming message. The method returns
                ' without any recalculation.
                If DirectCast(ctlInheritedList, FasTradeListview.VirtualObjectListView).GetItemCount <= 1 Then
                    gfrmMDIMain.insertDataIntoTables(pstrData, "82")
                    mobjNetPositionScreen.ProcessHeaderData(strWhere, Nothing)
                    strData = mobjNetPositionScreen.FullData
                    lobjBroadRefRecordHelper = New RecordHelper(strData)
                    ctlInheritedList.SetMessage(lobjBroadRefRecordHelper)
                    FetchStatusData()
                    objRecordHelper = New RecordHelper(pstrData)
                    SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & objRecordHelper.getField(0, 6))
                    objRecordHelper = Nothing
                    ctlInheritedList.RefreshRow(0)
                    Exit Sub
                Else
                    ' pintOldRecinData is passed ByRef, so it comes back as the row count that the
                    ' first pass worked out.
                    objRecordHelper = ReCalculateValues(pstrData, pblnCreateIntra:=False, pintTotalRecinData:=pintOldRecinData)
                End If

                ' The recalculated record goes through the screen object, and its FullData result
                ' is what addUpdEntryForLDB receives.
                mobjNetPositionScreen.ProcessHeaderData(strWhere, objRecordHelper)
                strData = mobjNetPositionScreen.FullData
                addUpdEntryForLDB(strData, pstrUsID, pstrExch, pstrToken, pstrData, strWhere, 1)
                ' The count reaches 2 only in the first product-type case, when a delivery row and
                ' trigger quantities both exist. The second pass then builds the intraday row from
                ' fields 17 to 20.
                If pintOldRecinData = 2 Then
                    objRecordHelper = ReCalculateValues(pstrData, pblnCreateIntra:=True, pintTotalRecinData:=pintOldRecinData)
                    mobjNetPositionScreen.ProcessHeaderData(strWhere, objRecordHelper)
                    strData = mobjNetPositionScreen.FullData
                    addUpdEntryForLDB(strData, pstrUsID, pstrExch, pstrToken, pstrData, strWhere, 1)
                End If

            Catch ex As Exception
                ' Any failure while handling this message is traced and not rethrown, so the
                ' caller goes on.
                Trace.WriteLine("Error in NetPosition Refresh for " & pstrData & ex.Message)
            End Try
        Else
            ' The trace reads mstrFilterParam indexes 0 to 4, so the array must hold at least five
            ' entries here.
            Trace.WriteLine("By passed filter in Net Position for ." & pstrData)
            Trace.WriteLine("Filter 1" & mstrFilterParam(0))
            Trace.WriteLine("Filter 2" & mstrFilterParam(1))
            Trace.WriteLine("Filter 3" & mstrFilterParam(2))
            Trace.WriteLine("Filter 4" & mstrFilterParam(3))
            Trace.WriteLine("Filter 5" & mstrFilterParam(4))
        End If
    End Sub

    Private Sub AutoRefreshForServer(ByVal pstrUsID As String, ByVal pstrExch As String, ByVal pstrToken As String, ByVal pobjRecordHelper As RecordHelper, ByVal pstrData As String)
        ' Unlike the local database path, this path keeps no screen object. Rows are fetched
        ' synchronously from the server or built locally with getDataString.
        If checkForFilter(pobjRecordHelper) Then
            Dim strData As String = ""
            Try
                Dim blnIsRefreshed, blnIsDelivery As Boolean
                Dim pintOldRecinData As Short = 0
                Dim objRecordHelper As RecordHelper
                Dim pstrAdminUSID, pstrClientUSID As String

                blnIsDelivery = False
                blnIsRefreshed = False
                ' With at most one item in the list, the full row is fetched using the key
                ' usID^exchange^token. It is added with the combined key and flag True, and the
                ' method returns.
                If DirectCast(ctlInheritedList, FasTradeListview.VirtualObjectListView).GetItemCount <= 1 Then
                    strData = GetDataFromServletBySync(pstrUsID & "^" & pstrExch & "^" & pstrToken)
                    addUpdEntry(strData, pstrUsID & "^" & pstrExch & "^" & pstrToken, "", "", True, 2)
                    Exit Sub
                Else
                    objRecordHelper = ReCalculateValues(pstrData, pblnCreateIntra:=False, pintTotalRecinData:=pintOldRecinData)
                    strData = getDataString(objRecordHelper)
                End If
                ' addUpdEntry returns False when no existing row was updated. In that case the row
                ' is fetched from the server, added, and announced with an open message.
                blnIsRefreshed = addUpdEntry(strData, pstrUsID, pstrExch, pstrToken, False, 1)

                If blnIsRefreshed = False Then
                    SetValueParametersFromControl(pstrUsID, pstrExch, pstrToken)
                    strData = GetDataFromServletBySync(pstrUsID & "^" & pstrExch & "^" & pstrToken)
                    addUpdEntry(strData, pstrUsID & "^" & pstrExch & "^" & pstrToken, "", "", True, 2)
                    ' The open message takes field 6 of the caller's record, not of the
                    ' recalculated one.
                    pstrAdminUSID = pobjRecordHelper.getField(0, 6)
                    SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & pstrAdminUSID)
                End If
                ' A second, intraday row follows the same update-or-fetch steps as the first.
                If pintOldRecinData = 2 Then

                    objRecordHelper = ReCalculateValues(pstrData, pblnCreateIntra:=True, pintTotalRecinData:=pintOldRecinData)
                    strData = getDataString(objRecordHelper)
                    blnIsRefreshed = addUpdEntry(strData, pstrUsID, pstrExch, pstrToken, False, 1)


                    If blnIsRefreshed = False Then
                        SetValueParametersFromControl(pstrUsID, pstrExch, pstrToken)
                        strData = GetDataFromServletBySync(pstrUsID & "^" & pstrExch & "^" & pstrToken)
                        addUpdEntry(strData, pstrUsID & "^" & pstrExch & "^" & pstrToken, "", "", True, 2)
                        pstrClientUSID = pobjRecordHelper.getField(0, 6)
                        SendOpenMsgForNewRecord(pstrToken & "^" & pstrExch & "^" & pstrClientUSID)
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in NetPosition Refresh for " & ex.Message)
            End Try
        Else
            Trace.WriteLine("By passed filter in Net Position for ." & pstrData)
            Trace.WriteLine("Filter 1" & mstrFilterParam(0))
            Trace.WriteLine("Filter 2" & mstrFilterParam(1))
            Trace.WriteLine("Filter 3" & mstrFilterParam(2))
            Trace.WriteLine("Filter 4" & mstrFilterParam(3))
            Trace.WriteLine("Filter 5" & mstrFilterParam(4))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Resets the per-message totals so that a branch which does not set a value cannot carry over
    ''' one from the previous message. Identity fields and mSDvalue are not reset here;
    ''' ReCalculateValues overwrites them.
    ''' </summary>
    Private Sub clearGlobals()
        mlngBuyQty = 0
        mlngSellQty = 0
        mdblBuyVal = 0
        mdblSellVal = 0
        mdblAvgBprice = 0
        mdblAvgSPrice = 0
        mlngBroadLot = 0
        mlngBuytrdlmtQty = 0
        mlngSelltrdlmtQty = 0
        mdblPL = 0
        mSdNetAmnt = 0
        mSdNetQty = 0
        mdblCFVal = 0
        mdblCfApr = 0
        mlngCfQty = 0
    End Sub

    ''' <summary>
    ''' Rebuilds one net-position record in place and returns it. It reads the identity fields,
    ''' subtracts or adds start-of-day positions for each product type, derives the carry-forward
    ''' quantity, value and price, and scales the values for display. pintTotalRecinData is written
    ''' only when pblnCreateIntra is False. Any error is traced and rethrown.
    ''' </summary>
    Public Function ReCalculateValues(ByVal pstrMsg As String, ByVal pblnCreateIntra As Boolean, ByRef pintTotalRecinData As Short) As RecordHelper
        clearGlobals()
        Dim ldblCFApr As Double = 0
        Dim lobjNetPosRecHelper As RecordHelper = New RecordHelper(pstrMsg)
        Dim lblnDeliveryIntra As Boolean
        Dim strBroadLotFactor As String


        Try
            ' Field 8 is read into mMPCnid, which picks the branch below. If it is not numeric,
            ' CShort throws, and the Catch rethrows the error to the caller.
            mintExchId = lobjNetPosRecHelper.getField(0, 3)
            mintMktId = lobjNetPosRecHelper.getField(0, 6)
            mstrTokenVal = lobjNetPosRecHelper.getField(0, 7)
            mMPCnid = CShort(lobjNetPosRecHelper.getField(0, 8))
            mstruserID = lobjNetPosRecHelper.getField(0, 4)
            mstrAdminUSID = lobjNetPosRecHelper.getField(0, 58)
            mstrSegName = lobjNetPosRecHelper.getField(0, 47)
            mstrSegName = gobjUtilityEMS.GetSegmentString(mstrSegName)
            lobjNetPosRecHelper.setField(0, 47, mstrSegName)
            ' Fields 47 and 9 are replaced with display strings for the segment and exchange.
            lobjNetPosRecHelper.setField(0, 9, gobjUtilityEMS.GetExchangeString(mintExchId))
            mdblPL = CDbl(lobjNetPosRecHelper.getField(0, 33))


            ' The net amount is sell minus buy, and the net quantity is buy minus sell. For
            ' example, start-of-day buys of 100 for 5000 and sells of 40 for 2100 give a net
            ' amount of -2900 and a net quantity of 60.
            mSDvalue = LDB.StartOfDayPositions.getSDBSQtyNAmnt(mstruserID, mintExchId, mintMktId, mstrTokenVal, mstrAdminUSID)
            mSdNetAmnt = (mSDvalue.SDSellAmount - mSDvalue.SDBuyAmount)
            mSdNetQty = (mSDvalue.SDBuyQuantity - mSDvalue.SDSellQuantity)


            If pblnCreateIntra = False Then
                ' The count is reset only on the first pass. The intraday pass leaves it as the
                ' caller passed it in.
                pintTotalRecinData = 0
                Select Case mMPCnid
                    Case 1
                        lblnDeliveryIntra = False
                        mlngBuyQty = CLng(lobjNetPosRecHelper.getField(0, 21))
                        mlngSellQty = CLng(lobjNetPosRecHelper.getField(0, 23))
                        mdblBuyVal = CDbl(lobjNetPosRecHelper.getField(0, 22))
                        mdblSellVal = CDbl(lobjNetPosRecHelper.getField(0, 24))
                        ' In this case fields 21 to 24 are taken as delivery totals and fields 17
                        ' to 19 as intraday trigger quantities.
                        mlngBuytrdlmtQty = CLng(lobjNetPosRecHelper.getField(0, 17)) 'Buy Trigger qty
                        mlngSelltrdlmtQty = CLng(lobjNetPosRecHelper.getField(0, 19)) 'Sell Trigger qty

                        'Condition added for not Showing Delivery record if there is no data in Delivery Field for today
                        If (mlngBuyQty > 0 OrElse mlngSellQty > 0 OrElse mSDvalue.SDBuyQuantity > 0 OrElse mSDvalue.SDSellQuantity > 0) Then
                            mdblCFVal = ((mdblSellVal - mdblBuyVal) + mSdNetAmnt)
                            mlngCfQty = (mlngBuyQty - mlngSellQty + mSdNetQty)
                            mstrDelIntra = "Y"
                            mstrDelIntraDescp = "Del"
                            lblnDeliveryIntra = True


                            ' Each of the two conditions adds one. The count is 2 only when
                            ' delivery activity and trigger quantities are both present.
                            pintTotalRecinData = CShort(pintTotalRecinData + 1)
                        End If
                        If (mlngBuytrdlmtQty > 0 OrElse mlngSelltrdlmtQty > 0) Then
                            pintTotalRecinData = CShort(pintTotalRecinData + 1)
                        End If

                        ' With no delivery activity, the record is shown as intraday from fields
                        ' 17 to 20, without any start-of-day adjustment. For example, delivery and
                        ' start-of-day all 0 with a buy trigger of 10 gives one Intra row.
                        If lblnDeliveryIntra = False Then
                            mlngBuyQty = CLng(lobjNetPosRecHelper.getField(0, 17))
                            mlngSellQty = CLng(lobjNetPosRecHelper.getField(0, 19))
                            mdblBuyVal = CDbl(lobjNetPosRecHelper.getField(0, 18))
                            mdblSellVal = CDbl(lobjNetPosRecHelper.getField(0, 20))

                            mdblCFVal = (mdblSellVal) - (mdblBuyVal)
                            mlngCfQty = mlngBuyQty - mlngSellQty
                            mstrDelIntra = "N"
                            mstrDelIntraDescp = "Intra"
                        End If

                    Case 3, 4, 6
                        mlngBuyQty = CLng(lobjNetPosRecHelper.getField(0, 21))
                        mlngSellQty = CLng(lobjNetPosRecHelper.getField(0, 23))
                        mdblBuyVal = CDbl(lobjNetPosRecHelper.getField(0, 22))
                        mdblSellVal = CDbl(lobjNetPosRecHelper.getField(0, 24))

                        ' Start-of-day quantities and amounts are removed so that buy and sell
                        ' show only today's trades. The CF quantity and value then add the
                        ' start-of-day net back.
                        mlngBuyQty = mlngBuyQty - mSDvalue.SDBuyQuantity
                        mdblBuyVal = mdblBuyVal - mSDvalue.SDBuyAmount

                        mlngSellQty = mlngSellQty - mSDvalue.SDSellQuantity
                        mdblSellVal = mdblSellVal - mSDvalue.SDSellAmount

                        ' Worked example: totals of buy 150 and sell 60, with start-of-day buy 100
                        ' and sell 40, give today buy 50 and sell 20. The CF quantity is 50 - 20 +
                        ' 60 = 90, the same as total buy minus total sell.
                        mdblCFVal = (mdblSellVal) - (mdblBuyVal) + mSdNetAmnt
                        mlngCfQty = mlngBuyQty - mlngSellQty + mSdNetQty
                        mstrDelIntra = "Y"
                        mstrDelIntraDescp = "Del"

                    ' The same start-of-day removal is applied, but to fields 17 to 20, and the
                    ' row is marked intraday.
                    Case 2, 5
                        mlngBuyQty = CLng(lobjNetPosRecHelper.getField(0, 17))
                        mlngSellQty = CLng(lobjNetPosRecHelper.getField(0, 19))
                        mdblBuyVal = CDbl(lobjNetPosRecHelper.getField(0, 18))
                        mdblSellVal = CDbl(lobjNetPosRecHelper.getField(0, 20))

                        mlngBuyQty = mlngBuyQty - mSDvalue.SDBuyQuantity
                        mdblBuyVal = mdblBuyVal - mSDvalue.SDBuyAmount

                        mlngSellQty = mlngSellQty - mSDvalue.SDSellQuantity
                        mdblSellVal = mdblSellVal - mSDvalue.SDSellAmount

                        mdblCFVal = (mdblSellVal) - (mdblBuyVal) + mSdNetAmnt
                        mlngCfQty = mlngBuyQty - mlngSellQty + mSdNetQty
                        mstrDelIntra = "N"
                        mstrDelIntraDescp = "Intra"

                End Select
            Else
                ' The intraday pass takes fields 17 to 20 as they are, with no start-of-day
                ' values.
                mlngBuyQty = CLng(lobjNetPosRecHelper.getField(0, 17))
                mlngSellQty = CLng(lobjNetPosRecHelper.getField(0, 19))
                mdblBuyVal = CDbl(lobjNetPosRecHelper.getField(0, 18))
                mdblSellVal = CDbl(lobjNetPosRecHelper.getField(0, 20))
                mdblCFVal = (mdblSellVal) - (mdblBuyVal)
                mlngCfQty = mlngBuyQty - mlngSellQty
                mstrDelIntra = "N"
                mstrDelIntraDescp = "Intra"
            End If


            lobjNetPosRecHelper.setField(0, 25, mstrDelIntra)
            ' Field 20, read above as a sell value on some branches, now holds the Del/Intra
            ' label.
            lobjNetPosRecHelper.setField(0, 20, mstrDelIntraDescp)
            ' A flat position has its value forced to zero, so the CF price below is also 0.
            If mlngCfQty = 0 Then
                mdblCFVal = 0
            End If

            mdblAvgBprice = 0
            mdblAvgSPrice = 0

            ' The CF price is the absolute value divided by the quantity. For example, a value of
            ' -50000 and a quantity of 10 give 5000.
            mdblCfApr = Math.Abs(IIf(mlngCfQty <> 0, CDbl(mdblCFVal / mlngCfQty), 0))
            ldblCFApr = mdblCfApr

            ' Field 54 gives the lot size that divides the average prices. For NSE currency the
            ' lot is fixed at 1000.
            mlngBroadLot = CLng(lobjNetPosRecHelper.getField(0, 54))
            If mintMktId = Constants.General.MKT_CURRENCY_VALUE Then
                If mintExchId = Constants.General.EX_NSE_VALUE Then
                    mlngBroadLot = 1000
                End If
                ' MCX currency values are scaled by 0.00001 and other currency values by 0.0001,
                ' rounded to 4 decimals. The CF price is also divided by the lot.
                If mintExchId = Constants.General.EX_MCX_VALUE Then
                    strBroadLotFactor = "0.00001"
                    mdblBuyVal = CDbl(FormatNumber(mdblBuyVal * 0.00001, 4, TriState.True))
                    mdblSellVal = CDbl(FormatNumber(mdblSellVal * 0.00001, 4, TriState.True))
                Else
                    strBroadLotFactor = "0.0001"
                    mdblBuyVal = CDbl(FormatNumber(mdblBuyVal * 0.0001, 4, TriState.True))
                    mdblSellVal = CDbl(FormatNumber(mdblSellVal * 0.0001, 4, TriState.True))
                End If
                mdblCfApr = mdblCfApr * CDbl(strBroadLotFactor) / mlngBroadLot
                ldblCFApr = CDbl(FormatNumber(ldblCFApr * CDbl(strBroadLotFactor) / mlngBroadLot, 4, TriState.True))
                mdblCFVal = CDbl(FormatNumber(mdblCFVal * CDbl(strBroadLotFactor), 4, TriState.True))
                ' Averages are value divided by quantity divided by lot. For example, a scaled buy
                ' value of 250 with quantity 1 and lot 1000 gives 0.25. A zero value leaves the
                ' average at 0.
                If mdblBuyVal > 0 Then
                    mdblAvgBprice = CDbl(FormatNumber(mdblBuyVal / mlngBuyQty / mlngBroadLot, 4, TriState.True))
                End If
                If mdblSellVal > 0 Then
                    mdblAvgSPrice = CDbl(FormatNumber(mdblSellVal / mlngSellQty / mlngBroadLot, 4, TriState.True))
                End If
                ' MCX average prices are scaled by a further 0.0001.
                If mintExchId = Constants.General.EX_MCX_VALUE Then
                    mdblAvgBprice = CDbl(FormatNumber(mdblAvgBprice * CDbl("0.0001"), 4, TriState.True))
                    mdblAvgSPrice = CDbl(FormatNumber(mdblAvgSPrice * CDbl("0.0001"), 4, TriState.True))
                End If
                ' P/L is rescaled only for currency; the non-currency branch leaves field 33
                ' unscaled.
                mdblPL *= CDbl(strBroadLotFactor)
            Else
                ' Non-currency values are scaled by 0.0001 and rounded to 2 decimals.
                mdblBuyVal = CDbl(FormatNumber(mdblBuyVal * 0.0001, 2))
                mdblSellVal = CDbl(FormatNumber(mdblSellVal * 0.0001, 2))
                mdblCfApr = ldblCFApr * 0.0001
                ldblCFApr = CDbl(FormatNumber(ldblCFApr * 0.0001, 2))
                mdblCFVal = CDbl(FormatNumber(mdblCFVal * 0.0001, 2))
                If mdblBuyVal > 0 Then
                    mdblAvgBprice = CDbl(FormatNumber(mdblBuyVal / mlngBuyQty / mlngBroadLot, 2))
                End If
                If mdblSellVal > 0 Then
                    mdblAvgSPrice = CDbl(FormatNumber(mdblSellVal / mlngSellQty / mlngBroadLot, 2))
                End If
            End If

            ' The CF quantity keeps its sign, while the CF value is written as an absolute number.
            ' Only the rounded CF price is written to field 30.
            lobjNetPosRecHelper.setField(0, 29, CStr(mlngCfQty))

            lobjNetPosRecHelper.setField(0, 31, CStr(Math.Abs(mdblCFVal)))

            lobjNetPosRecHelper.setField(0, 30, CStr(ldblCFApr))
            lobjNetPosRecHelper.setField(0, 33, CStr(mdblPL))

            lobjNetPosRecHelper.setField(0, 21, CStr(mlngBuyQty))
            lobjNetPosRecHelper.setField(0, 22, CStr(mdblBuyVal))

            lobjNetPosRecHelper.setField(0, 23, CStr(mlngSellQty))
            lobjNetPosRecHelper.setField(0, 24, CStr(mdblSellVal))

            ' Fields 42 and 43 repeat the scaled buy and sell values. Fields 10 and 11 take the
            ' average prices.
            lobjNetPosRecHelper.setField(0, 43, CStr(mdblSellVal))
            lobjNetPosRecHelper.setField(0, 42, CStr(mdblBuyVal))
            lobjNetPosRecHelper.setField(0, 10, CStr(mdblAvgBprice))
            lobjNetPosRecHelper.setField(0, 11, CStr(mdblAvgSPrice))
        Catch ex As Exception
            Trace.WriteLine("Error in Recalculate Values" & ex.Message)
            Throw
        End Try
        Return lobjNetPosRecHelper
    End Function

    'This function is used when there is request from UI to server
    Private Function getDataString(ByVal pobjRecHelper As RecordHelper) As String
        Dim iTemp As Integer
        Dim lstrBuilder As System.Text.StringBuilder
        Dim i As Short
        Try
            ' The location map is built on first use. The column headers array is read without a
            ' Nothing check.
            If mobjNetPosLocationMap Is Nothing Then
                PopulateNetPosColMap()
            End If
            lstrBuilder = New System.Text.StringBuilder
            lstrBuilder.Append("0||1|")
            lstrBuilder.Append(mobjNetPosColHeaders.Length)
            lstrBuilder.Append("~ ~ ~ ~ ~")
            For i = 0 To CShort(mobjNetPosColHeaders.Length - 1)
                ' A map value of -1 gives a literal "0" cell. A value of -99 gives a composite
                ' identifier. Any other value is the record field index.
                iTemp = CInt(mobjNetPosLocationMap(UCase(mobjNetPosColHeaders(i)).Trim))
                If iTemp = -1 Then
                    lstrBuilder.Append("0")
                ElseIf iTemp = -99 Then
                    If UCase(mobjNetPosColHeaders(i)).Trim = "CMP IDENTIFIER" Then
                        ' A -99 column whose name matches none of the three names adds nothing,
                        ' which leaves an empty cell between pipes.
                        lstrBuilder.Append(pobjRecHelper.getField(0, 7) & "^" & pobjRecHelper.getField(0, 3) & "^" & pobjRecHelper.getField(0, 6))
                    ElseIf UCase(mobjNetPosColHeaders(i)).Trim = "UNIQUE IDENTIFIER" Then
                        lstrBuilder.Append(pobjRecHelper.getField(0, 7) & "^" & pobjRecHelper.getField(0, 3) & "^" & pobjRecHelper.getField(0, 6) & "^" & pobjRecHelper.getField(0, 4) & "^" & pobjRecHelper.getField(0, 25) & "^" & pobjRecHelper.getField(0, 58))
                    ElseIf UCase(mobjNetPosColHeaders(i)).Trim = "DEALER ID" Then
                        lstrBuilder.Append(pobjRecHelper.getField(0, 58))
                    End If
                Else
                    lstrBuilder.Append(pobjRecHelper.getField(0, iTemp))
                End If
                lstrBuilder.Append("|")
            Next
            ' Every cell is followed by "|", so the last one is removed. For example, two columns
            ' mapped to 7 and -1 give "0||1|2~ ~ ~ ~ ~<token>|0".
            If mobjNetPosColHeaders.Length > 0 Then
                lstrBuilder.Remove(lstrBuilder.Length - 1, 1)
            End If
            Return lstrBuilder.ToString
        Catch
        End Try
        ' Any exception gives an empty string, which the caller then passes to addUpdEntry.
        Return ""
    End Function

End Class
