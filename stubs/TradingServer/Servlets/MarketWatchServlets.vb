' Stand-in trading server: the market watch servlets (frmMultiLegMW, MultiLegMW.MarketWatchHelper),
' the user's market watches kept as posted in data/marketwatches.txt.
''' <summary>
''' ListArbitrageMarketWatch gives one watch in the layout MarketWatchHelper.FillMarketWatchData reads:
''' status, a 19-field header, a count record and the column records, a count record and one snapshot
''' per instrument (the 61 layout, then 36 series, 37 symbol, 38-41 instrument, expiry, strike, option,
''' 57 key), a count record and the rows (5 fields per leg: Id|Exchange|Market|Token|RowState).
''' AddArbitrageMarketWatchTokens adds the posted rows and answers from the snapshot block on;
''' DeleteArbitrageMarketWatchTokens and EditArbitrageMarketWatchTokens remove and reorder rows by
''' their ids. A row is kept as its legs' keys (Token^Exchange^Market) joined by ",".
''' </summary>
Public NotInheritable Class MarketWatchServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Const FILE_NAME As String = "marketwatches.txt"
    ''' <summary>Leg ids handed out: "MWId|leg|row keys" -> id, and back.</summary>
    Private Shared ReadOnly mobjIds As New Dictionary(Of String, Integer)
    Private Shared ReadOnly mobjKeysById As New Dictionary(Of Integer, String)

    ''' <summary>The columns of a watch: name, position in the 61 record / snapshot, width, type.</summary>
    Friend Shared ReadOnly mobjColumns()() As String = {
        New String() {"Symbol", "37", "90", "A"}, New String() {"Series", "36", "45", "A"},
        New String() {"LTP", "8", "70", "N"}, New String() {"Net Change", "10", "70", "N"},
        New String() {"% Change", "11", "60", "N"}, New String() {"Volume", "7", "80", "N"},
        New String() {"Buy Qty", "15", "60", "N"}, New String() {"Buy Price", "16", "70", "N"},
        New String() {"Sell Price", "19", "70", "N"}, New String() {"Sell Qty", "18", "60", "N"},
        New String() {"Open", "22", "70", "N"}, New String() {"High", "23", "70", "N"},
        New String() {"Low", "24", "70", "N"}, New String() {"Close", "21", "70", "N"},
        New String() {"LTT", "13", "65", "A"}}

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_LIST_ARBITRAGE_MARKET_WATCH", "ListArbitrageMarketWatch"), AddressOf List)
        pobjRegistry.Register("/AddArbitrageMarketWatchTokens", AddressOf AddTokens)
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_DELETE_ARBITRAGE_MARKET_WATCH_TOKENS", "DeleteArbitrageMarketWatchTokens"), AddressOf DeleteTokens)
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_EDIT_ARBITRAGE_MARKET_WATCH_TOKENS", "EditArbitrageMarketWatchTokens"), AddressOf EditTokens)
    End Sub

    ''' <summary>The logged-in user's watch of the posted id, or Nothing.</summary>
    Friend Shared Function FindWatch(ByVal r As ServletRequest, ByVal pobjSession As TraderSession, ByVal pstrId As String) As MarketWatchDef
        Dim llngId As Long
        If Not Long.TryParse(pstrId, llngId) Then Return Nothing
        Return r.Store.MarketWatches.FirstOrDefault(Function(w) w.Id = llngId AndAlso w.UserId = pobjSession.User.UserId)
    End Function

    Private Shared Function RowId(ByVal pobjWatch As MarketWatchDef, ByVal pstrRow As String, ByVal pintLeg As Integer) As Integer
        Dim lstrName As String = pobjWatch.Id & "|" & pintLeg & "|" & pstrRow
        Dim lintId As Integer
        SyncLock mobjIds
            If Not mobjIds.TryGetValue(lstrName, lintId) Then
                lintId = mobjIds.Count + 1
                mobjIds(lstrName) = lintId
                mobjKeysById(lintId) = lstrName
            End If
        End SyncLock
        Return lintId
    End Function

    ''' <summary>The row index of a leg id handed out for the watch, or -1.</summary>
    Private Shared Function RowOfId(ByVal pobjWatch As MarketWatchDef, ByVal pstrId As String) As Integer
        Dim lintId As Integer
        Dim lstrName As String = Nothing
        If Not Integer.TryParse(pstrId, lintId) Then Return -1
        SyncLock mobjIds
            If Not mobjKeysById.TryGetValue(lintId, lstrName) Then Return -1
        End SyncLock
        Dim f() As String = lstrName.Split(New Char() {"|"c}, 3)
        If f(0) <> CStr(pobjWatch.Id) Then Return -1
        Return pobjWatch.Keys.IndexOf(f(2))
    End Function

    Friend Shared Sub Save(ByVal r As ServletRequest)
        Dim lobjLines As New List(Of String) From {"# MWId|UserId|Name|Keys (Token^ExchangeId^MarketId joined by ~)|NoOfLegs|Legs (FIELD4)|Columns (FieldId^LegId^FormulaId^Width^SortOrder^SortSequence joined by ~)"}
        lobjLines.AddRange(r.Store.MarketWatches.Select(Function(w) w.ToLine()))
        File.WriteAllLines(Path.Combine(r.Store.DataFolder, FILE_NAME), lobjLines)
    End Sub

    Friend Shared Function Legs(ByVal pobjWatch As MarketWatchDef) As Integer
        If pobjWatch.NoOfLegs > 0 Then Return pobjWatch.NoOfLegs
        If pobjWatch.Keys.Count = 0 Then Return 1
        Return pobjWatch.Keys.Max(Function(k) k.Split(","c).Length)
    End Function

    ''' <summary>The 61 record of the instrument plus its names; a blank row (no instrument) keeps its key only.</summary>
    Private Shared Function Snapshot(ByVal r As ServletRequest, ByVal pstrKey As String) As String
        Dim f(57) As String
        Dim lobjInstrument As Instrument = Nothing
        r.Store.Instruments.TryGetValue(pstrKey, lobjInstrument)
        If lobjInstrument Is Nothing Then
            Dim k() As String = pstrKey.Split("^"c)
            For i As Integer = 0 To f.Length - 1
                f(i) = ""
            Next
            f(0) = BroadcastRecords.MARKET_WATCH
            f(2) = k(1)
            f(3) = If(k.Length > 2, k(2), "0")
            f(4) = k(0)
        Else
            Dim lstr61() As String = BroadcastRecords.MarketWatch(lobjInstrument).Split("|"c)
            Array.Copy(lstr61, f, lstr61.Length)
            For i As Integer = lstr61.Length To f.Length - 1
                f(i) = ""
            Next
            f(36) = lobjInstrument.Series
            f(37) = lobjInstrument.Symbol
            f(38) = lobjInstrument.InstrumentName
            f(39) = lobjInstrument.Expiry
            f(40) = lobjInstrument.Strike
            f(41) = lobjInstrument.OptionType
        End If
        f(57) = pstrKey
        Return String.Join("|", f)
    End Function

    ''' <summary>Snapshot block and row block for rows pintFirst.. of the watch.</summary>
    Private Shared Sub AddRows(ByVal r As ServletRequest, ByVal pobjWatch As MarketWatchDef, ByVal pintFirst As Integer, ByVal pobjRecords As List(Of String), ByVal pblnCountInHead As Boolean)
        Dim lobjKeys As New List(Of String)
        Dim lobjRows As New List(Of String)
        For lintRow As Integer = pintFirst To pobjWatch.Keys.Count - 1
            Dim lobjFields As New List(Of String)
            Dim larrLegs() As String = pobjWatch.Keys(lintRow).Split(","c)
            For lintLeg As Integer = 0 To larrLegs.Length - 1
                Dim k() As String = larrLegs(lintLeg).Split("^"c)
                lobjFields.AddRange(New String() {CStr(RowId(pobjWatch, pobjWatch.Keys(lintRow), lintLeg)), k(1), If(k.Length > 2, k(2), "0"), k(0), "1"})
                If Not lobjKeys.Contains(larrLegs(lintLeg)) Then lobjKeys.Add(larrLegs(lintLeg))
            Next
            lobjRows.Add(String.Join("|", lobjFields))
        Next
        SyncLock r.Store.SyncRoot
            If pblnCountInHead Then
                pobjRecords.Add("0|Scrip Successfully Added|" & lobjKeys.Count)
            Else
                pobjRecords.Add("0|0|" & lobjKeys.Count)
            End If
            pobjRecords.AddRange(lobjKeys.Select(Function(k) Snapshot(r, k)))
        End SyncLock
        pobjRecords.Add("0|0|" & lobjRows.Count)
        pobjRecords.AddRange(lobjRows)
    End Sub

    Private Shared Function List(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjRecords As New List(Of String)
        SyncLock mobjIds
            Dim lobjWatch As MarketWatchDef = FindWatch(r, lobjSession, r("MWID"))
            If lobjWatch Is Nothing Then Return "1|Market watch " & r("MWID") & " not found|0"
            Dim lintLegs As Integer = Legs(lobjWatch)
            lobjRecords.Add("0|")
            lobjRecords.Add(ArbitrageMarketWatchServlets.Header(lobjWatch, lintLegs))
            Dim lobjColumns As List(Of String) = ArbitrageMarketWatchServlets.ColumnRecords(r, lobjWatch, lintLegs)
            lobjRecords.Add("0|0|" & lobjColumns.Count)
            lobjRecords.AddRange(lobjColumns)
            AddRows(r, lobjWatch, 0, lobjRecords, False)
        End SyncLock
        Return String.Join("~", lobjRecords)
    End Function

    ''' <summary>
    ''' rowcount blocks of MWTMWID/MWTSegmentId/MWTEXID/MWTToken/MWTRowNo/MWTLegId&lt;i&gt;: with MultiSelect=Y
    ''' each block is a row of its own, otherwise the blocks are the legs of one row.
    ''' </summary>
    Private Shared Function AddTokens(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lintCount As Integer
        If Not Integer.TryParse(r("rowcount"), lintCount) OrElse lintCount <= 0 Then Return "1|No scrip to add|0"
        Dim lobjRecords As New List(Of String)
        SyncLock mobjIds
            Dim lobjWatch As MarketWatchDef = FindWatch(r, lobjSession, r("MWTMWID0"))
            If lobjWatch Is Nothing Then Return "1|Market watch " & r("MWTMWID0") & " not found|0"
            Dim lobjLegs As New List(Of String)
            For i As Integer = 0 To lintCount - 1
                Dim lstrKey As String = r("MWTToken" & i) & "^" & r("MWTEXID" & i) & "^" & r("MWTSegmentId" & i)
                Dim lblnBlank As Boolean = r("MWTEXID" & i) = "-1"
                If Not lblnBlank AndAlso Not r.Store.Instruments.ContainsKey(lstrKey) Then Return "1|Scrip " & r("SCSymbol" & i) & " is not known to the server|0"
                lobjLegs.Add(lstrKey)
            Next
            For Each lstrRow As String In If(r("MultiSelect") = "Y", lobjLegs, New List(Of String) From {String.Join(",", lobjLegs)})
                If lobjWatch.Keys.Contains(lstrRow) Then Return "1|Scrip " & lstrRow & " is already present in the market watch|0"
            Next
            Dim lintFirst As Integer = lobjWatch.Keys.Count
            If r("MultiSelect") = "Y" Then
                lobjWatch.Keys.AddRange(lobjLegs)
            Else
                lobjWatch.Keys.Add(String.Join(",", lobjLegs))
            End If
            Save(r)
            AddRows(r, lobjWatch, lintFirst, lobjRecords, True)
        End SyncLock
        Return String.Join("~", lobjRecords)
    End Function

    ''' <summary>rowcount legs MWTID&lt;i&gt; of one row: the row is removed.</summary>
    Private Shared Function DeleteTokens(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        SyncLock mobjIds
            For Each lobjWatch As MarketWatchDef In r.Store.MarketWatches.Where(Function(w) w.UserId = lobjSession.User.UserId)
                Dim lintRow As Integer = RowOfId(lobjWatch, r("MWTID0"))
                If lintRow >= 0 Then
                    lobjWatch.Keys.RemoveAt(lintRow)
                    Save(r)
                    Return "0|Scrip Successfully Deleted|"
                End If
            Next
        End SyncLock
        Return "1|Scrip not found in the market watch|0"
    End Function

    ''' <summary>rowcount entries MWTID/MWTRowNo&lt;n&gt;: each row moves to its posted row number.</summary>
    Private Shared Function EditTokens(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lintCount As Integer
        Integer.TryParse(r("rowcount"), lintCount)
        SyncLock mobjIds
            For Each lobjWatch As MarketWatchDef In r.Store.MarketWatches.Where(Function(w) w.UserId = lobjSession.User.UserId)
                If RowOfId(lobjWatch, r("MWTID0")) < 0 Then Continue For
                Dim lobjOrder As New SortedDictionary(Of Integer, String)
                For n As Integer = 0 To lintCount - 1
                    Dim lintRow As Integer = RowOfId(lobjWatch, r("MWTID" & n))
                    Dim lintNewRow As Integer
                    If lintRow >= 0 AndAlso Integer.TryParse(r("MWTRowNo" & n), lintNewRow) AndAlso Not lobjOrder.ContainsKey(lintNewRow) Then lobjOrder(lintNewRow) = lobjWatch.Keys(lintRow)
                Next
                If lobjOrder.Count <> lobjWatch.Keys.Count Then Return "1|The rows posted do not match the market watch|0"
                lobjWatch.Keys.Clear()
                lobjWatch.Keys.AddRange(lobjOrder.Values)
                Save(r)
                Return "0|Market Watch Successfully Saved|"
            Next
        End SyncLock
        Return "1|Market watch not found|0"
    End Function

End Class
