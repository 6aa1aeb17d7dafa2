''' <summary>
''' Skip While clause on LinqOneVariableFunctionClause: it only supplies SkipWhile as the target
''' method name and s as the preferred lambda variable name.
''' </summary>
Public Class SkipWhileClause
    Inherits LinqOneVariableFunctionClause

    Public Sub New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Protected Overrides Function TargetFunctionName() As String
        Return "SkipWhile"
    End Function

    Protected Overrides Function PreferredFunctionVarName() As String
        Return "s"
    End Function

End Class
