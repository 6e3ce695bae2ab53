''' <summary>
''' The user's key maps: the forms whose keys can be mapped, their actions with a key each
''' (defaults below, the user's changes kept in KeyMaps_&lt;userId&gt;.txt under FilePath), and the
''' column maps of the list screens, which it puts in GUI.cmpForm.FormColumnHash. Every controller
''' of one user shares one set of key mappings, so a key saved in the key-mapping dialog is seen at
''' once by the controller the main window dispatches through.
''' </summary>
Public Class KeyMapController

    Public Const MAIN_WINDOW As String = "frmMDI"

    Private Shared mstrFilePath As String
    Private Shared mobjUserMappings As New Collections.Generic.Dictionary(Of Integer, List(Of FormKeyMapping))

    Private mintUserId As Integer
    Private mobjFormMasterCollection As New Collections.Generic.Dictionary(Of Integer, FormMaster)
    Private mobjActionMasterCollection As New Collections.Generic.List(Of ActionMaster)
    Private mobjFormKeyMappingCollection As Collections.Generic.List(Of FormKeyMapping)

    ''' <summary>Folder of the users' key map files; the program's folder when not set.</summary>
    Public Shared Property FilePath() As String
        Get
            If mstrFilePath Is Nothing OrElse mstrFilePath.Trim.Length = 0 Then Return Application.StartupPath
            Return mstrFilePath
        End Get
        Set(ByVal value As String)
            mstrFilePath = value
        End Set
    End Property

    Public Sub New(ByVal pintUserId As Integer)
        mintUserId = pintUserId
        mobjFormMasterCollection.Add(1, New FormMaster(1, MAIN_WINDOW, "Main Window"))

        ' Actions of the main window: each opens a screen or places an order; the first seven
        ' carry the keys the program always had.
        AddAction(1, 1, "Buy Order", "BUY", Keys.F1)
        AddAction(1, 2, "Sell Order", "SELL", Keys.F2)
        AddAction(1, 3, "Order Book", "ORDERBOOK", Keys.F3)
        AddAction(1, 4, "Trade Book", "TRADEBOOK", Keys.F8)
        AddAction(1, 5, "Market By Price", "MBP", Keys.F6)
        AddAction(1, 6, "Net Position", "NETPOSITION", Keys.Alt Or Keys.F6)
        AddAction(1, 7, "Lock Terminal", "LOCK", Keys.Control Or Keys.L)
        AddAction(1, 8, "Trade Wise Net Position", "NETPOSITIONTRADEWISE", Keys.None)
        AddAction(1, 9, "Order / Trade Messages", "ORDERTRADEMESSAGES", Keys.None)
        AddAction(1, 10, "Market Movement", "MARKETMOVEMENT", Keys.None)
        AddAction(1, 11, "Top Gainers", "TOPGAINERS", Keys.None)
        AddAction(1, 12, "Top Losers", "TOPLOSERS", Keys.None)
        AddAction(1, 13, "Most Active By Volume", "MOSTACTIVEBYVOLUME", Keys.None)
        AddAction(1, 14, "Most Active By Value", "MOSTACTIVEBYVALUE", Keys.None)
        AddAction(1, 15, "Margins", "MARGINS", Keys.None)
        AddAction(1, 16, "Indices", "INDICES", Keys.None)
        AddAction(1, 17, "Scrip Search", "SCRIPSEARCH", Keys.None)
        AddAction(1, 18, "Alerts", "ALERTS", Keys.None)
        AddAction(1, 19, "User Settings", "USERSETTINGS", Keys.None)
        AddAction(1, 20, "Key Mapping", "KEYMAPPING", Keys.None)

        If mobjUserMappings.ContainsKey(pintUserId) Then
            mobjFormKeyMappingCollection = mobjUserMappings(pintUserId)
        Else
            mobjFormKeyMappingCollection = New Collections.Generic.List(Of FormKeyMapping)
            For Each lobjAction As ActionMaster In mobjActionMasterCollection
                Dim lobjFKM As New FormKeyMapping
                lobjFKM.FormID = 1
                lobjFKM.ActionCode = lobjAction.ActionID
                lobjFKM.ActionName = lobjAction.Name
                lobjFKM.KeyData = lobjAction.DefaultKey
                lobjFKM.KeyCode = If(lobjAction.DefaultKey = Keys.None, "", lobjAction.DefaultKey.ToString)
                mobjFormKeyMappingCollection.Add(lobjFKM)
            Next
            LoadUserMappings()
            mobjUserMappings(pintUserId) = mobjFormKeyMappingCollection
        End If

        LoadColumnMaps()
    End Sub

    Private Sub AddAction(ByVal pintFormId As Integer, ByVal pintActionId As Integer, ByVal pstrName As String, ByVal pstrCode As String, ByVal penmDefaultKey As Keys)
        Dim lobjAction As New ActionMaster(pintActionId, pstrName, pstrCode)
        lobjAction.DefaultKey = penmDefaultKey
        mobjActionMasterCollection.Add(lobjAction)
    End Sub

    Public ReadOnly Property FormMasterCollection() As Collections.Generic.Dictionary(Of Integer, FormMaster)
        Get
            Return mobjFormMasterCollection
        End Get
    End Property

    Public ReadOnly Property ActionMasterCollection() As Collections.Generic.List(Of ActionMaster)
        Get
            Return mobjActionMasterCollection
        End Get
    End Property

    Public ReadOnly Property FormKeyMappingCollection() As Collections.Generic.List(Of FormKeyMapping)
        Get
            Return mobjFormKeyMappingCollection
        End Get
    End Property

    Private ReadOnly Property UserFile() As String
        Get
            Return IO.Path.Combine(FilePath, "KeyMaps_" & mintUserId & ".txt")
        End Get
    End Property

    ''' <summary>Applies the user's saved keys (lines FormID|ActionCode|KeyData|KeyCode).</summary>
    Private Sub LoadUserMappings()
        If Not IO.File.Exists(UserFile) Then Exit Sub
        For Each lstrLine As String In IO.File.ReadAllLines(UserFile)
            Dim lstrFields() As String = lstrLine.Split("|"c)
            If lstrFields.Length < 4 Then Continue For
            For Each lobjFKM As FormKeyMapping In mobjFormKeyMappingCollection
                If lobjFKM.FormID = CInt(lstrFields(0)) AndAlso lobjFKM.ActionCode = CInt(lstrFields(1)) Then
                    lobjFKM.KeyData = CInt(lstrFields(2))
                    lobjFKM.KeyCode = lstrFields(3)
                End If
            Next
        Next
    End Sub

    ''' <summary>Keeps the key of pobjFKM (blank KeyCode: no key) and writes the user's keys.</summary>
    Public Sub SaveFormKeyMapping(ByVal pobjFKM As FormKeyMapping)
        For Each lobjFKM As FormKeyMapping In mobjFormKeyMappingCollection
            If lobjFKM IsNot pobjFKM AndAlso lobjFKM.FormID = pobjFKM.FormID AndAlso lobjFKM.ActionCode = pobjFKM.ActionCode Then
                lobjFKM.KeyCode = pobjFKM.KeyCode
                lobjFKM.KeyData = pobjFKM.KeyData
            End If
        Next
        Dim lobjLines As New Collections.Generic.List(Of String)
        For Each lobjFKM As FormKeyMapping In mobjFormKeyMappingCollection
            lobjLines.Add(lobjFKM.FormID & "|" & lobjFKM.ActionCode & "|" & lobjFKM.KeyData & "|" & lobjFKM.KeyCode)
        Next
        IO.File.WriteAllLines(UserFile, lobjLines.ToArray)
    End Sub

    ''' <summary>
    ''' The Code of the action that the key pintKeyData (KeyEventArgs.KeyData) does on the form
    ''' named pstrFormName, or Nothing when the key does nothing there.
    ''' </summary>
    Public Function GetActionCode(ByVal pstrFormName As String, ByVal pintKeyData As Keys) As String
        For Each lobjForm As FormMaster In mobjFormMasterCollection.Values
            If String.Equals(lobjForm.Name, pstrFormName, StringComparison.OrdinalIgnoreCase) Then
                For Each lobjFKM As FormKeyMapping In mobjFormKeyMappingCollection
                    If lobjFKM.FormID = lobjForm.ID AndAlso lobjFKM.KeyCode.Trim.Length > 0 AndAlso lobjFKM.KeyData = pintKeyData Then
                        For Each lobjAction As ActionMaster In mobjActionMasterCollection
                            If lobjAction.ActionID = lobjFKM.ActionCode Then Return lobjAction.Code
                        Next
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The columns of the list screens that hold the values asked for by KeyMapConstants names,
    ''' per form name, into GUI.cmpForm.FormColumnHash (and the key-mapped forms into FormsHash).
    ''' </summary>
    Private Sub LoadColumnMaps()
        Dim lstrCommon(,) As String = {{KeyMapConstants.KEY, "Token"}, {KeyMapConstants.TOKEN, "Token"}, {KeyMapConstants.EXCHANGE, "Exch"}, _
            {KeyMapConstants.MARKET, "Segment"}, {KeyMapConstants.SEGMENT, "Segment"}, {KeyMapConstants.USERID, "User Id"}}
        Dim lstrOrders(,) As String = {{KeyMapConstants.TOTALQTY, "Qty"}, {KeyMapConstants.TOTALPENDINGQTY, "Pending Qty"}, {KeyMapConstants.TOTALVALUE, "Value"}}
        ' The net position lists name their columns as their record map does (frmListNetPosition.Subscriptions.vb).
        Dim lstrPositions(,) As String = {{KeyMapConstants.KEY, "SELECT"}, {KeyMapConstants.TOKEN, "SELECT"}, {KeyMapConstants.EXCHANGE, "EXCH"}, _
            {KeyMapConstants.MARKET, "MKT"}, {KeyMapConstants.SEGMENT, "SEG"}, {KeyMapConstants.USERID, "USERID"}, _
            {KeyMapConstants.BQTY, "B. QTY"}, {KeyMapConstants.BVAL, "B. VAL"}, {KeyMapConstants.SQTY, "S. QTY."}, {KeyMapConstants.SVAL, "S. VAL"}, _
            {KeyMapConstants.BFQTY, "B/F QTY"}, {KeyMapConstants.BFVAL, "B/F VAL"}, {KeyMapConstants.BFAVPR, "B/F AV PR"}, _
            {KeyMapConstants.CFQTY, "C/F QTY"}, {KeyMapConstants.CFVAL, "C/F VAL"}, {KeyMapConstants.CFAVPR, "C/F AV PR"}, {KeyMapConstants.CMP, "CMP"}, _
            {KeyMapConstants.PROFITLOSS, "P/L"}, {KeyMapConstants.M2M, "M2M"}, {KeyMapConstants.DELINTRA, "DEL/INTRA DAY"}}

        If GUI.cmpForm.FormColumnHash Is Nothing Then GUI.cmpForm.FormColumnHash = New Hashtable
        If GUI.cmpForm.FormsHash Is Nothing Then GUI.cmpForm.FormsHash = New Hashtable
        For Each lstrForm As String In New String() {"frmListOrders", "frmListNetPosition", "frmListNetPosition_TradeWise", "frmListTopGainers", _
                "frmListTopLosers", "frmListMostActiveByVolume", "frmListMostActiveByValue", "frmAdminMarginSummary"}
            Dim lobjColumns As New Hashtable
            AddColumnMaps(lobjColumns, lstrForm, If(lstrForm.StartsWith("frmListNetPosition"), lstrPositions, lstrCommon))
            If lstrForm = "frmListOrders" Then AddColumnMaps(lobjColumns, lstrForm, lstrOrders)
            GUI.cmpForm.FormColumnHash(lstrForm) = lobjColumns
        Next
        For Each lobjForm As FormMaster In mobjFormMasterCollection.Values
            GUI.cmpForm.FormsHash(lobjForm.Name) = lobjForm
        Next
    End Sub

    Private Sub AddColumnMaps(ByVal pobjColumns As Hashtable, ByVal pstrForm As String, ByVal pstrMaps(,) As String)
        For lintRow As Integer = 0 To pstrMaps.GetUpperBound(0)
            pobjColumns(pstrMaps(lintRow, 0)) = New FormColumnMap(pstrForm, pstrMaps(lintRow, 0), pstrMaps(lintRow, 1))
        Next
    End Sub

End Class
