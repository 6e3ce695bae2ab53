' Adds instruments to a multi-leg market watch, either as local token records or by posting
' name/value arrays to the server, and builds pipe-delimited row messages for locally stored
' tokens. Search results arrive through ReceiveSelectedScript and go to AddSearchedScrips. It
' skips duplicates on single-leg watches and caps the row count. In local or temporary mode
' (gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch) it saves MarketWatchToken records
' through the controller; otherwise it sends GetNamesArray/GetValueArray pairs to
' "/AddArbitrageMarketWatchTokens". The returned ids feed mobjMarketWatchHelper.AddRow. Shared
' state: mobjSearchedScript must be set before GetValueArray reads it, and mlngBlankRowImageIndex
' is decremented to give each blank row a distinct negative token.
Imports Common3
Imports CommonFaces
Imports MultiLegMW.MarketWatchHelper
Imports BindingCollection
Imports Utilities.MarketWatch
Imports System.Windows.Forms
Imports Utilities
Imports System.Reflection
Imports System.Drawing.Printing
Imports TableToExcel
Imports Search
Imports System.Web.HttpUtility
Imports CommonFaces.MessageConverters
Imports Utilities.BusinessObjects
Imports SearchControl.cmpCustomizableSearchControl
Imports System.Linq
Imports LDB
Imports MultilegMW.SnapQuoteControl
Imports MultiLegMW.LocalSnapShotHelper
Imports GUI
Imports GUI.clsUtility
Imports Utilities.LIbraryUtitlites
Imports Common3.CommonDataStructures

