' Groups shared, read-only values in nested classes: delimiter and flag characters for display
' columns, numeric data-type codes, filter names wrapped in dollar signs, and character positions
' inside a seven-character type string. All are Shared ReadOnly fields set once by their
' initialisers, so other code reads them without an instance.
Option Explicit On 

Public Class ScreensConstants
    ' Delimiter char.
    Public Class DisplayColumnNamesConstants
        Public Shared ReadOnly loginName As String = "sa"
        Public Shared ReadOnly password As String = ""
        Public Shared ReadOnly recordDelimiter As String = "|"
        Public Shared ReadOnly rowDelimiter As String = "~"
        Public Shared ReadOnly dateFormat As String = "4"
        Public Shared ReadOnly numberFormat As String = "2"
        Public Shared ReadOnly hiddenBit As String = "1"
        Public Shared ReadOnly rightBit As String = "1"
        Public Shared ReadOnly appendDate As String = "D"
        Public Shared ReadOnly appendNumber As String = "N"
        Public Shared ReadOnly appendAlphaNumeric As String = "A"
        Public Shared ReadOnly hiddenField As String = "H"
        Public Shared ReadOnly showField As String = "S"
        Public Shared ReadOnly rightAlignment As String = "R"
        Public Shared ReadOnly leftAlignment As String = "L"
        ''' <summary>
        ''' Several codes share a value: NSEConstants and appendNumber are both "N", and
        ''' ANY_EXCHANGE and successConstants are both "0", so a check on the value alone cannot
        ''' tell which one was meant.
        ''' </summary>
        Public Shared ReadOnly NSEConstants As String = "N"
        Public Shared ReadOnly BSEConstants As String = "B"
        Public Shared ReadOnly ANY_EXCHANGE As String = "0"
        Public Shared ReadOnly successConstants As String = "0"
        Public Shared ReadOnly failConstants As String = "1"
        Public Shared ReadOnly DataTypeCode As Integer = 6
    End Class

    ''' <summary>
    ''' The codes run from 1 to 11 with no gaps or repeats, so each value names exactly one data
    ''' type.
    ''' </summary>
    Public Class DataType
        Public Shared ReadOnly DATA_TYPE_STRING As Integer = 1
        Public Shared ReadOnly DATA_TYPE_INTEGER As Integer = 2
        Public Shared ReadOnly DATA_TYPE_DOUBLE As Integer = 3
        Public Shared ReadOnly DATA_TYPE_DATE As Integer = 4
        Public Shared ReadOnly DATA_TYPE_DATE_TIME As Integer = 5
        Public Shared ReadOnly DATA_TYPE_TIME As Integer = 6
        Public Shared ReadOnly DATA_TYPE_PURE_DATE As Integer = 7
        Public Shared ReadOnly DATA_TYPE_PURE_DATE_TIME As Integer = 8
        Public Shared ReadOnly DATA_TYPE_PURE_TIME As Integer = 9
        Public Shared ReadOnly DATA_TYPE_EXPIRY_DATE As Integer = 10
        Public Shared ReadOnly DATA_TYPE_BOOLEAN As Integer = 11
    End Class

    Public Class SFName
        ' System defined filters.
        Public Shared ReadOnly USER_NAME As String = "$User$"
        Public Shared ReadOnly BROKER_NAME As String = "$Broker$"
        'These are the filters we will be keeping.
        Public Shared ReadOnly SYMBOL_NAME As String = "$Symbol$"
        Public Shared ReadOnly SERIES_NAME As String = "$Series$"
        Public Shared ReadOnly INSTRUMENT_NAME As String = "$Instrument$"
        Public Shared ReadOnly DERIVATIVE_SYMBOL_NAME As String = "$DerivativeSymbol$"
        Public Shared ReadOnly EXPIRY_DATE As String = "$ExpiryDate$"
        Public Shared ReadOnly STRIKE_PRICE As String = "$StrikePrice$"
        Public Shared ReadOnly OPTION_TYPE As String = "$OptionType$"
        Public Shared ReadOnly LOGIN_ID As String = "$LoginId$"
        Public Shared ReadOnly BACKOFFICE_ID As String = "$BackOfficeId$"
        Public Shared ReadOnly EXCHANGE As String = "$Exchange$"
        Public Shared ReadOnly MARKET As String = "$Market$"
        Public Shared ReadOnly SEGMENT As String = "$Segment$"
        Public Shared ReadOnly IDENTIFIER As String = "$Identifier$"
        Public Shared ReadOnly YEARLYHIGH As String = "$YearlyHigh$"
        Public Shared ReadOnly YEARLYLOW As String = "$YearlyLow$"
    End Class

    ' Attribute position in Type String.
    Public Class SFTypePosition
        ''' <summary>
        ''' Only the length of this string is used: seven characters, of which positions 1 to 6 are
        ''' named below and position 0 is not.
        ''' </summary>
        Public Shared ReadOnly FORMAT_FOR_TYPE_STRING As String = "0000000"
        ''' <summary>
        ''' Declared As String, so the Integer length 7 is stored as "7"; each subtraction below
        ''' converts it back to a number and stores the result as text, from "6" for
        ''' DEFAULT_POSITION down to "1" for FIXED_POSITION.
        ''' </summary>
        Public Shared ReadOnly TYPE_STRING_LENGTH As String = FORMAT_FOR_TYPE_STRING.Length
        ''' <summary>
        ''' Counting from zero, the default flag is the last character of the type string, and each
        ''' later field sits one place further left, e.g. ALIGNMENT_POSITION is 7 - 4 = 3.
        ''' </summary>
        Public Shared ReadOnly DEFAULT_POSITION As String = TYPE_STRING_LENGTH - 1
        Public Shared ReadOnly REMOVABLE_POSITION As String = TYPE_STRING_LENGTH - 2
        Public Shared ReadOnly HIDDEN_POSITION As String = TYPE_STRING_LENGTH - 3
        Public Shared ReadOnly ALIGNMENT_POSITION As String = TYPE_STRING_LENGTH - 4
        Public Shared ReadOnly EXCHANGE_POSITION As String = TYPE_STRING_LENGTH - 5
        Public Shared ReadOnly FIXED_POSITION As String = TYPE_STRING_LENGTH - 6
    End Class
End Class
