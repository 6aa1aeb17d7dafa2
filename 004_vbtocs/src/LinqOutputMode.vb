''' <summary>
''' Whether clauses emit C# query syntax or chained method calls with lambdas.
''' </summary>
Public Enum LinqOutputMode
    LinqSyntax
    FunctionSyntax
End Enum
