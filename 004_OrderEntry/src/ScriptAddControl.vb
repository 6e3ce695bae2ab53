Imports Utilities

''' <summary>
''' One leg of the "Add Scrip" popup (frmScripAdd / ScripAddMultiLeggedDummy): the exchange of the
''' leg, then the symbol and series for equity, or the contract (ContractSelector) for the other
''' markets. Script gives the scrip chosen, or Nothing while the entry does not name one.
''' </summary>
Public Class ScriptAddControl
    Inherits UserControl

    ''' <summary>
    ''' WithEvents, so that a change of exchange resets the contract selector's exchange and market.
    ''' </summary>
    Friend WithEvents cboExchange As New ComboBox
    Friend txtSymbol As New TextBox
    Friend txtSeries As New TextBox
    Friend ctlContractSelector As New ContractSelector.ContractSelector
    Private lblLegName As New Label
    Private mintLegID As Integer
    Private mstrMarket As String = ""

    ''' <summary>
    ''' Fixed layout: the name label, the exchange list, then either symbol and series or the
    ''' contract selector in the same place; Market decides which of these is visible.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Height = 35
        lblLegName.SetBounds(2, 8, 60, 20)
        cboExchange.SetBounds(64, 6, 70, 21)
        cboExchange.DropDownStyle = ComboBoxStyle.DropDownList
        txtSymbol.SetBounds(138, 6, 120, 21)
        txtSymbol.CharacterCasing = CharacterCasing.Upper
        txtSeries.SetBounds(262, 6, 40, 21)
        txtSeries.CharacterCasing = CharacterCasing.Upper
        ' Series starts as EQ, and ClearControls sets it back to EQ.
        txtSeries.Text = "EQ"
        ctlContractSelector.Location = New Point(138, 2)
        Me.Controls.AddRange(New Control() {lblLegName, cboExchange, txtSymbol, txtSeries, ctlContractSelector})
    End Sub

    Public Property LegID() As Integer
        Get
            Return mintLegID
        End Get
        Set(ByVal value As Integer)
            mintLegID = value
        End Set
    End Property

    Public Property LegName() As String
        Get
            Return lblLegName.Text
        End Get
        Set(ByVal value As String)
            lblLegName.Text = value
        End Set
    End Property

    ''' <summary>market of the leg (General.MKT_EQUITY ...); it decides symbol/series or contract entry</summary>
    Public Property Market() As String
        Get
            Return mstrMarket
        End Get
        Set(ByVal value As String)
            ' Nothing becomes "", so the equality and Length checks here and in
            ' SetContractSelector hold.
            mstrMarket = If(value, "")
            Dim lblnEquity As Boolean = (mstrMarket = General.MKT_EQUITY)
            txtSymbol.Visible = lblnEquity
            txtSeries.Visible = lblnEquity
            ctlContractSelector.Visible = Not lblnEquity
            ' Points the contract selector at the new market.
            SetContractSelector()
        End Set
    End Property

    ''' <summary>exchange of the leg as shown (General.EX_NSE ...)</summary>
    Public Property Exchange() As String
        Get
            Return cboExchange.Text
        End Get
        Set(ByVal value As String)
            ' A value not in the list is added first, so SelectedItem can take it.
            If Not cboExchange.Items.Contains(value) Then cboExchange.Items.Add(value)
            cboExchange.SelectedItem = value
        End Set
    End Property

    ''' <summary>the exchanges the leg may take</summary>
    Public Sub SetExchanges(ByVal pobjExchanges As ArrayList)
        cboExchange.Items.Clear()
        For Each lstrExchange As String In pobjExchanges
            ' Duplicates are skipped. Selecting the first item raises SelectedIndexChanged, which
            ' calls SetContractSelector.
            If Not cboExchange.Items.Contains(lstrExchange) Then cboExchange.Items.Add(lstrExchange)
        Next
        If cboExchange.Items.Count > 0 Then cboExchange.SelectedIndex = 0
    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboExchange.SelectedIndexChanged
        SetContractSelector()
    End Sub

    Private Sub SetContractSelector()
        ' Acts only for a non-equity leg whose exchange and market are both set; the selector
        ' receives their ids, not the displayed strings.
        If ctlContractSelector.Visible AndAlso cboExchange.Text.Length > 0 AndAlso mstrMarket.Length > 0 Then
            ctlContractSelector.SetExchangeMarket(gobjUtilityEMS.GetExchangeId(cboExchange.Text), gobjUtilityEMS.GetMarketId(mstrMarket))
        End If
    End Sub

    Public Sub ClearControls()
        txtSymbol.Text = ""
        txtSeries.Text = "EQ"
        ' Only the entries are reset; the exchange list and market set by AddLegs stay.
        ctlContractSelector.Symbol = ""
    End Sub

    ''' <summary>the scrip entered, or Nothing with the reason in pstrError</summary>
    Public Function GetScript(ByRef pstrError As String) As IScript
        ' Ids are looked up from the displayed exchange and the market string.
        Dim lintExchange As Integer = CInt(gobjUtilityEMS.GetExchangeId(cboExchange.Text))
        Dim lintMarket As Integer = CInt(gobjUtilityEMS.GetMarketId(mstrMarket))
        Dim lobjScript As IScript
        pstrError = ""
        If mstrMarket = General.MKT_EQUITY Then
            ' A blank symbol is rejected before any lookup.
            If txtSymbol.Text.Trim.Length = 0 Then
                pstrError = "Please enter Symbol"
                Return Nothing
            End If
            lobjScript = gobjUtilityScript.GetScript(lintExchange, lintMarket, txtSymbol.Text.Trim, txtSeries.Text.Trim)
        Else
            ' The selector checks its own entry; any non-empty reason it returns is passed on
            ' unchanged.
            pstrError = ctlContractSelector.IsValidContract()
            If pstrError IsNot Nothing AndAlso pstrError.Length > 0 Then Return Nothing
            lobjScript = ctlContractSelector.CurrentContract
        End If
        ' The lookup found no scrip, so the reason names the exchange and market that were tried.
        If lobjScript Is Nothing Then pstrError = "Invalid scrip for " & cboExchange.Text & " " & mstrMarket
        Return lobjScript
    End Function

End Class
