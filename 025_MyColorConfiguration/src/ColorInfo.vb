''' <summary>
''' One colour rule of the list views: rows whose cell in the column (by header text, or by column
''' id when ColumnId is set) compares true against CompareValue take the rule's colours and font.
''' A lower Priority number wins.
''' </summary>
Public Class ColorInfo
    Public Property Priority() As Integer
    Public Property ColumnIdentifier() As String = ""
    Public Property ColumnId() As Boolean
    Public Property ComparisonCondition() As String = "="
    Public Property CompareValue() As String = ""
    Public Property BackColor() As Color
    Public Property ForeColor() As Color
    Public Property Font() As Font
End Class
