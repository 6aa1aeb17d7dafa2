Public Class LeftFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("Left") Then
                Return False
            End If
            If NbrCallingArguments() <> 2 Then
                Return False
            End If
            ' Only the first token of the first argument is tested for string type.
            If Not CallingArgument(0).Token(0).IsStringType Then
                Return False
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim ctc = CallingArgument(0)
        Dim res = ctc.ToTargetLanguage
        ' Without parentheses, .Substring would bind only to the last operand. The count is capped
        ' at the length, as Left gives the whole string for a longer count. For example, Left(a &
        ' b, 3) becomes (a + b).Substring(0, Math.Min(3, (a + b).Length)).
        If ctc.NeedsParenthesisToCast Then
            res = "(" & res & ")"
        End If
        Return res & ".Substring(0, Math.Min(" & CallingArgument(1).ToTargetLanguage & ", " & res & ".Length))"
    End Function

End Class
