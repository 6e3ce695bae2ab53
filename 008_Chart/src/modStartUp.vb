Imports System.IO
Imports Utilities
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports System.Configuration

''' <summary>
''' Holds the chart program's shared state, which the forms read and write directly as module-level
''' members: the business-logic object, path constants, open-token list and debug-log helpers.
''' </summary>
Module modStartUp

    Public mobjSocketHelper As SocketHelper
    ' Replaced by the one the main program writes to BusinessLogic.data (its server and login);
    ' without that file the filter still finds scrips in the masters, but no server sends bars.
    Public mobjBusinessLogic As BusinessLogic = BusinessLogic.GetInstance
    ''' <summary>
    ''' Begins with a separator, so Main appends it straight to Application.StartupPath.
    ''' </summary>
    Public mstrDataFile As String = IO.Path.DirectorySeparatorChar & "BusinessLogic.data"
    ''' <summary>
    ''' These constants carry a leading backslash so they can be concatenated onto a folder path
    ''' without adding a separator.
    ''' </summary>
    Public Const CHARTBASEDBFILE As String = "\ChartBaseDB.db"
    Public Const INTRADAYBASEDBFILE As String = "\IntraDayData.db"

    Public Const CHARTCOLORS_FILE As String = "\ChartColors.txt"

    ''' <summary>
    ''' Main swaps the hard-coded backslash for the platform separator before using this as the
    ''' chart data folder under the startup path.
    ''' </summary>
    Public Const CHARTDBFILE As String = "\ChartsData"
    Public Const INTRADBFILE As String = "\ChartsData\IntraDayData"
    Public Const HISTORICALTBLNM As String = "tblhistoricalData"
    Public Const INTRADAYTBLNM As String = "tblIntraday"

    Public Const DISPLACEMENT_UPDATE As Integer = 6
    ''' <summary>
    ''' Evaluated once at module initialisation, so the date part is fixed for the whole run.
    ''' Now.ToLongDateString follows the current culture's long date pattern, so the folder name
    ''' changes with regional settings.
    ''' </summary>
    Public INTRADAY_DATEWISE_FOLDER As String = IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "IntraDayData") & IO.Path.DirectorySeparatorChar & Now.ToLongDateString()
    Public HISTORICAL_DATEWISE_FOLDER As String = IO.Path.DirectorySeparatorChar & IO.Path.Combine("ChartsData", "Historical") & IO.Path.DirectorySeparatorChar & Now.ToLongDateString()
    ''' <summary>
    ''' UpdateSchema uses this for every previously opened token, but writes the literal ".TXT" for
    ''' the token being added.
    ''' </summary>
    Public Const FileExtention As String = ".TXT"


    Public Const INTRADAY_FOLDER As String = "\ChartsData\IntraDayData"
    Public Const HISTORICAL_FOLDER As String = "\ChartsData\Historical"
    Public gobjChartsColl As Hashtable
    ''' <summary>
    ''' Tokens already listed in the intraday Schema.ini. UpdateSchema checks and extends this list,
    ''' and every entry is written back into the file on each rewrite.
    ''' </summary>
    Public gobjOpenTokenColl As New ArrayList
    Public gfrmMdiMain As frmChartsExe
    'Declare to keep a track on active menu item.
    Public gstrActiveChartKey As String = ""
    Public gintHighlightedDecInMBPMW As Integer = 2

    Public mstrTitle As String = "Chart"
    ''' <summary>
    ''' Set by Main from the first command-line argument and left empty when the program starts with
    ''' none.
    ''' </summary>
    Public mstrKeyValue As String = ""
    Private DEBUG_NAME As String = "StartDebug"
    Private DEBUG_FILE_NAME As String = "ChartsDebugLogFile.txt"
    ''' <summary>
    ''' Size limit in bytes for the debug log, checked only by IsDebugFileLarge.
    ''' </summary>
    Private DEBUG_FILE_SIZE As Long = 5000000

    ''' <summary>
    ''' Deletes the previous log first, so each session that turns logging on starts a fresh file.
    ''' It then turns logging on only when the StartDebug app setting reads as True.
    ''' </summary>
    Public Sub StartDebuging()
        DeleteDebugFile()

        Dim objTracker As TextWriterTraceListener
        Dim objReader As AppSettingsReader = New AppSettingsReader()
        Try


            ' If the key is missing or not a Boolean, GetValue throws and the empty Catch swallows
            ' it, so logging just stays off.
            If CBool(objReader.GetValue(DEBUG_NAME, GetType(Boolean))) = True Then
                objTracker = New TextWriterTraceListener(Application.StartupPath & IO.Path.DirectorySeparatorChar & DEBUG_FILE_NAME)
                ' The listener is named so that StopDebuging can look it up by DEBUG_NAME.
                objTracker.Name = DEBUG_NAME
                Debug.Listeners.Add(objTracker)
                Debug.AutoFlush = True
                ' Console output is redirected into the same log file, so Console.Write calls land
                ' beside the Debug output.
                Console.SetOut(objTracker.Writer)
            End If

        Catch ex As Exception

        End Try
        objReader = Nothing

    End Sub

    ''' <summary>
    ''' Console is pointed back at real standard output before the listener is closed, so later
    ''' Console writes don't go to the closed log writer. Clear then removes every Debug listener,
    ''' not just the named one.
    ''' </summary>
    Public Sub StopDebuging()
        Try

            If Debug.Listeners.Item(DEBUG_NAME) IsNot Nothing Then
                Dim StdOutWriter As System.IO.StreamWriter
                StdOutWriter = New System.IO.StreamWriter(Console.OpenStandardOutput())
                StdOutWriter.AutoFlush = True
                Console.SetOut(StdOutWriter)
                Debug.Listeners.Item(DEBUG_NAME).Close()
                Debug.Listeners.Clear()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the log exists and is over DEBUG_FILE_SIZE bytes. A missing file, or
    ''' any error while opening it, gives False.
    ''' </summary>
    Public Function IsDebugFileLarge() As Boolean
        Try

            If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & DEBUG_FILE_NAME) Then
                Dim file_stream = File.OpenRead(Application.StartupPath & IO.Path.DirectorySeparatorChar & DEBUG_FILE_NAME)
                If file_stream.Length > DEBUG_FILE_SIZE Then
                    file_stream.Close()
                    Return True
                End If
                file_stream.Close()
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Attributes are reset to Normal first because File.Delete refuses read-only files. Any
    ''' failure is ignored, and logging setup carries on.
    ''' </summary>
    Private Sub DeleteDebugFile()
        Try
            If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & DEBUG_FILE_NAME) Then
                File.SetAttributes(Application.StartupPath & IO.Path.DirectorySeparatorChar & DEBUG_FILE_NAME, FileAttributes.Normal)
                File.Delete(Application.StartupPath & IO.Path.DirectorySeparatorChar & DEBUG_FILE_NAME)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The "N" formats round and add group separators, which are then stripped. For example,
    ''' "12345.678" gives "12,345.68" and then "12345.68" for equity, or "12345.6780" for any other
    ''' market. A non-numeric value makes CDbl throw to the caller.
    ''' </summary>
    Public Function getFormattedValue(ByVal pstrValue As String, ByVal pstrMkt As String) As String
        If (pstrMkt = Constants.General.MKT_EQUITY_VALUE) Then
            Return (CDbl(pstrValue).ToString("N2").Replace(",", ""))
        Else
            Return (CDbl(pstrValue).ToString("N4").Replace(",", ""))
        End If
    End Function

    ''' <summary>
    ''' Column names of the historical table. GetHistColNames puts each one at its HistTblColums
    ''' index.
    ''' </summary>
    Public Class HistTblColName
        Public Shared id As String = "id"
        Public Shared Histtoken As String = "HISTTOKEN"
        Public Shared HistDate As String = "HISTDATE"
        Public Shared HistOpen As String = "HISTOPEN"
        Public Shared HistHigh As String = "HISTHIGH"
        Public Shared HistLow As String = "HISTLOW"
        Public Shared HistClose As String = "HISTCLOSE"
        Public Shared HistVolume As String = "HISTVOLUME"
        Public Shared HistLtp As String = "HISTLTP"
    End Class
    Public Class IntraTblColName
        Public Shared id As String = "ID"
        Public Shared IntraDate As String = "INTRADATE"
        Public Shared IntraVolume As String = "INTRAVOLUME"
        Public Shared IntraLtp As String = "INTRALTP"

    End Class
    ''' <summary>
    ''' Values run from 0 to 8 in table order, and NoOFColumns (9) is the column count used to size
    ''' arrays.
    ''' </summary>
    Public Enum HistTblColums
        Id = 0
        HistToken
        HistDate
        HistOpen
        HistHigh
        HistLow
        HistClose
        HistVolume
        HistLtp
        NoOFColumns
    End Enum

    ''' <summary>
    ''' Indexes into the name and value arrays: Token=0, ChartType=1, MaxID=2, Symbol=3. ARRAY_SIZE
    ''' is 4, the count of these named slots.
    ''' </summary>
    Public Enum Parameters
        Token = 0
        ChartType

        MaxID
        Symbol
        ARRAY_SIZE
    End Enum
    ''' <summary>
    ''' ArrayList.Insert needs an index no larger than Count, so these inserts must run in enum
    ''' order, where each one acts as an append. The two blank entries make six names to match the
    ''' six slots from GetValuesArray.
    ''' </summary>
    Public Function GetNamesArray() As ArrayList
        Dim namesArray As New ArrayList()
        ' named the rows with respect to the Parameters enum
        namesArray.Insert(Parameters.Token, "Token")
        namesArray.Insert(Parameters.ChartType, "ChartType")
        namesArray.Insert(Parameters.MaxID, "MaxID")
        namesArray.Insert(Parameters.Symbol, "Symbol")

        namesArray.Add("")
        namesArray.Add("")

        Return namesArray
    End Function

    Public Function GetValuesArray(ByVal pstrTokenList As String, ByVal pstrChartType As String, ByVal pstrMaxID As String) As String()
        ' VB array bounds are upper limits, so this array has six elements, 0 through 5.
        Dim valuesArray As String() = New String(5) {}
        Dim objSec As IScript
        Dim strSymbol As String = ""

        ' Only the first "|" entry is used. It must split on "^" into at least three parts, and
        ' has no Try here, so fewer parts throws to the caller. For example, "1001^1^2|..." calls
        ' GetScript(1, 1001, 2).
        Dim strScr As String() = pstrTokenList.Split("|"c)
        Dim strSec As String() = strScr(0).Split("^"c)

        objSec = mobjBusinessLogic.ScriptDetails.GetScript(CInt(strSec(1)), CLng(strSec(0)), CInt(strSec(2)))
        If (objSec) IsNot Nothing Then
            strSymbol = objSec.Symbol
            ' Only the symbol's first character is kept. When the script isn't found, Symbol stays
            ' an empty string.
            strSymbol = strSymbol.Substring(0, 1)
        End If

        valuesArray(Parameters.Token) = pstrTokenList
        valuesArray(Parameters.ChartType) = pstrChartType
        valuesArray(Parameters.MaxID) = pstrMaxID
        valuesArray(Parameters.Symbol) = strSymbol

        valuesArray(4) = ""
        valuesArray(5) = ""

        Return valuesArray
    End Function


    Public Function GetHistColNames() As String()
        ' The upper bound NoOFColumns - 1 = 8 gives nine elements, one per column.
        Dim strHistNames As String() = New String((HistTblColums.NoOFColumns) - 1) {}
        strHistNames(HistTblColums.Id) = HistTblColName.id
        strHistNames(HistTblColums.HistToken) = HistTblColName.Histtoken
        strHistNames(HistTblColums.HistDate) = HistTblColName.HistDate
        strHistNames(HistTblColums.HistOpen) = HistTblColName.HistOpen
        strHistNames(HistTblColums.HistHigh) = HistTblColName.HistHigh
        strHistNames(HistTblColums.HistLow) = HistTblColName.HistLow
        strHistNames(HistTblColums.HistClose) = HistTblColName.HistClose
        strHistNames(HistTblColums.HistVolume) = HistTblColName.HistVolume
        strHistNames(HistTblColums.HistLtp) = HistTblColName.HistLtp
        Return strHistNames
    End Function

    ''' <summary>
    ''' The argument holds the "[file]" section header lines. The text-file driver settings and five
    ''' column definitions follow them, producing the whole Schema.ini content.
    ''' </summary>
    Private Function GetSchema(ByVal pstrFileNames As String) As String

        Dim objStringBuilder As New StringBuilder
        objStringBuilder.Append(pstrFileNames)
        objStringBuilder.Append(vbCrLf)
        objStringBuilder.Append("ColNameHeader=True")
        objStringBuilder.Append(vbCrLf)
        objStringBuilder.Append("Format=CSVDelimited")
        objStringBuilder.Append(vbCrLf)

        objStringBuilder.Append("Col1=ID Long")
        objStringBuilder.Append(vbCrLf)
        objStringBuilder.Append("Col2=INTRATOKEN Text Width 62")
        objStringBuilder.Append(vbCrLf)
        objStringBuilder.Append("Col3=INTRADATE Text Width 62")
        objStringBuilder.Append(vbCrLf)
        objStringBuilder.Append("Col4=INTRAVOLUME Text Width 30")
        objStringBuilder.Append(vbCrLf)
        objStringBuilder.Append("Col5=INTRALTP Text Width 30")
        Return objStringBuilder.ToString()


    End Function

    ''' <summary>
    ''' Does nothing for a token already recorded. Otherwise it writes the new token's header first,
    ''' then the existing ones, and overwrites Schema.ini completely. For example, with ["A"]
    ''' recorded, adding "B" writes "[B.TXT]" then "[A.TXT]". The token is recorded before the
    ''' write, so even after a failed write, later calls for it do nothing.
    ''' </summary>
    Public Sub UpdateSchema(ByVal pstrToken As String)
        Dim objSw As StreamWriter = Nothing
        Dim objStringBuilder As New StringBuilder

        Try
            Dim intcount As Integer
            If Not (gobjOpenTokenColl.Contains(pstrToken)) Then
                objStringBuilder.Append("[" & pstrToken & ".TXT]")

                For intcount = 0 To gobjOpenTokenColl.Count - 1
                    objStringBuilder.Append(ControlChars.NewLine)

                    objStringBuilder.Append("[" & gobjOpenTokenColl(intcount) & FileExtention & "]")
                Next
                gobjOpenTokenColl.Add(pstrToken)

                objSw = New System.IO.StreamWriter(Application.StartupPath & IO.Path.DirectorySeparatorChar & INTRADAY_DATEWISE_FOLDER & IO.Path.DirectorySeparatorChar & "Schema.ini")
                objSw.WriteLine(GetSchema(objStringBuilder.ToString()))
                objSw.Close()
            End If

        Catch ex As Exception
            Trace.WriteLine("Error in UpdateSchema " & ex.Message)
        Finally

            If (objSw IsNot Nothing) Then
                ' Covers the path where writing threw before the Close in the Try block.
                objSw.Close()
                objSw = Nothing
            End If
        End Try

    End Sub

    ' The main entry point for the application.
    <STAThread()> _
    Sub Main(ByVal args As String())
        ' The saved BusinessLogic, if present, replaces the default instance before any form
        ' exists. Next come the optional key argument, the ChartsData folder, the back colour and
        ' the main form's message loop. Any exception, including a failed deserialise, ends in an
        ' error box and the program exits.
        Try

            If (File.Exists(Application.StartupPath & mstrDataFile) = True) Then
                Dim objFileStream As New FileStream(Application.StartupPath & mstrDataFile, FileMode.Open)
                Dim objBinaryFormatter As New BinaryFormatter
                mobjBusinessLogic = CType(objBinaryFormatter.Deserialize(objFileStream), BusinessLogic)
                If (objFileStream IsNot Nothing) Then
                    objFileStream.Flush()
                    objFileStream.Close()
                    objFileStream = Nothing
                End If
            End If

            If (args.Length > 0) Then
                mstrKeyValue = args(0)
            End If
            ' The chart data folder is created up front, so later writes under the startup path
            ' have a parent folder.
            If (Not Directory.Exists(Application.StartupPath & modStartUp.CHARTDBFILE.Replace("\"c, IO.Path.DirectorySeparatorChar))) Then
                Directory.CreateDirectory(Application.StartupPath & modStartUp.CHARTDBFILE.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End If


            GUI.cmpForm.LoadBackColor()
            Application.Run(New frmChartsExe)

        Catch ex As Exception
            MessageBox.Show("Unable to start chart " & ControlChars.NewLine & ex.Message, "Chart", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' One bar's values, matching the historical columns from date to LTP, without the id or token.
    ''' </summary>
    Public Structure BarData
        Dim jDateVal As DateTime
        Dim OpenPrice As Double
        Dim HighPrice As Double
        Dim LowPrice As Double
        Dim ClosePrice As Double
        Dim Volume As Double
        Dim Ltp As Double
    End Structure
End Module
