' Links this multi-leg market watch form to an Excel workbook through late-bound COM calls.
' OpenAutoOrderExcel has the user pick a workbook, opens it in a new visible Excel instance and
' clears the order book, net position and by-price sheets. When the active sheet belongs to this
' market watch, it reloads the add-in and hands the sheet and workbook to the helper and the
' control. It then pulls orders and net positions from the server. Each server load first fills a
' name array and a matching value array, so the two Set calls must run before GetDataFromServer.
Imports CommonDialog

Partial Public Class frmMultiLegMW
    Inherits GUI.cmpForm
    Implements IBaseForm


    ''' <summary>
    '''  This Method Used To Load Excel File.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenAutoOrderExcel()
        ' These are declared As Object, so every Excel member below is resolved at run time, which
        ' requires late binding to be allowed.
        Dim objWorkSheet As Object
        Dim objApp As Object
        ' Sheet names are appended here with no separator between them.
        Dim objWorkSheetNames As String = ""
        Dim objOpenFileDialog As New OpenFileDialog()
        objOpenFileDialog.Filter = "Microsoft Excel Workbooks (*.xls,*.xlsx)|*.xls;*.xlsx"
        objOpenFileDialog.Title = "Open FasTrade AutoOrder File"
        Dim objExcelApp As Object = Nothing
        Dim arrPath() As String
        Try
            If objOpenFileDialog.ShowDialog() = DialogResult.OK Then
                ' The last element after splitting on backslashes is the file name, for example
                ' "C:\Data\Book1.xlsx" gives "Book1.xlsx".
                arrPath = objOpenFileDialog.FileName.ToString.Split("\"c)
                If arrPath.Length > 0 Then
                    ' A name ending in ".xlsx" also contains ".xls", so the first test alone
                    ' accepts both kinds.
                    If arrPath(arrPath.Length - 1).ToString.Contains(".xls") = True Or arrPath(arrPath.Length - 1).ToString.Contains(".xlsx") = True Then
                        objExcelApp = CreateObject("Excel.Application")
                        objExcelApp.Visible = True
                        ' objApp holds the Workbook returned by Workbooks.Open, not the Excel
                        ' application, and that workbook is what later reaches
                        ' setExcelApplication.
                        objApp = objExcelApp.Workbooks.Open(objOpenFileDialog.FileName.ToString)
                        objApp.Activate()
                        ' This runs after the workbook is open and before any sheet is cleared or
                        ' any server data is requested.
                        InitializeServerSocket()
                        For Each objWorkSheet In objApp.Worksheets
                            objWorkSheetNames += objWorkSheet.Name
                            ' Names are matched by substring, so a sheet such as "OrderBook (2)"
                            ' is cleared too. All of its cells are emptied so the reload below
                            ' writes into blank sheets.
                            If objWorkSheet.Name.ToString.Contains("OrderBook") OrElse objWorkSheet.Name.ToString.Contains("NetPosition") OrElse objWorkSheet.Name.ToString.Contains("MktByPrice") Then
                                objApp.Worksheets(objWorkSheet.Name.ToString.Trim).Cells.Clear()
                            End If
                        Next
                        objWorkSheet = objApp.ActiveSheet
                        ' The add-in is set up and the server data loaded only when the sheet that
                        ' is active on open is this market watch's sheet. The sheet handed on
                        ' below is that active sheet.
                        If objApp.ActiveSheet.Name.ToString.Contains("Market Watch - " & mstrMarketWatchName) Then
                            objExcelApp.AddIns.Add(FileName:=System.Windows.Forms.Application.StartupPath + "\FasTradeAddIn.xla")
                            ' Excel add-in collections are 1-based. Setting Installed to False and
                            ' then True unloads and reloads the matching add-in, and the loop
                            ' stops at the first match.
                            For intCount As Integer = 1 To objExcelApp.Addins.Application.AddIns.Count
                                If objExcelApp.Addins.Application.AddIns.Item(intCount).Name = "FasTradeAddIn.xla" Then
                                    objExcelApp.Addins.Application.AddIns.Item(intCount).Installed = False
                                    objExcelApp.Addins.Application.AddIns.Item(intCount).Installed = True
                                    Exit For
                                End If
                            Next
                            ' The control takes the sheet and workbook back from the helper, so
                            ' both refer to the same COM objects.
                            mobjMarketWatchHelper.setExcelWorkSheet(objWorkSheet)
                            ctlMarketWatchControl.setExcelWorkSheet(mobjMarketWatchHelper.getExcelWorkSheet)
                            mobjMarketWatchHelper.setExcelApplication(objApp)
                            ctlMarketWatchControl.setExcelApplication(mobjMarketWatchHelper.getExcelApplication)
                            Me.SetOrderNameParameters()
                            Me.SetOrdersValueParameters()
                            Dim lstrControllerAction As String
                            Dim lstrResponseValidateOtherBookMW As String
                            lstrControllerAction = Constants.OrderConstants.URL_LIST_ORDER
                            ' The order list is fetched and turned into the socket message format
                            ' so it can go through the same handling as live updates.
                            lstrResponseValidateOtherBookMW = GetDataFromServer(lstrControllerAction, mstrOrderNameParameters, mstrOrderValuesParameters, False, Nothing, False, "")
                            ConvertServeletResponseToSocketResponse(lstrResponseValidateOtherBookMW)
                            Me.SetNameParameters()
                            Me.SetValueParameters()
                            lstrControllerAction = "ListNetPosition"
                            ' Net positions use the second pair of parameter arrays, filled by the
                            ' two calls just above.
                            lstrResponseValidateOtherBookMW = GetDataFromServer(lstrControllerAction, mstrNameParameters, mstrValueParameters, False, Nothing, False, "")
                            ConvertNetPositionServeletResponseToSocketResponse(lstrResponseValidateOtherBookMW)
                            ' The global flag is copied into the control, so the control treats
                            ' this market watch as auto-driven.
                            gblnIsAtsMarketWatchOpen = True
                            ctlMarketWatchControl.mblnIsAutoMarketWatch = gblnIsAtsMarketWatchOpen
                        Else
                            MyMessage.Show("Please Select Valid Excel File..", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
                            If Not IsNothing(objExcelApp) = True Then
                                ' If the active sheet is not this market watch's sheet, the COM
                                ' reference to Excel is released. The workbook has already been
                                ' opened and its sheets cleared at this point.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcelApp)
                            End If
                            objExcelApp = Nothing
                            objExcelApp = Nothing
                        End If
                    End If
                End If
            End If
        Catch objException As Exception
            ' Any exception anywhere in the flow, including a server or add-in failure, shows this
            ' same message and closes every workbook in the Excel instance.
            MyMessage.Show("Please Select Valid Excel File..", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            If Not objExcelApp Is Nothing Then
                objExcelApp.Workbooks.Close()
            End If
            objExcelApp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' This Method Used To Set Value In The Excel.
    ''' </summary>
    ''' <param name="str"></param>
    ''' <remarks></remarks>
    Public Sub SetExcelValue(ByVal str As String)
        ' The string must have at least four comma-separated fields or the indexing throws. Field
        ' 2 is skipped, so "A,B,C,D" sends A, B and D.
        Dim arrColumnVal() As String = str.Split(","c)
        SendOrderStatusToExcel("Market Watch - " & mstrMarketWatchName, arrColumnVal(0), arrColumnVal(1), arrColumnVal(3))
    End Sub


    ''' <summary>
    ''' Used For get Excel Value If Data Changed . 
    ''' </summary>
    ''' <param name="pobjMWRef"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetExcelPaintMessage(ByRef pobjMWRef As MultiLegMW.MWRef) As String
        ' The market watch name selects the sheet, and the reference is passed on ByRef, so the
        ' helper may replace it.
        Return mobjMarketWatchHelper.GetPaintExcelMessage(mstrMarketWatchName, pobjMWRef)
    End Function

    ''' <summary>
    ''' This Methos Used For Set Order In The Excel Sheet.
    ''' </summary>
    ''' <param name="oWB"></param>
    ''' <remarks></remarks>
    Public Sub SetOrderBookInExcelSheet(ByRef oWB As Object)
        Dim newWSheet As Object = Nothing
        Dim lstrOrderResponse As String
        Try
            If Not oWB Is Nothing Then
                ' A workbook with two sheets or fewer gets a new sheet at the end. Otherwise an
                ' existing sheet named "Sheet3" is renamed. If that sheet is missing, the lookup
                ' throws, the server load is skipped and a message is shown.
                If oWB.Sheets.Count <= 2 Then
                    ' Adding after the last sheet appends the new sheet; for example, a two-sheet
                    ' workbook gets "OrderBook" as its third sheet.
                    newWSheet = oWB.Sheets.Add(After:=oWB.Sheets(oWB.Sheets.Count))
                    newWSheet.Name = "OrderBook"
                    ' Reselecting the market watch sheet keeps it active. This throws if no sheet
                    ' carries that exact name.
                    oWB.Sheets("Market Watch - " & mstrMarketWatchName).Select()
                Else
                    ' Selecting makes Sheet3 active, so ActiveSheet on the next line is that
                    ' sheet, which is then renamed.
                    oWB.Sheets("Sheet3").Select()
                    newWSheet = oWB.ActiveSheet
                    newWSheet.name = "OrderBook"
                    oWB.Sheets("Market Watch - " & mstrMarketWatchName).Select()
                End If
            End If
            ' The server load runs even when oWB is Nothing, so orders are still requested without
            ' a workbook.
            Me.SetOrderNameParameters()
            Me.SetOrdersValueParameters()
            lstrOrderResponse = GetDataFromServer(Constants.OrderConstants.URL_LIST_ORDER, mstrOrderNameParameters, mstrOrderValuesParameters, False, Nothing, False, "")
            ConvertServeletResponseToSocketResponse(lstrOrderResponse)
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Slot 15 is assigned out of order. The array needs at least 20 elements, and each index pairs
    ''' with the same index in the value array.
    ''' </summary>
    Private Sub SetOrderNameParameters()
        mstrOrderNameParameters(0) = Constants.SearchConstants.PARAMEXCHANGE
        mstrOrderNameParameters(1) = Constants.SearchConstants.PARAMSEGMENT
        mstrOrderNameParameters(2) = Constants.SearchConstants.PARAMSYMBOL
        mstrOrderNameParameters(15) = Constants.SearchConstants.PARAMTOKEN
        mstrOrderNameParameters(3) = Constants.SearchConstants.PARAMMARKET
        mstrOrderNameParameters(4) = Constants.SearchConstants.PARAMSERIES
        mstrOrderNameParameters(5) = Constants.SearchConstants.PARAMINSTRUMENTTYPE
        mstrOrderNameParameters(6) = Constants.SearchConstants.PARAMOPTIONTYPE
        mstrOrderNameParameters(7) = Constants.SearchConstants.PARAMUSER
        mstrOrderNameParameters(8) = Constants.SearchConstants.PARAMACCOUNT
        mstrOrderNameParameters(9) = Constants.SearchConstants.PARAMINTRADAY
        mstrOrderNameParameters(10) = Constants.SearchConstants.PARAMBUYSELLINDICATOR
        mstrOrderNameParameters(11) = Constants.SearchConstants.PARAMGROUP
        mstrOrderNameParameters(12) = Constants.OrderBean.f_BookType
        mstrOrderNameParameters(13) = Constants.SearchConstants.PARAMAGGREGATE
        mstrOrderNameParameters(14) = Constants.OrderBean.f_Status
        mstrOrderNameParameters(16) = Constants.SearchConstants.PARAMEXPIRYDATE
        mstrOrderNameParameters(17) = Constants.SearchConstants.PARAMORDERNUMBER
        mstrOrderNameParameters(18) = "StartTime"
        mstrOrderNameParameters(19) = "EndTime"

    End Sub

    ''' <summary>
    ''' Values line up with the names by index: 0 for exchange, segment and market, and empty
    ''' strings for the rest. Slots 18 and 19 carry the literal texts "StartTime" and "EndTime" as
    ''' their values.
    ''' </summary>
    Private Sub SetOrdersValueParameters()
        mstrOrderValuesParameters(0) = 0
        mstrOrderValuesParameters(1) = 0
        mstrOrderValuesParameters(2) = ""
        mstrOrderValuesParameters(15) = ""
        mstrOrderValuesParameters(3) = 0
        mstrOrderValuesParameters(4) = ""
        mstrOrderValuesParameters(5) = ""
        mstrOrderValuesParameters(6) = ""
        mstrOrderValuesParameters(7) = ""
        mstrOrderValuesParameters(8) = ""
        mstrOrderValuesParameters(9) = ""
        mstrOrderValuesParameters(10) = ""
        mstrOrderValuesParameters(11) = ""
        mstrOrderValuesParameters(12) = ""
        mstrOrderValuesParameters(13) = ""
        mstrOrderValuesParameters(14) = ""
        mstrOrderValuesParameters(16) = ""
        mstrOrderValuesParameters(17) = ""
        mstrOrderValuesParameters(18) = "StartTime"
        mstrOrderValuesParameters(19) = "EndTime"

    End Sub

    ''' <summary>
    ''' This Methos Used For Set NetPosition  In The Excel Sheet.
    ''' </summary>
    ''' <param name="oWB"></param>
    ''' <remarks></remarks>
    Public Sub SetNetPositionInExcelSheet(ByRef oWB As Object)
        Dim newWSheet As Object = Nothing
        Dim lstrResponse As String
        Try
            If Not oWB Is Nothing Then
                ' The threshold is one higher than for the order book, so a workbook that already
                ' has the market watch, two other sheets and OrderBook (four sheets) goes to the
                ' rename branch. A three-sheet workbook gets NetPosition appended as its fourth
                ' sheet.
                If oWB.Sheets.Count <= 3 Then
                    newWSheet = oWB.Sheets.Add(After:=oWB.Sheets(oWB.Sheets.Count))
                    newWSheet.Name = "NetPosition"
                    oWB.Sheets("Market Watch - " & mstrMarketWatchName).Select()
                Else
                    ' A missing "Sheet4" makes this lookup throw, which skips the server load and
                    ' shows the exception message.
                    oWB.Sheets("Sheet4").Select()
                    newWSheet = oWB.ActiveSheet
                    newWSheet.name = "NetPosition"
                    oWB.Sheets("Market Watch - " & mstrMarketWatchName).Select()
                End If
            End If
            Me.SetNameParameters()
            Me.SetValueParameters()
            ' The request uses the net position arrays and the same conversion path as
            ' OpenAutoOrderExcel.
            lstrResponse = GetDataFromServer("ListNetPosition", mstrNameParameters, mstrValueParameters, False, Nothing, False, "")
            ConvertNetPositionServeletResponseToSocketResponse(lstrResponse)
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Information)
        End Try
    End Sub

End Class
