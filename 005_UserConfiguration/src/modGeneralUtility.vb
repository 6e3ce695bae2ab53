Imports System.ComponentModel

''' <summary>
''' Helpers shared by the administration screens: designer check, date/check/list controls filled
''' from record fields, the order type, margin type and category lists with their ids, the
''' contract selector reset and the scrip search form.
''' </summary>
Public Module modGeneralUtility

    Private ReadOnly marrMarginTypes() As String = {"", "Percentage", "Amount/Board Lot", "Amount for single security"}

    ''' <summary>True while the control is hosted by a forms designer.</summary>
    Public Function IsInDesignerMode() As Boolean
        Return LicenseManager.UsageMode = LicenseUsageMode.Designtime
    End Function

    ''' <summary>Sets a date picker from a field sent as text; a blank or unreadable date keeps today.</summary>
    Public Sub SetDateControlValue(ByVal pobjControl As Control, ByVal pstrValue As String)
        Dim ldtValue As Date
        If pstrValue Is Nothing OrElse pstrValue.Trim = "" Then Return
        If Date.TryParse(pstrValue, ldtValue) Then
            CType(pobjControl, DateTimePicker).Value = ldtValue
        End If
    End Sub

    ''' <summary>Checks the box when the field is Y.</summary>
    Public Sub SetCheckControlValue(ByVal pobjCheckBox As CheckBox, ByVal pstrValue As String)
        pobjCheckBox.Checked = (pstrValue IsNot Nothing AndAlso pstrValue.Trim = Constants.General.YESNO_Y)
    End Sub

#Region "Order types"
    ''' <summary>Fills the order type list: item 0 intraday, item 1 delivery.</summary>
    Public Sub FillOrderType(ByVal pcboExchange As ComboBox, ByVal pcboMarket As ComboBox, ByVal pcboSegment As ComboBox, ByVal plbxOrderType As ListBox)
        plbxOrderType.Items.Clear()
        plbxOrderType.Items.Add("Intraday")
        plbxOrderType.Items.Add("Delivery")
    End Sub

    ''' <summary>The ids of the selected order types, comma-separated ("" when none).</summary>
    Public Function GetOrderTypes(ByVal plbxOrderType As ListBox) As String
        Dim lobjIds As New List(Of String)
        If plbxOrderType.Items.Count > 0 AndAlso plbxOrderType.GetSelected(0) Then lobjIds.Add(Constants.General.ORDER_TYPE_INTRADAY_VALUE)
        If plbxOrderType.Items.Count > 1 AndAlso plbxOrderType.GetSelected(1) Then lobjIds.Add(Constants.General.ORDER_TYPE_DELIVERY_VALUE)
        Return String.Join(",", lobjIds.ToArray())
    End Function

    ''' <summary>Selects the order types whose ids are listed (comma-separated).</summary>
    Public Sub SetOrderType(ByVal pstrOrderTypeId As String, ByVal plbxOrderType As ListBox)
        If pstrOrderTypeId Is Nothing Then Return
        For Each lstrId As String In pstrOrderTypeId.Split(","c)
            If lstrId.Trim() = Constants.General.ORDER_TYPE_INTRADAY_VALUE AndAlso plbxOrderType.Items.Count > 0 Then plbxOrderType.SetSelected(0, True)
            If lstrId.Trim() = Constants.General.ORDER_TYPE_DELIVERY_VALUE AndAlso plbxOrderType.Items.Count > 1 Then plbxOrderType.SetSelected(1, True)
        Next
    End Sub
#End Region

#Region "Margin types"
    ''' <summary>Fills a margin type combo; the id of a type is its position (blank = 0).</summary>
    Public Sub FillMarginType(ByVal pcboMarginType As ComboBox)
        pcboMarginType.Items.Clear()
        pcboMarginType.Items.AddRange(marrMarginTypes)
        pcboMarginType.SelectedIndex = 0
    End Sub

    Public Function GetMarginTypeId(ByVal pcboMarginType As ComboBox) As String
        If pcboMarginType.SelectedIndex <= 0 Then Return ""
        Return CStr(pcboMarginType.SelectedIndex)
    End Function

    Public Sub SetMarginTypeId(ByVal pcboMarginType As ComboBox, ByVal pstrId As String)
        Dim lintId As Integer
        If pstrId IsNot Nothing AndAlso Integer.TryParse(pstrId.Trim, lintId) AndAlso lintId > 0 AndAlso lintId < pcboMarginType.Items.Count Then
            pcboMarginType.SelectedIndex = lintId
        ElseIf pcboMarginType.Items.Count > 0 Then
            pcboMarginType.SelectedIndex = 0
        End If
    End Sub
