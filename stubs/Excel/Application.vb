' Stand-in for the spreadsheet host program's Application object (ProgId "Excel.Application"), with the
' members the market watch's Excel export and "Open Existing MW (API)" call (004 frmMultiLegMW.ExcelApi/.ExcelSheets).
' Microsoft.VisualBasic's CreateObject here looks through the assemblies beside the calling program for a
' class whose ProgId attribute (or full name) is the one asked for, and makes one with New.
' There is no window: Visible is kept, nothing is drawn; add-ins are listed, not run.
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
Public Class Application

    Public Property Visible As Boolean

    Public ReadOnly Property Workbooks As Workbooks
    Public ReadOnly Property AddIns As AddIns

    Public Sub New()
        Workbooks = New Workbooks(Me)
        AddIns = New AddIns(Me)
    End Sub

    ''' <summary>The workbook last added, opened or activated (Nothing when none is open).</summary>
    Public Property ActiveWorkbook As Workbook

    ''' <summary>The selected sheet of the active workbook.</summary>
    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            If ActiveWorkbook Is Nothing Then Return Nothing
            Return ActiveWorkbook.ActiveSheet
        End Get
    End Property
End Class

''' <summary>The add-ins the application lists, 1-based as the host's collection is.</summary>
Public Class AddIns
    Implements IEnumerable

    Private ReadOnly mobjItems As New List(Of AddIn)

    Public ReadOnly Property Application As Application

    Friend Sub New(ByVal pobjApplication As Application)
        Application = pobjApplication
    End Sub

    ''' <summary>Lists the add-in file (once per file name) and returns it; the file is not read.</summary>
    Public Function Add(ByVal FileName As String, Optional ByVal CopyFile As Object = Nothing) As AddIn
        Dim lobjAddIn As New AddIn(FileName)
        For Each lobjListed As AddIn In mobjItems
            If String.Equals(lobjListed.Name, lobjAddIn.Name, StringComparison.OrdinalIgnoreCase) Then Return lobjListed
        Next
        mobjItems.Add(lobjAddIn)
        Return lobjAddIn
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return mobjItems.Count
        End Get
    End Property

    ''' <summary>By position (from 1) or by name.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As AddIn
        Get
            If TypeOf Index Is String Then Return mobjItems.First(Function(a) String.Equals(a.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            Return mobjItems(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mobjItems.ToList().GetEnumerator()
    End Function
End Class

Public Class AddIn
    Public ReadOnly Property FullName As String
    ''' <summary>The file name without its folder (the path may use either separator).</summary>
    Public ReadOnly Property Name As String
    Public Property Installed As Boolean

    Friend Sub New(ByVal pstrFileName As String)
        FullName = pstrFileName
        Name = pstrFileName.Substring(pstrFileName.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
    End Sub
End Class
