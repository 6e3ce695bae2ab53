''' <summary>
''' Parses a server reply: records are split by "~" and the fields of each record by "|".
''' Record 0 is the header "status|message|rowCount|...". A single-record (pre-edit) reply has its
''' field names at General.ROW_COLUMN_NAME and its values at General.ROW_DATA_START; a list reply has
''' names at 1, types, widths and positions at 2-4 and data from 5.
''' A record or field outside the reply reads as Nothing; writing a field past a record's end
''' lengthens the record, writing to a missing record is ignored.
''' </summary>
<Serializable()> _
Public Class RecordHelper

    Public Const RECORD_SEPARATOR As Char = "~"c
    Public Const FIELD_SEPARATOR As Char = "|"c

    ''' <summary>The records, each an array of its fields. Fields may be changed in place.</summary>
    Public records As String()()

    Public Sub New(ByVal pstrData As String)
        If pstrData Is Nothing Then
            records = New String(-1)() {}
            Return
        End If
        Dim lstrRecords() As String = pstrData.Split(RECORD_SEPARATOR)
        ReDim records(lstrRecords.Length - 1)
        For lintRecord As Integer = 0 To lstrRecords.Length - 1
            records(lintRecord) = lstrRecords(lintRecord).Split(FIELD_SEPARATOR)
        Next
    End Sub

    Public ReadOnly Property numberOfRecords() As Integer
        Get
            Return records.Length
        End Get
    End Property

    Public Function numberOfFields(ByVal pintRecord As Integer) As Integer
        If pintRecord < 0 OrElse pintRecord >= records.Length Then Return 0
        Return records(pintRecord).Length
    End Function

    Public Function getRecord(ByVal pintRecord As Integer) As String()
        If pintRecord < 0 OrElse pintRecord >= records.Length Then Return Nothing
        Return records(pintRecord)
    End Function

    Public Function getField(ByVal pintRecord As Integer, ByVal pintField As Integer) As String
        If pintRecord < 0 OrElse pintRecord >= records.Length Then Return Nothing
        If pintField < 0 OrElse pintField >= records(pintRecord).Length Then Return Nothing
        Return records(pintRecord)(pintField)
    End Function

    ''' <summary>
    ''' Writes a field; one past the end of the record lengthens it with blank fields (the order
    ''' book marks the totals row in field 4 of a header that has four).
    ''' </summary>
    Public Sub setField(ByVal pintRecord As Integer, ByVal pintField As Integer, ByVal pstrValue As String)
        If pintRecord < 0 OrElse pintRecord >= records.Length Then Return
        If pintField < 0 Then Return
        If pintField >= records(pintRecord).Length Then
            Dim lintLength As Integer = records(pintRecord).Length
            ReDim Preserve records(pintRecord)(pintField)
            For lintBlank As Integer = lintLength To pintField
                records(pintRecord)(lintBlank) = ""
            Next
        End If
        records(pintRecord)(pintField) = pstrValue
    End Sub

    ''' <summary>
    ''' Position of a field name in the names record (compared without regard to case), or -1.
    ''' </summary>
    Private Function GetFieldIndex(ByVal pstrName As String, ByVal pintNamesRecord As Integer) As Integer
        If pstrName Is Nothing OrElse pintNamesRecord < 0 OrElse pintNamesRecord >= records.Length Then Return -1
        Dim lstrNames() As String = records(pintNamesRecord)
        For lintField As Integer = 0 To lstrNames.Length - 1
            If String.Equals(lstrNames(lintField), pstrName, StringComparison.OrdinalIgnoreCase) Then Return lintField
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Reads the field of record pintRecord whose name stands at the same position in the names
    ''' record (General.ROW_COLUMN_NAME unless given). An unknown name reads as Nothing.
    ''' </summary>
    Public Function getFieldByName(ByVal pintRecord As Integer, ByVal pstrName As String, _
                                   Optional ByVal pintNamesRecord As Integer = Constants.General.ROW_COLUMN_NAME) As String
        Dim lintField As Integer = GetFieldIndex(pstrName, pintNamesRecord)
        If lintField < 0 Then Return Nothing
        Return getField(pintRecord, lintField)
    End Function

    Public Sub setFieldByName(ByVal pintRecord As Integer, ByVal pstrName As String, ByVal pstrValue As String, _
                              Optional ByVal pintNamesRecord As Integer = Constants.General.ROW_COLUMN_NAME)
        Dim lintField As Integer = GetFieldIndex(pstrName, pintNamesRecord)
        If lintField < 0 Then Return
        setField(pintRecord, lintField, pstrValue)
    End Sub

    ''' <summary>The reply text, with any fields changed since it was parsed.</summary>
    Public Function GetActualData() As String
        Dim lstrRecords(records.Length - 1) As String
        For lintRecord As Integer = 0 To records.Length - 1
            lstrRecords(lintRecord) = String.Join(FIELD_SEPARATOR, records(lintRecord))
        Next
        Return String.Join(RECORD_SEPARATOR, lstrRecords)
    End Function

End Class
