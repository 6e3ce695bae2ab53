Imports System.Globalization

''' <summary>
''' Checks of the numbers typed into order and limit screens. ValidatePrice and ValidateVolume
''' answer "Success" or the message to show; ValidateNumber answers "True" or the message.
''' </summary>
Public Class UtilityValidateChar

    Private Shared Function CheckNumber(ByVal pstrText As String, ByVal pdblMax As Double, ByVal pdblMin As Double, _
                                        ByVal pintDecimals As Integer, ByVal pblnAllowBlank As Boolean, ByVal pstrOk As String) As String
        Dim lstrText As String = If(pstrText, "").Trim
        If lstrText.Length = 0 Then
            If pblnAllowBlank Then Return pstrOk
            Return "Please enter a value"
        End If
        Dim ldblValue As Double
        If Not Double.TryParse(lstrText, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, ldblValue) Then
            Return "Please enter a valid number"
        End If
        Dim lintPoint As Integer = lstrText.IndexOf("."c)
        If lintPoint >= 0 AndAlso lstrText.Length - lintPoint - 1 > pintDecimals Then
            If pintDecimals = 0 Then Return "Please enter a whole number"
            Return "Please enter at most " & pintDecimals & " digits after the decimal point"
        End If
        If ldblValue > pdblMax Then Return "Value should not be more than " & pdblMax
        If ldblValue < pdblMin Then Return "Value should not be less than " & pdblMin
        Return pstrOk
    End Function

    Public Shared Function ValidatePrice(ByVal pstrPrice As String, ByVal pdblMax As Double, ByVal pdblMin As Double, _
                                         ByVal pintDecimals As Integer, ByVal pblnAllowBlank As Boolean) As String
        Return CheckNumber(pstrPrice, pdblMax, pdblMin, pintDecimals, pblnAllowBlank, "Success")
    End Function

    Public Shared Function ValidateVolume(ByVal pstrVolume As String, ByVal pdblMax As Double, ByVal pdblMin As Double, _
                                          ByVal pintDecimals As Integer, ByVal pblnAllowBlank As Boolean) As String
        Return CheckNumber(pstrVolume, pdblMax, pdblMin, pintDecimals, pblnAllowBlank, "Success")
    End Function

    ''' <summary>
    ''' "True" when the text is a number between the bounds with at most the given decimals; the
    ''' first argument allows a blank text. The last three arguments are not used.
    ''' </summary>
    Public Shared Function ValidateNumber(ByVal pblnAllowBlank As Boolean, ByVal pstrText As String, ByVal pdblMin As Double, ByVal pdblMax As Double, _
                                          ByVal pintDecimals As Integer, Optional ByVal pobjUnused1 As Object = Nothing, _
                                          Optional ByVal pobjUnused2 As Object = Nothing, Optional ByVal pobjUnused3 As Object = Nothing) As String
        Return CheckNumber(pstrText, pdblMax, pdblMin, pintDecimals, pblnAllowBlank, "True")
    End Function

    ''' <summary>
    ''' The number with its decimal point moved right by the given places, as whole-number text
    ''' ("12.5", 2 gives "1250"); blank gives "0".
    ''' </summary>
    Public Shared Function ShiftDecimalInText(ByVal pstrText As String, ByVal pintPlaces As Integer) As String
        Dim ldecValue As Decimal
        If Not Decimal.TryParse(If(pstrText, "").Trim, NumberStyles.Number, CultureInfo.InvariantCulture, ldecValue) Then Return "0"
        For lintIndex As Integer = 1 To pintPlaces
            ldecValue *= 10D
        Next
        Return Decimal.Truncate(ldecValue).ToString(CultureInfo.InvariantCulture)
    End Function

End Class
