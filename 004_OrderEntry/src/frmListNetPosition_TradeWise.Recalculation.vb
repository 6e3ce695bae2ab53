' Recalculates one pipe-delimited net-position record and turns it into a display row for the
' trade-wise net position grid. ReCalculateValues parses the message with RecordHelper and reads
' start-of-day quantities and amounts from LDB.StartOfDayPositions. It then chooses the buy and
' sell field group by the value in field 8, derives the carry-forward quantity, value and average
' price, rescales the values for the currency market or for other markets, and writes the results
' back into the record. getDataString maps the form's column headers to record fields through the
' shared hashtable built by PopulateNetPosColMap, and checkForFilter decides whether a record
' passes the current filter settings. ReCalculateValues keeps its intermediate results in member
' fields after calling clearGlobals, so those fields hold the last record's values until the next
' call.
Imports System.Text
Imports System.Text.StringBuilder
Imports System.Diagnostics.Debug
Imports System.Collections
Imports System.Runtime.Serialization.Formatters.Binary
Imports RecordSplitter
Imports LDB
Imports UserConfiguration
Imports MyColorConfiguration
Imports Depository
Imports FasTradeHelper.HTTPRequestHelper



Partial Public Class frmListNetPosition_TradeWise
    Inherits GUI.cmpForm


#Region "Private Variables "


