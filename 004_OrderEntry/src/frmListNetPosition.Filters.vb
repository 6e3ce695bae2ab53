Partial Public Class frmListNetPosition
    ''' <summary>
    ''' Slots of mstrFilterParam as SetListNetPositionValues fills them (frmListNetPosition.ServerCalls.vb):
    ''' the search of the screen that a broadcast record must match to be shown.
    ''' </summary>
    Private Enum Filters
        EXCH = 0
        USERID = 1
        SYMBOL = 2
        EXPIRY_DT = 3
        STRIKE_PRICE = 4
        INSTRUMENT = 5
        MARKET = 6
    End Enum
End Class
