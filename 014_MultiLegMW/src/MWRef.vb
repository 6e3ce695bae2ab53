' Stores and updates market-watch cell data and row layouts for a multi-leg grid. MWData holds one
' cell's text, data type, alert flag and colour state; for numeric cells the colour comes from
' comparing each new value with the previous one. MWRef is one instrument's array of cells: its
' constructor builds the array from a split broadcast message, and setAttributes then updates
' those same cells in place for market-watch and open-interest messages. StartAlert raises a timed
' alert flag on every cell. MWRow splits a flat row record into legs of five fields, and
' FillRowData maps "leg.column" keys onto an MWRef's cells so that a formula context can read
' them.
Imports Constant

''' <summary>
''' middle tier information container
''' </summary>
Public Class MWData
#Region "Private Variables"
    ''' <summary>
    ''' Raw cell text; for numeric types the Value setter compares each new value against this
    ''' previous value.
    ''' </summary>
    Private mstrValue As String
    Private _PromptAlert As Boolean
    ''' <summary>
    ''' Colour state for the grid; the Value setter recomputes it on every numeric assignment.
    ''' </summary>
    Private _State As GridConstants.CellState
    ''' <summary>
    ''' Picks the Value setter's path: DOUBLE_TYPE and INTEGER_TYPE compare numbers, and all other
    ''' types just store text.
    ''' </summary>
    Private _Type As GridConstants.DataType
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' Set on every cell by MWRef.StartAlert and cleared by its timer callback.
    ''' </summary>
    Public Property PromptAlert() As Boolean
        Set(ByVal Value As Boolean)
            _PromptAlert = Value
        End Set
        Get
            Return _PromptAlert
        End Get
    End Property
    Public Property State() As GridConstants.CellState
        Set(ByVal Value As GridConstants.CellState)
            _State = Value
        End Set
        Get
            Return (_State)
        End Get
    End Property
    Public Property Type() As GridConstants.DataType
        Set(ByVal Value As GridConstants.DataType)
            _Type = Value
        End Set
        Get
            Return (_Type)
        End Get
    End Property
    Public Property Value() As String
        Set(ByVal Value As String)
            If Type = GridConstants.DataType.DOUBLE_TYPE OrElse _
            Type = GridConstants.DataType.INTEGER_TYPE Then
                ' A cell with no stored value is treated as zero, so its first numeric assignment
                ' is compared against 0.
                If mstrValue Is Nothing Then
                    mstrValue = "0"
                End If
                If Value Is Nothing OrElse Value = "" Then
                    Value = mstrValue
                End If
                If mstrValue = "" Then mstrValue = "0"
                Dim dblValue As Double
                dblValue = Convert.ToDouble(Value)
                If dblValue > Convert.ToDouble(mstrValue) Then
                    State = GridConstants.CellState.CELL_STATE_GREEN
                ElseIf dblValue < Convert.ToDouble(mstrValue) Then
                    State = GridConstants.CellState.CELL_STATE_RED
                ElseIf dblValue = Convert.ToDouble(mstrValue) Then
                    State = GridConstants.CellState.CELL_STATE_NORMAL
                Else
                    State = GridConstants.CellState.CELL_STATE_NEW
                End If
                mstrValue = Value
            Else
                ' Non-numeric cells never hold Nothing; a Nothing value is stored as an empty
                ' string.
                If Value Is Nothing Then
                    Value = ""
                End If
                mstrValue = Value
            End If
        End Set
        Get
            Return mstrValue
        End Get
    End Property
#End Region
#Region "Constructors"
    Public Sub New()
        '''''''''''''''''''''''''''''''''''''''''''''
        ' Default New State is "CELL_STATE_NEW"     '
        '''''''''''''''''''''''''''''''''''''''''''''
        _State = GridConstants.CellState.CELL_STATE_NEW
    End Sub
    ''' <summary>
    ''' The type defaults to STRING_TYPE. The value is stored directly without the setter, so a new
    ''' cell keeps the state CELL_STATE_NEW until its first update.
    ''' </summary>
    Public Sub New(ByVal value As String, Optional ByVal ptype As GridConstants.DataType = GridConstants.DataType.STRING_TYPE)
        _Type = ptype
        _State = GridConstants.CellState.CELL_STATE_NEW
        If (CInt(ptype) = CInt(True) AndAlso value.Trim = "") Then
            Me.mstrValue = "0.00"
        Else
            Me.mstrValue = value
        End If
    End Sub
    ''' <summary>
    ''' Copies State, Type and the raw value from the source cell; PromptAlert is not copied and
    ''' starts False.
    ''' </summary>
    Public Sub New(ByVal pobjMWData As MWData)
        _State = pobjMWData.State
        _Type = pobjMWData.Type
        Me.mstrValue = pobjMWData.mstrValue
    End Sub
#End Region
End Class
Public Class MWRef
#Region "Enums"
    ''' <summary>
    ''' Field indexes inside an incoming message; only the open-interest entries are used, in
    ''' setAttributes.
    ''' </summary>
    Public Enum ValuePositionIn70
        Time = 1
        ExchangeId = 2
        MarketId = 3
        Token = 4
        OpenInterest = 5
        OpenInterestHigh = 6
        OpenInterestLow = 7
    End Enum
    Public Enum ATTRIBUTES
        NoChange = 0
        High = 1
        Low = 2
    End Enum
#End Region
#Region "Private members"
    ''' <summary>
    ''' Cell array indexed by field position in the broadcast message; it is built with 59 slots, 0
    ''' to 58.
    ''' </summary>
    Private mobjMWData() As MWData
    Private marrRows As ArrayList
    Private marrLegIds As ArrayList
    ''' <summary>
    ''' Shared by every MWRef instance; when False, setAttributes leaves the colour of cell 37
    ''' untouched.
    ''' </summary>
    Private Shared mblnShowSymbolColor As Boolean = True
    Private mobjTimer As System.Threading.Timer
#End Region
#Region "Public Properties"
    Public Shared Property AlertSelectionDuration() As Integer
        Set(ByVal Value As Integer)
            _AlertSelectionDuration = Value
        End Set
        Get
            Return _AlertSelectionDuration
        End Get
    End Property
    ''' <summary>
    ''' Returns the live array, so changes made through it change this instance's cells.
    ''' </summary>
    Public Property MWDataArray() As MWData()
        Set(ByVal Value() As MWData)
            mobjMWData = Value
        End Set
        Get
            Return mobjMWData
        End Get
    End Property
    Public Property Rows() As ArrayList
        Set(ByVal Value As ArrayList)
            marrRows = Value
        End Set
        Get
            Return marrRows
        End Get
    End Property
    Public Property LegIDs() As ArrayList
        Set(ByVal Value As ArrayList)
            marrLegIds = Value
        End Set
        Get
            Return marrLegIds
        End Get
    End Property
    Public Shared Property ShowSymbolColor() As Boolean
        Set(ByVal Value As Boolean)
            mblnShowSymbolColor = Value
        End Set
        Get
            Return mblnShowSymbolColor
        End Get
    End Property
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Types each column of the message by its text. Numeric text becomes DOUBLE_TYPE, for example
    ''' "12.5". Text longer than 10 trimmed characters that contains a digit and parses as a date
    ''' becomes DATE_TYPE. Anything else, such as "ABC", becomes STRING_TYPE. Columns past slot 58
    ''' are dropped with a trace message.
    ''' </summary>
    Public Sub New(ByVal lstrCol() As String)
        Dim lintCount As Integer
        ' Digits used to require at least one numeral before IsDate is tried on long text.
        Dim charArr() As Char = New Char() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}
        marrRows = New ArrayList
        marrLegIds = New ArrayList
        ReDim mobjMWData(58)
        Dim ex As Exception
        For lintCount = 0 To lstrCol.Length - 1
            If lintCount < mobjMWData.Length Then
                If (IsNumeric(lstrCol(lintCount))) Then
                    mobjMWData(lintCount) = New MWData(lstrCol(lintCount), GridConstants.DataType.DOUBLE_TYPE)
                ElseIf (lstrCol(lintCount).Trim.Length > 10) Then
                    Try
                        ' Continue For skips the STRING_TYPE assignment below once a date has been
                        ' stored.
                        If (lstrCol(lintCount).IndexOfAny(charArr) >= 0 AndAlso IsDate(lstrCol(lintCount))) Then
                            mobjMWData(lintCount) = New MWData(lstrCol(lintCount), GridConstants.DataType.DATE_TYPE)
                            Continue For
                        End If
                        mobjMWData(lintCount) = New MWData(lstrCol(lintCount), GridConstants.DataType.STRING_TYPE)
                    Catch ex
                    End Try
                Else
                    mobjMWData(lintCount) = New MWData(lstrCol(lintCount), GridConstants.DataType.STRING_TYPE)
                End If
            Else
                Trace.WriteLine("Inside MWRef constructor : The MWData length is smaller than the data received.")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Updates the existing cells from a later split message whose first field identifies the
    ''' message kind. Any exception is caught and traced, together with the raw message when one is
    ''' given, so a bad message never reaches the caller.
    ''' </summary>
    Public Sub setAttributes(ByVal lstrNewBroadCast As String(), Optional ByVal pstrOringinalMessage As String = "")
        Try
            If mobjMWData Is Nothing Then
                mobjMWData(lstrNewBroadCast.Length) = New MWData("0", GridConstants.DataType.DOUBLE_TYPE)
                Exit Sub
            End If
            Dim lintbroadCastLength As Int16
            ' A broadcast longer than the array replaces every cell with a fresh MWRef built from
            ' it. The loop length then stays zero, so the market-watch loop below does not run for
            ' that message.
            If lstrNewBroadCast.Length > mobjMWData.Length Then
                Dim objMWRef As New MWRef(lstrNewBroadCast)
                mobjMWData = objMWRef.mobjMWData
            Else
                lintbroadCastLength = lstrNewBroadCast.Length
            End If
            If lstrNewBroadCast(0) = Constants.MessageIdentifiers.MESSAGE_MARKET_WATCH_TEXT Then
                Dim newData As Double
                Dim oldData As Double
                Dim lint70Pos As Int16
                ' Walks each field up to the broadcast length; slots that hold Nothing are
                ' skipped.
                For lint70Pos = 0 To lintbroadCastLength - 1
                    If Not mobjMWData(lint70Pos) Is Nothing Then
                        ' When both the old and the new text are numeric, the cell turns green or
                        ' red and takes the new number. An equal value only resets the state to
                        ' NORMAL. For numeric-typed cells the Value setter then recomputes the
                        ' same state from its own comparison.
                        If (IsNumeric(lstrNewBroadCast(lint70Pos)) AndAlso IsNumeric(mobjMWData(lint70Pos).Value)) Then
                            newData = CDbl(lstrNewBroadCast(lint70Pos))
                            oldData = CDbl(mobjMWData(lint70Pos).Value)
                            If newData > oldData Then
                                mobjMWData(lint70Pos).State = GridConstants.CellState.CELL_STATE_GREEN
                                mobjMWData(lint70Pos).Value = CStr(newData)
                            ElseIf newData < oldData Then
                                mobjMWData(lint70Pos).State = GridConstants.CellState.CELL_STATE_RED
                                mobjMWData(lint70Pos).Value = CStr(newData)
                            Else
                                mobjMWData(lint70Pos).State = GridConstants.CellState.CELL_STATE_NORMAL
                            End If
                        Else
                            ' Cell 37 is excluded here because its state is set from fields 10 and
                            ' 8 below, and must not be reset to NORMAL.
                            If Not lint70Pos = 37 Then
                                mobjMWData(lint70Pos).State = GridConstants.CellState.CELL_STATE_NORMAL
                                If lstrNewBroadCast(lint70Pos).Trim.Length <> 0 AndAlso (IsNumeric(lstrNewBroadCast(lint70Pos)) OrElse (mobjMWData(lint70Pos).Type <> GridConstants.DataType.DOUBLE_TYPE AndAlso mobjMWData(lint70Pos).Type <> GridConstants.DataType.INTEGER_TYPE)) Then
                                    mobjMWData(lint70Pos).Value = lstrNewBroadCast(lint70Pos)
                                End If
                            End If
                        End If
                        If ShowSymbolColor Then
                            ' The sign of position 10 colours the symbol; blank or non-numeric
                            ' text leaves the colour as it was.
                            If lint70Pos = 10 Then
                                If (lstrNewBroadCast(lint70Pos).Trim.Length <> 0) AndAlso IsNumeric(lstrNewBroadCast(lint70Pos)) Then
                                    If CDbl(lstrNewBroadCast(lint70Pos)) > 0 Then
                                        mobjMWData(37).State = GridConstants.CellState.CELL_STATE_GREEN
                                    ElseIf CDbl(lstrNewBroadCast(lint70Pos)) < 0 Then
                                        mobjMWData(37).State = GridConstants.CellState.CELL_STATE_RED
                                    ElseIf CDbl(lstrNewBroadCast(lint70Pos)) = 0 Then
                                        mobjMWData(37).State = GridConstants.CellState.CELL_STATE_NORMAL
                                    End If
                                End If
                            ElseIf lint70Pos = 8 Then
                                If lstrNewBroadCast(lint70Pos).Trim.Length <> 0 AndAlso mobjMWData.Length >= 21 AndAlso Not mobjMWData(21) Is Nothing AndAlso mobjMWData(21).Value.Trim.Length > 0 AndAlso IsNumeric(lstrNewBroadCast(lint70Pos)) AndAlso IsNumeric(mobjMWData(21).Value) Then
                                    If CDbl(lstrNewBroadCast(lint70Pos)) > CDbl(mobjMWData(21).Value) Then
                                        mobjMWData(37).State = GridConstants.CellState.CELL_STATE_GREEN
                                    ElseIf CDbl(lstrNewBroadCast(lint70Pos)) < CDbl(mobjMWData(21).Value) Then
                                        mobjMWData(37).State = GridConstants.CellState.CELL_STATE_RED
                                    ElseIf CDbl(lstrNewBroadCast(lint70Pos)) = CDbl(mobjMWData(21).Value) Then
                                        mobjMWData(37).State = GridConstants.CellState.CELL_STATE_NORMAL
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            ElseIf lstrNewBroadCast(0) = Constants.MessageIdentifiers.MESSAGE_OPEN_INTEREST_TEXT Then
                Dim lintPosInPanel As Integer
                Const lintOpenInterestPosition As Integer = 5
                For lint70Pos As Integer = lintOpenInterestPosition To lstrNewBroadCast.Length - 1 ' lintOpenInterestPosition = 5 Is the Position of Open Interest in 70 MW
                    ' Fields after position 7 keep the last panel index, 56, because none of these
                    ' three checks matches them.
                    If lint70Pos = ValuePositionIn70.OpenInterest Then lintPosInPanel = 34 ' This is the position of Open Interest in MW Panel.
                    If lint70Pos = ValuePositionIn70.OpenInterestHigh Then lintPosInPanel = 55 ' This is the position of H:OI in MW Panel.
                    If lint70Pos = ValuePositionIn70.OpenInterestLow Then lintPosInPanel = 56 ' This is the position of L:OI in MW Panel.
                    ' A blank panel cell is seeded with "0" so that the numeric comparison below
                    ' can run on the first update.
                    If mobjMWData(lintPosInPanel).Value Is Nothing OrElse mobjMWData(lintPosInPanel).Value.Trim.Length = 0 Then mobjMWData(lintPosInPanel).Value = CStr(0)
                    Dim newData As Double
                    Dim oldData As Double
                    ' Uses the same compare-and-colour rule as market-watch fields; non-numeric
                    ' incoming text is ignored.
                    If (IsNumeric(lstrNewBroadCast(lint70Pos)) AndAlso IsNumeric(mobjMWData(lintPosInPanel).Value)) Then
                        newData = CDbl(lstrNewBroadCast(lint70Pos))
                        oldData = CDbl(mobjMWData(lintPosInPanel).Value)
                        If newData > oldData Then
                            mobjMWData(lintPosInPanel).State = GridConstants.CellState.CELL_STATE_GREEN
                            mobjMWData(lintPosInPanel).Value = CStr(newData)
                        ElseIf newData < oldData Then
                            mobjMWData(lintPosInPanel).State = GridConstants.CellState.CELL_STATE_RED
                            mobjMWData(lintPosInPanel).Value = CStr(newData)
                        Else
                            mobjMWData(lintPosInPanel).State = GridConstants.CellState.CELL_STATE_NORMAL
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            If Not pstrOringinalMessage Is Nothing AndAlso pstrOringinalMessage.Trim.Length > 0 Then
                Trace.WriteLine("Error in SetAttributes while processing the message " & pstrOringinalMessage)
            End If
            Trace.WriteLine("Error in SetAttributes Exception :- " & ex.Message)
            Trace.WriteLine("Error in SetAttributes Exception :- " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Returns cell 16 for a buy and cell 19 otherwise. A missing or non-numeric value is swallowed
    ''' and returns 0.
    ''' </summary>
    Public Function getPrice(ByVal pblnIsBuy As Boolean) As Double
        Try
            If pblnIsBuy Then
                Return CDbl(mobjMWData(16).Value)
            Else
                Return CDbl(mobjMWData(19).Value)
            End If
        Catch ex As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Returns cell 15 for a buy and cell 18 otherwise, with the same fallback of 0 on any
    ''' conversion failure.
    ''' </summary>
    Public Function getQuantity(ByVal pblnIsBuy As Boolean) As Integer
        Try
            If pblnIsBuy Then
                Return CInt(mobjMWData(15).Value)
            Else
                Return CInt(mobjMWData(18).Value)
            End If
        Catch ex As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Alert duration in seconds, shared by all instances; the default of 60 gives a timer due time
    ''' of 60000 ms.
    ''' </summary>
    Private Shared _AlertSelectionDuration As Integer = 60
    ''' <summary>
    ''' Turns on PromptAlert for every cell and starts a one-shot timer that turns it off after
    ''' AlertSelectionDuration seconds. Calling it again disposes the pending timer first, so the
    ''' alert period restarts from the latest call.
    ''' </summary>
    Public Sub StartAlert()
        If Me.mobjMWData IsNot Nothing AndAlso Me.mobjMWData.Length > 0 Then
            If Me.mobjTimer IsNot Nothing Then
                Me.mobjTimer.Dispose()
            End If
            ' A period of Infinite makes the timer fire only once.
            Me.mobjTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf StopAlertSelection), Nothing, MWRef.AlertSelectionDuration * 1000, System.Threading.Timeout.Infinite)
            For Each lobjMWData As MWData In Me.MWDataArray
                If lobjMWData IsNot Nothing Then
                    lobjMWData.PromptAlert = True
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs as the timer callback on a thread-pool thread. It drops the timer reference and clears
    ''' PromptAlert on every non-null cell of the current array.
    ''' </summary>
    Private Sub StopAlertSelection()
        If Me.mobjTimer IsNot Nothing Then
            Me.mobjTimer = Nothing
        End If
        For Each lobjMWData As MWData In Me.MWDataArray
            If lobjMWData IsNot Nothing Then
                lobjMWData.PromptAlert = False
            End If
        Next
    End Sub
