' Builds the text messages that load a multi-leg market watch grid from the local database, and
' routes grid double-clicks and chart menu clicks to the matching windows on the MDI main form.
' The message builders all use the same layout. Records are separated by "~" and fields by "|".
' Each section opens with "0||count|width". GetDataFromLocalDB writes the full grid.
' GetAddedTokenForLocal writes one row, and GetAddedTokensForLocal writes the rows from a given
' index to the end. All three read the controller's row-by-leg token table, leg count and
' screen-field collections. Selected-leg keys are split on "^" into token, exchange id and market
' id, in that order.
#Region " Imports "

Imports System.Collections
Imports System.Collections.Generic
Imports System.Text
Imports MultiLegMW
Imports GUI
Imports Constants.General

#End Region

Partial Public Class frmMultiLegMW
    Inherits cmpForm
    Implements IBaseForm

#Region " Private Members Variables "

#End Region

#Region " Private Sub Events "

#Region " Mouse Events "

    ''' <summary>
    ''' Picks an action from the name of the double-clicked column. The name is trimmed and
    ''' upper-cased, then cut after its first "."; for example "L1.LTP" becomes "LTP". A name with
    ''' no dot is left whole, because IndexOf returns -1 and Remove(0, 0) does nothing. The name is
    ''' then matched as a substring, case-insensitively, in a fixed order, and the first match wins.
    ''' The row index is not used.
    ''' </summary>
    Private Sub ctlMarketWatchControl_DoubleClick(ByVal Row As Integer, ByVal col As Integer) Handles ctlMarketWatchControl.GridItemDoubleClicked

        Dim strColName As String
        Dim lFrm As frmMDI
        Try
            ' Any failure here, such as a column index past the end of the array, leaves the
            ' handler silently.
            Dim objMarketWatchCols As MWColumn() = mobjMarketWatchHelper.getMarketWatchControl.MW_Columns_Array

            strColName = objMarketWatchCols(col).Name.Trim.ToUpper()

            strColName = strColName.Remove(0, strColName.IndexOf(".") + 1)

            ' The target form is the MDI parent unless SetMultiFrmOnwer is set, in which case the
            ' global main MDI form is used.
            If SetMultiFrmOnwer Is Nothing Then
                lFrm = Me.MdiParent
            Else
                lFrm = gfrmMDIMain
            End If

        Catch ex As System.Exception
            '' If exception return from here
            Exit Sub
        End Try

        ' InStr returns a position, and any nonzero position counts as True. The "LTP" test runs
        ' before the symbol, quantity and price tests, so a column whose name contains "LTP"
        ' always opens the security or contract details.
        If InStr(strColName, "LTP", CompareMethod.Text) Then
            ShowSecurityContractDetails()
        ElseIf InStr(strColName, gstrSymbolColNm, CompareMethod.Text) Then
            ' The order and market screens on the MDI form take a KeyEventArgs. An Escape key
            ' event is passed here in place of a real key press.
            lFrm.ShowMarketByPrice(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

        ElseIf InStr(strColName, "TOT TRD QTY", CompareMethod.Text) Then
            lFrm.ShowMarketMovement(Nothing)

        ElseIf InStr(strColName, gstrBuyQtyColNm, CompareMethod.Text) OrElse InStr(strColName, gstrBuyPriceColNm, CompareMethod.Text) Then
            ' The buy window is chosen by the current segment. A segment outside these four opens
            ' nothing, and the sell branch below works the same way.
            If gintCurrentSegment = MKT_EQUITY_VALUE Then
                lFrm.CMBuyOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

            ElseIf gintCurrentSegment = MKT_DERIVATIVE_VALUE Then
                lFrm.FNOBuyOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

            ElseIf gintCurrentSegment = MKT_COMMODITIES_VALUE Then
                lFrm.CommoditiesBuyOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

            ElseIf gintCurrentSegment = MKT_CURRENCY_VALUE Then
                lFrm.CurrencyBuyOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))
            End If
        ElseIf InStr(strColName, gstrSellQtyColNm, CompareMethod.Text) OrElse InStr(strColName, gstrSellPriceColNm, CompareMethod.Text) Then

            If gintCurrentSegment = MKT_EQUITY_VALUE Then
                lFrm.CMSellOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

            ElseIf gintCurrentSegment = MKT_DERIVATIVE_VALUE Then
                lFrm.FNOSellOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

            ElseIf gintCurrentSegment = MKT_COMMODITIES_VALUE Then
                lFrm.CommoditiesSellOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))

            ElseIf gintCurrentSegment = MKT_CURRENCY_VALUE Then
                lFrm.CurrencySellOrder(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))
            End If
        End If

    End Sub

    ''' <summary>the security or contract details of the selected scrip, chosen by its segment and exchange (the last price's double-click, the main menu's Security/Contract)</summary>
    Public Sub ShowSecurityContractDetails()
        ' Equity uses the CM symbol, series and exchange globals. Every other segment uses the FNO
        ' globals together with glngFNOToken.
        If gintCurrentSegment = MKT_EQUITY_VALUE Then
            ShowSecurityDetails(gstrCMSymbol, gstrCMSeries, gstrCMExchange)
        ElseIf gintCurrentSegment = MKT_DERIVATIVE_VALUE Then
            ShowContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
        ElseIf gintCurrentSegment = MKT_COMMODITIES_VALUE Then
            ' Within commodities the exchange id picks the contract screen. An exchange not listed
            ' here shows nothing.
            If gobjUtilityEMS.GetExchangeId(gstrFNOExchange) = EX_NMCE_VALUE Then
                ShowNMCEContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
            ElseIf gobjUtilityEMS.GetExchangeId(gstrFNOExchange) = EX_MCX_VALUE Then
                ShowMCXContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
            ElseIf gobjUtilityEMS.GetExchangeId(gstrFNOExchange) = EX_NCDEX_VALUE Then
                ShowNCDEXContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
            ElseIf gobjUtilityEMS.GetExchangeId(gstrFNOExchange) = EX_GBOT_VALUE Then
                ShowGBOTContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
            End If
        ElseIf gintCurrentSegment = MKT_CURRENCY_VALUE Then
            If gobjUtilityEMS.GetExchangeId(gstrFNOExchange) = EX_NSE_VALUE Then
                ShowNseCurrencyContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
            ElseIf gobjUtilityEMS.GetExchangeId(gstrFNOExchange) = gobjUtilityEMS.GetExchangeId(EX_USE) Then
                ShowBSECurrencyContracts(gstrFNOSymbol, gstrFNOInstrumentName, gstrFNOExpiryDate, gstrFNOOptionType, glngFNOToken)
            End If
        End If
    End Sub

