' Stand-in trading server: the parameter and servlet names both ends share.

''' <summary>
''' Names the terminal posts are the values of its Constants classes; the stand-in reads them from
''' bin/Constants.dll at run time (so it needs no rebuild when they change) and falls back to the
''' values given here when a member is absent.
''' </summary>
Public NotInheritable Class ServerNames
    Public Const LoginKeyName As String = "LoginKey"
    Public Const ThickClientName As String = "Thick Client"

    Private Sub New()
    End Sub

    Public Shared Function [Get](ByVal pstrClass As String, ByVal pstrMember As String, ByVal pstrDefault As String) As String
        Try
            Dim lobjType As Type = Type.GetType("Constants." & pstrClass & ", Constants", False)
            If lobjType IsNot Nothing Then
                Dim lobjField As FieldInfo = lobjType.GetField(pstrMember, BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
                If lobjField IsNot Nothing Then
                    Dim lobjValue As Object = lobjField.GetValue(Nothing)
                    If lobjValue IsNot Nothing Then Return CStr(lobjValue)
                End If
                Dim lobjProperty As PropertyInfo = lobjType.GetProperty(pstrMember, BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
                If lobjProperty IsNot Nothing Then
                    Dim lobjValue As Object = lobjProperty.GetValue(Nothing, Nothing)
                    If lobjValue IsNot Nothing Then Return CStr(lobjValue)
                End If
            End If
        Catch ex As Exception
        End Try
        Return pstrDefault
    End Function
End Class