#End Region
End Class
Public Class MWRow
    Public Const HEIGHT As Integer = 20
    ''' <summary>
    ''' Fields per leg in a row record; MaxDataInLeg exposes it as text.
    ''' </summary>
    Private Const MAX_DATA_IN_LEG As Integer = 5
    ''' <summary>
    ''' Offsets within one leg's group in a row record; the constructor reads only Id through
    ''' Rowstate with a stride of five.
    ''' </summary>
    Public Enum MWROW_FIELDS
        Id = 0
        Exchange = 1
        Market = 2
        Token = 3
        Rowstate = 4
        YPos = 5
        PositionOnScreen = 6
        SIZE = 7
    End Enum
#Region "Private members"
    Private mintPositionOnScreen As Integer
    Private mintYPosition As Int16
    ''' <summary>
    ''' One key per leg in the form Token^Exchange^Market, which GetMarketId splits again.
    ''' </summary>
    Private mstrKeysTEM() As String
    Private mintTokens() As Integer
    Private mintIds() As Integer
    Private mintRowstates() As Integer
    ''' <summary>
    ''' Maps "legId.columnName" to the MWData cell shown in that column; it is created on the first
    ''' FillRowData call.
    ''' </summary>
    Private mhtRowData As Hashtable
    ''' <summary>
    ''' Formula evaluation context built over mhtRowData, so it reads the entries that FillRowData
    ''' adds.
    ''' </summary>
    Private mobjFormulaContext As EvaluationContext
