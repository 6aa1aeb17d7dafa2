''' <summary>
''' Abstract converter object whose only added state is the public IsActive flag.
''' </summary>
Public MustInherit Class LinqSqlClause
    Inherits VBConverterObject
    Public IsActive As Boolean
End Class
