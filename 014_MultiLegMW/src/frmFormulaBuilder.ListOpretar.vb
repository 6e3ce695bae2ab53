Partial Public Class frmFormulaBuilder
    ''' <summary>The operators offered in the formula builder (those the Evaluator computes).</summary>
    Partial Private Class ListOpretar
        ''' <summary>
        ''' The array is built on the first read and kept in mOpretar, so every later read returns
        ''' that same array instance, and a change to one of its elements is seen by every caller.
        ''' </summary>
        Public Shared ReadOnly Property listOpretar() As Column()
            Get
                If mOpretar Is Nothing Then
                    ' Each of the six entries passes 0 first and the operator symbol for both text
                    ' arguments: the four arithmetic operators, then the two parentheses.
                    mOpretar = New Column() {New Column(0, "+", "+"), New Column(0, "-", "-"), New Column(0, "*", "*"),
                                             New Column(0, "/", "/"), New Column(0, "(", "("), New Column(0, ")", ")")}
                End If
                Return mOpretar
            End Get
        End Property
    End Class
End Class