#End Region
#Region "Public Properties"
    Public Property PositionOnScreen() As Integer
        Set(ByVal Value As Integer)
            mintPositionOnScreen = Value
        End Set
        Get
            Return mintPositionOnScreen
        End Get
    End Property
    Public Property YPosition() As Int16
        Set(ByVal Value As Int16)
            mintYPosition = Value
        End Set
        Get
            Return mintYPosition
        End Get
    End Property
    Public Property KeysTEM() As String()
        Set(ByVal Value() As String)
            mstrKeysTEM = Value
        End Set
        Get
            Return mstrKeysTEM
        End Get
    End Property
    Public Property Tokens() As Integer()
        Set(ByVal Value() As Integer)
            mintTokens = Value
        End Set
        Get
            Return mintTokens
        End Get
    End Property
    Public Property IDs() As Integer()
        Set(ByVal Value() As Integer)
            mintIds = Value
        End Set
        Get
            Return mintIds
        End Get
    End Property
    Public Property RowStates() As Integer()
        Set(ByVal Value() As Integer)
            Me.mintRowstates = Value
        End Set
        Get
            Return mintRowstates
        End Get
    End Property
    Public Property RowDataHash() As Hashtable
        Set(ByVal Value As Hashtable)
            mhtRowData = Value
        End Set
        Get
            Return mhtRowData
        End Get
    End Property
    Public Property FormulaContext() As EvaluationContext
        Set(ByVal Value As EvaluationContext)
            mobjFormulaContext = Value
        End Set
        Get
            Return mobjFormulaContext
        End Get
    End Property
