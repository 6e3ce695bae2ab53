' Provides a Windows Forms control for picking a contract from five inputs: instrument name,
' symbol, expiry date, strike price and option type. The exchange and market ids drive every
' lookup, which goes through the shared UtilityScript and UtilityEMS instances. Each input feeds
' the next list in a chain: instrument to symbol choices and option types, symbol to expiry dates,
' and expiry to strike prices and option types for OPT instruments. After most changes,
' PopulateCurrentToken resolves the chosen contract and its token. The flags
' mblnDoNotFireAnyEvent, mblnAddingValues and mblnLoadingComplete decide when handlers may react,
' and no token is resolved before Load has finished.
Imports Utilities.UtilitiesHelper
Imports Utilities
Imports Constants.General

Partial Public Class ContractSelector
    ''' <summary>
    ''' InitializeComponentCustom must run after InitializeComponent because it clears and fills the
    ''' designer's controls. At this point the exchange is still the default and the market is "-1",
    ''' so instrument names are fetched for those values.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitializeComponentCustom()
    End Sub

#Region "Events"
    ''' <summary>
    ''' Each public event has its own delegate with the standard sender/EventArgs shape, so handlers
    ''' written for EventHandler fit all five.
    ''' </summary>
    Public Delegate Sub ExpDateValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Delegate Sub InstNameValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Delegate Sub OptTypeValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Delegate Sub StrkPrcValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Delegate Sub SymValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' InstrumentNameValueChanged, ExpiryDateValueChanged, StrikePriceValueChanged and
    ''' OptionTypeValueChanged are suppressed by DoNotFireAnyEvents. SymbolValueChanged is raised
    ''' regardless of that flag.
    ''' </summary>
    Public Event InstrumentNameValueChanged As InstNameValueChanged
    Public Event SymbolValueChanged As SymValueChanged
    Public Event ExpiryDateValueChanged As ExpDateValueChanged
    Public Event StrikePriceValueChanged As StrkPrcValueChanged
    Public Event OptionTypeValueChanged As OptTypeValueChanged
#End Region
#Region " Fields "
    ''' <summary>
    ''' Holds the array last given to StrikePrices. That setter blanks negative entries in place, so
    ''' this array and the caller's array are changed together.
    ''' </summary>
    Private mstrStrikePrices() As String
    Private mblnHideLabels As Boolean
    ''' <summary>
    ''' Gap in pixels added after the option type combo by AutoResize.
    ''' </summary>
    Private mintMargin As Integer = 5
    ''' <summary>
    ''' When False, Load applies the fixed built-in layout. When True, the designer or caller layout
    ''' is kept.
    ''' </summary>
    Private mblnContractSelectorResize As Boolean = False
    ''' <summary>
    ''' Set only while StrikePrices fills the combo, so cboStrikePrices_SelectedValueChanged ignores
    ''' the Items.Add calls.
    ''' </summary>
    Private mblnAddingValues As Boolean
    Private mblnShowMultipleStrikePrice As Boolean
    Private mblnBoldLabels As Boolean
    Private mstrExchangeId As String = EX_NSE_VALUE
    ''' <summary>
    ''' "-1" means no market. FillSmartSearchControl and CheckParameters both treat a non-positive
    ''' id as "do nothing".
    ''' </summary>
    Private mstrMarketId As String = "-1"
    Private mblnShowSymbol As Boolean = True
    Private mblnShowInstrumentName As Boolean = True
    Private mblnShowStrikePrice As Boolean = True
    Private mblnShowExpiryDate As Boolean = True
    Private mblnShowOptionType As Boolean = True
    Private mstrInstrumentNames() As String
    ''' <summary>
    ''' Upper-case trimmed symbol seen at the last symbol lost-focus. It lets expiry dates be
    ''' reloaded only when the symbol really changes.
    ''' </summary>
    Private mstrOldSymbol As String = ""
    Private mintToken As Integer
    Private mobjCurrentContract As Utilities.Contract
    ''' <summary>
    ''' Stays False until Load ends, so PopulateCurrentToken does nothing while the control is still
    ''' being set up.
    ''' </summary>
    Private mblnLoadingComplete As Boolean
    Private mblnSelectFirstExpiryDate As Boolean
    ''' <summary>
    ''' When True, SetValues clears the typed strike price, and leaving the expiry date reloads
    ''' strike prices and option types for OPT instruments.
    ''' </summary>
    Private mblnChangeControlsOnLostFocus As Boolean = True
    Private mblnDoNotFireAnyEvent As Boolean
#End Region
#Region "Properties"
    ''' <summary>
    ''' Shared by every instance of the control. InitializeUtilitiesEMSnScrip replaces both services
    ''' for all instances at once.
    ''' </summary>
    Public Shared mobjUtilityScip As Utilities.UtilitiesHelper.UtilityScript = UtilityScript.GetInstance
    Private Shared mobjUtilityEms As UtilityEMS = UtilityEMS.GetInstance
#Region " Resize "
    Public Property ContractSelectorResize() As Boolean
        Get
            Return mblnContractSelectorResize
        End Get
        Set(ByVal Value As Boolean)
            mblnContractSelectorResize = Value
        End Set
    End Property
