''' <summary>
''' Cell states, cell data types, sort kinds and fill styles of the market watch grids
''' (014 MultiLegMW and 004's market watch, auction and indices screens). The files use
''' several names for one value; each name is kept as an alias of that value.
''' </summary>
Public Class GridConstants

    Public Enum CellState
        CELL_STATE_NEW = 0
        CELL_STATE_NORMAL = 1
        CELL_STATE_GREEN = 2
        CELL_STATE_RED = 3
        Norm = CELL_STATE_NORMAL
        Up = CELL_STATE_GREEN
        Down = CELL_STATE_RED
    End Enum

    ''' <summary>The numeric type is -1: MWData's constructor gives a blank numeric cell "0.00" by that value.</summary>
    Public Enum DataType
        STRING_TYPE = 0
        DOUBLE_TYPE = -1
        INTEGER_TYPE = 1
        DATE_TYPE = 2
        TYPE_INDEXED = 3
        dtBool = 4
        Cellgif = 5
        Cellddc = 6
        dtString = STRING_TYPE
        dtNumber = DOUBLE_TYPE
        dtDate = DATE_TYPE
        Text = STRING_TYPE
        CellText = STRING_TYPE
        TYPE_STRING = STRING_TYPE
        Number = DOUBLE_TYPE
        TYPE_NUMBER = DOUBLE_TYPE
    End Enum

    Public Enum SortType
        Auto = 0
        Alarm = 1
        Click = 2
        Sort_Continuous = 3
    End Enum

    Public Enum FillStyleBorder
        stgFillRow = 0
        Rectangle = 1
        FontColor = 2
        Line_Border = 3
        WithoutFixedCell = 4
    End Enum

End Class
