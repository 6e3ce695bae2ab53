' Part of the multi-leg market watch form that handles search parameters, market-by-price export,
' scrip import from a file and company information pages. SetNameParameters and SetValueParameters
' fill two parallel arrays in which each index pairs a parameter name with its default value. The
' market-by-price path adds a sheet to a late-bound workbook and sends one request per scrip key
' taken from the watch control. The file import reads comma-separated lines, resolves each line to
' a script object and adds all found scrips to the watch in one call at the end. The menu handlers
' resolve the selected row to its BSE token and open a page only when a token is found.
Imports GUI
Imports MultiLegMW.MarketWatchHelper
Imports Constants
Imports Utilities.UtilitiesHelper

Partial Public Class frmMultiLegMW
    Inherits cmpForm
    Implements IBaseForm

#Region "Market By Price"

    ''' <summary>
    ''' Index 11, the token name, is set out of order but still pairs with value index 11 in
    ''' SetValueParameters. Both methods must keep the same index layout, 0 to 15.
    ''' </summary>
    Private Sub SetNameParameters()

        mstrNameParameters(0) = SearchConstants.PARAMEXCHANGE
        mstrNameParameters(1) = SearchConstants.PARAMMARKET
        mstrNameParameters(2) = SearchConstants.PARAMSEGMENT
        mstrNameParameters(11) = SearchConstants.PARAMTOKEN
        mstrNameParameters(3) = SearchConstants.PARAMSYMBOL
        mstrNameParameters(4) = SearchConstants.PARAMSERIES
        mstrNameParameters(5) = SearchConstants.PARAMINTRADAY
        mstrNameParameters(6) = SearchConstants.PARAMINSTRUMENTTYPE
        mstrNameParameters(7) = SearchConstants.PARAMOPTIONTYPE
        mstrNameParameters(8) = UserBean.f_BackOfficeId
        mstrNameParameters(9) = SearchConstants.PARAMGROUP
        mstrNameParameters(10) = SearchConstants.PARAMAGGREGATE

        mstrNameParameters(12) = "broughtforward"
        mstrNameParameters(13) = "carryforward"
        mstrNameParameters(14) = "daysposition"

        ' Setting the UserID for any specific user
        mstrNameParameters(15) = SearchConstants.PARAMUSERID

    End Sub


    ''' <summary>
    ''' Defaults paired by index with SetNameParameters: "0" for exchange, market and segment,
    ''' blanks for the scrip fields, the login id for the back-office entry, and "Y"/"N" flags for
    ''' the group, aggregate and position entries.
    ''' </summary>
    Private Sub SetValueParameters()

        mstrValueParameters(0) = "0"
        mstrValueParameters(1) = "0"
        mstrValueParameters(2) = "0"
        mstrValueParameters(11) = ""
        mstrValueParameters(3) = ""
        mstrValueParameters(4) = ""
        mstrValueParameters(5) = ""
        mstrValueParameters(6) = ""
        mstrValueParameters(7) = ""
        mstrValueParameters(8) = gobjUtilityLoginDetails.UserLoginId
        mstrValueParameters(9) = "Y"
        mstrValueParameters(10) = "0"

        mstrValueParameters(12) = "N"
        mstrValueParameters(13) = "Y"
        mstrValueParameters(14) = "Y"

        ' Setting the UserID for any specific user
        mstrValueParameters(15) = ""

    End Sub

    ''' <summary>
    ''' Adds an empty "MktByPrice" sheet and requests market-by-price data for every scrip in the
    ''' watch. Only a workbook with four sheets or fewer gets the sheet. Any failure is shown, and
    ''' the workbook keeps whatever was done before the failure.
    ''' </summary>
    Public Sub SetMarketByPriceInExcelSheet(ByRef oWB As Object)
        Dim newSheet As Object = Nothing

        Try

            If oWB IsNot Nothing Then

                If oWB.Sheets.Count <= 4 Then
                    ' The new sheet is placed after the current last sheet.
                    newSheet = oWB.Sheets.Add(After:=oWB.Sheets(oWB.Sheets.Count))
                    newSheet.Name = "MktByPrice"
                    ' Reselects the market watch sheet by name. If no sheet has that name, the
                    ' error goes to the catch below and is shown to the user.
                    oWB.Sheets("Market Watch - " & mstrMarketWatchName).Select()

                    ' Requests are sent only when a sheet was added.
                    RegisterMBPScript()
                End If

            End If

        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)
        End Try

    End Sub

    Private Sub RegisterMBPScript()

        Dim strScrip As String
        Dim strCompKeys() As String
        Dim i As Integer

        ' The key string is split on "~" below. Nothing is turned into an empty string, so an
        ' empty watch sends no request.
        mstrSecurities = ctlMarketWatchControl.GetKeys(-1, -1)

        If mstrSecurities Is Nothing Then
            mstrSecurities = ""
        End If

        If mstrSecurities <> "" Then

            strCompKeys = mstrSecurities.Split("~"c)

            For i = 0 To strCompKeys.Length - 1
                strScrip = ""
                ' Each key passes through ConvertKey and then GetMBPMessageString before it is
                ' sent, one message per scrip.
                strScrip = ConvertKey(strCompKeys(i))
                strScrip = GetMBPMessageString(True, strScrip)
                SendMBPMessages(strScrip)
            Next

        End If

    End Sub

