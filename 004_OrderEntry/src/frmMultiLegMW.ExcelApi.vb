' Builds a new Excel workbook that mirrors the market watch grid, using late-bound COM calls on
' Object variables, which is why Option Strict is off. OpenMWInExcelAPI writes a header row from
' the visible columns and then one row per market watch record. When asked to register the add-in,
' it also adds two quantity counter columns, a usage note, a Notes sheet that explains the order
' functions, and installs the add-in from the startup folder. The finished worksheet and workbook
' go to the market watch helper and then to the control, and the check at the top of the method
' tests that same control's worksheet. In add-in mode the method also starts the server socket and
' fills the order book, net position and market-by-price sheets.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms.Form
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.IO
Imports GUI.clsMWColumn
Imports MultiLegMW
Imports GUI.ctlMarketWatch
Imports GUI.Constants
Imports CommonDialog
Imports System.Data.OleDb
Imports System.Collections.Concurrent
Imports GUI.clsMWRow
Imports System.Security.Principal

Partial Public Class frmMultiLegMW
    Inherits GUI.cmpForm
    Implements IBaseForm

#Region "Excel Methods"

    ''' <summary>
    ''' Exports the current market watch into a new Excel instance. lblnRegisterAddin = True gives
    ''' the full trading layout: counter columns, notes, add-in install, socket and extra sheets.
    ''' False gives a plain grid and leaves the add-in uninstalled. Cell positions are 1-based rows
    ''' and columns, as Excel expects.
    ''' </summary>
    Public Sub OpenMWInExcelAPI(ByVal lblnRegisterAddin As Boolean)

        Try

            ' Market watch data starts at column 3. Columns 1 and 2 are kept for the two quantity
            ' counters, so the grid has the same layout with or without them.
            Dim lshtRow As Short = 0, lshtColumn As Short = 3

            Dim objMWColumn As MWColumn
            Dim myAddInsFriendlyName As Object = Nothing
            Dim myWorkBook As Object, myWorkSheet As Object, myWorkSheetNotes As Object = Nothing

            ' Counts the headers written so far. It starts at 0, so the first visible column's
            ' header lands in column 3.
            Dim lintColumn As Short

            ' Only one export per market watch: once the control holds a worksheet, a second
            ' request only shows the reopen message.
            If ctlMarketWatchControl.getExcelWorkSheet Is Nothing Then

                ' The instance stays hidden while the sheets are built, so the user never sees the
                ' cell-by-cell formatting.
                Dim objExcel As Object = CreateObject("Excel.Application")

                objExcel.Visible = False

                myWorkBook = objExcel.Workbooks.Add

                ' The window caption and the sheet name both carry the market watch name, so
                ' several exported watches can be told apart.
                myWorkBook.Windows(1).Caption = "Market Watch - " & mstrMarketWatchName

                ' The first sheet of the new workbook becomes the market watch sheet.
                myWorkSheet = myWorkBook.ActiveSheet
                myWorkSheet.Name = "Market Watch - " & mstrMarketWatchName
                Try
                    myWorkSheet.Select()

                    Try
                        ' In add-in mode, A1 and B1 get locked header labels for the two counter
                        ' columns that every data row also gets below.
                        If lblnRegisterAddin = True Then
                            myWorkSheet.Cells(1, 1).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.SkyBlue)
                            myWorkSheet.Cells(1, 1).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                            myWorkSheet.Cells(1, 1).Font.Size = 10
                            myWorkSheet.Cells(1, 1).Font.Bold = True
                            myWorkSheet.Cells(1, 1).Value = "TotalOrderQty"
                            ' Locked only takes effect if the sheet is later protected.
                            myWorkSheet.Cells(1, 1).Locked = True
                            myWorkSheet.Cells(1, 2).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.SkyBlue)
                            myWorkSheet.Cells(1, 2).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                            myWorkSheet.Cells(1, 2).Font.Size = 10
                            myWorkSheet.Cells(1, 2).Font.Bold = True
                            myWorkSheet.Cells(1, 2).Value = "TotalSentQty"
                            myWorkSheet.Cells(1, 2).Locked = True
                        End If

                    Catch ex As Exception
                        ' A failure while writing the counter headers is traced and reported, but
                        ' the export carries on with the grid.
                        Trace.WriteLine("Excel Error " & ex.Message)
                        Trace.WriteLine("Excel Error " & ex.StackTrace)
                        MyMessage.Show("Error In Setting Qty Lable : " & ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                    End Try

                    ' Header pass: only columns with a positive width are exported, in array
                    ' order, so hidden columns leave no gap. For widths 60, 0 and 40, the headers
                    ' go to columns 3 and 4.
                    For Each objMWColumn In ctlMarketWatchControl.MW_Columns_Array
                        If objMWColumn.Width > 0 Then

                            myWorkSheet.Cells(1, lintColumn + 3).Value = objMWColumn.Name
                            myWorkSheet.Cells(1, lintColumn + 3).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.SkyBlue)
                            myWorkSheet.Cells(1, lintColumn + 3).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                            myWorkSheet.Cells(1, lintColumn + 3).Font.Size = 10
                            myWorkSheet.Cells(1, lintColumn + 3).Font.Bold = True
                            ' This targets all cells of the sheet, not just the current header
                            ' cell.
                            myWorkSheet.Cells.Font.Bold = True
                            lintColumn = lintColumn + 1

                        End If

                    Next

                    ' Data starts on row 2, under the header. lshtColumn goes back to 3 for each
                    ' record.
                    lshtRow = 2
                    lshtColumn = 3

                    Dim lintRow As Integer
                    ' Each MWData array is one market watch row, and its element i is paired with
                    ' MW_Columns_Array(i). The two must therefore be in the same order.
                    For Each objMWData As MWData() In mobjMarketWatchHelper.getMarketWatchControl.MWData_2D_Array
                        ' In add-in mode, both counter cells of each row start at the text "0" and
                        ' are locked.
                        If lblnRegisterAddin = True Then
                            myWorkSheet.Cells(lshtRow, 1).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                            myWorkSheet.Cells(lshtRow, 1).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White)
                            myWorkSheet.Cells(lshtRow, 1).Font.Size = 10
                            myWorkSheet.Cells(lshtRow, 1).Font.Bold = True
                            ' The text format "@" is applied before the value, so Excel keeps the
                            ' value as written instead of converting it to a number or date.
                            myWorkSheet.Cells(lshtRow, 1).NumberFormat = "@"
                            myWorkSheet.Cells(lshtRow, 1).Value = "0"
                            myWorkSheet.Cells(lshtRow, 1).Locked = True
                            myWorkSheet.Cells(lshtRow, 2).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                            myWorkSheet.Cells(lshtRow, 2).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White)
                            myWorkSheet.Cells(lshtRow, 2).Font.Size = 10
                            myWorkSheet.Cells(lshtRow, 2).Font.Bold = True
                            myWorkSheet.Cells(lshtRow, 2).NumberFormat = "@"
                            myWorkSheet.Cells(lshtRow, 2).Value = "0"
                            myWorkSheet.Cells(lshtRow, 2).Locked = True
                        End If
                        ' lintRow is a position within the record, not a sheet row. The same Width
                        ' > 0 filter as the header pass keeps values under their headers: with
                        ' widths 60, 0 and 40, elements 0 and 2 go to columns 3 and 4, and element
                        ' 1 is skipped.
                        For lintRow = 0 To objMWData.Length - 1

                            objMWColumn = ctlMarketWatchControl.MW_Columns_Array(lintRow)

                            If objMWColumn.Width > 0 Then
                                ' Data cells are bold white on black, stored as text.
                                myWorkSheet.Cells(lshtRow, lshtColumn).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                                myWorkSheet.Cells(lshtRow, lshtColumn).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White)
                                myWorkSheet.Cells(lshtRow, lshtColumn).Font.Size = 10
                                myWorkSheet.Cells(lshtRow, lshtColumn).Font.Bold = True
                                myWorkSheet.Cells(lshtRow, lshtColumn).NumberFormat = "@"
                                myWorkSheet.Cells(lshtRow, lshtColumn).Value = objMWData(lintRow).Value

                                lshtColumn = lshtColumn + 1
                            End If

                        Next
                        ' The Short counters limit the export to 32767 rows. An overflow throws an
                        ' exception, which the inner Catch reports before leaving.
                        lshtRow = lshtRow + 1
                        lshtColumn = 3
                    Next
                    Dim myColumns As Object

                    ' AutoFit on the used range sizes each populated column to its longest header
                    ' or value.
                    myColumns = myWorkSheet.UsedRange
                    myColumns.EntireColumn.AutoFit()

                    If lblnRegisterAddin = True Then
                        Try
                            ' After the loop, lshtRow is one past the last data row, so adding 3
                            ' leaves two blank rows. With 5 records the data ends on row 6, the
                            ' note goes on row 10 and the example formula on row 11.
                            lshtRow = lshtRow + 3

                            myWorkSheet.Cells(lshtRow, 3).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
                            myWorkSheet.Cells(lshtRow, 3).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red)
                            myWorkSheet.Cells(lshtRow, 3).Font.Size = 12
                            myWorkSheet.Cells(lshtRow, 3).Font.Bold = True
                            myWorkSheet.Cells(lshtRow, 3).NumberFormat = "@"
                            ' The pointer to the Notes sheet sits in column 3, above the example,
                            ' in red on black.
                            myWorkSheet.Cells(lshtRow, 3).Value = "* For more help refer Notes"

                            ' The example is merged across columns A to K of the row below the
                            ' note, so the long text sits in one wide cell. The doubled quotes in
                            ' the literal become single quotes in the cell, giving 13 arguments in
                            ' the same order as the parameter table on the Notes sheet.
                            With objExcel.ActiveSheet.Range("A" & lshtRow + 1, "K" & lshtRow + 1)

                                .MergeCells = True
                                ' The text starts with "For Eg :", so Excel stores it as text and
                                ' does not evaluate it as a formula.
                                .Value = "For Eg : =PlaceFastradeOrder(""BUY"",""BSE"",""EQUITY"",""RIL"",""EQ"","""",""""," & """XX""" & ",-1,1,45,""A001"",""False"")"
                                .Font.Name = "Verdana"
                                .Font.Size = 10

                                .Interior.Color = System.Drawing.Color.SkyBlue

                            End With
                        Catch ex As Exception
                            ' A failure in the note block is reported, and the Notes sheet is
                            ' still attempted.
                            MyMessage.Show("Error In Print Note :" & ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                        End Try


                        Try
                            ' A new workbook may start with one sheet, so a second sheet is added
                            ' after the last one when needed. The notes need a sheet of their own.
                            If myWorkBook.Sheets.Count <= 1 Then
                                myWorkBook.Sheets.Add(After:=myWorkBook.Sheets(myWorkBook.Sheets.Count))

                            End If

                            ' Fits the market watch columns again, now that the note rows exist.
                            myColumns = myWorkSheet.UsedRange
                            myColumns.EntireColumn.AutoFit()

                            ' The notes go on the sheet named "Sheet2", and selecting it makes it
                            ' the active sheet. Every objExcel.ActiveSheet call from here to the
                            ' end of the notes depends on that, so this Select must stay before
                            ' them.
                            myWorkBook.Sheets("Sheet2").Select()
                            myWorkSheetNotes = myWorkBook.ActiveSheet
                            myWorkSheetNotes.name = "Notes"
                            ' Title of the instructions, merged across B and C, centred and fully
                            ' bordered.
                            With objExcel.ActiveSheet.Range("B2:C2")
                                .MergeCells = True
                                .Value = "To Place Order Please use the following steps - "
                                .Font.Name = "Verdana"
                                .Font.Size = 10
                                .Font.Bold = True
                                .Font.Color = System.Drawing.Color.Blue
                                .VerticalAlignment = -4108
                                .HorizontalAlignment = -4108
                                .BORDERS.Color = RGB(0, 0, 0)
                                .BORDERS.Weight = 3
                                .EntireColumn.AutoFit()
                            End With
                        Catch ex As Exception
                            ' Only the title block is inside this Try. The step list and tables
                            ' below run outside it, so an error there reaches the inner Catch of
                            ' the method.
                            MyMessage.Show("Error In Print Notes Sheet :" & ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                        End Try


                        ' Step labels go in column B and their text in column C. The border calls
                        ' on single cells build the frame around the step list.
                        objExcel.ActiveSheet.Cells(3, 2).Value = "Step 1         "
                        objExcel.ActiveSheet.Cells(3, 2).Font.Name = "Verdana"
                        objExcel.ActiveSheet.Cells(3, 2).Font.Size = 10
                        objExcel.ActiveSheet.Cells(3, 2).BORDERS(7).Weight = 3

                        objExcel.ActiveSheet.Cells(3, 2).EntireColumn.AutoFit()
                        With objExcel.ActiveSheet.Cells(3, 3)
                            .Value = "Go To Formulas ---> Insert Function (Fx)"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .BORDERS(10).Weight = 3
                        End With


                        With objExcel.ActiveSheet.Cells(4, 3)
                            .Value = "Select the Category as FasTrade"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .BORDERS(10).Weight = 3
                        End With

                        With objExcel.ActiveSheet.Cells(5, 2)
                            .Value = "Step 3"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .BORDERS(7).Weight = 3
                        End With

                        With objExcel.ActiveSheet.Cells(5, 3)
                            .Value = "Double Click On PlaceFasTradeOrder"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .BORDERS(10).Weight = 3
                        End With

                        With objExcel.ActiveSheet.Cells(6, 2)
                            .Value = "OR"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .VerticalAlignment = -4108
                            .HorizontalAlignment = -4108
                            .BORDERS(7).Weight = 3
                        End With

                        ' The alternative route, typing the function straight into a cell, follows
                        ' the OR row.
                        With objExcel.ActiveSheet.Cells(8, 2)
                            .Value = "Step 1"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .BORDERS(7).Weight = 3
                            .BORDERS(9).Weight = 3
                        End With

                        With objExcel.ActiveSheet.Cells(8, 3)
                            .Value = "Type = in the Excel Cell and type - PlaceFasTrade Order"
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .BORDERS(10).Weight = 3
                            .BORDERS(9).Weight = 3
                        End With

                        ' Cells in rows 4, 6 and 7 that hold no text still get border edges, so
                        ' the frame of the step box is continuous.
                        objExcel.ActiveSheet.Cells(4, 2).BORDERS(7).Weight = 3
                        objExcel.ActiveSheet.Cells(7, 2).BORDERS(7).Weight = 3
                        objExcel.ActiveSheet.Cells(6, 3).BORDERS(10).Weight = 3
                        objExcel.ActiveSheet.Cells(7, 3).BORDERS(10).Weight = 3


                        ' Order-placement table: title on row 10, a merged empty spacer on row 11,
                        ' a yellow header on row 12, and one parameter per row from 13 to 25.
                        With objExcel.ActiveSheet.Range("B10:E10")
                            .MergeCells = True
                            .Value = "Following are the parameters to be inputted for placing the order - "
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .Font.Bold = True
                            .Font.Color = System.Drawing.Color.Black
                            .VerticalAlignment = -4108
                            .HorizontalAlignment = -4108
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With
                        objExcel.ActiveSheet.Range("B10:E10").EntireColumn.AutoFit()


                        With objExcel.ActiveSheet.Range("B11:E11")
                            .MergeCells = True
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With

                        With objExcel.ActiveSheet.Range("B12:E12")
                            .Interior.Color = System.Drawing.Color.Yellow
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                            .Font.Name = "Verdana"
                            .Font.Bold = True
                            .Font.Size = 10
                            .Font.Color = System.Drawing.Color.Red
                        End With
                        ' Assigning to Cells(...) directly sets the cell's default Value property
                        ' through late binding.
                        myWorkSheetNotes.Cells(12, 2) = "Field"
                        myWorkSheetNotes.Cells(12, 3) = "Description"
                        myWorkSheetNotes.Cells(12, 4) = "Input Value"
                        myWorkSheetNotes.Cells(12, 5) = "Eg. To Place Order in Bse" & vbLf & "for Reliance"


                        With objExcel.ActiveSheet.Range("B13:E25")
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                        End With
                        objExcel.ActiveSheet.Range("B13:E25").EntireColumn.AutoFit()


                        ' ColumnWidth acts on whole columns, so these widths size columns B to E
                        ' for all three tables, not just the header row.
                        objExcel.ActiveSheet.Range("B12:B12").ColumnWidth = 40.0
                        objExcel.ActiveSheet.Range("B12:B12").RowHeight = 30.0

                        objExcel.ActiveSheet.Range("C12:C12").ColumnWidth = 200.0
                        objExcel.ActiveSheet.Range("D12:D12").ColumnWidth = 200.0

                        objExcel.ActiveSheet.Range("E12:E12").ColumnWidth = 100.0

                        ' Rows 13 to 25 list the 13 arguments in the same order as the example
                        ' formula on the market watch sheet. Column E gives a sample value for
                        ' each.
                        myWorkSheetNotes.Cells(13, 2) = "BuyOrSell"
                        myWorkSheetNotes.Cells(13, 3) = "This is for placing a Buy or Sell Order"
                        myWorkSheetNotes.Cells(13, 4) = " 'Buy' Or 'Sell'"
                        myWorkSheetNotes.Cells(13, 5) = "Buy"

                        myWorkSheetNotes.Cells(14, 2) = "Exchange"
                        myWorkSheetNotes.Cells(14, 3) = "This will send the Order to the Exchage on which the order is" & vbLf & "to be placed"
                        myWorkSheetNotes.Cells(14, 4) = " 'BSE' Or 'NSE' Or 'MCX' Or 'NCDEX' Or 'USE'"
                        myWorkSheetNotes.Cells(14, 5) = "BSE"

                        myWorkSheetNotes.Cells(15, 2) = "Market"
                        myWorkSheetNotes.Cells(15, 3) = "This will send to the respective Market/Segment of the" & vbLf & "Exchange"
                        myWorkSheetNotes.Cells(15, 4) = " 'Equity' Or 'Currency' Or 'Derivative'" & vbLf & "Or 'Commodities'"
                        myWorkSheetNotes.Cells(15, 5) = "Equity"

                        myWorkSheetNotes.Cells(16, 2) = "Symbol"
                        myWorkSheetNotes.Cells(16, 3) = "The symbol or scrip or contract  of the respective exchange"
                        myWorkSheetNotes.Cells(16, 4) = "For the Scrip Reliance , it will for -" & vbLf & "NSE(EQ - Reliance)" & vbLf & "BSE EQ - RIL or 500325"
                        myWorkSheetNotes.Cells(16, 5) = "RIL"


                        myWorkSheetNotes.Cells(17, 2) = "Series"
                        myWorkSheetNotes.Cells(17, 3) = "This is to be kept with the default value"
                        myWorkSheetNotes.Cells(17, 4) = "'EQ'"
                        myWorkSheetNotes.Cells(17, 5) = "EQ"

                        myWorkSheetNotes.Cells(18, 2) = "Instrument"
                        myWorkSheetNotes.Cells(18, 3) = "This is the instrument type for which orders is to be placed"
                        myWorkSheetNotes.Cells(18, 4) = "For Equity - '' (Blank)" & vbLf & "For Derivatiives -  'FUTSTK' Or 'OPTSTK'" & vbLf & "For Currency -  'FUTCUR' Or 'OPTCUR'" & vbLf & "For Commodities - 'FUTCOM' "
                        myWorkSheetNotes.Cells(18, 5) = "''"

                        myWorkSheetNotes.Cells(19, 2) = "Expiry"
                        myWorkSheetNotes.Cells(19, 3) = "This is the Expiry Date for the contract"
                        myWorkSheetNotes.Cells(19, 4) = "For Equity - '' (Blank)" & vbLf & "For Derivatives / Currency / Commodities -" & vbLf & "'24 Jan 2011'"
                        myWorkSheetNotes.Cells(19, 5) = "''"

                        myWorkSheetNotes.Cells(20, 2) = "OptionType"
                        myWorkSheetNotes.Cells(20, 3) = "This is whether the option is a 'Call' or a 'Put'"
                        myWorkSheetNotes.Cells(20, 4) = "For Options -  'CA' Or 'PA' Or 'CE' Or 'PE'" & vbLf & "Else ' (BLANK)'"
                        myWorkSheetNotes.Cells(20, 5) = "''"

                        myWorkSheetNotes.Cells(21, 2) = "StrikePrice"
                        myWorkSheetNotes.Cells(21, 3) = "This is the Strike at which you will buy/sell"
                        myWorkSheetNotes.Cells(21, 4) = "For Equity - ''(BLANK)" & vbLf & "For Future Contracts - 1" & vbLf & "For Options Contracts - Actual Value"
                        myWorkSheetNotes.Cells(21, 5) = "''"

                        myWorkSheetNotes.Cells(22, 2) = "Qty"
                        myWorkSheetNotes.Cells(22, 3) = "This is the Quantity you want to buy"
                        myWorkSheetNotes.Cells(22, 4) = "For Equity - Numerical Quantity" & vbLf & "For Derivatives/Currency - Lot Size"
                        myWorkSheetNotes.Cells(22, 5) = "500"

                        myWorkSheetNotes.Cells(23, 2) = "Price"
                        myWorkSheetNotes.Cells(23, 3) = "This is the price at which you want to buy the scrip or" & vbLf & "contract"
                        myWorkSheetNotes.Cells(23, 4) = "For ALL - Numerical Value"
                        myWorkSheetNotes.Cells(23, 5) = "1001"

                        myWorkSheetNotes.Cells(24, 2) = "Client"
                        myWorkSheetNotes.Cells(24, 3) = "This is the client code for which the orders are to be" & vbLf & "executed"
                        myWorkSheetNotes.Cells(24, 4) = "Actual Client Code"
                        myWorkSheetNotes.Cells(24, 5) = "A001"

                        myWorkSheetNotes.Cells(25, 2) = "IsIOC"
                        myWorkSheetNotes.Cells(25, 3) = "Where the Order is of the type Immediate Or Cancel"
                        myWorkSheetNotes.Cells(25, 4) = "For IOC - 'True'" & vbLf & "For Non IOC - 'False'"
                        myWorkSheetNotes.Cells(25, 5) = "FALSE"

                        ' The modify table uses the same layout: title on row 27, spacer on row
                        ' 28, header on row 29, and order ID, quantity and price on rows 30 to 32.
                        With objExcel.ActiveSheet.Range("B27:E27")
                            .MergeCells = True
                            .Value = "Following are the parameters to be inputted for Modify the order - "
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .Font.Bold = True
                            .Font.Color = System.Drawing.Color.Black
                            .VerticalAlignment = -4108
                            .HorizontalAlignment = -4108
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With
                        objExcel.ActiveSheet.Range("B27:E27").EntireColumn.AutoFit()

                        With objExcel.ActiveSheet.Range("B28:E28")
                            .MergeCells = True
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With

                        With objExcel.ActiveSheet.Range("B29:E29")
                            .Interior.Color = System.Drawing.Color.Yellow
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                            .Font.Name = "Verdana"
                            .Font.Bold = True
                            .Font.Size = 10
                            .Font.Color = System.Drawing.Color.Red
                        End With

                        myWorkSheetNotes.Cells(29, 2) = "Field"
                        myWorkSheetNotes.Cells(29, 3) = "Description"
                        myWorkSheetNotes.Cells(29, 4) = "Input Value"
                        myWorkSheetNotes.Cells(29, 5) = "Eg. To Modify Order in Bse" & vbLf & "for Reliance"

                        With objExcel.ActiveSheet.Range("B30:E32")
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                        End With
                        objExcel.ActiveSheet.Range("B30:E32").EntireColumn.AutoFit()

                        ' The same column widths as the first table are set again. Because they
                        ' act on whole columns, the latest values apply.
                        objExcel.ActiveSheet.Range("B29:B29").ColumnWidth = 40.0
                        objExcel.ActiveSheet.Range("B29:B29").RowHeight = 30.0

                        objExcel.ActiveSheet.Range("C29:C29").ColumnWidth = 200.0
                        objExcel.ActiveSheet.Range("D29:D29").ColumnWidth = 200.0

                        objExcel.ActiveSheet.Range("E29:E29").ColumnWidth = 100.0

                        myWorkSheetNotes.Cells(30, 2) = "OrderID(OEID)"
                        myWorkSheetNotes.Cells(30, 3) = "This is for Modify a Buy or Sell Order"
                        myWorkSheetNotes.Cells(30, 4) = "Show OrderBook OEID"
                        myWorkSheetNotes.Cells(30, 5) = "100002014"

                        myWorkSheetNotes.Cells(31, 2) = "Quantity"
                        myWorkSheetNotes.Cells(31, 3) = "This will Modifing the Order Quantity."
                        myWorkSheetNotes.Cells(31, 4) = "2"
                        myWorkSheetNotes.Cells(31, 5) = "2"

                        myWorkSheetNotes.Cells(32, 2) = "Price"
                        myWorkSheetNotes.Cells(32, 3) = "This will Modifing the Order Price"
                        myWorkSheetNotes.Cells(32, 4) = "825.50"
                        myWorkSheetNotes.Cells(32, 5) = "825.50"

                        ' Delete table: title on row 34, header on row 35, and the single order ID
                        ' parameter on row 36.
                        With objExcel.ActiveSheet.Range("B34:E34")
                            .MergeCells = True
                            .Value = "Following are the parameters to be inputted for Delete the order - "
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                            .Font.Bold = True
                            .Font.Color = System.Drawing.Color.Black
                            .VerticalAlignment = -4108
                            .HorizontalAlignment = -4108
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With
                        objExcel.ActiveSheet.Range("B34:E34").EntireColumn.AutoFit()

                        With objExcel.ActiveSheet.Range("B35:E35")
                            .MergeCells = True
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With

                        With objExcel.ActiveSheet.Range("B35:E35")
                            .Interior.Color = System.Drawing.Color.Yellow
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3

                            .Font.Name = "Verdana"
                            .Font.Bold = True
                            .Font.Size = 10
                            .Font.Color = System.Drawing.Color.Red


                        End With


                        myWorkSheetNotes.Cells(35, 2) = "Field"
                        myWorkSheetNotes.Cells(35, 3) = "Description"
                        myWorkSheetNotes.Cells(35, 4) = "Input Value"
                        myWorkSheetNotes.Cells(35, 5) = "Eg. To Delete Order in Bse" & vbLf & "for Reliance"

                        With objExcel.ActiveSheet.Range("B36:E36")
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                            .Font.Name = "Verdana"
                            .Font.Size = 10
                        End With
                        objExcel.ActiveSheet.Range("B36:E36").EntireColumn.AutoFit()

                        objExcel.ActiveSheet.Range("B35:B35").ColumnWidth = 40.0
                        objExcel.ActiveSheet.Range("B35:B35").RowHeight = 30.0

                        objExcel.ActiveSheet.Range("C35:C35").ColumnWidth = 200.0
                        objExcel.ActiveSheet.Range("D35:D35").ColumnWidth = 200.0

                        objExcel.ActiveSheet.Range("E35:E35").ColumnWidth = 100.0

                        myWorkSheetNotes.Cells(36, 2) = "OrderID(OEID)"
                        myWorkSheetNotes.Cells(36, 3) = "This is for Delete a Buy or Sell Order"
                        myWorkSheetNotes.Cells(36, 4) = "Show OrderBook OEID"
                        myWorkSheetNotes.Cells(36, 5) = "100002014"

                        ' A closing note in larger type follows the delete table.
                        With objExcel.ActiveSheet.Range("B38:E38")
                            .MergeCells = True
                            .Value = "NOTE : Never use cell reference in EditOrder Formulas; instead directly put cell values "
                            .Font.Name = "Verdana"
                            .Font.Size = 14
                            .Font.Bold = True
                            .Font.Color = System.Drawing.Color.Black
                            .VerticalAlignment = -4108
                            .HorizontalAlignment = -4108
                            .BORDERS.Color = RGB(0, 0, 0)
                            .BORDERS.Weight = 3
                        End With
                        objExcel.ActiveSheet.Range("B38:E38").EntireColumn.AutoFit()
                        ' Resizes the Notes columns to their contents once all the text is
                        ' written.
                        myColumns = myWorkSheetNotes.UsedRange
                        myColumns.EntireColumn.AutoFit()
                    End If
                    ' Reselects the market watch sheet by its own name, so it is the one shown
                    ' when Excel becomes visible, rather than Notes.
                    myWorkBook.Sheets(myWorkSheet.name).Select()

                    ' The helper receives the worksheet and workbook first, and the control then
                    ' reads them back from the helper, so both hold the same objects. From here
                    ' on, the check at the top of this method finds a worksheet and refuses a
                    ' second export.
                    mobjMarketWatchHelper.setExcelWorkSheet(myWorkSheet)
                    mobjMarketWatchHelper.setExcelApplication(myWorkBook)
                    ' Copies the global flag as it stands at this point. The add-in block below is
                    ' where this call sets or clears it.
                    ctlMarketWatchControl.mblnIsAutoMarketWatch = gblnIsAtsMarketWatchOpen
                    ctlMarketWatchControl.setExcelWorkSheet(mobjMarketWatchHelper.getExcelWorkSheet)
                    ctlMarketWatchControl.setExcelApplication(mobjMarketWatchHelper.getExcelApplication)

                    ' Excel is shown only after the sheets are complete and handed over.
                    objExcel.Visible = True
                    If lblnRegisterAddin = True Then
                        ' Add-in mode starts the server socket in modMDI before the add-in is
                        ' loaded into Excel.
                        modMDI.InitializeServerSocket()

                    End If


                    Try
                        If lblnRegisterAddin = True Then
                            gblnIsAtsMarketWatchOpen = True
                            ' The add-in file is expected in the application's startup folder.
                            ' Setting Installed off and then on makes Excel load it afresh, even
                            ' if it was already installed.
                            myAddInsFriendlyName = objExcel.AddIns.Add(System.Windows.Forms.Application.StartupPath & "\FasTradeAddIn.xla", True)
                            myAddInsFriendlyName.Installed = False
                            myAddInsFriendlyName.Installed = True
                        Else
                            ' Without registration the add-in is still added but left uninstalled,
                            ' and the global flag is cleared.
                            myAddInsFriendlyName = objExcel.AddIns.Add(System.Windows.Forms.Application.StartupPath & "\FasTradeAddIn.xla", False)
                            myAddInsFriendlyName.Installed = False
                            gblnIsAtsMarketWatchOpen = False
                        End If

                    Catch ex As Exception
                        ' An add-in failure is reported, but the follow-up sheets below still
                        ' depend only on the flag.
                        MyMessage.Show("Error In Register Excel AddIns : " & ex.Message, gstrMyTitle, Me.Text, CustomDialogIcons.Error)
                    End Try

                    ' The follow-up sheets are filled only while the flag is set. After the block
                    ' above, that holds in add-in mode, even if installing the add-in failed.
                    If gblnIsAtsMarketWatchOpen = True Then

                        ' gobjExcelOrderColl is created only when missing and kept across calls,
                        ' so entries from an earlier export remain.
                        If gobjExcelOrderColl Is Nothing Then
                            gobjExcelOrderColl = New Hashtable()
                        End If

                        ' Each of these calls receives the workbook built above.
                        Me.SetOrderBookInExcelSheet(myWorkBook)
                        Me.SetNetPositionInExcelSheet(myWorkBook)
                        Me.SetMarketByPriceInExcelSheet(myWorkBook)

                    End If


                Catch e As Exception
                    ' Restores the cursor and leaves. If the failure came before the hand-off, the
                    ' control still holds no worksheet, and a later call can export again.
                    Me.Cursor = Cursors.Default
                    MyMessage.Show("Some Error Occured While opening excel file" & ControlChars.CrLf & e.Message, gstrMyTitle, GUI.Constants.MY_TITLE, CustomDialogIcons.Error)
                    Exit Sub
                End Try
            Else
                ' Reached when the control already holds a worksheet from an earlier export of
                ' this market watch.
                MyMessage.Show("Please reopen MarketWatch To open Excel(ATS) again", gstrMyTitle, Me.Text, CustomDialogIcons.Information)
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
