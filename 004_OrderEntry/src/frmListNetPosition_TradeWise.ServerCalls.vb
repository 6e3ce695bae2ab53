' Builds and runs the net-position query for the trade-wise form, and lays out its list from a
' per-user column file. The filter selector and report-type combo are read into two parallel
' arrays, names and values, which share the same 0–16 slot layout. The arrays are either sent to
' the server or turned into a SQL WHERE clause. An asynchronous server call disables Find and
' Cancel and hands its reply to RefreshForm. RefreshForm fills or clears the list on the UI
' thread, re-enables the buttons and, when configured, stores start-of-day position rows.
' SetNameParameters must have filled the name slots, and SetValueParametersFromControl the value
' slots, before either server call or GetWhereClause runs.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Threading
Imports Constants
Imports Constants.SearchConstants
Imports Constants.General
Imports CommonDialog
Imports GUI
Imports System.IO
Imports UserConfiguration
Imports System.Configuration
Imports Utilities

Partial Public Class frmListNetPosition_TradeWise
    Inherits cmpForm

#Region "Private Members"


#End Region 'Private Members

#Region "Methods for Setting Column Properties"

    'set column Width to the sellistview
    Private Sub SetColumnWidthsToListView()
        ' Widths are looked up by column index, so the saved array must have a slot for every
        ' column index. At least 25 entries are required before any width is applied; with fewer,
        ' the current widths stay as they are.
        Dim objColumn As ColumnHeader
        Try
            ' Layout is suspended so that setting many widths causes one relayout at ResumeLayout
            ' instead of one per column.
            Me.ctlInheritedList.SuspendLayout()

            If mintColumnWidthsToSet IsNot Nothing _
                AndAlso mintColumnWidthsToSet.Length >= 25 Then
                For Each objColumn In Me.ctlInheritedList.Columns
                    objColumn.Width = mintColumnWidthsToSet(objColumn.Index)
                Next
            End If
            Me.ctlInheritedList.ResumeLayout()
            Me.ctlInheritedList.Refresh()
        Catch ex As Exception
            Trace.WriteLine(" Error in SetColumnWidthsToListView : " & ex.Message)
        End Try
    End Sub

    'Set column order to the columns in the list view
    Private Sub SetColumnDtlsFrmFile()

        Dim lstrFileName As String
        'Declaration of variables
        Dim objReader As StreamReader
        Dim lobjColumn As ColumnHeader
        Dim lstrRowData As String
        Dim larrColInfo() As String
        Dim lblnColOrdered As Boolean
        Dim lobjColOrder As LV_COLUMN
        Dim larrUsedColumns As ArrayList
        Dim lstrColInfo As String
        Dim larrColWidth() As String


        Try
            ' The column file lives in a folder named after the logged-in user under the
            ' application folder, so each user keeps a separate column layout.
            lstrFileName = Application.StartupPath & "\" & gobjUtilityLoginDetails.UserId & "\netpositioncollist.txt"
            If System.IO.File.Exists(lstrFileName) Then
                objReader = New StreamReader(lstrFileName)
                Try
                ' Only the first line is read. It holds every column entry, separated by "|".
                lstrRowData = objReader.ReadLine

                If lstrRowData IsNot Nothing AndAlso lstrRowData.Trim <> "" Then
                    larrColInfo = lstrRowData.Split("|"c)

                    If larrColInfo.Length > 0 Then
                        larrUsedColumns = New ArrayList()

                        'No update of display while the form is being built
                        Me.ctlInheritedList.BeginUpdate()
                        Try

                        For Each lstrColInfo In larrColInfo
                            ' Each entry is comma separated: column caption, display order, width,
                            ' and a fourth field that must be present but is not read. For
                            ' example, "Symbol,2,80,x" moves the Symbol column to display position
                            ' 2 with width 80. Entries with fewer than four fields are skipped.
                            larrColWidth = lstrColInfo.Split(","c)
                            If larrColWidth.Length >= 4 Then
                                For Each lobjColumn In Me.ctlInheritedList.Columns() 'loop thru all the columns

                                    'SET COLUMN ORDER
                                    'Code enhanced to access columns by name instead of index
                                    If larrColWidth(0).Trim.ToUpper = lobjColumn.Text.Trim.ToUpper Then

                                        ' Set the order using default constructor, initialization does not work as expected
                                        lobjColOrder = New LV_COLUMN()
                                        ' Only the order flag is set in the mask, so the list-view
                                        ' message changes where the column appears on screen and
                                        ' leaves its index, text and width alone.
                                        lobjColOrder.mask = LVCF_ORDER
                                        lobjColOrder.iOrder = CInt(larrColWidth(1))
                                        ' The column is addressed by its real index, while iOrder
                                        ' is its display position. That is why widths and data
                                        ' still line up by index after reordering.
                                        lblnColOrdered = SendMessage(Me.ctlInheritedList.Handle, LVM_SETCOLUMN, lobjColumn.Index, lobjColOrder)

                                        'SET COLUMN WIDTH

                                        ''changes for displaying only those columns which needs to be displayed


                                        If Not mobjHideColList.Contains(lobjColumn.Text) Then
                                            ' A non-numeric width or order in the file throws
                                            ' here. The outer Catch then stops processing
                                            ' silently, and entries not yet handled keep their
                                            ' previous settings.
                                            lobjColumn.Width = CInt(larrColWidth(2))

                                        Else
                                            ' Columns listed in mobjHideColList get zero width, so
                                            ' they stay in the file's order but are not visible.
                                            lobjColumn.Width = 0
                                        End If
                                        ' Only columns matched in the file are recorded. A list
                                        ' column with no entry in the file is left out of
                                        ' mobjNetPosColHeaders.
                                        larrUsedColumns.Add(lobjColumn.Text)
                                        Exit For
                                    End If

                                Next
                            End If
                        Next

                        Finally
                            'Resize display every thing has been add
                            Me.ctlInheritedList.EndUpdate()
                        End Try

                        'Fetch all the column names in the order stored in the file
                        mobjNetPosColHeaders = CType(larrUsedColumns.ToArray(GetType(String)), String())
                    End If
                End If
                Finally
                    ' The reader is closed in Finally so the per-user file is released even if
                    ' parsing throws partway through.
                    objReader.Close()
                End Try
                objReader = Nothing

            Else
                ' On first use the shared template in the application folder is copied into the
                ' user's folder. The recursive call then finds the file and takes the reading
                ' branch. If the copy fails, the outer Catch ends the method and the list keeps
                ' its designer layout.
                System.IO.File.Copy(Application.StartupPath & "\netpositioncollist.txt", lstrFileName)
                SetColumnDtlsFrmFile()
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Returns a string of all the parameter names as a string array.
    ''' </summary>
    Private Sub SetNameParameters()

        ' Each slot here is the server-side name for the value in the same slot of
        ' mstrValueParameters. The two arrays must stay aligned index for index.
        mstrNameParameters(0) = PARAMEXCHANGE
        mstrNameParameters(1) = PARAMMARKET
        mstrNameParameters(2) = PARAMSEGMENT
        mstrNameParameters(11) = PARAMTOKEN
        mstrNameParameters(3) = PARAMSYMBOL
        mstrNameParameters(4) = PARAMSERIES
        mstrNameParameters(5) = PARAMINTRADAY
        mstrNameParameters(6) = PARAMINSTRUMENTTYPE
        mstrNameParameters(7) = PARAMOPTIONTYPE
        ' Slot 8 carries the back-office or user identifier. SetListNetPositionValues resolves its
        ' value according to the local-database flags.
        mstrNameParameters(8) = UserBean.f_BackOfficeId
        mstrNameParameters(9) = PARAMGROUP
        mstrNameParameters(10) = PARAMAGGREGATE
        ' Slots 12–14 have names, but SetListNetPositionValues never assigns those value slots, so
        ' they are always sent as empty strings after its clearing loop.
        mstrNameParameters(12) = "broughtforward"
        mstrNameParameters(13) = "carryforward"
        mstrNameParameters(14) = "daysposition"
        mstrNameParameters(15) = PARAMUSERID
        mstrNameParameters(16) = PARAMSTRIKEPRICE
    End Sub

    ''' <summary>
    ''' Sets the values of the parameter on the UI and stores it in a local array.
    ''' </summary>
    Private Sub SetValueParametersFromControl(Optional ByVal pstrUsID As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "")

        ' When a user id is given, the caller's exchange and token are used in place of the
        ' selector's exchange and an empty token. This narrows the query to one user's single
        ' instrument.
        If pstrUsID.Length > 0 Then
            ' The report-type index (0, 1, 2, …) is passed as the aggregate argument. It is
            ' therefore never empty, and the "N" default below applies only to other callers.
            SetListNetPositionValues(scNetPosition.SelectedAccount, pstrExch, scNetPosition.SelectedMarketId, scNetPosition.SelectedSegmentId, pstrToken, scNetPosition.SelectedSymbol, _
                                     scNetPosition.SelectedSeries, scNetPosition.SelectedInstrumentName, scNetPosition.SelectedDisplayExpiryDate, _
                                     scNetPosition.SelectedStrikePrice, scNetPosition.SelectedOptionType, scNetPosition.SelectedBuySell, scNetPosition.SelectDay, _
                                     scNetPosition.SelectedGroup, Nothing, cboReportType.SelectedIndex, Nothing, pstrUsID)
        Else

            SetListNetPositionValues(scNetPosition.SelectedAccount, scNetPosition.SelectedExchangeId, scNetPosition.SelectedMarketId, scNetPosition.SelectedSegmentId, "", scNetPosition.SelectedSymbol, _
                                     scNetPosition.SelectedSeries, scNetPosition.SelectedInstrumentName, scNetPosition.SelectedDisplayExpiryDate, _
                                     scNetPosition.SelectedStrikePrice, scNetPosition.SelectedOptionType, scNetPosition.SelectedBuySell, scNetPosition.SelectDay, _
                                     scNetPosition.SelectedGroup, Nothing, cboReportType.SelectedIndex, Nothing, "")
        End If

    End Sub

    ''' <summary>
    ''' Sets the values passed into the local array.
    ''' </summary>
    Private Sub SetListNetPositionValues(ByVal pstrBackOfficeId As String, ByVal pstrExchangeId As String, ByVal pstrMarketId As String, ByVal pstrSegmentId As String, ByVal pstrToken As String, ByVal pstrSymbol As String, _
                                        ByVal pstrSeries As String, ByVal pstrInstrumentType As String, ByVal pstrExpiryDate As String, ByVal pstrStrikePrice As String, _
                                        ByVal pstrOptionType As String, ByVal pstrBuySellIndicator As String, ByVal pstrIntraDay As String, ByVal pstrGroup As String, _
                                        ByVal pstrBookType As String, ByVal pstrAggregate As String, ByVal pstrStatus As String, Optional ByVal pstrusid As String = "")


        ' The filter array holds the selector's display values, such as the exchange name and
        ' display strike, read directly from the control. It is independent of the arguments
        ' passed in.
        mstrFilterParam(0) = scNetPosition.selectedExchange
        mstrFilterParam(1) = scNetPosition.SelectedAccount
        mstrFilterParam(2) = scNetPosition.SelectedSymbol
        mstrFilterParam(3) = scNetPosition.SelectedDisplayExpiryDate
        mstrFilterParam(4) = scNetPosition.SelectedDisplayStrikePrice


        Dim lintCount As Integer
        ' Every value slot is blanked first, so nothing from a previous search can leak into this
        ' one. Slots not assigned below stay "" and are skipped by GetWhereClause.
        For lintCount = 0 To mstrValueParameters.Length - 1
            mstrValueParameters(lintCount) = ""
        Next


        ' A missing group defaults to "Y", and a missing aggregate to "N", so both slots always
        ' carry a value to the server.
        If pstrGroup Is Nothing OrElse pstrGroup.Trim.Length = 0 Then
            pstrGroup = "Y"
        End If

        If pstrAggregate Is Nothing OrElse pstrAggregate.Trim.Length = 0 Then
            pstrAggregate = "N"
        End If


        ' Because the loop above has just emptied every slot, slot 0 always ends up holding
        ' pstrExchangeId here.
        If mstrValueParameters(0) IsNot Nothing Then
            If mstrValueParameters(0).Length = 0 Then
                mstrValueParameters(0) = pstrExchangeId
            End If
        Else
            mstrValueParameters(0) = pstrExchangeId
        End If
        mstrValueParameters(1) = pstrMarketId
        mstrValueParameters(2) = pstrSegmentId
        mstrValueParameters(3) = pstrSymbol
        mstrValueParameters(11) = pstrToken
        mstrValueParameters(4) = pstrSeries
        mstrValueParameters(5) = pstrIntraDay
        mstrValueParameters(6) = pstrInstrumentType
        mstrValueParameters(7) = pstrOptionType

        ' Strike prices of "-0.01" and "-1" are not stored. Slot 16 then stays empty and
        ' GetWhereClause adds no strike-price condition.
        If pstrStrikePrice <> "-0.01" AndAlso pstrStrikePrice <> "-1" Then
            mstrValueParameters(16) = pstrStrikePrice
        End If

        ' With either local-database flag set and an identifier supplied, a login without
        ' sub-users always filters on its own user id. A login with sub-users maps the chosen
        ' identifier through LDB.User.GetUserId. In every other case the identifier passes through
        ' unchanged.
        If gblnLDBSelf OrElse gblnLDBAll Then
            If Not (pstrBackOfficeId Is Nothing) AndAlso pstrBackOfficeId.Trim.Length > 0 Then
                If gobjUtilityLoginDetails.HasSubUsers = False Then
                    mstrValueParameters(8) = CStr(gobjUtilityLoginDetails.UserId)
                Else
                    mstrValueParameters(8) = LDB.User.GetUserId(pstrBackOfficeId)
                End If
            Else
                mstrValueParameters(8) = pstrBackOfficeId
            End If
        Else
            mstrValueParameters(8) = pstrBackOfficeId
        End If

        mstrValueParameters(9) = pstrGroup
        mstrValueParameters(10) = pstrAggregate
        ' Slot 15 is the user id used for a single-instrument refresh. It is empty for an ordinary
        ' search.
        mstrValueParameters(15) = pstrusid
    End Sub

    ''' <summary>
    ''' In both branches the caller receives the shared gobjNetTransactionConn through the ByRef
    ''' argument. An existing connection is only reopened if it is not open; otherwise the user's
    ''' transaction database is opened.
    ''' </summary>
    Private Sub GetNetPositionsDbConnection(ByRef pobjDatabaseConn As SqlConnection, ByVal pintScreenId As Integer)
        If pobjDatabaseConn IsNot Nothing Then
            If gobjNetTransactionConn.State <> ConnectionState.Open Then
                gobjNetTransactionConn.Open()
            End If

        Else
            Utilities.LocalDbUtilitySQL.OpenUserSpecificDatabase(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, DATABASE_TRANSACTION, Application.StartupPath, "")
        End If
        pobjDatabaseConn = gobjNetTransactionConn
    End Sub

    ''' <summary>
    ''' A connection that is not open is discarded and replaced through
    ''' LDB.MarginPosition.OpenTable. The caller then receives the same shared
    ''' gobjNetTransactionConn.
    ''' </summary>
    Private Sub GetMarginPositionDbConnection(ByRef pobjDatabaseConn As SqlConnection, ByVal pintScreenId As Integer)
        If gobjNetTransactionConn.State <> ConnectionState.Open Then
            If gobjNetTransactionConn IsNot Nothing Then
                gobjNetTransactionConn = Nothing
            End If
            LDB.MarginPosition.OpenTable(gobjNetTransactionConn, gobjUtilityLoginDetails.UserId, False)
        End If
        pobjDatabaseConn = gobjNetTransactionConn
    End Sub

    ''' <summary>
    ''' Returns a String containing all the where condition that should be used while doing fullscreen search.
    ''' </summary>
    Private Function GetWhereClause(Optional ByVal pstrUsID As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "") As String
        ' Conditions are appended in a fixed order. Each one is preceded by " AND " only when
        ' something is already in the builder, so the result never starts with AND and is empty
        ' when no filter is set.
        Dim lstrWhereClause As New StringBuilder
        Try

            ' A value of "0" for exchange, segment or market, as for buy/sell below, is treated
            ' like an empty selection, and no condition is added.
            If mstrValueParameters(0) IsNot Nothing AndAlso mstrValueParameters(0).Trim <> "" AndAlso
                mstrValueParameters(0).Trim <> "0" Then

                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMEXCHANGE)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append(ToSqlLiteral(mstrValueParameters(0).Trim()))
            End If

            If mstrValueParameters(2) IsNot Nothing AndAlso mstrValueParameters(2).Trim <> "" AndAlso
                mstrValueParameters(2).Trim <> "0" Then

                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMSEGMENT)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append(ToSqlLiteral(mstrValueParameters(2).Trim()))
            End If

            ' The symbol is a case-insensitive prefix match on either the symbol or the identifier
            ' column. Parentheses keep the OR from escaping the surrounding ANDs. For example,
            ' "ab" gives ( symbol LIKE 'AB%' OR identifier LIKE 'AB%' ).
            If mstrValueParameters(3) IsNot Nothing AndAlso mstrValueParameters(3).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append("( " & PARAMSYMBOL)
                lstrWhereClause.Append(" LIKE ")
                lstrWhereClause.Append("'")
                ' Embedded quotes are doubled so the value stays inside its literal, as
                ' ToSqlLiteral does for the other fields.
                lstrWhereClause.Append(mstrValueParameters(3).Trim().ToUpper.Replace("'", "''"))
                lstrWhereClause.Append("%")
                lstrWhereClause.Append("'")
                lstrWhereClause.Append(" OR ")
                lstrWhereClause.Append(MarginPositionBean.f_Identifier)
                lstrWhereClause.Append(" LIKE ")
                lstrWhereClause.Append("'")
                lstrWhereClause.Append(mstrValueParameters(3).Trim().ToUpper.Replace("'", "''"))
                lstrWhereClause.Append("%")
                lstrWhereClause.Append("')")
            End If

            If mstrValueParameters(1) IsNot Nothing AndAlso mstrValueParameters(1).Trim <> "" AndAlso
                mstrValueParameters(1).Trim <> "0" Then

                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMMARKET)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append(ToSqlLiteral(mstrValueParameters(1).Trim()))
            End If

            If mstrValueParameters(4) IsNot Nothing AndAlso mstrValueParameters(4).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMSERIES)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append("'")
                lstrWhereClause.Append(mstrValueParameters(4).Trim().ToUpper().Replace("'", "''"))
                lstrWhereClause.Append("'")
            End If

            If mstrValueParameters(6) IsNot Nothing AndAlso mstrValueParameters(6).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If

                lstrWhereClause.Append(" InstrumentName ")
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append("'")
                lstrWhereClause.Append(mstrValueParameters(6).Trim().ToUpper().Replace("'", "''"))
                lstrWhereClause.Append("'")

            End If

            If mstrValueParameters(16) IsNot Nothing AndAlso mstrValueParameters(16).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMSTRIKEPRICE)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append(ToSqlLiteral(mstrValueParameters(16).Trim().ToUpper()))
            End If


            If mstrValueParameters(7) IsNot Nothing AndAlso mstrValueParameters(7).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMOPTIONTYPE)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append("'")
                lstrWhereClause.Append(mstrValueParameters(7).Trim().ToUpper().Replace("'", "''"))
                lstrWhereClause.Append("'")
            End If

            If mstrValueParameters(8) IsNot Nothing AndAlso mstrValueParameters(8).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                ' This condition uses slot 8, which is already resolved to a user id by
                ' SetListNetPositionValues when the local-database flags are set.
                lstrWhereClause.Append(" USERId ")
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append(ToSqlLiteral(mstrValueParameters(8).Trim().ToUpper()))
            End If

            If mstrValueParameters(5) IsNot Nothing AndAlso mstrValueParameters(5).Trim <> "" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(OrderBean.f_Field3)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append("'")
                lstrWhereClause.Append(mstrValueParameters(5).Trim().Replace("'", "''"))
                lstrWhereClause.Append("'")
            End If

            ''''''PARAMBUYSELL''
            If scNetPosition.SelectedBuySell IsNot Nothing AndAlso scNetPosition.SelectedBuySell <> "" AndAlso scNetPosition.SelectedBuySell <> "0" Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(OrderBean.f_BuySellIndicator)
                lstrWhereClause.Append(" = ")
                lstrWhereClause.Append(ToSqlLiteral(scNetPosition.SelectedBuySell))
            End If

            ' For a single-instrument refresh the three conditions are always added together.
            ' pstrExch and pstrToken are used even if they are empty, which then match only empty
            ' values.
            If pstrUsID.Length > 0 Then
                If lstrWhereClause.Length > 0 Then
                    lstrWhereClause.Append(" AND ")
                End If
                lstrWhereClause.Append(PARAMUSERID & " = " & ToSqlLiteral(pstrUsID))

                lstrWhereClause.Append(" AND " & PARAMEXCHANGE & " = " & ToSqlLiteral(pstrExch))
                lstrWhereClause.Append(" AND " & PARAMTOKEN & " = " & ToSqlLiteral(pstrToken))

            End If

            Return lstrWhereClause.ToString
        Catch ex As Exception
            ' Any failure while building returns "", the same result as having no filters, so
            ' callers cannot tell the two apart.
            Return ""
        End Try
    End Function

    Private Shared Function ToSqlLiteral(ByVal pstrValue As String) As String
        ' Wraps the value in single quotes and doubles any embedded quote. Nothing becomes ''. For
        ' example, O'NEIL becomes 'O''NEIL'.
        Return "'" & If(pstrValue, "").Replace("'", "''") & "'"
    End Function