#End Region
#Region "IsValidContract"
    ''' <summary>
    ''' Returns an empty string when the selection is consistent, otherwise the first error message
    ''' found. With an instrument chosen, symbol and expiry are required. For exchanges other than
    ''' NMCE, MCX and GBOT, an option type is also required, FUT instruments must use option type
    ''' "XX", and instruments ending in IDX must use symbol NIFTY. With no instrument chosen, any
    ''' expiry, non-zero strike or (on those exchanges) option type is reported as missing an
    ''' instrument.
    ''' </summary>
    Public Function IsValidContract() As String
        If cmbInstrumentName.SelectedIndex >= 0 Then
            If txtSymbol.Text.Trim.Length <= 0 Then
                Return "Please enter Symbol"
                Exit Function
            End If
            If ctlExpiryDate.ExpiryDate.Trim.Length = 0 Then
                Return "Please select expiry date"
                Exit Function
            End If
            If mstrExchangeId IsNot Nothing Then
                If mstrExchangeId <> EX_NMCE_VALUE Then
                    If mstrExchangeId <> EX_MCX_VALUE Then
                        If mstrExchangeId <> EX_GBOT_VALUE Then
                            If cmbOptionType.SelectedItem Is Nothing Then
                                Return "Please select option"
                                Exit Function
                            End If
                            ' SelectedItem is compared as a string here. For example, "FUTIDX"
                            ' with option "CE" returns "Invalid Contract".
                            If cmbInstrumentName.SelectedItem.StartsWith("FUT") Then
                                If cmbOptionType.SelectedItem <> "XX" Then
                                    Return "Invalid Contract"
                                    Exit Function
                                End If
                            ElseIf cmbInstrumentName.SelectedItem.EndsWith("IDX") Then
                                If txtSymbol.Text <> "NIFTY" Then
                                    Return "Invalid contract"
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            If ctlExpiryDate.ExpiryDate.Trim.Length <> 0 Then
                Return "Please select instrument"
                Exit Function
            End If
            ' A strike of "0" or non-numeric text does not count as entered. For example, "0"
            ' passes, while "105.5" without an instrument fails.
            If txtStrikePrice.Text.Trim.Length > 0 AndAlso IsNumeric(txtStrikePrice.Text) AndAlso CDbl(txtStrikePrice.Text) <> 0 Then
                Return "Please select instrument"
                Exit Function
            End If
            If mstrExchangeId IsNot Nothing Then
                If mstrExchangeId <> EX_NMCE_VALUE Then
                    If mstrExchangeId <> EX_MCX_VALUE Then
                        If mstrExchangeId <> EX_GBOT_VALUE Then
                            If cmbOptionType.SelectedIndex >= 0 Then
                                Return "Please select instrument"
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return ""
    End Function
#End Region
#Region " Do not fire any events "
    ''' <summary>
    ''' Write-only switch that makes most change handlers skip both their cascade and their public
    ''' event. Useful while a caller fills several fields in code.
    ''' </summary>
    Public WriteOnly Property DoNotFireAnyEvents() As Boolean
        Set(ByVal Value As Boolean)
            mblnDoNotFireAnyEvent = Value
        End Set
    End Property
#End Region
#Region " Instrument Name "
    ''' <summary>
    ''' The getter returns the combo text. The setter first clears the selection, then selects the
    ''' first item equal to the trimmed value. For any non-blank value it reruns SetValues, even
    ''' when no item matched.
    ''' </summary>
    Public Property InstrumentName() As String
        Get
            Return cmbInstrumentName.Text
        End Get
        Set(ByVal Value As String)
            cmbInstrumentName.SelectedIndex = -1
            If Value.Trim.Length > 0 Then
                For intInstrumentNameCount As Integer = 0 To cmbInstrumentName.Items.Count - 1
                    If cmbInstrumentName.Items.Item(intInstrumentNameCount) = Value.ToString.Trim Then
                        cmbInstrumentName.SelectedIndex = intInstrumentNameCount
                        Exit For
                    End If
                Next
                If Value IsNot Nothing Then
                    SetValues()
                End If
            End If
        End Set
    End Property
#End Region
#Region "Instrument Names"
    ''' <summary>
    ''' A Nothing value is ignored, leaving the previous list and items in place. Otherwise the
    ''' combo items are replaced with the new names.
    ''' </summary>
    Public Property InstrumentNames() As String()
        Get
            Return mstrInstrumentNames
        End Get
        Set(ByVal Value As String())
            If Value IsNot Nothing Then
                mstrInstrumentNames = Value
                cmbInstrumentName.Items.Clear()
                cmbInstrumentName.Items.AddRange(mstrInstrumentNames)
            End If
        End Set
    End Property
#End Region
#Region "Symbol"
    Public Property Symbol() As String
        Get
            Return txtSymbol.Text
        End Get
        Set(ByVal Value As String)
            txtSymbol.Text = Value
        End Set
    End Property
#End Region
#Region "Expiry Date"
    Public Property ExpiryDate() As String
        Get
            Return ctlExpiryDate.ExpiryDate
        End Get
        Set(ByVal Value As String)
            ctlExpiryDate.ExpiryDate = Value
        End Set
    End Property
#End Region
#Region " Expiry Dates "
    Public Property ExpiryDates() As String()
        Get
            Return ctlExpiryDate.ExpiryDates
        End Get
        Set(ByVal Value As String())
            ctlExpiryDate.ExpiryDates = Value
        End Set
    End Property
#End Region
#Region " ActualStrikePrice "
    ''' <summary>
    ''' Returns the price scaled by 100 from whichever strike input is visible, or -1 when that
    ''' input is blank or "-1". For example, "152.35" becomes 15235. This scaled value is what
    ''' PopulateCurrentToken passes to GetScript.
    ''' </summary>
    Public ReadOnly Property ActualStrikePrice() As String
        Get

            If cboStrikePrices.Visible Then
                If cboStrikePrices.Text.Trim.Length = 0 OrElse cboStrikePrices.Text = "-1" Then
                    Return -1
                Else
                    Return (CDbl(cboStrikePrices.Text) * 100)
                End If
            Else
                If txtStrikePrice.Text.Trim.Length = 0 OrElse txtStrikePrice.Text = "-1" Then
                    Return -1
                Else
                    Return (CDbl(txtStrikePrice.Text) * 100)
                End If
            End If
        End Get
    End Property