#End Region

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Reorders a "token^exchange^market" key into "||market||token||exchange". For example,
    ''' "123^1^2" becomes "||2||123||1". Split never returns Nothing and always returns at least one
    ''' element, so a key with fewer than three parts throws IndexOutOfRangeException when index 1
    ''' or 2 is read.
    ''' </summary>
    Private Shared Function ConvertKeyFormat(ByVal pstrKey As String) As String
        Dim strExchangeId As String = ""
        Dim strResult As String
        Dim strMarketId As String = ""
        Dim strToken As String = ""
        strResult = ""
        Dim arrKey() As String = pstrKey.Split("^")
        If arrKey IsNot Nothing AndAlso arrKey.Length > 0 Then
            strToken = arrKey(0)
            strExchangeId = arrKey(1)
            strMarketId = arrKey(2)
            strResult = "||" & strMarketId & "||" & strToken & "||" & strExchangeId
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Returns the second "^" part of the key, which is the exchange id, or "" when that part is
    ''' empty. A key with fewer than two parts throws.
    ''' </summary>
    Private Shared Function GetExchangeIdFromSelectedLegKey(ByVal pstrKey As String) As String
        Dim strValue As String
        Dim arrKey() As String = pstrKey.Split("^")
        strValue = ""
        If arrKey(1) <> "" Then
            strValue = arrKey(1)
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' Returns the third "^" part of the key, which is the market id, or "" when that part is
    ''' empty.
    ''' </summary>
    Private Shared Function GetMarketIdFromSelectedLegKey(ByVal pstrKey As String) As String
        Dim strValue As String
        Dim arrKey() As String = pstrKey.Split("^")
        strValue = ""
        If arrKey(2) <> "" Then
            strValue = arrKey(2)
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' Returns the first "^" part of the key, which is the token, or "" when the key starts with
    ''' "^".
    ''' </summary>
    Private Shared Function GetTokenFromSelectedLegKey(ByVal pstrKey As String) As String
        Dim strValue As String
        Dim arrKey() As String = pstrKey.Split("^")
        strValue = ""
        If arrKey(0) <> "" Then
            strValue = arrKey(0)
        End If
        Return strValue
    End Function