#Region "Methods to make the server call and get the data"

    Private Function GetDataByCallingServlet(ByVal pstrKey As String) As Boolean
        Me.Cursor = Cursors.WaitCursor

        Try

            ' Any report type other than the first (index 0) is treated as aggregated data.
            mblnAggregateData = cboReportType.SelectedIndex > 0
            Dim lobjresponse As New HTTPRequestHelper.HTTPHelper.ResponseReturnedForOrder(AddressOf RefreshForm)
            'Make the servlet call
            EnableDisableButtons(False)
            ' The reply arrives later through the RefreshForm callback. True only means the
            ' request was started, not that data arrived.
            GetDataFromServer("ListTradeNetPosition", mstrNameParameters, mstrValueParameters _
                      , False, lobjresponse, True, pstrKey)
            Return True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' If the call cannot be started, the buttons are re-enabled here, because RefreshForm
            ' will never run to do it.
            EnableDisableButtons(True)
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error1)
            Return False
        End Try
    End Function

    Private Function GetDataFromServletBySync(ByVal pstrKey As String) As String
        Dim lstrResponse As String = ""
        Try

            ' This synchronous call passes no callback, so the reply is returned directly. It uses
            ' the "ListNetPosition" action instead of the trade-wise one used by the asynchronous
            ' path.
            lstrResponse = GetDataFromServer("ListNetPosition", mstrNameParameters, mstrValueParameters _
                                                  , False, Nothing, True, pstrKey)

            Try
                If gblnRefreshBooksOnBroadcast Then

                    Dim lobjrecords As New RecordSplitter.RecordHelper(lstrResponse)
                    Dim lshtFiledCount As Int16
                    ' A first-record field 0 of "1", or a field 1 of "NULL", marks a reply with no
                    ' position rows. Start-of-day storage is skipped in that case.
                    If lobjrecords.getField(0, 0) <> "1" AndAlso lobjrecords.getField(0, 1) <> "NULL" Then
                        If lobjrecords.numberOfRecords >= (lobjrecords.getField(0, 2)) Then
                            ' The header gives the count of trailing rows in field 2, and in field
                            ' 3 the number of extra fields beyond four. For example, 10 records, a
                            ' trailing count of 4 and an extra count of 5 give a field count of 9.
                            ' The loop then covers records 6 to 8, and only records with exactly 9
                            ' fields have their last four fields stored.
                            lshtFiledCount = Convert.ToInt16(lobjrecords.getField(0, 3)) + 4
                            For lint As Integer = Convert.ToInt32(lobjrecords.numberOfRecords - (lobjrecords.getField(0, 2))) To lobjrecords.numberOfRecords - 2
                                If lshtFiledCount = lobjrecords.getRecord(lint).Length Then
                                    LDB.StartOfDayPositions.storeSDBSQtyNAmnt(lobjrecords.getFieldByName(lint, "USERID", 1), lobjrecords.getFieldByName(lint, "EXCH", 1), _
                                                      lobjrecords.getFieldByName(lint, "MKT", 1), lobjrecords.getFieldByName(lint, "SELECT", 1), _
                                                      lobjrecords.getField(lint, lshtFiledCount - 4), lobjrecords.getField(lint, lshtFiledCount - 3), _
                                                      lobjrecords.getField(lint, lshtFiledCount - 2), lobjrecords.getField(lint, lshtFiledCount - 1), _
                                                      lobjrecords.getFieldByName(lint, "Dealer Id", 1))
                                End If
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' On failure the response stays "", or whatever was received before the error, and is
            ' still returned to the caller.
            Trace.WriteLine("Err While Calling servlet Sync in NetPosition " & Date.Now)
        End Try
        Return lstrResponse

    End Function

    ''' <summary>
    ''' Delegate function for Async call
    ''' </summary>
    Private Sub RefreshForm(ByVal lstrResults As String, ByVal pstrKey As String)
        ' Replies that arrive before the form has finished loading are dropped.
        If mblnLoadCompleted Then
            ' On a worker thread the call re-enters itself on the UI thread through BeginInvoke.
            ' It then polls every 5 ms until that finishes, so the caller returns only after the
            ' list has been updated.
            If Me.InvokeRequired Then
                Dim ldelresponsehandler As New del_RefreshForm(AddressOf RefreshForm)
                Dim lobjresult As IAsyncResult = Me.BeginInvoke(ldelresponsehandler, New Object() {lstrResults, pstrKey})
                'Loop until the async call is completed 
                While Not lobjresult.IsCompleted
                    Thread.Sleep(5)
                End While
                'End Invoke ensures that the handles are release privately
                Me.EndInvoke(lobjresult)
            Else
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' The lock serializes list updates if another refresh enters on the UI thread
                    ' while this one is still running.
                    SyncLock Me

                        Dim lobjDumpVariable As RecordSplitter.RecordHelper
                        Try
                            lobjDumpVariable = New RecordSplitter.RecordHelper(lstrResults)

                            ' A reply whose first record has field 0 "1" or field 1 "NULL" holds
                            ' no rows, so the list is cleared instead of filled.
                            If lobjDumpVariable.getField(0, 0) <> "1" And lobjDumpVariable.getField(0, 1) <> "NULL" Then
                                ctlInheritedList.SetMessage(lobjDumpVariable)
                                If mobjNetPosColHeaders Is Nothing Then
                                    ' Headers are captured from the list only if the column file
                                    ' did not already supply them in its own order.
                                    mobjNetPosColHeaders = ctlInheritedList.GetColumnHeaders()
                                End If
                            Else
                                ClearList(lobjDumpVariable)

                            End If
                            lobjDumpVariable = Nothing

                        Catch exp As Exception
                            Me.Cursor = Cursors.Default
                            MyMessage.Show(exp.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error1)

                        Finally
                            Me.Cursor = Cursors.Default
                            lobjDumpVariable = Nothing
                            ' The Finally block runs whether parsing succeeded or failed. The
                            ' buttons therefore always come back after a reply, and status data is
                            ' fetched only if rows are shown.
                            EnableDisableButtons(True)
                            GetLablelNSetFocus(lobjDumpVariable)
                            ' When MTM refresh is configured, a close message followed by an open
                            ' message is sent after each reply.
                            If gblnRefreshMTM Then
                                SendCloseMessage()
                                SendOpenMessage()
                            End If
                            ctlInheritedList.Focus()
                        End Try

                        Try
                            If gblnRefreshBooksOnBroadcast Then
                                ' The reply is parsed a second time for start-of-day storage, with
                                ' the same header arithmetic as GetDataFromServletBySync. Any
                                ' error here is ignored, so it cannot disturb the list that was
                                ' already shown.
                                lobjDumpVariable = New RecordSplitter.RecordHelper(lstrResults)

                                If lobjDumpVariable.getField(0, 0) <> "1" AndAlso lobjDumpVariable.getField(0, 1) <> "NULL" Then
                                    If lobjDumpVariable.numberOfRecords >= (lobjDumpVariable.getField(0, 2)) Then
                                        Dim lshtFiledCount As Int16 = Convert.ToInt16(lobjDumpVariable.getField(0, 3)) + 4
                                        For lint As Integer = Convert.ToInt32(lobjDumpVariable.numberOfRecords - (lobjDumpVariable.getField(0, 2))) To lobjDumpVariable.numberOfRecords - 2
                                            If lshtFiledCount = lobjDumpVariable.getRecord(lint).Length Then
                                                LDB.StartOfDayPositions.storeSDBSQtyNAmnt(lobjDumpVariable.getFieldByName(lint, "USERID", 1), lobjDumpVariable.getFieldByName(lint, "EXCH", 1), _
                                           lobjDumpVariable.getFieldByName(lint, "MKT", 1), lobjDumpVariable.getFieldByName(lint, "SELECT", 1), _
                                           lobjDumpVariable.getField(lint, lshtFiledCount - 4), lobjDumpVariable.getField(lint, lshtFiledCount - 3), _
                                           lobjDumpVariable.getField(lint, lshtFiledCount - 2), lobjDumpVariable.getField(lint, lshtFiledCount - 1), _
                                           lobjDumpVariable.getFieldByName(lint, "Dealer Id", 1))
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try


                    End SyncLock
                Catch ex As Exception
                Finally
                    ' The servlet-refresh flag is cleared once the UI-thread branch completes,
                    ' even on error, so a later refresh is not blocked.
                    mblnIsServletRefresh = False
                End Try
            End If
        End If

    End Sub

#End Region 'Methods to make the server call and get the data

#Region "Setting Data"

    Private Sub GetLablelNSetFocus(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        ' Status data is fetched only when the list has rows.
        If ctlInheritedList.Items.Count > 0 Then
            FetchStatusData()

        End If
    End Sub

    ''' <summary>
    ''' Removes the data that has been displayed.
    ''' </summary>
    Private Sub ClearList(ByVal pobjDumpVariable As RecordSplitter.RecordHelper)
        ctlInheritedList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Makes the tool bar buttons enabled/disabled.
    ''' </summary>
    ''' <param name="pblnEnableButtons"></param>
    Private Sub EnableDisableButtons(ByVal pblnEnableButtons As Boolean)
        ' Both buttons are switched together. AreButtonsDiabled relies on this to report a request
        ' in progress.
        btnCancel.Enabled = pblnEnableButtons
        btnFind.Enabled = pblnEnableButtons

    End Sub

