''' <summary>
''' Computes the formula columns of a market watch. Each formula ("1.LTP - 2.LTP", "(1.BuyPrice
''' + 2.SellPrice) / 2") is parsed once, at construction, into postfix order; a syntax error
''' throws. Evaluate then gives one result per formula for a row's values and never throws.
''' </summary>
Public Class Evaluator
    ''' <summary>
    ''' Holds one postfix list per formula. New fills it once and later code only reads it. Evaluate
    ''' walks these lists in order, so result i always belongs to formula i.
    ''' </summary>
    Private marrPostFix() As ArrayList

    Public Sub New(ByVal parrFormulas() As String)
        ' A Nothing list counts as no formulas. ReDim to -1 gives an empty array, the loop does
        ' not run, and Evaluate then returns an empty result.
        If parrFormulas Is Nothing Then parrFormulas = New String() {}
        ReDim marrPostFix(parrFormulas.Length - 1)
        For lintI As Integer = 0 To parrFormulas.Length - 1
            ' A syntax error thrown by ToPostFix leaves the constructor, so no Evaluator is ever
            ' built with a partly parsed formula list.
            marrPostFix(lintI) = ToPostFix(parrFormulas(lintI))
        Next
    End Sub

    ''' <summary>One postfix list of Element per formula, in the order given.</summary>
    Public ReadOnly Property PostFixElements() As ArrayList()
        Get
            Return marrPostFix
        End Get
    End Property

    ''' <summary>One result per formula; a division by zero or an overflow gives 0.</summary>
    Public Function Evaluate(ByVal pobjContext As EvaluationContext) As Element()
        Dim larrResult(marrPostFix.Length - 1) As Element
        For lintI As Integer = 0 To marrPostFix.Length - 1
            Dim ldblValue As Double = 0
            Try
                ' Any exception while walking the list is caught here and that formula's result
                ' becomes 0. This covers a Pop on an empty stack or anything GetValue throws, and
                ' it keeps one bad column from stopping the others.
                ldblValue = EvaluatePostFix(marrPostFix(lintI), pobjContext)
            Catch ex As Exception
                ldblValue = 0
            End Try
            ' NaN and infinity are also turned into 0, for example when 1e308 * 10 overflows.
            ' Callers therefore only ever receive finite numbers.
            If Double.IsNaN(ldblValue) OrElse Double.IsInfinity(ldblValue) Then ldblValue = 0
            larrResult(lintI) = New Element(Element.ElementKind.Number, ldblValue, Nothing)
        Next
        Return larrResult
    End Function

    Private Shared Function EvaluatePostFix(ByVal pobjPostFix As ArrayList, ByVal pobjContext As EvaluationContext) As Double
        Dim lobjStack As New Stack(Of Double)
        Dim ldblRight As Double
        ' Operands are pushed and each operator pops its arguments. For "1.LTP - 2.LTP" with
        ' values 105 and 100, the list is [1.LTP, 2.LTP, -]. The stack goes [105], then [105,
        ' 100], then [5].
        For Each lobjElement As Element In pobjPostFix
            Select Case lobjElement.Kind
                Case Element.ElementKind.Number
                    lobjStack.Push(lobjElement.DoubleValue)
                Case Element.ElementKind.Variable
                    ' Without a context every variable reads as 0.
                    If pobjContext Is Nothing Then
                        lobjStack.Push(0)
                    Else
                        lobjStack.Push(pobjContext.GetValue(lobjElement.VariableName))
                    End If
                Case Else
                    ' "~" is the unary minus that ToPostFix emits for a leading or
                    ' operator-following "-". It negates a single operand.
                    If lobjElement.OperatorText = "~" Then
                        lobjStack.Push(-lobjStack.Pop())
                    Else
                        ' The right operand is popped first because it was pushed last. The left
                        ' one is popped inside the Apply call, which keeps the order right for "-"
                        ' and "/".
                        ldblRight = lobjStack.Pop()
                        lobjStack.Push(Apply(lobjElement.OperatorText, lobjStack.Pop(), ldblRight))
                    End If
            End Select
        Next
        ' An empty postfix list yields 0 instead of an error.
        If lobjStack.Count = 0 Then Return 0
        Return lobjStack.Pop()
    End Function

    Private Shared Function Apply(ByVal pstrOperator As String, ByVal pdblLeft As Double, ByVal pdblRight As Double) As Double
        Select Case pstrOperator
            Case "+" : Return pdblLeft + pdblRight
            Case "-" : Return pdblLeft - pdblRight
            Case "*" : Return pdblLeft * pdblRight
            Case Else
                ' The Else branch is "/", the only other operator the parser emits. A zero divisor
                ' gives 0 rather than infinity, so 5 / 0 evaluates to 0.
                If pdblRight = 0 Then Return 0
                Return pdblLeft / pdblRight
        End Select
    End Function

    ''' <summary>
    ''' A higher number binds tighter: unary minus 3, "*" and "/" 2, "+" and "-" 1. "(" is never
    ''' compared, because the popping loop in ToPostFix stops at it.
    ''' </summary>
    Private Shared Function Precedence(ByVal pstrOperator As String) As Integer
        Select Case pstrOperator
            Case "~" : Return 3
            Case "*", "/" : Return 2
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Shunting-yard. "2.LTP" (digits, a dot, a letter) is one variable; "2.5" is a number; a
    ''' name without a leg is kept as a variable for the caller to judge. A minus where an
    ''' operand is due is unary.
    ''' </summary>
    Private Shared Function ToPostFix(ByVal pstrFormula As String) As ArrayList
        Dim lobjOutput As New ArrayList
        Dim lobjOperators As New Stack(Of String)
        ' True when the next token must be an operand (number, variable, "(" or a sign), False
        ' when an operator or ")" is due. It starts True because a formula must begin with an
        ' operand.
        Dim lblnOperandDue As Boolean = True
        Dim lintPos As Integer = 0
        Dim lintStart As Integer
        Dim lchr As Char
        Dim lstrToken As String

        ' A blank formula throws rather than silently evaluating to 0.
        If pstrFormula Is Nothing OrElse pstrFormula.Trim = "" Then Throw New Exception("Formula is empty")

        Do While lintPos < pstrFormula.Length
            lchr = pstrFormula(lintPos)
            If Char.IsWhiteSpace(lchr) Then
                lintPos += 1
            ElseIf Char.IsDigit(lchr) OrElse lchr = "."c OrElse Char.IsLetter(lchr) OrElse lchr = "_"c Then
                ' Two operands in a row, as in "1.LTP 2.LTP", throw here. Reported positions are
                ' 1-based.
                If Not lblnOperandDue Then Throw New Exception("Operator missing before position " & (lintPos + 1))
                lintStart = lintPos
                ' Leading digits are scanned first to tell a leg variable such as "2.LTP" from a
                ' number such as "2.5".
                Do While lintPos < pstrFormula.Length AndAlso Char.IsDigit(pstrFormula(lintPos))
                    lintPos += 1
                Loop
                ' A leg variable needs at least one digit, a dot, then a letter or underscore.
                ' "2.LTP" matches and takes letters, digits and underscores up to "2.LTP". "2.5"
                ' fails the letter test and falls to the number branch. "2LTP" also lands there as
                ' the number 2, and the following "L" then throws "Operator missing".
                If lintPos < pstrFormula.Length - 1 AndAlso pstrFormula(lintPos) = "."c AndAlso lintPos > lintStart AndAlso
                   (Char.IsLetter(pstrFormula(lintPos + 1)) OrElse pstrFormula(lintPos + 1) = "_"c) Then
                    lintPos += 1
                    Do While lintPos < pstrFormula.Length AndAlso (Char.IsLetterOrDigit(pstrFormula(lintPos)) OrElse pstrFormula(lintPos) = "_"c)
                        lintPos += 1
                    Loop
                    lobjOutput.Add(New Element(Element.ElementKind.Variable, 0, pstrFormula.Substring(lintStart, lintPos - lintStart)))
                ElseIf lintPos = lintStart AndAlso lchr <> "."c Then
                    Do While lintPos < pstrFormula.Length AndAlso (Char.IsLetterOrDigit(pstrFormula(lintPos)) OrElse pstrFormula(lintPos) = "_"c OrElse pstrFormula(lintPos) = "."c)
                        lintPos += 1
                    Loop
                    lobjOutput.Add(New Element(Element.ElementKind.Variable, 0, pstrFormula.Substring(lintStart, lintPos - lintStart)))
                Else
                    ' A number is digits and dots parsed with the invariant culture, so "." is
                    ' always the decimal point. "1.2.3" fails TryParse and throws.
                    Do While lintPos < pstrFormula.Length AndAlso (Char.IsDigit(pstrFormula(lintPos)) OrElse pstrFormula(lintPos) = "."c)
                        lintPos += 1
                    Loop
                    lstrToken = pstrFormula.Substring(lintStart, lintPos - lintStart)
                    Dim ldblNumber As Double
                    If Not Double.TryParse(lstrToken, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldblNumber) Then
                        Throw New Exception("Invalid number " & lstrToken)
                    End If
                    lobjOutput.Add(New Element(Element.ElementKind.Number, ldblNumber, Nothing))
                End If
                lblnOperandDue = False
            ElseIf lchr = "("c Then
                If Not lblnOperandDue Then Throw New Exception("Operator missing before position " & (lintPos + 1))
                lobjOperators.Push("(")
                lintPos += 1
            ElseIf lchr = ")"c Then
                ' A ")" right after an operator or "(", as in "()" or "1.LTP -)", throws.
                If lblnOperandDue Then Throw New Exception("Operand missing before position " & (lintPos + 1))
                ' Operators are flushed back to the matching "(", which is then dropped and never
                ' reaches the output.
                Do While lobjOperators.Count > 0 AndAlso lobjOperators.Peek <> "("
                    lobjOutput.Add(New Element(Element.ElementKind.Operator, 0, lobjOperators.Pop()))
                Loop
                If lobjOperators.Count = 0 Then Throw New Exception("Unmatched ) at position " & (lintPos + 1))
                lobjOperators.Pop()
                lintPos += 1
            ElseIf "+-*/".IndexOf(lchr) >= 0 Then
                lstrToken = CStr(lchr)
                ' A sign where an operand is due is unary. "-" becomes "~", "+" is ignored, and
                ' "*" or "/" throws. lblnOperandDue stays True, so an operand must still follow.
                If lblnOperandDue Then
                    If lchr = "-"c Then
                        ' "~" is pushed without flushing anything. With the highest precedence it
                        ' is popped by the next binary operator: "-2*3" gives [2, ~, 3, *], and
                        ' "2*-3" gives [2, 3, ~, *]; both evaluate to -6.
                        lobjOperators.Push("~")
                    ElseIf lchr <> "+"c Then
                        Throw New Exception("Operand missing before position " & (lintPos + 1))
                    End If
                Else
                    ' Pops operators of equal or higher precedence, which makes binary operators
                    ' left-associative. "10 - 4 - 3" gives [10, 4, -, 3, -] = 3, not 9.
                    Do While lobjOperators.Count > 0 AndAlso lobjOperators.Peek <> "(" AndAlso
                             Precedence(lobjOperators.Peek) >= Precedence(lstrToken)
                        lobjOutput.Add(New Element(Element.ElementKind.Operator, 0, lobjOperators.Pop()))
                    Loop
                    lobjOperators.Push(lstrToken)
                    lblnOperandDue = True
                End If
                lintPos += 1
            Else
                Throw New Exception("Invalid character '" & lchr & "' at position " & (lintPos + 1))
            End If
        Loop

        ' A trailing operator, as in "1.LTP -", throws here.
        If lblnOperandDue Then Throw New Exception("Formula ends without an operand")
        Do While lobjOperators.Count > 0
            ' A "(" still on the stack means a parenthesis was never closed.
            If lobjOperators.Peek = "(" Then Throw New Exception("Unmatched (")
            lobjOutput.Add(New Element(Element.ElementKind.Operator, 0, lobjOperators.Pop()))
        Loop
        Return lobjOutput
    End Function
End Class
