''' <summary>
''' The values a row's formulas read: the row's table of "leg.column" keys to the live MWData
''' cells. Values are read when a formula is evaluated, so ticks show through without a copy.
''' </summary>
Public Class EvaluationContext
    Private mhtValues As Hashtable

    Public Sub New(ByVal phtValues As Hashtable)
        mhtValues = phtValues
    End Sub

    ''' <summary>The number in the cell named; 0 for a missing key, a blank or a non-numeric value.</summary>
    Public Function GetValue(ByVal pstrVariableName As String) As Double
        Dim lobjCell As MWData
        Dim ldblValue As Double
        If mhtValues Is Nothing OrElse pstrVariableName Is Nothing Then Return 0
        lobjCell = TryCast(mhtValues(pstrVariableName), MWData)
        If lobjCell Is Nothing OrElse lobjCell.Value Is Nothing Then Return 0
        If Double.TryParse(lobjCell.Value.Trim, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands,
                           Globalization.CultureInfo.InvariantCulture, ldblValue) Then
            Return ldblValue
        End If
        Return 0
    End Function
End Class
