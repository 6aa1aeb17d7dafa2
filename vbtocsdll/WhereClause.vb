' Converts a Where query clause to C# without changing the output mode. Query syntax gets where
' followed by the condition; function syntax gets .Where(q => condition), where q is the name
' GetFunctionVariableName picks from the stem w and the condition is first rewritten to use q.
Imports System.Text

Public Class WhereClause
    Inherits LinqClause
    Public Expression As StatementTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)

        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        Expression = New StatementTokenCollection(tc, startPos, endPos)

    End Sub

    Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, ByVal currentVariables As LinqCurrentVariables, ByVal preAggSelectVar As String, ByVal preAggCurrentVariables As LinqCurrentVariables) As String
        Dim sb As New StringBuilder()
        Try
            newOutputMode = currentOutputMode
            ' From VS2010 on, a clause whose keyword began a line after an implicit continuation
            ' starts with a line break.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                sb.Append(vbCrLf)
            End If
            If currentOutputMode = LinqOutputMode.LinqSyntax Then
                sb.Append("where " & Expression.ToTargetLanguage())
                Return sb.ToString
            End If
            Dim qualifier As String = GetFunctionVariableName(currentVariables, "w")
            Expression.ApplyLambdaInputVariable(qualifier, currentVariables)
            sb.Append(".Where(" & qualifier & " => " & Expression.ToTargetLanguage() & ")")
            Return sb.ToString
        Catch ex As Exception
            ' On failure the text built so far, possibly only that line break, is returned.
            HandleException(ex)
            Return sb.ToString
        End Try
    End Function
End Class