#End Region 'Setting Data

    Public Sub RefreshControls()
        scNetPosition.RefreshControls()

    End Sub

    Private Function AreButtonsDiabled() As Boolean
        ' Returns True when either button is disabled, which between GetDataByCallingServlet and
        ' RefreshForm means a server request is pending.
        If Me.btnCancel.Enabled = False OrElse Me.btnFind.Enabled = False Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Handles the generation of column properties.
    ''' </summary>
    Public Sub GenerateColumnProperties(ByRef pobjColHeader As ListView.ColumnHeaderCollection)
        Dim objTempListView As New ListView
        Try


            For Each lobjHeader As ColumnHeader In ctlInheritedList.Columns
                ' Each header is wrapped in a MyColumnHeader on a separate ListView. Width changes
                ' below are made on that list's headers, and that collection is what the caller
                ' receives.
                objTempListView.Columns.Add(New MyColumnHeader(lobjHeader))
            Next

            For Each lobjHeader As ColumnHeader In objTempListView.Columns
                ' Columns hidden by zero width get back their original positive width. Columns
                ' that were originally zero wide stay at zero.
                If lobjHeader.Width = 0 AndAlso mintOriginalColumnWidths(lobjHeader.Index) > 0 Then
                    lobjHeader.Width = mintOriginalColumnWidths(lobjHeader.Index)
                End If
            Next
            pobjColHeader = objTempListView.Columns

            For Each lobjHeader As ColumnHeader In objTempListView.Columns
                Trace.WriteLine(lobjHeader.Text & " : " & lobjHeader.Width)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetRefreshOnCheckBoxClick()
        Dim objAppReader As System.Configuration.AppSettingsReader = New AppSettingsReader()
        Try
            ' A missing or non-Boolean "RefreshNetPosOnCheckBoxClick" setting makes GetValue
            ' throw. The Catch then only traces the message and leaves the flag as it was.
            If CBool(objAppReader.GetValue("RefreshNetPosOnCheckBoxClick", GetType(Boolean))) Then
                mblnRefreshNetPosOnCheckBoxClick = True
            Else
                mblnRefreshNetPosOnCheckBoxClick = False
            End If

        Catch ex As Exception
            Trace.WriteLine("ListNetPosition. : " & ex.Message)
        Finally
            objAppReader = Nothing
        End Try

    End Sub

    Private Function GetRecordTypeFilter() As String
        ' The combo text is compared case-insensitively with the three known report names. Any
        ' other text falls back to the detailed view id.
        Dim lstrSelectedRecordType As String = cboReportType.Text.ToUpper()
        If lstrSelectedRecordType = "Detailed".ToUpper Then
            Return VIEW_VVNETPOSITON_ID
        ElseIf lstrSelectedRecordType = "Client Summary".ToUpper Then
            Return VIEW_VVCLIENTWISENETPOSITION_ID
        ElseIf lstrSelectedRecordType = "Script Summary".ToUpper Then
            Return VIEW_VVSCRIPTWISENETPOSITION_ID
        End If
        Return VIEW_VVNETPOSITON_ID
    End Function
End Class
