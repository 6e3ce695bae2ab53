''' <summary>
''' One item of a formula in postfix order (a number, a "leg.column" variable or an operator),
''' and also the result of a formula (DoubleValue).
''' </summary>
Public Class Element
    Public Enum ElementKind
        Number
        Variable
        [Operator]
    End Enum

    Private menmKind As ElementKind
    Private mdblValue As Double
    Private mstrVariableName As String
    Private mstrOperator As String

    Public Sub New(ByVal penmKind As ElementKind, ByVal pdblValue As Double, ByVal pstrText As String)
        menmKind = penmKind
        mdblValue = pdblValue
        If penmKind = ElementKind.Variable Then mstrVariableName = pstrText
        If penmKind = ElementKind.Operator Then mstrOperator = pstrText
    End Sub

    Public ReadOnly Property Kind() As ElementKind
        Get
            Return menmKind
        End Get
    End Property

    ''' <summary>The number, or the computed result of a formula.</summary>
    Public ReadOnly Property DoubleValue() As Double
        Get
            Return mdblValue
        End Get
    End Property

    ''' <summary>"leg.column" for a variable; Nothing otherwise.</summary>
    Public ReadOnly Property VariableName() As String
        Get
            Return mstrVariableName
        End Get
    End Property

    ''' <summary>"+", "-", "*", "/" or "~" (unary minus) for an operator; Nothing otherwise.</summary>
    Public ReadOnly Property OperatorText() As String
        Get
            Return mstrOperator
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case menmKind
            Case ElementKind.Variable : Return mstrVariableName
            Case ElementKind.Operator : Return mstrOperator
            Case Else : Return mdblValue.ToString(Globalization.CultureInfo.InvariantCulture)
        End Select
    End Function
End Class
