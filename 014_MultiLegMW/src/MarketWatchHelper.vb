' Keeps the data model behind one multi-leg market watch grid: it parses a server response through
' RecordHelper into the watch header, column definitions, per-scrip attribute records and rows,
' and writes them into the MultiLegMW control's column, row and 2D cell arrays. Each distinct leg
' key maps in mDatahash to one MWRef, whose paired Rows and LegIDs lists link it to every row and
' leg that shows it, so a broadcast for one scrip repaints only those cells and re-evaluates only
' those rows' formula columns. The fill steps must run in order (header, columns, attributes,
' rows, row-to-leg links, leg-wise column lists, evaluator, grid resize, cell data) because each
' step reads what the step before stored. AddRow and DeleteRow change that model in place and
' announce the change over a socket or over HTTP, and a set of getters reads prices, quantities,
' keys and tokens of the selected row.
Imports GUI
Imports Constant
Imports DataForStocks
Imports SocketConnection
Imports CommonDialog
Imports System.Text
Imports System.IO
''' <summary>
''' One instance serves one MultiLegMW control and writes that control's arrays directly; the socket
''' fields, the HTTP flag and delegate, and the colour file path are Shared, so every instance in
''' the process uses the same ones.
''' </summary>
Public Class MarketWatchHelper

#Region "DeclaredVariables"

    ''' <summary>
    ''' Set by FillRows to the length of the row array, including rows kept from before, and lowered
    ''' by one on each DeleteRow call; MaxRowPos exposes it as text.
    ''' </summary>
    Private mintMaxRowPos As Short
    ''' <summary>
    ''' Indexed by leg number: entry n holds the MWColumn objects whose FormulaText is blank and
    ''' whose LegID is n. FillLegWiseCols rebuilds it from scratch, sized to NoOfLegs.
    ''' </summary>
    Private marrLegWiseCols() As ArrayList
    ''' <summary>
    ''' Formula columns in column-array order; InitializeEvaluator builds its formula list in this
    ''' same order, so result j from the evaluator belongs to column j of this list.
    ''' </summary>
    Private mFormulaCols As New ArrayList

    ''' <summary>
    ''' Keys are built in FillDatahash_BC_And_Attribute; one key is shared by every row leg that
    ''' shows the same scrip, so a single MWRef can serve several rows.
    ''' </summary>
    Private mDatahash As New Hashtable '' Hash of which stores all the rows subscribed

    '' RecordHelper Object that would be passed from 
    '' MarketWatchControl Class
    Private mobjRecordHelper As RecordSplitter.RecordHelper

    '' MarketWatchControl Class Object
    Private mobjMarketWatchControl As MultiLegMW
    ''' <summary>
    ''' Rebuilt by InitializeEvaluator whenever the formula column list may have changed;
    ''' evaluateRowFormulas runs it once for each row linked to an MWRef.
    ''' </summary>
    Public mobjEvaluator As Evaluator
    ''' <summary>
    ''' Server access object set through GetDataFromServer; DeleteRow and AddRow read the user id
    ''' and login key from it for their broadcasts and use it for the HTTP calls, so it must be set
    ''' before either runs.
    ''' </summary>
    Private mobjGetDataForStocks As GetDataForStocks


    '' FLAG : Initial/ Default value is -1, means for _"THIS MarketWatch" there is no column having Sort Direction Property
    Public mintSortableColumn As Short = -1

    ' SocketConnection or HTTP Connection for broad Cast
    Public Shared mobjHBSocket As SocketConnection.SocketHelper
    ''' <summary>
    ''' DeleteRow and AddRow send their broadcast over mobjHBSocket when it is set and over this
    ''' socket otherwise, unless mblnBroadCastOverHTTP routes the message through
    ''' SendMessageOverHTTP instead.
    ''' </summary>
    Public Shared mobjReceiveSocket As SocketConnection.SocketHelper
    Public Shared mblnBroadCastOverHTTP As Boolean   '' TO Determine If BroadCast is happening over HTTP
    ''' <summary>
    ''' In this class the delegate is only stored and handed out through HTTPBroadCastDelegate.
    ''' </summary>
    Public Shared mobjHTTPBroadCastDelegate As [Delegate] ''Delegate For BroadCast Received Over HTTP


#End Region

#Region "ExcelApplication"

    ''' <summary>
    ''' Late-bound worksheet object; SetExcelData writes through it and clears it when the RPC
    ''' server is unavailable, and setExcelWorkSheet refreshes it from the control.
    ''' </summary>
    Public mSheet As Object
    Public mExcel As Object

#End Region

#Region "Properties"
#Region "Public Readable Properties"

    ''' <summary>
    ''' Header field 0 of the watch; it is the watch ID placed in the Remove and Open broadcasts.
    ''' </summary>
    Public Property ID() As String
        Get
            Return mstrID
        End Get
        Set(ByVal value As String)
            mstrID = value
        End Set
    End Property

    Public Property USID() As String
        Get
            Return mstrUSID
        End Get
        Set(ByVal value As String)
            mstrUSID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property SegmentId() As String
        Get
            Return mstrSegmentId
        End Get
        Set(ByVal value As String)
            mstrSegmentId = value
        End Set
    End Property

    Public Property Format() As String
        Get
            Return mstrFormat
        End Get
        Set(ByVal value As String)
            mstrFormat = value
        End Set
    End Property

    Public Property CreatedBy() As String
        Get
            Return mstrCreatedBy
        End Get
        Set(ByVal value As String)
            mstrCreatedBy = value
        End Set
    End Property

    Public Property CreatedAt() As String
        Get
            Return mstrCreatedAt
        End Get
        Set(ByVal value As String)
            mstrCreatedAt = value
        End Set
    End Property

    Public Property LastUpdatedBy() As String
        Get
            Return mstrLastUpdatedBy
        End Get
        Set(ByVal value As String)
            mstrLastUpdatedBy = value
        End Set
    End Property

    Public Property LastUpdatedAt() As String
        Get
            Return mstrLastUpdatedAt
        End Get
        Set(ByVal value As String)
            mstrLastUpdatedAt = value
        End Set
    End Property

    Public Property FIELD1() As String
        Get
            Return mstrFIELD1
        End Get
        Set(ByVal value As String)
            mstrFIELD1 = value
        End Set
    End Property

    Public Property FIELD2() As String
        Get
            Return mstrFIELD2
        End Get
        Set(ByVal value As String)
            mstrFIELD2 = value
        End Set
    End Property

    Public Property FIELD3() As String
        Get
            Return mstrFIELD3
        End Get
        Set(ByVal value As String)
            mstrFIELD3 = value
        End Set
    End Property

    ''' <summary>
    ''' Raw leg list from the header; FillMarketWatch splits it into LegNames, Exchanges and
    ''' Markets, and setting this property afterwards does not re-split it.
    ''' </summary>
    Public Property FIELD4() As String
        Get
            Return mstrFIELD4
        End Get
        Set(ByVal value As String)
            mstrFIELD4 = value
        End Set
    End Property

    Public Property ROWSTATE() As String
        Get
            Return mstrROWSTATE
        End Get
        Set(ByVal value As String)
            mstrROWSTATE = value
        End Set
    End Property

    Public Property Type() As String
        Get
            Return mstrType
        End Get
        Set(ByVal value As String)
            mstrType = value
        End Set
    End Property

    Public Property Admin() As String
        Get
            Return mstrAdmin
        End Get
        Set(ByVal value As String)
            mstrAdmin = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text; FillLegWiseCols converts it with CDbl to size the leg-wise column array, and
    ''' FillCellData compares it with each row's key count through MaxLegs.
    ''' </summary>
    Public Property NoOfLegs() As String
        Get
            Return mstrNoOfLegs
        End Get
        Set(ByVal value As String)
            mstrNoOfLegs = value
        End Set
    End Property

    ''' <summary>
    ''' Parallel to Exchanges and LegNames: the same index refers to the same leg entry of FIELD4.
    ''' </summary>
    Public Property Markets() As ArrayList
        Get
            Return mMarketList
        End Get
        Set(ByVal value As ArrayList)
            mMarketList = value
        End Set
    End Property

    Public Property Exchanges() As ArrayList
        Get
            Return mExchangeList
        End Get
        Set(ByVal value As ArrayList)
            mExchangeList = value
        End Set
    End Property

    Public Property LegNames() As ArrayList
        Get
            Return mNameList
        End Get
        Set(ByVal value As ArrayList)
            mNameList = value
        End Set
    End Property

    Public Property GetDataFromServer() As GetDataForStocks
        Get
            Return mobjGetDataForStocks
        End Get
        Set(ByVal value As GetDataForStocks)
            mobjGetDataForStocks = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the last parsed response; the constructor and AddRow replace it, and EditColumns
    ''' re-reads whatever it holds at that moment.
    ''' </summary>
    Public Property RecordHelper() As RecordSplitter.RecordHelper
        Get
            Return mobjRecordHelper
        End Get
        Set(ByVal value As RecordSplitter.RecordHelper)
            mobjRecordHelper = value
        End Set
    End Property

    Public Shared Property BroadCastOverHTTP() As Boolean
        Get
            Return mblnBroadCastOverHTTP
        End Get
        Set(ByVal value As Boolean)
            mblnBroadCastOverHTTP = value
        End Set
    End Property

    Public Shared Property HTTPBroadCastDelegate() As [Delegate]
        Get
            Return mobjHTTPBroadCastDelegate
        End Get
        Set(ByVal value As [Delegate])
            mobjHTTPBroadCastDelegate = value
        End Set
    End Property

    Public ReadOnly Property getMarketWatchControl() As MultiLegMW
        Get
            Return mobjMarketWatchControl
        End Get
    End Property

    ''' <summary>
    ''' The count as text, for example "6" after six rows are filled and "5" after one DeleteRow.
    ''' </summary>
    Public ReadOnly Property MaxRowPos() As String
        Get
            Return CStr(mintMaxRowPos)
        End Get
    End Property

    ''' <summary>
    ''' Same value as NoOfLegs; FillCellData skips painting any row whose key count differs from it.
    ''' </summary>
    Public ReadOnly Property MaxLegs() As String
        Get
            Return mstrNoOfLegs
        End Get
    End Property

    ''' <summary>
    ''' Setting a new table cuts lookups off from the existing MWRef objects, and later broadcasts
    ''' for keys absent from the new table make FillDatahash_BC_And_Attribute return Nothing.
    ''' </summary>
    Public Property MW_Datahash() As Hashtable
        Get
            Return mDatahash
        End Get
        Set(ByVal value As Hashtable)
            mDatahash = value
        End Set
    End Property

    Public Property SortType() As GridConstants.SortType
        Get
            Return mstrSortType
        End Get
        Set(ByVal value As GridConstants.SortType)
            mstrSortType = value
        End Set
    End Property

    ''' <summary>
    ''' Text from header field 18; SortOnColumn treats it as seconds for Auto sort and uses it
    ''' unchanged as the timer interval for Alarm sort.
    ''' </summary>
    Public Property SortFrequency() As String
        Get
            Return mstrSortFrequency
        End Get
        Set(ByVal value As String)
            mstrSortFrequency = value
        End Set
    End Property

    Public Property MW_Leg_Wise_Columns() As ArrayList()
        Get
            Return marrLegWiseCols
        End Get
        Set(ByVal value As ArrayList())
            marrLegWiseCols = value
        End Set
    End Property

    '' FindColumn or Search Column feature in Short columns
    Public Property MW_SearchColumn() As String
        Get
            Return mstrSearchColumn
        End Get
        Set(ByVal value As String)
            mstrSearchColumn = value
        End Set
    End Property

    Public Property MW_Evaluator() As Evaluator
        Get
            Return mobjEvaluator
        End Get
        Set(ByVal value As Evaluator)
            mobjEvaluator = value
        End Set
    End Property

    Public Property MW_Formula_Columns() As ArrayList
        Get
            Return mFormulaCols
        End Get
        Set(ByVal value As ArrayList)
            mFormulaCols = value
        End Set
    End Property
#End Region

    '' Property That stores the Color File Path
    '' Every MarketWatch Will Use this color File

    Public Shared mstrMWColorFilePath As String

#Region "Properties For Type Casted Field Strings"

    Private mstrID As String
    Private mstrUSID As String
    Private mstrName As String
    Private mstrSegmentId As String
#Region "Remaining Properties from 7 to 17 position"
    Private mstrFormat As String
    Private mstrCreatedBy As String
    Private mstrCreatedAt As String
    Private mstrLastUpdatedBy As String
    Private mstrLastUpdatedAt As String
    Private mstrFIELD1 As String
    Private mstrFIELD2 As String
    Private mstrFIELD3 As String
    Private mstrFIELD4 As String
    Private mstrROWSTATE As String

    Private mstrType As String
    Private mstrAdmin As String
    Private mstrNoOfLegs As String
#End Region


#End Region

    ''' <summary>
    ''' Default search column handed to the control by paint unless MW_SearchColumn is set first.
    ''' </summary>
    Private mstrSearchColumn As String = "SYMBOL"
    Private mstrSortType As GridConstants.SortType
    Private mstrSortFrequency As String

#End Region

#Region "Enum Fields"

    ''' <summary>
    ''' Member order matches the field indexes of the header record that FillMarketWatch reads: ID
    ''' is field 0, NoOfLegs field 16 and SortFrequency field 18, so inserting a member shifts every
    ''' later index.
    ''' </summary>
    Public Enum FIELDS
        ID
        USID
        Name
        SegmentId
        Format
        CreatedBy
        CreatedAt
        LastUpdatedBy
        LastUpdatedAt
        FIELD1
        FIELD2
        FIELD3
        FIELD4
        ROWSTATE
        Type
        Admin
        NoOfLegs
        SortType
        SortFrequency
    End Enum
#End Region

    ''' <summary>
    ''' Filled together by FillMarketWatch from FIELD4; the name list is also passed to every
    ''' MWColumn created in FillColumns.
    ''' </summary>
    Private mMarketList As New ArrayList
    Private mExchangeList As New ArrayList
    Private mNameList As New ArrayList


#Region "Constructors"

    ''' <summary>
    ''' With a Nothing response only the control is stored and nothing is parsed. Otherwise the
    ''' response is parsed and its status checked; isServerError throws on a non-zero status before
    ''' any control array is touched. The model is then built, and paint and sort run only when
    ''' lblnDoPaint is True.
    ''' </summary>
    Public Sub New(ByVal lstrResponse As String, ByRef pctlMarketWatchControl As MultiLegMW, Optional ByVal lblnDoPaint As Boolean = True)

        If lstrResponse Is Nothing Then
            mobjMarketWatchControl = pctlMarketWatchControl
            Exit Sub
        End If
        '' Create a Instance of a RecordHelper Object

        mobjRecordHelper = Nothing
        mobjRecordHelper = New RecordSplitter.RecordHelper(lstrResponse)

        If isServerError() = True Then

            mobjMarketWatchControl = pctlMarketWatchControl


            '' to see if MarketWatch Is Valid or Not


            mobjMarketWatchControl.MW_Columns_Array = Nothing
            ' The control's arrays are cleared first because FillRows appends to an existing row
            ' array and InitializeCellData keeps existing cells; otherwise rows of a previous load
            ' would stay in front of the new ones.
            mobjMarketWatchControl.MW_Rows_Array = Nothing
            mobjMarketWatchControl.MWData_2D_Array = Nothing
            FillMarketWatchData()


            '' if paint of MarketWatch is True then
            ''paint it
            If lblnDoPaint Then
                ' paint fills the cells and shows the grid before SortOnColumn starts or stops the
                ' sort timer.
                paint()

                ''Check Columns in order to Sort On That Column if Need 
                SortOnColumn()
            End If
        End If

    End Sub

#End Region

    '' Reads Record and Fills Various Structures 

#Region "Code for Edit Column"

    '' Function Checks If Columns are Edited 
    Public Sub EditColumns()
        ' Rebuilds the grid from the response still held in mobjRecordHelper. The control's row
        ' and cell arrays and every MWRef's Rows and LegIDs are cleared first, because FillRows
        ' appends and FillDatahash_Rows_And_Legids appends links. The hash entries stay, so
        ' FillDatahash_BC_And_Attribute finds them and updates their attributes instead of adding
        ' new ones.
        mobjMarketWatchControl.MW_Rows_Array = Nothing
        mobjMarketWatchControl.MWData_2D_Array = Nothing
        For Each lobjMWRef As MWRef In mDatahash.Values
            lobjMWRef.Rows.Clear()
            lobjMWRef.LegIDs.Clear()
        Next
        ' InitializeEvaluator runs again after the refill so the evaluator matches the refreshed
        ' formula columns before FillCellData and ShowMW.
        FillMarketWatchData()
        SortOnColumn()
        InitializeEvaluator()
        FillCellData()

        mobjMarketWatchControl.ShowMW()
    End Sub

#End Region

    ''' <summary>
    ''' Collects the FormulaText of each formula column in list order; with no formula columns the
    ''' array has upper bound -1, so it is empty and the evaluator gets no formulas.
    ''' </summary>
    Public Sub InitializeEvaluator()
        Dim lFormulaCol As MWColumn
        Dim lFormula(mFormulaCols.Count - 1) As String
        For i As Short = 0 To mFormulaCols.Count - 1
            lFormulaCol = DirectCast(mFormulaCols(i), MWColumn)
            lFormula(i) = lFormulaCol.FormulaText
        Next
        mobjEvaluator = New Evaluator(lFormula)
    End Sub

    '' Function : If it is an Server Error, By Checking First record Status
    Public Function isServerError() As Boolean
        ' Record 0 field 0 is the status: 0 returns True, and any other value throws with field 1
        ' as the message. The method never returns False, so a caller's If passes only on success
        ' and the failure travels as the exception.
        If CInt(mobjRecordHelper.getField(0, 0)) <> 0 Then

            Dim STRERROR As String = mobjRecordHelper.getField(0, 1)
            '' Raise an Exception 
            Throw New Exception("Tomcat Error : " & STRERROR)
        Else
            Return True
        End If

    End Function

    Public Function FillMarketWatchData() As Boolean
        Try
            ' The pointer passes ByRef through each step, and each step leaves it on the first
            ' record of the next section. Example: 3 columns, 2 attribute records and 2 rows give
            ' records 0 status, 1 header, 2 column count, 3 to 5 columns, 6 attribute count, 7 and
            ' 8 attributes, 9 row count, 10 and 11 rows; the pointer is 6 after FillColumns and 9
            ' after the attributes, and both checks against 12 records pass.
            Dim lintDataPointer As Short = 0


            FillMarketWatch(lintDataPointer)

            '' Fill Columns
            FillColumns(lintDataPointer)


            ' A response holding only the header and columns stops here, leaving rows, links,
            ' leg-wise columns and the evaluator as they were.
            If mobjRecordHelper.numberOfRecords > lintDataPointer Then

                '' Fill Hash Data With Column Values
                FillDatahash_BC_And_Attribute(lintDataPointer)

            End If

            ''Fill Data Into 2D Rows Array And Also in Massive DataBase Hash
            If mobjRecordHelper.numberOfRecords > lintDataPointer Then
                ' Rows must exist before FillDatahash_Rows_And_Legids links them, and
                ' FillLegWiseCols must run before InitializeEvaluator because the evaluator takes
                ' its formulas from mFormulaCols.
                FillRows(lintDataPointer)

                ''Here MarketWatchHelper method Fill Data Into Hash (mDataHash And Hash That Is Kepts Values Of Particuler Leg)
                FillDatahash_Rows_And_Legids()


                FillLegWiseCols()
                InitializeEvaluator()

                ' InitializeCellData sizes the 2D cell array to the control's MaxRow and MaxCol,
                ' which the later cell fill and formula steps index into.
                InitializeCellData()
            End If

            Return True
        Catch ex As Exception
            ' Any step's exception is wrapped once more, so the caller sees the step's own message
            ' followed by this text.
            Throw New Exception(ex.Message & vbCrLf & "Marketwatch col error : ", ex)
        End Try
    End Function

    Private Function FillMarketWatch(ByRef pintReocrdPointer As Short) As Boolean
        Try
            ' Skips record 0, the status record checked by isServerError.
            pintReocrdPointer += 1
            mstrID = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.ID)
            mstrUSID = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.USID)
            mstrName = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.Name)
            mstrSegmentId = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.SegmentId)
            mstrFormat = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.Format)
            mstrCreatedBy = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.CreatedBy)
            mstrCreatedAt = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.CreatedAt)
            mstrLastUpdatedBy = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.LastUpdatedBy)
            mstrLastUpdatedAt = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.LastUpdatedAt)
            mstrFIELD1 = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.FIELD1)
            mstrFIELD2 = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.FIELD2)
            mstrFIELD3 = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.FIELD3)
            mstrFIELD4 = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.FIELD4)
            mstrROWSTATE = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.ROWSTATE)
            mstrType = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.Type)
            mstrAdmin = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.Admin)
            mstrNoOfLegs = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.NoOfLegs)
            ' Header field 17 must hold the numeric value of a GridConstants.SortType member;
            ' CType throws on other text, and the error is wrapped below.
            mstrSortType = CType(mobjRecordHelper.getField(pintReocrdPointer, FIELDS.SortType), GridConstants.SortType)
            mstrSortFrequency = mobjRecordHelper.getField(pintReocrdPointer, FIELDS.SortFrequency)

            mNameList.Clear()
            mExchangeList.Clear()
            mMarketList.Clear()
            ' FIELD4 holds legs separated by commas, each split on ^ into name, exchange and
            ' market, and an entry with fewer than three parts is skipped. Example: "A^1^2,B^1^3"
            ' gives names A and B, exchanges 1 and 1, markets 2 and 3.
            Dim lStrLeg() As String = mstrFIELD4.Split(CChar(","))
            Dim lStrVals() As String
            For lintI As Short = 0 To lStrLeg.Length - 1
                lStrVals = lStrLeg(lintI).Split(CChar("^"))
                If lStrVals.Length >= 3 Then
                    mNameList.Add(lStrVals(0))
                    mExchangeList.Add(lStrVals(1))
                    mMarketList.Add(lStrVals(2))
                End If
            Next
            ' Leaves the pointer on the column-count record that FillColumns reads.
            pintReocrdPointer += 1
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "Error in FillColumns: Error is ", ex)
        End Try
    End Function

    Private Function FillColumns(ByRef pintReocrdPointer As Short) As Boolean
        Try
            ' Field 2 of the count record gives the number of column records that follow; a count
            ' of 0 gives an empty column array with upper bound -1.
            Dim llngColCount As Short = CInt(mobjRecordHelper.getField(pintReocrdPointer, 2))
            Dim llngPosition As Short
            Dim lobjColumnArray(llngColCount - 1) As MWColumn
            Dim lobjColumn As MWColumn
            pintReocrdPointer += 1
            Dim lstrValues() As String
            For llngPosition = 0 To llngColCount - 1

                lstrValues = mobjRecordHelper.getRecord(pintReocrdPointer)

                ' Field 3 is the column position; a non-blank value is replaced by the record's
                ' index in the list so the position matches the array index. Example: the third
                ' column record carrying "5" is changed to "2". A blank position is passed on
                ' unchanged.
                If lstrValues(3).Trim.Length > 0 Then
                    If CDbl(lstrValues(3)) <> llngPosition Then
                        lstrValues(3) = llngPosition.ToString
                    End If
                End If


                lobjColumn = New MWColumn(lstrValues, mNameList)
                lobjColumnArray(llngPosition) = lobjColumn
                ' When several columns have a positive SortDirection the last one wins; with none,
                ' mintSortableColumn keeps whatever value it already had.
                If lobjColumn.SortDirection > 0 Then
                    mintSortableColumn = lobjColumn.Position
                End If
                pintReocrdPointer += 1
            Next
            '' Make This Obj To Property
            mobjMarketWatchControl.MW_Columns_Array = lobjColumnArray
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "Error in FillColumns: Error is ", ex)
        End Try
    End Function

    Private Function FillRows(ByRef pintReocrdPointer As Short) As String
        Try
            ' Field 2 of the count record gives the number of new rows. If the control already has
            ' rows they are kept and the array grows, and llngRowCount becomes the new total so
            ' the loop covers only the added slots. Example: 4 existing rows and 2 new ones give
            ' an array of 6 and a loop from 4 to 5.
            Dim llngRowCount As Short = CInt(mobjRecordHelper.getField(pintReocrdPointer, 2))
            Dim llngOldLength As Short = 0
            Dim lstrRowKeys As String = ""
            Dim lstrChar As String = ""
            pintReocrdPointer += 1
            Dim lobjRowArray() As MWRow = mobjMarketWatchControl.MW_Rows_Array
            If lobjRowArray Is Nothing Then

                ReDim lobjRowArray(llngRowCount - 1)
            Else
                llngOldLength = lobjRowArray.Length
                ReDim Preserve lobjRowArray(lobjRowArray.Length - 1 + llngRowCount)
                llngRowCount = lobjRowArray.Length
            End If

            ' Temporarily hold the Rows

            Dim lstrRowValues() As String
            Dim lobjRowTemp As MWRow
            Dim llngPosition As Short
            For llngPosition = llngOldLength To llngRowCount - 1

                lstrRowValues = mobjRecordHelper.getRecord(pintReocrdPointer)
                lobjRowTemp = New MWRow(lstrRowValues)
                ' A PositionOnScreen of 0 from the record is taken as unset and replaced by the
                ' array index. Each row sits 20 units below the previous one, so index 5 gets
                ' YPosition 100.
                If lobjRowTemp.PositionOnScreen = 0 Then
                    lobjRowTemp.PositionOnScreen = llngPosition
                End If
                lobjRowTemp.YPosition = llngPosition * 20
                lobjRowArray(llngPosition) = lobjRowTemp
                pintReocrdPointer += 1
                ' Builds the returned string: every row's leg keys joined with ~, with rows also
                ' separated by ~.
                lstrRowKeys &= lstrChar & Join(lobjRowTemp.KeysTEM, "~")
                lstrChar = "~"
                ''Also this Is a Very Important Place for Pointer Tracking Functions and also
                ''to make the links between The Rows and Relavent columns.
                ''For that we will need a hash of "Each Leg Of Every row"
                ''We would Deal With those hash in Following code



            Next
            ' The helper's row count follows the array length, including rows kept from before.
            mintMaxRowPos = lobjRowArray.Length
            mobjMarketWatchControl.MW_Rows_Array = lobjRowArray
            Return lstrRowKeys
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "Error in FillRows: Error is ", ex)
        End Try
    End Function

    ''' <summary>
    ''' Two modes, chosen by the pointer. Pointer -1 means a broadcast: the string argument is
    ''' parsed as its own response, only record 0 is read, and a key missing from mDatahash returns
    ''' Nothing. Any other pointer reads the count from field 2 of the current record of
    ''' mobjRecordHelper, handles that many attribute records and appends each key to the string
    ''' argument, joined with ~. The returned list holds one MWRef per record handled, in record
    ''' order.
    ''' </summary>
    Public Function FillDatahash_BC_And_Attribute(ByRef pintReocrdPointer As Short, Optional ByRef pstrBCMessageArrived_OR_ReturnKeys As String = "") As ArrayList
        Try
            Dim lblnIsBroadcast As Boolean
            Dim lintCount As Short = 0

            '' Is Obj that will be returned with 
            Dim ltempArrayList As New ArrayList
            Dim lstrVals() As String
            Dim lblnReturnKeysRequired As Boolean = False
            Dim lobjMWRef As MWRef
            Dim lobjRecordHelper As RecordSplitter.RecordHelper
            Dim lstrChar As String = ""
            Dim lstrKey As String
            Dim lintIterationNo As Short

            '' To Fill Or Replace in other part of Program You have to "VERY_VERY Carefull about Pointer and This Section"
            If pintReocrdPointer = -1 Then
                pintReocrdPointer = 0
                lobjRecordHelper = New RecordSplitter.RecordHelper(pstrBCMessageArrived_OR_ReturnKeys)
                ' The pointer was just set to 0, so exactly one record is read.
                lintCount = pintReocrdPointer + 1
                lblnIsBroadcast = True
            Else
                lintCount = CInt(mobjRecordHelper.getField(pintReocrdPointer, 2))
                pintReocrdPointer += 1
                lobjRecordHelper = mobjRecordHelper
                lblnReturnKeysRequired = True
            End If

            For lintIterationNo = 0 To lintCount - 1
                lstrVals = lobjRecordHelper.getRecord(pintReocrdPointer)

                ' BSE Related PlaceHolder : in BSE we find on FileName and in response we find the name of another equity.
                ' such cases will be entertained here and the dataHash will be filled with this other equity as Key instead
                ' of the one we have asked for.
                ' so the Format of the key will be 
                ' E^M^T
                lstrKey = ""
                ' When fields 4, 2 and 3 are all zero, the key comes from field 57 if the record
                ' is long enough; otherwise only a trace line is written. In the normal case the
                ' key is those three fields joined with ^, in that order.
                If CDbl(lstrVals(4)) = 0 AndAlso CDbl(lstrVals(2)) = 0 AndAlso CDbl(lstrVals(3)) = 0 Then

                    Trace.WriteLine("Possible mis-match of Scrips on the server and client side. Or the scrip has changed.")
                    If lstrVals.Length > 57 Then
                        lstrKey = lstrVals(57).Trim
                    Else
                        Trace.WriteLine("Corrupt 61 Message from the server .")
                    End If

                Else
                    lstrKey = lstrVals(4) & "^" & lstrVals(2) & "^" & lstrVals(3)
                End If


                lobjMWRef = DirectCast(mDatahash.Item(lstrKey), MWRef)

                ' A broadcast never creates an entry: an unknown key ends the call with Nothing. A
                ' load adds a new MWRef for an unknown key. For a known key, setAttributes
                ' receives the string argument, which is the raw broadcast in broadcast mode and
                ' the key string built so far in load mode, and the ref's cells are repainted at
                ' once.
                If lblnIsBroadcast AndAlso lobjMWRef Is Nothing Then
                    Return Nothing
                ElseIf lobjMWRef Is Nothing Then
                    '' it should not happen actulay means this record is got in datahash
                    lobjMWRef = New MWRef(lstrVals)

                    mDatahash.Add(lstrKey, lobjMWRef)
                Else
                    lobjMWRef.setAttributes(lstrVals, pstrBCMessageArrived_OR_ReturnKeys)
                    PaintTick(lobjMWRef)
                End If
                ' The pointer moves past each record, so on return it rests on the first record of
                ' the next section, which FillRows reads.
                pintReocrdPointer += 1

                ltempArrayList.Add(lobjMWRef)

                If lblnReturnKeysRequired Then
                    pstrBCMessageArrived_OR_ReturnKeys &= lstrChar & lstrKey
                    lstrChar = "~"
                End If
                lstrKey = Nothing
            Next
            ' Clean Up 
            lstrVals = Nothing
            lobjRecordHelper = Nothing
            Return ltempArrayList
        Catch ex As Exception
            Trace.WriteLine("Error FillDatahash_BC_And_Attribute " & ex.StackTrace)
            Throw New Exception(ex.Message & vbCrLf & "Error in FillDatahash : Error is ", ex)
        End Try
    End Function

    ''' <summary>
    ''' Links rows to their MWRefs, starting at pintRow, or at 0 when -1 is passed. For a multi-leg
    ''' row the row and its leg index are appended to the MWRef's Rows and LegIDs at the same list
    ''' position. A single-leg row is linked only while the MWRef has no links yet, so such a ref
    ''' points to at most one row. A key missing from mDatahash throws. Each leg is then handed with
    ''' its MWRef to the row's FillRowData.
    ''' </summary>
    Private Function FillDatahash_Rows_And_Legids(Optional ByVal pintRow As Short = -1) As Boolean
        '' FOR MultiReferencing Or Complexing Down Side Code We need to keep Reference variable == Normal OR Long Variable Anything Else
        '' We Need to scan through the Rows Array and for Every obj MWRow 

        Dim pintI As Short = 0


        Dim lobjRowArray() As MWRow = mobjMarketWatchControl.MW_Rows_Array
        If lobjRowArray Is Nothing Then
            Throw New Exception("Row in Marketwatch is blank")
        End If

        If Not pintRow = -1 Then
            pintI = pintRow
        End If

        Try
            Dim lintJ As Short
            Dim lobjRowTemp As MWRow
            Dim lintK As Short
            Dim lobjMWRef As MWRef
            Dim lcolRows As ArrayList
            Dim lcolIDs As ArrayList
            Dim lstrKey As String
            For pintI = pintI To lobjRowArray.Length - 1
                '' Get The Row Object
                lobjRowTemp = lobjRowArray(pintI)
                lintJ = lobjRowTemp.KeysTEM.Length - 1
                '''' Get the Legs Count, Find out the Ref Object


                For lintK = 0 To lintJ
                    lstrKey = lobjRowTemp.KeysTEM(lintK)
                    lobjMWRef = DirectCast(mDatahash.Item(lstrKey), MWRef)

                    '' Add Legs and rows Collection
                    If Not lobjMWRef Is Nothing Then
                        lcolRows = lobjMWRef.Rows
                        lcolIDs = lobjMWRef.LegIDs
                        ' Rows and LegIDs must keep the same length with matching indexes, because
                        ' DeleteRow, PaintTick and GetPaintExcelMessage read them pairwise.
                        If lintJ > 0 Then
                            lcolRows.Add(lobjRowTemp)
                            lcolIDs.Add(lintK)
                        Else
                            If lcolRows.Count = 0 AndAlso lcolIDs.Count = 0 Then
                                'Only one leg was added... and there should be one row
                                lcolRows.Add(lobjRowTemp)
                                lcolIDs.Add(lintK)
                            End If
                        End If
                    Else
                        Throw New Exception("Broadcast Data is not there for " & vbCrLf & " row : " & pintI & vbCrLf & " Leg : " & lintK & vbCrLf & " security Market|Token|Exchange: " & lobjRowTemp.KeysTEM(lintK) & vbCrLf & " is not There ....")
                    End If
                    lobjRowTemp.FillRowData(lintK, lobjMWRef)

                Next
            Next

            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "Error in FillDatahash_BC_Attribute: Error is ", ex)
        End Try

    End Function

    ''' <summary>
    ''' For each row linked to the MWRef, evaluates every formula against the row's FormulaContext
    ''' and writes the results into the formula cells at the row's PositionOnScreen. Result j
    ''' belongs to mFormulaCols(j), which holds because InitializeEvaluator built the formulas in
    ''' that order.
    ''' </summary>
    Public Sub evaluateRowFormulas(ByRef pobjMWRef As MWRef)
        Dim lFormulaCell As MWData
        Dim lFormulaPos As Short
        Dim lFormulaCol As MWColumn
        Dim lRowPos As Short
        Dim lResult() As Element
        Dim lobjMWRow As MWRow
        Dim lcolrows As ArrayList = Nothing
        lcolrows = pobjMWRef.Rows

        For i As Short = 0 To lcolrows.Count - 1
            lobjMWRow = DirectCast(lcolrows(i), MWRow)
            lRowPos = CShort(lobjMWRow.PositionOnScreen)
            lResult = mobjEvaluator.Evaluate(lobjMWRow.FormulaContext)
            For j As Short = 0 To mFormulaCols.Count - 1
                lFormulaCol = DirectCast(mFormulaCols(j), MWColumn)
                lFormulaPos = CShort(lFormulaCol.Position)
                lFormulaCell = mobjMarketWatchControl.MWData_2D_Array(lRowPos)(lFormulaPos)
                '' rounding the values to two decimals
                Dim NewValue As String
                Dim OldValue As Double
                ' Both values are rounded to two places before comparing, and a blank or
                ' non-numeric old value counts as 0. Example: old "10.1" becomes 10.10 and a new
                ' 10.104 becomes "10.10"; they are equal, so the state is Norm and the cell keeps
                ' "10.1".
                NewValue = lResult(j).DoubleValue.ToString("0.00")
                If lFormulaCell.Value.Trim = "" OrElse Not IsNumeric(lFormulaCell.Value) Then
                    OldValue = 0
                Else
                    OldValue = CDbl(CDbl(lFormulaCell.Value).ToString("0.00"))
                End If

                ' When the keys the control's GetKeys returns for this row contain "^-1^-1", the
                ' formula cell is blanked and switched to text instead of showing a number.
                If mobjMarketWatchControl.GetKeys(lRowPos, -1).IndexOf("^-1^-1") = -1 Then
                    ' A higher value marks the cell Up and a lower one Down, and both store the
                    ' new text; an equal value fills the cell only if it is blank.
                    If CDbl(NewValue) > OldValue Then
                        lFormulaCell.State = GridConstants.CellState.Up
                        lFormulaCell.Value = NewValue
                    ElseIf CDbl(NewValue) < OldValue Then
                        lFormulaCell.State = GridConstants.CellState.Down
                        lFormulaCell.Value = NewValue

                    Else
                        lFormulaCell.State = GridConstants.CellState.Norm
                        If lFormulaCell.Value.Trim = "" Then
                            lFormulaCell.Value = NewValue
                        End If
                    End If
                Else
                    lFormulaCell.State = GridConstants.CellState.Norm
                    lFormulaCell.Type = GridConstants.DataType.Text
                    lFormulaCell.Value = ""
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Splits the control's columns: a blank FormulaText puts a column into marrLegWiseCols at its
    ''' LegID, and anything else goes into mFormulaCols. Example: NoOfLegs "2" with A on leg 0, B on
    ''' leg 1 and C holding a formula gives marrLegWiseCols(0) = [A], marrLegWiseCols(1) = [B] and
    ''' mFormulaCols = [C]. A LegID of NoOfLegs or more throws from the array index, and the error
    ''' is wrapped.
    ''' </summary>
    Private Function FillLegWiseCols() As Boolean
        Try
            Dim lcolCellCol As ArrayList
            Dim lobjMWColArray() As MWColumn = mobjMarketWatchControl.MW_Columns_Array
            If lobjMWColArray Is Nothing Then
                Throw New Exception("inside lobjMWColumns obj is Nothing")
            End If
            '' resize the array depending upon the max legs value.
            ReDim marrLegWiseCols(CDbl(mstrNoOfLegs) - 1)
            ''clear the formula columns.
            mFormulaCols.Clear()
            ' Both lists were reset just above (ReDim without Preserve drops the old leg lists),
            ' so repeated calls from AddRow and EditColumns rebuild the lists rather than add
            ' duplicates.
            Dim lobjMWColTemp As MWColumn
            Dim lintI As Short
            Dim lintCELLFieldName As String
            Dim lLegno As Short

            For lintI = 0 To lobjMWColArray.Length - 1
                lobjMWColTemp = lobjMWColArray(lintI)
                lintCELLFieldName = Trim(lobjMWColTemp.FormulaText) & ""
                '' it maybe spaces. so check for "" also
                If lintCELLFieldName = "" Then
                    lLegno = lobjMWColTemp.LegID
                    lcolCellCol = marrLegWiseCols(lLegno)
                    ' A leg's list is created when its first plain column is met.
                    If lcolCellCol Is Nothing Then
                        lcolCellCol = New ArrayList
                        marrLegWiseCols(lLegno) = lcolCellCol
                    End If
                    lcolCellCol.Add(lobjMWColTemp)
                Else
                    If mFormulaCols Is Nothing Then
                        mFormulaCols = New ArrayList
                    End If
                    mFormulaCols.Add(lobjMWColTemp)
                End If
            Next
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "Error in FillDatahash : Error is ", ex)
        End Try
    End Function


    ''' <summary>
    ''' Removes a row, given by its screen position, from the model and announces the removal.
    ''' Unless pblnForLocal is True, it posts each leg's ID and row state to the delete URL. It then
    ''' broadcasts Remove and, under a lock on the parent form, removes every link from an MWRef to
    ''' a row at pintRowIndex, dropping a hash entry once it has no rows left. The control's row and
    ''' cell arrays are not changed here.
    ''' </summary>
    Public Function DeleteRow(ByVal pintRowIndex As Integer, ByVal pobjMWRow As MWRow, Optional ByVal pblnForLocal As Boolean = False) As Boolean