#End Region

#Region "Categories"
    ''' <summary>Category text for an id: 1 securities, 2 commodities, anything else blank.</summary>
    Public Function GetCategoryType(ByVal pstrCategoryId As String) As String
        If pstrCategoryId Is Nothing Then Return ""
        Select Case pstrCategoryId.Trim
            Case "1" : Return Constants.General.CTGRY_SECURITIES
            Case "2" : Return Constants.General.CTGRY_COMMODITIES
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>Category id for a text: securities 1, commodities 2, blank or ALL "".</summary>
    Public Function GetCategoryTypeId(ByVal pstrCategory As String) As String
        If pstrCategory Is Nothing Then Return ""
        Select Case pstrCategory.Trim
            Case Constants.General.CTGRY_SECURITIES : Return "1"
            Case Constants.General.CTGRY_COMMODITIES : Return "2"
            Case Else : Return ""
        End Select
    End Function
#End Region

    ''' <summary>Blanks the contract selector without firing its events.</summary>
    Public Sub ClearContract(ByVal pobjContractSelector As ContractSelector.ContractSelector)
        pobjContractSelector.DoNotFireAnyEvents = True
        pobjContractSelector.InstrumentName = String.Empty
        pobjContractSelector.Symbol = String.Empty
        pobjContractSelector.ExpiryDate = String.Empty
        pobjContractSelector.DisplayStrikePrice = String.Empty
        pobjContractSelector.OptionType = String.Empty
        pobjContractSelector.DoNotFireAnyEvents = False
    End Sub

    ''' <summary>
    ''' Shows the scrip search form (a new one, or the caller's open one for the same exchange and
    ''' market) and joins its SelectionFinished to the caller's method named pstrReceiveFuncName.
    ''' The callers detach that handler after each result, so it is joined on every call.
    ''' </summary>
    Public Sub ShowScripSearchForm(ByVal pobjUtilityScript As Utilities.UtilitiesHelper.UtilityScript,
                                   ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer,
                                   ByRef pobjSearchForm As Object, ByVal pobjCaller As Object, ByVal pobjMdiParent As Form,
                                   ByVal pstrReceiveFuncName As String,
                                   Optional ByVal pstrSymbol As String = "", Optional ByVal pstrInstrumentName As String = "",
                                   Optional ByVal pstrOptionType As String = "", Optional ByVal pstrExpiryDate As String = "",
                                   Optional ByVal pstrSeries As String = "", Optional ByVal pblnAutoRefresh As Boolean = True)
        Dim lobjForm As Search.frmSearchContracts = TryCast(pobjSearchForm, Search.frmSearchContracts)
        Dim lobjHandler As Search.frmSearchContracts.SelectionDone

        If lobjForm Is Nothing OrElse lobjForm.IsDisposed OrElse lobjForm.ExchangeId <> pintExchangeId OrElse
           lobjForm.MarketId <> pintMarketId OrElse lobjForm.Caller IsNot pobjCaller Then
            If lobjForm IsNot Nothing AndAlso Not lobjForm.IsDisposed Then lobjForm.Close()
            lobjForm = New Search.frmSearchContracts
            If pobjMdiParent IsNot Nothing Then lobjForm.MdiParent = pobjMdiParent
            lobjForm.Caller = pobjCaller
            lobjForm.ISLDB = False
            If pobjUtilityScript IsNot Nothing AndAlso pintMarketId > Constants.General.MKT_EQUITY_VALUE Then
                lobjForm.ExpiryDates = pobjUtilityScript.FetchScriptExpiryDates(pintExchangeId, pintMarketId)
                lobjForm.LongExpiryDates = pobjUtilityScript.FetchScriptLongExpiryDates(pintExchangeId, pintMarketId)
            End If
            lobjForm.ExchangeId = pintExchangeId
            lobjForm.MarketId = pintMarketId
            pobjSearchForm = lobjForm
        End If
        lobjForm.ReceiveFunctionName = pstrReceiveFuncName
        lobjForm.MultiSelect = False

        lobjHandler = CType([Delegate].CreateDelegate(GetType(Search.frmSearchContracts.SelectionDone), pobjCaller, pstrReceiveFuncName), Search.frmSearchContracts.SelectionDone)
        RemoveHandler lobjForm.SelectionFinished, lobjHandler
        AddHandler lobjForm.SelectionFinished, lobjHandler

        lobjForm.Show()
        lobjForm.Focus()
        lobjForm.FindScrip(pstrSymbol, pstrInstrumentName, pstrOptionType, pstrExpiryDate, pstrSeries, pblnAutoRefresh)
    End Sub

End Module
