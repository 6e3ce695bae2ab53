Imports Finisar.SQLite

''' <summary>
''' The formulas kept on this machine (local and temporary market watches), in the Formulas table
''' of the user's own screen-fields database; the columns are the server's formula field names.
''' </summary>
Public Class FormulaLocal
    Public Const TABLE_FORMULAS As String = "Formulas"

    Private mlngUserId As Long

    ''' <summary>
    ''' With a Nothing connection, opens the user's own database (and hands it back through the
    ''' argument); makes the Formulas table when the database has none.
    ''' </summary>
    Public Sub New(ByRef pobjConnection As SQLiteConnection, ByVal plngUserId As Long)
        mlngUserId = plngUserId
        If pobjConnection Is Nothing Then
            Utilities.LocalDbUtility.OpenUserSpecificDatabase(pobjConnection, plngUserId, Constants.General.DATABASE_USER_SCREEN_FIELDS, False)
        End If
        If pobjConnection Is Nothing OrElse Utilities.LocalDbUtility.DoesTableExist(TABLE_FORMULAS, pobjConnection) Then Return
        Using lobjCommand As SQLiteCommand = pobjConnection.CreateCommand
            lobjCommand.CommandText = "CREATE TABLE " & TABLE_FORMULAS & " (" & Constants.Formula.f_Id & " INTEGER PRIMARY KEY, " &
                Constants.Formula.f_UsBackOfficeid & " TEXT, " & Constants.Formula.f_Name & " TEXT, " &
                Constants.Formula.f_FormuLa & " TEXT, " & Constants.Formula.f_NoofleGs & " INTEGER)"
            lobjCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The formulas of a back-office id (FormulaData); empty when there are none or no database.</summary>
    Public Shared Function GetFormulas(ByVal pobjConnection As SQLiteConnection, ByVal pstrBackOfficeId As String) As ArrayList
        Dim lobjFormulas As New ArrayList
        If pobjConnection Is Nothing OrElse Not Utilities.LocalDbUtility.DoesTableExist(TABLE_FORMULAS, pobjConnection) Then Return lobjFormulas
        Using lobjCommand As SQLiteCommand = pobjConnection.CreateCommand
            lobjCommand.CommandText = "SELECT " & Constants.Formula.f_Id & ", " & Constants.Formula.f_Name & ", " & Constants.Formula.f_FormuLa & ", " &
                Constants.Formula.f_NoofleGs & " FROM " & TABLE_FORMULAS & " WHERE " & Constants.Formula.f_UsBackOfficeid & " = @backofficeid ORDER BY " & Constants.Formula.f_Id
            Dim lobjParameter As Common.DbParameter = lobjCommand.CreateParameter
            lobjParameter.ParameterName = "@backofficeid"
            lobjParameter.Value = If(pstrBackOfficeId, "")
            lobjCommand.Parameters.Add(lobjParameter)
            Using lobjReader As Common.DbDataReader = lobjCommand.ExecuteReader
                While lobjReader.Read
                    Dim lobjFormula As New FormulaData
                    lobjFormula.Id = CInt(lobjReader(0))
                    lobjFormula.FormulaName = CStr(lobjReader(1))
                    lobjFormula.Formula = CStr(lobjReader(2))
                    lobjFormula.NoOfLegs = CInt(lobjReader(3))
                    lobjFormula.BackOfficeId = pstrBackOfficeId
                    lobjFormulas.Add(lobjFormula)
                End While
            End Using
        End Using
        Return lobjFormulas
    End Function
End Class
