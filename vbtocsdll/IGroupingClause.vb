''' <summary>
''' A query clause that carries a settable Into clause, read and written through IntoClause.
''' </summary>
Public Interface IGroupingClause
    Property IntoClause As IntoClause
End Interface
