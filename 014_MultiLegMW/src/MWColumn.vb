Imports Constant

''' <summary>
''' One column of a market watch grid. From a market watch reply each column record is
''' ID|Name|LegID|Position|PositionInMessage|Width|Type|SortSequence|SortDirection|FormulaID|FormulaText|RowState
''' (Position is field 3; PositionInMessage -1 marks a fixed text column showing its name; Type
''' N number, A text, D date, I indexed; SortDirection 0 none, 1 ascending, 2 descending; a
''' formula column has FormulaText and shows the formula's result).
''' </summary>
Public Class MWColumn
    Public Enum Fields
        ID = 0
        Name = 1
        LegID = 2
        Position = 3
        PositionInMessage = 4
        Width = 5
        Type = 6
        SortSequence = 7
        SortDirection = 8
        FormulaID = 9
        FormulaText = 10
        RowState = 11
    End Enum

    Public Property ID As Integer
    Public Property Name As String = ""
    Public Property LegID As Integer
    Public Property Position As Integer
    Public Property PositionInMessage As Integer = -1
    Public Property Width As Integer = 80
    Public Property Type As GridConstants.DataType = GridConstants.DataType.STRING_TYPE
    Public Property SortSequence As Integer
    Public Property SortDirection As Integer
    Public Property FormulaID As Integer
    Public Property FormulaText As String = ""
    Public Property RowState As Integer
    ''' <summary>X of the column's left edge in the grid, kept by whoever lays the columns out.</summary>
    Public Property StartingPosition As Integer

    Public Sub New()
    End Sub

    ''' <summary>Reads a column record; pobjLegNames (the legs' names) is kept for the legs' captions.</summary>
    Public Sub New(ByVal pstrValues() As String, ByVal pobjLegNames As ArrayList)
        ID = ToInt(Field(pstrValues, Fields.ID), 0)
        Name = Field(pstrValues, Fields.Name)
        LegID = ToInt(Field(pstrValues, Fields.LegID), 0)
        Position = ToInt(Field(pstrValues, Fields.Position), 0)
        PositionInMessage = ToInt(Field(pstrValues, Fields.PositionInMessage), -1)
        Width = ToInt(Field(pstrValues, Fields.Width), 80)
        SetType(Field(pstrValues, Fields.Type))
        SortSequence = ToInt(Field(pstrValues, Fields.SortSequence), 0)
        SortDirection = ToInt(Field(pstrValues, Fields.SortDirection), 0)
        FormulaID = ToInt(Field(pstrValues, Fields.FormulaID), 0)
        FormulaText = Field(pstrValues, Fields.FormulaText)
        RowState = ToInt(Field(pstrValues, Fields.RowState), 0)
    End Sub

    Private Shared Function Field(ByVal pstrValues() As String, ByVal penmField As Fields) As String
        If pstrValues Is Nothing OrElse pstrValues.Length <= penmField OrElse pstrValues(penmField) Is Nothing Then Return ""
        Return pstrValues(penmField).Trim
    End Function

    Private Shared Function ToInt(ByVal pstrValue As String, ByVal pintDefault As Integer) As Integer
        Dim ldblValue As Double
        If Double.TryParse(pstrValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldblValue) Then Return CInt(ldblValue)
        Return pintDefault
    End Function

    ''' <summary>
    ''' Sets Type from a type code: the list layout's flags (e.g. "SRNO": the data letter N, A or D)
    ''' or a single letter; I is indexed.
    ''' </summary>
    Public Sub SetType(ByVal pstrType As String)
        Dim lstrType As String = If(pstrType, "").Trim.ToUpperInvariant
        Dim lstrData As String = If(lstrType.Length >= 3, lstrType.Substring(2, 1), lstrType)
        Select Case lstrData
            Case "N" : Type = GridConstants.DataType.DOUBLE_TYPE
            Case "D" : Type = GridConstants.DataType.DATE_TYPE
            Case "I" : Type = GridConstants.DataType.TYPE_INDEXED
            Case Else : Type = GridConstants.DataType.STRING_TYPE
        End Select
    End Sub
End Class