#Region "Code For Delete"
        '' FOR Delete Row/Remove Row From MW
        '' Basic Function of this module is to Form Delete Message Only for Ids Passed And Send it to SERVER

        Dim llngRowCount As Short
        Dim lstrDeleteMessage As String = ""

        Dim lcolParamKeys As New ArrayList
        Dim lcolParamValues As New ArrayList

        Dim llngCount2 As Short

        Dim llngIds() As Integer

        Dim lstrServletUrl As String
        '' FormView Delete Message

        If mobjMarketWatchControl.MW_Rows_Array.Length = 0 Then
            ' An empty row array returns False before anything is sent.
            Return False
        End If
        ' The leg count comes from the row's keys, and the ID and row-state arrays are read at the
        ' same indexes.
        llngRowCount = pobjMWRow.KeysTEM.Length()
        If pblnForLocal = False Then
            llngIds = pobjMWRow.IDs

            ' Parameter pairs are rowcount, then MWTID n and MWTROWSTATE n for each leg n from 0,
            ' then two empty pairs; for two legs that is rowcount=2, MWTID0, MWTROWSTATE0, MWTID1,
            ' MWTROWSTATE1. Keys and values are added in matching order, so their arrays line up
            ' by index.
            lcolParamKeys.Add("rowcount")
            lcolParamValues.Add(llngRowCount.ToString)

            For llngCount2 = 0 To llngRowCount - 1
                lcolParamKeys.Add("MWTID" & llngCount2)
                lcolParamValues.Add(llngIds(llngCount2).ToString)
                lcolParamKeys.Add("MWTROWSTATE" & llngCount2)
                lcolParamValues.Add(pobjMWRow.RowStates(llngCount2).ToString)
            Next
            lcolParamKeys.Add("")
            lcolParamValues.Add("")
            lcolParamKeys.Add("")
            lcolParamValues.Add("")
            '' this parameter is to pass to data for delete now need to be deleted

            lstrServletUrl = Constants.MarketwatchConstants.URL_DELETE_ARBITRAGE_MARKET_WATCH_TOKENS
            Dim lstrKeys() As [String] = DirectCast(lcolParamKeys.ToArray(GetType(String)), [String]())
            Dim lstrValues() As [String] = DirectCast(lcolParamValues.ToArray(GetType(String)), [String]())

            ''Get data from the server
            mobjGetDataForStocks.GetDataFromServer(lstrServletUrl, lstrKeys, lstrValues, False, Nothing)
        Else
            ' A local delete skips the server call, but the broadcast and the unlinking below
            ' still run.
            lstrDeleteMessage = "0|Scrip Successfully Deleted|"
        End If

        ' The message is Remove, user id, login key and watch ID joined by |, then the row's leg
        ' keys joined by ~; with watch ID 7 and keys K1 and K2 it ends in "|7|K1~K2".
        Dim lstrBroadCast As [String] = "Remove|" & mobjGetDataForStocks.UserId & "|" & mobjGetDataForStocks.ConnectionParameters.LoginKeyValue & "|" & mstrID & "|"
        Dim lstrChar2 As String = ""
        For llngCount2 = 0 To llngRowCount - 1
            lstrBroadCast &= lstrChar2 & pobjMWRow.KeysTEM(llngCount2)
            lstrChar2 = "~"
        Next

        '' Send Over Socket or via HTTP
        If mblnBroadCastOverHTTP = False Then
            ' The heartbeat socket is preferred over the receive socket; with neither set and HTTP
            ' off, nothing is sent.
            If Not mobjHBSocket Is Nothing Then
                mobjHBSocket.send(lstrBroadCast)
            ElseIf Not mobjReceiveSocket Is Nothing Then
                mobjReceiveSocket.send(lstrBroadCast)
            End If
        Else
            '' SENDER 6
            mobjGetDataForStocks.SendMessageOverHTTP(lstrBroadCast, Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET, Nothing, False)
        End If

        ''Code For  Method Remove In TTM:>
        ''Method Remove is used to Kill a link between Row and Row Id provided by Server 
        ''Actually if All the records in broadcast says data is not coming for this ID and we will Delete the Row
        ''Since in this case we are deleting it Manually we ourself  delete the row First 

        SyncLock mobjMarketWatchControl.ParentForm
            Try

                Dim llngLength As Short = pobjMWRow.KeysTEM.Length()
                Dim llngCounter As Short
                For llngCounter = 0 To llngLength - 1

                    Dim lstrKeyEMT As String = pobjMWRow.KeysTEM(llngCounter)
                    '' *********** The last member of hash is ID, this is same as Row and in Hash[1]
                    Dim lobjMWRef As MWRef = CType(mDatahash.Item(lstrKeyEMT), MWRef)
                    If Not lobjMWRef Is Nothing Then
                        '' get the leg id in lint and All the rows in Hash that contain approximately Same Rows
                        Dim llngRows As ArrayList = lobjMWRef.Rows
                        Dim lNum As ArrayList = lobjMWRef.LegIDs
                        Dim lobjMWRow As MWRow
                        ' The loop runs backwards so RemoveAt does not shift entries not yet
                        ' visited, and the same index is removed from LegIDs to keep the two lists
                        ' paired. Matching is by PositionOnScreen, so every link from this ref to
                        ' a row at that position is removed.
                        Dim llngIterator As Short
                        '' store the leg id in lint and hash in ht

                        If Not lobjMWRef Is Nothing Then
                            '' Because model of hashing is these two arrays Contains "Values of Same Leg ie Same Hashing Key"
                            For llngIterator = llngRows.Count - 1 To 0 Step -1
                                lobjMWRow = DirectCast(llngRows(llngIterator), MWRow)
                                If lobjMWRow.PositionOnScreen = pintRowIndex Then

                                    '' Remove with Proper Handleing
                                    llngRows.RemoveAt(llngIterator)
                                    lNum.RemoveAt(llngIterator)
                                End If
                            Next
                            ' With no rows left the key leaves mDatahash, so later broadcasts for
                            ' it make FillDatahash_BC_And_Attribute return Nothing.
                            If llngRows.Count = 0 Then
                                mDatahash.Remove(lstrKeyEMT)
                                lobjMWRef.MWDataArray = Nothing
                                lobjMWRef = Nothing
                            End If
                        End If
                    End If

                Next

            Catch ex As Exception
                ' Failures while unlinking are only traced, and the method still returns True.
                Trace.WriteLine("Error in Delete Row " & ex.Message)
            End Try
        End SyncLock

        mintMaxRowPos = mintMaxRowPos - 1
        Return True
