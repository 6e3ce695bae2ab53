''' <summary>
''' Groups, as nested classes, the shared values used to describe display columns: delimiter and
''' format codes, numeric data-type codes, dollar-wrapped placeholder names, and character positions
''' inside a five-character flag string. Every member is a Public Shared field rather than a Const,
''' so each is read through its class name and can be reassigned at run time. SFTypePosition derives
''' each of its positions from the length of its own format string.
''' </summary>
Public Class ScreensConstants

#Region "Display ColumnNames Constants"
    Public Class DisplayColumnNamesConstants
        Public Shared loginName As String = "sa"
        Public Shared password As String = ""
        ''' <summary>
        ''' The record and row delimiters are two different single characters, so a string can be
        ''' split on one and then on the other.
        ''' </summary>
        Public Shared recordDelimiter As String = "|"
        Public Shared rowDelimiter As String = "~"
        Public Shared dateFormat As String = "4"
        Public Shared numberFormat As String = "2"
        Public Shared hiddenBit As String = "1"
        Public Shared rightBit As String = "1"
        ''' <summary>
        ''' These one-letter codes pair up: D, N and A tag a column's value kind, H and S mark it
        ''' hidden or shown, and R and L give its alignment.
        ''' </summary>
        Public Shared appendDate As String = "D"
        Public Shared appendNumber As String = "N"
        Public Shared appendAlphaNumeric As String = "A"
        Public Shared hiddenField As String = "H"
        Public Shared showField As String = "S"
        Public Shared rightAlignment As String = "R"
        Public Shared leftAlignment As String = "L"
        ''' <summary>
        ''' ANY_EXCHANGE and successConstants both hold "0", so the two can only be told apart by
        ''' where they are used.
        ''' </summary>
        Public Shared NSEConstants As String = "N"
        Public Shared BSEConstants As String = "B"
        Public Shared ANY_EXCHANGE As String = "0"
        Public Shared successConstants As String = "0"
        Public Shared failConstants As String = "1"
        Public Shared DataTypeCode As Int32 = 6
    End Class
#End Region

#Region "DataType Enumeration"
    'USE bit Field for this field
    Public Class DataType
        ''' <summary>
        ''' The codes are the consecutive numbers 1 through 11, not separate bit values, so they
        ''' must be compared by equality rather than masked.
        ''' </summary>
        Public Shared DATA_TYPE_STRING As Integer = 1
        Public Shared DATA_TYPE_INTEGER As Integer = 2
        Public Shared DATA_TYPE_DOUBLE As Integer = 3
        Public Shared DATA_TYPE_DATE As Integer = 4
        Public Shared DATA_TYPE_DATE_TIME As Integer = 5
        Public Shared DATA_TYPE_TIME As Integer = 6
        Public Shared DATA_TYPE_PURE_DATE As Integer = 7
        Public Shared DATA_TYPE_PURE_DATE_TIME As Integer = 8
        Public Shared DATA_TYPE_PURE_TIME As Integer = 9
        Public Shared DATA_TYPE_EXPIRY_DATE As Integer = 10
        Public Shared DATA_TYPE_BOOLEAN As Integer = 11
    End Class
#End Region

#Region "ShortForm Constants Names"
    'THIS COLUMN IS NOT SAVED IN DATABASE IT WILL BE CREATED AND SHOWN IN DISPLAY
    'USE BIT FIELD 00100000  TO MAKE REMOVABLE INCASE OF WORKING ON GRID
    Public Class SFName
        ''' <summary>
        ''' Every placeholder begins and ends with a dollar sign.
        ''' </summary>
        Public Shared USER_NAME As String = "$User$"
        Public Shared BROKER_NAME As String = "$Broker$"
        Public Shared SYMBOL_NAME As String = "$Symbol$"            '32 charectors
        Public Shared SERIES_NAME As String = "$Series$"       '1 charector
        Public Shared INSTRUMENT_NAME As String = "$Instrument$" 'Text
        Public Shared DERIVATIVE_SYMBOL_NAME As String = "$DerivativeSymbol$"
        Public Shared EXPIRY_DATE As String = "$ExpiryDate$" 'Text
        Public Shared STRIKE_PRICE As String = "$StrikePrice$" ' NUmberic
        Public Shared OPTION_TYPE As String = "$OptionType$" ' Numeric
        Public Shared LOGIN_ID As String = "$LoginId$"
        Public Shared BACKOFFICE_ID As String = "$BackOfficeId$"
        Public Shared EXCHANGE As String = "$Exchange$"
        Public Shared MARKET As String = "$Market$"
        Public Shared SEGMENT As String = "$Segment$"
        Public Shared IDENTIFIER As String = "$Identifier$"
        Public Shared YEARLYHIGH As String = "$YearlyHigh$"
        Public Shared YEARLYLOW As String = "$YearlyLow$"


    End Class


    'THIS IS THE POSITIONS WHERE EACH FLAG BITS GO:
    '1ST FLAG ---->DATA_TYPE 10000
    '2ND FLAG ---->DATA_Length 01000
    '3RD FLAG ---->SIGN MULTIPLIER-PRECISION 00100
    '4TH FLAG ---->SHOWN/HIDDEN 00010
    '5TH FLAG ---->REMOVABLE/PERMANENT 00001
    '6THTH FLAG ---->LEFT/RIGHT ALIGNMENT 00010 
    'NOTE:: ALIGNMENT 1 DENOTES HIDDEN AND 0 DENOTES SHOWN
    Public Class SFTypePosition
        ''' <summary>
        ''' Every position below is counted back from the end of this pattern, so changing its
        ''' length shifts all of them.
        ''' </summary>
        Public Shared FORMAT_FOR_TYPE_STRING As String = "00000"
        ''' <summary>
        ''' Declared As String, so the Integer length 5 is stored as the text "5"; the subtractions
        ''' below convert it back to a number.
        ''' </summary>
        Public Shared TYPE_STRING_LENGTH As String = FORMAT_FOR_TYPE_STRING.Length
        ''' <summary>
        ''' For example, "5" - 1 gives 4, the last character, and the lines below give REMOVABLE 3,
        ''' HIDDEN 2, ALIGNMENT 1 and EXCHANGE 0, the first character; each result is stored as a
        ''' string again.
        ''' </summary>
        Public Shared DEFAULT_POSITION As String = TYPE_STRING_LENGTH - 1
        Public Shared REMOVABLE_POSITION As String = TYPE_STRING_LENGTH - 2
        Public Shared HIDDEN_POSITION As String = TYPE_STRING_LENGTH - 3
        Public Shared ALIGNMENT_POSITION As String = TYPE_STRING_LENGTH - 4
        Public Shared EXCHANGE_POSITION As String = TYPE_STRING_LENGTH - 5

    End Class
#End Region
End Class
