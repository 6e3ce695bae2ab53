' Stand-in trading server: the administration servlets of 005 UserConfiguration (user
' configuration, trading rights, rights & limits, contract margins, MTM percentages, user licences).
''' <summary>
''' Each kind of admin record is kept as posted: one record per line of data/admin_&lt;kind&gt;.txt,
''' "name=value" pairs (URL-encoded) separated by tabs. Add/Edit store the posted pairs (a blank
''' or -1 id adds a record with the next id; the row state is checked and raised on edit), PreEdit
''' answers `0|` ~ `1|` ~ names ~ values (General.ROW_COLUMN_NAME = 2, ROW_DATA_START = 3), List
''' answers the list layout (`0||rows|cols|-1` ~ names ~ types ~ widths ~ positions ~ rows) of the
''' records that match the posted filters, Delete removes one record by id.
''' </summary>
Public NotInheritable Class UserConfigurationServlets

    Private Sub New()
    End Sub

    ''' <summary>One kind of admin record and the file it is kept in.</summary>
    Private Class AdminTable
        Public ReadOnly Kind As String
        Public ReadOnly IdField As String
        Public ReadOnly UserIdField As String
        Public ReadOnly RowStateField As String
        ''' <summary>List columns (record field names); Nothing = the id then every field stored.</summary>
        Public ListColumns() As String
        ''' <summary>Fields that together name one setting: a second record with the same values is refused.</summary>
        Public UniqueFields() As String = New String() {}
        ''' <summary>Posted list filter name -> record field name.</summary>
        Public ReadOnly Filters As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Names As New List(Of String)
        Public ReadOnly Records As New List(Of Dictionary(Of String, String))
        Private mblnLoaded As Boolean

        Public Sub New(ByVal pstrKind As String, ByVal pstrIdField As String, ByVal pstrUserIdField As String, ByVal pstrRowStateField As String)
            Kind = pstrKind
            IdField = pstrIdField
            UserIdField = pstrUserIdField
            RowStateField = pstrRowStateField
        End Sub

        Private Function FilePath(ByVal pobjStore As DataStore) As String
            Return Path.Combine(pobjStore.DataFolder, "admin_" & Kind & ".txt")
        End Function

        Public Sub Load(ByVal pobjStore As DataStore)
            If mblnLoaded Then Return
            mblnLoaded = True
            If Not File.Exists(FilePath(pobjStore)) Then Return
            For Each lstrLine As String In File.ReadAllLines(FilePath(pobjStore))
                If lstrLine.Trim().Length = 0 OrElse lstrLine.StartsWith("#") Then Continue For
                Dim lobjRecord As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each lstrPair As String In lstrLine.Split(ControlChars.Tab)
                    Dim lintEq As Integer = lstrPair.IndexOf("="c)
                    If lintEq <= 0 Then Continue For
                    SetValue(lobjRecord, WebUtility.UrlDecode(lstrPair.Substring(0, lintEq)), WebUtility.UrlDecode(lstrPair.Substring(lintEq + 1)))
                Next
                Records.Add(lobjRecord)
            Next
        End Sub

        Public Sub Save(ByVal pobjStore As DataStore)
            Dim lobjLines As New List(Of String)
            lobjLines.Add("# " & Kind & ": one record per line, name=value pairs (URL-encoded) separated by tabs, as posted")
            For Each lobjRecord As Dictionary(Of String, String) In Records
                lobjLines.Add(String.Join(ControlChars.Tab, lobjRecord.Select(Function(p) WebUtility.UrlEncode(p.Key) & "=" & WebUtility.UrlEncode(p.Value))))
            Next
            File.WriteAllLines(FilePath(pobjStore), lobjLines)
        End Sub

        Public Sub SetValue(ByVal pobjRecord As Dictionary(Of String, String), ByVal pstrName As String, ByVal pstrValue As String)
            If Not Names.Contains(pstrName, StringComparer.OrdinalIgnoreCase) Then Names.Add(pstrName)
            pobjRecord(pstrName) = pstrValue
        End Sub

        Public Function Find(ByVal pstrId As String) As Dictionary(Of String, String)
            Return Records.FirstOrDefault(Function(x) Value(x, IdField) = pstrId.Trim())
        End Function

        Public Function NextId() As Long
            Dim llngMax As Long = 0
            For Each lobjRecord As Dictionary(Of String, String) In Records
                Dim llngId As Long
                If Long.TryParse(Value(lobjRecord, IdField), llngId) AndAlso llngId > llngMax Then llngMax = llngId
            Next
            Return llngMax + 1
        End Function
    End Class

    ''' <summary>The permission boxes of TradingRights by their bit (their Tag), named as the list's columns.</summary>
    Private Shared ReadOnly PERMISSION_BITS() As String = {"BuyAllowed", "SellAllowed", "ModificationAllowed", "CancellationAllowed", "SquareOffAllowed",
        "BuyForOtherAllowed", "SellForOtherAllowed", "ModificationForOtherAllowed", "CancelForOtherAllowed", "SquareOffForOtherAllowed", "ProOrdersAllowed", "BroadcastAllowed"}
    Private Shared ReadOnly mobjTables As New Dictionary(Of String, AdminTable)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly mobjLicences As New AdminTable("userlicences", "USID", "USID", Nothing)

    Private Shared Function N(ByVal pstrClass As String, ByVal pstrMember As String, ByVal pstrDefault As String) As String
        Return ServerNames.Get(pstrClass, pstrMember, pstrDefault)
    End Function

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        Dim lstrAccount As String = N("SearchConstants", "PARAMACCOUNT", "account")
        Dim lstrBackOffice As String = N("UserBean", "f_BackOfficeId", "USBackOfficeId")
        Dim lstrExchange As String = N("SearchConstants", "PARAMEXCHANGE", "exchange")
        Dim lstrMarket As String = N("SearchConstants", "PARAMMARKET", "market")
        Dim lstrSegment As String = N("SearchConstants", "PARAMSEGMENT", "segment")
        Dim lstrSymbol As String = N("SearchConstants", "PARAMSYMBOL", "symbol")
        Dim lstrSeries As String = N("SearchConstants", "PARAMSERIES", "series")
        Dim lstrInstrument As String = N("SearchConstants", "PARAMINSTRUMENTTYPE", "instrumenttype")
        Dim lstrOption As String = N("SearchConstants", "PARAMOPTIONTYPE", "optiontype")
        Dim lstrUser As String = N("SearchConstants", "PARAMUSER", "user")
        Dim lstrProfile As String = N("SearchConstants", "PARAMPROFILENAME", "profile")

        ' User configuration (UserConfigurationDetails / ListUserConfiguration).
        Dim lobjTable As New AdminTable("userconfigurations", N("UserConfigurationBean", "f_Id", "UCId"), N("UserConfigurationBean", "f_UsId", "UCUsId"), "UCROWSTATE")
        lobjTable.ListColumns = New String() {lobjTable.IdField, lstrBackOffice, lobjTable.UserIdField, "profile", "UCServerURL", "UCInteractiveIP", "UCBroadCastIP", "UCBroadcastMode", "UCMaximumMarketWatch", "UCTokensPerMarketWatch"}
        lobjTable.Filters(lstrBackOffice) = lstrBackOffice
        lobjTable.Filters(lstrProfile) = "profile"
        lobjTable.UniqueFields = New String() {lobjTable.UserIdField, N("UserConfigurationBean", "f_PFId", "UCPFId")}
        AddTable(pobjRegistry, lobjTable, N("UserConfigurationBean", "SERVLET_NAME_LIST_USERCONFIGURATION", "ListUserConfiguration"), Nothing,
                 N("UserConfigurationBean", "SERVLET_NAME_EDIT_USERCONFIGURATION", "EditUserConfiguration"),
                 N("UserConfigurationBean", "SERVLET_NAME_PREEDIT_USERCONFIGURATION", "PreEditUserConfiguration"),
                 N("UserConfigurationBean", "SERVLET_NAME_DELETE_USERCONFIGURATION", "DeleteUserConfiguration"))

        ' Trading rights (TradingRights / ListTradingRights).
        lobjTable = New AdminTable("tradingrights", N("TradingRights", "f_Id", "TRGID"), "TRGUSID", "TRGROWSTATE")
        lobjTable.ListColumns = New String() {lobjTable.IdField, lstrBackOffice, "TRGUserLevel", "TRGExchange", "TRGMarket", "TRGSegment", "TRGSymbol", "TRGSeries", "TRGInstrumentName", "TRGExpiryDate", "TRGOptionType", "BuyAllowed", "SellAllowed", "ModificationAllowed", "CancellationAllowed", "SquareOffAllowed", "TRGValidTill"}
        lobjTable.Filters(lstrExchange) = "TRGExchange"
        lobjTable.Filters(lstrMarket) = "TRGMarket"
        lobjTable.Filters(lstrSegment) = "TRGSegment"
        lobjTable.Filters(lstrBackOffice) = lstrBackOffice
        lobjTable.Filters(N("TradingRights", "f_Symbol", "TRGSymbol")) = "TRGSymbol"
        lobjTable.UniqueFields = New String() {"TRGUSID", "TRGPFID", "TRGCategory", "TRGExchange", "TRGMarket", "TRGSegment", "TRGSymbol", "TRGSeries", "TRGInstrumentName", "TRGExpiryDate", "TRGStrikePrice", "TRGOptionType"}
        lobjTable.Filters(lstrInstrument) = "TRGInstrumentName"
        lobjTable.Filters(lstrSeries) = "TRGSeries"
        lobjTable.Filters(lstrOption) = "TRGOptionType"
        lobjTable.Filters(N("TradingRights", "f_PfId", "TRGPFID")) = "TRGPFID"
        lobjTable.Filters(lobjTable.IdField) = lobjTable.IdField
        lobjTable.Filters(N("TradingRights", "f_UserLevel", "TRGUserLevel")) = "TRGUserLevel"
        lobjTable.Filters(N("AccesscontrolConstants", "PARAMTRADINGRIGHTPERMISSIONS", "tradingrightpermissions")) = "*Permissions"
        AddTable(pobjRegistry, lobjTable, N("TradingRights", "SERVLET_NAME_LIST_TRADING_RIGHT", "ListTradingRights"),
                 N("TradingRights", "SERVLET_NAME_ADD_TRADING_RIGHT", "AddTradingRight"),
                 N("TradingRights", "SERVLET_NAME_EDIT_TRADING_RIGHT", "EditTradingRight"),
                 N("TradingRights", "SERVLET_NAME_PRE_EDIT_TRADING_RIGHT", "PreEditTradingRight"),
                 N("TradingRights", "SERVLET_NAME_DELETE_TRADING_RIGHT", "DeleteTradingRight"))

        ' Rights and limits (RightsLimits / ListRightLimits).
        lobjTable = New AdminTable("rightslimits", N("RightLimitBean", "f_Id", "RLID"), "RLUSID", "RLROWSTATE")
        lobjTable.ListColumns = New String() {lobjTable.IdField, lstrBackOffice, "RLUserLevel", "RLCategory", "RLExchange", "RLMarket", "RLSegment", "RLSymbol", "RLSeries", "RLInstrumentName", "RLExpiryDate", "RLMaxOrderQuantity", "RLMaxOrderValue", "RLTurnoverLimit", "RLGrossExposure", "RLNetExposure", "RLValidTill"}
        lobjTable.Filters(lstrExchange) = "RLExchange"
        lobjTable.Filters(lstrMarket) = "RLMarket"
        lobjTable.Filters(lstrSegment) = "RLSegment"
        lobjTable.Filters(lstrSymbol) = "RLSymbol"
        lobjTable.Filters(lstrSeries) = "RLSeries"
        lobjTable.Filters(lstrInstrument) = "RLInstrumentName"
        lobjTable.Filters(lstrOption) = "RLOptionType"
        lobjTable.Filters(lstrUser) = "RLUSID"
        lobjTable.Filters(lstrAccount) = lstrBackOffice
        lobjTable.Filters(N("RightLimitBean", "f_PfId", "RLPFID")) = "RLPFID"
        lobjTable.UniqueFields = New String() {"RLUSID", "RLPFID", "RLCategory", "RLExchange", "RLMarket", "RLSegment", "RLSymbol", "RLSeries", "RLInstrumentName", "RLExpiryDate", "RLStrikePrice", "RLOptionType"}
        lobjTable.Filters(lobjTable.IdField) = lobjTable.IdField
        AddTable(pobjRegistry, lobjTable, "ListRightLimit",
                 N("RightsLimits", "SERVLET_NAME_ADD_RIGHTSLIMITS", "AddRightsLimits"),
                 N("RightsLimits", "SERVLET_NAME_EDIT_RIGHTSLIMITS", "EditRightsLimits"),
                 N("RightsLimits", "SERVLET_NAME_PREEDIT_RIGHTSLIMITS", "PreEditRightsLimits"),
                 N("RightsLimits", "SERVLET_NAME_DELETE_RIGHTSLIMITS", "DeleteRightsLimits"))

        ' Contract margins (ContractMargin / ListContractMargin).
        lobjTable = New AdminTable("contractmargins", N("ContractMarginBean", "f_Id", "CMID"), "CMUSID", "CMROWSTATE")
        lobjTable.ListColumns = New String() {lobjTable.IdField, lstrBackOffice, "CMEXID", "CMMarketId", "CMSegmentId", "CMSymbol", "CMSeries", "CMInstrumentName", "CMExpiryDate", "CMOptionType", "CMStrikePrice", "CMMarginType", "CMValue", "CMSpecialMarginType", "CMSpecialValue", "CMLienMarginType", "CMLienValue", "CMValidTill"}
        lobjTable.Filters(lstrExchange) = "CMEXID"
        lobjTable.Filters(lstrMarket) = "CMMarketId"
        lobjTable.Filters(lstrSegment) = "CMSegmentId"
        lobjTable.Filters(lstrSymbol) = "CMSymbol"
        lobjTable.Filters(lstrSeries) = "CMSeries"
        lobjTable.Filters(lstrInstrument) = "CMInstrumentName"
        lobjTable.Filters(lstrOption) = "CMOptionType"
        lobjTable.Filters(lstrUser) = "CMUSID"
        lobjTable.Filters(lstrAccount) = lstrBackOffice
        lobjTable.Filters(N("ContractMarginBean", "f_PfId", "CMPFID")) = "CMPFID"
        lobjTable.UniqueFields = New String() {"CMUSID", "CMPFID", "CMEXID", "CMMarketId", "CMSegmentId", "CMSymbol", "CMSeries", "CMInstrumentName", "CMExpiryDate", "CMStrikePrice", "CMOptionType"}
        lobjTable.Filters(lobjTable.IdField) = lobjTable.IdField
        AddTable(pobjRegistry, lobjTable, N("ContractMarginBean", "SERVLET_NAME_LIST_CONTRACT_MARGIN", "ListContractMargins"),
                 N("ContractMarginBean", "SERVLET_NAME_ADD_CONTRACT_MARGIN", "AddContractMargin"),
                 N("ContractMarginBean", "SERVLET_NAME_EDIT_CONTRACT_MARGIN", "EditContractMargin"),
                 N("ContractMarginBean", "SERVLET_NAME_PREEDIT_CONTRACT_MARGIN", "PreEditContractMargin"),
                 N("ContractMarginBean", "SERVLET_NAME_DELETE_CONTRACT_MARGIN", "DeleteContractMargin"))

        ' MTM percentages (MarkToMarket / ListMarkToMarket): the list reads the warning
        ' percentages from column 8.
        lobjTable = New AdminTable("mtmpercentages", N("MTMPercentage", "f_MTMPID", "MTMPID"), N("MTMPercentage", "f_MTMPUSId", "MTMPUSID"), N("MTMPercentage", "f_RowState", "MTMPROWSTATE"))
        lobjTable.ListColumns = New String() {lobjTable.IdField, N("MTMPercentage", "f_MTMPLevel", "MTMPLevel"), lstrBackOffice,
            N("MTMPercentage", "f_MTMPExchangeId", "MTMPExchangeId"), N("MTMPercentage", "f_MTMPMarketId", "MTMPMarketId"),
            N("MTMPercentage", "f_MTMPSegmentId", "MTMPSegmentId"), N("MTMPercentage", "f_MTMPCategory", "MTMPCategory"),
            N("MTMPercentage", "f_MTMPCutOffPercent", "MTMPCutOffPercent"), N("MTMPercentage", "f_MTMPWarningPercents", "MTMPWarningPercents"),
            N("MTMPercentage", "f_MTMPOrderType", "MTMPOrderType")}
        lobjTable.Filters(lstrExchange) = lobjTable.ListColumns(3)
        lobjTable.Filters(lstrMarket) = lobjTable.ListColumns(4)
        lobjTable.Filters(lstrSegment) = lobjTable.ListColumns(5)
        lobjTable.Filters(lstrAccount) = lstrBackOffice
        lobjTable.Filters(N("MTMPercentage", "f_MTMPPFID", "MTMPPFID")) = N("MTMPercentage", "f_MTMPPFID", "MTMPPFID")
        lobjTable.UniqueFields = New String() {lobjTable.UserIdField, N("MTMPercentage", "f_MTMPPFID", "MTMPPFID"), lobjTable.ListColumns(3), lobjTable.ListColumns(4), lobjTable.ListColumns(5), lobjTable.ListColumns(6), lobjTable.ListColumns(9)}
        lobjTable.Filters(lobjTable.IdField) = lobjTable.IdField
        AddTable(pobjRegistry, lobjTable, N("MTMPercentage", "SERVLET_VIEW_MTMPERCENTAGE", "ListMTMPercentage"),
                 N("MTMPercentage", "SERVLET_ADD_MTMPERCENTAGE", "AddMTMPercentage"),
                 N("MTMPercentage", "SERVLET_EDIT_MTMPERCENTAGE", "EditMTMPercentage"),
                 N("MTMPercentage", "SERVLET_PRE_EDIT_MTMPERCENTAGE", "PreEditMTMPercentage"),
                 N("MTMPercentage", "SERVLET_DELETE_MTMPERCENTAGE", "DeleteMTMPercentage"))

        ' User licences (UserLicence / ListUserLicences): names are literal in the screens.
        pobjRegistry.Register("ListUserLicences", AddressOf ListUserLicences)
        pobjRegistry.Register("AddUserLicence", AddressOf AddUserLicence)
    End Sub

    Private Shared Sub AddTable(ByVal pobjRegistry As ServletRegistry, ByVal pobjTable As AdminTable, ByVal pstrList As String, ByVal pstrAdd As String,
                                ByVal pstrEdit As String, ByVal pstrPreEdit As String, ByVal pstrDelete As String)
        mobjTables(pobjTable.Kind) = pobjTable
        pobjRegistry.Register(pstrList, Function(r) ListRecords(pobjTable, r))
        If pstrAdd IsNot Nothing Then pobjRegistry.Register(pstrAdd, Function(r) Save(pobjTable, r, True))
        pobjRegistry.Register(pstrEdit, Function(r) Save(pobjTable, r, False))
        pobjRegistry.Register(pstrPreEdit, Function(r) PreEdit(pobjTable, r))
        pobjRegistry.Register(pstrDelete, Function(r) Delete(pobjTable, r))
    End Sub

    Private Shared Function Value(ByVal pobjRecord As Dictionary(Of String, String), ByVal pstrName As String) As String
        Dim lstrValue As String = Nothing
        If pstrName IsNot Nothing AndAlso pobjRecord.TryGetValue(pstrName, lstrValue) AndAlso lstrValue IsNot Nothing Then Return lstrValue.Trim()
        Return ""
    End Function

    Private Shared Function Clean(ByVal pstrValue As String) As String
        Return If(pstrValue, "").Replace("|", " ").Replace("~", " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>The user a record belongs to: its user id field, else a posted back-office or login id.</summary>
    Private Shared Function UserOf(ByVal pobjTable As AdminTable, ByVal pobjRecord As Dictionary(Of String, String), ByVal pobjStore As DataStore) As TraderUser
        Dim llngUserId As Long
        If Long.TryParse(Value(pobjRecord, pobjTable.UserIdField), llngUserId) AndAlso llngUserId > 0 Then Return pobjStore.FindUser(llngUserId)
        Dim lstrBackOffice As String = Value(pobjRecord, N("UserBean", "f_BackOfficeId", "USBackOfficeId"))
        If lstrBackOffice.Length > 0 Then
            Return pobjStore.Users.FirstOrDefault(Function(u) String.Equals(u("BackOfficeId"), lstrBackOffice, StringComparison.OrdinalIgnoreCase))
        End If
        Dim lstrLogin As String = Value(pobjRecord, N("UserBean", "f_LoginId", "USLoginId"))
        If lstrLogin.Length > 0 Then Return pobjStore.FindUser(lstrLogin)
        Return Nothing
    End Function

    ''' <summary>The stored value of a field; back-office and login id come from the record's user.</summary>
    Private Shared Function FieldOf(ByVal pobjTable As AdminTable, ByVal pobjRecord As Dictionary(Of String, String), ByVal pstrName As String, ByVal pobjStore As DataStore) As String
        If String.Equals(pstrName, N("UserBean", "f_BackOfficeId", "USBackOfficeId"), StringComparison.OrdinalIgnoreCase) Then
            Dim lobjUser As TraderUser = UserOf(pobjTable, pobjRecord, pobjStore)
            Return If(lobjUser Is Nothing, Value(pobjRecord, pstrName), lobjUser("BackOfficeId"))
        End If
        If String.Equals(pstrName, N("UserBean", "f_LoginId", "USLoginId"), StringComparison.OrdinalIgnoreCase) Then
            Dim lobjUser As TraderUser = UserOf(pobjTable, pobjRecord, pobjStore)
            Return If(lobjUser Is Nothing, Value(pobjRecord, pstrName), lobjUser.LoginId)
        End If
        ' A trading right keeps its permissions as one bitmask (TradingRights sends 2 ^ Tag of each
        ' ticked box): the list's *Allowed columns and its permission class are read from it.
        Dim lintBit As Integer = Array.IndexOf(PERMISSION_BITS, pstrName)
        If lintBit >= 0 OrElse pstrName = "*Permissions" Then
            Dim llngPermissions As Long
            Long.TryParse(Value(pobjRecord, N("TradingRights", "f_Permissions", "TRGPermissions")), llngPermissions)
            If lintBit >= 0 Then Return If((llngPermissions >> lintBit And 1) = 1, "Y", "N")
            ' Trading right permission class: 1 all blocked, 3 all granted, 2 partly blocked.
            If llngPermissions = 0 Then Return "1"
            If llngPermissions = (1L << PERMISSION_BITS.Length) - 1 Then Return "3"
            Return "2"
        End If
        Return Value(pobjRecord, pstrName)
    End Function

    Private Shared Function Matches(ByVal pobjTable As AdminTable, ByVal pobjRecord As Dictionary(Of String, String), ByVal r As ServletRequest) As Boolean
        For Each lobjFilter As KeyValuePair(Of String, String) In pobjTable.Filters
            Dim lstrWanted As String = r(lobjFilter.Key).Trim()
            If lstrWanted.Length = 0 OrElse lstrWanted = "-1" OrElse lstrWanted = "0" Then Continue For
            If Not String.Equals(FieldOf(pobjTable, pobjRecord, lobjFilter.Value, r.Store), lstrWanted, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        Return True
    End Function

    Private Shared Function ListReply(ByVal pobjColumns As IList(Of String), ByVal pobjRows As List(Of String())) As String
        Dim lobjRecords As New List(Of String)
        lobjRecords.Add("0||" & pobjRows.Count & "|" & pobjColumns.Count & "|-1")
        lobjRecords.Add(String.Join("|", pobjColumns))
        lobjRecords.Add(String.Join("|", pobjColumns.Select(Function(c) "SLAO")))
        lobjRecords.Add(String.Join("|", pobjColumns.Select(Function(c) "100")))
        lobjRecords.Add(String.Join("|", pobjColumns.Select(Function(c, i) CStr(i))))
        lobjRecords.AddRange(pobjRows.Select(Function(x) String.Join("|", x.Select(AddressOf Clean))))
        Return String.Join("~", lobjRecords)
    End Function

    Private Shared Function ListRecords(ByVal pobjTable As AdminTable, ByVal r As ServletRequest) As String
        SyncLock r.Store.SyncRoot
            pobjTable.Load(r.Store)
            Dim lobjColumns As IList(Of String) = pobjTable.ListColumns
            If lobjColumns Is Nothing Then lobjColumns = pobjTable.Names
            Dim lobjRows As New List(Of String())
            For Each lobjRecord As Dictionary(Of String, String) In pobjTable.Records
                If Matches(pobjTable, lobjRecord, r) Then
                    lobjRows.Add(lobjColumns.Select(Function(c) FieldOf(pobjTable, lobjRecord, c, r.Store)).ToArray())
                End If
            Next
            Return ListReply(lobjColumns, lobjRows)
        End SyncLock
    End Function

    ''' <summary>
    ''' Finds the record by the posted id; with no id, by the posted user id (the user
    ''' configuration screen asks for a user's or a profile's configuration).
    ''' </summary>
    Private Shared Function FindPosted(ByVal pobjTable As AdminTable, ByVal r As ServletRequest) As Dictionary(Of String, String)
        Dim lstrId As String = r(pobjTable.IdField).Trim()
        If lstrId.Length > 0 AndAlso lstrId <> "-1" AndAlso lstrId <> "0" Then Return pobjTable.Find(lstrId)
        For Each lstrKey As String In New String() {pobjTable.UserIdField, N("UserConfigurationBean", "f_PFId", "UCPFId")}
            Dim lstrWanted As String = r(lstrKey).Trim()
            If lstrWanted.Length > 0 AndAlso lstrWanted <> "-1" AndAlso lstrWanted <> "0" Then
                Return pobjTable.Records.FirstOrDefault(Function(x) Value(x, lstrKey) = lstrWanted)
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function PreEdit(ByVal pobjTable As AdminTable, ByVal r As ServletRequest) As String
        SyncLock r.Store.SyncRoot
            pobjTable.Load(r.Store)
            Dim lobjRecord As Dictionary(Of String, String) = FindPosted(pobjTable, r)
            If lobjRecord Is Nothing Then Return "1|Record not found|0"
            Dim lobjNames As New List(Of String)(pobjTable.Names)
            For Each lstrDerived As String In New String() {N("UserBean", "f_BackOfficeId", "USBackOfficeId"), N("UserBean", "f_LoginId", "USLoginId")}
                If Not lobjNames.Contains(lstrDerived, StringComparer.OrdinalIgnoreCase) Then lobjNames.Add(lstrDerived)
            Next
            Return "0|~1|~" & String.Join("|", lobjNames) & "~" & String.Join("|", lobjNames.Select(Function(x) Clean(FieldOf(pobjTable, lobjRecord, x, r.Store))))
        End SyncLock
    End Function

    ''' <summary>
    ''' Stores the posted pairs. Add (or Edit with a blank / -1 id) makes a new record with the next
    ''' id and row state 1; Edit needs the record and, when a row state is posted, the same row
    ''' state as stored (another save in between is refused), then raises it by one.
    ''' </summary>
    Private Shared Function Save(ByVal pobjTable As AdminTable, ByVal r As ServletRequest, ByVal pblnAdd As Boolean) As String
        SyncLock r.Store.SyncRoot
            pobjTable.Load(r.Store)
            Dim lstrId As String = r(pobjTable.IdField).Trim()
            Dim lobjStored As Dictionary(Of String, String) = Nothing
            Dim lblnNew As Boolean = pblnAdd OrElse lstrId.Length = 0 OrElse lstrId = "-1" OrElse lstrId = "0"
            If Not lblnNew Then
                lobjStored = pobjTable.Find(lstrId)
                If lobjStored Is Nothing Then Return "1|Record " & lstrId & " does not exist|0"
                Dim lstrPostedState As String = r(pobjTable.RowStateField).Trim()
                If lstrPostedState.Length > 0 AndAlso Value(lobjStored, pobjTable.RowStateField).Length > 0 AndAlso lstrPostedState <> Value(lobjStored, pobjTable.RowStateField) Then
                    Return "1|Record has been changed by another user. Please refresh and try again|0"
                End If
            End If
            ' The posted pairs over the stored record (or a new one).
            Dim lobjRecord As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            If lobjStored IsNot Nothing Then
                For Each lobjPair As KeyValuePair(Of String, String) In lobjStored
                    lobjRecord(lobjPair.Key) = lobjPair.Value
                Next
            End If
            For Each lobjPair As KeyValuePair(Of String, String) In r.Values
                If lobjPair.Key = ServerNames.LoginKeyName OrElse lobjPair.Key = ServerNames.ThickClientName Then Continue For
                pobjTable.SetValue(lobjRecord, lobjPair.Key, lobjPair.Value)
            Next
            ' The user id is kept as an id: a record posted with only a back-office or login id
            ' gets the id of that user.
            If Value(lobjRecord, pobjTable.UserIdField).Length = 0 Then
                Dim lobjUser As TraderUser = UserOf(pobjTable, lobjRecord, r.Store)
                If lobjUser IsNot Nothing Then pobjTable.SetValue(lobjRecord, pobjTable.UserIdField, CStr(lobjUser.UserId))
            End If
            ' One record per setting: the same user/profile and contract fields as another record
            ' are refused with that record's id (the screens then offer to edit it).
            Dim lobjTwin As Dictionary(Of String, String) = pobjTable.Records.FirstOrDefault(
                Function(x) x IsNot lobjStored AndAlso pobjTable.UniqueFields.Length > 0 AndAlso
                            pobjTable.UniqueFields.All(Function(f) String.Equals(Value(x, f), Value(lobjRecord, f), StringComparison.OrdinalIgnoreCase)))
            If lobjTwin IsNot Nothing Then
                Return "1|Record already exists|" & Value(lobjTwin, pobjTable.IdField)
            End If
            If lblnNew Then
                pobjTable.SetValue(lobjRecord, pobjTable.IdField, CStr(pobjTable.NextId()))
                pobjTable.SetValue(lobjRecord, pobjTable.RowStateField, "1")
                pobjTable.Records.Add(lobjRecord)
            Else
                Dim lintState As Integer
                Integer.TryParse(Value(lobjRecord, pobjTable.RowStateField), lintState)
                pobjTable.SetValue(lobjRecord, pobjTable.RowStateField, CStr(lintState + 1))
                pobjTable.Records(pobjTable.Records.IndexOf(lobjStored)) = lobjRecord
            End If
            pobjTable.Save(r.Store)
            Return "0|Record " & If(lblnNew, "added", "updated") & " successfully (Id " & Value(lobjRecord, pobjTable.IdField) & ")|" & Value(lobjRecord, pobjTable.IdField)
        End SyncLock
    End Function

    Private Shared Function Delete(ByVal pobjTable As AdminTable, ByVal r As ServletRequest) As String
        SyncLock r.Store.SyncRoot
            pobjTable.Load(r.Store)
            Dim lobjRecord As Dictionary(Of String, String) = pobjTable.Find(r(pobjTable.IdField))
            If lobjRecord Is Nothing Then Return "1|Record " & r(pobjTable.IdField) & " does not exist|0"
            pobjTable.Records.Remove(lobjRecord)
            pobjTable.Save(r.Store)
            Return "0|Record deleted successfully|0"
        End SyncLock
    End Function

    ''' <summary>
    ''' The licence (exchange/market bitmask) of each user. By "userbackofficeId" (a back-office or
    ''' login id): that user's row. By "UlLicensestatus": every user holding all the bits asked.
    ''' Rows are Id|BackOfficeId|Licence. Record 0 is 6 characters long ("0||" and a three-digit
    ''' count), because ListUserLicences cuts 6 characters off the reply before adding its header.
    ''' </summary>
    Private Shared Function ListUserLicences(ByVal r As ServletRequest) As String
        SyncLock r.Store.SyncRoot
            mobjLicences.Load(r.Store)
            Dim lstrUser As String = r("userbackofficeId").Trim()
            Dim llngWanted As Long = 0
            Long.TryParse(r("UlLicensestatus").Trim(), llngWanted)
            Dim lobjRows As New List(Of String)
            For Each lobjUser As TraderUser In r.Store.Users
                Dim lobjRecord As Dictionary(Of String, String) = mobjLicences.Find(CStr(lobjUser.UserId))
                Dim llngLicence As Long = 0
                If lobjRecord IsNot Nothing Then Long.TryParse(Value(lobjRecord, "UlLicensestatus"), llngLicence)
                If lstrUser.Length > 0 Then
                    If Not String.Equals(lobjUser("BackOfficeId"), lstrUser, StringComparison.OrdinalIgnoreCase) AndAlso
                       Not String.Equals(lobjUser.LoginId, lstrUser, StringComparison.OrdinalIgnoreCase) Then Continue For
                ElseIf (llngLicence And llngWanted) <> llngWanted OrElse llngLicence = 0 Then
                    Continue For
                End If
                lobjRows.Add(lobjUser.UserId & "|" & Clean(lobjUser("BackOfficeId")) & "|" & llngLicence)
            Next
            If lstrUser.Length > 0 AndAlso lobjRows.Count = 0 Then Return "1|No user " & lstrUser & "|0"
            Return "0||" & lobjRows.Count.ToString("000") & If(lobjRows.Count > 0, "~" & String.Join("~", lobjRows), "")
        End SyncLock
    End Function

    ''' <summary>Stores the licence bitmask posted for a user (by back-office or login id).</summary>
    Private Shared Function AddUserLicence(ByVal r As ServletRequest) As String
        SyncLock r.Store.SyncRoot
            mobjLicences.Load(r.Store)
            Dim lstrUser As String = r("userbackofficeId").Trim()
            Dim llngLicence As Long
            If Not Long.TryParse(r("UlLicensestatus").Trim(), llngLicence) Then Return "1|Invalid licence value|0"
            Dim lobjUser As TraderUser = r.Store.Users.FirstOrDefault(Function(u) String.Equals(u("BackOfficeId"), lstrUser, StringComparison.OrdinalIgnoreCase) OrElse
                                                                                 String.Equals(u.LoginId, lstrUser, StringComparison.OrdinalIgnoreCase))
            If lobjUser Is Nothing Then Return "1|No user " & lstrUser & "|0"
            Dim lobjRecord As Dictionary(Of String, String) = mobjLicences.Find(CStr(lobjUser.UserId))
            If lobjRecord Is Nothing Then
                lobjRecord = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                mobjLicences.SetValue(lobjRecord, "USID", CStr(lobjUser.UserId))
                mobjLicences.Records.Add(lobjRecord)
            End If
            mobjLicences.SetValue(lobjRecord, "userbackofficeId", lobjUser("BackOfficeId"))
            mobjLicences.SetValue(lobjRecord, "UlLicensestatus", CStr(llngLicence))
            mobjLicences.Save(r.Store)
            Return "0|User licence saved for " & lobjUser("BackOfficeId") & "|0"
        End SyncLock
    End Function
End Class
