' Shows a grid of index values for one exchange segment and source, taken from the Indice
' property. On load it requests the list from the server and builds the grid from the reply. It
' then subscribes to live updates with an OPENINDEX message and sets the caption, and closing the
' form sends the matching CLOSEINDEX. MessageArrived sends messages that start with 72 to in-place
' row updates, and only once loading has finished; any other message rebuilds the whole grid. The
' mblnLoaded flag, shared by GetIndiceValues and MessageArrived, stops updates from reaching a
' grid that is still being built.
Option Explicit On 

Imports System.ComponentModel
Imports GUI.clsUserInput
Imports CommonDialog
Imports Constants.MarketConstants
Imports Constant.GridConstants
Imports Constants.General
Imports Utility
Imports Utilities.UtilitiesHelper
Imports RecordSplitter

Public Class frmIndices
    Inherits GUI.cmpForm
#Region " Member Varaibles "
    ''' <summary>
    ''' Field positions within an update record: the index name is field 4 and the values follow in
    ''' order from field 5. Subtracting Name from a position gives the grid column, so Value at 5
    ''' maps to column 1, and column 0 holds the name.
    ''' </summary>
    Private Enum IndicesSequence
        MessageIdentifier = 0
        Name = 4
        Value
        HighValue
        LowValue
        OpenValue
        CloseValue
        ChangeInValues
        PercentageChange
        YearlyHigh
        YearlyLow

    End Enum
    ''' <summary>
    ''' Set False when GetIndiceValues starts and True only if it gets to the end without an
    ''' exception, including after a server error reply; update messages are dropped while it is
    ''' False.
    ''' </summary>
    Private mblnLoaded As Boolean
    ''' <summary>
    ''' Load reads Segment and Source from this object, so a replacement assigned through Indice
    ''' must be in place before the form is shown.
    ''' </summary>
    Private mobjIndice As New Indices
#End Region
#Region " Constructor "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region
#Region " Enumerators "


#End Region
#Region " Public Properties "
    Public Property Indice() As Indices
        Get
            Indice = mobjIndice
        End Get
        Set(ByVal Value As Indices)
            mobjIndice = Value
        End Set

    End Property