#End Region
#Region " DisplayStrikePrice "
    ''' <summary>
    ''' The getter returns the unscaled text of the visible strike input, or -1 when it is blank.
    ''' The setter turns any negative number into an empty string before writing it to that input.
    ''' Non-numeric text reaches CDbl.
    ''' </summary>
    Public Property DisplayStrikePrice() As String
        Get
            If cboStrikePrices.Visible Then
                If cboStrikePrices.Text.Trim.Length = 0 Then
                    Return -1
                Else
                    Return cboStrikePrices.Text
                End If
            Else
                If txtStrikePrice.Text.Trim.Length = 0 Then
                    Return -1
                Else
                    Return txtStrikePrice.Text
                End If
            End If
        End Get
        Set(ByVal Value As String)
            If Value.Trim.Length > 0 Then
                If CDbl(Value) < 0 Then
                    Value = ""
                End If
            End If
            If cboStrikePrices.Visible Then
                cboStrikePrices.Text = Value
            Else
                txtStrikePrice.Text = Value
            End If
        End Set
    End Property
#End Region
#Region "Option Type"
    Public Property OptionType() As String
        Get
            Return cmbOptionType.Text
        End Get
        Set(ByVal Value As String)
            cmbOptionType.Text = Value
        End Set
    End Property
#End Region
#Region " StrikePrices "
    ''' <summary>
    ''' A non-null array switches the control to the combo and adds each non-null entry, with
    ''' negative entries written back as blanks. Nothing switches it back to the text box. If no
    ''' entries were added the text box is shown again. Otherwise the first price is selected after
    ''' mblnAddingValues is cleared, so that selection does raise the strike change and token
    ''' refresh.
    ''' </summary>
    Public Property StrikePrices() As String()
        Get
            Return mstrStrikePrices
        End Get
        Set(ByVal Value As String())
            Dim intStrikePriceValueCount As Integer
            mstrStrikePrices = Value
            cboStrikePrices.Items.Clear()
            If Value IsNot Nothing Then
                cboStrikePrices.Visible = True
                txtStrikePrice.Visible = False
                mblnAddingValues = True
                For intStrikePriceValueCount = 0 To Value.Length - 1
                    If Not Value(intStrikePriceValueCount) Is Nothing Then
                        If Value(intStrikePriceValueCount).Trim < 0 Then
                            mstrStrikePrices(intStrikePriceValueCount) = ""
                            Value(intStrikePriceValueCount) = ""
                        End If
                        cboStrikePrices.Items.Add(Value(intStrikePriceValueCount))
                    End If
                Next
                mblnAddingValues = False
            Else
                txtStrikePrice.Visible = True
                cboStrikePrices.Visible = False
            End If
            If cboStrikePrices.Items.Count = 0 Then
                cboStrikePrices.Visible = False
                txtStrikePrice.Visible = True
            Else
                cboStrikePrices.SelectedIndex = 0
            End If
        End Set
    End Property
#End Region
#Region "   Set Exchange and Market   "
    ''' <summary>
    ''' The ids must be stored before the two calls because both read them.
    ''' InitializeComponentCustom reloads instrument names and resets every input.
    ''' FillSmartSearchControl then loads the symbol choices for the new exchange and market.
    ''' </summary>
    Public Sub SetExchangeMarket(ByVal pstrExchangeId As String, ByVal pstrMarketId As String)
        Me.mstrExchangeId = pstrExchangeId
        Me.mstrMarketId = pstrMarketId
        InitializeComponentCustom()
        FillSmartSearchControl()
    End Sub
#End Region
#Region "MarketId"
    ''' <summary>
    ''' A blank or missing market id is normalized to "-1" and stored back in the field before
    ''' parsing. Non-numeric text makes Integer.Parse throw.
    ''' </summary>
    Public ReadOnly Property MarketId() As Integer
        Get
            If (mstrMarketId Is Nothing) OrElse (mstrMarketId.Trim.Length = 0) Then mstrMarketId = "-1"
            Return Integer.Parse(mstrMarketId)
        End Get
    End Property
#End Region
#Region "ExchangeId"
    ''' <summary>
    ''' Same normalization as MarketId. A blank exchange id is stored back as "-1" and then parsed.
    ''' </summary>
    Public ReadOnly Property ExchangeId() As Integer
        Get
            If (mstrExchangeId Is Nothing) OrElse (mstrExchangeId.Trim.Length = 0) Then mstrExchangeId = "-1"
            Return Integer.Parse(mstrExchangeId)
        End Get
    End Property
