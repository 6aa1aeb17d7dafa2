''' <summary>
''' Whether clauses emit C# query syntax or chained method calls with lambdas.
''' </summary>
Public Enum LinqOutputMode
    LinqSyntax
    FunctionSyntax
    ''' <summary>
    ''' Other names the clauses use for LinqSyntax: query syntax, the mode a query starts in.
    ''' </summary>
    QuerySyntax = LinqSyntax
    LINQ_OUTPUT_MODE_DEFAULT = LinqSyntax
End Enum
