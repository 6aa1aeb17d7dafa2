' Converts a Select query clause to C#. The constructor splits the clause tokens into
' LinqExpression items at top-level commas, ModifyCurrentVariables makes those items the current
' variables for the clauses that follow, and ConvertToTargetLanguage renders them as a select or a
' .Select call. On an exception the text built so far is returned.
Imports System.Text
Imports System.Collections.Generic

Public Class SelectClause
    Inherits LinqClause
    ''' <summary>
    ''' Select items in source order; the tokens constructor always adds at least the last one.
    ''' </summary>
    Private Expressions As New List(Of LinqExpression)

    Public Sub New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)

        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        Dim posA As Integer = startPos
        Dim posB As Integer = endPos
        Dim expressionStart As Integer = posA
        Dim parenCount As Integer = 0
        Dim bracketCount As Integer = 0

        ' Positions index tc directly, startPos through endPos. Commas inside parentheses or
        ' brackets stay in their item, so Select f(a, b), c gives two items.
        For i As Integer = posA To posB
            Dim t As Token = tc.Item(i)
            If t.IsLeftParenToken Then
                parenCount += 1
            ElseIf t.IsRightParenToken Then
                parenCount -= 1
            ElseIf t.IsArrayStartToken Then
                bracketCount += 1
            ElseIf t.IsArrayEndToken Then
                bracketCount -= 1
            ElseIf t.IsCommaToken AndAlso parenCount = 0 AndAlso bracketCount = 0 Then
                Expressions.Add(New LinqExpression(tc, expressionStart, i - 1, False))
                expressionStart = i + 1
            End If
        Next
        Expressions.Add(New LinqExpression(tc, expressionStart, posB, False))

    End Sub

    Public Overrides Sub ModifyCurrentVariables(ByVal currentVariables As LinqCurrentVariables)
        Try
            ' Clearing first drops range variables from earlier clauses; only the select items,
            ' each tagged with this clause, remain.
            currentVariables.Clear()
            For Each e As LinqExpression In Expressions
                currentVariables.Add(e, Me)
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, ByVal currentVariables As LinqCurrentVariables, ByVal preAggSelectVar As String, ByVal preAggCurrentVariables As LinqCurrentVariables) As String
        Dim sb As New StringBuilder()
        Try
            ' Set first, so the caller gets FunctionSyntax whichever mode this clause was
            ' converted in, even if conversion fails.
            newOutputMode = LinqOutputMode.FunctionSyntax
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                sb.Append(vbCrLf)
            End If
            If currentOutputMode = LinqOutputMode.LinqSyntax Then
                If Expressions.Count = 1 Then
                    ' One item with a range name token becomes let, the converted item, then
                    ' select with that name; a plain single item becomes select followed by the
                    ' item.
                    If Expressions(0).RangeNameToken IsNot Nothing Then
                        sb.Append("let ")
                        sb.Append(Expressions(0).ConvertToTargetLanguage("", "", Nothing, True, False))
                        sb.Append(" select ")
                        sb.Append(Expressions(0).RangeNameToken.ToTargetLanguage)
                    Else
                        sb.Append("select ")

                        sb.Append(Expressions(0).ConvertToTargetLanguage("", "", Nothing, True, False))

                    End If

                Else
                    ' Several items form an anonymous type, e.g. select new {a, b} for two items.
                    sb.Append("select ")
                    sb.Append("new {")
                    Dim nbr As Integer = 0
                    For Each e As LinqExpression In Expressions
                        If nbr > 0 Then
                            sb.Append(", ")
                        End If
                        sb.Append(e.ConvertToTargetLanguage("", "", Nothing, True, False))
                        nbr += 1
                    Next
                    sb.Append("}")
                End If

            Else
                sb.Append(".Select(")
                ' Function syntax yields .Select(q => item), or .Select(q => new {a, b}) for
                ' several items, with q chosen by GetFunctionVariableName from the stem s.
                Dim qualifier As String = GetFunctionVariableName(currentVariables, "s")
                sb.Append(qualifier)
                sb.Append(" => ")
                If Expressions.Count > 1 Then
                    sb.Append("new {")
                End If
                Dim nbr As Integer = 0
                For Each e As LinqExpression In Expressions
                    If nbr > 0 Then
                        sb.Append(", ")
                    End If
                    ' Each item is rewritten against q before it is rendered.
                    e.Expression.ApplyLambdaInputVariable(qualifier, currentVariables)
                    sb.Append(e.ConvertToTargetLanguage("", "", Nothing, True, False))
                    nbr += 1
                Next
                If Expressions.Count > 1 Then
                    sb.Append("}")
                End If
                sb.Append(")")
            End If
            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return sb.ToString
        End Try
    End Function
End Class
