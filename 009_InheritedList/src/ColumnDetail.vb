''' <summary>
''' One column of a list reply: name (record 1), type string (record 2), width (record 3) and
''' position (record 4). The type string is read by letter: 1st S (shown) or H (hidden), 2nd L/R/C
''' alignment, 3rd N (number), A (alphanumeric) or D (date), e.g. "SRNO".
''' </summary>
Public Class ColumnDetail
    Public Name As String = ""
    Public Length As Integer
    Public Position As Integer
    Public Visible As String = "S"
    Public Alignment As String = "L"
    Public DataType As String = "A"

    Public Sub SetType(ByVal pstrType As String)
        If pstrType Is Nothing Then Exit Sub
        pstrType = pstrType.Trim.ToUpper
        If pstrType.Length > 0 Then Visible = pstrType.Substring(0, 1)
        If pstrType.Length > 1 Then Alignment = pstrType.Substring(1, 1)
        If pstrType.Length > 2 Then DataType = pstrType.Substring(2, 1)
    End Sub
End Class
