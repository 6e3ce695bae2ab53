''' <summary>
''' Turns raw certificate data into display text: a byte array becomes spaced two-digit hex, a
''' hashtable becomes one "key = value" line per entry, and date strings are reformatted. Each
''' function stands alone, keeps no state and can be called in any order.
''' </summary>
Public Class CertificateHelper

    Public Shared Function GetBytesString(ByVal pBytes As Byte()) As String
        ' Capacity is only a starting size; a null array yields an empty string.
        Dim outString As New System.Text.StringBuilder(If(pBytes Is Nothing, 0, pBytes.Length))

        If Not pBytes Is Nothing Then
            If pBytes.Length > 0 Then
                For i As Integer = 0 To pBytes.Length - 1
                    ' A zero byte gets its own branch, and other single-digit Hex results get a
                    ' leading zero, so every byte takes two uppercase digits and a space; {0, 10,
                    ' 255} gives "00 0A FF ".
                    If pBytes(i).ToString.Equals("0") Then
                        outString.Append("00 ")
                    ElseIf Hex(pBytes(i)).ToString.Trim.Length = 1 Then
                        outString.Append("0").Append(Hex(pBytes(i))).Append(" ")
                    Else
                        outString.Append(Hex(pBytes(i))).Append(" ")
                    End If
                Next
            End If
        End If

        Return outString.ToString
    End Function

    Public Shared Function GetComapanyDetails(ByVal pHash As Hashtable) As String
        Dim lstr As New System.Text.StringBuilder

        ' Lines follow the Hashtable's enumeration order, not the order the entries were added.
        For Each skey As String In pHash.Keys
            lstr.Append(skey).Append(" = ").Append(pHash(skey)).Append(vbCrLf)
        Next

        Return lstr.ToString
    End Function

    Public Shared Function GetDate(ByVal pDate As String) As String
        ' Parsing uses the current culture and throws if the text is not a recognisable date.
        Return DateTime.Parse(pDate).ToString("dd MMM yyyy HH:mm:ss")
    End Function

    Public Shared Function GetShortDate(ByVal pDate As String) As String
        Return DateTime.Parse(pDate).ToString("dd MMM yyyy")
    End Function
End Class