#End Region
    End Function

    ''' <summary>
    ''' Adds rows from a response laid out differently from the full load: record 0 carries the
    ''' status in fields 0 and 1 and the attribute count in field 2, followed by the attribute
    ''' records, a row-count record and the rows. The response replaces mobjRecordHelper, so a later
    ''' EditColumns re-reads this response. All work runs under a lock on the parent form, and any
    ''' exception, including an error status, is traced and returns False.
    ''' </summary>
    Public Function AddRow(ByVal pstrResponse As String, Optional ByVal pblnMultiRecords As Boolean = False) As Boolean
        Dim llngCount As Short = 0
        AddRow = True
        SyncLock mobjMarketWatchControl.ParentForm
            Try
                '' ADD ROWS : create Record Helper in Mobj
                mobjRecordHelper = Nothing
                mobjRecordHelper = New RecordSplitter.RecordHelper(pstrResponse)


                '' FIlling Data Into Datahash Mobj Record Helper And 
                If isServerError() Then
                    Dim lcolRef As ArrayList
                    Dim lstrHtKey As String = ""
                    Dim llngCounter As Short

                    '' Fill The Datahash
                    lcolRef = FillDatahash_BC_And_Attribute(llngCount, lstrHtKey)

                    '' CHANGES: To Support Add Multiple Records.
                    Dim llngOldRows As Short = 0
                    ' The old row count is taken before FillRows grows the array, so only the new
                    ' rows get linked; relinking the earlier rows would give multi-leg rows
                    ' duplicate links.
                    If Not mobjMarketWatchControl.MW_Rows_Array Is Nothing Then
                        llngOldRows = CShort(mobjMarketWatchControl.MW_Rows_Array.Length)
                    End If
                    FillRows(llngCount)

                    ''Here MarketWatchHelper method Fill Data Into Hash (mDataHash And Hash That Is Kepts Values Of Particuler Leg)
                    FillDatahash_Rows_And_Legids(llngOldRows)


                    ' Leg-wise columns, the evaluator and the grid size are rebuilt after every
                    ' add, so the 2D array has room for the new rows before their cells are
                    ' filled.
                    FillLegWiseCols()
                    InitializeEvaluator()

                    InitializeCellData()


                    ' Only the MWRefs named in this response get their cells filled and their
                    ' formulas evaluated; the evaluation follows the fill because the fill resets
                    ' their rows' formula cells to 0.00.
                    If Not lcolRef Is Nothing Then
                        For llngCounter = 0 To lcolRef.Count - 1
                            Dim lobjMWRef As MWRef = CType(lcolRef(llngCounter), MWRef)
                            FillCellData("", lobjMWRef)
                            evaluateRowFormulas(lobjMWRef)
                        Next
                    End If

                    ''Craziest Mess For the Row Selection In MultiRowMW
                    ''For the Convinence of MW user it is suggested that They take where they recived Broadcast
                    ' is Last Row of MW

                    If pblnMultiRecords Then
                        ''This is MultiRecords Resources 
                        If mobjMarketWatchControl.MWData_2D_Array.Length - 1 = mobjMarketWatchControl.CurRow Then
                            ' With multiple records and the current row already at the grid's last
                            ' index, the grid is refilled with FillData(False); in every other
                            ' case OnRowShifted gets the last row index and the current row.
                            mobjMarketWatchControl.FillData(False)
                        Else
                            ''If records have come in between Those Are just gude.

                            mobjMarketWatchControl.OnRowShifted(mobjMarketWatchControl.MWData_2D_Array.Length - 1, mobjMarketWatchControl.CurRow)
                        End If
                        '' Make Change to Local MW In AD INSTANCE
                    Else
                        mobjMarketWatchControl.OnRowShifted(mobjMarketWatchControl.MWData_2D_Array.Length - 1, mobjMarketWatchControl.CurRow)
                    End If

                    '' Code For Sending a Local Service http transaction to other systems
                    Dim lstrBroadCast As [String] = "Open|" & mobjGetDataForStocks.UserId & "|" & mobjGetDataForStocks.ConnectionParameters.LoginKeyValue & "|" & mstrID & "|" & lstrHtKey

                    ' The Open broadcast has the same layout as DeleteRow's Remove message, ending
                    ' with the key string returned by FillDatahash_BC_And_Attribute, which holds
                    ' this response's attribute keys joined by ~.
                    If mblnBroadCastOverHTTP = False Then
                        If Not mobjHBSocket Is Nothing Then
                            mobjHBSocket.send(lstrBroadCast)
                        ElseIf Not mobjReceiveSocket Is Nothing Then
                            mobjReceiveSocket.send(lstrBroadCast)
                        End If
                    Else
                        '' SENDER 6
                        mobjGetDataForStocks.SendMessageOverHTTP(lstrBroadCast, Constants.BroadcastMessageBean.URL_BROADCAST_SERVLET, Nothing, False)
                    End If
                End If
            Catch ex As Exception
                AddRow = False
                Trace.WriteLine("Error while adding Row to MarketWatch " & ex.Message)
            End Try
        End SyncLock
    End Function

#Region "Short Related Method"

    ''' <summary>
    ''' Applies the watch's sort mode to the control. Auto passes the sortable column on and, unless
    ''' SortFrequency is -1, starts the timer with it as seconds, so "5" gives an interval of 5000.
    ''' Alarm sets SortFrequency unchanged as the interval, leaves the sortable column at -1 and
    ''' stops the timer, and Click sets the column to -1 and stops the timer. Any other sort type
    ''' leaves the control unchanged.
    ''' </summary>
    Public Sub SortOnColumn()
        If SortType = GridConstants.SortType.Auto Then

            mobjMarketWatchControl.mintSortableColumn = mintSortableColumn


            '' Set The Frequency Of Sorting
            If Not SortFrequency = -1 Then

                mobjMarketWatchControl.AutoSortTimer.Interval = SortFrequency * 1000

                mobjMarketWatchControl.AutoSortTimer.Start()
            End If

            '' This is Method Of Short When Market Watch is If no command is Clicked
            '' Will Work As Normal
        ElseIf SortType = GridConstants.SortType.Alarm Then
            ''Set The sortFrequeny From the msg  

            mobjMarketWatchControl.AutoSortTimer.Interval = SortFrequency
            mobjMarketWatchControl.mintSortableColumn = mintSortableColumn

            '' The Auto Sort Will Sort on Automatically when is Required
            mobjMarketWatchControl.mintSortableColumn = -1

            mobjMarketWatchControl.AutoSortTimer.Stop()
            '' Clicking on Sort button OCX Raises the click event As soon 
            ''as it Is clicked
        ElseIf SortType = GridConstants.SortType.Click Then
            mobjMarketWatchControl.mintSortableColumn = -1
            mobjMarketWatchControl.AutoSortTimer.Stop()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Colours load first so the grid shows them; a missing colour file is not an error, since
    ''' LoadUserSelectedColors then just returns False. Cell data is filled and the search column
    ''' set before ShowMW draws.
    ''' </summary>
    Public Function paint() As Boolean
        Try
            LoadUserSelectedColors()
            FillCellData()


            '' Setting Up The Column For Search Feature

            mobjMarketWatchControl.SearchColumn = mstrSearchColumn


            mobjMarketWatchControl.ShowMW()
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "Error while painting ", ex)
        End Try
    End Function


#Region "Fill Cell data Functions"

    '' Fill Cell data Used by PHL class 
    Public Function FillCellData() As Boolean
        ' Fills the 2D array for every key in mDatahash, then for each MWRef evaluates its rows'
        ' formulas and repaints its cells. The order matters: the per-key fill resets formula
        ' cells to 0.00, and the evaluation afterwards writes the computed values. With Alarm
        ' sort, AutoShort runs after each ref's repaint, so the sort sees every tick as it is
        ' added.
        Try
            '' Crazy Want to SET The Data Of Leg ID In Each and Every Row 

            Dim lenumKeyTEM As System.Collections.IEnumerator = mDatahash.Keys.GetEnumerator
            Dim lstrHTkeyTem As String
            While lenumKeyTEM.MoveNext

                lstrHTkeyTem = CType(lenumKeyTEM.Current, String)
                FillCellData(lstrHTkeyTem)
            End While

            '' To Paint Blank if the values are not present in the hash
            If Not mDatahash Is Nothing AndAlso mDatahash.Count > 0 Then
                Dim lobjMWRef As MWRef
                For Each lobjMWRef In mDatahash.Values
                    evaluateRowFormulas(lobjMWRef)
                    If Not lobjMWRef Is Nothing Then
                        '' At this point just get what data hs been filled in hash. do not check elapsed or not
                        PaintTick(lobjMWRef)
                        If SortType = GridConstants.SortType.Alarm Then
                            ' This should happen after a tick is paint in the hash
                            ' Thus paint tick happens for all ticks in hash and each time a tick is added in
                            ' the 2D array  so that sort works corect  

                            ''Call the sort method of marketwatch 
                            mobjMarketWatchControl.AutoShort()

                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message & vbCrLf & "PaintRows : ", ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies one MWRef's data into the control's 2D cell array. Given pobjMWRef, legs are chosen
    ''' through the ref's LegIDs; given only a key, each leg of each linked row whose key equals it
    ''' is filled. Rows whose leg count differs from MaxLegs are skipped with a message. Afterwards
    ''' the formula cells are reset to a numeric 0.00 for the ref's rows, or for every grid row in
    ''' key mode.
    ''' </summary>
    Private Function FillCellData(ByVal pstrHTKeyTEM As String, Optional ByVal pobjMWRef As MWRef = Nothing) As Boolean
        Try
            Dim lobjMWRow As MWRow
            Dim lobjMWColumns As MWColumn
            Dim lobjMWColummArr() As MWColumn
            Dim lobjMWRowsArr() As MWRow

            ''Now Instead of Fetching The Value from the Hash We can get the Mwcolumn Collection out of 
            '' marrLegWiseCols (MultiRowMarketWatch Level Property)

            Dim lobjMWDataArray(-1) As MWData
            Dim lobjMWRef As MWRef

            Dim lintI As Short
            Dim lintR As Short

            '' Take The Reference Of This Two Dimentional MW Data 2D Array ak TWOD Array
            Dim lMW_TwoD_DataArray()() As MWData = mobjMarketWatchControl.MWData_2D_Array

            '' Get the Reference Object of MWRef From hash
            '' In case of broadcast message the MWRef object is passed instead of the hash key
            If Not pobjMWRef Is Nothing Then
                lobjMWRef = pobjMWRef
            Else
                lobjMWRef = DirectCast(mDatahash.Item(pstrHTKeyTEM), MWRef)
            End If


            Dim lcolRows As ArrayList = lobjMWRef.Rows
            Dim lcolIDs As ArrayList = lobjMWRef.LegIDs


            Dim lstrKeys() As String
            Dim lstrKeyEMT As String
            ''Get HT of Rows and get Collections

            lobjMWRowsArr = DirectCast(lcolRows.ToArray(GetType(MWRow)), MWRow())
            ' The Rows list was copied to an array first, so the loop works on a fixed set of
            ' rows.
            For lintI = 0 To lobjMWRowsArr.Length - 1
                ''Only The Row which Has to be PAinted Needs to be Painted
                lobjMWRow = lobjMWRowsArr(lintI)
                ' The row's leg keys decide which legs can be filled; MaxLegs is text, so the
                ' count comparison below converts it, and a row with a different number of keys is
                ' not filled at all.
                lstrKeys = lobjMWRow.KeysTEM
                '' Each Key Is a Collection of Records
                ''Get the ID of this leg and add this id in field in Datahash that stores leg of the row

                If MaxLegs = lstrKeys.Length Then
                    For lintR = 0 To lstrKeys.Length - 1
                        lstrKeyEMT = lstrKeys(lintR)
                        If Not pobjMWRef Is Nothing Then
                            For lintK As Short = 0 To lcolIDs.Count - 1
                                ' A row takes this ref's data for leg lintR whenever any of the
                                ' ref's LegIDs equals lintR, and the columns come from
                                ' marrLegWiseCols at that leg.
                                If lcolIDs(lintK) = lintR Then
                                    lobjMWColummArr = DirectCast(marrLegWiseCols(lcolIDs(lintK)).ToArray(GetType(MWColumn)), MWColumn())
                                    lobjMWDataArray = lobjMWRef.MWDataArray
                                    Dim lintMWColText As String
                                    For lintColCounter As Short = 0 To lobjMWColummArr.Length - 1
                                        lobjMWColumns = lobjMWColummArr(lintColCounter)
                                        Dim lstrPos As String
                                        Dim strMsgPosition As String
                                        lstrPos = CType(lobjMWColumns.Position, String)

                                        strMsgPosition = CType(lobjMWColumns.PositionInMessage, String)
                                        lintMWColText = ""
                                        ' PositionInMessage -1 marks a fixed column, whose cell
                                        ' gets the column's name as text. Otherwise the grid cell
                                        ' is set to the very MWData object at that position of the
                                        ' ref's MWDataArray, which is created if absent, so grid
                                        ' and ref share one object. A position past the end of
                                        ' MWDataArray leaves the grid cell with the blank MWData
                                        ' created just before.
                                        If strMsgPosition <> -1 Then
                                            If lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) Is Nothing Then
                                                lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) = New MWData()
                                            End If
                                            If lobjMWDataArray.Length > Integer.Parse(strMsgPosition) Then
                                                If lobjMWDataArray(CType(strMsgPosition, Integer)) Is Nothing Then
                                                    lobjMWDataArray(CType(strMsgPosition, Integer)) = New MWData()
                                                End If
                                                lintMWColText = (lobjMWDataArray(CType(strMsgPosition, Integer)).Value)
                                                lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) = lobjMWDataArray(CType(strMsgPosition, Integer))

                                            End If

                                        Else
                                            lintMWColText = lobjMWColumns.Name
                                            lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) = New MWData(lintMWColText, GridConstants.DataType.Text)

                                        End If

                                    Next

                                End If

                            Next
                        Else
                            ' In key mode only legs whose key string equals the requested key are
                            ' filled, so a row holding that key on two legs gets both filled, with
                            ' the same cell rules as above.
                            If lstrKeyEMT = pstrHTKeyTEM Then
                                lobjMWColummArr = DirectCast(marrLegWiseCols(lintR).ToArray(GetType(MWColumn)), MWColumn())
                                lobjMWDataArray = lobjMWRef.MWDataArray
                                Dim lintMWColText As String
                                For lintColCounter As Short = 0 To lobjMWColummArr.Length - 1
                                    lobjMWColumns = lobjMWColummArr(lintColCounter)
                                    Dim lstrPos As String
                                    Dim strMsgPosition As String
                                    lstrPos = CType(lobjMWColumns.Position, String)

                                    strMsgPosition = CType(lobjMWColumns.PositionInMessage, String)
                                    lintMWColText = String.Empty
                                    If strMsgPosition <> -1 Then
                                        If lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) Is Nothing Then
                                            lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) = New MWData()
                                        End If
                                        If lobjMWDataArray.Length > Integer.Parse(strMsgPosition) Then
                                            If lobjMWDataArray(CType(strMsgPosition, Integer)) Is Nothing Then
                                                lobjMWDataArray(CType(strMsgPosition, Integer)) = New MWData()
                                            End If

                                            lintMWColText = (lobjMWDataArray(CType(strMsgPosition, Integer)).Value)


                                            lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) = lobjMWDataArray(CType(strMsgPosition, Integer))

                                        End If

                                    Else
                                        lintMWColText = lobjMWColumns.Name

                                        lMW_TwoD_DataArray(lobjMWRow.PositionOnScreen)(CType(lstrPos, Integer)) = New MWData(lintMWColText, GridConstants.DataType.Text)

                                    End If

                                Next

                            End If

                        End If
                    Next
                Else
                    CommonDialog.MyMessage.Show("Please delete rows from database having row number " & lobjMWRow.PositionOnScreen & vbCrLf & "MaxLegs = " & MaxLegs & "lstrKeys.Length = " & lstrKeys.Length, "", "MarketWatchHelper", CommonDialog.CustomDialogIcons.Message)
                End If

            Next
            '' Above code use for kepping properties intact.
            Dim lobjMWRowsArray() As MWRow

            ' With a ref only that ref's rows get their formula cells reset; without one, every
            ' row of the control's row array does.
            If pobjMWRef Is Nothing Then
                lobjMWRowsArray = mobjMarketWatchControl.MW_Rows_Array
            Else
                lcolRows = pobjMWRef.Rows
                lobjMWRowsArray = DirectCast(lcolRows.ToArray(GetType(MWRow)), MWRow())
            End If


            For lintI = 0 To lobjMWRowsArray.Length - 1
                '' SYNCHRONIZED WITH RowPos and 
                For lintR = 0 To mFormulaCols.Count - 1
                    lobjMWColumns = DirectCast(mFormulaCols(lintR), MWColumn)
                    ' Each formula cell gets a fresh MWData holding 0.00, so a later
                    ' evaluateRowFormulas compares against 0 and marks a positive result Up.
                    lMW_TwoD_DataArray(lobjMWRowsArray(lintI).PositionOnScreen)(lobjMWColumns.Position()) = New MWData("0.00", GridConstants.DataType.Number)

                Next
            Next

            ' Writes the array back through the control's property after the in-place changes.
            mobjMarketWatchControl.MWData_2D_Array = lMW_TwoD_DataArray

        Catch ex As Exception
            Throw New Exception("Error while paintcell in MrketWatchHelper ", ex)
        End Try
        Return True
    End Function

