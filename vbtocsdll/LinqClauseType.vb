''' <summary>
''' Kinds of LINQ query clause, one member each, from Aggregate through Where.
''' </summary>
Public Enum LinqClauseType
    AggregateClause
    DistinctClause
    FromClause
    GroupByClause
    GroupJoinClause
    IntoClause
    JoinClause
    LetClause
    OnClause
    OrderByClause
    SelectClause
    SkipClause
    SkipWhileClause
    TakeClause
    TakeWhileClause
    WhereClause
End Enum
