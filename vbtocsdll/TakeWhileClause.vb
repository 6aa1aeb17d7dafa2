''' <summary>
''' Take While clause on LinqOneVariableFunctionClause: it only supplies TakeWhile as the target
''' method name and t as the preferred lambda variable name.
''' </summary>
Public Class TakeWhileClause
    Inherits LinqOneVariableFunctionClause

    Public Sub New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Protected Overrides Function TargetFunctionName() As String
        Return "TakeWhile"
    End Function

    Protected Overrides Function PreferredFunctionVarName() As String
        Return "t"
    End Function
End Class
