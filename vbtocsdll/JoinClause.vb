''' <summary>
''' Plain Join clause that passes "Join" as the method name to the shared join conversion and adds
''' the joined source's name to the current query variables.
''' </summary>
Public Class JoinClause
    Inherits LinqJoinClause

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Protected Overrides Function LinqJoinFunction() As String
        Return "Join"
    End Function

    Public Overrides Sub ModifyCurrentVariables(currentVariables As LinqCurrentVariables)
        currentVariables.Add(Me.FromSource.Name, Me)
    End Sub

End Class