#End Region
#Region "Public Function For CalcVal of Each Record"

    ''' <summary>
    ''' When pblnCreateIntra is True, only the intraday fields 17-20 are used and pintTotalRecinData
    ''' is left untouched. Otherwise pintTotalRecinData is reset to 0 and counted up only in case 1.
    ''' Any exception is traced and rethrown, so the caller never receives a half-updated record.
    ''' </summary>
    Public Function ReCalculateValues(ByVal pstrMsg As String, ByVal pblnCreateIntra As Boolean, ByRef pintTotalRecinData As Int16) As RecordSplitter.RecordHelper
        clearGlobals()
        Dim ldblCFApr As Double = 0
        Dim lstrNetVal As String
        Dim objRecHelper As New RecordSplitter.RecordHelper(pstrMsg)
        Try
            mintExchId = objRecHelper.getField(0, 3)
            mintMktId = objRecHelper.getField(0, 6)

            mstrTokenVal = objRecHelper.getField(0, 7)
            mMPCnid = CShort(objRecHelper.getField(0, 8))
            mstruserID = objRecHelper.getField(0, 4)
            mstrAdminUSID = objRecHelper.getField(0, 58)
            mstrSegName = objRecHelper.getField(0, 47)
            ' The raw segment code in field 47 is replaced by its display string, and field 9
            ' receives the exchange name, so the "SEGMENT" and "EXCHANGE" columns show text.
            mstrSegName = gobjUtilityEMS.GetSegmentString(mstrSegName)
            objRecHelper.setField(0, 47, mstrSegName)
            objRecHelper.setField(0, 9, gobjUtilityEMS.GetExchangeString(mintExchId))


            ' P/L is read unscaled here; only the currency-market branch rescales it below.
            mdblPL = objRecHelper.getField(0, 33)


            ' Start-of-day buy and sell quantity and amount are looked up by user, exchange,
            ' market, token and admin id.
            mSDvalue = LDB.StartOfDayPositions.getSDBSQtyNAmnt(mstruserID, mintExchId, mintMktId, mstrTokenVal, mstrAdminUSID)

            ' The signs are opposite on purpose: the net amount is sell minus buy, and the net
            ' quantity is buy minus sell. For example, a start-of-day buy of 100 for 5000 and a
            ' sell of 40 for 2200 give a net quantity of 60 and a net amount of -2800.
            mSdNetAmnt = mSDvalue.SDSellAmount - mSDvalue.SDBuyAmount
            mSdNetQty = (mSDvalue.SDBuyQuantity - mSDvalue.SDSellQuantity)


            If Not pblnCreateIntra Then
                pintTotalRecinData = 0
                ' Fields 21-24 are treated as the delivery group and fields 17-20 as the intraday
                ' group. Case 1 may hold both groups, while the other cases use exactly one.
                Select Case mMPCnid

                    Case 1

                        Dim blnDeliveryRecord As Boolean = False

                        mlngBuyQty = CLng(objRecHelper.getField(0, 21))
                        mlngSellQty = CLng(objRecHelper.getField(0, 23))
                        mdblBuyVal = CDbl(objRecHelper.getField(0, 22))
                        mdblSellVal = CDbl(objRecHelper.getField(0, 24))
                        mlngBuytrdlmtQty = CLng(objRecHelper.getField(0, 17))
                        mlngSelltrdlmtQty = CLng(objRecHelper.getField(0, 19))


                        ' A delivery row wins whenever there is any delivery quantity or any
                        ' start-of-day quantity, and it counts as one row.
                        If mlngBuyQty > 0 OrElse mlngSellQty > 0 OrElse mSDvalue.SDBuyQuantity > 0 OrElse mSDvalue.SDSellQuantity > 0 Then

                            mdblCFVal = (mdblSellVal - mdblBuyVal) + mSdNetAmnt
                            mlngCfQty = (mlngBuyQty - mlngSellQty) + mSdNetQty
                            mstrDelIntra = "Y"
                            mstrDelIntraDescp = "Del"
                            blnDeliveryRecord = True
                            pintTotalRecinData += 1
                        End If

                        ' An intraday quantity adds a second count even when the delivery row
                        ' wins, so pintTotalRecinData reaches 2 when both groups are present.
                        If mlngBuytrdlmtQty > 0 OrElse mlngSelltrdlmtQty > 0 Then
                            pintTotalRecinData += 1
                        End If

                        ' Once delivery is chosen, the intraday fields are skipped and control
                        ' jumps to the shared tail. The intraday values below are reached only
                        ' when neither delivery nor start-of-day quantity exists.
                        If blnDeliveryRecord Then GoTo DoneRecalculate


                        mlngBuyQty = CLng(objRecHelper.getField(0, 17))
                        mlngSellQty = CLng(objRecHelper.getField(0, 19))
                        mdblBuyVal = CDbl(objRecHelper.getField(0, 18))
                        mdblSellVal = CDbl(objRecHelper.getField(0, 20))
                        mdblCFVal = (mdblSellVal - mdblBuyVal)
                        mlngCfQty = (mlngBuyQty - mlngSellQty)
                        mstrDelIntra = "N"
                        mstrDelIntraDescp = "Intra"

                    Case 3, 4, 6


                        mlngBuyQty = CLng(objRecHelper.getField(0, 21))
                        mlngSellQty = CLng(objRecHelper.getField(0, 23))
                        mdblBuyVal = CDbl(objRecHelper.getField(0, 22))
                        mdblSellVal = CDbl(objRecHelper.getField(0, 24))

                        ' The delivery fields are reduced by the start-of-day figures, so buy and
                        ' sell show only today's trades, while the carry-forward adds the
                        ' start-of-day net back. For example, raw buy 150, start-of-day buy 100,
                        ' raw sell 40 and start-of-day sell 40 give buy 50 and sell 0. The
                        ' carry-forward quantity is then 50 + 60 = 110, which equals 150 - 40.
                        mlngBuyQty = mlngBuyQty - mSDvalue.SDBuyQuantity
                        mdblBuyVal = mdblBuyVal - mSDvalue.SDBuyAmount
                        mlngSellQty = mlngSellQty - mSDvalue.SDSellQuantity
                        mdblSellVal = mdblSellVal - mSDvalue.SDSellAmount
                        mdblCFVal = (mdblSellVal - mdblBuyVal) + mSdNetAmnt
                        mlngCfQty = (mlngBuyQty - mlngSellQty) + mSdNetQty
                        mstrDelIntra = "Y"
                        mstrDelIntraDescp = "Del"

                    Case 2, 5
                        mlngBuyQty = CLng(objRecHelper.getField(0, 17))
                        mlngSellQty = CLng(objRecHelper.getField(0, 19))
                        mdblBuyVal = CDbl(objRecHelper.getField(0, 18))
                        mdblSellVal = CDbl(objRecHelper.getField(0, 20))

                        mlngBuyQty = mlngBuyQty - mSDvalue.SDBuyQuantity
                        mdblBuyVal = mdblBuyVal - mSDvalue.SDBuyAmount
                        mlngSellQty = mlngSellQty - mSDvalue.SDSellQuantity
                        mdblSellVal = mdblSellVal - mSDvalue.SDSellAmount
                        mdblCFVal = (mdblSellVal - mdblBuyVal) + mSdNetAmnt
                        ' As in cases 3, 4 and 6, the net quantity and value keep the start-of-day
                        ' net while the buy and sell values drop it.
                        mlngCfQty = (mlngBuyQty - mlngSellQty) + mSdNetQty
                        mstrDelIntra = "N"
                        mstrDelIntraDescp = "Intra"

                End Select

            Else
                ' With pblnCreateIntra set, the intraday fields are used without any start-of-day
                ' adjustment, the same as the tail of case 1.
                mlngBuyQty = CLng(objRecHelper.getField(0, 17))
                mlngSellQty = CLng(objRecHelper.getField(0, 19))
                mdblBuyVal = CDbl(objRecHelper.getField(0, 18))
                mdblSellVal = CDbl(objRecHelper.getField(0, 20))
                mdblCFVal = (mdblSellVal - mdblBuyVal)
                mlngCfQty = (mlngBuyQty - mlngSellQty)
                mstrDelIntra = "N"
                mstrDelIntraDescp = "Intra"
            End If
DoneRecalculate:

            ' Field 20 was read earlier as the intraday sell value and is now overwritten with the
            ' text label. Field 25 receives the Y/N flag that "UNIQUE IDENTIFIER" later includes.
            objRecHelper.setField(0, 25, mstrDelIntra)
            objRecHelper.setField(0, 20, mstrDelIntraDescp)

            ' A flat position has no carried value, so any leftover value difference is dropped.
            If mlngCfQty = 0 Then mdblCFVal = 0

            mdblAvgBprice = 0
            mdblAvgSPrice = 0
            ' The carry-forward price is the unsigned value per unit of quantity. For example, a
            ' value of -5500 over a quantity of 110 gives 50. A zero quantity yields 0 instead of
            ' a division result.
            mdblCfApr = Math.Abs(IIf(mlngCfQty <> 0, (mdblCFVal / mlngCfQty), 0))

            ' ldblCFApr keeps the unrounded price; it is rounded separately for field 30.
            ldblCFApr = mdblCfApr

            ' The lot size comes from field 54, except for NSE currency, which is fixed at 1000.
            mlngBroadLot = objRecHelper.getField(0, 54)
            If mintMktId = Constants.General.MKT_CURRENCY_VALUE Then
                If mintExchId = Constants.General.EX_NSE_VALUE Then
                    mlngBroadLot = 1000
                End If

                ' MCX values shift one more decimal (0.00001) than other exchanges, and so does
                ' the carry-forward scale lstrNetVal.
                If mintExchId = Constants.General.EX_MCX_VALUE Then
                    lstrNetVal = "0.00001"
                    mdblBuyVal = FormatNumber(mdblBuyVal * 0.00001, 4, TriState.True)
                    mdblSellVal = FormatNumber(mdblSellVal * 0.00001, 4, TriState.True)

                Else
                    lstrNetVal = "0.0001"
                    mdblBuyVal = FormatNumber(mdblBuyVal * 0.0001, 4, TriState.True)
                    mdblSellVal = FormatNumber(mdblSellVal * 0.0001, 4, TriState.True)
                End If

                ' In the currency market, the carry-forward price is scaled and then divided by
                ' the lot size. For example, 750000 × 0.0001 / 1000 = 0.075.
                mdblCfApr = CDbl(((mdblCfApr * CDbl(lstrNetVal)) / mlngBroadLot))
                ldblCFApr = FormatNumber((ldblCFApr * CDbl(lstrNetVal)) / mlngBroadLot, 4, TriState.True)
                mdblCFVal = FormatNumber((mdblCFVal * CDbl(lstrNetVal)), 4, TriState.True)
                ' Averages are computed only for a positive value and are divided by both quantity
                ' and lot size.
                If mdblBuyVal > 0 Then
                    mdblAvgBprice = FormatNumber((CDbl(mdblBuyVal / mlngBuyQty / mlngBroadLot)), 4, TriState.True)
                End If
                If mdblSellVal > 0 Then
                    mdblAvgSPrice = FormatNumber((CDbl(mdblSellVal / mlngSellQty / mlngBroadLot)), 4, TriState.True)
                End If

                ' MCX averages take a further 0.0001 factor on top of the 0.00001 value scale
                ' applied above.
                If mintExchId = Constants.General.EX_MCX_VALUE Then
                    mdblAvgBprice = FormatNumber(mdblAvgBprice * CDbl("0.0001"), 4, TriState.True)
                    mdblAvgSPrice = FormatNumber(mdblAvgSPrice * CDbl("0.0001"), 4, TriState.True)
                End If

                ' Scale P/L by the currency multiplier
                mdblPL = mdblPL * CDbl(lstrNetVal)

            Else
                ' Outside the currency market, raw values are in units of 0.0001 and are rounded
                ' to 2 decimals. For example, 12345600 becomes 1234.56, and with quantity 10 and
                ' lot 1 the average is 123.46.
                mdblBuyVal = FormatNumber(mdblBuyVal * 0.0001, 2)
                mdblSellVal = FormatNumber(mdblSellVal * 0.0001, 2)
                ' mdblCfApr is taken from the unrounded ldblCFApr before that variable itself is
                ' rounded.
                mdblCfApr = CDbl((ldblCFApr * 0.0001))
                ldblCFApr = FormatNumber((ldblCFApr * 0.0001), 2)
                mdblCFVal = FormatNumber(mdblCFVal * 0.0001, 2)


                If mdblBuyVal > 0 Then
                    mdblAvgBprice = FormatNumber((CDbl(mdblBuyVal / mlngBuyQty / mlngBroadLot)), 2)
                End If
                If mdblSellVal > 0 Then
                    mdblAvgSPrice = FormatNumber((CDbl(mdblSellVal / mlngSellQty / mlngBroadLot)), 2)
                End If
            End If
            ' Setting actual value for column 
            objRecHelper.setField(0, 29, CStr(mlngCfQty))
            ' The carry-forward value is stored unsigned; the direction remains visible in the
            ' sign of the carry-forward quantity in field 29.
            objRecHelper.setField(0, 31, CStr(Math.Abs(mdblCFVal)))
            objRecHelper.setField(0, 30, CStr(ldblCFApr))
            objRecHelper.setField(0, 33, CStr(mdblPL))
            ' The buy and sell figures are written after start-of-day removal and scaling. Fields
            ' 42 and 43 duplicate them for the "BUY VALUE" and "SELL VALUE" columns.
            objRecHelper.setField(0, 21, CStr(mlngBuyQty))
            objRecHelper.setField(0, 22, CStr(mdblBuyVal))
            objRecHelper.setField(0, 23, CStr(mlngSellQty))
            objRecHelper.setField(0, 24, CStr(mdblSellVal))

            objRecHelper.setField(0, 43, CStr(mdblSellVal))
            objRecHelper.setField(0, 42, CStr(mdblBuyVal))


            ' Sending calculated value as a record
            objRecHelper.setField(0, 10, CStr(mdblAvgBprice))
            ' Fields 10 and 11 are the ones mapped to "AV B. PR" and "AV S. PR".
            objRecHelper.setField(0, 11, CStr(mdblAvgSPrice))

        Catch ex As Exception
            Trace.WriteLine("Error in Recalculate Values" & ex.Message)
            Throw
        End Try
        Return objRecHelper
    End Function
#End Region

#Region "Non-Interface Private Function"

    ''' <summary>
    ''' This Function creates a concatenated string of values which can be drawn on the windows
    ''' according to the aray of column headers supplied according to the exchane segments and 
    ''' rec types etc 'objNetPosColHeaders; is expected an instance of
    ''' the class collection which is expected
    ''' to maintain two arrays of strings which contains the values for column headers and 
    ''' disabled columns repectively which is used to draw the columns on the windows
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getDataString(ByVal pobjRecHelper As RecordSplitter.RecordHelper) As String
        ' The output is a fixed prefix "0||1|", then the column count and "~ ~ ~ ~ ~", then one
        ' value per column header, with the values separated by pipes. A header missing from the
        ' map gives Nothing, and CInt(Nothing) is 0, so field 0 is shown for it. Any exception
        ' yields an empty string.
        Try
            Dim lintLocation As Integer
            Dim lintCtr As Int16
            Dim lobjStrBuilder As New StringBuilder
            ' The map is built lazily on first use and is then shared by all instances.
            If mobjNetPosLocationMap Is Nothing Then
                PopulateNetPosColMap()
            End If
            lobjStrBuilder.Append("0||")

            lobjStrBuilder.Append(1)
            lobjStrBuilder.Append("|")

            lobjStrBuilder.Append(mobjNetPosColHeaders.Length)
            lobjStrBuilder.Append("~ ~ ~ ~ ~")

            For lintCtr = 0 To mobjNetPosColHeaders.Length - 1
                lintLocation = CInt(mobjNetPosLocationMap.Item(UCase(mobjNetPosColHeaders(lintCtr)).Trim))
                ' A location of -1 marks a column not carried in the record, which is shown as 0.
                If lintLocation = -1 Then
                    'ie value not available in record and hence setting it to zero
                    lobjStrBuilder.Append("0")
                ElseIf lintLocation = -99 Then
                    ' "CMP IDENTIFIER" joins token, exchange and market. "UNIQUE IDENTIFIER" also
                    ' adds user, the delivery/intraday flag and admin id, so delivery and intraday
                    ' rows of the same token and user get distinct keys. Any other -99 header
                    ' appends nothing and leaves an empty column.
                    If UCase(mobjNetPosColHeaders(lintCtr)).Trim = "CMP IDENTIFIER" Then
                        lobjStrBuilder.Append(pobjRecHelper.getField(0, 7) & "^" & pobjRecHelper.getField(0, 3) & "^" & pobjRecHelper.getField(0, 6))
                    ElseIf UCase(mobjNetPosColHeaders(lintCtr)).Trim = "UNIQUE IDENTIFIER" Then
                        lobjStrBuilder.Append(pobjRecHelper.getField(0, 7) & "^" & pobjRecHelper.getField(0, 3) & "^" & pobjRecHelper.getField(0, 6) & "^" & pobjRecHelper.getField(0, 4) & "^" & pobjRecHelper.getField(0, 25) & "^" & pobjRecHelper.getField(0, 58))
                    ElseIf UCase(mobjNetPosColHeaders(lintCtr)).Trim = "DEALER ID" Then
                        lobjStrBuilder.Append(pobjRecHelper.getField(0, 58)) 'dealer id
                    End If
                Else

                    lobjStrBuilder.Append(pobjRecHelper.getField(0, lintLocation))
                End If
                lobjStrBuilder.Append("|")
            Next
            ' This removes the trailing pipe left by the loop.
            If mobjNetPosColHeaders.Length > 0 Then lobjStrBuilder.Remove((lobjStrBuilder.Length - 1), 1)
            Return lobjStrBuilder.ToString
        Catch ex As Exception
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' The five filter slots are: exchange name (ignored when set to "ALL"), client in field 5,
    ''' symbol substring in field 49, expiry in field 51, and strike in field 52. Empty or Nothing
    ''' slots are skipped, and any mismatch rejects the record. If an exception occurs, the decision
    ''' made so far is returned.
    ''' </summary>
    Private Function checkForFilter(ByRef pobjRecordHelper As RecordHelper) As Boolean
        Dim blnAllowRecord As Boolean = True
        Dim lstrExchId As String = pobjRecordHelper.getField(0, 3)
        Try
            If mstrFilterParam(0) IsNot Nothing AndAlso mstrFilterParam(0).Trim.Length > 0 AndAlso UCase(mstrFilterParam(0)) <> "ALL" AndAlso gobjUtilityEMS.GetExchangeString(lstrExchId).Trim.ToUpper() <> mstrFilterParam(0).Trim.ToUpper() Then blnAllowRecord = False
            If mstrFilterParam(1) IsNot Nothing AndAlso mstrFilterParam(1).Trim.Length > 0 AndAlso pobjRecordHelper.getField(0, 5).Trim.ToUpper <> mstrFilterParam(1).Trim.ToUpper() Then blnAllowRecord = False
            ' Symbol matching is a substring test, so the filter "NIF" accepts "NIFTY".
            If mstrFilterParam(2) IsNot Nothing AndAlso mstrFilterParam(2).Trim.Length > 0 AndAlso pobjRecordHelper.getField(0, 49).Trim.ToUpper().IndexOf(mstrFilterParam(2).Trim.ToUpper()) = -1 Then blnAllowRecord = False
            If mstrFilterParam(3) IsNot Nothing AndAlso mstrFilterParam(3).Trim.Length > 0 AndAlso pobjRecordHelper.getField(0, 51).Trim.ToUpper() <> mstrFilterParam(3).Trim.ToUpper() Then blnAllowRecord = False
            ' The strike is compared only when the record's strike is numeric and above zero, so a
            ' record with strike "0" passes any strike filter.
            If mstrFilterParam(4) IsNot Nothing AndAlso mstrFilterParam(4).Trim.Length > 0 AndAlso pobjRecordHelper.getField(0, 52).Trim.Length > 0 AndAlso IsNumeric(pobjRecordHelper.getField(0, 52)) AndAlso CDbl(pobjRecordHelper.getField(0, 52)) > 0 AndAlso pobjRecordHelper.getField(0, 52).Trim.ToUpper() <> mstrFilterParam(4).Trim.ToUpper() Then blnAllowRecord = False
            Return blnAllowRecord
        Catch ex As Exception

        End Try
        Return blnAllowRecord
    End Function