#End Region
#Region "ChangeStrikeNOptionOnExpiryDate"
    ''' <summary>
    ''' Reads and writes the same flag that SetValues and the expiry lost-focus handler check,
    ''' converting between String and Boolean on the way.
    ''' </summary>
    Public Property ChangeStrikeNOptionOnExpiryDate() As String
        Get
            Return mblnChangeControlsOnLostFocus
        End Get
        Set(ByVal Value As String)
            mblnChangeControlsOnLostFocus = Value
        End Set
    End Property
#End Region
#Region "StrikePrice Panel"
    Public Property PanelStrikePrice() As GUI.cmpPanel
        Get
            Return Me.pnlStrikePrice
        End Get
        Set(ByVal Value As GUI.cmpPanel)
            Me.pnlStrikePrice = Value
        End Set
    End Property
#End Region
#Region "Expiry Date Panel"
    Public Property PanelExpiryDate() As GUI.cmpPanel
        Get
            Return Me.pnlExpiryDate
        End Get
        Set(ByVal Value As GUI.cmpPanel)
            Me.pnlExpiryDate = Value
        End Set
    End Property
#End Region
#Region "Option Type Panel"
    Public Property PanelOptionType() As GUI.cmpPanel
        Get
            Return Me.pnlOptionType
        End Get
        Set(ByVal Value As GUI.cmpPanel)
            Me.pnlOptionType = Value
        End Set
    End Property
#End Region
#Region " Current Token "
    ''' <summary>
    ''' Setting the token by hand is overwritten by the next PopulateCurrentToken run.
    ''' </summary>
    Public Property CurrentToken() As Integer
        Get
            Return mintToken
        End Get
        Set(ByVal Value As Integer)
            Me.mintToken = Value
        End Set
    End Property
#End Region
#Region " CurrentContract "
    ''' <summary>
    ''' Nothing until PopulateCurrentToken finds a matching script. It is reset to Nothing whenever
    ''' CheckParameters fails.
    ''' </summary>
    Public ReadOnly Property CurrentContract() As Utilities.Contract
        Get
            Return mobjCurrentContract
        End Get
    End Property
#End Region
#Region " Select First Expiry Date "
    ''' <summary>
    ''' Stores the flag and forwards it to the expiry date child control, which applies it.
    ''' </summary>
    Public Property SelectFirstExpiryDate() As Boolean
        Get
            Return mblnSelectFirstExpiryDate
        End Get
        Set(ByVal Value As Boolean)
            mblnSelectFirstExpiryDate = Value
            ctlExpiryDate.SelectFirstExpiryDate = Value
        End Set
    End Property
#End Region
#Region "  Multiple Strike Prices  "
    ''' <summary>
    ''' Swaps which strike input is visible and recomputes the control width. The StrikePrices
    ''' setter can later flip the visibility again without updating this flag.
    ''' </summary>
    Public Property ShowMultipleStrikePrice() As Boolean
        Get
            Return mblnShowMultipleStrikePrice
        End Get
        Set(ByVal Value As Boolean)
            mblnShowMultipleStrikePrice = Value
            txtStrikePrice.Visible = Not mblnShowMultipleStrikePrice
            cboStrikePrices.Visible = mblnShowMultipleStrikePrice
            AdjustWidth()
        End Set
    End Property
#End Region
#Region " Show Symbol "
    ''' <summary>
    ''' Each Show property hides or shows one panel and then calls AdjustWidth, so the control
    ''' shrinks to the visible panels.
    ''' </summary>
    Public Property ShowSymbol() As Boolean
        Get
            Return mblnShowSymbol
        End Get
        Set(ByVal Value As Boolean)
            mblnShowSymbol = Value
            pnlSymbol.Visible = mblnShowSymbol
            AdjustWidth()
        End Set
    End Property
#End Region
#Region " Show Instrument Name "
    Public Property ShowInstrumentName() As Boolean
        Get
            Return mblnShowInstrumentName
        End Get
        Set(ByVal Value As Boolean)
            mblnShowInstrumentName = Value
            pnlInstrumentName.Visible = mblnShowInstrumentName
            AdjustWidth()
        End Set
    End Property
#End Region
#Region " Show Strike Price "
    Public Property ShowStrikePrice() As Boolean
        Get
            Return mblnShowStrikePrice
        End Get
        Set(ByVal Value As Boolean)
            mblnShowStrikePrice = Value
            pnlStrikePrice.Visible = mblnShowStrikePrice
            AdjustWidth()
        End Set
    End Property
#End Region
#Region " Show Expiry Date "
    Public Property ShowExpiryDate() As Boolean
        Get
            Return mblnShowExpiryDate
        End Get
        Set(ByVal Value As Boolean)
            mblnShowExpiryDate = Value
            pnlExpiryDate.Visible = mblnShowExpiryDate
            AdjustWidth()
        End Set
    End Property
#End Region
#Region " Show Option Type "
    Public Property ShowOptionType() As Boolean
        Get
            Return mblnShowOptionType
        End Get
        Set(ByVal Value As Boolean)
            mblnShowOptionType = Value
            pnlOptionType.Visible = mblnShowOptionType
            AdjustWidth()
        End Set
    End Property
