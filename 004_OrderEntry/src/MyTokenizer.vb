''' <summary>
''' Splits a comma-separated list of attribute=value pairs, such as a certificate subject, into a
''' Hashtable keyed by the upper-cased attribute name. PlaceHolders holds the short attribute names
''' that serve as keys.
''' </summary>
Public Class MyTokenizer
    Public Class PlaceHolders
        Public Shared CommonName As String = "CN"
        Public Shared OrganizationUnit As String = "OU"
        Public Shared OrganizationName As String = "O"
        Public Shared LocalityName As String = "L"
        Public Shared StateName As String = "S"
        Public Shared Country As String = "C"
    End Class
    Public Shared Function GetTokens(ByVal pstrValue As String) As Hashtable
        Dim larrParams As String()
        Dim lstrToken As String()
        Dim lhash As New Hashtable
        ' A value that itself contains a comma is cut at that comma.
        lstrToken = pstrValue.Split(",".ToCharArray)

        For Each lstrparams As String In lstrToken
            ' Only the whole pair is trimmed, so "CN = x" gives the key "CN " with its trailing
            ' space.
            larrParams = lstrparams.Trim.Split("=".ToCharArray)
            If larrParams.Length >= 2 Then
                ' The first occurrence wins: "ou=A, OU=B" stores OU = A and drops B.
                If Not lhash.Contains(larrParams(0).ToString.ToUpper()) Then
                    lhash.Add(larrParams(0).ToString.ToUpper(), larrParams(1).ToString)
                End If
            End If

        Next

        Return lhash
    End Function
End Class
