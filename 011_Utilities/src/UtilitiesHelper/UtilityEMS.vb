Partial Public Class UtilitiesHelper

    ''' <summary>
    ''' Exchanges, markets and segments: their ids and names, which exchange/market pairs the user
    ''' may trade (from the login reply), and filling the exchange/market/segment combos.
    ''' Exchange and market ids are positions in ValidExhangeIDs and MARKETS (index 0 unused).
    ''' </summary>
    <Serializable()> _
    Public Class UtilityEMS

        ''' <summary>
        ''' Text of the optional first combo item. IndexOfName maps it to id "0", which the validity
        ''' checks treat as no restriction.
        ''' </summary>
        Private Const ALL_TEXT As String = "ALL"

        ''' <summary>
        ''' The shared instance behind GetInstance, created on first access.
        ''' </summary>
        Private Shared mobjInstance As UtilityEMS

        ''' <summary>
        ''' An exchange's position in this array is its id. Index 0 is a blank placeholder, so ids
        ''' start at 1, and the array length fixes the first dimension of mintValidMarketIDs.
        ''' </summary>
        Private ReadOnly mstrExchanges() As String = {"", Constants.General.EX_BSE, Constants.General.EX_NSE, Constants.General.EX_NCDEX, _
                                                      Constants.General.EX_NMCE, Constants.General.EX_MCX, Constants.General.EX_GBOT, Constants.General.EX_USE}
        ''' <summary>
        ''' A market's position in this array is its id. MAXMarketID is the last index, and the
        ''' length fixes the second dimension of mintValidMarketIDs.
        ''' </summary>
        Private ReadOnly mstrMarkets() As String = {"", Constants.General.MKT_EQUITY, Constants.General.MKT_DERIVATIVE, _
                                                    Constants.General.MKT_COMMODITIES, Constants.General.MKT_CURRENCY}
        ''' <summary>
        ''' A segment's position in this array is its id. The inner arrays of mintMarketSegments
        ''' hold these positions per market id.
        ''' </summary>
        Private ReadOnly mstrSegments() As String = {"", Constants.General.SGT_EQUITY, Constants.General.SGT_FUTURES, Constants.General.SGT_OPTIONS, _
                                                     Constants.General.SGT_COMM_CASH, Constants.General.SGT_COMM_FUTURES, Constants.General.SGT_COMM_OPTIONS}
        ''' <summary>Segments offered per market id.</summary>
        Private ReadOnly mintMarketSegments()() As Integer = {New Integer() {}, New Integer() {1}, New Integer() {2, 3}, _
                                                             New Integer() {4, 5, 6}, New Integer() {2, 3}}
        ''' <summary>(exchange id, market id) = market id when the pair is valid, else 0.</summary>
        Private mintValidMarketIDs(,) As Integer

        Public Shared ReadOnly Property GetInstance() As UtilityEMS
            Get
                ' Lazy creation runs the constructor, which seeds the default pairs before any
                ' caller sees the instance.
                If mobjInstance Is Nothing Then mobjInstance = New UtilityEMS
                Return mobjInstance
            End Get
        End Property

        ''' <summary>
        ''' Each new instance starts with the default pairs. A later InitializeEMS call replaces all
        ''' of them, not just the ones it names.
        ''' </summary>
        Public Sub New()
            ' Until the login says otherwise, every pair the masters hold is valid.
            InitializeEMS(New String() {"1^1", "1^2", "1^4", "2^1", "2^2", "2^4", "3^3", "4^3", "5^3", "5^4", "6^3", "7^4"})
        End Sub

        ''' <summary>
        ''' Sets the pairs the user may trade, one "exchangeId^marketId" per entry (the EMS record
        ''' of the login reply).
        ''' </summary>
        Public Sub InitializeEMS(ByVal pstrPairs() As String)
            ' ReDim allocates a fresh zeroed matrix, so every call discards the earlier pairs, and
            ' a Nothing or empty list leaves no pair valid. With the current tables the matrix has
            ' 8 exchange slots by 5 market slots.
            ReDim mintValidMarketIDs(mstrExchanges.Length - 1, mstrMarkets.Length - 1)
            If pstrPairs Is Nothing Then Exit Sub
            For Each lstrPair As String In pstrPairs
                ' Entries that are Nothing, have no "^", hold non-numbers or hold ids outside 1 to
                ' the last index are skipped one by one rather than failing the whole list.
                If lstrPair Is Nothing Then Continue For
                Dim lstrParts() As String = lstrPair.Split("^"c)
                If lstrParts.Length < 2 Then Continue For
                Dim lintExchange, lintMarket As Integer
                ' Parts are trimmed and any parts after the second are ignored. For example, " 2 ^
                ' 4 " stores 4 at (2, 4), while "9^1" is dropped because 9 is past the last
                ' exchange index.
                If Integer.TryParse(lstrParts(0).Trim, lintExchange) AndAlso Integer.TryParse(lstrParts(1).Trim, lintMarket) AndAlso _
                   lintExchange > 0 AndAlso lintExchange < mstrExchanges.Length AndAlso lintMarket > 0 AndAlso lintMarket < mstrMarkets.Length Then
                    ' The cell stores the market id rather than a flag, so zero alone means the
                    ' pair is not allowed.
                    mintValidMarketIDs(lintExchange, lintMarket) = lintMarket
                End If
            Next
        End Sub

#Region "Ids and names"

        ''' <summary>All exchange ids by position (0 unused); validity is in ValidMarketIDs.</summary>
        Public ReadOnly Property ValidExhangeIDs() As Integer()
            Get
                ' A new array {0, 1, 2, ...} is built on every read, one slot per exchange name,
                ' so the ids are just positions and changing the array affects nothing here.
                Dim lintIds(mstrExchanges.Length - 1) As Integer
                For lintIndex As Integer = 0 To lintIds.Length - 1
                    lintIds(lintIndex) = lintIndex
                Next
                Return lintIds
            End Get
        End Property

        ''' <summary>Market names by id (0 unused).</summary>
        Public ReadOnly Property MARKETS() As String()
            Get
                ' Clone hands out a copy, so changes to the returned array do not alter the
                ' internal names.
                Return CType(mstrMarkets.Clone, String())
            End Get
        End Property

        Public ReadOnly Property MAXMarketID() As Integer
            Get
                ' The highest market index, which is 4 with the current table.
                Return mstrMarkets.Length - 1
            End Get
        End Property

        ''' <summary>(exchange id, market id): the market id when the user may trade the pair, else 0.</summary>
        Public ReadOnly Property ValidMarketIDs() As Integer(,)
            Get
                ' This returns the live matrix, not a copy. Writes through it change validity for
                ' every user of this instance. After InitializeEMS swaps in a new array, an array
                ' read earlier no longer reflects the current pairs.
                Return mintValidMarketIDs
            End Get
        End Property

        ''' <summary>
        ''' The result is numeric text: "0" for ALL, the position for a match, "-1" otherwise.
        ''' Callers that convert with CInt therefore always get a number.
        ''' </summary>
        Private Shared Function IndexOfName(ByVal pstrNames() As String, ByVal pstrText As String) As String
            If pstrText Is Nothing Then Return "-1"
            Dim lstrText As String = pstrText.Trim
            ' ALL is tested before the table and ignores case and surrounding spaces, so " all "
            ' also gives "0".
            If lstrText.Equals(ALL_TEXT, StringComparison.OrdinalIgnoreCase) Then Return "0"
            ' The search starts at 1 so the blank placeholder never matches. Matching ignores
            ' case, so a name equal to mstrExchanges(2) in any case gives "2".
            For lintIndex As Integer = 1 To pstrNames.Length - 1
                If pstrNames(lintIndex).Equals(lstrText, StringComparison.OrdinalIgnoreCase) Then Return CStr(lintIndex)
            Next
            Return "-1"
        End Function

        Private Shared Function NameOfIndex(ByVal pstrNames() As String, ByVal pobjId As Object) As String
            Dim lintId As Integer
            ' Any object whose text parses as an integer is accepted. Nothing, non-numbers, 0,
            ' negatives and ids past the table all give "", so "0" (ALL) has no name.
            If pobjId Is Nothing OrElse Not Integer.TryParse(CStr(pobjId).Trim, lintId) Then Return ""
            If lintId <= 0 OrElse lintId >= pstrNames.Length Then Return ""
            Return pstrNames(lintId)
        End Function

        ''' <summary>The id of an exchange name ("BSE" gives "1"); "0" for ALL, "-1" when unknown.</summary>
        Public Function GetExchangeId(ByVal pstrExchange As String) As String
            ' Nothing or unknown text gives "-1", and "ALL" in any case gives "0".
            Return IndexOfName(mstrExchanges, pstrExchange)
        End Function

        Public Function GetExchangeId(ByVal pcboExchange As ComboBox) As String
            ' Reads the combo's Text, so typed text that is not in the list is looked up too. The
            ' combo must not be Nothing.
            Return GetExchangeId(pcboExchange.Text)
        End Function

        Public Function GetExchangeString(ByVal pstrExchangeId As String) As String
            ' The reverse of GetExchangeId for positive ids only. For example, "0" and "-1" both
            ' give "".
            Return NameOfIndex(mstrExchanges, pstrExchangeId)
        End Function

        Public Function GetMarketId(ByVal pstrMarket As String) As String
            Return IndexOfName(mstrMarkets, pstrMarket)
        End Function

        Public Function GetMarketId(ByVal pcboMarket As ComboBox) As String
            Return GetMarketId(pcboMarket.Text)
        End Function

        Public Function GetMarketString(ByVal pstrMarketId As String) As String
            ' An id past the table, for example "5" with the current markets, gives "".
            Return NameOfIndex(mstrMarkets, pstrMarketId)
        End Function

        Public Function GetSegmentId(ByVal pstrSegment As String) As String
            Return IndexOfName(mstrSegments, pstrSegment)
        End Function

        Public Function GetSegmentId(ByVal pcboSegment As ComboBox) As String
            Return GetSegmentId(pcboSegment.Text)
        End Function

        Public Function GetSegmentString(ByVal pstrSegmentId As String) As String
            ' Segment ids run from 1 to 6 with the current table. Anything else gives "".
            Return NameOfIndex(mstrSegments, pstrSegmentId)
        End Function

        ''' <summary>
        ''' The market of a segment: equity for the equity segment, commodities for the commodity
        ''' segments, and for futures/options currency when the instrument is a currency one
        ''' (FUTCUR, OPTCUR...), else derivatives.
        ''' </summary>
        Public Function GetMarketIDBasedOnSegmentNInstrumentName(ByVal pstrSegmentId As String, ByVal pstrInstrumentName As String) As String
            ' pstrSegmentId must not be Nothing. Ids other than 1 to 6 give "-1".
            Select Case pstrSegmentId.Trim
                Case "1"
                    Return "1"
                Case "2", "3"
                    ' CUR may appear anywhere in the upper-cased name. For example, segment "2"
                    ' with "FUTCUR" gives market "4", while with "FUTXYZ" it gives "2".
                    If pstrInstrumentName IsNot Nothing AndAlso pstrInstrumentName.ToUpper.Contains("CUR") Then Return "4"
                    Return "2"
                Case "4", "5", "6"
                    Return "3"
            End Select
            Return "-1"
        End Function

        ''' <summary>Futures or options segment from the instrument name; equity otherwise.</summary>
        Public Shared Function GetSegmentIDBasedonInstrument(ByVal pstrInstrumentName As String) As Integer
            ' Nothing becomes "" and so equity. COM anywhere in the name switches futures or
            ' options to the commodity segment: "FUTCOM" gives 5, "OPTSTK" gives 3, and a name
            ' starting with neither FUT nor OPT gives 1.
            Dim lstrName As String = If(pstrInstrumentName, "").Trim.ToUpper
            Dim lblnCommodity As Boolean = lstrName.Contains("COM")
            If lstrName.StartsWith("FUT") Then Return If(lblnCommodity, 5, 2)
            If lstrName.StartsWith("OPT") Then Return If(lblnCommodity, 6, 3)
            Return 1
        End Function

#End Region

#Region "Validity"

        Public Function IsValidExchange(ByVal pstrExchangeId As String) As Boolean
            Dim lintExchange As Integer
            ' pstrExchangeId must not be Nothing. Non-numeric or out-of-range ids return False
            ' instead of raising. An exchange is valid when any market cell in its row is
            ' non-zero.
            If Not Integer.TryParse(pstrExchangeId.Trim, lintExchange) Then Return False
            If lintExchange <= 0 OrElse lintExchange >= mstrExchanges.Length Then Return False
            For lintMarket As Integer = 1 To mstrMarkets.Length - 1
                If mintValidMarketIDs(lintExchange, lintMarket) <> 0 Then Return True
            Next
            Return False
        End Function

        Public Function IsValidMarket(ByVal pstrMarketId As String) As Boolean
            Dim lintMarket As Integer
            ' A market is valid when any exchange row has a non-zero cell in its column.
            If Not Integer.TryParse(pstrMarketId.Trim, lintMarket) Then Return False
            If lintMarket <= 0 OrElse lintMarket >= mstrMarkets.Length Then Return False
            For lintExchange As Integer = 1 To mstrExchanges.Length - 1
                If mintValidMarketIDs(lintExchange, lintMarket) <> 0 Then Return True
            Next
            Return False
        End Function

        Public Function IsValidSegment(ByVal pstrSegmentId As String) As Boolean
            Dim lintSegment As Integer
            If Not Integer.TryParse(pstrSegmentId.Trim, lintSegment) Then Return False
            For lintMarket As Integer = 1 To mstrMarkets.Length - 1
                ' A segment is valid when some market that lists it is itself valid for some
                ' exchange. For example, segment 2 appears under markets 2 and 4, so either market
                ' being allowed anywhere is enough.
                If Array.IndexOf(mintMarketSegments(lintMarket), lintSegment) >= 0 AndAlso IsValidMarket(CStr(lintMarket)) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Names of the valid exchanges: all of them for a Boolean argument, or those valid for
        ''' the market whose id is given.
        ''' </summary>
        Public Function GetValidExchanges(ByVal pobjMarketOrAll As Object) As String()
            Dim lobjList As New ArrayList
            Dim lintMarket As Integer = 0
            ' A Boolean, True or False, means no market filter. Any other value is parsed as text,
            ' and text that fails to parse leaves 0, which also means no filter.
            If Not TypeOf pobjMarketOrAll Is Boolean Then Integer.TryParse(CStr(pobjMarketOrAll), lintMarket)
            For lintExchange As Integer = 1 To mstrExchanges.Length - 1
                ' An out-of-range market id also falls back to listing every exchange that has any
                ' allowed market.
                If lintMarket > 0 AndAlso lintMarket < mstrMarkets.Length Then
                    If mintValidMarketIDs(lintExchange, lintMarket) <> 0 Then lobjList.Add(mstrExchanges(lintExchange))
                ElseIf IsValidExchange(CStr(lintExchange)) Then
                    lobjList.Add(mstrExchanges(lintExchange))
                End If
            Next
            ' Names come out in exchange-id order.
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

        ''' <summary>
        ''' Market names in id order that at least one exchange may trade.
        ''' </summary>
        Public Function GetValidMarkets(ByVal pblnAll As Boolean) As String()
            Dim lobjList As New ArrayList
            For lintMarket As Integer = 1 To mstrMarkets.Length - 1
                If IsValidMarket(CStr(lintMarket)) Then lobjList.Add(mstrMarkets(lintMarket))
            Next
            Return CType(lobjList.ToArray(GetType(String)), String())
        End Function

        ''' <summary>
        ''' "" when exchange, segment and market go together, else the message to show. One left at
        ''' ALL or blank restricts nothing (the MTM editor hides them and saves them blank).
        ''' </summary>
        Public Function ValidEMSCombination(ByVal pstrExchange As String, ByVal pstrSegment As String, ByVal pstrMarket As String) As String
            ' Unknown names give -1 and ALL gives 0. Both skip the checks below, because only
            ' positive ids are tested.
            Dim lintExchange As Integer = CInt(GetExchangeId(pstrExchange))
            Dim lintMarket As Integer = CInt(GetMarketId(pstrMarket))
            Dim lintSegment As Integer = CInt(GetSegmentId(pstrSegment))
            ' For example, under the constructor's defaults exchange 3 with market 1 finds 0,
            ' since only "3^3" is seeded for it, and returns the market message.
            If lintExchange > 0 AndAlso lintMarket > 0 AndAlso mintValidMarketIDs(lintExchange, lintMarket) = 0 Then Return "Market " & pstrMarket & " is not valid for Exchange " & pstrExchange
            ' The segment is checked against the market's own segment list only; the exchange
            ' plays no part here.
            If lintMarket > 0 AndAlso lintSegment > 0 AndAlso Array.IndexOf(mintMarketSegments(lintMarket), lintSegment) < 0 Then Return "Segment " & pstrSegment & " is not valid for Market " & pstrMarket
            Return ""
        End Function

#End Region

#Region "Combos"

        ''' <summary>
        ''' Keeps the current choice when it survives the refill. The old text is read before Clear
        ''' and then matched with FindStringExact. Otherwise the first item, ALL when pblnAll, is
        ''' selected, and an empty list leaves nothing selected.
        ''' </summary>
        Private Shared Sub FillCombo(ByVal pcboCombo As ComboBox, ByVal pobjItems As IEnumerable, ByVal pblnAll As Boolean)
            If pcboCombo Is Nothing Then Exit Sub
            Dim lstrOld As String = pcboCombo.Text
            pcboCombo.Items.Clear()
            If pblnAll Then pcboCombo.Items.Add(ALL_TEXT)
            ' The String loop variable casts each element, so every item passed in must be a
            ' String.
            For Each lstrItem As String In pobjItems
                pcboCombo.Items.Add(lstrItem)
            Next
            Dim lintOld As Integer = pcboCombo.FindStringExact(lstrOld)
            If lintOld >= 0 Then
                ' Setting SelectedIndex raises the combo's selection-change events, so any
                ' handlers attached to it run during the fill.
                pcboCombo.SelectedIndex = lintOld
            ElseIf pcboCombo.Items.Count > 0 Then
                pcboCombo.SelectedIndex = 0
            End If
        End Sub

        ''' <summary>
        ''' Exchange 0 lists every market that any exchange may trade. A positive exchange lists
        ''' only its own row, and it must lie within the exchange range.
        ''' </summary>
        Private Function ValidMarketNames(ByVal pintExchange As Integer) As ArrayList
            Dim lobjList As New ArrayList
            For lintMarket As Integer = 1 To mstrMarkets.Length - 1
                If pintExchange > 0 Then
                    If mintValidMarketIDs(pintExchange, lintMarket) <> 0 Then lobjList.Add(mstrMarkets(lintMarket))
                ElseIf IsValidMarket(CStr(lintMarket)) Then
                    lobjList.Add(mstrMarkets(lintMarket))
                End If
            Next
            Return lobjList
        End Function

        ''' <summary>
        ''' A known market gives its segments as listed. Otherwise the segments of each market valid
        ''' for the exchange are merged without repeats; under the defaults, exchange 0 gives all
        ''' six in the order 1 to 6.
        ''' </summary>
        Private Function SegmentNames(ByVal pintMarket As Integer, ByVal pintExchange As Integer) As ArrayList
            Dim lobjList As New ArrayList
            If pintMarket > 0 AndAlso pintMarket < mstrMarkets.Length Then
                For Each lintSegment As Integer In mintMarketSegments(pintMarket)
                    lobjList.Add(mstrSegments(lintSegment))
                Next
            Else
                For Each lstrMarket As String In ValidMarketNames(pintExchange)
                    ' Names are turned back into ids through GetMarketId, which works because the
                    ' market names are looked up by exact text.
                    For Each lintSegment As Integer In mintMarketSegments(CInt(GetMarketId(lstrMarket)))
                        If Not lobjList.Contains(mstrSegments(lintSegment)) Then lobjList.Add(mstrSegments(lintSegment))
                    Next
                Next
            End If
            Return lobjList
        End Function

        ''' <summary>Fills the combo with the valid exchanges (ALL first when asked).</summary>
        Public Sub FillExchangeCombo(ByRef pcboExchange As ComboBox, ByVal pblnAll As Boolean)
            ' GetValidExchanges(True) applies no market filter, so this lists every exchange with
            ' at least one allowed market.
            FillCombo(pcboExchange, GetValidExchanges(True), pblnAll)
        End Sub

        Public Sub FillMarketCombo(ByRef pcboMarket As ComboBox, ByVal pblnAll As Boolean)
            ' Exchange 0 gives every market valid for some exchange.
            FillCombo(pcboMarket, ValidMarketNames(0), pblnAll)
        End Sub

        Public Sub FillSegmentCombo(ByRef pcboSegment As ComboBox, ByVal pblnAll As Boolean)
            ' SegmentNames(0, 0) gives the union of segments over all valid markets.
            FillCombo(pcboSegment, SegmentNames(0, 0), pblnAll)
        End Sub

        ''' <summary>
        ''' After the exchange changes: the markets of that exchange, then the segments of the
        ''' market now selected.
        ''' </summary>
        Public Sub OnExchangesChanged(ByRef pcboExchange As ComboBox, ByRef pcboMarket As ComboBox, ByRef pcboSegment As ComboBox, _
                                      ByVal pblnAll As Boolean, Optional ByRef pcboCategory As ComboBox = Nothing)
            If pcboExchange Is Nothing Then Exit Sub
            Dim lintExchange As Integer = CInt(GetExchangeId(pcboExchange.Text))
            ' Math.Max turns ALL (0) and an unknown name (-1) into 0, which lists every valid
            ' market.
            FillCombo(pcboMarket, ValidMarketNames(Math.Max(lintExchange, 0)), pblnAll)
            ' Segments are refilled from the market now selected, which FillCombo may just have
            ' reset to the first item.
            OnMarketChanged(pcboExchange, pcboMarket, pcboSegment, pblnAll, pcboCategory)
        End Sub

        ''' <summary>After the market changes: the segments of that market.</summary>
        Public Sub OnMarketChanged(ByRef pcboExchange As ComboBox, ByRef pcboMarket As ComboBox, ByRef pcboSegment As ComboBox, _
                                   ByVal pblnAll As Boolean, Optional ByVal pcboCategory As ComboBox = Nothing)
            If pcboSegment Is Nothing Then Exit Sub
            ' A missing exchange or market combo, ALL or unknown text all count as 0, meaning no
            ' restriction.
            Dim lintExchange As Integer = If(pcboExchange Is Nothing, 0, Math.Max(CInt(GetExchangeId(pcboExchange.Text)), 0))
            Dim lintMarket As Integer = If(pcboMarket Is Nothing, 0, Math.Max(CInt(GetMarketId(pcboMarket.Text)), 0))
            ' With a market chosen, only that market's segments are listed. With market 0, the
            ' segments of every market valid for the chosen exchange are listed.
            FillCombo(pcboSegment, SegmentNames(lintMarket, lintExchange), pblnAll)
        End Sub

        ''' <summary>
        ''' After the category changes: commodity exchanges for the commodities category, the
        ''' others for securities, then markets and segments as for an exchange change.
        ''' </summary>
        Public Sub OnCategoryChanged(ByRef pcboCategory As ComboBox, ByRef pcboExchange As ComboBox, ByRef pcboMarket As ComboBox, _
                                     ByRef pcboSegment As ComboBox)
            If pcboCategory Is Nothing OrElse pcboExchange Is Nothing Then Exit Sub
            ' The category is trimmed and upper-cased, so "comm" and " Commodities " are treated
            ' alike.
            Dim lstrCategory As String = pcboCategory.Text.Trim.ToUpper
            Dim lobjExchanges As New ArrayList
            For Each lstrExchange As String In GetValidExchanges(True)
                Dim lblnCommodityOnly As Boolean = True
                Dim lintExchange As Integer = CInt(GetExchangeId(lstrExchange))
                ' An exchange is commodity-only when none of markets 1, 2 or 4 is allowed for it.
                ' Under the defaults exchange 3 (only "3^3") is commodity-only, while exchange 5
                ' ("5^3", "5^4") is not.
                If mintValidMarketIDs(lintExchange, 1) <> 0 OrElse mintValidMarketIDs(lintExchange, 2) <> 0 OrElse mintValidMarketIDs(lintExchange, 4) <> 0 Then
                    lblnCommodityOnly = False
                End If
                ' Comparing the two Booleans picks the matching group in one test: a category
                ' starting with COMM needs True, and any other non-blank category needs False.
                ' Blank or ALL keeps every exchange.
                If lstrCategory.Length = 0 OrElse lstrCategory = ALL_TEXT OrElse lstrCategory.StartsWith("COMM") = lblnCommodityOnly Then
                    lobjExchanges.Add(lstrExchange)
                End If
            Next
            ' ALL is added here, and True is passed on so the market and segment combos get it
            ' too.
            FillCombo(pcboExchange, lobjExchanges, True)
            OnExchangesChanged(pcboExchange, pcboMarket, pcboSegment, True, pcboCategory)
        End Sub

        Public Sub SetExchangeId(ByVal pcboExchange As ComboBox, ByVal pstrExchangeId As String)
            ' An id with no name gives "", which SelectText then writes as the combo's Text when
            ' no item matches.
            SelectText(pcboExchange, GetExchangeString(pstrExchangeId))
        End Sub

        Public Sub SetMarketId(ByVal pcboMarket As ComboBox, ByVal pstrMarketId As String)
            ' Same lookup as SetExchangeId, on the market names.
            SelectText(pcboMarket, GetMarketString(pstrMarketId))
        End Sub

        Public Sub SetSegmentId(ByVal pcboSegment As ComboBox, ByVal pstrSegmentId As String)
            SelectText(pcboSegment, GetSegmentString(pstrSegmentId))
        End Sub

        Private Shared Sub SelectText(ByVal pcboCombo As ComboBox, ByVal pstrText As String)
            If pcboCombo Is Nothing Then Exit Sub
            ' FindStringExact matches the whole item text and ignores case.
            Dim lintIndex As Integer = pcboCombo.FindStringExact(pstrText)
            If lintIndex >= 0 Then
                pcboCombo.SelectedIndex = lintIndex
            Else
                ' When no item matches, Text is set instead, so an editable combo still shows the
                ' value.
                pcboCombo.Text = pstrText
            End If
        End Sub

        ''' <summary>
        ''' Option types for the instrument: CE and PE for options, XX for futures (none for the
        ''' cash market), with a blank first when asked and the first one selected when asked.
        ''' </summary>
        Public Sub FillOptionTypesBasedOnExchange(ByVal pcboOptionType As ComboBox, ByVal pstrExchangeId As String, ByVal pstrInstrumentName As String, _
                                                  ByVal pblnAddBlank As Boolean, ByVal pblnSelectFirst As Boolean)
            If pcboOptionType Is Nothing Then Exit Sub
            ' The list is rebuilt from scratch on each call. The exchange id is not consulted for
            ' the choice of types.
            pcboOptionType.Items.Clear()
            If pblnAddBlank Then pcboOptionType.Items.Add("")
            Dim lstrInstrument As String = If(pstrInstrumentName, "").Trim.ToUpper
            ' A blank instrument adds CE, PE and XX. For example, "OPTXYZ" adds CE and PE,
            ' "FUTXYZ" adds XX, and a name starting with neither adds nothing beyond the optional
            ' blank.
            If lstrInstrument.StartsWith("OPT") OrElse lstrInstrument.Length = 0 Then
                pcboOptionType.Items.Add("CE")
                pcboOptionType.Items.Add("PE")
            End If
            If lstrInstrument.StartsWith("FUT") OrElse lstrInstrument.Length = 0 Then
                pcboOptionType.Items.Add("XX")
            End If
            ' With a blank added first, selecting the first item picks the blank.
            If pblnSelectFirst AndAlso pcboOptionType.Items.Count > 0 Then pcboOptionType.SelectedIndex = 0
        End Sub

#End Region

    End Class

End Class
