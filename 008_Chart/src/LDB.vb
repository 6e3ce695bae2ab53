' Reads and writes per-token chart data kept as comma-delimited .TXT files, one per token, in a
' historical folder and an intraday folder under the application directory. Reads run SQL through
' the Jet text driver, using the token as the table name after ConvertedFileName has replaced '^'
' with '_'. Writes go straight to disk through StreamWriter, once CreateFileIfNotPresent has built
' the folder tree. ConvertDataForFile turns a '~' and '|' delimited payload into the file lines
' that WriteDataToFile stores, and the MaxID methods let callers decide whether to append. The
' shared mstrDate names the day folder used both when files are created and when old intraday
' folders are cleared.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Data.OleDb

Public Class LDB
    ''' <summary>
    ''' Set once when the class is first used, from the current culture's long date format. It
    ''' therefore keeps that first day's value for the whole process, even if the process runs past
    ''' midnight. It is the name of the per-day subfolder that CreateFileIfNotPresent creates and
    ''' that ClearAllOldIntradayRecords keeps.
    ''' </summary>
    Shared mstrDate As String = Date.Now.ToLongDateString

    ''' <summary>
    ''' Builds a quoted date literal for concatenation into SQL. The result is "'yyyy-MM-dd
    ''' HH:mm:ss'", or "'yyyy-MM-dd'" when pblnIncludeMHS is False. Nothing, DBNull or an
    ''' unparseable value gives the padded text " Null ", so the caller can splice either result
    ''' into a statement without further checks.
    ''' </summary>
    Public Shared Function GetDateValue(ByVal pstrValue As Object, Optional ByVal pblnIncludeMHS As Boolean = True) As String
        Try
            Try
                If pstrValue Is Nothing OrElse pstrValue.GetType Is GetType(DBNull) Then
                    Return " Null "
                End If
                Dim mDt As DateTime = Nothing
                ' CDate parses by the current culture first. Only if that throws is the text read
                ' strictly as "dd/MM/yyyy HH:mm:ss" with the invariant culture. If that also
                ' throws, the outer Catch returns " Null ".
                Try
                    mDt = CDate(pstrValue)
                Catch ex0 As Exception
                    mDt = DateTime.ParseExact(CStr(pstrValue), "dd/MM/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                End Try
                If pblnIncludeMHS Then
                    Return "'" & Format(mDt, "yyyy-MM-dd HH:mm:ss") & "'"
                Else
                    Return "'" & Format(mDt, "yyyy-MM-dd") & "'"
                End If

            Catch ex As Exception
                Trace.WriteLine("Error in GetDateValue.  " & ex.Message)
                Return " Null "
            End Try
        Catch ex1 As Exception
            Trace.WriteLine("Error in GetDateValue. E1 " & ex1.Message)
            Return " Null "
        End Try
    End Function

    Private Enum MyDateTime
        Date_Position = 0
        Month_Position = 1
        Year_N_Time_Position = 2
    End Enum


    ''' <summary>
    ''' Lists, per token, the weekdays between the two dates that have no row in that token's
    ''' historical file. The result is "TOKEN|dd/MM/yyyy|...~" segments joined in the order of
    ''' pstrTokenList, built by CreateTokenDtString. A token whose file is missing or holds only a
    ''' header gets every weekday in the range. A failure inside one token's query is swallowed, so
    ''' that token adds nothing, while a failure outside it makes the whole call return Nothing.
    ''' </summary>
    Public Shared Function getMissingDateData(ByVal pFrmDt As Date, ByVal pTodt As Date, ByVal pstrTokenList As ArrayList) As String
        Dim mstrTokenWithDate As New Text.StringBuilder
        Dim mobjConn As OleDbConnection = Nothing
        Dim mobjRs As Data.Common.DbDataReader = Nothing
        Dim mobjLDBCmd As OleDbCommand = Nothing
        Dim mstrSearchFromDt As String
        Dim mstrSearchToDt As String
        ' Jet reads a #...# date literal month first, so both bounds are written MM/dd/yyyy. The
        ' invariant culture keeps the '/' separator literal whatever the machine's settings are.
        mstrSearchFromDt = pFrmDt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        mstrSearchToDt = pTodt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        Try
            For Each mstrToken As String In pstrTokenList
                ' IsFileEmpty treats a file with at most one line as empty, so a file holding only
                ' the header line is handled like a missing file.
                If LDB.DoseFileExists(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & mstrToken) AndAlso Not LDB.IsFileEmpty(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & mstrToken) Then
                    Try
                        Dim strQuery As String
                        Dim DbDataList As ArrayList
                        Dim mstrOrigToken As String = mstrToken
                        mstrToken = LDB.ConvertedFileName(mstrToken)
                        strQuery = " SELECT distinct HistDate From " & mstrToken & ".TXT WHERE HistDate BETWEEN #" & mstrSearchFromDt & "# AND #" & mstrSearchToDt & "#"
                        ' The table name needs the converted name, but the output has to carry the
                        ' caller's token, so the original token is restored before the string
                        ' is built.
                        mstrToken = mstrOrigToken
                        mobjRs = JetTextDriver.TextQuery.Execute(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER, strQuery).CreateDataReader
                        If Not mobjRs Is Nothing Then
                            DbDataList = New ArrayList
                            Do While mobjRs.Read
                                ' Each found date is stored in the same "dd/MM/yyyy" text form
                                ' that CreateTokenDtString produces, because the missing-date
                                ' check is a string Contains on this list.
                                DbDataList.Add(CDate(mobjRs.Item("HistDate")).ToString("dd/MM/yyyy"))
                            Loop
                            LDB.CreateTokenDtString(mstrTokenWithDate, pFrmDt, pTodt, mstrToken, DbDataList)
                        Else
                            LDB.CreateTokenDtString(mstrTokenWithDate, pFrmDt, pTodt, mstrToken, Nothing)
                        End If
                    Catch ex As Exception

                    Finally
                        If Not mobjRs Is Nothing Then mobjRs.Close()
                        If mobjConn IsNot Nothing AndAlso mobjConn.State = ConnectionState.Open Then mobjConn.Close()
                        If Not mobjLDBCmd Is Nothing Then
                            mobjLDBCmd = Nothing
                        End If
                    End Try
                Else
                    LDB.CreateTokenDtString(mstrTokenWithDate, pFrmDt, pTodt, mstrToken, Nothing)
                End If
            Next
        Catch ex As Exception
            Trace.WriteLine("Error in GetMissingData. " & ex.Message)
            Trace.WriteLine("Error in GetMissingData. " & ex.StackTrace)
            Return Nothing
        End Try

        Return mstrTokenWithDate.ToString()
    End Function

    ''' <summary>
    ''' Returns one BarData per row of the token's historical file dated within the range, both ends
    ''' inclusive. It returns Nothing when the file is missing or header-only, or when the driver
    ''' gives no reader. Exceptions are swallowed, so after a failure the list holds whatever rows
    ''' were added before it.
    ''' </summary>
    Public Shared Function getHistDataFrmLdb(ByVal pfrmDt As Date, ByVal ptoDt As Date, ByVal pstrToken As String) As ArrayList
        Dim mHistoPointData As BarData : Dim mobjHistData As New ArrayList
        Dim mobjConn As OleDbConnection = Nothing
        Dim mobjRs As Data.Common.DbDataReader = Nothing
        Dim mobjLDBCmd As OleDbCommand = Nothing
        Dim mstrFrmDt As String = pfrmDt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Dim mstrToDt As String = ptoDt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        If LDB.DoseFileExists(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) AndAlso Not LDB.IsFileEmpty(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) Then
            Try
                Dim strQuery As String
                pstrToken = LDB.ConvertedFileName(pstrToken)
                ' Column names come from modStartUp.HistTblColName. The BETWEEN filter is still
                ' written against the literal HistDate column.
                strQuery = "SELECT " & modStartUp.HistTblColName.HistDate & "," & modStartUp.HistTblColName.HistOpen & "," & modStartUp.HistTblColName.HistClose & "," & modStartUp.HistTblColName.HistHigh & " ," & modStartUp.HistTblColName.HistLow & "," & modStartUp.HistTblColName.HistVolume & " From " & pstrToken & ".TXT WHERE HistDate BETWEEN #" & mstrFrmDt & "# AND #" & mstrToDt & "#"
                mobjRs = JetTextDriver.TextQuery.Execute(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER, strQuery).CreateDataReader
                If Not mobjRs Is Nothing Then
                    Do While mobjRs.Read
                        mHistoPointData.jDateVal = CDate(mobjRs.Item(modStartUp.HistTblColName.HistDate))
                        mHistoPointData.OpenPrice = CDbl(mobjRs.Item(modStartUp.HistTblColName.HistOpen))
                        mHistoPointData.HighPrice = CDbl(mobjRs.Item(modStartUp.HistTblColName.HistHigh))
                        mHistoPointData.LowPrice = CDbl(mobjRs.Item(modStartUp.HistTblColName.HistLow))
                        mHistoPointData.ClosePrice = CDbl(mobjRs.Item(modStartUp.HistTblColName.HistClose))
                        mHistoPointData.Volume = CDbl(mobjRs.Item(modStartUp.HistTblColName.HistVolume))
                        mobjHistData.Add(mHistoPointData)
                    Loop
                Else
                    mobjHistData = Nothing
                End If
            Catch ex As Exception
            Finally
                If Not mobjRs Is Nothing Then mobjRs.Close()
                If Not mobjConn Is Nothing Then mobjConn.Close()
                If Not mobjLDBCmd Is Nothing Then mobjLDBCmd = Nothing
            End Try
        Else
            mobjHistData = Nothing
        End If
        Return mobjHistData
    End Function

    ''' <summary>
    ''' Appends "token|" and then each weekday from pfrmDt to ptodt inclusive, as dd/MM/yyyy text,
    ''' that is not in pobjDataDt. When pobjDataDt is Nothing, every weekday is appended. The last
    ''' '|' is then replaced by '~'. For example, with a Monday-to-Wednesday range and only Tuesday
    ''' found, the result is "ABC|Mon|Wed~" (shown with day names). If every day is found, the '|'
    ''' after the token is the one removed, giving "ABC~".
    ''' </summary>
    Private Shared Sub CreateTokenDtString(ByRef pobjMainList As Text.StringBuilder, ByVal pfrmDt As Date, ByVal ptodt As Date, ByVal pstrToken As String, ByVal pobjDataDt As ArrayList)
        Dim mTempFrmDt As Date = pfrmDt : Dim mDt As String
        pobjMainList.Append(pstrToken & "|")
        Do While (mTempFrmDt <= ptodt)
            ' Saturdays and Sundays are never listed, whether or not the file has rows for them.
            If mTempFrmDt.DayOfWeek <> DayOfWeek.Saturday AndAlso mTempFrmDt.DayOfWeek <> DayOfWeek.Sunday Then
                mDt = mTempFrmDt.ToString("dd/MM/yyyy")
                If Not pobjDataDt Is Nothing Then
                    If (Not pobjDataDt.Contains(mDt)) Then
                        pobjMainList.Append(mDt & "|")
                    End If
                Else
                    pobjMainList.Append(mDt & "|")
                End If
            End If
            mTempFrmDt = mTempFrmDt.AddDays(1)
        Loop
        pobjMainList = pobjMainList.Remove(pobjMainList.Length - 1, 1)
        pobjMainList.Append("~")
    End Sub

    ''' <summary>
    ''' Returns the largest ID in the token's historical file, or 0 when the file is missing or
    ''' header-only, when the column has no values, or on any error. It opens its own Jet OLE DB
    ''' connection with HDR=YES, so the first line is read as column names.
    ''' </summary>
    Public Shared Function GetHistoricalMaxId(ByVal pstrToken As String) As Integer
        Dim mobjConn As OleDbConnection = Nothing
        Dim mstrQry As String : Dim mobjLDBCmd As OleDbCommand

        pstrToken = LDB.ConvertedFileName(pstrToken)
        If DoseFileExists(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) AndAlso Not LDB.IsFileEmpty(Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) Then
            Dim mobjMaxID As Object : Dim strMAxId As String
            Try
                mstrQry = "SELECT Max(ID) FROM " & pstrToken & ".TXT"
                mobjConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & "\;Extended Properties=" & Chr(34) & "text;HDR=YES;FMT=Delimited" & Chr(34))
                mobjConn.Open()
                mobjLDBCmd = mobjConn.CreateCommand
                mobjLDBCmd.CommandText = mstrQry
                mobjMaxID = mobjLDBCmd.ExecuteScalar
                ' Max over zero rows yields DBNull, which is mapped to 0. The String variable
                ' holds the number as text until Long.Parse converts it back for the Integer
                ' return.
                If mobjMaxID Is DBNull.Value Then
                    strMAxId = 0
                Else
                    strMAxId = mobjMaxID
                End If
            Catch ex As Exception
                strMAxId = 0
            Finally
                If Not mobjConn Is Nothing Then mobjConn.Close() : mobjConn = Nothing
            End Try
            Return Long.Parse(strMAxId)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The name is passed through ConvertedFileName and ".TXT" is appended, so callers pass the
    ''' full path without an extension, with or without '^'.
    ''' </summary>
    Private Shared Function DoseFileExists(ByVal pstrFileName As String) As Boolean
        pstrFileName = ConvertedFileName(pstrFileName)
        If System.IO.File.Exists(pstrFileName & ".TXT") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the whole file just to count its lines. One line, being only the header, or none
    ''' counts as empty.
    ''' </summary>
    Private Shared Function IsFileEmpty(ByVal pstrFileName As String) As Boolean
        Dim mstrEachLine() As String
        Try
            pstrFileName = ConvertedFileName(pstrFileName)
            mstrEachLine = System.IO.File.ReadAllLines(pstrFileName & ".TXT")
            If mstrEachLine.Length > 1 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Trace.WriteLine("Error In IsFileEmpty :" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Removes intraday rows dated before pdate from the token's file. It returns True when no such
    ''' rows exist or when the DELETE affects at least one row, and False when it affects none or
    ''' throws. pdate is inserted into both statements verbatim, so it must already be a literal Jet
    ''' accepts in a comparison.
    ''' </summary>
    Public Shared Function deletePrevIntraDayData(ByVal pstrToken As String, ByVal pdate As String) As Boolean
        Dim mobjConn As OleDbConnection = Nothing
        Dim mobjLDBCmd As OleDbCommand = Nothing
        Dim intRowCount As Integer = 0
        Dim mblnIsdeleted As Boolean = False

        Try
            pstrToken = ConvertedFileName(pstrToken)
            mobjConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & INTRADAY_DATEWISE_FOLDER & "\;Extended Properties=" & Chr(34) & "text;HDR=YES;FMT=Delimited" & Chr(34))
            mobjConn.Open()
            mobjLDBCmd = mobjConn.CreateCommand
            mobjLDBCmd.CommandText = "SELECT count(*) FROM " & pstrToken & ".TXT WHERE " & modStartUp.IntraTblColName.IntraDate & " < " & pdate
            intRowCount = mobjLDBCmd.ExecuteScalar
            ' The count query first means DELETE only runs when there is something to remove, and
            ' an absence of old rows is reported as success.
            If intRowCount > 0 Then
                mobjLDBCmd.CommandText = "DELETE FROM " & pstrToken & ".TXT WHERE " & modStartUp.IntraTblColName.IntraDate & " < " & pdate
                intRowCount = mobjLDBCmd.ExecuteNonQuery
                If intRowCount > 0 Then
                    mblnIsdeleted = True
                Else
                    mblnIsdeleted = False
                End If
            Else
                mblnIsdeleted = True
            End If
        Catch ex As Exception
            mblnIsdeleted = False
            Trace.WriteLine("Error in deletePrevIntraDayData " & ex.Message)
            Trace.WriteLine("Error in deletePrevIntraDayData " & ex.StackTrace)
        Finally
            If Not mobjConn Is Nothing Then mobjConn.Close() : mobjConn = Nothing
            If Not mobjLDBCmd Is Nothing Then mobjLDBCmd.Dispose()
        End Try
        Return mblnIsdeleted
    End Function

    ''' <summary>
    ''' Turns each intraday row into a BarData whose open, high, low, close and Ltp all equal the
    ''' row's last traded price. It returns an empty list when the token is blank or its file does
    ''' not exist, and Nothing when the driver gives no reader. Unlike the historical readers, this
    ''' method does not skip a header-only file.
    ''' </summary>
    Public Shared Function getIntraDayData(ByVal pstrToken As String) As ArrayList
        Dim mDBPointData As BarData : Dim mobjIntraPoints As New ArrayList
        Dim mobjConn As OleDbConnection = Nothing : Dim mobjLDBCmd As OleDbCommand = Nothing : Dim mobjRs As Data.Common.DbDataReader = Nothing
        Dim mIsManuallyConverted As Boolean

        If Not pstrToken Is Nothing AndAlso pstrToken.Trim.Length > 0 AndAlso LDB.DoseFileExists(Application.StartupPath & INTRADAY_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) = True Then
            pstrToken = ConvertedFileName(pstrToken)
            Try
                Dim strQuery As String
                ' Jet's FORMAT returns the date as "dd/MM/yyyy HH:mm:ss" text. That fixes the
                ' shape that both the implicit conversion and GetManualDateTime read.
                strQuery = "SELECT FORMAT(" & modStartUp.IntraTblColName.IntraDate & ",'dd/MM/yyyy HH:mm:ss') As " & modStartUp.IntraTblColName.IntraDate & "," & modStartUp.IntraTblColName.IntraLtp & "," & modStartUp.IntraTblColName.IntraLtp & "," & modStartUp.IntraTblColName.IntraLtp & " ," & modStartUp.IntraTblColName.IntraLtp & "," & modStartUp.IntraTblColName.IntraVolume & "," & modStartUp.IntraTblColName.IntraLtp & " From " & pstrToken & ".TXT"
                mobjRs = JetTextDriver.TextQuery.Execute(Application.StartupPath & INTRADAY_DATEWISE_FOLDER, strQuery).CreateDataReader()
                If Not mobjRs Is Nothing Then
                    Do While mobjRs.Read()
                        Try
                            ' Rows with a blank, zero or negative price are skipped. A value that
                            ' cannot be read as Decimal throws into the per-row Catch, so that row
                            ' is also dropped.
                            If CStr(mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)).Trim.Length > 0 AndAlso CDec(mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)) > 0 Then
                                Try
                                    ' The implicit string-to-Date conversion follows the current
                                    ' culture. Once it has failed and the manual parse has worked,
                                    ' mIsManuallyConverted stays True, and all later rows go
                                    ' straight to GetManualDateTime.
                                    If mIsManuallyConverted = False Then
                                        mDBPointData.jDateVal = mobjRs.Item(modStartUp.IntraTblColName.IntraDate)
                                    Else
                                        mDBPointData.jDateVal = GetManualDateTime(mobjRs.Item(modStartUp.IntraTblColName.IntraDate))
                                    End If
                                Catch exm As Exception
                                    Try
                                        mDBPointData.jDateVal = GetManualDateTime(mobjRs.Item(modStartUp.IntraTblColName.IntraDate))
                                        mIsManuallyConverted = True
                                        Trace.WriteLine("Convert the DateTime Manually !!")
                                    Catch ex As Exception
                                        ' If both conversions fail, the error is passed on and
                                        ' the row is dropped.
                                        Trace.WriteLine("Date Time " & mobjRs.Item(modStartUp.IntraTblColName.IntraDate))
                                        Trace.WriteLine("When ever the system time is other then dd/MM/yyyy HH:mm:ss or dd-MM-yyyy HH:mm:ss the conversion fails.")
                                        Trace.WriteLine("In such a case please change the system datetime Format.")
                                        Throw
                                    End Try
                                End Try

                                mDBPointData.OpenPrice = mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)
                                mDBPointData.HighPrice = mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)
                                mDBPointData.LowPrice = mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)
                                mDBPointData.ClosePrice = mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)
                                mDBPointData.Volume = mobjRs.Item(modStartUp.IntraTblColName.IntraVolume)
                                mDBPointData.Ltp = mobjRs.Item(modStartUp.IntraTblColName.IntraLtp)
                                mobjIntraPoints.Add(mDBPointData)
                            End If
                        Catch exr As Exception
                            Trace.WriteLine("Error while creating the Plot Point. " & exr.Message)
                        End Try
                    Loop
                Else
                    mobjIntraPoints = Nothing
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in GetIntradayData." & ex.Message)
                Trace.WriteLine("Error in GetIntradayData." & ex.StackTrace)
            Finally
                If Not mobjRs Is Nothing Then mobjRs.Close()
                If Not mobjLDBCmd Is Nothing Then mobjLDBCmd.Dispose()
                If Not mobjConn Is Nothing Then mobjConn.Close()
            End Try
        End If
        Return mobjIntraPoints
    End Function

    ''' <summary>
    ''' Parses "dd/MM/yyyy HH:mm:ss" or the same with '-' by position. First it strips "AM", "PM"
    ''' and every "D". It then splits on '/', or on '-' if that gives one part, and takes day and
    ''' month from parts 0 and 1. From the third part, "yyyy 10:30:45", it takes the year as the
    ''' first 4 characters and mstrMM as the 2 before the first colon (10). mstrSS is the 2 after
    ''' that colon (30), since IndexOf starting at the colon finds the same colon. mstrDay is the
    ''' last 2 characters (45). Together these give hour, minute and second.
    ''' </summary>
    Private Shared Function GetManualDateTime(pstrDateTimeString As String) As DateTime
        Dim mstrMM As String : Dim mstrSS As String : Dim mstrDay As String
        pstrDateTimeString = pstrDateTimeString.Trim.ToUpper.Replace("AM", "")
        pstrDateTimeString = pstrDateTimeString.Trim.ToUpper.Replace("PM", "")
        pstrDateTimeString = pstrDateTimeString.Trim.ToUpper.Replace("D", "")
        Dim mstrArr() As String = pstrDateTimeString.Trim.Split(CChar("/"))
        If mstrArr.Length = 1 Then mstrArr = pstrDateTimeString.Trim.Split(CChar("-"))
        Dim mstrDateTime As String = mstrArr(2)
        Dim mstrYear As String = mstrDateTime.Trim.Substring(0, 4)
        mstrMM = mstrDateTime.Trim.Substring(mstrDateTime.IndexOf(":") - 2, 2)
        mstrSS = mstrDateTime.Trim.Substring(mstrDateTime.IndexOf(":", mstrDateTime.IndexOf(":")) + 1, 2)
        mstrDay = mstrDateTime.Substring(mstrDateTime.Length - 2, 2)
        Return New DateTime(CInt(mstrYear), CInt(mstrArr(1)), CInt(mstrArr(0)), CInt(mstrMM), CInt(mstrSS), CInt(mstrDay))
    End Function

    ''' <summary>
    ''' Same contract as GetHistoricalMaxId, but for the intraday folder. The ID column is named by
    ''' modStartUp.IntraTblColName, and the query runs through JetTextDriver instead of a direct
    ''' connection.
    ''' </summary>
    Public Shared Function GetIntraDayMaxID(ByVal pstrToken As String) As Integer
        Dim mobjConn As OleDbConnection = Nothing
        Dim mobjLDBCmd As OleDbCommand

        pstrToken = LDB.ConvertedFileName(pstrToken)
        If DoseFileExists(Application.StartupPath & INTRADAY_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) AndAlso Not LDB.IsFileEmpty(Application.StartupPath & INTRADAY_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken) Then
            Dim mobjMaxID As Object : Dim strMAxId As String
            Try
                Dim strQuery As String = "SELECT Max(" & modStartUp.IntraTblColName.id & ") FROM " & pstrToken & ".TXT"
                mobjMaxID = JetTextDriver.TextQuery.Execute(Application.StartupPath & INTRADAY_DATEWISE_FOLDER, strQuery).Rows(0)(0)
                If mobjMaxID Is DBNull.Value Then
                    strMAxId = 0
                Else
                    strMAxId = mobjMaxID
                End If
            Catch ex As Exception
                strMAxId = 0
            Finally
                If Not mobjConn Is Nothing Then mobjConn.Close() : mobjConn = Nothing
            End Try
            Return Long.Parse(strMAxId)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' True only when the token's intraday file already has a nonzero max ID and the incoming first
    ''' ID is at least that max. For example, a max of 120 with a first ID of 120 gives True, and
    ''' 119 gives False. A missing or header-only file gives a max of 0, and so False.
    ''' </summary>
    Public Shared Function ShouldAppendIntraDayRecord(ByVal pstrToken As String, ByVal plngFirstIDInRecord As Long) As Boolean
        Dim mlngFoundMAXId As Long = GetIntraDayMaxID(pstrToken)
        If mlngFoundMAXId <> 0 AndAlso plngFirstIDInRecord >= mlngFoundMAXId Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Expects pstrData split on '~' as [ignored, N, record, record, ...], with each record's
    ''' fields joined by '|'. It writes elements 2 through N+2, which is N+1 records, turning '|'
    ''' into ','. Every line ends with a newline except the last. For example, "x~1~a|b~c|d" gives
    ''' "a,b", a newline, then "c,d". Too few elements after the count throws IndexOutOfRange to the
    ''' caller.
    ''' </summary>
    Public Shared Function ConvertDataForFile(ByVal pstrData As String, ByVal pblnAddHeader As Boolean, Optional ByVal ISIntraday As Boolean = True) As String
        Dim mstrbfDataForFile As New Text.StringBuilder
        Dim mstrEachLines() As String = pstrData.Split("~"c)
        Dim mintLoopTill As Integer = CInt(mstrEachLines(1))
        If pblnAddHeader Then
            If ISIntraday = True Then
                ' The header lists the columns the Jet text driver reads with HDR=YES, so it is
                ' only wanted when the file is new or being rewritten.
                mstrbfDataForFile.AppendLine("ID,INTRATOKEN,INTRADATE,INTRAVOLUME,INTRALTP")
            Else
                mstrbfDataForFile.AppendLine("ID,HISTTOKEN,HISTDATE,HISTOPEN,HISTHIGH,HISTLOW,HISTCLOSE,HISTVOLUME")
            End If
        End If
        For i As Integer = 2 To mintLoopTill + 2
            If i = mintLoopTill + 2 Then
                mstrbfDataForFile.Append(mstrEachLines(i).Replace("|", ","))
            Else
                mstrbfDataForFile.AppendLine(mstrEachLines(i).Replace("|", ","))
            End If
        Next
        Return mstrbfDataForFile.ToString
    End Function

    ''' <summary>
    ''' Writes the data in upper case to the token's file in the historical or intraday folder,
    ''' appending or overwriting as pblnAppend says. Write errors are logged and swallowed, so the
    ''' caller gets no signal that the write failed.
    ''' </summary>
    Public Shared Sub WriteDataToFile(ByVal pstrToken As String, ByVal pstrData As String, ByVal pblnAppend As Boolean, ByVal pblnIsHistrocial As Boolean)
        Dim mFileWriter As System.IO.StreamWriter = Nothing
        Dim mstrFilePath As String
        pstrToken = LDB.ConvertedFileName(pstrToken)
        ' Runs before the path is chosen, so the folder tree and an empty file exist before the
        ' writer opens it.
        CreateFileIfNotPresent(pblnIsHistrocial, pstrToken)
        If pblnIsHistrocial Then
            mstrFilePath = Application.StartupPath & HISTORICAL_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken & ".TXT"
        Else
            mstrFilePath = Application.StartupPath & INTRADAY_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & pstrToken & ".TXT"
        End If
        Try
            If pblnAppend Then
                mFileWriter = New System.IO.StreamWriter(mstrFilePath, pblnAppend)
            Else
                mFileWriter = New System.IO.StreamWriter(mstrFilePath)
            End If
            mFileWriter.Write(pstrData.ToUpper)
        Catch ex As Exception
            Trace.WriteLine("Error in WriteDataToFile " & ex.Message)
        Finally
            If Not mFileWriter Is Nothing Then mFileWriter.Close() : mFileWriter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates ChartsData, then its Historical or IntraDayData folder, then a subfolder named by
    ''' mstrDate, then an empty "&lt;name&gt;.TXT" in it. Each level is created only when missing,
    ''' so repeated calls change nothing once it exists.
    ''' </summary>
    Public Shared Function CreateFileIfNotPresent(ByVal pblnHistrocial As Boolean, ByVal pstrFileName As String) As Boolean
        Dim mFStream As System.IO.FileStream
        pstrFileName = ConvertedFileName(pstrFileName)
        If Not System.IO.Directory.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "ChartsData") Then
            System.IO.Directory.CreateDirectory(Application.StartupPath & IO.Path.DirectorySeparatorChar & "ChartsData")
        End If
        If pblnHistrocial = True Then
            If Not System.IO.Directory.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical")) Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical"))
            End If
            If Not System.IO.Directory.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical") & IO.Path.DirectorySeparatorChar & mstrDate) Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical") & IO.Path.DirectorySeparatorChar & mstrDate)
            End If
            If Not System.IO.File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical") & IO.Path.DirectorySeparatorChar & mstrDate & IO.Path.DirectorySeparatorChar & pstrFileName & ".TXT") Then
                mFStream = System.IO.File.Create(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical") & IO.Path.DirectorySeparatorChar & mstrDate & IO.Path.DirectorySeparatorChar & pstrFileName & ".TXT")
                mFStream.Close()
            End If
        Else
            If Not System.IO.Directory.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData")) Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData"))
            End If
            If Not System.IO.Directory.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData") & IO.Path.DirectorySeparatorChar & mstrDate) Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData") & IO.Path.DirectorySeparatorChar & mstrDate)
            End If
            If Not System.IO.File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData") & IO.Path.DirectorySeparatorChar & mstrDate & IO.Path.DirectorySeparatorChar & pstrFileName & ".TXT") Then
                mFStream = System.IO.File.Create(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData") & IO.Path.DirectorySeparatorChar & mstrDate & IO.Path.DirectorySeparatorChar & pstrFileName & ".TXT")
                mFStream.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes, with all contents, every subfolder of ChartsData\IntraDayData except the one named
    ''' by mstrDate. Files placed directly in IntraDayData are left alone. Any error stops the loop
    ''' and is only logged.
    ''' </summary>
    Public Shared Sub ClearAllOldIntradayRecords()
        Try
            Dim mIntraDayDir As New System.IO.DirectoryInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData"))
            Dim mDayDirReqToCheck As System.IO.DirectoryInfo
            If mIntraDayDir.Exists Then
                For Each mDayDirReqToCheck In mIntraDayDir.GetDirectories
                    If mDayDirReqToCheck.Name <> mstrDate Then
                        mDayDirReqToCheck.Delete(True)
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.WriteLine("Error while deleting old Intraday Records." & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns '^' into '_' for file and table names. Every method that touches a file applies it,
    ''' and applying it twice gives the same result.
    ''' </summary>
    Public Shared Function ConvertedFileName(ByVal pstrFileName As String) As String
        Return pstrFileName.Replace("^", "_")
    End Function

    ''' <summary>
    ''' Turns every '_' back into '^'. A name returns to its exact original form only if that
    ''' original contained no '_'.
    ''' </summary>
    Public Shared Function ConvertedFileNameBackToOrignal(ByVal pstrFileName As String) As String
        Return pstrFileName.Replace("_", "^")
    End Function

End Class
