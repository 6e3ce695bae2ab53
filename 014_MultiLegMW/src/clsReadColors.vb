''' <summary>
''' The market watch colours from one line of the user's colour file: Name=Value pairs separated
''' by "|", the names being this class's properties. A colour is a name ("Red"), #RRGGBB or an
''' ARGB integer; GridFont is "Family,Size[,Style]". Names not given keep the defaults below.
''' </summary>
Public Class clsReadColors
    Public Property RowSelectBGColor As Color = Color.FromArgb(0, 0, 128)
    Public Property CellSelectColor As Color = Color.FromArgb(0, 0, 160)
    Public Property GridBGColor As Color = Color.Black
    Public Property GridFGColor As Color = Color.White
    Public Property GridLinesColor As Color = Color.DimGray
    Public Property ScripAlertBGColor As Color = Color.DarkOrange
    Public Property CellUpFillBGColor As Color = Color.Blue
    Public Property CellUpBorderBGColor As Color = Color.Blue
    Public Property CellUpFillFGColor As Color = Color.White
    Public Property CellUpBorderFGColor As Color = Color.White
    Public Property CellUpFontColor As Color = Color.DeepSkyBlue
    Public Property CellDownFillBGColor As Color = Color.Red
    Public Property CellDownBorderBGColor As Color = Color.Red
    Public Property CellDownFillFGColor As Color = Color.White
    Public Property CellDownBorderFGColor As Color = Color.White
    Public Property CellDownFontColor As Color = Color.Red
    Public Property CellNochangeFillBGColor As Color = Color.Black
    Public Property CellNochangeBorderBGColor As Color = Color.Black
    Public Property CellNochangeFillFGColor As Color = Color.White
    Public Property CellNochangeBorderFGColor As Color = Color.White
    Public Property CellNoChangeFontColor As Color = Color.White
    Public Property GridFont As Font = New Font("Microsoft Sans Serif", 8.25!)

    ''' <summary>Reads the line; an unknown name or a bad value throws (the callers report it).</summary>
    Public Sub New(ByVal pstrLine As String)
        ' A Nothing line becomes one empty piece and changes nothing; empty pieces from "||" or a
        ' trailing "|" are skipped.
        For Each lstrPair As String In If(pstrLine, "").Split("|"c)
            If lstrPair.Trim.Length = 0 Then Continue For
            ' Only the first "=" splits name from value, so a value may contain "="; a piece with
            ' no "=" or starting with "=" throws.
            Dim lintEq As Integer = lstrPair.IndexOf("="c)
            If lintEq <= 0 Then Throw New FormatException("Colour setting without a name: " & lstrPair)
            Dim lstrName As String = lstrPair.Substring(0, lintEq).Trim
            Dim lstrValue As String = lstrPair.Substring(lintEq + 1).Trim
            ' The name is matched ignoring case against any public instance property, so
            ' "gridbgcolor=Red" sets GridBGColor.
            Dim lobjProperty As Reflection.PropertyInfo = GetType(clsReadColors).GetProperty(lstrName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If lobjProperty Is Nothing Then Throw New FormatException("Unknown colour setting " & lstrName)
            ' GridFont is the only Font-typed property; every other property here is a Color.
            If lobjProperty.PropertyType Is GetType(Font) Then
                lobjProperty.SetValue(Me, ParseFont(lstrValue), Nothing)
            Else
                lobjProperty.SetValue(Me, ParseColor(lstrValue), Nothing)
            End If
        Next
    End Sub

    Private Shared Function ParseColor(ByVal pstrValue As String) As Color
        Dim lintArgb As Integer
        ' A whole number is taken as packed ARGB with alpha in the top byte, e.g. -16777216 is
        ' opaque black, while "255" gives a fully transparent blue.
        If Integer.TryParse(pstrValue, lintArgb) Then Return Color.FromArgb(lintArgb)
        ' Non-numeric values such as "Red" or "#RRGGBB" are read by ColorTranslator.FromHtml.
        Return ColorTranslator.FromHtml(pstrValue)
    End Function

    Private Shared Function ParseFont(ByVal pstrValue As String) As Font
        Dim lstrParts() As String = pstrValue.Split(","c)
        Dim lsngSize As Single = 8.25!
        Dim lenmStyle As FontStyle = FontStyle.Regular
        ' The size is read with the invariant culture, so "Arial,9.5" means 9.5 in any locale;
        ' without a size the 8.25 default holds.
        If lstrParts.Length > 1 Then lsngSize = Single.Parse(lstrParts(1).Trim, Globalization.CultureInfo.InvariantCulture)
        ' The style name is matched ignoring case, e.g. "Arial,10,bold" gives Bold; only one style
        ' fits, since commas already separate the parts.
        If lstrParts.Length > 2 Then lenmStyle = CType([Enum].Parse(GetType(FontStyle), lstrParts(2).Trim, True), FontStyle)
        Return New Font(lstrParts(0).Trim, lsngSize, lenmStyle)
    End Function
End Class
