''' <summary>
''' Holds the list-view colour rules of a user, per screen (form name). The rules are read from
''' &lt;StartupPath&gt;/&lt;userId&gt;/ListColors.txt, one rule per line:
''' formName|priority|columnIdentifier|isColumnId(0/1)|condition|compareValue|backColorArgb|foreColorArgb
''' A blank colour leaves that colour unchanged. The local-database flag is kept for the callers; the
''' rules are kept in the same file either way.
''' </summary>
Public Class ColorController

    Private mlngUserId As Long
    Private mblnIsLDB As Boolean
    Private mobjRules As New Hashtable

    Public Sub New(ByVal plngUserId As Long, ByVal pstrStartupPath As String, ByVal pblnIsLDB As Boolean)
        mlngUserId = plngUserId
        mblnIsLDB = pblnIsLDB
        Dim lstrFile As String = IO.Path.Combine(IO.Path.Combine(pstrStartupPath, plngUserId.ToString), "ListColors.txt")
        If Not IO.File.Exists(lstrFile) Then Exit Sub
        For Each lstrLine As String In IO.File.ReadAllLines(lstrFile)
            Dim lstrFields() As String = lstrLine.Split("|"c)
            If lstrFields.Length < 8 Then Continue For
            Try
                Dim lobjInfo As New ColorInfo
                lobjInfo.Priority = CInt(lstrFields(1))
                lobjInfo.ColumnIdentifier = lstrFields(2)
                lobjInfo.ColumnId = (lstrFields(3).Trim = "1")
                lobjInfo.ComparisonCondition = lstrFields(4).Trim
                lobjInfo.CompareValue = lstrFields(5)
                If lstrFields(6).Trim.Length > 0 Then lobjInfo.BackColor = Color.FromArgb(CInt(lstrFields(6)))
                If lstrFields(7).Trim.Length > 0 Then lobjInfo.ForeColor = Color.FromArgb(CInt(lstrFields(7)))
                ColorInfoCollection(lstrFields(0)).Add(lobjInfo)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine("Invalid colour rule skipped: " & lstrLine)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The rules of one screen, by form name (empty when it has none).
    ''' </summary>
    Public ReadOnly Property ColorInfoCollection(ByVal pstrFormName As String) As ColorInfoCollection
        Get
            Dim lstrKey As String = pstrFormName.Trim.ToUpper
            If Not mobjRules.Contains(lstrKey) Then mobjRules.Add(lstrKey, New ColorInfoCollection)
            Return CType(mobjRules(lstrKey), ColorInfoCollection)
        End Get
    End Property
End Class
