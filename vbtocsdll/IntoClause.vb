''' <summary>
''' Parses the comma-separated aggregate list after an Into keyword into one LINQ expression per
''' item. The constructor splits the tokens at top-level commas into AggregateExpressions.
''' ModifyCurrentVariables adds each item's name to the query's current variables.
''' GroupExpressionsAsLetFields writes the items as C# let assignments read from a group alias, and
''' ResolveTerm binds identifier terms to an item's range name. ConvertToTargetLanguage emits
''' nothing for this clause.
''' </summary>
Public NotInheritable Class IntoClause
    Inherits LinqClause
    Implements IChildClause

    Public AggregateExpressions As New List(Of LinqExpression)
    Public ParentClause As IGroupingClause

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        Dim exprStart = startPos
        Dim parenCount = 0
        Dim arrayCount = 0
        ' Splitting starts after startPos, so the token at startPos is never treated as a
        ' separator, but it still falls inside the first item's range because exprStart begins at
        ' startPos.
        For k = startPos + 1 To endPos
            Dim t As Token = tc(k)
            If t.IsLeftParenToken() Then
                parenCount += 1
            ElseIf t.IsRightParenToken Then
                parenCount -= 1
            ElseIf t.IsArrayStartToken() Then
                arrayCount += 1
            ElseIf t.IsArrayEndToken() Then
                arrayCount -= 1
            ElseIf t.IsCommaToken AndAlso parenCount = 0 AndAlso arrayCount = 0 Then
                AggregateExpressions.Add(New LinqExpression(tc, exprStart, k - 1, False))
                exprStart = k + 1
            End If
        Next
        ' The final item, or the whole range when there is no top-level comma, is always added, so
        ' the list never ends up empty.
        AggregateExpressions.Add(New LinqExpression(tc, exprStart, endPos, False))
    End Sub

    Public Overrides Sub ModifyCurrentVariables(currentVariables As LinqCurrentVariables)
        For Each expr In AggregateExpressions
            Dim varName = expr.Name()
            ' An unnamed item falls back to its first logical token in C#; e.g. "Count()" is
            ' registered as "Count".
            If varName = "" Then
                varName = expr.Expression.FirstLogicalToken().ToTargetLanguage("")
            End If
            currentVariables.Add(varName, Me)
        Next
    End Sub

    Public Function GroupExpressionsAsLetFields(groupAlias As String) As String
        Dim ret As New Text.StringBuilder()
        Try
            For Each expr In AggregateExpressions
                Dim varName = expr.Name()
                If varName = "" Then
                    varName = expr.Expression.FirstLogicalToken().ToTargetLanguage("")
                End If
                Dim exprStr = expr.Expression.ToTargetLanguage("")
                ' A bare Group item, matched case-insensitively, becomes a call on the alias; e.g.
                ' "g = Group" with alias "grp" gives " let g = grp.ToArray()".
                If exprStr.ToUpper = "GROUP" Then
                    exprStr = "ToArray()"
                End If
                ret.Append(" let " & varName & " = " & groupAlias & "." & exprStr)
            Next
            Return ret.ToString()
        Catch ex As Exception
            ' On failure, the let clauses already appended are still returned.
            HandleException(ex)
            Return ret.ToString()
        End Try
    End Function

    Public Overrides Function ConvertToTargetLanguage(currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, currentVariables As LinqCurrentVariables, preAggSelectVar As String, preAggCurrentVariables As LinqCurrentVariables) As String
        Return ""
    End Function

    Public Overrides Function ResolveTerm(term As Term) As Boolean
        Try
            For Each e In AggregateExpressions
                ' Only the explicit item name is compared, upper-cased, and the first matching
                ' item wins.
                If e.Name().ToUpper = term.TermUpper Then
                    term.Definition = e.RangeNameToken
                    term.ResolutionType = ModResolutionTypes.ResolutionType.LINQ_RANGE_VARIABLE
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

End Class