#End Region
#Region " Set Option Type Value "
    ''' <summary>
    ''' Selects the matching item rather than setting free text. With duplicates the last match wins
    ''' because the loop does not stop. With no match the current selection stays.
    ''' </summary>
    Public WriteOnly Property SetOptionType() As String
        Set(ByVal Value As String)
            For intOptionTypeCount As Integer = 0 To cmbOptionType.Items.Count - 1
                If cmbOptionType.Items.Item(intOptionTypeCount) = Value Then
                    cmbOptionType.SelectedIndex = intOptionTypeCount
                End If
            Next
        End Set
    End Property
#End Region
#Region " Make Lables Bold "
    ''' <summary>
    ''' Builds one font from the expiry label's font with the Bold or Regular style and applies it
    ''' to every label found by SetFontToLables.
    ''' </summary>
    Public Property MakeLablesBold() As Boolean
        Get
            Return mblnBoldLabels
        End Get
        Set(ByVal Value As Boolean)
            mblnBoldLabels = Value
            Dim objbooloption As Integer
            If mblnBoldLabels = True Then
                objbooloption = FontStyle.Bold
            Else
                objbooloption = FontStyle.Regular
            End If
            Dim fnt As New Font(lblExpiryDate.Font, objbooloption)
            SetFontToLables(Me, fnt)
        End Set
    End Property
#End Region
#Region " SetFontToLables "
    ''' <summary>
    ''' Walks child controls recursively, but only into controls whose exact type is cmpPanel. Each
    ''' exact cmpLabel gets the font, and SkipFontOverride is set to the bold flag. Labels inside
    ''' other container types are not reached.
    ''' </summary>
    Private Sub SetFontToLables(ByRef pobjControl As Control, ByVal pobjFont As Font)
        For Each objControl As Control In pobjControl.Controls
            If objControl.GetType Is GetType(GUI.cmpLabel) Then
                CType(objControl, GUI.cmpLabel).SkipFontOverride = mblnBoldLabels
                objControl.Font = pobjFont
            ElseIf objControl.GetType Is GetType(GUI.cmpPanel) Then
                SetFontToLables(objControl, pobjFont)
            End If
        Next
    End Sub
#End Region
#End Region
#Region "SetFocusToSymbol"
    Public Sub SetFocusToSymbol()
        txtSymbol.Focus()
    End Sub

#End Region
#Region "Private Sub"
#Region "SetValues"
    ''' <summary>
    ''' Runs when the instrument changes or loses focus. It optionally clears the typed strike
    ''' price, then asks the EMS service to refill the option types for the current exchange and
    ''' instrument text.
    ''' </summary>
    Private Sub SetValues()

        If mblnChangeControlsOnLostFocus Then
            Me.txtStrikePrice.Text = ""
        End If
        mobjUtilityEms.FillOptionTypesBasedOnExchange(cmbOptionType, mstrExchangeId, cmbInstrumentName.Text, False, True)

    End Sub
#End Region
#Region "SelectFirstInstrumentName"
    ''' <summary>
    ''' Selecting index 0 raises SelectedValueChanged, so the whole instrument cascade runs. Nothing
    ''' happens on an empty list.
    ''' </summary>
    Public Sub SelectFirstInstrumentName()
        If cmbInstrumentName.Items.Count > 0 Then cmbInstrumentName.SelectedIndex = 0
    End Sub

#End Region
#Region "cmbInstrumentName_LostFocus"
    ''' <summary>
    ''' Leaving the instrument combo refreshes the option types again, and clears the typed strike
    ''' price when mblnChangeControlsOnLostFocus is set.
    ''' </summary>
    Private Sub cmbInstrumentName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInstrumentName.LostFocus
        If Not mblnDoNotFireAnyEvent Then SetValues()
    End Sub
#End Region
#Region "InitializeUtilitiesEMSnScrip"
    ''' <summary>
    ''' Swaps the shared services for every instance. Call it before controls need lookups, or
    ''' existing instances will keep using whichever service they were last set to.
    ''' </summary>
    Public Shared Sub InitializeUtilitiesEMSnScrip(ByVal pobjUtilityEMS As UtilityEMS, ByVal pobjUtilityScip As UtilityScript)
        mobjUtilityEms = pobjUtilityEMS
        mobjUtilityScip = pobjUtilityScip

    End Sub
#End Region
#End Region
#Region "Custom Procedures"
#Region "InitializeComponentCustom"
    Private Sub InitializeComponentCustom()

        Try
            If mstrExchangeId.Trim.Length > 0 AndAlso mstrMarketId.Trim.Length > 0 Then
                cmbInstrumentName.Items.Clear()
                cmbInstrumentName.Items.AddRange(mobjUtilityScip.FetchInstrumentNames(CInt(mstrExchangeId), CInt(mstrMarketId), 0))
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ContractSelector.InitializeComponentCustom() : " & ex.Message)
        End Try
        cmbOptionType.Items.Clear()
        txtSymbol.Text = ""
        cmbInstrumentName.Enabled = True
        ctlExpiryDate.Enabled = True
        txtSymbol.Enabled = True
        txtStrikePrice.Enabled = True
        cmbOptionType.Enabled = True
        cboStrikePrices.Enabled = True
        mblnHideLabels = False
        txtStrikePrice.Visible = True
        cboStrikePrices.Visible = False
    End Sub
