Imports Constant

''' <summary>
''' A market watch of the scrips a list hands over ("Create Market Watch" on its selected rows),
''' opened in its own window and kept nowhere: one leg per row, the symbol and the price columns.
''' With the market watches' broadcast socket (MarketWatchHelper.mobjReceiveSocket or
''' mobjHBSocket) it subscribes to the scrips and follows their ticks until it is closed.
''' </summary>
Public Class TemporaryMW
    Inherits GUI.cmpForm

    ''' <summary>Position of the symbol in a market watch record (the cell coloured by the day's change).</summary>
    Private Const SYMBOL_POSITION As Integer = 37
    Private Shared mintLastId As Integer

    Private ReadOnly mstrWatchId As String
    Private ReadOnly mobjKeys As New HashSet(Of String)
    Private ReadOnly mobjGrid As MultiLegMW
    Private mobjHelper As MarketWatchHelper
    Private mobjSocket As SocketConnection.SocketHelper

    ''' <summary>Columns: name and position in the market watch (61) record.</summary>
    Private Shared ReadOnly marrColumns(,) As Object = {{"Symbol", SYMBOL_POSITION}, {"LTP", 8}, {"Change", 10}, {"% Change", 11},
        {"Buy Qty", 15}, {"Buy Price", 16}, {"Sell Price", 19}, {"Sell Qty", 18}, {"Open", 22}, {"High", 23}, {"Low", 24},
        {"Close", 21}, {"Volume", 7}}

    Public Sub New(ByVal pstrTitle As String, ByVal pobjSearchEventArgs As Search.SearchEventArgs)
        MyBase.New()
        mintLastId += 1
        mstrWatchId = "TEMP" & mintLastId
        Me.Text = pstrTitle
        Me.Size = New Size(900, 300)
        mobjGrid = New MultiLegMW
        mobjGrid.Dock = DockStyle.Fill
        Me.Controls.Add(mobjGrid)
        mobjHelper = New MarketWatchHelper(MakeReply(pstrTitle, pobjSearchEventArgs), mobjGrid)
        Subscribe()
        Me.Show()
    End Sub

    ''' <summary>
    ''' The market watch reply MarketWatchHelper reads: header, columns, one snapshot per scrip
    ''' (key fields and symbol; prices come with the ticks) and one row per scrip.
    ''' </summary>
    Private Function MakeReply(ByVal pstrTitle As String, ByVal pobjSearchEventArgs As Search.SearchEventArgs) As String
        Dim lobjRecords As New List(Of String)
        Dim lobjSnapshots As New List(Of String)
        Dim lobjRows As New List(Of String)
        lobjRecords.Add("0|")
        lobjRecords.Add(String.Join("|", New String() {"0", "", pstrTitle.Replace("|", " ").Replace("~", " "), "0", "", "", "", "", "", "", "", "", "Leg^0^0", "0",
                                                       "", "N", "1", CStr(CInt(GridConstants.SortType.Click)), "-1"}))
        lobjRecords.Add("0|0|" & marrColumns.GetLength(0))
        For lintCol As Integer = 0 To marrColumns.GetLength(0) - 1
            lobjRecords.Add(String.Join("|", New String() {CStr(lintCol + 1), CStr(marrColumns(lintCol, 0)), "0", CStr(lintCol), CStr(marrColumns(lintCol, 1)),
                                                           If(lintCol = 0, "120", "70"), If(lintCol = 0, "A", "N"), "0", "0", "0", "", "1"}))
        Next
        Dim lobjScripts As Utilities.ScriptCollection = If(pobjSearchEventArgs Is Nothing, Nothing, pobjSearchEventArgs.Script)
        If lobjScripts IsNot Nothing Then
            For lintScript As Integer = 0 To lobjScripts.Count - 1
                Dim lobjScript As Utilities.IScript = lobjScripts.Item(lintScript)
                If lobjScript Is Nothing OrElse Not mobjKeys.Add(lobjScript.Token & "^" & lobjScript.ExchangeId & "^" & lobjScript.MarketId) Then Continue For
                Dim lstrFields(SYMBOL_POSITION) As String
                For lintField As Integer = 0 To SYMBOL_POSITION
                    lstrFields(lintField) = ""
                Next
                lstrFields(0) = Constants.MessageIdentifiers.MESSAGE_MARKET_WATCH_TEXT
                lstrFields(2) = CStr(lobjScript.ExchangeId)
                lstrFields(3) = CStr(lobjScript.MarketId)
                lstrFields(4) = CStr(lobjScript.Token)
                lstrFields(SYMBOL_POSITION) = If(lobjScript.Symbol, "").Replace("|", " ").Replace("~", " ")
                lobjSnapshots.Add(String.Join("|", lstrFields))
                lobjRows.Add(String.Join("|", New String() {CStr(lobjRows.Count + 1), lstrFields(2), lstrFields(3), lstrFields(4), "1"}))
            Next
        End If
        lobjRecords.Add("0|0|" & lobjSnapshots.Count)
        lobjRecords.AddRange(lobjSnapshots)
        lobjRecords.Add("0|0|" & lobjRows.Count)
        lobjRecords.AddRange(lobjRows)
        Return String.Join("~", lobjRecords)
    End Function

    ''' <summary>Asks the broadcast server for the scrips' ticks (OPEN|user|key|watch|keys).</summary>
    Private Sub Subscribe()
        mobjSocket = If(MarketWatchHelper.mobjReceiveSocket, MarketWatchHelper.mobjHBSocket)
        If mobjSocket Is Nothing OrElse mobjKeys.Count = 0 Then Return
        AddHandler mobjSocket.MessageArrived, AddressOf MessageArrived
        mobjSocket.send("OPEN|" & UserAndKey() & "|" & mstrWatchId & "|" & String.Join("~", mobjKeys))
    End Sub

    Private Shared Function UserAndKey() As String
        Dim lobjData As DataForStocks.GetDataForStocks = DataForStocks.GetDataForStocks.GetInstance()
        Dim lstrKey As String = ""
        If lobjData.ConnectionParameters IsNot Nothing Then lstrKey = lobjData.ConnectionParameters.LoginKeyValue
        Return lobjData.UserId & "|" & lstrKey
    End Function

    ''' <summary>A tick of one of the scrips (on the socket's thread) is applied on the window's thread.</summary>
    Private Sub MessageArrived(ByVal sender As Object, ByVal e As SocketConnection.MessageArrivedEventArgs)
        Dim lstrFields() As String = e.MessageString.Split("|"c)
        If lstrFields.Length < 5 OrElse lstrFields(0) <> Constants.MessageIdentifiers.MESSAGE_MARKET_WATCH_TEXT Then Return
        If Not mobjKeys.Contains(lstrFields(4) & "^" & lstrFields(2) & "^" & lstrFields(3)) OrElse Not IsHandleCreated Then Return
        Try
            BeginInvoke(New MethodInvoker(Sub() mobjHelper.FillDatahash_BC_And_Attribute(-1, e.MessageString)))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>Stops the ticks when the window closes.</summary>
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If mobjSocket IsNot Nothing Then
            RemoveHandler mobjSocket.MessageArrived, AddressOf MessageArrived
            Try
                mobjSocket.send("CLOSE|" & UserAndKey() & "|" & mstrWatchId)
            Catch ex As Exception
            End Try
            mobjSocket = Nothing
        End If
        MyBase.OnFormClosed(e)
    End Sub
End Class
