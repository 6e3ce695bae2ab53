''' <summary>
''' 005 administration screens against the stand-in server, and 014's formula evaluator on the
''' market watch cells of a row.
''' </summary>
Public Class AdminTests
    Implements IClassFixture(Of TradingServerFixture)

    Private ReadOnly mobjServer As TradingServerFixture

    Public Sub New(ByVal pobjServer As TradingServerFixture)
        mobjServer = pobjServer
        mobjServer.PostLogin("/LoginServlet", "admin", "admin123")
    End Sub

    ''' <summary>Closes the message boxes the screens show after a server call.</summary>
    Private Shared Function CloseMessages() As Timer
        Dim lobjTimer As New Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lobjOpen As Form In Application.OpenForms
                                           If lobjOpen.Name = "frmMyMessage" Then lobjOpen.Close() : Exit For
                                       Next
                                   End Sub
        lobjTimer.Start()
        Return lobjTimer
    End Function

    Private Shared Function Post(ByVal pstrServlet As String, ByVal ParamArray parrPairs() As String) As RecordSplitter.RecordHelper
        Dim lintCount As Integer = parrPairs.Length \ 2
        Dim lstrNames(lintCount - 1) As String
        Dim lstrValues(lintCount - 1) As String
        For i As Integer = 0 To lintCount - 1
            lstrNames(i) = parrPairs(2 * i)
            lstrValues(i) = parrPairs(2 * i + 1)
        Next
        Return New RecordSplitter.RecordHelper(DataForStocks.GetDataForStocks.GetInstance().GetDataFromServer(pstrServlet, lstrNames, lstrValues, False, Nothing))
    End Function

    ' The configuration typed into UserConfigurationDetails is sent by Save and kept by the server.
    <Fact>
    Public Sub UserConfigurationDetails_SaveSendsTheConfiguration()
        Using lobjForm As New Form, lobjDetails As New UserConfiguration.UserConfigurationDetails
            lobjDetails.GetDataFromServer = DataForStocks.GetDataForStocks.GetInstance()
            lobjForm.Controls.Add(lobjDetails)
            lobjForm.Show()
            lobjDetails.Controls.Find("txtUCUsId", True)(0).Text = "3"
            lobjDetails.Controls.Find("txtUCServerURL", True)(0).Text = "127.0.0.1:18080"
            Using lobjTimer As Timer = CloseMessages()
                CType(lobjDetails.Controls.Find("btnSave", True)(0), Button).PerformClick()
            End Using
        End Using
        Dim lobjReply As RecordSplitter.RecordHelper = Post(Constants.UserConfigurationBean.SERVLET_NAME_PREEDIT_USERCONFIGURATION, Constants.UserConfigurationBean.f_UsId, "3")
        Assert.Equal("0", lobjReply.getField(0, 0))
        Assert.Equal("127.0.0.1:18080", lobjReply.getFieldByName(Constants.General.ROW_DATA_START, "UCServerURL"))
    End Sub

    ' ListUserConfiguration shows the configurations the server holds, one row each, id first.
    <Fact>
    Public Sub ListUserConfiguration_ShowsTheServersConfigurations()
        Dim lobjSaved As RecordSplitter.RecordHelper = Post(Constants.UserConfigurationBean.SERVLET_NAME_EDIT_USERCONFIGURATION, "UCUsId", "2", "UCInteractiveIP", "127.0.0.1:18082")
        Assert.Equal("0", lobjSaved.getField(0, 0))
        Using lobjForm As New Form, lobjList As New UserConfiguration.ListUserConfiguration
            lobjList.GetDataFromServer = DataForStocks.GetDataForStocks.GetInstance()
            lobjForm.Controls.Add(lobjList)
            lobjForm.CreateControl()
            lobjList.FillListView()
            Dim lobjGrid As ListView = CType(lobjList.Controls.Find("ctlInheritedList", True)(0), ListView)
            Assert.Contains(lobjGrid.Items.Cast(Of ListViewItem)(), Function(x) x.Text = lobjSaved.getField(0, 2))
        End Using
    End Sub

    Private Shared Function Tick(ByVal pstrLtp As String, ByVal pstrBuyPrice As String) As MultiLegMW.MWRef
        Dim lstrFields(35) As String
        For i As Integer = 0 To 35
            lstrFields(i) = ""
        Next
        lstrFields(0) = "61"
        lstrFields(8) = pstrLtp
        lstrFields(16) = pstrBuyPrice
        Return New MultiLegMW.MWRef(lstrFields)
    End Function

    ' A formula column reads the legs' live cells: the spread follows a later tick of leg 1, and a
    ' blank cell counts as 0.
    <Fact>
    Public Sub Evaluator_ComputesFormulaOfTheRowsLegs()
        Dim lobjLeg0 As MultiLegMW.MWRef = Tick("100.5", "100")
        Dim lobjLeg1 As MultiLegMW.MWRef = Tick("103", "")
        Dim lobjRow As New MultiLegMW.MWRow
        lobjRow.FillRowData(0, lobjLeg0)
        lobjRow.FillRowData(1, lobjLeg1)
        Dim lobjEvaluator As New MultiLegMW.Evaluator(New String() {"(1.LTP - 0.LTP) * 2", "0.BuyPrice + 1.BuyPrice / 2.5"})
        Dim larrResult() As MultiLegMW.Element = lobjEvaluator.Evaluate(lobjRow.FormulaContext)
        Assert.Equal(5.0, larrResult(0).DoubleValue, 6)
        Assert.Equal(100.0, larrResult(1).DoubleValue, 6)
        lobjLeg1.MWDataArray(8).Value = "110"
        Assert.Equal(19.0, lobjEvaluator.Evaluate(lobjRow.FormulaContext)(0).DoubleValue, 6)
    End Sub

    ' A formula that does not parse is refused when the evaluator is built (the builder shows the message).
    <Fact>
    Public Sub Evaluator_RefusesABrokenFormula()
        Assert.ThrowsAny(Of Exception)(Function() New MultiLegMW.Evaluator(New String() {"1.LTP - (0.LTP"}))
        Assert.ThrowsAny(Of Exception)(Function() New MultiLegMW.Evaluator(New String() {"1.LTP 0.LTP"}))
    End Sub

    ' Division by zero gives 0, which the market watch can format and parse.
    <Fact>
    Public Sub Evaluator_DivisionByZeroGivesZero()
        Dim lobjRow As New MultiLegMW.MWRow
        lobjRow.FillRowData(0, Tick("100", "0"))
        Assert.Equal(0.0, New MultiLegMW.Evaluator(New String() {"0.LTP / 0.BuyPrice"}).Evaluate(lobjRow.FormulaContext)(0).DoubleValue)
    End Sub
End Class
