' Provides a search form that collects filter choices from a search control, sends them to the
' server and shows the returned records in an inherited list. On load it fills the parameter-name
' array, sets the list's screen id and docks the search panel. FindBhavCopy then fills the
' matching value array, checks that an exchange and a market are chosen, calls GetDataFromServer
' and parses the reply with RecordHelper. A column resize or reposition in the list runs the same
' search again.
Imports Constants.ListenerConstants
Imports InheritedList.InheritedList
Imports Constants.ScreenConstants
Imports CommonDialog
Imports Constants
Imports Utilities
Imports RecordSplitter
Imports System.Delegate

Public Class frmBhavCopy


    ''' <summary>
    ''' Members index both parameter arrays, so a field's name and value share one slot; for
    ''' example, Market is 3, so its name and value both sit at index 3.
    ''' </summary>
    Enum BhavCopy
        Exchange
        Segment
        Symbol
        Market
        Series
        InstrumentType
        OptionType
        Size
    End Enum

    ''' <summary>
    ''' Names are set once in Load and values are rewritten on each search; the two arrays go to the
    ''' server together, so they must stay aligned by index.
    ''' </summary>
    Dim mstrParameterNames(9) As String
    Dim mstrParameterValues(9) As String

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FindBhavCopy()
    End Sub

    Public Sub FindBhavCopy()
        Try
            Cursor = Cursors.WaitCursor


            mstrParameterValues(BhavCopy.Exchange) = ctlSearchControl.SelectedExchangeId
            mstrParameterValues(BhavCopy.Market) = ctlSearchControl.SelectedMarketId

            ' An unset or "0" exchange stops the search before any server call, and the market is
            ' checked only after the exchange passes, with the same message.
            If mstrParameterValues(BhavCopy.Exchange) = Nothing Or mstrParameterValues(BhavCopy.Exchange) = "0" Then
                MyMessage.Show("Please enter correct  Exchange/Market Combination", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
            ElseIf mstrParameterValues(BhavCopy.Market) = Nothing Or mstrParameterValues(BhavCopy.Market) = "0" Then
                MyMessage.Show("Please enter correct  Exchange/Market Combination", gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
            Else


                mstrParameterValues(BhavCopy.InstrumentType) = ctlSearchControl.SelectedInstrumentName
                mstrParameterValues(BhavCopy.OptionType) = ctlSearchControl.SelectedOptionType
                mstrParameterValues(BhavCopy.Segment) = ctlSearchControl.SelectedSegmentId
                mstrParameterValues(BhavCopy.Series) = ctlSearchControl.SelectedSeries
                mstrParameterValues(BhavCopy.Symbol) = ctlSearchControl.SelectedSymbol
                mstrParameterValues(BhavCopy.Market) = ctlSearchControl.SelectedMarketId

                Dim strReturn As String
                strReturn = GetDataFromServer(OrderConstants.URL_LIST_BHAVCOPY, mstrParameterNames, mstrParameterValues, False, Nothing, False, "")
                Dim objRecordHelper As RecordHelper = New RecordHelper(strReturn)

                ' A zero in the first field of row 0 means success, and the helper goes to the
                ' list; otherwise field 1 holds the text shown, and a non-numeric first field
                ' throws into the Catch below.
                If Convert.ToInt16(objRecordHelper.getField(0, 0)) = 0 Then
                    ctlInheritedList.SetMessage(objRecordHelper)
                Else
                    MyMessage.Show(objRecordHelper.getField(0, 1), gstrMyTitle, Me.Text, CustomDialogIcons.Exclamation)
                End If
            End If

        Catch ex As Exception
            ' Errors are reported under the handler's name even when FindBhavCopy is called
            ' directly.
            ExceptionHandler(gstrMyTitle, "btnFind_Click", ex)
        Finally
            ' Restores the cursor whether the search succeeded, was rejected or threw.
            Cursor = Cursors.Default
        End Try

    End Sub


    Private Sub frmBhavCopy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mstrParameterNames(BhavCopy.Exchange) = SearchConstants.PARAMEXCHANGE
        mstrParameterNames(BhavCopy.InstrumentType) = SearchConstants.PARAMINSTRUMENTTYPE
        mstrParameterNames(BhavCopy.OptionType) = SearchConstants.PARAMOPTIONTYPE
        mstrParameterNames(BhavCopy.Segment) = SearchConstants.PARAMSEGMENT
        mstrParameterNames(BhavCopy.Series) = SearchConstants.PARAMSERIES
        mstrParameterNames(BhavCopy.Symbol) = SearchConstants.PARAMSYMBOL
        mstrParameterNames(BhavCopy.Market) = SearchConstants.PARAMMARKET
        ctlInheritedList.ScreenId = ScreenConstants.SCREEN_LIST_BhavCopy

        ShowDockableMsgPnl(Me, pnlSearch, "BhavCopy Search.", 3, ctlInheritedList, Me.dockmanger)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try

            Me.Close()

        Catch ex As Exception
            ExceptionHandler(gstrMyTitle, "cmd_Close", ex)
        Finally
            Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Reruns the whole search, so an empty selection shows the validation message again after each
    ''' resize.
    ''' </summary>
    Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
        btnFind_Click(Me, New EventArgs)
    End Sub

   
End Class
