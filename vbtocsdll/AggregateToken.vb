''' <summary>
''' Token for the VB Aggregate keyword, flagged both as an aggregate token and as a LINQ clause
''' token, and emitted in lowercase as aggregate.
''' </summary>
Public Class AggregateToken
    Inherits LinqExpressionStartingToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Aggregate"
        End Get
    End Property

    Public Overrides Function IsAggregateToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "aggregate"
    End Function
End Class