#End Region

    Private Sub mntAddScripsFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntAddScripsFromFile.Click

        Dim objScripCollection As Utilities.ScriptCollection
        Dim objReader As System.IO.StreamReader = Nothing

        objScripCollection = New Utilities.ScriptCollection()

        opfOpenScripFile.Multiselect = False
        opfOpenScripFile.FileName = "ScripsFile.txt"

        If opfOpenScripFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim intExchangeId As Integer
            Dim intMarketId As Integer
            Dim lngExpiryDate As Long
            Dim objScript As Utilities.IScript
            Dim strLine As String
            Dim strStrikePrice As String
            Dim strFields() As String

            Try
                objScript = Nothing
                objReader = New System.IO.StreamReader(opfOpenScripFile.FileName)

                ' Reads to the end of the file. Blank lines are skipped.
                While objReader.Peek() <> -1

                    strLine = objReader.ReadLine()
                    ' Reset for each line, so a line that resolves to nothing cannot add the
                    ' previous line's script again.
                    objScript = Nothing

                    If strLine IsNot Nothing AndAlso strLine.Trim().Length > 0 Then

                        strFields = strLine.Split(","c)

                        If strFields IsNot Nothing Then

                            ' The format is chosen by field count: 8 fields is a full description,
                            ' 3 fields is exchange, market and token, and 1 field is a BSE scrip
                            ' code. Lines with any other count are ignored.
                            If strFields.Length = ScripFile.Size Then

                                intExchangeId = CInt(gobjUtilityEMS.GetExchangeId(strFields(ScripFile.Exchanage)))

                                ' An exchange that does not resolve to a positive id causes the
                                ' line to be skipped.
                                If intExchangeId > 0 Then

                                    intMarketId = CInt(gobjUtilityEMS.GetMarketId(strFields(ScripFile.Market)))
                                    lngExpiryDate = CLng(gobjUtilityScript.GetLongExpiryDateForScript(intExchangeId, strFields(ScripFile.ExpiryDate), CStr(intMarketId)))
                                    strStrikePrice = UtilityScript.GetActualStrikePrice(strFields(ScripFile.StrikePrice))

                                    ' An empty strike price is passed to the lookup as "-1".
                                    If strStrikePrice.Trim().Length = 0 Then
                                        strStrikePrice = "-1"
                                    End If

                                    ' A BSE equity line with a blank series is looked up by the
                                    ' scrip code in the symbol field, not by the full description.
                                    If intExchangeId = General.EX_BSE_VALUE AndAlso intMarketId = General.MKT_EQUITY_VALUE AndAlso strFields(ScripFile.Series).Trim().Length = 0 Then
                                        objScript = gobjBusinessLogic.ScriptDetails.GetSecurityWithBseScripCode(strFields(ScripFile.Symbol))
                                    Else
                                        objScript = gobjBusinessLogic.ScriptDetails.GetScript(intExchangeId, intMarketId, strFields(ScripFile.Symbol), strFields(ScripFile.InstrumentName), CStr(lngExpiryDate), strStrikePrice, strFields(ScripFile.OptionType), strFields(ScripFile.Series))
                                    End If

                                End If

                            ElseIf strFields.Length = CompactFile.Size Then

                                intExchangeId = CInt(gobjUtilityEMS.GetExchangeId(strFields(CompactFile.Exchange)))
                                intMarketId = CInt(gobjUtilityEMS.GetMarketId(strFields(CompactFile.Market)))
                                ' CLng throws on a non-numeric token, which ends the read loop
                                ' through the catch.
                                objScript = gobjBusinessLogic.ScriptDetails.GetScriptByToken(intExchangeId, CLng(strFields(CompactFile.Token)), intMarketId)

                            ElseIf strFields.Length = 1 Then

                                objScript = gobjBusinessLogic.ScriptDetails.GetSecurityWithBseScripCode(strFields(0))

                            End If

                            If objScript IsNot Nothing Then
                                objScripCollection.Add(objScript)
                            End If

                        End If

                    End If

                End While

            Catch ex As Exception
                ' An error stops reading the rest of the file, but scrips found before the error
                ' are still added below.
                Trace.WriteLine("Error in mntAddScripsFromFile_Click" & ex.Message)
            Finally
                ' Closing in Finally releases the file whether or not reading failed.
                If objReader IsNot Nothing Then
                    objReader.Close()
                    objReader = Nothing
                End If
            End Try

            Try
                ' All scrips are added in one call after the file is closed, and
                ' RefreshColorSettings then runs for the updated watch.
                AddSearchedScrips(Nothing, objScripCollection)
                RefreshColorSettings()
                objScripCollection.Clear()
                objScripCollection = Nothing
            Catch ex As Exception
                Trace.WriteLine("Error in mntAddScripsFromFile_Click" & ex.Message)
            End Try

        End If

    End Sub

    Private Sub openCorprateInfoInBrowser(ByVal pstrURL As String)
        Try
            ' Shell with Wait set to False returns without waiting for the browser. Any failure,
            ' such as a missing executable, is silently ignored.
            Shell("C:\Program Files\Internet Explorer\IEXPLORE.EXE " & pstrURL, AppWinStyle.NormalFocus, False, -1)
        Catch ex As Exception
        End Try
    End Sub

    Private Function GetScriptCode() As String

        Dim strKey As String
        Dim strKeyParts() As String
        Dim objSecurity As Utilities.Security

        Try

            ' An empty string is returned unless a row is selected and the helper supplies a key.
            If ctlMarketWatchControl.GetRowInfo(mintSelectedRow) IsNot Nothing Then

                strKey = mobjMarketWatchHelper.getCurrentlySelectedLegsKey()

                If strKey IsNot Nothing Then

                    ' The key has "^"-separated parts. Part 1 is compared with the BSE exchange
                    ' value, and parts 1, 0 and 2 are passed to GetScript in that order.
                    strKeyParts = strKey.Split("^"c)

                    If strKeyParts(1) = General.EX_BSE_VALUE Then
                        objSecurity = CType(gobjUtilityScript.GetScript(CInt(strKeyParts(1)), CLng(strKeyParts(0)), CInt(strKeyParts(2))), Utilities.Security)
                        ' Only BSE scrips yield a code. Any other exchange, or any exception,
                        ' gives an empty string.
                        Return CStr(objSecurity.BSEToken)
                    End If

                    Return String.Empty
                End If

                Return String.Empty
            End If

            Return String.Empty

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' This handler and the five after it share one pattern: get the BSE code of the selected scrip
    ''' and open a page for it, or do nothing when no code is found.
    ''' </summary>
    Private Sub mntAnnouncements_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntAnnouncements.Click
        Dim strScripCode As String = GetScriptCode()
        If String.IsNullOrEmpty(strScripCode) Then
            Return
        End If
        openCorprateInfoInBrowser("http://www.bseindia.com/qresann/announcecom.asp?scrip_cd=" & strScripCode)
    End Sub

    Private Sub mntBoardMeetings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntBoardMeetings.Click
        Dim strScripCode As String = GetScriptCode()
        If String.IsNullOrEmpty(strScripCode) Then
            Return
        End If
        openCorprateInfoInBrowser("http://www.bseindia.com/mktlive/ScripWiseCorpAction.asp?scripcd=" & strScripCode)
    End Sub

    Private Sub mntShareholdingpattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntShareholdingpattern.Click
        Dim strScripCode As String = GetScriptCode()
        If String.IsNullOrEmpty(strScripCode) Then
            Return
        End If
        openCorprateInfoInBrowser("http://www.bseindia.com/shareholding/searchresult.asp?scripcd=" & strScripCode)
    End Sub

    Private Sub mntFinancialResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntFinancialResults.Click
        Dim strScripCode As String = GetScriptCode()
        If String.IsNullOrEmpty(strScripCode) Then
            Return
        End If
        openCorprateInfoInBrowser("http://www.bseindia.com/qresann/result.asp?scrip_cd=" & strScripCode)
    End Sub

    Private Sub mntCompanyAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCompanyAddress.Click
        Dim strScripCode As String = GetScriptCode()
        If String.IsNullOrEmpty(strScripCode) Then
            Return
        End If
        openCorprateInfoInBrowser("http://www.bseindia.com/qresann/comp_info.asp?scrip_cd=" & strScripCode)
    End Sub

    Private Sub mntTechnicalReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntTechnicalReports.Click
        Dim strScripCode As String = GetScriptCode()
        If String.IsNullOrEmpty(strScripCode) Then
            Return
        End If
        openCorprateInfoInBrowser("http://www.bseindia.com/bseplus/StockReach/AdvanceStockReach.aspx?scripcode=" & strScripCode)
    End Sub

    ''' <summary>
    ''' Field positions of a three-field import line. Size equals the field count and is how
    ''' mntAddScripsFromFile_Click recognises this format.
    ''' </summary>
    Private Enum CompactFile As Integer
        Exchange = 0
        Market = 1
        Token = 2
        Size = 3
    End Enum

    ''' <summary>
    ''' Callback type that receives whether a header should be shown.
    ''' </summary>
    Public Delegate Sub HeaderDisplayEventHandler(ByVal pblnShowHeader As Boolean)

    ''' <summary>
    ''' Field positions for column records. SIZE is one past the last index, so it equals the field
    ''' count, 14.
    ''' </summary>
    Public Enum MW_COLUMN_INFO As Integer
        MWFID = 0
        MWFFieldId = 1
        MWFLegId = 2
        MWFPosition = 3
        SFDisplayName = 4
        FormulaText = 5
        MWFFIELD3 = 6
        SFTypeAlign = 7
        SFTypeHidden = 8
        SFDataType = 9
        SFPosition = 10
        MWFSortOrder = 11
        MWFSortSequence = 12
        MWFROWSTATE = 13
        SIZE = 14
    End Enum

    ''' <summary>
    ''' Field positions for market watch records. SIZE, 19, is the field count.
    ''' </summary>
    Public Enum MW_INFO As Integer
        MWID = 0
        MWUSID = 1
        MWName = 2
        MWSegmentId = 3
        MWFormat = 4
        MWCreatedBy = 5
        MWCreatedAt = 6
        MWLastUpdatedBy = 7
        MWLastUpdatedAt = 8
        MWFIELD1 = 9
        MWFIELD2 = 10
        MWFIELD3 = 11
        MWFIELD4 = 12
        MWROWSTATE = 13
        MWType = 14
        MWAdmin = 15
        MWNoOfLegs = 16
        MWSortType = 17
        MWSortFrequency = 18
        SIZE = 19
    End Enum

    ''' <summary>
    ''' Field positions for token records. SIZE, 5, is the field count.
    ''' </summary>
    Public Enum MW_TOKEN_INFO As Integer
        Id = 0
        ExchangeId = 1
        SegmentId = 2
        Token = 3
        RowState = 4
        SIZE = 5
    End Enum

    ''' <summary>
    ''' Positions for scrip parameters. ARRAY_SIZE, 12, is the number of entries before it.
    ''' </summary>
    Private Enum Parameters As Integer
        MWTMWID = 0
        Segment = 1
        Exchange = 2
        Token = 3
        Symbol = 4
        Series = 5
        InstrumentName = 6
        ExpiryDate = 7
        StrikePrice = 8
        OptionType = 9
        RowNo = 10
        LegId = 11
        ARRAY_SIZE = 12
    End Enum

    ''' <summary>
    ''' Field positions of an eight-field import line, where Size, 8, identifies the format. The
    ''' member name Exchanage is used as written.
    ''' </summary>
    Private Enum ScripFile As Integer
        Exchanage = 0
        Market = 1
        Symbol = 2
        Series = 3
        InstrumentName = 4
        ExpiryDate = 5
        StrikePrice = 6
        OptionType = 7
        Size = 8
    End Enum

    ''' <summary>
    ''' Callback type that receives whether the title bar should be displayed.
    ''' </summary>
    Public Delegate Sub TitleBarDisplayEventHandler(ByVal PblnDisplayTitleBar As Boolean)

End Class
