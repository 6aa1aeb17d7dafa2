''' <summary>
''' Rewrites a C# line that fails with error CS0023 (an operator applied to an operand it does not
''' accept), using the operator and operand type read from the error text. FixLine works on the text
''' from the error column, which is expected to begin with the operator. It handles a method group
''' that needs call parentheses before ".", postfix ++ and -- rewritten as assignments, "!" on
''' integers or on "is" tests, a doubled "+", and "~", "?" and other operators by adding a
''' conversion. Cases it cannot place fall back to the base FixLine, and successful branches set
''' Fixed and return the full line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0023
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim newLine As String
        Dim afterLine As String
        afterLine = LineAfterColumn()
        Dim opp As String = [Operator]()
        newLine = ""
        If opp = "." Then
            ' A method group followed by "(...)" and then "." needs call parentheses inside the
            ' group.
            If [Type]() = "method" AndAlso afterLine.Length > 0 AndAlso Left(afterLine, 1) = "(" Then
                ' Used as the 0-based index of the matching ")", because the check below reads the
                ' character after it with Mid at index + 2.
                Dim index As Integer = FindMatchingRightParen(afterLine, 0)
                If afterLine.Length > index + 1 AndAlso Mid(afterLine, index + 2, 1) = "." Then
                    ' Steps back over closing parens so that "()" lands right after the name, so
                    ' "((a.Foo)).Bar" becomes "((a.Foo())).Bar".
                    While Mid(afterLine, index, 1) = ")"
                        index -= 1
                    End While
                    newLine = LineBeforeColumn() & Left(afterLine, index) & "()" & Mid(afterLine, index + 1)
                    Fixed = True
                    Return newLine
                End If
            End If
            Return MyBase.FixLine()
        End If

        If opp = "++" OrElse opp = "--" Then
            If FixPostfixOperator(newLine) Then
                Fixed = True
                Return newLine
            End If
        End If

        ' Nothing follows the operator, so there is no operand to convert.
        If afterLine.Length - opp.Length < 1 Then
            Return MyBase.FixLine()
        End If

        Dim restOfLine As String
        ' Operand text after the operator; this assumes the text after the column starts with the
        ' operator itself.
        restOfLine = Right(afterLine, afterLine.Length - opp.Length)

        Dim expressionLength As Integer
        ' Boolean-expression length of the operand, used by the System.Convert.ToBoolean branch;
        ' the other branches recompute it.
        expressionLength = BooleanExpressionLength(restOfLine)
        If [Operator]() = "!" Then
            ' Turns "!" on a non-bool operand into bitwise "~".
            If Left(afterLine, 1) = "!" Then
                newLine = LineBeforeColumn() & "~"
                Dim spaceSeparatedExpression As String = Mid(afterLine, 2)
                Dim spaceSeparatedExpressionParts() As String
                spaceSeparatedExpressionParts = Split(spaceSeparatedExpression.Trim())
                ' A single token after the "!" is one operand: it is kept as is for int, and
                ' otherwise passed through ConvertToInt with the reported type.
                If spaceSeparatedExpressionParts.Length = 1 Then
                    If [Type]() = "int" Then
                        newLine = newLine & Mid(afterLine, 2)
                    Else
                        Dim unrecognizedExpression As String
                        unrecognizedExpression = ExpressionStartingAt(spaceSeparatedExpression, CSharpOperatorPrecedenceEnum.Unary)
                        ' Appends what follows the operand; the +2 accounts for the "!" and lands
                        ' just past the operand.
                        newLine = newLine & ConvertToInt(unrecognizedExpression, [Type]()) & Mid(afterLine, unrecognizedExpression.Length + 2)
                    End If
                    Fixed = True
                    Return newLine
                End If

                spaceSeparatedExpressionParts = Split(restOfLine.Trim())
                If spaceSeparatedExpressionParts.Length >= 3 Then
                    ' Regroups "!x is T ..." as "! (x is T) ...", rejoining the later tokens with
                    ' single spaces.
                    If spaceSeparatedExpressionParts(1) = "is" Then
                        newLine = LineBeforeColumn() & [Operator]() & " (" & spaceSeparatedExpressionParts(0) & " is " & spaceSeparatedExpressionParts(2) & ")"
                        Dim loopIndex As Integer
                        Dim loopTo As Integer
                        loopTo = spaceSeparatedExpressionParts.Length - 1
                        For loopIndex = 3 To loopTo
                            newLine = newLine & " " & spaceSeparatedExpressionParts(loopIndex)
                        Next loopIndex
                        Fixed = True
                        Return newLine
                    End If
                End If
            End If
        End If

        newLine = LineBeforeColumn() & [Operator]()
        If [Operator]() = "!" Then
            ' Wraps the trimmed operand in System.Convert.ToBoolean after the "!".
            newLine = newLine & "System.Convert.ToBoolean(" & Left(restOfLine, expressionLength).Trim & ")"
        Else
            ' From VS2008 on, when the error is on the second "+" of "a + + b", the line collapses
            ' to "a + b" by dropping that "+ ".
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso [Operator]() = "+" AndAlso LineBeforeColumn() Like "*+ " AndAlso afterLine Like "+ *" Then
                newLine = LineBeforeColumn() & Mid(afterLine, 3)
                Fixed = True
                Return newLine
            End If

            If [Operator]() = "~" AndAlso Left(afterLine, 1) = "~" Then
                ' Casts the operand of "~" to int.
                newLine = LineBeforeColumn() & "~(int) " & Mid(afterLine, 2)
                Fixed = True
                Return newLine
            End If

            ' A method group after "?" gets call parentheses appended after its unary operand.
            If [Operator]() = "?" AndAlso [Type]() = "method" Then
                expressionLength = ModCSharpParsing.ExpressionLength(restOfLine, CSharpOperatorPrecedenceEnum.Unary)
                newLine = newLine & Left(restOfLine, expressionLength).Trim() & "()" & Mid(restOfLine, expressionLength + 1)
                Fixed = True
                Return newLine
            End If

            expressionLength = ModCSharpParsing.ExpressionLength(restOfLine, CSharpOperatorPrecedenceEnum.Unary)

            ' Any other operator keeps its place, and its unary operand goes through ConvertToInt
            ' with no source type.
            newLine = newLine & ConvertToInt(Left(restOfLine, expressionLength).Trim(), "")
        End If

        ' Appends the text after the operand, measured by whichever length was computed last.
        newLine = newLine & Right(restOfLine, restOfLine.Length - expressionLength)
        Fixed = True
        Return newLine
    End Function

    Private Function FixPostfixOperator(ByRef newLine As String) As Boolean
        Dim line As String
        line = LineAfterColumn().Trim
        Dim index As Integer
        index = InStr(line, [Operator](), CompareMethod.Binary)
        ' A missing operator, or one at the very start, leaves no variable name before it.
        If index < 2 Then
            Return False
        End If
        Dim variableName As String
        variableName = Left(line, index - 1)
        ' Turns "i++;" into "i = i+ 1;": only the first operator character is kept as the sign,
        ' and Mid skips both operator characters.
        newLine = LineBeforeColumn() & variableName & " = " & variableName & _
            Left([Operator](), 1) & " 1" & Mid(line, index + 2)
        Return True
    End Function

    Private Function [Operator]() As String
        ' Reads the operator word from the error text with ErrorTextWord(1).
        Return ErrorTextWord(1)
    End Function

    Private Function [Type]() As String
        ' Reads the operand type word with ErrorTextWord(9); it is compared with "method" and
        ' "int".
        Return ErrorTextWord(9)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0023"
    End Function
End Class