#End Region
#Region " Private Methods "
    ''' <summary>
    ''' Runs before each fill in GetIndiceValues, giving a white grid with alternating rows, a
    ''' transparent selection colour and events disabled on the control.
    ''' </summary>
    Private Sub ColorSetting()
        Dim objMultPort As MultiLegMW.MultiLegMW
        objMultPort = ctlIndices

        With objMultPort
            .GridBGColor = Color.White
            .GridFGColor = Color.Black
            .GridLinesColor = Color.LightGray
            .AlternateColor = True

            .ColumnHeaderBGColor = Color.LightGray
            .ColumnHeaderFGColor = Color.Black
            .ColumnHeaderImage = False
            .ColumnHeaderSpacing = 15
            .GridFont = .GridFont
            .DisallowEventsOnControl = True
            .RowSelectBGColor = System.Drawing.Color.Transparent

        End With
    End Sub

    Private Sub frmIndices_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GetIndiceValues()
    End Sub

    ''' <summary>
    ''' Public so it can be called again to reload; it does nothing when no Indices object is set.
    ''' </summary>
    Public Sub GetIndiceValues()
        Dim lstrResponse As String
        ' Only the first two slots, or three over HTTP, are filled; the MODE and PROXY pair is
        ' added only when connected over HTTP.
        Dim lstrParams(5) As String
        Dim lstrVals(5) As String
        Dim lobjRecordHelper As RecordHelper

        If mobjIndice Is Nothing Then Exit Sub

        Try
            mblnLoaded = False

            lstrParams(0) = PARAMINDEXSEGMENT
            lstrVals(0) = mobjIndice.Segment
            lstrParams(1) = PARAMINDEXSOURCE
            lstrVals(1) = mobjIndice.Source

            If gblnConnectOnHTTP = True Then
                lstrParams(2) = "MODE"
                lstrVals(2) = "PROXY"
            End If

            Call ColorSetting()

            lstrResponse = GetDataFromServer(URL_LIST_INDICES, lstrParams, lstrVals, False, Nothing, False, "")

            lobjRecordHelper = New RecordHelper(lstrResponse)
            ' Field 0 of record 0 is a status code: above zero means the server refused, and field
            ' 1 then holds the text shown to the user. A non-numeric status throws and ends in the
            ' Catch block.
            If Convert.ToInt16(lobjRecordHelper.getField(0, 0)) > 0 Then
                ' An error has occured.
                Me.Cursor = Cursors.Default
                MyMessage.Show(lobjRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.cdiError)
            Else
                ' A tilde is put in front of the reply before parsing; FillCustomControl reads the
                ' row count at record 1, column name, type and width at records 2 to 4, and data
                ' from record 5, all counted on the prefixed string.
                Call FillCustomControl("~" & lstrResponse)

                ' start the indices information
                Call OpenIndex()

                ' The caption is rebuilt from the exchange and segment display strings only when
                ' that utility object exists; otherwise the old caption stays.
                If Not gobjUtilityEMS Is Nothing Then
                    Me.MyText = ""
                    Me.MyText = gobjUtilityEMS.GetExchangeString(mobjIndice.Source) & " ( " & gobjUtilityEMS.GetSegmentString(mobjIndice.Segment) & " ) "
                End If
            End If

            mblnLoaded = True

        Catch ex As Exception
            ' An error has occured.
            Me.Cursor = Cursors.Default
            ' Any parse or network failure ends up here with mblnLoaded still False, so later
            ' update messages are ignored.
            MyMessage.Show("Error : " & ex.Message & " occured trying to get list of Indices values", gstrMyTitle, Me.Text, CustomDialogIcons.cdiError)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds columns, rows and cell data from one message and hands them to the grid together; on
    ''' any failure it writes a trace and returns False instead of raising.
    ''' </summary>
    Private Function FillCustomControl(ByVal pstrMsg As String) As Boolean
        Dim larrMW2DArray()() As MultiLegMW.MWData
        Dim larrMWColumns() As MultiLegMW.MWColumn
        Dim larrMWRows() As MultiLegMW.MWRow
        Dim lobjRecordHelper As RecordHelper
        Dim lintTotalColumn As Integer
        Dim lintTotalRows As Integer
        Dim lintColIndex As Integer
        Dim lintMWCol As Integer
        Dim lintMWRow As Integer

        Dim objMWData() As MultiLegMW.MWData

        Try
            lobjRecordHelper = New RecordHelper(pstrMsg)
            ' The column count is the number of fields in the ROW_COLUMN_NAME record, kept as the
            ' last index.
            lintTotalColumn = lobjRecordHelper.numberOfFields(ROW_COLUMN_NAME) - 1
            lintTotalRows = CInt(lobjRecordHelper.getField(1, 1)) - 1

            ' ReDim(n) gives n + 1 slots, and the loops run 0 To n, so n is the count less one. A
            ' count of 3 therefore builds 3 rows from records 5 to 7.
            ReDim larrMW2DArray(lintTotalRows)
            ReDim larrMWColumns(lintTotalColumn)
            ReDim larrMWRows(lintTotalRows)

            For lintColIndex = 0 To lintTotalColumn
                larrMWColumns(lintColIndex) = New MultiLegMW.MWColumn
                larrMWColumns(lintColIndex).Name = lobjRecordHelper.getField(2, lintColIndex)
                ' Grid positions are one-based, so column index 0 is position 1.
                larrMWColumns(lintColIndex).Position = lintColIndex + 1
                larrMWColumns(lintColIndex).SetType(lobjRecordHelper.getField(3, lintColIndex))
                larrMWColumns(lintColIndex).Width = Convert.ToInt16(lobjRecordHelper.getField(4, lintColIndex))
            Next

            For lintMWRow = 0 To lintTotalRows
                larrMWRows(lintMWRow) = New MultiLegMW.MWRow
                ReDim objMWData(lintTotalColumn)
                larrMW2DArray(lintMWRow) = objMWData
                For lintMWCol = 0 To lintTotalColumn
                    ' Only Cellddc and Cellgif columns keep their own type in the cells; every
                    ' other column type is stored as plain text.
                    If larrMWColumns(lintMWCol).Type = DataType.Cellddc OrElse larrMWColumns(lintMWCol).Type = DataType.Cellgif Then
                        larrMW2DArray(lintMWRow)(lintMWCol) = New MultiLegMW.MWData(lobjRecordHelper.getField(lintMWRow + 5, lintMWCol), larrMWColumns(lintMWCol).Type)
                    Else
                        larrMW2DArray(lintMWRow)(lintMWCol) = New MultiLegMW.MWData(lobjRecordHelper.getField(lintMWRow + 5, lintMWCol), DataType.CellText)
                    End If
                Next

            Next

            ' We can now fill the grid.
            With ctlIndices
                .MW_Columns_Array = larrMWColumns
                .MWData_2D_Array = larrMW2DArray
                .MW_Rows_Array = larrMWRows
                .StopAllChangeEffect = True
                .ShowMW()
            End With

            Return True
        Catch ex As Exception
            ' An error has occured.
            Trace.WriteLine("Error in frmIndices FillCustomControl." & ex.Message)
            Trace.WriteLine("Error in frmIndices FillCustomControl." & ex.StackTrace)
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Function

    ''' <summary>
    ''' Entry point for broadcast messages. Any message that does not start with 72 rebuilds the
    ''' grid, and it is parsed without the tilde prefix that GetIndiceValues adds.
    ''' </summary>
    Public Sub MessageArrived(ByVal pstrMsg As String)

        If (pstrMsg.Substring(0, 2) = "72") Then
            If mblnLoaded = True Then
                UpdateCustomControl(pstrMsg)
            End If
        Else
            Call FillCustomControl(pstrMsg)
        End If


    End Sub

    ''' <summary>
    ''' Finds the first grid row whose column 0 matches the update's name field, ignoring case, and
    ''' overwrites that row's value cells. A name with no matching row changes nothing.
    ''' </summary>
    Private Sub UpdateCustomControl(ByVal pstrMsg As String)
        Dim objRecordHelper As RecordHelper
        Dim lintIndex As Integer
        Dim lintFields As Integer


        Try

            objRecordHelper = New RecordHelper(pstrMsg)
            For lintIndex = 0 To ctlIndices.MaxRow - 1
                If (ctlIndices.GetCellData(lintIndex, 0).ToUpper() = objRecordHelper.getField(0, IndicesSequence.Name).ToUpper()) Then
                    ' update the data.
                    For lintFields = IndicesSequence.Value To ctlIndices.MaxCol - 1 + IndicesSequence.Name
                        ctlIndices.SetCellData(lintIndex, lintFields - IndicesSequence.Name, objRecordHelper.getField(0, lintFields), "", True)
                    Next
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            ' Irgnore any update errors.
        Finally
            Me.Cursor = Cursors.Default
            objRecordHelper = Nothing
        End Try

    End Sub


    ' This procedure closes the form on escape key.
    Private Sub ctlIndices_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlIndices.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmIndices_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' We need to inform the server that we are not interested in that list anymore
        Call CloseIndex()
    End Sub

    ''' <summary>
    ''' Joins OPENINDEX or CLOSEINDEX with the user id, login key and index source, separated by
    ''' pipes; the source is left empty when no Indices object is set.
    ''' </summary>
    Public Function GetMessageString(Optional ByVal pblnOpen As Boolean = True) As String
        Dim lstrMsgString As String
        Dim lstrSource As String

        lstrMsgString = ""
        lstrSource = ""
        If pblnOpen = True Then
            lstrMsgString = "OPENINDEX|"
        Else
            lstrMsgString = "CLOSEINDEX|"
        End If
        If Not (mobjIndice Is Nothing) Then
            lstrSource = mobjIndice.Source
        End If

        ' Get the message string to be sent
        Return lstrMsgString & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & lstrSource

    End Function


    ''' <summary>
    ''' Sends on the heartbeat socket in UDP or multicast mode and on the receive socket otherwise,
    ''' skipping a socket that is not set, and also over HTTP when that connection is in use.
    ''' </summary>
    Public Sub OpenIndex()
        Dim lobjMessageToPost As String

        lobjMessageToPost = ""
        lobjMessageToPost = GetMessageString()
        If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
            If Not (gobjHBSocket Is Nothing) Then gobjHBSocket.send(lobjMessageToPost)
        Else
            If Not (gobjReceiveSocket Is Nothing) Then gobjReceiveSocket.send(lobjMessageToPost)
        End If

        If gblnConnectOnHTTP = True Then
            Call SendMSGOverHTTP(lobjMessageToPost)
        End If
    End Sub


    ''' <summary>
    ''' Same channels and rules as OpenIndex, with the CLOSEINDEX message; the form's Closing
    ''' handler calls it.
    ''' </summary>
    Public Sub CloseIndex()
        Dim lobjMessageToPost As String
        Dim larrSecurity As New System.Collections.ArrayList
        Dim larrSubSecurity As New System.Collections.ArrayList

        lobjMessageToPost = ""
        lobjMessageToPost = GetMessageString(False)
        If gstrBroadcastMode = "UDP" Or gstrBroadcastMode = "MULTICAST" Then
            If Not (gobjHBSocket Is Nothing) Then gobjHBSocket.send(lobjMessageToPost)
        Else
            If Not (gobjReceiveSocket Is Nothing) Then gobjReceiveSocket.send(lobjMessageToPost)
        End If

        If gblnConnectOnHTTP = True Then
            Call SendMSGOverHTTP(lobjMessageToPost)
        End If
    End Sub
#End Region

End Class
