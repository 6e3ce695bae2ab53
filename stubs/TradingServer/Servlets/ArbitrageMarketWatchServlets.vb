' Stand-in trading server: defining market watches and their columns (frmMaintainArbritrageMarketWatch,
' frmMultiLegMW "Save Screen Settings") and the users' formulas (MultiLegMW.frmFormulaBuilder), kept
' with the watches in data/marketwatches.txt and in data/formulas.txt.
''' <summary>
''' PreAddArbitrageMarketWatch: "0|msg|n", the n fields a leg may show (FieldId|Name|DisplayName|
''' Removable|Default), then "0|0|m" and the user's m formulas (Id|Name|Formula|NoOfLegs).
''' PreEditArbitrageMarketWatch: status, the watch's header, "0|0|s" and its s columns
''' (ID|ROWSTATE|LegId|Position|FieldId|DisplayName|Removable|FMId|Name|Formula|NoOfLegs), then
''' the fields and formulas as for an add. Add/EditArbitrageMarketWatch keep the posted name, legs
''' and columns (MWF...&lt;i&gt;; a column posted with MWFID only is one of the watch's columns, moved
''' or resized) and answer status, header, "0|0|c" and the columns as the watch list gives them.
''' AddFormula keeps a formula for the posted back-office id.
''' </summary>
Public NotInheritable Class ArbitrageMarketWatchServlets
    Private Const NOT_LOGGED_IN As String = "1|Session expired. Please login again|0"
    Private Const FORMULA_FILE As String = "formulas.txt"
    Private Const FORMULA_WIDTH As Integer = 80
    ''' <summary>Fields ticked for a new watch's legs.</summary>
    Private Shared ReadOnly mstrDefaultFields() As String = {"Symbol", "Series", "LTP", "Net Change", "Buy Qty", "Buy Price", "Sell Price", "Sell Qty"}
    ''' <summary>The formulas of a store: Id|BackOfficeId|Name|Formula|NoOfLegs, read on first use.</summary>
    Private Shared ReadOnly mobjFormulas As New Runtime.CompilerServices.ConditionalWeakTable(Of DataStore, List(Of String()))

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_PRE_ADD_ARBITRAGE_MARKET_WATCH", "PreAddArbitrageMarketWatch"), AddressOf PreAdd)
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_PRE_EDIT_ARBITRAGE_MARKET_WATCH", "PreEditArbitrageMarketWatch"), AddressOf PreEdit)
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_ADD_ARBITRAGE_MARKET_WATCH", "AddArbitrageMarketWatch"), Function(r) Save(r, True))
        pobjRegistry.Register(ServerNames.Get("MarketwatchConstants", "URL_EDIT_ARBITRAGE_MARKET_WATCH", "EditArbitrageMarketWatch"), Function(r) Save(r, False))
        pobjRegistry.Register(ServerNames.Get("UserConstants", "URL_ADD_Formula", "AddFormula"), AddressOf AddFormula)
    End Sub

