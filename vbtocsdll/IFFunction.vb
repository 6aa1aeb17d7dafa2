''' <summary>
''' VB If operator
''' </summary>
''' <remarks></remarks>
Public Class IFFunction
    Inherits BuiltInStatement

    ''' <summary>
    ''' AllTokens and StartPos are set before the name check because that check and the argument
    ''' count work from them. Any exception during parsing is reported as no match.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not Me.IsStatementNamed("IF") Then
                Return False
            End If

            ' Only If(cond, a, b) and If(x, fallback) are accepted; any other argument count is
            ' not this operator.
            If Me.NbrCallingArguments < 2 OrElse Me.NbrCallingArguments > 3 Then
                Return False
            End If

            ParseExpression()

            ParseEndingPos()

            Return True
        Catch
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Both forms become a C# conditional expression, and each argument whose tokens contain a
    ''' parenthesis is wrapped in its own parentheses.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

        ' handle the built in If operator which is represented as a VBExecStatement in the code model

        Dim result As String = ""
        Try
            ' The three-argument form maps directly: If(c, a, b) becomes "(c ? a : b)".
            If Me.NbrCallingArguments = 3 Then
                ' has condition, true and false expressions

                If Me.CallingArgument(0).ContainsParenthesisToken Then
                    result = "(" & Me.CallingArgument(0).ToTargetLanguage & ")"
                Else
                    result = Me.CallingArgument(0).ToTargetLanguage
                End If

                result = result & " ? "

                If Me.CallingArgument(1).ContainsParenthesisToken Then
                    result = result & "(" & Me.CallingArgument(1).ToTargetLanguage & ")"
                Else
                    result = result & Me.CallingArgument(1).ToTargetLanguage
                End If

                result = result & " : "

                If Me.CallingArgument(2).ContainsParenthesisToken Then
                    result = result & "(" & Me.CallingArgument(2).ToTargetLanguage & ")"
                Else
                    result = result & Me.CallingArgument(2).ToTargetLanguage
                End If


            Else
                ' requires and object conditional if first expression not a simple primitive type

                If Me.CallingArgument(0).ContainsParenthesisToken Then
                    ' The two-argument form is treated as a null test: If(a, b) becomes "(a !=
                    ' null ? a : b)", so the converted first argument appears twice in the output.
                    result = "(" & Me.CallingArgument(0).ToTargetLanguage & " != null)"
                Else
                    result = Me.CallingArgument(0).ToTargetLanguage & " != null"
                End If

                result = result & " ? "

                If Me.CallingArgument(0).ContainsParenthesisToken Then
                    result = result & "(" & Me.CallingArgument(0).ToTargetLanguage & ")"
                Else
                    result = result & Me.CallingArgument(0).ToTargetLanguage
                End If

                result = result & " : "

                If Me.CallingArgument(1).ContainsParenthesisToken Then
                    result = result & "(" & Me.CallingArgument(1).ToTargetLanguage & ")"
                Else
                    result = result & Me.CallingArgument(1).ToTargetLanguage
                End If

            End If

            ' The whole conditional is parenthesized so it stays one operand inside any
            ' surrounding expression.
            result = "(" & result & ")"

            Return result

        Catch ex As Exception
            HandleException(ex)
            Return result
        End Try

    End Function
End Class
