''' <summary>
''' Collection of identifier-reference tokens, kept as its own type for type-name tokens.
''' </summary>
Public NotInheritable Class TypeNameTokenCollection
    Inherits IdentifierReferenceTokenCollection

End Class