#End Region

#Region "Updated PaintTick Function according to the new cell data added"

    ''' <summary>
    ''' Asks the control to repaint every cell tied to the MWRef: the leg's plain columns for each
    ''' linked row, then that row's formula columns. Rows and LegIDs are copied to arrays first
    ''' because DoEvents runs pending window messages mid-loop, and the Contains checks before and
    ''' after it skip a row whose link was removed in the meantime, for example by DeleteRow.
    ''' Returns the result of the last RePaintCell call, or False when nothing was repainted.
    ''' </summary>
    Public Function PaintTick(ByRef pobjMWRef As MWRef) As Boolean
        Dim lblnMore As Boolean = False
        Dim lintColPosition As Short
        Dim lintLegId As Short
        Dim lintRowPos As Short = 0
        lintColPosition = 0
        Dim lobjMWColArr() As MWColumn
        Dim lobjMWRow As MWRow
        Dim lcolIds As ArrayList

        Dim lcolRows As ArrayList = pobjMWRef.Rows
        lcolIds = pobjMWRef.LegIDs
        Dim lintI As Short
        Dim larrRows() As Object = lcolRows.ToArray()
        Dim larrIds() As Object = lcolIds.ToArray()

        For lintI = 0 To larrRows.Length - 1
            '' get the row that id is pointing to
            lobjMWRow = DirectCast(larrRows(lintI), MWRow)
            If Not lcolRows.Contains(lobjMWRow) Then Continue For

            '' Get the Leg Id At Same index in LegID Array
            lintLegId = CType(larrIds(lintI), Short)
            lintRowPos = lobjMWRow.PositionOnScreen
            '' Get All the Columns Related to Leg
            lobjMWColArr = DirectCast(marrLegWiseCols(lintLegId).ToArray(GetType(MWColumn)), MWColumn())
            Dim lintK As Short
            For lintK = 0 To lobjMWColArr.Length - 1
                lintColPosition = CType(lobjMWColArr(lintK).Position, Short)
                lblnMore = mobjMarketWatchControl.RePaintCell(lintRowPos, lintColPosition)
            Next
            System.Windows.Forms.Application.DoEvents()
            If Not lcolRows.Contains(lobjMWRow) Then Continue For

            For lintK = 0 To mFormulaCols.Count - 1
                Dim lobjFormulaCol As MWColumn = DirectCast(mFormulaCols(lintK), MWColumn)
                lintColPosition = CType(lobjFormulaCol.Position, Short)
                lblnMore = mobjMarketWatchControl.RePaintCell(lintRowPos, lintColPosition)
            Next
        Next

        Return lblnMore
    End Function

#End Region

#Region "Get Paint Excel Message Function"

    ''' <summary>
    ''' Builds one record per row linked to the MWRef, with records joined by ~. Each record is 610,
    ''' "Market Watch - " plus the name, and PositionOnScreen + 2, separated by |, followed by a
    ''' |position,value,state entry for each leg column (position + 3) and each formula column
    ''' (position as is). Example: row 0 with a leg column at position 2 holding 101.5 marked Up
    ''' gives "610|Market Watch - X|2|5,101.5,4". Errors are traced and the text built so far is
    ''' returned.
    ''' </summary>
    Public Function GetPaintExcelMessage(ByVal pstrMWName As String, ByRef pobjMWRef As MWRef) As String
        Dim lblnMore As Boolean = False
        Dim lintColPosition As Short
        Dim lintLegId As Short
        Dim lintRowPos As Short = 0
        lintColPosition = 0
        Dim lobjMWColArr() As MWColumn
        Dim lobjMWRow As MWRow
        Dim lcolIds As ArrayList
        Dim lstrGUIPaintToBeShownInExcel As New StringBuilder
        Dim lobjMWColumn As MWColumn
        Try
            Dim lcolRows As ArrayList = pobjMWRef.Rows
            lcolIds = pobjMWRef.LegIDs
            Dim lintI As Short
            For lintI = 0 To lcolRows.Count - 1
                '' get the row that id is pointing to
                lobjMWRow = DirectCast(lcolRows(lintI), MWRow)

                '' Get the Leg Id At Same index in LegID Array
                lintLegId = CType(lcolIds(lintI), Short)
                lintRowPos = lobjMWRow.PositionOnScreen
                '' Get All the Columns Related to Leg
                lobjMWColArr = DirectCast(marrLegWiseCols(lintLegId).ToArray(GetType(MWColumn)), MWColumn())

                If lintI > 0 Then lstrGUIPaintToBeShownInExcel.Append("~")
                lstrGUIPaintToBeShownInExcel.Append("610")
                lstrGUIPaintToBeShownInExcel.Append("|")
                lstrGUIPaintToBeShownInExcel.Append("Market Watch - " & pstrMWName)
                lstrGUIPaintToBeShownInExcel.Append("|")
                'PositionOnScreen is zero based and OCX is 1 based
                lstrGUIPaintToBeShownInExcel.Append(lintRowPos + 2)
                Dim lintK As Short
                For lintK = 0 To lobjMWColArr.Length - 1
                    lintColPosition = CType(lobjMWColArr(lintK).Position, Short)
                    lstrGUIPaintToBeShownInExcel.Append("|")
                    lstrGUIPaintToBeShownInExcel.Append(lintColPosition + 3)
                    lstrGUIPaintToBeShownInExcel.Append(",")
                    lstrGUIPaintToBeShownInExcel.Append(getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).Value)
                    lstrGUIPaintToBeShownInExcel.Append(",")
                    ' State codes for leg columns are 4 for Up, 3 for Down and 1 for Norm; any
                    ' other state leaves the entry ending in a comma.
                    If getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).State = GridConstants.CellState.Up Then
                        lstrGUIPaintToBeShownInExcel.Append(4)
                    ElseIf getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).State = GridConstants.CellState.Down Then
                        lstrGUIPaintToBeShownInExcel.Append(3)
                    ElseIf getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).State = GridConstants.CellState.Norm Then
                        lstrGUIPaintToBeShownInExcel.Append(1)
                    End If

                Next
                For lintK = 0 To mFormulaCols.Count - 1
                    lobjMWColumn = DirectCast(mFormulaCols(lintK), MWColumn)
                    lintColPosition = CType(lobjMWColumn.Position, Short)
                    lstrGUIPaintToBeShownInExcel.Append("|")
                    lstrGUIPaintToBeShownInExcel.Append(lintColPosition)
                    lstrGUIPaintToBeShownInExcel.Append(",")
                    lstrGUIPaintToBeShownInExcel.Append(getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).Value)
                    lstrGUIPaintToBeShownInExcel.Append(",")
                    ' Formula columns use other codes: 17 for Up, 3 for Down, and the OLE colour
                    ' value of black for Norm.
                    If getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).State = GridConstants.CellState.Up Then
                        lstrGUIPaintToBeShownInExcel.Append(17)
                    ElseIf getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).State = GridConstants.CellState.Down Then
                        lstrGUIPaintToBeShownInExcel.Append(3)
                    ElseIf getMarketWatchControl.MWData_2D_Array(lintRowPos)(lintColPosition).State = GridConstants.CellState.Norm Then
                        lstrGUIPaintToBeShownInExcel.Append(System.Drawing.ColorTranslator.ToOle(Color.Black))
                    End If
                Next
            Next


        Catch ex As Exception
            Trace.WriteLine("Error while generating message for Excel Paint Tick in GetPaintExcelMessage " & ex.Message)
        End Try
        Return lstrGUIPaintToBeShownInExcel.ToString()
    End Function
#End Region

#Region " SET ROW CHANGE VALUES FOR EXCEL IN MARKETWATCH "


    ''' <summary>
    ''' Writes one value into the attached worksheet through late-bound COM calls: the cell is
    ''' unlocked, formatted as text with "@", written and locked again. If the exception text
    ''' contains "The RPC server is unavailable", the sheet is cleared here and on the control so
    ''' later calls skip it; any other error is ignored.
    ''' </summary>
    Public Sub SetExcelData(ByVal pRow As Integer, ByVal pCol As Integer, ByVal pVal As Integer)
        Try
            mSheet = mobjMarketWatchControl.getExcelWorkSheet
            If Not mSheet Is Nothing Then
                '' Setting property to chaeck for editing
                mSheet.Cells(pRow, pCol).Locked = False
                mSheet.Cells(pRow, pCol).NumberFormat = "@"
                mSheet.Cells(pRow, pCol).Value = pVal
                mSheet.Cells(pRow, pCol).Locked = True
            End If
        Catch ex As Exception
            If ex.Message.ToString.Contains("The RPC server is unavailable") Then
                mSheet = Nothing
                mobjMarketWatchControl.setExcelWorkSheet(mSheet)
            End If
        End Try
    End Sub

#End Region

#Region "To Initialize the CellData"
    ''' <summary>
    ''' Resizes the control's jagged cell array to MaxRow rows of MaxCol cells, keeping existing
    ''' cells; ReDim Preserve on a Nothing array or row creates it. Example: a 4 by 10 array with
    ''' MaxRow 6 keeps rows 0 to 3 and gains rows 4 and 5 of ten Nothing cells each, while a smaller
    ''' MaxRow drops trailing rows.
    ''' </summary>
    Public Sub InitializeCellData()
        Dim lnoOfRows As Short = mobjMarketWatchControl.MaxRow
        Dim lnoOfCols As Short = mobjMarketWatchControl.MaxCol
        Dim MarketWatchDataArray()() As MWData = mobjMarketWatchControl.MWData_2D_Array
        Dim liRows As Short
        'Resizing the display grid for mw
        ReDim Preserve MarketWatchDataArray(lnoOfRows - 1)
        For liRows = 0 To lnoOfRows - 1
            ReDim Preserve MarketWatchDataArray(liRows)(lnoOfCols - 1)
        Next

        mobjMarketWatchControl.MWData_2D_Array = MarketWatchDataArray
    End Sub
#End Region

#Region "LoadUserSelectedColors"
    ''' <summary>
    ''' Reads only the first line of the shared colour file and applies it to the control through
    ''' clsReadColors. Returns True once the colours are set and False when the file is missing, the
    ''' first line is blank or absent, or parsing fails; the inner exception is caught by the outer
    ''' handler, so no error reaches the caller. Once the reader is open, the Finally closes it on
    ''' every path.
    ''' </summary>
    Public Function LoadUserSelectedColors() As Boolean
        Dim lsreds As System.IO.StreamReader = Nothing
        Try
            If Not System.IO.File.Exists(mstrMWColorFilePath) Then
                Return False
            End If
            lsreds = New StreamReader(mstrMWColorFilePath)
            Dim lclsReadColors As clsReadColors
            Dim line As String
            line = lsreds.ReadLine
            If Not line Is Nothing AndAlso Not line.Trim = "" Then
                Try
                    lclsReadColors = New clsReadColors(line)

                    mobjMarketWatchControl.RowSelectBGColor = lclsReadColors.RowSelectBGColor
                    mobjMarketWatchControl.CellSelectBGColor = lclsReadColors.CellSelectColor
                    '' Setting the background color of grid same as the background color of the MW
                    mobjMarketWatchControl.BackColor = lclsReadColors.GridBGColor
                    mobjMarketWatchControl.GridBGColor = lclsReadColors.GridBGColor
                    mobjMarketWatchControl.GridFGColor = lclsReadColors.GridFGColor
                    mobjMarketWatchControl.CellUpFillBGColor = lclsReadColors.CellUpFillBGColor
                    mobjMarketWatchControl.CellUpBorderBGColor = lclsReadColors.CellUpBorderBGColor
                    mobjMarketWatchControl.CellUpFillFGColor = lclsReadColors.CellUpFillFGColor
                    mobjMarketWatchControl.CellUpBorderFGColor = lclsReadColors.CellUpBorderFGColor
                    '' Font color of cell for uptick
                    mobjMarketWatchControl.CellUpFontColor = lclsReadColors.CellUpFontColor


                    mobjMarketWatchControl.CellDownFillFGColor = lclsReadColors.CellDownFillFGColor
                    mobjMarketWatchControl.CellDownBorderFGColor = lclsReadColors.CellDownBorderFGColor
                    mobjMarketWatchControl.CellDownFillBGColor = lclsReadColors.CellDownFillBGColor
                    mobjMarketWatchControl.CellDownBorderBGColor = lclsReadColors.CellDownBorderBGColor
                    mobjMarketWatchControl.CellDownFontColor = lclsReadColors.CellDownFontColor
                    '' nochange color for the cell
                    mobjMarketWatchControl.CellNochangeFillBGColor = lclsReadColors.CellNochangeFillBGColor
                    mobjMarketWatchControl.CellNochangeBorderBGColor = lclsReadColors.CellNochangeBorderBGColor
                    mobjMarketWatchControl.CellNochangeFillFGColor = lclsReadColors.CellNochangeFillFGColor
                    mobjMarketWatchControl.CellNochangeBorderFGColor = lclsReadColors.CellNochangeBorderFGColor
                    ''Setting color of no change text
                    mobjMarketWatchControl.CellNoChangeFontColor = lclsReadColors.CellNoChangeFontColor
                    mobjMarketWatchControl.GridFont = lclsReadColors.GridFont
                    mobjMarketWatchControl.GridLinesColor = lclsReadColors.GridLinesColor
                    Return True
                Catch ex As Exception
                    Throw New Exception("Error Reading Color Defaults : " & ex.Message)
                End Try
            End If
        Catch ex As Exception

        Finally
            If Not lsreds Is Nothing Then
                lsreds.Close()
            End If
        End Try
        Return False
    End Function
