Partial Public Class frmMultiLegMW
    ''' <summary>
    ''' "Export as CSV" (runs on a background thread): the grid's rows, with the column names first
    ''' when pobjWithHeader is True, into "&lt;market watch name&gt;.csv" beside the program; the
    ''' file name is shown when done.
    ''' </summary>
    Public Sub ExportToCSVGeneric(ByVal pobjWithHeader As Object)
        Dim lstrFile As String = ""
        Try
            Dim lstrName As String = Me.Text
            ' Each character not allowed in file names is replaced with "_", so a title such as
            ' "A/B" gives "A_B.csv".
            For Each lchrInvalid As Char In IO.Path.GetInvalidFileNameChars()
                lstrName = lstrName.Replace(lchrInvalid, "_"c)
            Next
            lstrFile = IO.Path.Combine(Application.StartupPath, lstrName & ".csv")
            ' False makes the writer overwrite any existing file of that name instead of
            ' appending.
            Using lobjWriter As New IO.StreamWriter(lstrFile, False)
                Dim lstrCells As New List(Of String)
                ' A Nothing column still adds an empty cell, so the header keeps one cell per
                ' column.
                If CBool(pobjWithHeader) AndAlso ctlMarketWatchControl.MW_Columns_Array IsNot Nothing Then
                    For Each lobjColumn As MultiLegMW.MWColumn In ctlMarketWatchControl.MW_Columns_Array
                        lstrCells.Add(CsvCell(If(lobjColumn Is Nothing, "", lobjColumn.Name)))
                    Next
                    lobjWriter.WriteLine(String.Join(",", lstrCells.ToArray))
                End If
                ' MaxRow rows by MaxCol columns are read; a MaxRow of 0 leaves only the optional
                ' header.
                For lintRow As Integer = 0 To ctlMarketWatchControl.MaxRow - 1
                    lstrCells.Clear()
                    For lintCol As Integer = 0 To ctlMarketWatchControl.MaxCol - 1
                        lstrCells.Add(CsvCell(ctlMarketWatchControl.GetCellData(lintRow, lintCol)))
                    Next
                    lobjWriter.WriteLine(String.Join(",", lstrCells.ToArray))
                Next
            End Using
            ' BeginInvoke shows the message on the form's UI thread, since this method runs on a
            ' worker thread.
            Me.BeginInvoke(New Action(Sub() CommonDialog.MyMessage.Show("Market watch exported to " & lstrFile, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.Information)))
        Catch ex As Exception
            ' Any failure, including a file that cannot be opened, is only traced and no message
            ' is shown.
            Trace.WriteLine("Error in ExportToCSVGeneric : " & ex.Message)
        End Try
    End Sub

    Private Shared Function CsvCell(ByVal pstrValue As String) As String
        If pstrValue Is Nothing Then Return ""
        ' A cell with a comma, quote, CR or LF is wrapped in quotes with inner quotes doubled: a"b
        ' becomes "a""b".
        If pstrValue.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then Return """" & pstrValue.Replace("""", """""") & """"
        Return pstrValue
    End Function
End Class
