''' <summary>
''' Base for clauses that become one target method named by TargetFunctionName; the constructor
''' wraps the whole token range, startPos through endPos, as the Expression statement collection.
''' </summary>
Public MustInherit Class LinqFunctionClause
    Inherits LinqClause

    Public Expression As StatementTokenCollection

    Protected MustOverride Function TargetFunctionName() As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        Expression = New StatementTokenCollection(tc, startPos, endPos)
    End Sub

End Class