#End Region

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Splits the record into legs of five fields: Id, Exchange, Market, Token and Rowstate. For
    ''' example, a 10-field record gives two legs, with legs reading from offsets 0 and 5. Id, Token
    ''' and Rowstate must parse as integers. Any failure is rethrown with "MWRow Data Is Missing"
    ''' appended and the original exception kept as the inner exception.
    ''' </summary>
    Public Sub New(ByVal parrstrRow() As String)
        Try
            Dim lintpos As Int16 = 0
            Dim lint70Pos As Integer = -1
            ' Length / 5 is a Double that is rounded when it is stored in an Integer, giving the
            ' upper bound of the per-leg arrays; for example, 10 fields give 1.
            lint70Pos = (parrstrRow.Length / 5) - 1
            ReDim mstrKeysTEM(lint70Pos)
            ReDim mintTokens(lint70Pos)
            ReDim mintIds(lint70Pos)
            ReDim mintRowstates(lint70Pos)
            ' The upper bound is evaluated once before the loop starts, so reusing the variable as
            ' the counter still gives legs 0 through that bound.
            For lint70Pos = 0 To lint70Pos
                mintIds(lint70Pos) = CInt(parrstrRow(MWROW_FIELDS.Id + lintpos))
                mintTokens(lint70Pos) = CInt(parrstrRow(MWROW_FIELDS.Token + lintpos))
                mstrKeysTEM(lint70Pos) = parrstrRow(MWROW_FIELDS.Token + lintpos) & "^" & parrstrRow(MWROW_FIELDS.Exchange + lintpos) & "^" & parrstrRow(MWROW_FIELDS.Market + lintpos)
                mintRowstates(lint70Pos) = CInt(parrstrRow(MWROW_FIELDS.Rowstate + lintpos))
                lintpos = lintpos + 5
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message + "MWRow Data Is Missing", ex)
        End Try
    End Sub

    Public Shared ReadOnly Property MaxDataInLeg() As String
        Get
            Return CStr(MAX_DATA_IN_LEG)
        End Get
    End Property

    ''' <summary>
    ''' Registers one entry per formula-builder column for the given leg, keyed for example "2.X"
    ''' for leg 2 and column X. Each entry holds the MWData object at that column's PositionInBC.
    ''' Keys that already exist are kept, so the first MWRef registered for a leg wins. The value is
    ''' the cell object itself, so later in-place updates to it through setAttributes show up under
    ''' the key.
    ''' </summary>
    Public Sub FillRowData(ByVal pintLegId As Int16, ByRef pobjMWRef As MWRef)
        If mhtRowData Is Nothing Then
            mhtRowData = New Hashtable
            mobjFormulaContext = New EvaluationContext(mhtRowData)
        End If
        Dim lobjColumn As frmFormulaBuilder.Column
        Dim lmwData() As MWData
        For lintCnt As Int16 = 0 To frmFormulaBuilder.ListColoumn.listColumn.Length - 1
            lobjColumn = frmFormulaBuilder.ListColoumn.listColumn(lintCnt)
            lmwData = pobjMWRef.MWDataArray
            If Not mhtRowData.Contains(CStr(pintLegId) & "." & lobjColumn.Name) Then
                mhtRowData.Add(CStr(pintLegId) & "." & lobjColumn.Name, lmwData(lobjColumn.PositionInBC))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the third part of the leg's key as an integer; for example, "1234^1^2" gives 2. A
    ''' blank market part or a missing key array gives 0, and non-numeric market text makes
    ''' Integer.Parse throw.
    ''' </summary>
    Public Function GetMarketId(ByVal pintLegId As Integer) As Integer
        Dim lintMarketId As Integer = 0
        Dim largTemData() As String
        Dim lstrTemData As String
        If Not mstrKeysTEM Is Nothing AndAlso mstrKeysTEM.Length > 0 AndAlso mstrKeysTEM.Length >= pintLegId Then
            lstrTemData = mstrKeysTEM(pintLegId)
            largTemData = lstrTemData.Split(New Char() {"^"c})
            If Not largTemData Is Nothing AndAlso largTemData.Length >= 3 Then
                Dim lstrMarketId As String = largTemData(2)
                If Not lstrMarketId Is Nothing AndAlso lstrMarketId.Trim.Length > 0 Then
                    lintMarketId = Integer.Parse(lstrMarketId)
                End If
            End If
        End If
        largTemData = Nothing
        Return lintMarketId
    End Function
End Class
''' <summary>
''' Field positions 0 to 5 in a saved formula record; size gives the field count, 6.
''' </summary>
Friend Enum SaveParameters
    BackOfficeId = 0
    FormulaName = 1
    Formula = 2
    NoOfLegs = 3
    Rowstate = 4
    FormulaId = 5
    size = 6
End Enum