Partial Public Class frmMultiLegMW

    Inherits cmpForm
    Implements IBaseForm
    Implements Search.ISearchReceiver

    ''' <summary>
    ''' Builds a 59-slot row message (indices 0 to 58) joined with "|". Slots above the highest
    ''' configured screen-field position stay Nothing and join as empty text. It requires at least
    ''' one screen field, because the maximum position is read from the last element of the sorted
    ''' position array.
    ''' </summary>
    Private Function Get61MessageFromLocal(ByRef pobjMWToken As LDB.LocalMarketWatch.MarketWatchToken, Optional ByVal pblnAddBlankRow As Boolean = False) As String
        Dim lstrMessage As String = ""
        Dim lintMaxPos As Integer
        Dim larrFieldSequence(mobjMarketWatchController.ScreenFieldsHash.Count - 1) As Integer
        Dim larrInstrumenttype() As String
        Dim lintCount As Integer
        Dim lstrExchangeName As String
        Dim lstrMarketName As String
        Dim lobjMWField As LocalDb.Screen.ScreenField

        For lintCount = 0 To mobjMarketWatchController.ScreenFieldsArray.Count - 1
            larrFieldSequence(lintCount) = CType(mobjMarketWatchController.ScreenFieldsArray(lintCount), LocalDb.Screen.ScreenField).Position
        Next

        ' Sorting puts the largest position last. Example: positions {0, 37, 48} give lintMaxPos
        ' 48, so slot 48 (exchange) is filled but slot 49 (market) is not.
        Array.Sort(larrFieldSequence)
        lintMaxPos = larrFieldSequence(larrFieldSequence.Length - 1)

        ' ReDim with upper bound 58 gives 59 elements, matching the 0 to 58 range checked below.
        ReDim larrInstrumenttype(58)

        Try
            ' A negative token marks a blank row, since blank rows get negative tokens from the
            ' decremented mlngBlankRowImageIndex. Such rows get empty text in every field slot.
            If pobjMWToken.Token < 0 Then
                pblnAddBlankRow = True
            End If

            'first set everything to blank
            For lintCount = 0 To mobjMarketWatchController.ScreenFieldsArray.Count - 1
                lobjMWField = CType(mobjMarketWatchController.ScreenFieldsArray(lintCount), LocalDb.Screen.ScreenField)

                If pblnAddBlankRow Then
                    If lobjMWField.Position >= 0 AndAlso lobjMWField.Position <= 58 Then larrInstrumenttype(lobjMWField.Position) = ""
                Else
                    ' Position 0 and positions above 58 are skipped here, because slot 0 is
                    ' overwritten with the message identifier below and higher slots do not exist.
                    Select Case lobjMWField.Position

                        Case Is <= 0, Is > 58

                        Case Else

                            ' The default text depends on data type: types 1 and 6 get empty text,
                            ' 2 gets "0", and 3 gets "0.00". Other types stay Nothing, which
                            ' String.Join renders as empty text.
                            Select Case lobjMWField.DataType

                                Case 1, 6
                                    larrInstrumenttype(lobjMWField.Position) = ""

                                Case 2
                                    larrInstrumenttype(lobjMWField.Position) = "0"

                                Case 3
                                    larrInstrumenttype(lobjMWField.Position) = "0.00"

                                Case Else

                            End Select

                    End Select
                End If
            Next

            ' Slots 0 to 4 always carry the header (message id, empty, exchange, segment, token)
            ' and overwrite any defaults set above.
            larrInstrumenttype(0) = Constants.MessageIdentifiers.MESSAGE_MARKET_WATCH_TEXT
            larrInstrumenttype(1) = ""
            larrInstrumenttype(2) = pobjMWToken.ExchangeId
            larrInstrumenttype(3) = pobjMWToken.SegmentId
            larrInstrumenttype(4) = pobjMWToken.Token

            Dim lobjScript As IScript
            ' If the instrument is not found, the message holds only the header and the defaults.
            lobjScript = gobjUtilityScript.GetScript(pobjMWToken.ExchangeId, pobjMWToken.Token, pobjMWToken.SegmentId)

            If lobjScript IsNot Nothing Then
                If 37 <= lintMaxPos Then larrInstrumenttype(37) = lobjScript.Symbol

                If 48 <= lintMaxPos Then
                    lstrExchangeName = gobjUtilityEMS.GetExchangeString(lobjScript.ExchangeId.ToString())
                    larrInstrumenttype(48) = lstrExchangeName ' Exchange
                End If

                If 49 <= lintMaxPos Then
                    lstrMarketName = modMDI.gobjUtilityEMS.GetMarketString(lobjScript.MarketId)
                    larrInstrumenttype(49) = lstrMarketName
                End If

                ' Slot 57 holds the "token^exchange^market" key. Example: token 1234, exchange 1
                ' and market 2 give "1234^1^2".
                If 57 <= lintMaxPos Then larrInstrumenttype(57) = lobjScript.Token & "^" & lobjScript.ExchangeId & "^" & lobjScript.MarketId

                ' This is an exact runtime type comparison, so a subclass of Security or Contract
                ' fills neither group of slots.
                If lobjScript.GetType Is GetType(Security) Then
                    With CType(lobjScript, Security)
                        If 38 <= lintMaxPos Then larrInstrumenttype(38) = .Series
                        If 44 <= lintMaxPos Then larrInstrumenttype(44) = .BSEGroupName
                        If 45 <= lintMaxPos Then larrInstrumenttype(45) = .BSEScriptName
                    End With
                ElseIf lobjScript.GetType Is GetType(Contract) Then
                    With CType(lobjScript, Contract)
                        If 39 <= lintMaxPos Then larrInstrumenttype(39) = .InstrumentName
                        If 40 <= lintMaxPos Then larrInstrumenttype(40) = .ExpiryDate
                        If 41 <= lintMaxPos Then larrInstrumenttype(41) = .StrikePrice
                        If 42 <= lintMaxPos Then larrInstrumenttype(42) = .OptionType
                        If 46 <= lintMaxPos Then larrInstrumenttype(46) = .BoardLotQuantity


                        If 53 <= lintMaxPos Then larrInstrumenttype(53) = .DisplayExpiryDate

                        If 51 <= lintMaxPos Then larrInstrumenttype(51) = .PQFactor
                        If 52 <= lintMaxPos Then larrInstrumenttype(52) = .TradingUnit
                    End With
                End If
            End If

            lstrMessage = String.Join("|", larrInstrumenttype)

        Catch ex As Exception
            ' On failure the method returns the empty string, because lstrMessage is only assigned
            ' after the join.
            Trace.WriteLine("Error in Get61MessageFromLocal : " & ex.ToString())
        End Try

        Return lstrMessage
    End Function


    ''' <summary>
    ''' Get Information regarding token
    ''' </summary>
    ''' <param name="pobjMWToken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetTokenInfo(ByRef pobjMWToken As LDB.LocalMarketWatch.MarketWatchToken) As String
        ' Builds a five-slot "|"-joined record whose slots are indexed by the MW_TOKEN_INFO
        ' members. It returns an empty string if an exception occurs.
        Dim lstrTokenInfo As String = ""
        Dim larrTokenInfo(4) As String
        Dim lintCount As Integer

        Try
            ' Prefilling with empty text makes any slot not assigned below join as an empty field
            ' rather than Nothing.
            For lintCount = 0 To larrTokenInfo.Length - 1
                larrTokenInfo(lintCount) = ""
            Next

            larrTokenInfo(MW_TOKEN_INFO.Id) = pobjMWToken.Id
            larrTokenInfo(MW_TOKEN_INFO.ExchangeId) = pobjMWToken.ExchangeId
            larrTokenInfo(MW_TOKEN_INFO.SegmentId) = pobjMWToken.SegmentId
            larrTokenInfo(MW_TOKEN_INFO.Token) = pobjMWToken.Token
            larrTokenInfo(MW_TOKEN_INFO.RowState) = pobjMWToken.RowState

            lstrTokenInfo = String.Join("|", larrTokenInfo)
        Catch ex As Exception
            Trace.WriteLine("GetTokenInfo : " & ex.Message)
        End Try

        Return lstrTokenInfo
    End Function

    ''' <summary>
    ''' Creates one token per leg of the scrip-add control, all sharing one row number, and adds
    ''' them to the controller as one collection. It then saves them and returns the row text
    ''' produced by GetAddedTokenForLocal for that row.
    ''' </summary>
    Public Sub SendInfoOnRowAdd(ByRef pstrReturnInfo As String)
        Dim lobjMWTokensCollection As New LDB.LocalMarketWatch.MarketWatchTokensCollection
        Dim lblnSucess As Boolean = True
        Dim lintRowNo As Integer

        ' Using MaxRow places the new row after the last existing row; the same value is kept in
        ' lintRowNo for the lookup at the end.
        gfrmScripAdd.getctlScript.RowNo = ctlMarketWatchControl.MaxRow
        lintRowNo = gfrmScripAdd.getctlScript.RowNo

        Dim i As Integer
        For i = 0 To gfrmScripAdd.getctlScript.NumberOfLegs - 1

            Dim lobjMarketWatchToken As New LDB.LocalMarketWatch.MarketWatchToken
            lobjMarketWatchToken.MarketWatchId = mobjMarketWatchController.MarketWatch.Id

            ' The leg index is the loop counter, so the legs are numbered from 0 to NumberOfLegs -
            ' 1 within the row.
            lobjMarketWatchToken.LegId = i
            lobjMarketWatchToken.ExchangeId = gobjUtilityEMS.GetExchangeId(gfrmScripAdd.getctlScript.GetExchange(i))
            lobjMarketWatchToken.SegmentId = gobjUtilityEMS.GetMarketId(gfrmScripAdd.getctlScript.GetMarket(i))
            lobjMarketWatchToken.Token = gfrmScripAdd.getctlScript.GetToken(i)

            lobjMarketWatchToken.RowNumber = gfrmScripAdd.getctlScript.RowNo
            lobjMWTokensCollection.Add(lobjMarketWatchToken)
        Next

        If lblnSucess Then
            mobjMarketWatchController.MarketWatchTokens.Add(lobjMWTokensCollection)
        End If

        mobjMarketWatchController.SaveMarketWatchTokens()

        pstrReturnInfo = GetAddedTokenForLocal(lintRowNo, False)

    End Sub

    ''' <summary>
    ''' Adds the current mobjSearchedScript to the shared mobjMWTokenCollection at row lintRowNo and
    ''' advances lintRowNo by reference, so successive calls fill consecutive rows. On a duplicate
    ''' in a single-leg watch it returns an error text instead of showing a dialog. It returns "" on
    ''' success.
    ''' </summary>
    Private Function SendInfoOnAddRowFromSearchScriptNew(ByRef lintRowNo As Integer) As String
        Dim lblnSucess As Boolean = True
        Dim lobjMarketWatchToken As LDB.LocalMarketWatch.MarketWatchToken
        Dim lstrErrorMsg As String = ""

        lobjMarketWatchToken = New LDB.LocalMarketWatch.MarketWatchToken

        If mobjMarketWatchHelper.MaxLegs = 1 Then
            If mobjSearchedScript IsNot Nothing Then
                ' The duplicate key is "id^exchange^market", looked up in the helper's data hash.
                ' This check runs only when the watch has one leg.
                If mobjMarketWatchHelper.MW_Datahash.Contains(mobjSearchedScript.Id & "^" & mobjSearchedScript.ExchangeId & "^" & mobjSearchedScript.MarketId) Then
                    lstrErrorMsg = "Script " & mobjSearchedScript.Symbol & " for Exchange  " & gobjUtilityEMS.GetExchangeString(mobjSearchedScript.ExchangeId.ToString()) & " is already present in leg 1 " & vbCrLf
                    Return lstrErrorMsg
                End If
            End If
        End If

        lobjMarketWatchToken.MarketWatchId = mobjMarketWatchController.MarketWatch.Id
        lobjMarketWatchToken.LegId = 0
        lobjMarketWatchToken.ExchangeId = mobjSearchedScript.ExchangeId
        lobjMarketWatchToken.SegmentId = mobjSearchedScript.MarketId
        lobjMarketWatchToken.Token = mobjSearchedScript.Id
        lobjMarketWatchToken.RowNumber = lintRowNo
        mobjMWTokenCollection.Add(lobjMarketWatchToken)
        lintRowNo += 1
        Return ""
    End Function

    ''' <summary>
    ''' Adds one row at MaxRow in local mode and returns its row text through pstrReturnInfo. The
    ''' row is either the searched instrument or, when pblnAddBlankRow is set, a placeholder row.
    ''' </summary>
    Private Sub SendInfoOnAddRowFromSearchScript(ByRef pstrReturnInfo As String, Optional ByVal pblnAddBlankRow As Boolean = False)
        Dim lobjMWTokensCollection As New LDB.LocalMarketWatch.MarketWatchTokensCollection
        Dim lblnSucess As Boolean = True
        Dim lobjMarketWatchToken As LDB.LocalMarketWatch.MarketWatchToken
        Dim lintRowNo As Integer

        lobjMarketWatchToken = New LDB.LocalMarketWatch.MarketWatchToken

        lintRowNo = ctlMarketWatchControl.MaxRow


        If pblnAddBlankRow Then

            lobjMarketWatchToken.MarketWatchId = mobjMarketWatchController.MarketWatch.Id


            lobjMarketWatchToken.LegId = 0
            ' Blank rows use -1 for exchange and segment, so they match no real instrument.
            lobjMarketWatchToken.ExchangeId = -1
            lobjMarketWatchToken.SegmentId = -1


            ' Each blank row takes the next lower negative token. Example: if the index is -3,
            ' this row gets -4 and the next blank row gets -5, so blank-row keys stay distinct.
            mlngBlankRowImageIndex -= 1
            lobjMarketWatchToken.Token = mlngBlankRowImageIndex

            lobjMarketWatchToken.RowNumber = lintRowNo

        Else
            lobjMarketWatchToken.MarketWatchId = mobjMarketWatchController.MarketWatch.Id
            lobjMarketWatchToken.LegId = 0
            lobjMarketWatchToken.ExchangeId = mobjSearchedScript.ExchangeId
            lobjMarketWatchToken.SegmentId = mobjSearchedScript.MarketId
            lobjMarketWatchToken.Token = mobjSearchedScript.Id

            lobjMarketWatchToken.RowNumber = lintRowNo

        End If


        lobjMWTokensCollection.Add(lobjMarketWatchToken)

        If lblnSucess Then
            mobjMarketWatchController.MarketWatchTokens.Add(lobjMWTokensCollection)
        End If

        mobjMarketWatchController.SaveMarketWatchTokens()

        pstrReturnInfo = GetAddedTokenForLocal(lintRowNo, pblnAddBlankRow)
    End Sub

    ''' <summary>
    ''' Recieve the scripts selected in Search
    ''' </summary>
    ''' <param name="sender">Sender of the Event</param>
    ''' <param name="e">ISearchEventArgs which contains the result selected</param>
    ''' <remarks></remarks>
    Public Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As Search.ISearchEventArgs) Implements Search.ISearchReceiver.ReceiveSelectedScript
        Try

            ''' If the message is broadcasted to all the clients connected to remoting server dont display script in all
            ''' 
            If Not e Is Nothing AndAlso Not e.Caller Is Nothing AndAlso CType(e.Caller, Form).Handle.GetHashCode.Equals(Me.Handle.GetHashCode) Then
                If Not e.Script Is Nothing Then
                    ''' Scrip added from Search
                    AddSearchedScrips(e)
                End If
                Exit Sub
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.DialogError)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds the Searched Script in the MarketWatch
    ''' </summary>
    ''' <param name="e">Arguments for Searching</param>
    ''' <param name="pobjContracts">Contracts to add instead of the ones in e</param>
    ''' <remarks></remarks>
    Public Sub AddSearchedScrips(ByVal e As Search.ISearchEventArgs, Optional ByVal pobjContracts As ScriptCollection = Nothing)
        Dim lblnStop As Boolean
        Dim lintScriptCount As Integer

        If mblnISFixedMW Then
            MessageBox.Show("Addition Of Scrips Not Allowed.", "Fixed MarketWatch", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim lintIndex As Integer
        Dim lintCurrentRow As Integer
        Dim lobjContracts As ScriptCollection
        Dim lobjMarketWatchToken As LDB.LocalMarketWatch.MarketWatchToken = Nothing
        Dim lobjMWTokenCollection As LDB.LocalMarketWatch.MarketWatchTokensCollection
        Dim lintIndex2 As Integer

        Dim larrNames As New ArrayList
        Dim lstrReturnIds As String

        Dim larrValues As New ArrayList

        lobjMWTokenCollection = New LDB.LocalMarketWatch.MarketWatchTokensCollection

        If IsNothing(pobjContracts) = False Then
            lobjContracts = pobjContracts
        Else
            lobjContracts = e.Script()
        End If

        ' An empty selection does nothing.
        If lobjContracts.Count > 0 Then
            Dim lstrTokenInfo As String = ""

            'If local both mw and temporary then get max row from local tokens.
            If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then

                ' The shared collection is reset here because it is written to the local database
                ' at the end of this call.
                mobjMWTokenCollection = New LDB.LocalMarketWatch.MarketWatchTokensCollection
                ' In local mode numbering starts at the grid's current row count; in server mode
                ' it continues from mintMaxRowEver, which is advanced below for each accepted row.
                lintCurrentRow = ctlMarketWatchControl.MaxRow

            Else
                'Insert after the highest row ever used, not at row 0
                lintCurrentRow = mintMaxRowEver

            End If

            For lintIndex = 0 To lobjContracts.Count - 1
                'For MMW should not add same contract

                mobjSearchedScript = lobjContracts.Item(lintIndex)

                If mobjMarketWatchHelper.MaxLegs = 1 Then
                    If mobjSearchedScript IsNot Nothing Then
                        ' A duplicate shows an error, selects the existing row, clears
                        ' mobjSearchedScript and moves to the next instrument without using a row
                        ' number.
                        If mobjMarketWatchHelper.MW_Datahash.Contains(mobjSearchedScript.Id & "^" & mobjSearchedScript.ExchangeId & "^" & mobjSearchedScript.MarketId) Then

                            MessageBox.Show("Scrip " + mobjSearchedScript.Symbol & " for Exchange  " & gobjUtilityEMS.GetExchangeString(mobjSearchedScript.ExchangeId.ToString()) & " is already present in leg 1 ", gstrMyTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ctlMarketWatchControl.OnItemClicked(CType(ctlMarketWatchControl.GetRowPositionOfKey(mobjSearchedScript.Token & "^" & mobjSearchedScript.ExchangeId & "^" & mobjSearchedScript.MarketId, 1), Integer), ctlMarketWatchControl.CurCol)
                            mobjSearchedScript = Nothing
                            Continue For
                        End If
                    End If
                End If


                ' Rows are numbered from 0, so a row is accepted only while its number is below
                ' the limit. Example: with a limit of 100, row 98 and 5 instruments, rows 98 and
                ' 99 are added, the third shows the message and the last two are skipped silently
                ' because lblnStop is then True.
                If MAX_MARKET_WATCH_TOKENS_PER_MW > lintCurrentRow Then

                    If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then
                        lobjMarketWatchToken = New LDB.LocalMarketWatch.MarketWatchToken
                        lobjMarketWatchToken.MarketWatchId = mobjMarketWatchController.MarketWatch.Id
                        lobjMarketWatchToken.LegId = 0
                        lobjMarketWatchToken.ExchangeId = mobjSearchedScript.ExchangeId
                        lobjMarketWatchToken.SegmentId = mobjSearchedScript.MarketId
                        lobjMarketWatchToken.Token = mobjSearchedScript.Id
                        lobjMarketWatchToken.RowNumber = lintCurrentRow
                        lobjMarketWatchToken.RowState = 1
                        lobjMWTokenCollection.Add(lobjMarketWatchToken)
                    Else
                        ' Name suffixes come from lintIndex2, which counts only accepted
                        ' instruments, so the server receives consecutive suffixes starting at 0.
                        ' GetValueArray reads mobjSearchedScript, so it must be set before this
                        ' call.
                        larrNames.AddRange(GetNamesArray(lintIndex2))
                        larrValues.AddRange(GetValueArray(0, False, lintCurrentRow))
                        lintIndex2 += 1
                    End If

                    lintCurrentRow += 1
                    mintMaxRowEver += 1
                    lintScriptCount += 1
                ElseIf lblnStop = False Then
                    If MessageBox.Show("Maximum Limit of Scrips Cant Be Greater Than  " & MAX_MARKET_WATCH_TOKENS_PER_MW, gstrMyTitle, MessageBoxButtons.OK, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                        lblnStop = True
                    End If
                End If
                ' Clearing the field stops a later SetData or GetValueArray call from reusing this
                ' instrument.
                mobjSearchedScript = Nothing
            Next

            If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then

                'If the token already exists, then the user will get a message saying token already present.
                'This functionality will be handled in commit.

                mobjMarketWatchController.MarketWatchTokens.Add(lobjMWTokenCollection)

                mobjMarketWatchController.SaveMarketWatchTokens()

                ' The row text is read back from the grid's MaxRow onward, after the new tokens
                ' are saved.
                lstrReturnIds = GetAddedTokensForLocal(ctlMarketWatchControl.MaxRow)

                LDB.LocalMarketWatch.MarketWatchToken.AddTokens(gobjSQLLiteUserScreenFieldsCon, mobjMWTokenCollection)

            Else
                ' rowcount is the number of accepted instruments and must match the number of
                ' suffixed name groups added above. The two empty name/value pairs end the
                ' request, as in SetData.
                larrNames.Add("rowcount")
                larrValues.Add(CType(lintScriptCount, String))

                larrNames.Add("MultiSelect")
                larrValues.Add("Y")

                larrNames.Add("")
                larrValues.Add("")

                larrNames.Add("")
                larrValues.Add("")

                lstrReturnIds = GetDataFromServer("/AddArbitrageMarketWatchTokens", CType(larrNames.ToArray(GetType(String)), String()), CType(larrValues.ToArray(GetType(String)), String()), False, Nothing, False, "")

            End If


            ' The count here includes skipped instruments. When more than one was selected, the
            ' last row is selected after the add; otherwise the current row stays selected.
            If lobjContracts.Count > 1 Then
                mobjMarketWatchHelper.AddRow(lstrReturnIds, True)
                ctlMarketWatchControl.OnItemClicked(ctlMarketWatchControl.MaxRow - 1, ctlMarketWatchControl.CurCol)
            Else
                mobjMarketWatchHelper.AddRow(lstrReturnIds, False)
                ctlMarketWatchControl.OnItemClicked(ctlMarketWatchControl.CurRow, ctlMarketWatchControl.CurCol)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds one row for mobjSearchedScript, or a blank row, and returns True only when the result's
    ''' first field equals the success flag. It returns False on a single-leg duplicate, a failure
    ''' flag or a Nothing result. Any exception is rethrown wrapped with a fixed message.
    ''' </summary>
    Private Function SetData(Optional ByVal pblnAddBlankRow As Boolean = False) As Boolean

        Try
            Dim lblnMessage As Boolean = False
            Dim lstrResult As String = ""
            Dim lintCount As Integer = 0
            Dim larrNames As New ArrayList
            Dim larrValues As New ArrayList
            Dim lobjRecordHelper As RecordSplitter.RecordHelper

            If pblnAddBlankRow = False Then
                If mobjMarketWatchHelper.MaxLegs = 1 Then
                    If mobjSearchedScript IsNot Nothing Then
                        If mobjMarketWatchHelper.MW_Datahash.Contains(mobjSearchedScript.Id & "^" & mobjSearchedScript.ExchangeId & "^" & mobjSearchedScript.MarketId) Then

                            MessageBox.Show("Scrip " + mobjSearchedScript.Symbol & " for Exchange  " & gobjUtilityEMS.GetExchangeString(mobjSearchedScript.ExchangeId.ToString()) & " is already present in leg 1 ", gstrMyTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ctlMarketWatchControl.OnItemClicked(CType(ctlMarketWatchControl.GetRowPositionOfKey(mobjSearchedScript.Token & "^" & mobjSearchedScript.ExchangeId & "^" & mobjSearchedScript.MarketId, 1), Integer), ctlMarketWatchControl.CurCol)
                            Return False
                        End If
                    End If
                End If
            End If

            'If local both mw and temporary then get data from local tokens
            If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then

                SendInfoOnAddRowFromSearchScript(lstrResult, pblnAddBlankRow)

            Else
                ' In server mode rowcount is the leg count. Each leg gets a suffixed name group
                ' filled from the same mobjSearchedScript, and its row number defaults to the
                ' grid's MaxRow.
                larrNames.Add("rowcount")
                larrValues.Add(mobjMarketWatchHelper.MaxLegs.ToString)

                For lintCount = 0 To CType(mobjMarketWatchHelper.MaxLegs - 1, Integer)
                    larrNames.AddRange(GetNamesArray(lintCount))
                    larrValues.AddRange(GetValueArray(lintCount, pblnAddBlankRow))
                Next

                larrNames.Add("")
                larrValues.Add("")

                larrNames.Add("")
                larrValues.Add("")

                lstrResult = GetDataFromServer("/AddArbitrageMarketWatchTokens", CType(larrNames.ToArray(GetType(String)), String()), CType(larrValues.ToArray(GetType(String)), String()), False, Nothing, False, "")

            End If

            If lstrResult IsNot Nothing Then

                ' The same success-flag check applies to the local text from
                ' SendInfoOnAddRowFromSearchScript and to the server reply, so both must start
                ' with the flag field.
                lobjRecordHelper = New RecordSplitter.RecordHelper(lstrResult)

                If lobjRecordHelper.getField(0, 0) <> Constants.General.SUCCESS_FLAG Then
                    Return False
                Else
                    AddRowsToMW(lstrResult)
                End If

                Return True
            End If

            Return False

        Catch ex As Exception
            Throw New Exception("Error while Addding Row in ScriptAddMultiLeggedControl ", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the 12 field names for one leg, each suffixed with the leg id; for example, leg 2
    ''' gives "MWTMWID2" through "MWTLegId2". The order must match GetValueArray slot for slot:
    ''' segment is at index 1 and exchange at index 2.
    ''' </summary>
    Private Shared Function GetNamesArray(ByVal pintLegId As Integer) As ArrayList
        Dim larrNames As New ArrayList

        larrNames.Insert(0, "MWTMWID" & pintLegId)
        larrNames.Insert(1, "MWTSegmentId" & pintLegId)
        larrNames.Insert(2, "MWTEXID" & pintLegId)
        larrNames.Insert(3, "MWTToken" & pintLegId)

        larrNames.Insert(4, "SCSymbol" & pintLegId)
        larrNames.Insert(5, "SCSeries" & pintLegId)
        larrNames.Insert(6, "NCNInstrumentName" & pintLegId)
        larrNames.Insert(7, "NCNExpiryDate" & pintLegId)
        larrNames.Insert(8, "NCNStrikePrice" & pintLegId)
        larrNames.Insert(9, "NCNOptionType" & pintLegId)


        larrNames.Insert(10, "MWTRowNo" & pintLegId)
        larrNames.Insert(11, "MWTLegId" & pintLegId)

        Return larrNames
    End Function

    ''' <summary>
    ''' Returns the 12 values that pair with GetNamesArray for one leg. In normal mode they come
    ''' from mobjSearchedScript, which must not be Nothing. pstrRowNo overrides the default row
    ''' number of MaxRow.
    ''' </summary>
    Private Function GetValueArray(ByVal pintLegId As Integer, Optional ByVal pblnAddBlankRow As Boolean = False, Optional ByVal pstrRowNo As String = Nothing) As ArrayList

        Dim larrValues As New ArrayList


        ' A blank row keeps the watch id, -1 for segment and exchange, and a fresh negative token.
        ' Every other slot, including row number and leg id, is left empty.
        If pblnAddBlankRow Then
            For lintCount As Integer = 0 To 11
                larrValues.Insert(lintCount, "")
            Next

            larrValues(0) = mlngMarketWatchId.ToString
            larrValues(1) = "-1"
            larrValues(2) = "-1"

            mlngBlankRowImageIndex -= 1
            larrValues(3) = mlngBlankRowImageIndex.ToString

        Else
            larrValues.Insert(0, mlngMarketWatchId.ToString)
            larrValues.Insert(1, mobjSearchedScript.MarketId.ToString)
            larrValues.Insert(2, mobjSearchedScript.ExchangeId.ToString)
            larrValues.Insert(3, mobjSearchedScript.Id.ToString)

            larrValues.Insert(4, mobjSearchedScript.Symbol.ToString)

            ' Equity-market instruments are read as Security and supply only the series. All other
            ' markets are cast to Contract, so they must actually be Contract instances.
            If mobjSearchedScript.MarketId = CType(Constants.General.MKT_EQUITY_VALUE, Double) Then
                Dim lobjSecurity As Security = CType(mobjSearchedScript, Security)
                larrValues.Insert(5, lobjSecurity.Series.ToString)

                larrValues.Insert(6, "")
                larrValues.Insert(7, "")
                larrValues.Insert(8, "")
                larrValues.Insert(9, "")


            Else
                Dim lobjContract As Contract = CType(mobjSearchedScript, Contract)
                larrValues.Insert(5, "")

                larrValues.Insert(6, lobjContract.InstrumentName.ToString)
                larrValues.Insert(7, lobjContract.ExpiryDate.ToString)
                ' The strike value is passed through GetActualStrikePrice rather than being sent
                ' as stored.
                larrValues.Insert(8, UtilitiesHelper.UtilityScript.GetActualStrikePrice(lobjContract.StrikePrice.ToString))
                larrValues.Insert(9, lobjContract.OptionType.ToString)

            End If

            If pstrRowNo Is Nothing Then  ''if a row no is given it is taken, otherwise the max row is taken for add row
                larrValues.Insert(10, ctlMarketWatchControl.MaxRow.ToString)
            Else
                larrValues.Insert(10, pstrRowNo)
            End If


            larrValues.Insert(11, pintLegId.ToString)

        End If
        Return larrValues
    End Function

End Class
