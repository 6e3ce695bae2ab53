' Stand-in for the spreadsheet host program's Workbooks, Workbook and Window objects (see Application.vb).
' A workbook is saved as a plain text file of its own: a line "ACTIVE<tab>n" (the selected sheet, from 1),
' then per sheet "SHEET<tab>name" and one "row<tab>column<tab>value" line per kept cell, with \, tab,
' CR and LF in names and values written as \\, \t, \r and \n. Open reads that file back.
Imports System.IO
Imports System.Text

Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly mobjApplication As Application
    Private ReadOnly mobjItems As New List(Of Workbook)

    Friend Sub New(ByVal pobjApplication As Application)
        mobjApplication = pobjApplication
    End Sub

    ''' <summary>A new workbook with one sheet, "Sheet1", which becomes the active workbook.</summary>
    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        Dim lobjBook As New Workbook(mobjApplication)
        lobjBook.Sheets.Add()
        Return Keep(lobjBook)
    End Function

    ''' <summary>Reads a workbook saved by Workbook.SaveAs; it becomes the active workbook.</summary>
    Public Function Open(ByVal Filename As String) As Workbook
        Dim lobjBook As New Workbook(mobjApplication)
        lobjBook.FullName = Filename
        Dim lintActive As Integer = 1
        Dim lobjSheet As Worksheet = Nothing
        For Each lstrLine As String In File.ReadAllLines(Filename, Encoding.UTF8)
            Dim lstrFields() As String = lstrLine.Split(ControlChars.Tab)
            If lstrFields(0) = "ACTIVE" Then
                lintActive = CInt(lstrFields(1))
            ElseIf lstrFields(0) = "SHEET" Then
                lobjSheet = lobjBook.Sheets.Add(After:=If(lobjBook.Sheets.Count = 0, Nothing, lobjBook.Sheets(lobjBook.Sheets.Count)))
                lobjSheet.Name = Unescape(lstrFields(1))
            ElseIf lstrFields.Length = 3 AndAlso lobjSheet IsNot Nothing Then
                lobjSheet.Cells(CInt(lstrFields(0)), CInt(lstrFields(1))) = Unescape(lstrFields(2))
            Else
                Throw New IOException(Filename & " is not a workbook this program saved")
            End If
        Next
        If lobjBook.Sheets.Count = 0 Then Throw New IOException(Filename & " holds no sheet")
        lobjBook.Sheets(lintActive).Select()
        Return Keep(lobjBook)
    End Function

    Private Function Keep(ByVal pobjBook As Workbook) As Workbook
        SyncLock mobjItems
            mobjItems.Add(pobjBook)
        End SyncLock
        mobjApplication.ActiveWorkbook = pobjBook
        Return pobjBook
    End Function

    ''' <summary>Closes every open workbook (unsaved changes are dropped).</summary>
    Public Sub Close()
        SyncLock mobjItems
            mobjItems.Clear()
        End SyncLock
        mobjApplication.ActiveWorkbook = Nothing
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mobjItems.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        SyncLock mobjItems
            Return mobjItems.ToList().GetEnumerator()
        End SyncLock
    End Function

    Friend Shared Function Escape(ByVal pstrText As String) As String
        Return pstrText.Replace("\", "\\").Replace(ControlChars.Tab, "\t").Replace(ControlChars.Cr, "\r").Replace(ControlChars.Lf, "\n")
    End Function

    Friend Shared Function Unescape(ByVal pstrText As String) As String
        Dim lobjText As New StringBuilder
        Dim i As Integer = 0
        Do While i < pstrText.Length
            If pstrText(i) = "\"c AndAlso i + 1 < pstrText.Length Then
                i += 1
                Select Case pstrText(i)
                    Case "t"c : lobjText.Append(ControlChars.Tab)
                    Case "r"c : lobjText.Append(ControlChars.Cr)
                    Case "n"c : lobjText.Append(ControlChars.Lf)
                    Case Else : lobjText.Append(pstrText(i))
                End Select
            Else
                lobjText.Append(pstrText(i))
            End If
            i += 1
        Loop
        Return lobjText.ToString()
    End Function
End Class

Public Class Workbook
    Private ReadOnly mobjApplication As Application
    Private ReadOnly mobjWindow As New Window

    ''' <summary>The sheets in order; Worksheets is the same collection.</summary>
    Public ReadOnly Property Sheets As Sheets
    Public Property ActiveSheet As Worksheet
    ''' <summary>The file it was opened from or saved to ("" until then).</summary>
    Public Property FullName As String = ""

    Friend Sub New(ByVal pobjApplication As Application)
        mobjApplication = pobjApplication
        Sheets = New Sheets(Me)
    End Sub

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return Sheets
        End Get
    End Property

    ''' <summary>The workbook has one window (Index 1).</summary>
    Public ReadOnly Property Windows(ByVal Index As Object) As Window
        Get
            If CInt(Index) <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(Index))
            Return mobjWindow
        End Get
    End Property

    Public Sub Activate()
        mobjApplication.ActiveWorkbook = Me
    End Sub

    ''' <summary>Writes the workbook, its sheets, the selected sheet and every kept cell, to Filename.</summary>
    Public Sub SaveAs(ByVal Filename As String)
        Dim lobjText As New StringBuilder
        lobjText.Append("ACTIVE").Append(ControlChars.Tab).Append(Sheets.IndexOf(ActiveSheet) + 1).AppendLine()
        For Each lobjSheet As Worksheet In Sheets
            lobjText.Append("SHEET").Append(ControlChars.Tab).Append(Workbooks.Escape(lobjSheet.Name)).AppendLine()
            For Each lobjCell As KeyValuePair(Of Tuple(Of Integer, Integer), Object) In lobjSheet.KeptCells()
                lobjText.Append(lobjCell.Key.Item1).Append(ControlChars.Tab).Append(lobjCell.Key.Item2).Append(ControlChars.Tab).Append(Workbooks.Escape(CStr(lobjCell.Value))).AppendLine()
            Next
        Next
        File.WriteAllText(Filename, lobjText.ToString(), Encoding.UTF8)
        FullName = Filename
    End Sub
End Class

Public Class Window
    Public Property Caption As Object
End Class