#End Region

#Region " Class Properties "

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Fixed market watches cannot lose rows. The bounds check skips the delete when the current
    ''' row is past the last row.
    ''' </summary>
    Public Sub DeleteScrip()
        Dim objMWRow As MultiLegMW.MWRow
        If mblnISFixedMW = False Then
            If Me.ctlMarketWatchControl.MW_Rows_Array.Length > Me.ctlMarketWatchControl.CurRow Then
                ' The row object is captured before the grid removes it, so the helper still
                ' receives the removed row's data. CurRow is read again after the grid delete and
                ' passed to the helper with that row.
                objMWRow = Me.ctlMarketWatchControl.MW_Rows_Array(Me.ctlMarketWatchControl.CurRow)
                Me.ctlMarketWatchControl.DeleteRow(Me.ctlMarketWatchControl.CurRow)
                mobjMarketWatchHelper.DeleteRow(Me.ctlMarketWatchControl.CurRow, objMWRow, False)
                ' The caption is rebuilt so it reflects the scrip list after the delete.
                Me.Text = GetTitleWithScripInfo()
            End If
        End If
    End Sub

    Private Sub mntChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntChart.Click
        ' Nothing happens unless the grid has row info for the selected row.
        If ctlMarketWatchControl.GetRowInfo(mintSelectedRow) Is Nothing Then Exit Sub
        Dim strKey As String = mobjMarketWatchHelper.getCurrentlySelectedLegsKey()

        If strKey IsNot Nothing Then

            Dim arrKey() As String = strKey.Split("^")

            OpenChartWindow(strKey)

        End If
    End Sub

    Friend Sub mntChartForBSE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntChartForBSE.Click

        If ctlMarketWatchControl.GetRowInfo(mintSelectedRow) Is Nothing Then Exit Sub
        Dim strKey As String = mobjMarketWatchHelper.getCurrentlySelectedLegsKey()

        If strKey IsNot Nothing Then

            Dim arrKey() As String = strKey.Split("^")

            ' Only BSE equity scrips get the dedicated BSE chart form. The key parts are strings,
            ' and they are compared with the exchange and market constants. Every other exchange
            ' and market falls back to the general chart window.
            If arrKey(1) = EX_BSE_VALUE AndAlso arrKey(2) = MKT_EQUITY_VALUE Then

                Dim objBSECharts As New frmBSECharts
                objBSECharts.MdiParent = gfrmMDIMain

                ' GetScript takes the exchange id, then the token, then the market id, so the key
                ' parts are passed in the order 1, 0, 2.
                Dim objScrip As Utilities.Security = gobjUtilityScript.GetScript(CInt(arrKey(1)), CLng(arrKey(0)), CInt(arrKey(2)))

                objBSECharts.Symbol = objScrip.Symbol
                objBSECharts.ScripCode = CStr(objScrip.BSEToken)
                ' The form is shown first and the report is opened after, so OpenReport runs on a
                ' visible MDI child.
                objBSECharts.Show()
                objBSECharts.OpenReport()
            Else
                OpenChartWindow(strKey)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the full load message in four sections: the market watch header, one record per
    ''' selected column, one 61 message per leg, and the token info grouped by row. With no
    ''' argument, the row count is the number of tokens divided by the number of legs; for example,
    ''' 12 tokens with 3 legs gives 4 rows. A passed table uses its own length as the row count.
    ''' </summary>
    Private Function GetDataFromLocalDB(Optional ByVal pobjMWTokensRowWise As LDB.LocalMarketWatch.MarketWatchToken()() = Nothing) As String
        Dim strResponseValue As New System.Text.StringBuilder
        Dim intScripsRows As Integer
        Dim intNoOfLegs As Integer
        Dim objMWTokensRowWise()() As LDB.LocalMarketWatch.MarketWatchToken = Nothing
        Try
            '1. Set Rows
            '2. Set Tokens
            If pobjMWTokensRowWise Is Nothing Then
                objMWTokensRowWise = mobjMarketWatchController.MWTokensRowWise
                intScripsRows = mobjMarketWatchController.MarketWatchTokens.Count / mobjMarketWatchController.MarketWatch.NoOfLegs()
            Else
                objMWTokensRowWise = pobjMWTokensRowWise
                intScripsRows = pobjMWTokensRowWise.Length
            End If

            intNoOfLegs = mobjMarketWatchController.MarketWatch.NoOfLegs
            '1.1 Set header
            strResponseValue.Append("0||")
            strResponseValue.Append(19)
            strResponseValue.Append("~")
            ' Each section header holds a count and a width. Here the header section's count is
            ' 19, and its one record is the market watch's own fields.
            strResponseValue.Append(GetMarketWatchInfo(mobjMarketWatchController.MarketWatch))
            strResponseValue.Append("~")

            '1.2 -Set Receiving Cols Informations to 61 msg
            strResponseValue.Append("0||")
            strResponseValue.Append(mobjMarketWatchController.MarketWatchSelectedFields.Count)
            strResponseValue.Append("|")
            strResponseValue.Append(14)
            strResponseValue.Append("~")
            Dim lngColNo As Integer = 0
            For Each objMWField As LDB.LocalMarketWatch.MarketWatchField In mobjMarketWatchController.MarketWatchSelectedFields
                If objMWField IsNot Nothing Then
                    ' Any nonzero FormulaID counts as True here. Formula columns take their
                    ' screen-field metadata from one fixed entry of FormulaScreenFieldsHash. Other
                    ' columns look up their metadata by their own FieldId.
                    If objMWField.FormulaID Then
                        strResponseValue.Append(GetColumnInfo(objMWField, mobjMarketWatchController.FormulaScreenFieldsHash(CLng("2283")), lngColNo))
                    Else
                        strResponseValue.Append(GetColumnInfo(objMWField, mobjMarketWatchController.ScreenFieldsHash(objMWField.FieldId), lngColNo))
                    End If
                    strResponseValue.Append("~")
                    ' The running counter becomes each column's position in the message. Nothing
                    ' entries are skipped, so positions stay consecutive.
                    lngColNo += 1
                End If
            Next
            strResponseValue.Append("0||")
            ' The quote section's count is rows times legs; for example, 4 rows with 2 legs gives
            ' 8. Its width is the highest screen-field position.
            strResponseValue.Append(intScripsRows * intNoOfLegs)
            strResponseValue.Append("|")

            Dim arrScreenFields(mobjMarketWatchController.ScreenFieldsHash.Count - 1) As Integer
            For intCounter As Integer = 0 To mobjMarketWatchController.ScreenFieldsArray.Count - 1
                arrScreenFields(intCounter) = CType(mobjMarketWatchController.ScreenFieldsArray(intCounter), LocalDb.Screen.ScreenField).Position
            Next
            Array.Sort(arrScreenFields)
            ' After the ascending sort the last element is the highest screen-field position; with
            ' no screen fields the index is -1 and the exception reaches the caller.
            Dim objPosition As Integer = arrScreenFields(arrScreenFields.Length - 1)
            strResponseValue.Append(objPosition)
            strResponseValue.Append("~")

            For i As Integer = 0 To intScripsRows - 1
                For j As Integer = 0 To intNoOfLegs - 1
                    ' Empty legs write no record. The number of 61 records can therefore be lower
                    ' than the count written in the header.
                    If objMWTokensRowWise(i)(j) IsNot Nothing Then
                        strResponseValue.Append(Get61MessageFromLocal(objMWTokensRowWise(i)(j), False))
                        strResponseValue.Append("~")
                    End If
                Next
            Next

            strResponseValue.Append("0||")
            strResponseValue.Append(intScripsRows)
            strResponseValue.Append("|")
            ' The token section writes one record per row, with a width of five values per leg.
            ' With 2 legs the header reads "0||4|10" for 4 rows.
            strResponseValue.Append(intNoOfLegs * 5)
            strResponseValue.Append("~")
            For i As Integer = 0 To intScripsRows - 1
                For j As Integer = 0 To intNoOfLegs - 1
                    If objMWTokensRowWise(i)(j) IsNot Nothing Then
                        strResponseValue.Append(GetTokenInfo(objMWTokensRowWise(i)(j)))
                        ' j never reaches intNoOfLegs inside the loop, so a "|" follows every leg
                        ' that is present, and "~" closes the row.
                        If j <> intNoOfLegs Then
                            strResponseValue.Append("|")
                        End If
                    End If
                Next
                strResponseValue.Append("~")
            Next

        Catch ex As Exception
            Throw
        End Try
        ' Exceptions above propagate to the caller, so no partial message is returned.
        Return strResponseValue.ToString
    End Function

    ''' <summary>
    ''' Builds the message for one newly added row. The header holds the leg count and the number of
    ''' screen fields. Then come the 61 records for that row's legs, and then a token section with a
    ''' count of 1.
    ''' </summary>
    Private Function GetAddedTokenForLocal(ByVal pintRowNo As Integer, Optional ByVal pblnAddBlankRow As Boolean = False) As String
        Dim strResponseValue As New System.Text.StringBuilder
        Dim intNoOfLegs As Integer
        Try
            intNoOfLegs = mobjMarketWatchController.MarketWatch.NoOfLegs
            strResponseValue.Append("0||")
            strResponseValue.Append(intNoOfLegs)
            strResponseValue.Append("|")
            strResponseValue.Append(mobjMarketWatchController.ScreenFieldsHash.Count)
            strResponseValue.Append("~")

            'Get all legs info for that row
            For intLegNo As Integer = 0 To intNoOfLegs - 1
                If mobjMarketWatchController.MWTokensRowWise(pintRowNo)(intLegNo) IsNot Nothing Then
                    ' pblnAddBlankRow is passed on to Get61MessageFromLocal for every leg of the
                    ' row.
                    strResponseValue.Append(Get61MessageFromLocal(mobjMarketWatchController.MWTokensRowWise(pintRowNo)(intLegNo), pblnAddBlankRow))
                    strResponseValue.Append("~")
                End If
            Next
            strResponseValue.Append("0||")
            strResponseValue.Append(1)
            strResponseValue.Append("|")
            strResponseValue.Append(intNoOfLegs * 5)

            strResponseValue.Append("~")
            ' Each present leg's token info is followed by "|". Unlike the other builders, no "~"
            ' closes the message.
            For intLegNo As Integer = 0 To intNoOfLegs - 1
                If mobjMarketWatchController.MWTokensRowWise(pintRowNo)(intLegNo) IsNot Nothing Then
                    strResponseValue.Append(GetTokenInfo(mobjMarketWatchController.MWTokensRowWise(pintRowNo)(intLegNo)))
                    strResponseValue.Append("|")
                End If
            Next

        Catch ex As Exception
            ' On failure the exception reaches the caller, so no partial text is returned.
            Trace.WriteLine("Error in GetAddedTokenForLocal")
            Throw
        End Try
        Return strResponseValue.ToString
    End Function

    ''' <summary>
    ''' Builds the message for every row from pintRowNo to the end of the table. For example, with
    ''' 10 rows, pintRowNo 7 gives 3 rows, so the quote count is 3 times the leg count.
    ''' </summary>
    Private Function GetAddedTokensForLocal(ByVal pintRowNo As Integer) As String
        Dim strResponseValue As New System.Text.StringBuilder
        Dim intNoOfLegs As Integer
        Dim intNoOfRows As Integer
        Dim intPaddingRows As Integer
        Dim i As Integer, j As Integer
        Dim objMWTokensRowWise()() As LDB.LocalMarketWatch.MarketWatchToken = Nothing

        Try
            objMWTokensRowWise = mobjMarketWatchController.MWTokensRowWise
            intNoOfRows = objMWTokensRowWise.GetLength(0)
            intPaddingRows = mobjMarketWatchController.MWTokensRowWise.GetLength(0) - pintRowNo

            intNoOfLegs = mobjMarketWatchController.MarketWatch.NoOfLegs
            strResponseValue.Append("0||")
            strResponseValue.Append(intPaddingRows * intNoOfLegs)
            strResponseValue.Append("|")

            ' The array is sized from ScreenFieldsHash but filled from ScreenFieldsArray. After
            ' the ascending sort, its last element is taken as the quote section's width.
            Dim arrScreenFields(mobjMarketWatchController.ScreenFieldsHash.Count - 1) As Integer
            For intCounter As Integer = 0 To mobjMarketWatchController.ScreenFieldsArray.Count - 1
                arrScreenFields(intCounter) = CType(mobjMarketWatchController.ScreenFieldsArray(intCounter), LocalDb.Screen.ScreenField).Position
            Next
            Array.Sort(arrScreenFields)
            Dim objPosition As Integer = arrScreenFields(arrScreenFields.Length - 1)
            strResponseValue.Append(objPosition)
            strResponseValue.Append("~")

            ' The loop runs one step past the last row index. The intNoOfRows > i check makes that
            ' final step write nothing.
            For i = pintRowNo To intNoOfRows
                For j = 0 To intNoOfLegs - 1
                    If intNoOfRows > i Then
                        If objMWTokensRowWise(i)(j) IsNot Nothing Then
                            strResponseValue.Append(Get61MessageFromLocal(objMWTokensRowWise(i)(j), False))
                            strResponseValue.Append("~")
                        End If
                    End If
                Next
            Next

            strResponseValue.Append("0||")
            strResponseValue.Append(intPaddingRows)
            strResponseValue.Append("|")
            strResponseValue.Append(intNoOfLegs * 5)
            strResponseValue.Append("~")

            'Get all legs info for that row
            For i = pintRowNo To intNoOfRows
                ' The same guard applies here, so the token section gets exactly one "~"-closed
                ' record for each row from pintRowNo onward.
                If intNoOfRows > i Then
                    For j = 0 To intNoOfLegs - 1
                        If objMWTokensRowWise(i)(j) IsNot Nothing Then
                            strResponseValue.Append(GetTokenInfo(objMWTokensRowWise(i)(j)))
                            If j <> intNoOfLegs Then
                                strResponseValue.Append("|")
                            End If
                        End If
                    Next
                    strResponseValue.Append("~")
                End If
            Next

        Catch ex As Exception
            Throw
        End Try
        Return strResponseValue.ToString
    End Function

    ''' <summary>
    ''' Copies the market watch's fields into slots chosen by MW_INFO and joins them with "|".
    ''' String.Join writes any slot left Nothing as an empty field. Any failure returns "", and the
    ''' parameter itself is never reassigned.
    ''' </summary>
    Private Shared Function GetMarketWatchInfo(ByRef pobjMarketWatch As LDB.LocalMarketWatch.MarketWatch) As String
        Dim arrMWInfo(19) As String
        Try
            'Default values
            arrMWInfo(MW_INFO.MWID) = pobjMarketWatch.Id
            arrMWInfo(MW_INFO.MWUSID) = pobjMarketWatch.UserId
            arrMWInfo(MW_INFO.MWName) = pobjMarketWatch.Name
            arrMWInfo(MW_INFO.MWSegmentId) = pobjMarketWatch.SegmentId
            arrMWInfo(MW_INFO.MWFormat) = pobjMarketWatch.Format
            arrMWInfo(MW_INFO.MWNoOfLegs) = pobjMarketWatch.NoOfLegs
            arrMWInfo(MW_INFO.MWSortType) = pobjMarketWatch.SortType
            arrMWInfo(MW_INFO.MWSortFrequency) = pobjMarketWatch.SortFrequency
            arrMWInfo(MW_INFO.MWCreatedBy) = pobjMarketWatch.CreatedBy
            arrMWInfo(MW_INFO.MWCreatedAt) = pobjMarketWatch.CreatedAt
            arrMWInfo(MW_INFO.MWLastUpdatedBy) = pobjMarketWatch.LastUpdatedBy
            arrMWInfo(MW_INFO.MWLastUpdatedAt) = pobjMarketWatch.LastUpdatedAt
            arrMWInfo(MW_INFO.MWFIELD1) = pobjMarketWatch.Field1
            arrMWInfo(MW_INFO.MWFIELD2) = pobjMarketWatch.Field2
            arrMWInfo(MW_INFO.MWFIELD3) = pobjMarketWatch.Field3
            arrMWInfo(MW_INFO.MWFIELD4) = pobjMarketWatch.Field4
            arrMWInfo(MW_INFO.MWROWSTATE) = pobjMarketWatch.RowState
            arrMWInfo(MW_INFO.MWType) = pobjMarketWatch.Type
            arrMWInfo(MW_INFO.MWAdmin) = pobjMarketWatch.Admin

            Return String.Join("|", arrMWInfo)
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Function GetColumnInfo(ByRef pobjMWField As LDB.LocalMarketWatch.MarketWatchField, ByRef pobjScreenField As LocalDb.Screen.ScreenField, ByVal pintPosition As Integer) As String 'Just For Simplicity
        ' All slots are set to "" first, so slots left unset become empty fields when the array is
        ' joined.
        Dim strValue(14) As String
        Try

            For intArrayCounter As Integer = 0 To strValue.Length - 1
                strValue(intArrayCounter) = ""
            Next

            strValue(MW_COLUMN_INFO.MWFID) = pobjMWField.Id    '1
            strValue(MW_COLUMN_INFO.MWFFieldId) = pobjMWField.FieldId  '2
            strValue(MW_COLUMN_INFO.MWFLegId) = pobjMWField.LegId    '3
            ' The position written is the caller's running column counter. It is separate from the
            ' screen field's own position, which is written to SFPosition below.
            strValue(MW_COLUMN_INFO.MWFPosition) = pintPosition
            ' For a formula column, the name and text come from the user formula whose Id matches
            ' FormulaID, and the field is marked Selected on the caller's object. If no formula
            ' matches, both slots stay empty.
            If pobjMWField.FormulaID > 0 Then
                Dim arlUserFormulas As ArrayList = mobjMarketWatchController.MarketWatchUserFormulas
                For intIndex As Integer = 0 To arlUserFormulas.Count - 1
                    If CType(arlUserFormulas(intIndex), FormulaData).Id = pobjMWField.FormulaID Then
                        strValue(MW_COLUMN_INFO.SFDisplayName) = CType(arlUserFormulas(intIndex), FormulaData).FormulaName ' Sent FormulaName instead of FieldName
                        strValue(MW_COLUMN_INFO.FormulaText) = CType(arlUserFormulas(intIndex), FormulaData).Formula
                        pobjMWField.Selected = True
                    End If
                Next
            Else
                strValue(MW_COLUMN_INFO.SFDisplayName) = pobjMWField.DisplayName
                strValue(MW_COLUMN_INFO.FormulaText) = ""
            End If

            strValue(MW_COLUMN_INFO.MWFFIELD3) = pobjMWField.Field3  '7
            strValue(MW_COLUMN_INFO.SFTypeAlign) = pobjScreenField.Alignment  '8
            ' Columns are always sent as not hidden.
            strValue(MW_COLUMN_INFO.SFTypeHidden) = "0" '9
            strValue(MW_COLUMN_INFO.SFDataType) = pobjScreenField.DataType  '11
            strValue(MW_COLUMN_INFO.SFPosition) = pobjScreenField.Position '12
            strValue(MW_COLUMN_INFO.MWFSortOrder) = pobjMWField.SortOrder    '13 - DB No
            strValue(MW_COLUMN_INFO.MWFSortSequence) = pobjMWField.SortSequence '14 - DB No

            strValue(MW_COLUMN_INFO.MWFROWSTATE) = pobjMWField.RowState '15 - RowState of Column

            ' Any failure, such as a Nothing screen field, returns "" instead of a partial record.
            Return String.Join("|", strValue)
        Catch ex As Exception
        End Try
        Return ""
    End Function

#End Region

End Class
