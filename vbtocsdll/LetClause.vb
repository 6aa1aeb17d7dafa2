''' <summary>
''' Converts a Let clause, which may bind several comma-separated expressions, into C#. The
''' constructor splits the tokens at top-level commas into Expressions, and ModifyCurrentVariables
''' adds each binding to the query's current variables. In query syntax ConvertToTargetLanguage
''' writes let clauses. In method syntax it writes a Select projection that carries the existing
''' variables forward next to the new bindings.
''' </summary>
Public Class LetClause
    Inherits LinqClause

    Public Expressions As New List(Of LinqExpression)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        Dim parenCount = 0
        Dim arrayCount = 0
        Dim exprStart = startPos
        For i = startPos To endPos
            Dim t As Token = tc(i)
            If t.IsLeftParenToken() Then
                parenCount += 1
            ElseIf t.IsRightParenToken Then
                parenCount -= 1
            ElseIf t.IsArrayStartToken() Then
                arrayCount += 1
            ElseIf t.IsArrayEndToken() Then
                arrayCount -= 1
            ElseIf t.IsCommaToken AndAlso parenCount = 0 AndAlso arrayCount = 0 Then
                Expressions.Add(New LinqExpression(tc, exprStart, i - 1, True))
                exprStart = i + 1
            End If
        Next
        ' The last binding is always added, so Expressions holds at least one entry.
        Expressions.Add(New LinqExpression(tc, exprStart, endPos, True))
    End Sub

    Public Overrides Sub ModifyCurrentVariables(currentVariables As LinqCurrentVariables)
        Try
            For Each expr In Expressions
                currentVariables.Add(expr, Me)
            Next
        Catch ex As Exception
            ' A failure stops adding bindings, and those added before it stay registered.
            HandleException(ex)
        End Try
    End Sub

    Public Overrides Function ConvertToTargetLanguage(currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, currentVariables As LinqCurrentVariables, preAggSelectVar As String, preAggCurrentVariables As LinqCurrentVariables) As String
        Dim ret As New Text.StringBuilder()
        Try
            newOutputMode = currentOutputMode
            ' A line break is kept when the keyword followed an implicit line continuation and the
            ' project targets VS2010 or later.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                ret.Append(vbCrLf)
            End If
            ' Each binding gets its own let keyword, separated by spaces; e.g. "Let a = 1, b = 2"
            ' gives two let clauses in a row.
            If currentOutputMode = LinqOutputMode.QuerySyntax Then
                Dim count As Integer = 0
                For Each e In Expressions
                    If count > 0 Then
                        ret.Append(" ")
                    End If
                    ret.Append("let ")
                    ret.Append(e.ConvertToTargetLanguage("", "", Nothing, True, True))
                    count += 1
                Next
            Else
                ret.Append(".Select(")
                ' The lambda parameter reuses the single current variable's name when possible,
                ' and otherwise gets a unique name based on "s".
                Dim funcVar = GetFunctionVariableName(currentVariables, "s")
                ret.Append(funcVar)
                ret.Append(" => ")

                ' Because Expressions is never empty, an anonymous object is needed exactly when
                ' at least one current variable exists; with none, the result is the lone
                ' binding's value, as in "s => expr".
                If currentVariables.CurrentVariables.Count + Expressions.Count > 1 Then
                    ret.Append("new {")
                End If
                Dim varCount As Integer = 0
                For Each var In currentVariables.CurrentVariables
                    If varCount > 0 Then
                        ret.Append(", ")
                    End If
                    ' With several current variables the lambda parameter is the previous
                    ' anonymous object, so each variable is read as a member of it; with one
                    ' variable the parameter is that variable.
                    If currentVariables.CurrentVariables.Count > 1 Then
                        ret.Append(funcVar & ".")
                    End If
                    ret.Append(var.Name)
                    varCount += 1
                Next
                For Each expr In Expressions
                    If varCount > 0 Then
                        ret.Append(", ")
                    End If
                    ' References in the binding are rewritten to go through the lambda parameter
                    ' before conversion, so they still resolve inside the Select.
                    expr.Expression.ApplyLambdaInputVariable(funcVar, currentVariables)
                    ret.Append(expr.ConvertToTargetLanguage("", "", Nothing, True, False))
                    varCount += 1
                Next

                If currentVariables.CurrentVariables.Count + Expressions.Count > 1 Then
                    ret.Append("}")
                End If

                ret.Append(")")
            End If
            Return ret.ToString()
        Catch ex As Exception
            HandleException(ex)
            ' On failure, the text built so far is returned.
            Return ret.ToString()
        End Try
    End Function

End Class
