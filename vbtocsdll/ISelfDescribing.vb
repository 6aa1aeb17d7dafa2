''' <summary>
''' Kind queries an object answers about itself, so a definition can be told apart without casting.
''' </summary>
Public Interface ISelfDescribing
    Inherits IVBConverterObject

    Function IsExternalObject() As Boolean
    Function IsTypeNameToken() As Boolean
    Function IsSubNameToken() As Boolean
    Function IsShared() As Boolean

End Interface