#End Region
#Region "FillSmartSearchControl"
    ''' <summary>
    ''' Clears the symbol and loads its choices only when both ids are numeric and positive. With
    ''' the default market "-1" no choices are loaded.
    ''' </summary>
    Private Sub FillSmartSearchControl()
        txtSymbol.Text = ""
        If (mstrExchangeId.Trim.Length > 0) AndAlso IsNumeric(mstrExchangeId) AndAlso CDbl(mstrExchangeId) > 0 AndAlso (mstrMarketId.Trim.Length > 0) AndAlso IsNumeric(mstrMarketId) AndAlso CDbl(mstrMarketId) > 0 Then
            txtSymbol.Choices = mobjUtilityScip.GetScriptSymbols(CInt(mstrExchangeId), CInt(mstrMarketId), "", "")
        End If
    End Sub
#End Region
#End Region
#Region "Events In code"
#Region "cmbInstrumentName_SelectedValueChanged"
    ''' <summary>
    ''' Enables or disables inputs by instrument prefix. FUT disables strike entry and calls
    ''' SetStrikePrices before clearing the expiry, since that call needs a non-empty expiry. COM
    ''' clears and disables expiry, strike and option type. All other prefixes enable everything. It
    ''' then refreshes option types, raises the event, clears the symbol, reloads the symbol choices
    ''' filtered by the selected instrument, and recomputes the token.
    ''' </summary>
    Private Sub cmbInstrumentName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInstrumentName.SelectedValueChanged
        If Not mblnDoNotFireAnyEvent Then


            txtStrikePrice.Enabled = True
            cmbOptionType.Enabled = True
            If cmbInstrumentName.Text.Trim.Length > 0 Then
                If cmbInstrumentName.Text.StartsWith("FUT") Then
                    ctlExpiryDate.Enabled = True
                    cmbOptionType.Enabled = True
                    txtStrikePrice.Enabled = False
                    cboStrikePrices.Enabled = False
                    SetStrikePrices()
                    ctlExpiryDate.ExpiryDate = ""
                ElseIf cmbInstrumentName.Text.StartsWith("COM") Then
                    ctlExpiryDate.ExpiryDate = ""
                    txtStrikePrice.Text = ""
                    ctlExpiryDate.Enabled = False
                    txtStrikePrice.Enabled = False
                    cmbOptionType.Enabled = False
                Else
                    ctlExpiryDate.Enabled = True
                    txtStrikePrice.Enabled = True
                    cboStrikePrices.Enabled = True
                    cmbOptionType.Enabled = True
                End If
            End If
            SetValues()
            RaiseEvent InstrumentNameValueChanged(sender, e)
            Try
                ' Clearing the symbol also raises SymbolValueChanged through
                ' txtSymbol_TextChanged.
                txtSymbol.Text = ""
                If Convert.ToString(cmbInstrumentName.SelectedItem).Trim.Length > 0 Then
                    txtSymbol.Choices = mobjUtilityScip.GetScriptSymbols(CInt(mstrExchangeId), CInt(mstrMarketId), Convert.ToString(cmbInstrumentName.SelectedItem), "")
                End If
                PopulateCurrentToken()
            Catch ex As Exception
                Trace.WriteLine("Error in ContractSelector.cmbInstrumentName_SelectedValueChanged() : " & ex.Message)
            End Try
        End If
    End Sub
#End Region
#Region "txtSymbol_TextChanged"
    Private Sub txtSymbol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSymbol.TextChanged
        RaiseEvent SymbolValueChanged(sender, e)

    End Sub
#End Region
#Region "ctlExpiryDate_ExpiryDateValueChanged"
    ''' <summary>
    ''' Raises the public event first and then refreshes the token, so listeners see the old
    ''' CurrentContract.
    ''' </summary>
    Private Sub ctlExpiryDate_ExpiryDateValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlExpiryDate.ExpiryDateValueChanged
        If Not mblnDoNotFireAnyEvent Then
            RaiseEvent ExpiryDateValueChanged(sender, e)
            PopulateCurrentToken()
        End If
    End Sub
#End Region
#Region "cboStrikePrices_SelectedValueChanged"
    ''' <summary>
    ''' Ignores selections made while the combo is being filled. Otherwise it copies the chosen
    ''' price into the hidden text box, raises the event and refreshes the token. If the text
    ''' changes, the copy also raises StrikePriceValueChanged from txtStrikePrice_TextChanged.
    ''' </summary>
    Private Sub cboStrikePrices_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStrikePrices.SelectedValueChanged
        If Not mblnDoNotFireAnyEvent AndAlso Not mblnAddingValues Then
            Me.txtStrikePrice.Text = cboStrikePrices.Text
            RaiseEvent StrikePriceValueChanged(sender, e)
            PopulateCurrentToken()
        End If
    End Sub
#End Region
#Region "txtStrikePrice_TextChanged"
    Private Sub txtStrikePrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStrikePrice.TextChanged
        If Not mblnDoNotFireAnyEvent Then
            RaiseEvent StrikePriceValueChanged(sender, e)
        End If
    End Sub