#End Region

    '' Event Raising Function .... Calls AddRowErrorListeners
    Public Shared Sub AddRowErrorOccured(ByVal pStrError As String)
        ' Shared, so it needs no instance; it only shows the error text in a dialog.
        CommonDialog.MyMessage.Show(pStrError, "", "Error While Add Row", CommonDialog.CustomDialogIcons.Error)
    End Sub

    Public Function getPrice(ByVal PintExchange As Integer, ByVal PintMarket As Integer, ByVal PintToken As Integer, ByVal pblnIsBuy As Boolean) As Double
        Dim lstrKeyEMT As String

        ' The key is "token^exchange^market": getPrice(1, 2, 345) looks up "345^1^2".
        lstrKeyEMT = PintToken & "^" & PintExchange & "^" & PintMarket
        Return getPrice(lstrKeyEMT, pblnIsBuy)
    End Function

    ''' <summary>
    ''' Returns 0 when mDatahash is empty (the text "0.00" converts to 0) or the key is absent;
    ''' otherwise returns the price MWRef.getPrice gives for the pblnIsBuy side.
    ''' </summary>
    Public Function getPrice(ByVal pstrKeyEMT As String, ByVal pblnIsBuy As Boolean) As Double
        Dim ldblRetVal As Double
        Try
            If mDatahash.Count > 0 Then
                Dim lobjMWRef As MWRef = DirectCast(mDatahash.Item(pstrKeyEMT), MWRef)
                If Not IsNothing(lobjMWRef) Then
                    ldblRetVal = lobjMWRef.getPrice(pblnIsBuy)
                End If
            Else
                ldblRetVal = "0.00"
            End If
            Return ldblRetVal
        Catch ex As Exception
            Throw New Exception("Error in getPrice:", ex)
        End Try
    End Function

    Public Function getPriceOfCurrentRow(ByVal pintExchange As Integer, ByVal pintMarket As Integer, ByVal pblnIsBuy As Boolean) As Double
        ' Uses the selected row's leg with the given exchange and market, matched as in
        ' getCurrentKey.
        Return getPrice(getCurrentKey(pintExchange, pintMarket), pblnIsBuy)
    End Function

    Public Function getQuantity(ByVal PintExchange As Integer, ByVal PintMarket As Integer, ByVal PintToken As Integer, ByVal pblnIsBuy As Boolean) As Integer
        Dim lstrKeyEMT As String
        Dim lintRetVal As Integer

        lstrKeyEMT = PintToken & "^" & PintExchange & "^" & PintMarket
        ''so that it reamins 0 when boardcast is Nothing
        lintRetVal = 0
        lintRetVal = getQuantity(lstrKeyEMT, pblnIsBuy)
        Return lintRetVal
    End Function

    ''' <summary>
    ''' Exit Try leaves the block with the found value, which the final Return hands back; an empty
    ''' hash or a missing key returns 0.
    ''' </summary>
    Public Function getQuantity(ByVal pstrKeyEMT As String, ByVal pblnIsBuy As Boolean) As Integer
        Dim lintRetVal As Integer = 0
        Try
            If mDatahash.Count > 0 Then
                Dim lobjMWRef As MWRef = DirectCast(mDatahash.Item(pstrKeyEMT), MWRef)
                If Not IsNothing(lobjMWRef) Then
                    lintRetVal = lobjMWRef.getQuantity(pblnIsBuy)
                    Exit Try
                End If
                Return lintRetVal
            Else
                Return lintRetVal
            End If
        Catch ex As Exception
            Throw New Exception("Error in GetQuentity :", ex)
        End Try
        Return lintRetVal
    End Function

    Public Function getQuantityOfCurrentRow(ByVal pintExchange As Integer, ByVal pintMarket As Integer, ByVal pblnIsBuy As Boolean) As Integer
        Return getQuantity(getCurrentKey(pintExchange, pintMarket), pblnIsBuy)
    End Function

    ''' <summary>
    ''' Splits each of the selected row's keys on ^ and returns the first one whose second part
    ''' equals the exchange and whose third part equals the market, compared as numbers, so "01"
    ''' matches 1. Example: keys "345^1^2" and "678^1^3" with exchange 1 and market 3 return
    ''' "678^1^3". Returns Nothing when no row is selected or no key matches.
    ''' </summary>
    Public Function getCurrentKey(ByVal pintExchange As Integer, ByVal pintMarket As Integer) As String
        Dim lstrKeys() As String = getCurrentKeys()
        Dim lstrtempArray() As String
        Dim lintI As Short
        If IsNothing(lstrKeys) Then
            Return Nothing
        End If
        For lintI = 0 To lstrKeys.Length - 1
            lstrtempArray = Split(lstrKeys(lintI), "^")
            If (CDbl(lstrtempArray(1)) = pintExchange) And (CDbl(lstrtempArray(2)) = pintMarket) Then Return lstrKeys(lintI)


        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' CurRow is used directly as an index into MW_Rows_Array. Returns Nothing when there is no
    ''' control, CurRow is negative, the row array is Nothing or empty, or the slot holds no row.
    ''' </summary>
    Public Function getCurrentKeys() As String()
        Dim lintRowNo As Integer

        If Not mobjMarketWatchControl Is Nothing Then
            lintRowNo = mobjMarketWatchControl.CurRow


        Else
            Return Nothing
        End If

        If lintRowNo < 0 Then
            Return Nothing
        End If

        If mobjMarketWatchControl.MW_Rows_Array Is Nothing OrElse mobjMarketWatchControl.MW_Rows_Array.Length = 0 Then
            Return Nothing
        End If

        Dim lobjMWRow As MWRow = mobjMarketWatchControl.MW_Rows_Array(lintRowNo)

        If lobjMWRow Is Nothing Then
            Return Nothing
        End If

        Dim lstrKeyEMT() As String = lobjMWRow.KeysTEM
        Return lstrKeyEMT
    End Function

    ''' <summary>
    ''' Returns Nothing without a control and the text "-1" when the grid has no rows; otherwise
    ''' returns the control's own GetCurrentKey.
    ''' </summary>
    Public Function getCurrentlySelectedLegsKey() As String
        If mobjMarketWatchControl Is Nothing Then
            Return Nothing
        End If
        If mobjMarketWatchControl.MaxRow = 0 Then
            Return -1
        End If
        Return mobjMarketWatchControl.GetCurrentKey
    End Function

    ''' <summary>
    ''' Takes the part before the first ^ of each selected key as the token and round-trips it
    ''' through Integer, so "0345^1^2" yields "345" and a non-numeric part throws from CInt. The
    ''' order follows the row's keys.
    ''' </summary>
    Public Function getCurrentTokens() As String()
        Dim lstrKeys() As String = getCurrentKeys()
        Dim lstrTempKeysArr() As String = Nothing
        Dim lintTokens() As Integer = Nothing
        Dim lintCounter As Short
        If IsNothing(lstrKeys) Then
            Return Nothing
        End If
        ReDim lintTokens(lstrKeys.Length - 1)
        For lintCounter = 0 To lstrKeys.Length - 1
            lstrTempKeysArr = Split(lstrKeys(lintCounter), "^")
            'assumed to be on the first position
            lintTokens(lintCounter) = CInt(lstrTempKeysArr(0))
        Next
        Dim lstrTokens(lintTokens.Length - 1) As String
        For lintCounter = 0 To lintTokens.Length - 1
            lstrTokens(lintCounter) = lintTokens(lintCounter).ToString
        Next
        Return lstrTokens

    End Function

    ''' <summary>
    ''' Matches the same way as getCurrentKey but returns the token as an Integer; Return Nothing
    ''' gives 0 in an Integer function, so 0 means no selection or no match.
    ''' </summary>
    Public Function getCurrentToken(ByVal pintExchange As Integer, ByVal pintMarket As Integer) As Integer
        Dim lstrKeys() As String = getCurrentKeys()
        Dim lstrtempArray() As String = Nothing
        Dim lintI As Short
        If IsNothing(lstrKeys) Then
            Return Nothing
        End If
        For lintI = 0 To lstrKeys.Length - 1
            lstrtempArray = Split(lstrKeys(lintI), "^")
            If (CDbl(lstrtempArray(1)) = pintExchange) And (CDbl(lstrtempArray(2)) = pintMarket) Then Return CInt(lstrtempArray(0))
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The sheet goes to the control first and is then read back from it, so mSheet matches what
    ''' the control holds afterwards.
    ''' </summary>
    Public Sub setExcelWorkSheet(ByRef pSheet As Object)
        mobjMarketWatchControl.setExcelWorkSheet(pSheet)
        mSheet = mobjMarketWatchControl.getExcelWorkSheet
    End Sub

    Public Function getExcelWorkSheet() As Object
        Return mSheet
    End Function

    ''' <summary>
    ''' Same hand-off as setExcelWorkSheet, for the Excel application object.
    ''' </summary>
    Public Sub setExcelApplication(ByRef pExcel As Object)
        mobjMarketWatchControl.setExcelApplication(pExcel)
        mExcel = mobjMarketWatchControl.getExcelApplication
    End Sub

    Public Function getExcelApplication() As Object
        Return mExcel
    End Function

End Class
