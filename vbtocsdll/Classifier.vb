''' <summary>
''' Abstract base that adds no members of its own to VBConverterObject.
''' </summary>
Public MustInherit Class Classifier
    Inherits VBConverterObject

End Class