#End Region
#Region "cmbOptionType_SelectedValueChanged"
    ''' <summary>
    ''' Fires on user selection and also when SetOptionTypes selects its first item, so the token is
    ''' refreshed after option types are reloaded.
    ''' </summary>
    Private Sub cmbOptionType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOptionType.SelectedValueChanged
        If Not mblnDoNotFireAnyEvent Then
            RaiseEvent OptionTypeValueChanged(sender, e)
            PopulateCurrentToken()
        End If
    End Sub
#End Region
#Region "AutoResize"
    ''' <summary>
    ''' Sets the width to the right edge of the option type combo plus the margin. With the Load
    ''' layout that is 53 + 45 + 5 = 103.
    ''' </summary>
    Public Sub AutoResize()
        Me.Width = cmbOptionType.Left + cmbOptionType.Width + mintMargin
    End Sub
#End Region
#Region "AdjustWidth"
    ''' <summary>
    ''' Sums the widths of the visible panels. With the Load layout all five give 136 + 141 + 136 +
    ''' 128 + 110 = 651, and hiding option type gives 541.
    ''' </summary>
    Private Sub AdjustWidth()
        Dim intAdjustedWidth As Integer = 0
        If mblnShowInstrumentName Then intAdjustedWidth += Me.pnlInstrumentName.Width
        If mblnShowSymbol Then intAdjustedWidth += Me.pnlSymbol.Width
        If mblnShowExpiryDate Then intAdjustedWidth += Me.pnlExpiryDate.Width
        If mblnShowStrikePrice Then intAdjustedWidth += Me.pnlStrikePrice.Width
        If mblnShowOptionType Then intAdjustedWidth += Me.pnlOptionType.Width
        Me.Width = intAdjustedWidth
    End Sub
#End Region
#Region "ContractSelector_Load"
    ''' <summary>
    ''' Clears the loading flag so handlers triggered during layout cannot resolve a token. Load
    ''' then lays out the panels left to right (instrument at 0, symbol at 136, expiry at 277,
    ''' strike at 413, option type at 541), fills symbol choices if none exist yet, and resolves the
    ''' token once.
    ''' </summary>
    Private Sub ContractSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mblnLoadingComplete = False

        If mblnContractSelectorResize = False Then
            Me.Width = 720
            Me.Height = 40
            Me.pnlContractSelector.SetBounds(0, 0, 696, 32)
            Me.pnlInstrumentName.SetBounds(0, 0, 136, 32)
            Me.lblInstrumentName.SetBounds(2, 8, 62, 21)
            Me.cmbInstrumentName.SetBounds(64, 8, 70, 21)

            Me.pnlSymbol.SetBounds(136, 0, 141, 32)
            Me.lblSymbol.SetBounds(1, 8, 45, 20)
            Me.txtSymbol.SetBounds(48, 9, 88, 20)

            Me.pnlStrikePrice.SetBounds(413, 0, 128, 32)
            Me.lblStrikePrice.SetBounds(2, 8, 65, 21)
            Me.cboStrikePrices.SetBounds(67, 8, 58, 21)
            Me.txtStrikePrice.SetBounds(67, 8, 58, 20)

            Me.lblOptionType.SetBounds(2, 8, 56, 21)
            Me.pnlOptionType.SetBounds(541, 0, 110, 32)
            Me.cmbOptionType.SetBounds(53, 8, 45, 21)
            Me.pnlExpiryDate.SetBounds(277, 0, 136, 32)
            Me.lblExpiryDate.SetBounds(2, 8, 38, 24)
            Me.ctlExpiryDate.SetBounds(40, 8, 96, 24)
        End If

        If txtSymbol.Choices Is Nothing OrElse txtSymbol.Choices.Length = 0 Then
            FillSmartSearchControl()
        End If
        mblnLoadingComplete = True
        PopulateCurrentToken()
    End Sub
#End Region
#Region "pnlContractSelector_SizeChanged"
    ''' <summary>
    ''' Keeps the control as wide as its inner panel whenever that panel is resized.
    ''' </summary>
    Private Sub pnlContractSelector_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlContractSelector.SizeChanged
        Me.Width = Me.pnlContractSelector.Width
    End Sub
#End Region
#Region "Custom Procedures"
#Region "SetStrikePrices"
    ''' <summary>
    ''' Does nothing until both symbol and expiry are filled. It converts the expiry text to the
    ''' service's long form, fetches the strike prices, and assigns them through StrikePrices so the
    ''' combo or text box switch happens there.
    ''' </summary>
    Private Sub SetStrikePrices()
        If txtSymbol.Text.Trim.Length > 0 AndAlso ctlExpiryDate.ExpiryDate.Length > 0 Then
            Dim lngExpiryDate As Long = mobjUtilityScip.GetLongExpiryDateForScript(CInt(mstrExchangeId), ctlExpiryDate.ExpiryDate, mstrMarketId)
            Dim strStrikePrices() As String
            strStrikePrices = mobjUtilityScip.GetStrikePrices(mstrExchangeId, Me.txtSymbol.Text.Trim, Me.cmbInstrumentName.Text.ToUpper, lngExpiryDate, mstrMarketId)
            StrikePrices = strStrikePrices
        End If
    End Sub
