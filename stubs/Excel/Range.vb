' Stand-in for the spreadsheet host program's Range object and its Font, Interior and Borders (see
' Application.vb). A range is a block of a worksheet's cells: its Value is read from and written to the
' sheet. The stand-in has no window, so the look of the cells (fonts, colours, borders, alignment,
' widths, number formats, locking) is taken and kept on the range object only, never drawn.

Public Class Range
    Friend Const MAX_ROW As Integer = 1048576
    Friend Const MAX_COLUMN As Integer = 16384

    Private ReadOnly mobjSheet As Worksheet
    Private ReadOnly mintRow1, mintColumn1, mintRow2, mintColumn2 As Integer

    Public ReadOnly Property Font As New Font
    Public ReadOnly Property Interior As New Interior
    Public Property NumberFormat As Object
    Public Property Locked As Object
    Public Property MergeCells As Boolean
    Public Property VerticalAlignment As Object
    Public Property HorizontalAlignment As Object
    Public Property ColumnWidth As Object
    Public Property RowHeight As Object

    Friend Sub New(ByVal pobjSheet As Worksheet, ByVal pintRow1 As Integer, ByVal pintColumn1 As Integer, ByVal pintRow2 As Integer, ByVal pintColumn2 As Integer)
        mobjSheet = pobjSheet
        mintRow1 = pintRow1
        mintColumn1 = pintColumn1
        mintRow2 = pintRow2
        mintColumn2 = pintColumn2
    End Sub

    ''' <summary>"C12" as {12, 3}.</summary>
    Friend Shared Function FromA1(ByVal pstrReference As String) As Integer()
        Dim lintColumn As Integer = 0
        Dim i As Integer = 0
        Dim lstrReference As String = pstrReference.Trim().ToUpperInvariant()
        Do While i < lstrReference.Length AndAlso Char.IsLetter(lstrReference(i))
            lintColumn = lintColumn * 26 + (AscW(lstrReference(i)) - AscW("A"c) + 1)
            i += 1
        Loop
        Return New Integer() {CInt(lstrReference.Substring(i)), lintColumn}
    End Function

    ''' <summary>
    ''' The value of the first cell. Setting it sets every cell of the range, or only the first one
    ''' when the range is merged.
    ''' </summary>
    Public Property Value As Object
        Get
            Return mobjSheet.GetValue(mintRow1, mintColumn1)
        End Get
        Set(ByVal pobjValue As Object)
            If MergeCells Then
                mobjSheet.SetValue(mintRow1, mintColumn1, pobjValue)
                Return
            End If
            For lintRow As Integer = mintRow1 To mintRow2
                For lintColumn As Integer = mintColumn1 To mintColumn2
                    mobjSheet.SetValue(lintRow, lintColumn, pobjValue)
                Next
            Next
        End Set
    End Property

    ''' <summary>The whole columns of the range.</summary>
    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(mobjSheet, 1, mintColumn1, MAX_ROW, mintColumn2)
        End Get
    End Property

    ''' <summary>The borders of the range, or one edge of them (Index as the host numbers them).</summary>
    Public ReadOnly Property Borders(Optional ByVal Index As Object = Nothing) As Borders
        Get
            Return New Borders
        End Get
    End Property

    ''' <summary>Widths follow the content on a screen; there is none here.</summary>
    Public Sub AutoFit()
    End Sub

    ''' <summary>Empties every cell of the range.</summary>
    Public Sub Clear()
        mobjSheet.Clear(mintRow1, mintColumn1, mintRow2, mintColumn2)
    End Sub
End Class

Public Class Font
    Public Property Name As Object
    Public Property Size As Object
    Public Property Bold As Object
    Public Property Color As Object
End Class

Public Class Interior
    Public Property Color As Object
End Class

Public Class Borders
    Public Property Color As Object
    Public Property Weight As Object
End Class