#End Region

#Region "Static Methods"

    ''' <summary>
    ''' This routine populates the hashtable with column names as keys and their array index of entries
    ''' in the pipe delimited record as values
    ''' the column names are made upper case and trimmed to take care of input value
    ''' the lookups for location is done using UCase and Trim of the input key
    ''' Static method since this is expected to be called only once during refresh
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub PopulateNetPosColMap()
        ' Each call replaces the map with a new Hashtable. Keys must stay unique, because
        ' Hashtable.Add throws on a duplicate and the empty Catch would then leave the remaining
        ' entries missing.
        Try
            mobjNetPosLocationMap = New Hashtable

            mobjNetPosLocationMap.Add("CLIENT", 5)
            mobjNetPosLocationMap.Add("EXCHANGE", 9)
            mobjNetPosLocationMap.Add("SEGMENT", 47)
            mobjNetPosLocationMap.Add("INST NAME", 48)
            mobjNetPosLocationMap.Add("SYMBOL", 49)
            mobjNetPosLocationMap.Add("SER", 50)
            mobjNetPosLocationMap.Add("EXPIRY DATE", 51)
            mobjNetPosLocationMap.Add("STRIKE PRICE", 52)
            mobjNetPosLocationMap.Add("OPT.TYPE", 53)
            mobjNetPosLocationMap.Add("B. QTY", 21)
            mobjNetPosLocationMap.Add("BUY VALUE", 42)
            mobjNetPosLocationMap.Add("S. QTY.", 23)
            mobjNetPosLocationMap.Add("S. VAL", 24)
            mobjNetPosLocationMap.Add("AV B. PR", 10)
            mobjNetPosLocationMap.Add("AV S. PR", 11)
            mobjNetPosLocationMap.Add("SELECT", 7)
            mobjNetPosLocationMap.Add("EXCH", 3)
            mobjNetPosLocationMap.Add("USERID", 4)
            mobjNetPosLocationMap.Add("SEG", 8)
            ' A location of -1 marks columns not held in the record, and -99 marks composite
            ' values built in getDataString.
            mobjNetPosLocationMap.Add("B/F VAL", -1)
            mobjNetPosLocationMap.Add("DELV/INTRA DAY", 25)
            mobjNetPosLocationMap.Add("C/F QTY", 29)
            mobjNetPosLocationMap.Add("C/F AV PR", 30)
            mobjNetPosLocationMap.Add("C/F VAL", 31)
            mobjNetPosLocationMap.Add("CMP", -1)
            mobjNetPosLocationMap.Add("M2M", -1)
            mobjNetPosLocationMap.Add("M2M+PL", -1)
            mobjNetPosLocationMap.Add("B. VAL", 22)
            mobjNetPosLocationMap.Add("SELL VALUE", 43)
            mobjNetPosLocationMap.Add("B/F QTY", -1)
            mobjNetPosLocationMap.Add("B/F AV PR", -1)
            mobjNetPosLocationMap.Add("P/L", 33)
            mobjNetPosLocationMap.Add("DEL/INTRA DAY", 20)
            mobjNetPosLocationMap.Add("MKT", 6)
            ' These two indices are taken from LDB.MarginPosition.MarginPositionMessage rather
            ' than written as literals.
            mobjNetPosLocationMap.Add("CONTRACT NAME", LDB.MarginPosition.MarginPositionMessage.ContractName)
            mobjNetPosLocationMap.Add("CLIENT OWNER", LDB.MarginPosition.MarginPositionMessage.ClientOwner)
            mobjNetPosLocationMap.Add("DEALER", 59)
            mobjNetPosLocationMap.Add("DEALER ID", -99)
            mobjNetPosLocationMap.Add("CMP IDENTIFIER", -99)
            mobjNetPosLocationMap.Add("UNIQUE IDENTIFIER", -99)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Public Property"
    ''' <summary>
    ''' The property returns the same ArrayList instance held in mobjTokenColl, so changes made by
    ''' callers affect the form's own list.
    ''' </summary>
    Public ReadOnly Property TokenColl() As ArrayList
        Get
            Return mobjTokenColl
        End Get
    End Property
#End Region

End Class