#Region "Formulas"
    Private Shared Function Formulas(ByVal pobjStore As DataStore) As List(Of String())
        Return mobjFormulas.GetValue(pobjStore, Function(s) s.ReadData(FORMULA_FILE).Select(Function(l) l.Split("|"c)).ToList())
    End Function

    ''' <summary>The formulas of the session user's back-office id.</summary>
    Private Shared Function UserFormulas(ByVal r As ServletRequest, ByVal pobjSession As TraderSession) As List(Of String())
        Return Formulas(r.Store).Where(Function(f) String.Equals(f(1), pobjSession.User("BackOfficeId"), StringComparison.OrdinalIgnoreCase)).ToList()
    End Function

    Private Shared Function FindFormula(ByVal r As ServletRequest, ByVal pintId As Integer) As String()
        Return Formulas(r.Store).FirstOrDefault(Function(f) f(0) = CStr(pintId))
    End Function

    ''' <summary>FMName, FMFormula (URL-encoded once more by the builder), FMNoOfLegs for userbackofficeid.</summary>
    Private Shared Function AddFormula(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrBackOfficeId As String = If(r("userbackofficeid").Trim() = "", lobjSession.User("BackOfficeId"), r("userbackofficeid").Trim())
        Dim lstrName As String = ListLayout.Clean(r(ServerNames.Get("Formula", "f_Name", "FMName"))).Trim()
        Dim lstrFormula As String = Net.WebUtility.UrlDecode(r(ServerNames.Get("Formula", "f_FormuLa", "FMFormula"))).Trim()
        If lstrName = "" OrElse lstrFormula = "" Then Return "1|Formula name and formula are required|0"
        SyncLock r.Store.SyncRoot
            Dim lobjFormulas As List(Of String()) = Formulas(r.Store)
            If lobjFormulas.Any(Function(f) String.Equals(f(1), lstrBackOfficeId, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(f(2), lstrName, StringComparison.OrdinalIgnoreCase)) Then Return "1|Formula " & lstrName & " already exists|0"
            lobjFormulas.Add(New String() {CStr(lobjFormulas.Select(Function(f) CInt(f(0))).DefaultIfEmpty(0).Max() + 1), lstrBackOfficeId, lstrName, lstrFormula, r(ServerNames.Get("Formula", "f_NoofleGs", "FMNoOfLegs")).Trim()})
            Dim lobjLines As New List(Of String) From {"# Id|BackOfficeId|Name|Formula|NoOfLegs"}
            lobjLines.AddRange(lobjFormulas.Select(Function(f) String.Join("|", f)))
            File.WriteAllLines(Path.Combine(r.Store.DataFolder, FORMULA_FILE), lobjLines)
        End SyncLock
        Return "0|Formula Successfully Saved|"
    End Function
#End Region

#Region "Records"
    ''' <summary>FIELD4 as given, or a blank exchange/market per leg (the leg takes any scrip).</summary>
    Private Shared Function Legs(ByVal pobjWatch As MarketWatchDef, ByVal pintLegs As Integer) As String
        Return If(pobjWatch.Field4 <> "", pobjWatch.Field4, String.Join(",", Enumerable.Range(1, pintLegs).Select(Function(i) If(pintLegs = 1, "", "Leg" & i) & "^^")))
    End Function

    ''' <summary>The watch's 19-field header.</summary>
    Friend Shared Function Header(ByVal pobjWatch As MarketWatchDef, ByVal pintLegs As Integer) As String
        Return String.Join("|", New String() {CStr(pobjWatch.Id), CStr(pobjWatch.UserId), pobjWatch.Name, "0", "0", CStr(pobjWatch.UserId), "", "", "", "", "", "", Legs(pobjWatch, pintLegs), "1", "0", "N", CStr(pintLegs), "0", "-1"})
    End Function

    ''' <summary>The saved columns, or every field of every leg.</summary>
    Private Shared Function Columns(ByVal pobjWatch As MarketWatchDef, ByVal pintLegs As Integer) As List(Of MarketWatchColumnDef)
        If pobjWatch.Columns.Count > 0 Then Return pobjWatch.Columns
        Return Enumerable.Range(0, pintLegs).SelectMany(Function(l) Enumerable.Range(1, MarketWatchServlets.mobjColumns.Length).Select(Function(f) New MarketWatchColumnDef With {.FieldId = f, .LegId = l})).ToList()
    End Function

    ''' <summary>
    ''' The column records MWColumn reads (ID|Name|LegID|Position|PositionInMessage|Width|Type|
    ''' SortSequence|SortDirection|FormulaID|Formula|RowState). With named legs a column is named
    ''' "leg.field" (frmMultiLegMW finds the leg's symbol column by it), a formula "Formula.name".
    ''' </summary>
    Friend Shared Function ColumnRecords(ByVal r As ServletRequest, ByVal pobjWatch As MarketWatchDef, ByVal pintLegs As Integer) As List(Of String)
        Dim lobjRecords As New List(Of String)
        Dim lstrLegNames() As String = Legs(pobjWatch, pintLegs).Split(","c).Select(Function(l) l.Split("^"c)(0).Trim()).ToArray()
        For Each lobjColumn As MarketWatchColumnDef In Columns(pobjWatch, pintLegs)
            Dim lstrSort() As String = {CStr(lobjColumn.SortSequence), CStr(lobjColumn.SortOrder)}
            If lobjColumn.FormulaId > 0 Then
                Dim lstrFormula() As String = FindFormula(r, lobjColumn.FormulaId)
                If lstrFormula Is Nothing Then Continue For
                lobjRecords.Add(String.Join("|", New String() {CStr(lobjColumn.Id), If(lstrLegNames(0) = "", "", "Formula.") & lstrFormula(2), "0", CStr(lobjRecords.Count), "-1", CStr(If(lobjColumn.Width > 0, lobjColumn.Width, FORMULA_WIDTH)), "N", lstrSort(0), lstrSort(1), CStr(lobjColumn.FormulaId), lstrFormula(3), "1"}))
            ElseIf lobjColumn.FieldId >= 1 AndAlso lobjColumn.FieldId <= MarketWatchServlets.mobjColumns.Length Then
                Dim c() As String = MarketWatchServlets.mobjColumns(lobjColumn.FieldId - 1)
                lobjRecords.Add(String.Join("|", New String() {CStr(lobjColumn.Id), If(lobjColumn.LegId < lstrLegNames.Length AndAlso lstrLegNames(lobjColumn.LegId) <> "", lstrLegNames(lobjColumn.LegId) & "." & c(0), c(0)), CStr(lobjColumn.LegId), CStr(lobjRecords.Count), c(1), If(lobjColumn.Width > 0, CStr(lobjColumn.Width), c(2)), c(3), lstrSort(0), lstrSort(1), "0", "", "1"}))
            End If
        Next
        Return lobjRecords
    End Function

    ''' <summary>The fields a leg may show and the user's formulas.</summary>
    Private Shared Sub AddChoices(ByVal r As ServletRequest, ByVal pobjSession As TraderSession, ByVal pobjRecords As List(Of String))
        For i As Integer = 0 To MarketWatchServlets.mobjColumns.Length - 1
            Dim lstrName As String = MarketWatchServlets.mobjColumns(i)(0)
            pobjRecords.Add(String.Join("|", New String() {CStr(i + 1), lstrName, lstrName, If(i = 0, "0", "1"), If(mstrDefaultFields.Contains(lstrName), "1", "0")}))
        Next
        Dim lobjFormulas As List(Of String()) = UserFormulas(r, pobjSession)
        pobjRecords.Add("0|0|" & lobjFormulas.Count)
        pobjRecords.AddRange(lobjFormulas.Select(Function(f) String.Join("|", New String() {f(0), f(2), f(3), f(4)})))
    End Sub
#End Region

#Region "Servlets"
    Private Shared Function PreAdd(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjRecords As New List(Of String) From {"0||" & MarketWatchServlets.mobjColumns.Length}
        AddChoices(r, lobjSession, lobjRecords)
        Return String.Join("~", lobjRecords)
    End Function

    Private Shared Function PreEdit(ByVal r As ServletRequest) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lobjWatch As MarketWatchDef = MarketWatchServlets.FindWatch(r, lobjSession, r(ServerNames.Get("MarketWatchBean", "f_Id", "MWID")))
        If lobjWatch Is Nothing Then Return "1|Market watch " & r(ServerNames.Get("MarketWatchBean", "f_Id", "MWID")) & " not found|0"
        Dim lintLegs As Integer = MarketWatchServlets.Legs(lobjWatch)
        Dim lobjRecords As New List(Of String) From {"0|", Header(lobjWatch, lintLegs)}
        Dim lobjSaved As New List(Of String)
        For Each f() As String In ColumnRecords(r, lobjWatch, lintLegs).Select(Function(c) c.Split("|"c))
            Dim lblnFormula As Boolean = f(9) <> "0"
            Dim lstrFieldId As String = If(lblnFormula, "0", CStr(CInt(f(0)) - CInt(f(2)) * 100))
            lobjSaved.Add(String.Join("|", New String() {f(0), "1", f(2), f(3), lstrFieldId, f(1), If(lstrFieldId = "1", "0", "1"), f(9), f(1), f(10), If(lblnFormula, FindFormula(r, CInt(f(9)))(4), "0")}))
        Next
        lobjRecords.Add("0|0|" & lobjSaved.Count)
        lobjRecords.AddRange(lobjSaved)
        lobjRecords.Add("0|0|" & MarketWatchServlets.mobjColumns.Length)
        AddChoices(r, lobjSession, lobjRecords)
        Return String.Join("~", lobjRecords)
    End Function

    Private Shared Function PostedInt(ByVal r As ServletRequest, ByVal pstrName As String, ByVal pintDefault As Integer) As Integer
        Dim lintValue As Integer
        If Integer.TryParse(r(pstrName).Trim(), lintValue) Then Return lintValue
        Return pintDefault
    End Function

    ''' <summary>
    ''' A new watch, or the posted watch's name (when posted) and columns: MWFFieldId/MWFLegId/MWFFMID
    ''' name a column, MWFID alone one the watch has; MWFPosition orders them, MWFFIELD3 is the width.
    ''' </summary>
    Private Shared Function Save(ByVal r As ServletRequest, ByVal pblnAdd As Boolean) As String
        Dim lobjSession As TraderSession = r.Session()
        If lobjSession Is Nothing Then Return NOT_LOGGED_IN
        Dim lstrName As String = ListLayout.Clean(r(ServerNames.Get("MarketWatchBean", "f_Name", "MWName"))).Trim()
        Dim lblnDefinition As Boolean = r.Values.ContainsKey(ServerNames.Get("MarketWatchBean", "f_Name", "MWName"))
        If lblnDefinition AndAlso lstrName = "" Then Return "1|Please enter a valid Marketwatch Name|0"
        SyncLock r.Store.SyncRoot
            Dim lobjWatch As MarketWatchDef
            If pblnAdd Then
                lobjWatch = New MarketWatchDef With {.Id = r.Store.MarketWatches.Select(Function(w) w.Id).DefaultIfEmpty(0).Max() + 1, .UserId = lobjSession.User.UserId}
            Else
                lobjWatch = MarketWatchServlets.FindWatch(r, lobjSession, r(ServerNames.Get("MarketWatchBean", "f_Id", "MWID")))
                If lobjWatch Is Nothing Then Return "1|Market watch " & r(ServerNames.Get("MarketWatchBean", "f_Id", "MWID")) & " not found|0"
            End If
            If lblnDefinition AndAlso r.Store.MarketWatches.Any(Function(w) w IsNot lobjWatch AndAlso w.UserId = lobjWatch.UserId AndAlso String.Equals(w.Name, lstrName, StringComparison.OrdinalIgnoreCase)) Then
                Return "1|Market watch " & lstrName & " already exists|0"
            End If
            Dim lintLegs As Integer = If(lblnDefinition, Math.Max(1, PostedInt(r, ServerNames.Get("MarketWatchBean", "f_NoOfLegs", "MWNoOfLegs"), 1)), MarketWatchServlets.Legs(lobjWatch))
            Dim lobjOld As List(Of MarketWatchColumnDef) = Columns(lobjWatch, MarketWatchServlets.Legs(lobjWatch))
            Dim lobjPlaced As New List(Of KeyValuePair(Of Integer, MarketWatchColumnDef))
            Dim lintCount As Integer = PostedInt(r, ServerNames.Get("MarketwatchConstants", "PARAMNUMBEROFMARKETWATCHFIELDS", "numberofmarketwatchfields"), 0)
            For i As Integer = 0 To lintCount - 1
                Dim lobjExisting As MarketWatchColumnDef = lobjOld.FirstOrDefault(Function(c) CStr(c.Id) = r("MWFID" & i).Trim())
                Dim lobjColumn As MarketWatchColumnDef
                If r.Values.ContainsKey("MWFFieldId" & i) Then
                    lobjColumn = New MarketWatchColumnDef With {.FieldId = PostedInt(r, "MWFFieldId" & i, 0), .LegId = PostedInt(r, "MWFLegId" & i, 0), .FormulaId = PostedInt(r, "MWFFMID" & i, 0)}
                    If lobjColumn.FormulaId > 0 Then
                        If FindFormula(r, lobjColumn.FormulaId) Is Nothing Then Return "1|Formula " & lobjColumn.FormulaId & " not found|0"
                        lobjColumn.FieldId = 0
                        lobjColumn.LegId = 0
                    ElseIf lobjColumn.FieldId < 1 OrElse lobjColumn.FieldId > MarketWatchServlets.mobjColumns.Length OrElse lobjColumn.LegId < 0 OrElse lobjColumn.LegId >= lintLegs Then
                        Return "1|Field " & lobjColumn.FieldId & " of leg " & lobjColumn.LegId & " is not known|0"
                    End If
                    If lobjExisting IsNot Nothing AndAlso lobjExisting.Id = lobjColumn.Id Then
                        lobjColumn.Width = lobjExisting.Width
                        lobjColumn.SortOrder = lobjExisting.SortOrder
                        lobjColumn.SortSequence = lobjExisting.SortSequence
                    End If
                ElseIf lobjExisting IsNot Nothing Then
                    lobjColumn = MarketWatchColumnDef.Parse(lobjExisting.ToText())
                Else
                    Return "1|Column " & r("MWFID" & i) & " is not in the market watch|0"
                End If
                lobjColumn.Width = PostedInt(r, "MWFFIELD3" & i, lobjColumn.Width)
                lobjColumn.SortOrder = PostedInt(r, "MWFSortOrder" & i, lobjColumn.SortOrder)
                lobjColumn.SortSequence = PostedInt(r, "MWFSortSequence" & i, lobjColumn.SortSequence)
                lobjPlaced.Add(New KeyValuePair(Of Integer, MarketWatchColumnDef)(PostedInt(r, "MWFPosition" & i, i), lobjColumn))
            Next
            If lobjPlaced.Count = 0 Then Return "1|Please select the fields of the market watch|0"
            If lblnDefinition Then
                lobjWatch.Name = lstrName
                lobjWatch.NoOfLegs = lintLegs
                lobjWatch.Field4 = ListLayout.Clean(r(ServerNames.Get("MarketWatchBean", "f_Field4", "MWFIELD4"))).Trim()
            End If
            lobjWatch.Columns = lobjPlaced.OrderBy(Function(p) p.Key).Select(Function(p) p.Value).ToList()
            If pblnAdd Then r.Store.MarketWatches.Add(lobjWatch)
            MarketWatchServlets.Save(r)
            Dim lobjColumns As List(Of String) = ColumnRecords(r, lobjWatch, lintLegs)
            Return String.Join("~", New String() {"0|Market Watch Successfully Saved|", Header(lobjWatch, lintLegs), "0|0|" & lobjColumns.Count}.Concat(lobjColumns))
        End SyncLock
    End Function
#End Region
End Class
