' Stand-in trading server: the NSE auction servlets (frmNSEAuctionMarketWatch, frmModifyAuction).
''' <summary>
''' ListAuctions gives the auctions of the posted exchange in the auction market watch's layout
''' (record 0 "0||last row|last column", then names, types, widths, positions and one row per
''' auction); ModifyAuction changes an auction's quantity and price and keeps it in auctions.txt.
''' </summary>
Public NotInheritable Class AuctionServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Shared ReadOnly mstrNames() As String = {"Id", "Exchange", "Market", "Token", "NSE Token", "BSE Token", "Auction No", "Settlement No", "Notice No", "Cut Off Rate",
        "Hawala Rate", "Closing Rate", "Close Out Rate", "Floor Price", "Settlement Period", "Board Lot", "Tick", "Broker", "Client", "B/S", "Auction Date", "Price",
        "Total Buy Qty", "Best Buy Price", "Total Sell Qty", "Best Sell Price", "Quantity", "Status", "Action Code"}

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("OrderConstants", "URL_LIST_AUCTION", "ListAuctions"), AddressOf ListAuctions)
        pobjRegistry.Register("ModifyAuction", AddressOf ModifyAuction)
    End Sub

    Public Shared Function ListAuctions(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        SyncLock r.Store.SyncRoot
            Dim lobjRows As New List(Of String)
            For Each lobjAuction As Auction In r.Store.Auctions
                Dim lobjInstrument As Instrument = r.Store.FindInstrument(lobjAuction.InstrumentKey)
                If lobjInstrument IsNot Nothing AndAlso OrderServlets.Fits(r(ServerNames.Get("SearchConstants", "PARAMEXCHANGE", "exchange")), CStr(lobjInstrument.ExchangeId)) Then
                    lobjRows.Add(String.Join("|", lobjAuction.Row(lobjInstrument).Select(Function(v) ListLayout.Clean(v))))
                End If
            Next
            If lobjRows.Count = 0 Then Return "1|No auctions today|0"
            Dim lobjRecords As New List(Of String)
            lobjRecords.Add("0||" & (lobjRows.Count - 1) & "|" & (mstrNames.Length - 1))
            lobjRecords.Add(String.Join("|", mstrNames))
            lobjRecords.Add(String.Join("|", mstrNames.Select(Function(n) "SLA")))
            lobjRecords.Add(String.Join("|", mstrNames.Select(Function(n) CStr(Math.Max(60, n.Length * 7)))))
            lobjRecords.Add(String.Join("|", Enumerable.Range(0, mstrNames.Length).Select(Function(c) CStr(c))))
            lobjRecords.AddRange(lobjRows)
            Return String.Join("~", lobjRecords)
        End SyncLock
    End Function

    Public Shared Function ModifyAuction(ByVal r As ServletRequest) As String
        If r.Session() Is Nothing Then Return NOT_LOGGED_IN
        Dim lintId As Integer
        Dim llngQuantity As Long
        Dim ldecPrice As Decimal
        If Not Integer.TryParse(r("AuctionId"), lintId) Then Return "1|Invalid auction|0"
        If Not Long.TryParse(r("Quantity"), llngQuantity) OrElse llngQuantity <= 0 Then Return "1|Quantity must be a positive number|0"
        If Not Decimal.TryParse(r("Price"), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, ldecPrice) OrElse ldecPrice <= 0 Then Return "1|Price must be a positive number|0"
        SyncLock r.Store.SyncRoot
            Dim lobjAuction As Auction = r.Store.Auctions.FirstOrDefault(Function(a) a.Id = lintId)
            If lobjAuction Is Nothing Then Return "1|No such auction " & lintId & "|0"
            lobjAuction.Quantity = llngQuantity
            lobjAuction.Price = ldecPrice
            r.Store.SaveAuctions()
        End SyncLock
        Return "0|Auction " & lintId & " modified|0"
    End Function
End Class
