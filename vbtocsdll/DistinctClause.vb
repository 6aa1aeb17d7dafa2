''' <summary>
''' LINQ Distinct clause that takes no range variable. It gives "Distinct" as the target function
''' name to the conversion done by its base class.
''' </summary>
Public NotInheritable Class DistinctClause
    Inherits LinqNoVariableFunctionClause

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Protected Overrides Function TargetFunctionName() As String
        Return "Distinct"
    End Function

End Class