#End Region
#Region "SetOptionTypes"
    ''' <summary>
    ''' Same preconditions as SetStrikePrices. It replaces the option type list and selects the
    ''' first entry when any are returned, which triggers a token refresh.
    ''' </summary>
    Private Sub SetOptionTypes()
        If txtSymbol.Text.Trim.Length > 0 AndAlso ctlExpiryDate.ExpiryDate.Length > 0 Then
            Dim lngExpiryDate As Long = mobjUtilityScip.GetLongExpiryDateForScript(CInt(mstrExchangeId), ctlExpiryDate.ExpiryDate, mstrMarketId)
            Dim strOptionTypes() As String = mobjUtilityScip.GetOptionTypes(mstrExchangeId, Me.txtSymbol.Text.Trim, Me.cmbInstrumentName.Text.ToUpper, lngExpiryDate, mstrMarketId)
            cmbOptionType.Items.Clear()
            cmbOptionType.Text = ""
            cmbOptionType.Items.AddRange(strOptionTypes)
            If strOptionTypes.Length > 0 Then cmbOptionType.SelectedIndex = 0
        End If
    End Sub
#End Region
#Region "ctlExpiryDate_ExpiryDateLostFocus"
    ''' <summary>
    ''' Only OPT instruments reload strike prices and option types when the expiry loses focus, and
    ''' only when mblnChangeControlsOnLostFocus is True.
    ''' </summary>
    Private Sub ctlExpiryDate_ExpiryDateLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlExpiryDate.ExpiryDateLostFocus
        If Not mblnDoNotFireAnyEvent Then
            If Me.cmbInstrumentName.Text.Trim.ToUpper.StartsWith("OPT") AndAlso mblnChangeControlsOnLostFocus Then
                SetStrikePrices()
                SetOptionTypes()
            End If
        End If
    End Sub
#End Region
#Region "txtSymbol_LostFocus"
    ''' <summary>
    ''' Compares the symbol case-insensitively with the last one seen. Expiry dates are reloaded
    ''' only on a real change, and never while events are suppressed. mstrOldSymbol is updated
    ''' either way, so a change made while suppressed is not reloaded later. The token is refreshed
    ''' on every lost focus unless events are suppressed.
    ''' </summary>
    Private Sub txtSymbol_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSymbol.LostFocus
        Try
            If mstrOldSymbol.Trim.ToUpper <> Me.txtSymbol.Text.Trim.ToUpper Then
                If Not mblnDoNotFireAnyEvent Then
                    ctlExpiryDate.ExpiryDates = mobjUtilityScip.GetExpiryDates(CInt(mstrExchangeId), CInt(mstrMarketId), txtSymbol.Text, cmbInstrumentName.Text, False)
                End If
                mstrOldSymbol = Me.txtSymbol.Text.Trim.ToUpper
            End If
            If Not mblnDoNotFireAnyEvent Then
                PopulateCurrentToken()
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ContractSelector.txtSymbol_LostFocus() : " & ex.Message)
        End Try
    End Sub
#End Region
#End Region
#Region "PopulateCurrentToken"
    ''' <summary>
    ''' Resolves the contract only after Load. When CheckParameters passes, it looks up the script
    ''' using the long expiry and the strike scaled by 100, and the token becomes its Id, or 0 if
    ''' none is found. When the checks fail, contract and token are reset. An exception is only
    ''' traced and leaves the previous contract and token in place.
    ''' </summary>
    Public Sub PopulateCurrentToken()
        If mblnLoadingComplete Then
            Try
                If CheckParameters(CInt(mstrExchangeId), CInt(mstrMarketId), Me.txtSymbol.Text, Me.cmbInstrumentName.Text, Me.ctlExpiryDate.ExpiryDate, Me.txtStrikePrice.Text, Me.cmbOptionType.Text) = True Then
                    mobjCurrentContract = mobjUtilityScip.GetScript(CInt(mstrExchangeId), CInt(mstrMarketId), txtSymbol.Text, cmbInstrumentName.Text, mobjUtilityScip.GetLongExpiryDateForScript(CInt(mstrExchangeId), Me.ctlExpiryDate.ExpiryDate, mstrMarketId), ActualStrikePrice, cmbOptionType.Text)
                    If mobjCurrentContract IsNot Nothing Then
                        mintToken = mobjCurrentContract.Id
                    Else
                        mintToken = 0
                    End If
                Else
                    mobjCurrentContract = Nothing
                    mintToken = 0
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in Current Token" & ex.Message)
            End Try
        End If
    End Sub
#End Region
#Region "CheckParameters"
    ''' <summary>
    ''' Requires positive exchange and market ids and a non-blank symbol, instrument and expiry.
    ''' Strike price and option type are accepted without checks, so a blank strike reaches
    ''' GetScript as -1.
    ''' </summary>
    Private Function CheckParameters(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, ByVal pstrSymbol As String, ByVal pstrInstrumentName As String, ByVal pstrExpiryDate As String, ByVal pstrStrikePrice As String, ByVal pstrOptionType As String) As Boolean
        If pintExchangeId <= 0 OrElse pintMarketId <= 0 Then Return False
        If pstrSymbol.Trim.Length = 0 OrElse pstrInstrumentName.Trim.Length = 0 OrElse pstrExpiryDate.Trim.Length = 0 Then Return False
        Return True
    End Function
#End Region
#End Region
End Class
