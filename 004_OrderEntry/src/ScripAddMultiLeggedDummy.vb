Imports Utilities

''' <summary>
''' The legs of the "Add Scrip" popup (frmScripAdd), one ScriptAddControl per leg of the market
''' watch. Enter validates every leg (validateNReturn: InvalidSelection or ValidationFinished);
''' the market watch then calls SetData, which adds the row: on the server through
''' /AddArbitrageMarketWatchTokens (the same names as the market watch's own add,
''' frmMultiLegMW.AddScrips), or for a local market watch through GetInfoOnRowAdd; the row goes back with
''' AddRow, a refusal with ErrorOccured.
''' </summary>
Public Class ScripAddMultiLeggedDummy
    Inherits GUI.cmpUserControl

    ''' <summary>
    ''' Raised by validateNReturn once every leg names a scrip; only then does mobjScripts hold the
    ''' set that SetData and the GetToken, GetExchange, GetMarket and GetSymbol getters read.
    ''' </summary>
    Public Event ValidationFinished()
    ''' <summary>
    ''' Carries the server reply on success, or for a local market watch the text a GetInfoOnRowAdd
    ''' handler wrote back.
    ''' </summary>
    Public Event AddRow(ByVal pstrMessage As String)
    Public Event ErrorOccured(ByVal pstrError As String)
    Public Event InvalidSelection(ByVal pstrError As String)
    ''' <summary>
    ''' ByRef so a handler can fill in the row text, which SetData passes unchanged to AddRow.
    ''' </summary>
    Public Event GetInfoOnRowAdd(ByRef pstrReturnInfo As String)

    ''' <summary>
    ''' AddLegs builds this many ScriptAddControls, with LegID 0 to NumberOfLegs - 1.
    ''' </summary>
    Private mintNumberOfLegs As Short = 1
    ''' <summary>
    ''' Exchange ids indexed by leg; a leg past the end of the list, or with an id that maps to no
    ''' exchange string, may choose among all valid exchanges.
    ''' </summary>
    Private mobjExchanges As New ArrayList
    Private mobjMarkets As New ArrayList
    Private mobjLegNames As New ArrayList
    Private mintMarketWatchId As Integer
    Private mobjBusinessLogic As BusinessLogic
    Private mintRowNo As Integer
    ''' <summary>
    ''' Scrips from the last successful validation, indexed by leg; empty until validateNReturn
    ''' succeeds, and emptied again by AddLegs and by ClearControls(True).
    ''' </summary>
    Private mobjScripts() As IScript = New IScript() {}

    Public Property NumberOfLegs() As Short
        Get
            Return mintNumberOfLegs
        End Get
        Set(ByVal value As Short)
            mintNumberOfLegs = value
        End Set
    End Property

    Public Property Exchanges() As ArrayList
        Get
            Return mobjExchanges
        End Get
        Set(ByVal value As ArrayList)
            ' Nothing becomes an empty list, so AddLegs can read Count without a null check.
            mobjExchanges = If(value, New ArrayList)
        End Set
    End Property

    Public Property Markets() As ArrayList
        Get
            Return mobjMarkets
        End Get
        Set(ByVal value As ArrayList)
            mobjMarkets = If(value, New ArrayList)
        End Set
    End Property

    Public Property LegNames() As ArrayList
        Get
            Return mobjLegNames
        End Get
        Set(ByVal value As ArrayList)
            mobjLegNames = If(value, New ArrayList)
        End Set
    End Property

    Public Property MarketWatchId() As Integer
        Get
            Return mintMarketWatchId
        End Get
        Set(ByVal value As Integer)
            mintMarketWatchId = value
        End Set
    End Property

    Public Property BussinessLogic() As BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal value As BusinessLogic)
            mobjBusinessLogic = value
        End Set
    End Property

    ''' <summary>row of the market watch the scrips go to</summary>
    Public Property RowNo() As Integer
        Get
            Return mintRowNo
        End Get
        Set(ByVal value As Integer)
            mintRowNo = value
        End Set
    End Property

    ''' <summary>one ScriptAddControl per leg, with the leg's exchange, market and name</summary>
    Public Sub AddLegs()
        ' Removes the previous legs, so calling AddLegs again does not stack a second set of
        ' controls.
        Me.Controls.Clear()
        ' Legs are added from the highest LegID down, so Controls holds them in reverse leg order;
        ' Legs() sorts them back by LegID.
        For lintLeg As Integer = mintNumberOfLegs - 1 To 0 Step -1
            Dim lctlLeg As New ScriptAddControl
            lctlLeg.LegID = lintLeg
            lctlLeg.Dock = DockStyle.Top
            Dim lobjExchanges As New ArrayList
            ' The legs' exchanges and markets are ids (the watch's FIELD4); none given: any exchange, equity.
            If lintLeg < mobjExchanges.Count AndAlso gobjUtilityEMS.GetExchangeString(CStr(mobjExchanges(lintLeg))).Length > 0 Then
                ' For example, if Exchanges(1) maps to an exchange string, leg 1 offers only that
                ' one exchange.
                lobjExchanges.Add(gobjUtilityEMS.GetExchangeString(CStr(mobjExchanges(lintLeg))))
            Else
                lobjExchanges.AddRange(gobjUtilityEMS.GetValidExchanges(False))
            End If
            lctlLeg.SetExchanges(lobjExchanges)
            ' Markets follow the same rule; a missing or unmapped id leaves the leg on equity,
            ' which shows symbol and series entry instead of the contract selector.
            If lintLeg < mobjMarkets.Count AndAlso gobjUtilityEMS.GetMarketString(CStr(mobjMarkets(lintLeg))).Length > 0 Then lctlLeg.Market = gobjUtilityEMS.GetMarketString(CStr(mobjMarkets(lintLeg))) Else lctlLeg.Market = General.MKT_EQUITY
            ' Legs past the end of LegNames keep an empty label.
            If lintLeg < mobjLegNames.Count Then lctlLeg.LegName = CStr(mobjLegNames(lintLeg))
            Me.Controls.Add(lctlLeg)
        Next
        ' Scrips validated for the old legs no longer match, so a new validateNReturn is needed
        ' before SetData.
        mobjScripts = New IScript() {}
    End Sub

    ''' <summary>
    ''' Clears each leg's entry; without pblnAll the validated scrips are kept and SetData can still
    ''' use them.
    ''' </summary>
    Public Sub ClearControls(ByVal pblnAll As Boolean)
        For Each lctlLeg As Control In Me.Controls
            If TypeOf lctlLeg Is ScriptAddControl Then CType(lctlLeg, ScriptAddControl).ClearControls()
        Next
        If pblnAll Then mobjScripts = New IScript() {}
    End Sub

    ''' <summary>the legs in leg order (0 first)</summary>
    Private Function Legs() As ScriptAddControl()
        Dim lobjLegs As New List(Of ScriptAddControl)
        For Each lctlLeg As Control In Me.Controls
            If TypeOf lctlLeg Is ScriptAddControl Then lobjLegs.Add(CType(lctlLeg, ScriptAddControl))
        Next
        ' Restores index = LegID. With three legs, Controls holds 2, 1, 0 and the result is 0, 1,
        ' 2.
        lobjLegs.Sort(Function(a, b) a.LegID.CompareTo(b.LegID))
        Return lobjLegs.ToArray
    End Function

    ''' <summary>every leg must name a scrip: InvalidSelection with the first reason, else ValidationFinished</summary>
    Public Sub validateNReturn()
        Dim lobjLegs() As ScriptAddControl = Legs()
        ' Sized to the current legs; with no legs the loop does not run and ValidationFinished is
        ' raised with an empty set.
        Dim lobjScripts(lobjLegs.Length - 1) As IScript
        For lintLeg As Integer = 0 To lobjLegs.Length - 1
            Dim lstrError As String = ""
            lobjScripts(lintLeg) = lobjLegs(lintLeg).GetScript(lstrError)
            ' Stops at the first failing leg and leaves mobjScripts untouched, so a partial set
            ' never replaces the last full one. The message counts legs from 1: LegID 1 with a
            ' blank symbol gives "Leg 2: Please enter Symbol".
            If lobjScripts(lintLeg) Is Nothing Then
                RaiseEvent InvalidSelection("Leg " & (lintLeg + 1) & ": " & lstrError)
                Exit Sub
            End If
        Next
        ' Only a complete set, one scrip per leg, is stored.
        mobjScripts = lobjScripts
        RaiseEvent ValidationFinished()
    End Sub

    ''' <summary>
    ''' The getters need a successful validateNReturn and pintLeg from 0 to the leg count minus one;
    ''' otherwise the array index fails.
    ''' </summary>
    Public Function GetToken(ByVal pintLeg As Integer) As String
        Return CStr(mobjScripts(pintLeg).Id)
    End Function

    Public Function GetExchange(ByVal pintLeg As Integer) As String
        ' Turns the scrip's numeric exchange id back into the exchange string that is displayed.
        Return gobjUtilityEMS.GetExchangeString(CStr(mobjScripts(pintLeg).ExchangeId))
    End Function

    Public Function GetMarket(ByVal pintLeg As Integer) As String
        Return gobjUtilityEMS.GetMarketString(CStr(mobjScripts(pintLeg).MarketId))
    End Function

    Public Function GetSymbol(ByVal pintLeg As Integer) As String
        Return mobjScripts(pintLeg).Symbol
    End Function

    ''' <summary>adds the validated scrips as row RowNo of the market watch (see the class summary)</summary>
    Public Sub SetData()
        Dim lstrResult As String = ""
        ' A local market watch makes no server call: the GetInfoOnRowAdd handler supplies the row
        ' text, and ErrorOccured is never raised on this path.
        If gblnMarketWatchLocal Then
            RaiseEvent GetInfoOnRowAdd(lstrResult)
            RaiseEvent AddRow(lstrResult)
            Exit Sub
        End If

        Dim lobjNames As New ArrayList
        Dim lobjValues As New ArrayList
        ' The request is two parallel lists, each name matched with the value at the same
        ' position; the first pair gives the number of legs.
        lobjNames.Add("rowcount")
        lobjValues.Add(mobjScripts.Length.ToString)
        For lintLeg As Integer = 0 To mobjScripts.Length - 1
            Dim lobjScript As IScript = mobjScripts(lintLeg)
            ' Each leg adds twelve names suffixed with its index (MWTToken0, MWTToken1 ...). The
            ' values below must come in the same order: five common values, five that depend on
            ' the scrip type, then row and leg.
            lobjNames.AddRange(New String() {"MWTMWID" & lintLeg, "MWTSegmentId" & lintLeg, "MWTEXID" & lintLeg, "MWTToken" & lintLeg, "SCSymbol" & lintLeg, "SCSeries" & lintLeg, _
                                              "NCNInstrumentName" & lintLeg, "NCNExpiryDate" & lintLeg, "NCNStrikePrice" & lintLeg, "NCNOptionType" & lintLeg, "MWTRowNo" & lintLeg, "MWTLegId" & lintLeg})
            ' The market id is sent under the segment name.
            lobjValues.AddRange(New String() {mintMarketWatchId.ToString, lobjScript.MarketId.ToString, lobjScript.ExchangeId.ToString, lobjScript.Id.ToString, lobjScript.Symbol})
            ' A Security sends its series and blanks for the four contract fields; any other scrip
            ' is cast to Contract and sends a blank series, then instrument, expiry, strike and
            ' option type.
            If TypeOf lobjScript Is Security Then
                lobjValues.AddRange(New String() {CType(lobjScript, Security).Series, "", "", "", ""})
            Else
                Dim lobjContract As Contract = CType(lobjScript, Contract)
                ' The strike passes through GetActualStrikePrice before it is sent.
                lobjValues.AddRange(New String() {"", lobjContract.InstrumentName, lobjContract.ExpiryDate.ToString, UtilitiesHelper.UtilityScript.GetActualStrikePrice(lobjContract.StrikePrice.ToString), lobjContract.OptionType})
            End If
            lobjValues.AddRange(New String() {mintRowNo.ToString, lintLeg.ToString})
        Next
        lobjNames.Add("") : lobjValues.Add("")
        lobjNames.Add("") : lobjValues.Add("")

        ' A reply whose field (0,0) equals SUCCESS_FLAG means the row was added; otherwise field
        ' (0,1) is passed on as the error text.
        lstrResult = GetDataFromServer("/AddArbitrageMarketWatchTokens", CType(lobjNames.ToArray(GetType(String)), String()), CType(lobjValues.ToArray(GetType(String)), String()), False, Nothing, False, "")
        Dim lobjReply As New RecordSplitter.RecordHelper(lstrResult)
        If lobjReply.getField(0, 0) = General.SUCCESS_FLAG Then
            RaiseEvent AddRow(lstrResult)
        Else
            RaiseEvent ErrorOccured(lobjReply.getField(0, 1))
        End If
    End Sub

End Class
