''' <summary>
''' Base for clauses that become a method call without a lambda, written as a dot,
''' TargetFunctionName and the clause's converted Expression inside parentheses.
''' </summary>
Public MustInherit Class LinqNoVariableFunctionClause
    Inherits LinqFunctionClause

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Public Sub New(t As Token)
        Me.New
        ' This constructor sets only the keyword token and leaves Expression unset, so the call
        ' gets empty parentheses.
        LinqKeywordToken = t
    End Sub

    Public Overrides Function ConvertToTargetLanguage(currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, currentVariables As LinqCurrentVariables, preAggSelectVar As String, preAggCurrentVariables As LinqCurrentVariables) As String
        Dim prefix As String = ""
        ' The line break goes inside the parentheses, before any arguments.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
            prefix = vbCrLf
        End If
        If Expression IsNot Nothing Then
            prefix &= Expression.ToTargetLanguage("")
        End If
        Return ("." & TargetFunctionName() & "(" & prefix & ")")
    End Function

End Class
